' Handles the connect form's toolbar and option controls: picking a diagram layout, choosing which
' site roles to include, saving choices to My.Settings, starting and stopping the drawing run, and
' opening help. The layout radio buttons keep layoutIndex in step with the checked button, and the
' template buttons reset the role check boxes to a preset set. The run button copies the typed
' name and location into shared fields and requires a password. It then writes every choice to
' My.Settings, calls the BackgroundWorker1_DoWork handler directly and waits for it to return. The
' stop button raises StopDrawing, a flag it shares with the run.
Option Explicit On
Imports System.Windows

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts False when the form is built. Nothing in this file sets it back, so once the stop
    ''' button sets it, it stays True for any later run started from the same form instance.
    ''' </summary>
    Public StopDrawing As Boolean
    ''' <summary>
    ''' Holds the application directory with a trailing separator, so a file name can be appended by
    ''' plain concatenation. The run button copies it into TxtLocation, replacing whatever location
    ''' the user typed.
    ''' </summary>
    Public SAVENEWFILE As String = My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar
    Public SAVEFILENAME As String
    Public SAVEFILELOCATION As String
    ''' <summary>
    ''' These paths are fixed when the form is constructed, all under the application directory.
    ''' IO.Path.Combine inserts the separator itself, unlike SAVENEWFILE, which carries its own.
    ''' </summary>
    Public TEMPLATEPATH As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "CMMap.vss")
    Public FILENAME As String = "CMMap.vsd"
    Public strHelpPath As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "CMMap.htm")
    ''' <summary>
    ''' Both stay Nothing until assigned, and nothing in this file sets or reads them.
    ''' </summary>
    Public TopSiteCode As String
    Public FirstSite As String

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckVisioOpen As System.Windows.Forms.CheckBox
    Friend WithEvents CheckVisio As System.Windows.Forms.CheckBox
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents TxtLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents CircularAngle As System.Windows.Forms.RadioButton
    Friend WithEvents CircularSimple As System.Windows.Forms.RadioButton
    Friend WithEvents RadialCenter As System.Windows.Forms.RadioButton
    Friend WithEvents FlowChartAngle As System.Windows.Forms.RadioButton
    Friend WithEvents RadialCurved As System.Windows.Forms.RadioButton
    Friend WithEvents FlowChartOrg As System.Windows.Forms.RadioButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' The six layout handlers run on Enter, meaning when the button gets focus, not on a checked
    ''' change. Each one sets all six buttons itself so exactly one stays checked, and sets
    ''' layoutIndex to match: RadialCenter 0, RadialCurved 1, FlowChartOrg 2, FlowChartAngle 3,
    ''' CircularSimple 4, CircularAngle 5.
    ''' </summary>
    Private Sub RadialCenter_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadialCenter.Enter
        ' Because the handler runs on focus, moving focus onto this button with the keyboard also
        ' selects it and sets layoutIndex. Setting Checked from code does not raise Enter and
        ' leaves layoutIndex as it was.
        RadialCenter.Checked = True
        RadialCurved.Checked = False
        FlowChartOrg.Checked = False
        FlowChartAngle.Checked = False
        CircularSimple.Checked = False
        CircularAngle.Checked = False

        layoutIndex = 0

    End Sub
    Private Sub RadialCurved_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadialCurved.Enter
        RadialCenter.Checked = False
        RadialCurved.Checked = True
        FlowChartOrg.Checked = False
        FlowChartAngle.Checked = False
        CircularSimple.Checked = False
        CircularAngle.Checked = False
        layoutIndex = 1

    End Sub

    Private Sub FlowChartOrg_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlowChartOrg.Enter
        RadialCenter.Checked = False
        RadialCurved.Checked = False
        FlowChartOrg.Checked = True
        FlowChartAngle.Checked = False
        CircularSimple.Checked = False
        CircularAngle.Checked = False
        layoutIndex = 2

    End Sub

    Private Sub FlowChartAngle_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlowChartAngle.Enter
        RadialCenter.Checked = False
        RadialCurved.Checked = False
        FlowChartOrg.Checked = False
        FlowChartAngle.Checked = True
        CircularSimple.Checked = False
        CircularAngle.Checked = False
        layoutIndex = 3
    End Sub

    Private Sub CircularSimple_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircularSimple.Enter
        RadialCenter.Checked = False
        RadialCurved.Checked = False
        FlowChartOrg.Checked = False
        FlowChartAngle.Checked = False
        CircularSimple.Checked = True
        CircularAngle.Checked = False
        layoutIndex = 4
    End Sub

    Private Sub CircularAngle_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircularAngle.Enter
        RadialCenter.Checked = False
        RadialCurved.Checked = False
        FlowChartOrg.Checked = False
        FlowChartAngle.Checked = False
        CircularSimple.Checked = False
        CircularAngle.Checked = True
        layoutIndex = 5
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Try
            ' These two fields are copied before the password check, so they take the typed values
            ' even when the run is refused for a missing password.
            SAVEFILELOCATION = TxtLocation.Text
            SAVEFILENAME = TxtName.Text
            ' No setting is written and the run is not started when the password is empty, so
            ' an empty password leaves every saved choice unchanged.
            If txtPassword.Text = "" Then
                MsgBox("Password Needed", MsgBoxStyle.Exclamation, Version)
                Exit Sub
            End If

            ' From here on TxtLocation shows the application directory, and the lines below save
            ' that value as the Location setting instead of the typed one. The typed location
            ' survives only in SAVEFILELOCATION.
            TxtLocation.Text = SAVENEWFILE


            'save Setting

            My.Settings.SiteServer = txtServer.Text
            My.Settings.User = txtUser.Text
            My.Settings.Location = TxtLocation.Text
            My.Settings.Name = TxtName.Text
            ' Radio1 to Radio6 follow the same order as layoutIndex 0 to 5.
            My.Settings.Radio1 = Me.RadialCenter.Checked
            My.Settings.Radio2 = Me.RadialCurved.Checked
            My.Settings.Radio3 = Me.FlowChartOrg.Checked
            My.Settings.Radio4 = Me.FlowChartAngle.Checked
            My.Settings.Radio5 = Me.CircularSimple.Checked
            ' The six values are saved as they stand. After any Enter handler has run, exactly one
            ' is True; if no button has had focus, they keep whatever the buttons held when the
            ' form loaded.
            My.Settings.Radio6 = Me.CircularAngle.Checked
            'Role Eval
            My.Settings.AIS = Me.CheckAIS.Checked
            'BDP
            My.Settings.BDP = Me.CheckBDP.Checked
            'CAP
            My.Settings.CAP = Me.CheckCAP.Checked
            'client count
            My.Settings.ClientCount = Me.CheckClient.Checked
            'DMP
            My.Settings.DMP = Me.CheckDMP.Checked
            'DP
            My.Settings.DP = Me.CheckDP.Checked
            'FSP
            My.Settings.FSP = Me.CheckFSP.Checked
            'MP
            My.Settings.MP = Me.CheckMP.Checked
            'OOB
            My.Settings.OOB = Me.CheckOOB.Checked
            'PSP
            My.Settings.PSP = Me.CheckPSP.Checked
            'RP
            My.Settings.RP = Me.CheckRP.Checked
            'RS
            My.Settings.RS = Me.CheckRS.Checked
            'SLP
            My.Settings.SLP = Me.CheckSLP.Checked
            'SUP
            My.Settings.SUP = Me.CheckSUP.Checked
            'SCCM
            My.Settings.SQLServer = Me.CheckSQL.Checked
            'SMP
            My.Settings.SMP = Me.CheckSMP.Checked
            'SHV 
            My.Settings.SHV = Me.CheckSHV.Checked
            'FEP
            My.Settings.FEPRC = Me.CheckFEPRC.Checked
            My.Settings.FEPRS = Me.CheckFEPRS.Checked
            My.Settings.FEPDW = Me.CheckFEPDW.Checked
            'VISIO
            My.Settings.VisioVisible = Me.CheckVisio.Checked
            'VISIO Open
            My.Settings.VisioOpen = Me.CheckVisioOpen.Checked
            'client count
            My.Settings.ClientCount = Me.CheckClient.Checked
            'Debug
            My.Settings.Debug = Me.CheckDebug.Checked

            ' The run is called on the form's own thread, so only that thread touches the
            ' controls. The button stays disabled until the run returns, and the DoEvents calls
            ' inside the run keep the form responsive, so the stop button can still be pressed.
            Me.ToolStripButton1.Enabled = False
            ' Passing Nothing for the DoWorkEventArgs means the run receives no argument object,
            ' so any read of e.Argument or write to e.Result or e.Cancel inside it would raise a
            ' null reference error.
            BackgroundWorker1_DoWork(BackgroundWorker1, Nothing)
            Me.ToolStripButton1.Enabled = True

        Catch ex As Exception
            ' Both start empty so the messages below still build when there is no inner exception.
            ' In that case the Error Message part is blank.
            Dim innerMessage As String = ""
            Dim innerText As String = ""
            If ex.InnerException IsNot Nothing Then
                innerMessage = ex.InnerException.Message
                innerText = ex.InnerException.ToString
            End If
            ' The trace gets only the inner exception's message, while the list box and message
            ' box get its full ToString text, which includes the type and stack trace. In all
            ' three, the Error Source label holds the outer exception's message.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerMessage & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerText & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerText & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)

        End Try
    End Sub
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' The box is modal, so a run in progress waits under it. StopDrawing is set when the user
        ' presses OK, and from then on the run skips the steps that test it.
        MsgBox("Press OK to stop the process", MsgBoxStyle.Critical, Version)
        StopDrawing = True
        ' If the form was shown with ShowDialog, setting DialogResult ends the dialog and returns
        ' Cancel to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Writes the same settings as the run button, but with no password check and without
    ''' overwriting TxtLocation, so here Location keeps whatever the user typed. SAVEFILELOCATION
    ''' and SAVEFILENAME are left unchanged, and no run is started.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        'save Setting

        My.Settings.SiteServer = txtServer.Text
        My.Settings.User = txtUser.Text
        My.Settings.Location = TxtLocation.Text
        My.Settings.Name = TxtName.Text
        My.Settings.Radio1 = Me.RadialCenter.Checked
        My.Settings.Radio2 = Me.RadialCurved.Checked
        My.Settings.Radio3 = Me.FlowChartOrg.Checked
        My.Settings.Radio4 = Me.FlowChartAngle.Checked
        My.Settings.Radio5 = Me.CircularSimple.Checked
        My.Settings.Radio6 = Me.CircularAngle.Checked
        'Role Eval
        My.Settings.AIS = Me.CheckAIS.Checked
        'BDP
        My.Settings.BDP = Me.CheckBDP.Checked
        'CAP
        My.Settings.CAP = Me.CheckCAP.Checked
        'client count
        My.Settings.ClientCount = Me.CheckClient.Checked
        'DMP
        My.Settings.DMP = Me.CheckDMP.Checked
        'DP
        My.Settings.DP = Me.CheckDP.Checked
        'FSP
        My.Settings.FSP = Me.CheckFSP.Checked
        'MP
        My.Settings.MP = Me.CheckMP.Checked
        'OOB
        My.Settings.OOB = Me.CheckOOB.Checked
        'PSP
        My.Settings.PSP = Me.CheckPSP.Checked
        'RP
        My.Settings.RP = Me.CheckRP.Checked
        'RS
        My.Settings.RS = Me.CheckRS.Checked
        'SLP
        My.Settings.SLP = Me.CheckSLP.Checked
        'SUP
        My.Settings.SUP = Me.CheckSUP.Checked
        'SCCM
        My.Settings.SQLServer = Me.CheckSQL.Checked
        'SMP
        My.Settings.SMP = Me.CheckSMP.Checked
        'SHV 
        My.Settings.SHV = Me.CheckSHV.Checked
        'FEP
        My.Settings.FEPRC = Me.CheckFEPRC.Checked
        My.Settings.FEPRS = Me.CheckFEPRS.Checked
        My.Settings.FEPDW = Me.CheckFEPDW.Checked
        'VISIO
        My.Settings.VisioVisible = Me.CheckVisio.Checked
        'VISIO Open
        My.Settings.VisioOpen = Me.CheckVisioOpen.Checked
        'client count
        My.Settings.ClientCount = Me.CheckClient.Checked
        'Debug
        My.Settings.Debug = Me.CheckDebug.Checked

        ' Cancel is set before Close, so a caller that used ShowDialog sees Cancel even though the
        ' settings were just written.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Each template first clears all 29 role boxes and then checks its own set, so the result
    ''' never depends on what was checked before. The layout, Visio, client count and debug boxes
    ''' are not touched.
    ''' </summary>
    Private Sub CM2012Template_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM2012Template.Click
        Me.CheckACWSP.Checked = False
        Me.CheckACWP.Checked = False
        Me.CheckAIS.Checked = False
        Me.CheckCRP.Checked = False
        Me.CheckCAP.Checked = False
        Me.CheckDP.Checked = False
        Me.CheckCDP.Checked = False
        Me.CheckBDP.Checked = False
        Me.CheckPDP.Checked = False
        Me.CheckXDP.Checked = False
        Me.CheckMDP.Checked = False
        Me.CheckEPPP.Checked = False
        Me.CheckEP.Checked = False
        Me.CheckEPP.Checked = False
        Me.CheckFSP.Checked = False
        Me.CheckFEPRC.Checked = False
        Me.CheckFEPRS.Checked = False
        Me.CheckFEPDW.Checked = False
        Me.CheckMP.Checked = False
        Me.CheckDMP.Checked = False
        Me.CheckOOB.Checked = False
        Me.CheckPSP.Checked = False
        Me.CheckRP.Checked = False
        Me.CheckRS.Checked = False
        Me.CheckSLP.Checked = False
        Me.CheckSUP.Checked = False
        Me.CheckSMP.Checked = False
        Me.CheckSHV.Checked = False
        Me.CheckSQL.Checked = False

        ' This preset checks 21 boxes and leaves CAP, the three FEP boxes, DMP, PSP, RP and SLP
        ' cleared. Among the checked ones, ACWSP, ACWP, CRP, CDP, PDP, XDP, MDP, EPPP, EP and EPP
        ' are not written to My.Settings by either save routine in this file.
        Me.CheckACWSP.Checked = True
        Me.CheckACWP.Checked = True
        Me.CheckAIS.Checked = True
        Me.CheckCRP.Checked = True
        Me.CheckDP.Checked = True
        Me.CheckCDP.Checked = True
        Me.CheckBDP.Checked = True
        Me.CheckPDP.Checked = True
        Me.CheckXDP.Checked = True
        Me.CheckMDP.Checked = True
        Me.CheckEPPP.Checked = True
        Me.CheckEP.Checked = True
        Me.CheckEPP.Checked = True
        Me.CheckFSP.Checked = True
        Me.CheckMP.Checked = True
        Me.CheckOOB.Checked = True
        Me.CheckRS.Checked = True
        Me.CheckSUP.Checked = True
        Me.CheckSMP.Checked = True
        Me.CheckSHV.Checked = True
        Me.CheckSQL.Checked = True
    End Sub


    Private Sub CM2007Template_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM2007Template.Click
        Me.CheckACWSP.Checked = False
        Me.CheckACWP.Checked = False
        Me.CheckAIS.Checked = False
        Me.CheckCRP.Checked = False
        Me.CheckCAP.Checked = False
        Me.CheckDP.Checked = False
        Me.CheckCDP.Checked = False
        Me.CheckBDP.Checked = False
        Me.CheckPDP.Checked = False
        Me.CheckXDP.Checked = False
        Me.CheckMDP.Checked = False
        Me.CheckEPPP.Checked = False
        Me.CheckEP.Checked = False
        Me.CheckEPP.Checked = False
        Me.CheckFSP.Checked = False
        Me.CheckFEPRC.Checked = False
        Me.CheckFEPRS.Checked = False
        Me.CheckFEPDW.Checked = False
        Me.CheckMP.Checked = False
        Me.CheckDMP.Checked = False
        Me.CheckOOB.Checked = False
        Me.CheckPSP.Checked = False
        Me.CheckRP.Checked = False
        Me.CheckRS.Checked = False
        Me.CheckSLP.Checked = False
        Me.CheckSUP.Checked = False
        Me.CheckSMP.Checked = False
        Me.CheckSHV.Checked = False
        Me.CheckSQL.Checked = False

        ' This preset checks 18 boxes, including all three FEP boxes. It leaves ACWSP, ACWP, CRP,
        ' CAP, CDP, PDP, XDP, MDP, EPPP, EP and EPP cleared, for example 29 cleared minus 11 left
        ' off gives the 18 set here.
        Me.CheckAIS.Checked = True
        Me.CheckDP.Checked = True
        Me.CheckBDP.Checked = True
        Me.CheckFSP.Checked = True
        Me.CheckFEPRC.Checked = True
        Me.CheckFEPRS.Checked = True
        Me.CheckFEPDW.Checked = True
        Me.CheckMP.Checked = True
        Me.CheckDMP.Checked = True
        Me.CheckOOB.Checked = True
        Me.CheckPSP.Checked = True
        Me.CheckRP.Checked = True
        Me.CheckRS.Checked = True
        Me.CheckSLP.Checked = True
        Me.CheckSUP.Checked = True
        Me.CheckSHV.Checked = True
        Me.CheckSMP.Checked = True
        Me.CheckSQL.Checked = True
    End Sub

    Private Sub SMS2003Template_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMS2003Template.Click
        Me.CheckACWSP.Checked = False
        Me.CheckACWP.Checked = False
        Me.CheckAIS.Checked = False
        Me.CheckCRP.Checked = False
        Me.CheckCAP.Checked = False
        Me.CheckDP.Checked = False
        Me.CheckCDP.Checked = False
        Me.CheckBDP.Checked = False
        Me.CheckPDP.Checked = False
        Me.CheckXDP.Checked = False
        Me.CheckMDP.Checked = False
        Me.CheckEPPP.Checked = False
        Me.CheckEP.Checked = False
        Me.CheckEPP.Checked = False
        Me.CheckFSP.Checked = False
        Me.CheckFEPRC.Checked = False
        Me.CheckFEPRS.Checked = False
        Me.CheckFEPDW.Checked = False
        Me.CheckMP.Checked = False
        Me.CheckDMP.Checked = False
        Me.CheckOOB.Checked = False
        Me.CheckPSP.Checked = False
        Me.CheckRP.Checked = False
        Me.CheckRS.Checked = False
        Me.CheckSLP.Checked = False
        Me.CheckSUP.Checked = False
        Me.CheckSMP.Checked = False
        Me.CheckSHV.Checked = False
        Me.CheckSQL.Checked = False

        ' Only five boxes end up checked: CAP, DP, MP, SLP and SQL. Every other role box stays
        ' cleared from the reset above.
        Me.CheckCAP.Checked = True
        Me.CheckDP.Checked = True
        Me.CheckMP.Checked = True
        Me.CheckSLP.Checked = True
        Me.CheckSQL.Checked = True
    End Sub
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' Opens HelpProvider1's namespace at its table of contents. The path comes from the
        ' provider, not from strHelpPath, so this button opens only what that provider was given.
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TableOfContents)
    End Sub
End Class
