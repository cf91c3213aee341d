' Builds a Visio drawing of a Configuration Manager site hierarchy from the options on this form.
' Load restores the saved options into the controls, starts a hidden Visio instance into vApp and
' checks that a log file can be written in the working directory. The connect button saves the
' options back, then runs BackgroundWorker1 and pumps messages until it finishes. LevelSite walks
' SMS_Site depth-first through ReportingSiteCode over the shared connection, and DrawSite draws
' each site's server and ticked roles. These methods share form-level state: connection,
' FirstSite, SiteCount, vFromShape, UserCount and layoutIndex.
Imports System.IO
Imports System.Net
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Interaction

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every option into globals and My.Settings before the worker starts, so the drawing
    ''' code reads the choices as they stood at the click.
    ''' </summary>
    Private Sub butConnect_Click(sender As System.Object, e As System.EventArgs)
        Try

            'Save Form Fields to Settings
            SAVEFILELOCATION = TxtLocation.Text
            SAVEFILENAME = TxtName.Text
            ' The typed location survives only in SAVEFILELOCATION: the box is reset to
            ' SAVENEWFILE here, so the Location setting written below receives SAVENEWFILE.
            TxtLocation.Text = SAVENEWFILE
            My.Settings.SiteServer = txtServer.Text
            My.Settings.User = txtUser.Text
            My.Settings.Location = TxtLocation.Text
            My.Settings.Name = TxtName.Text
            ' Radio1 to Radio6 follow the six layout buttons in the same order that
            ' frmConnect_Load reads them back.
            My.Settings.Radio1 = RadialCenter.Checked
            My.Settings.Radio2 = RadialCurved.Checked
            My.Settings.Radio3 = FlowChartOrg.Checked
            My.Settings.Radio4 = FlowChartAngle.Checked
            My.Settings.Radio5 = CircularSimple.Checked
            My.Settings.Radio6 = CircularAngle.Checked
            ' Each role checkbox goes to the setting with the same abbreviation, except CheckSQL,
            ' which is stored as SQLServer.
            My.Settings.AIS = CheckAIS.Checked
            My.Settings.BDP = CheckBDP.Checked
            My.Settings.CAP = CheckCAP.Checked
            My.Settings.ClientCount = CheckClient.Checked
            My.Settings.DMP = CheckDMP.Checked
            My.Settings.DP = CheckDP.Checked
            My.Settings.FSP = CheckFSP.Checked
            My.Settings.MP = CheckMP.Checked
            My.Settings.OOB = CheckOOB.Checked
            My.Settings.PSP = CheckPSP.Checked
            My.Settings.RP = CheckRP.Checked
            My.Settings.RS = CheckRS.Checked
            My.Settings.SLP = CheckSLP.Checked
            My.Settings.SUP = CheckSUP.Checked
            My.Settings.SQLServer = CheckSQL.Checked
            My.Settings.SMP = CheckSMP.Checked
            My.Settings.SHV = CheckSHV.Checked
            My.Settings.FEPRC = CheckFEPRC.Checked
            My.Settings.FEPRS = CheckFEPRS.Checked
            My.Settings.FEPDW = CheckFEPDW.Checked
            My.Settings.VisioVisible = CheckVisio.Checked
            My.Settings.VisioOpen = CheckVisioOpen.Checked
            My.Settings.ClientCount = CheckClient.Checked
            My.Settings.Debug = CheckDebug.Checked
            ' RunWorkerAsync throws if the worker is still busy, and that exception ends up in the
            ' Catch below.
            BackgroundWorker1.RunWorkerAsync()
            ToolStripButton1.Enabled = False
            ' The wait loop stays on the UI thread, and DoEvents keeps the form painting and
            ' handling input while the worker runs. ToolStripButton1 stays disabled until the
            ' worker reports it is no longer busy.
            Do While BackgroundWorker1.IsBusy = True
                Application.DoEvents()
            Loop
            ToolStripButton1.Enabled = True
        Catch ex As Exception
            ' Every error goes to three places: the trace log, ListBox1 and a message box titled
            ' with Version. The trace line carries only the inner exception's message, while the
            ' list and the box carry its full ToString text, including the stack.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, vbExclamation + vbOKOnly, Version)
        End Try
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Setting DialogResult first lets a caller using ShowDialog see Cancel once Close returns.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes one cell in the Page Layout row of the page's ShapeSheet, with cellIndex choosing the
    ''' cell and cellValue the value.
    ''' </summary>
    Sub SetPageLayoutAndRouting(ByVal targetPage As Visio.Page, ByVal cellIndex As Short, ByVal cellValue As Integer)
        Try
            ' ResultIU takes the value in Visio internal units, so a number is set without any
            ' unit conversion.
            targetPage.PageSheet.CellsSRC(Visio.VisSectionIndices.visSectionObject, Visio.VisRowIndices.visRowPageLayout, cellIndex).ResultIU = cellValue
        Catch ex As System.Runtime.InteropServices.COMException
            ' Only COM failures are reported here; any other exception passes on to the caller.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, vbExclamation + vbOKOnly, Version)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the controls from My.Settings, then creates the Visio instance and runs the log-file
    ''' test. If either step fails, the user is warned and the form is closed with Cancel.
    ''' </summary>
    Private Sub frmConnect_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            HelpProvider1.HelpNamespace = strHelpPath
            ' Turns off the check that throws when a control is used from a thread other than the
            ' one that created it. Without this, code running off the UI thread could not read the
            ' checkboxes or add to ListBox1.
            Control.CheckForIllegalCrossThreadCalls = False
            ' The location box is filled only when no location was stored; a stored location is
            ' not written into the box here.
            If My.Settings.Location = "" Then
                TxtLocation.Text = SAVENEWFILE

            End If
            ' The name box comes from the FILENAME global, not from My.Settings.Name.
            TxtName.Text = FILENAME
            txtServer.Text = My.Settings.SiteServer
            txtUser.Text = My.Settings.User
            RadialCenter.Checked = My.Settings.Radio1
            RadialCurved.Checked = My.Settings.Radio2
            FlowChartOrg.Checked = My.Settings.Radio3
            FlowChartAngle.Checked = My.Settings.Radio4
            CircularSimple.Checked = My.Settings.Radio5
            CircularAngle.Checked = My.Settings.Radio6
            ' layoutIndex follows the restored button, as the Enter handlers set it: Radio1 to
            ' Radio6 are layoutIndex 0 to 5.
            If RadialCurved.Checked = True Then layoutIndex = 1
            ' RadialCenter has no line here, so when it is the checked button, layoutIndex keeps
            ' whatever value it already held.
            If FlowChartOrg.Checked = True Then layoutIndex = 2
            If FlowChartAngle.Checked = True Then layoutIndex = 3
            If CircularSimple.Checked = True Then layoutIndex = 4
            If CircularAngle.Checked = True Then layoutIndex = 5
            CheckACWSP.Checked = My.Settings.ACWSP
            CheckACWP.Checked = My.Settings.ACWP
            CheckAIS.Checked = My.Settings.AIS
            CheckCRP.Checked = My.Settings.CRP
            CheckCAP.Checked = My.Settings.CAP
            CheckDP.Checked = My.Settings.DP
            CheckCDP.Checked = My.Settings.CDP
            CheckBDP.Checked = My.Settings.BDP
            CheckPDP.Checked = My.Settings.PDP
            CheckXDP.Checked = My.Settings.XDP
            CheckMDP.Checked = My.Settings.MDP
            CheckEPPP.Checked = My.Settings.EPPP
            CheckEP.Checked = My.Settings.EP
            CheckEPP.Checked = My.Settings.EPP
            CheckFSP.Checked = My.Settings.FSP
            CheckFEPRC.Checked = My.Settings.FEPRC
            CheckFEPRS.Checked = My.Settings.FEPRS
            CheckFEPDW.Checked = My.Settings.FEPDW
            CheckMP.Checked = My.Settings.MP
            CheckDMP.Checked = My.Settings.DMP
            CheckOOB.Checked = My.Settings.OOB
            CheckPSP.Checked = My.Settings.PSP
            CheckRP.Checked = My.Settings.RP
            CheckRS.Checked = My.Settings.RS
            CheckSLP.Checked = My.Settings.SLP
            CheckSUP.Checked = My.Settings.SUP
            CheckSMP.Checked = My.Settings.SMP
            CheckSHV.Checked = My.Settings.SHV
            ' VisioVisible and VisioOpen are only restored as checkbox states here; nothing in
            ' this method acts on them.
            CheckVisio.Checked = My.Settings.VisioVisible
            CheckVisioOpen.Checked = My.Settings.VisioOpen
            CheckClient.Checked = My.Settings.ClientCount
            CheckDebug.Checked = My.Settings.Debug
            ' The invisible application class starts Visio without showing its window. If Visio is
            ' not registered, this throws, and that failure is what the Catch reports.
            vApp = New Visio.InvisibleAppClass
        Catch ex As Exception
            ' This Catch covers the whole block, so a failure in any of the settings reads above
            ' is also reported as Visio not being installed.
            MsgBox("VISIO NOT INSTALLED" & Environment.NewLine & Environment.NewLine & "Visio is needed to draw the CM/SMS hierarchy" & Environment.NewLine & Environment.NewLine & "Error = " & ex.Message, vbExclamation + vbOKOnly, Version)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            ' Close does not end the method, so the log test below still runs after this.
            Me.Close()
        End Try

        ' Checks that a file can be created, written and deleted in the current working directory,
        ' because the relative name CMMap.tst resolves there.
        Try
            ' Removes any leftover test file, so File.Create starts from a clean state.
            If My.Computer.FileSystem.FileExists("CMMap.tst") = True Then My.Computer.FileSystem.DeleteFile("CMMap.tst")
            Dim logStream As Stream = File.Create("CMMap.tst")
            ' The listener is added to the shared Trace listeners, so the test write goes through
            ' the same path as the later Trace.WriteLine calls.
            Dim log As New TextWriterTraceListener(logStream)
            Trace.Listeners.Add(log)
            Trace.Write("Test output")
            Trace.Flush()
            ' Trace.Close flushes and closes every registered listener, which releases logStream's
            ' handle. Without it, the delete below would fail on a file that is still open.
            Trace.Close()
            If My.Computer.FileSystem.FileExists("CMMap.tst") = True Then My.Computer.FileSystem.DeleteFile("CMMap.tst")
        Catch ex As Exception
            ' Any failure to create, write or delete the file lands here and closes the form with
            ' Cancel, the same way as a missing Visio.
            MsgBox("Can not create or delete LOG file" & Environment.NewLine & Environment.NewLine & "Perhaps not enough permissions or need to run as Administrator" & Environment.NewLine & Environment.NewLine & "Error = " & ex.Message, vbExclamation + vbOKOnly, Version)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Opens a WQL connection to the named site server and returns it; connection failures are not
    ''' caught here and reach the caller.
    ''' </summary>
    Function ConnectToSMS(ByVal serverName As String, ByVal userName As String, ByVal userPassword As String) As WqlConnectionManager

        ' The named values dictionary is empty, so the connection manager gets no extra context
        ' values.
        Dim namedValues As SmsNamedValuesDictionary = New Microsoft.ConfigurationManagement.ManagementProvider.SmsNamedValuesDictionary()

        '// SMS Standard Connection using Named Values
        Dim WqlConnection As WqlConnectionManager = New WqlConnectionManager(namedValues)

        ' The comparison ignores case: host CM01 against server name "cm01" counts as local and
        ' connects without credentials, because WMI does not accept explicit credentials on a
        ' local connection. A fully qualified server name does not equal the short host name, so
        ' it takes the credentialed path.
        If Dns.GetHostName.ToUpper() = serverName.ToUpper() Then
            WqlConnection.Connect(serverName)
        Else
            WqlConnection.Connect(serverName, userName, userPassword)
        End If
        Return WqlConnection

    End Function

    ''' <summary>
    ''' Walks the hierarchy depth-first from Parent, drawing each child site before querying that
    ''' site's own children, so parents always reach Visio before their descendants. Depth only sets
    ''' the indentation of the debug output.
    ''' </summary>
    Private Sub LevelSite(ByVal Parent As String, ByVal Depth As Int16)
        Try
            Dim wql As String
            Dim SiteCode As String = vbNullString
            Dim ServerName As String = vbNullString
            Dim ReportingSiteCode As String = vbNullString
            Dim SiteName As String = vbNullString
            Dim SiteType As Int32 = 0
            Dim SiteVersion As String = vbNullString
            Dim SiteVersionName As String = vbNullString

            ' Backslashes are doubled first and then single quotes escaped, which keeps the code
            ' inside the WQL string literal. For example, A'B becomes A\'B. Reversing the two
            ' steps would double the backslash that was just added for the quote.
            wql = "SELECT * FROM SMS_Site where ReportingSiteCode='" & Replace(Replace(Parent, "\", "\\"), "'", "\'") & "'"
            ' Needs the form-level connection to be open already; a failed query is caught below.
            Dim ChildSites As IResultObject = connection.QueryProcessor.ExecuteQuery(wql)
            For Each ChildSite As IResultObject In ChildSites
                SiteCode = ChildSite("SiteCode").StringValue.ToString
                ' Type comes back as text and is converted implicitly to Int32; a value that is
                ' not numeric throws and ends this level's loop.
                SiteType = ChildSite("Type").StringValue.ToString
                ServerName = ChildSite("ServerName").StringValue.ToString
                ReportingSiteCode = ChildSite("ReportingSiteCode").StringValue.ToString
                SiteName = ChildSite("SiteName").StringValue.ToString
                SiteVersion = ChildSite("Version").StringValue.ToString
                If CheckClient.Checked = True Then
                    ' UserCount is a single form-level value, so each site overwrites the previous
                    ' site's count.
                    UserCount = GetUserCount(connection, SiteCode)
                End If
                ' Only the first character decides the label: a version beginning with 5 gives
                ' SCCM 2012, 4 gives SCCM 2007, and anything else, including an empty string,
                ' gives SMS 2003.
                If SiteVersion.StartsWith("5") = True Then
                    SiteVersionName = "SCCM 2012"
                ElseIf SiteVersion.StartsWith("4") = True Then
                    SiteVersionName = "SCCM 2007"
                Else
                    SiteVersionName = "SMS 2003"
                End If
                ' The site equal to FirstSite is not drawn here, but the walk still goes on
                ' through its children.
                If SiteCode = FirstSite Then
                Else
                    ' Depth 2 indents the line by 6 spaces.
                    Debug.WriteLine(Space(Depth * 3) & "Site: " & SiteCode)
                    DrawSite(SiteCode, SiteType, ServerName, ReportingSiteCode, SiteName, SiteVersionName)
                End If
                ' The recursion ends when a site reports no children, because the query then
                ' returns an empty set.
                LevelSite(SiteCode, Depth + 1)
                ' A count below 1 is reset to 0 first, so after the decrement it cannot fall below
                ' -1, and vFromShape keeps an upper bound of at least 4.
                If SiteCount < 1 Then
                    SiteCount = 0
                    ReDim Preserve vFromShape(SiteCount + 5)
                End If

                ' After a child's subtree is finished, the count is stepped back and vFromShape is
                ' resized to SiteCount + 5 with its leading entries preserved. For example, 3
                ' becomes 2 with an upper bound of 7, and 0 becomes -1 with an upper bound of 4.
                SiteCount -= 1
                ReDim Preserve vFromShape(SiteCount + 5)
            Next
        Catch ex As Exception
            ' Because the loop sits inside the Try, an error ends this level's remaining siblings.
            ' The caller's level keeps going with its own next site.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, vbExclamation + vbOKOnly, Version)
        End Try
    End Sub

    ''' <summary>
    ''' Draws one site: the site server is drawn every time, and then each role whose checkbox is
    ''' ticked, in the fixed order below, all with the same six arguments.
    ''' </summary>
    Private Sub DrawSite(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckDebug.Checked = True Then
                Trace.WriteLine("Start DrawSite : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Start DrawSite : " & My.Computer.Clock.LocalTime)
            End If
            ' The server is drawn before any role, so it exists before the role shapes are added.
            DrawSiteServer(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
            ' SQL is drawn only when CheckSQL is ticked, the box saved under the SQLServer
            ' setting.
            If CheckSQL.Checked = True Then
                DrawSQL(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                ' DoEvents after each drawn role lets queued window messages run between Visio
                ' calls, keeping the form responsive while a large site is drawn.
                Application.DoEvents()
            End If
            If CheckACWSP.Checked = True Then
                DrawACWSP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckACWP.Checked = True Then
                DrawACWP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckAIS.Checked = True Then
                DrawAIS(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckCRP.Checked = True Then
                DrawCRP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckCAP.Checked = True Then
                DrawCAP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckDP.Checked = True Then
                DrawDP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckCDP.Checked = True Then
                DrawCDP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckBDP.Checked = True Then
                DrawBDP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckPDP.Checked = True Then
                DrawPDP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckXDP.Checked = True Then
                DrawXDP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckMDP.Checked = True Then
                DrawMDP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckEPPP.Checked = True Then
                DrawEPPP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckEP.Checked = True Then
                DrawEP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckEPP.Checked = True Then
                DrawEPP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckFSP.Checked = True Then
                DrawFSP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckFEPRC.Checked = True Then
                DrawFEPRC(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckFEPRS.Checked = True Then
                DrawFEPRS(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckFEPDW.Checked = True Then
                DrawFEPDW(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckMP.Checked = True Then
                DrawMP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckDMP.Checked = True Then
                DrawDMP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckOOB.Checked = True Then
                DrawOOB(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckPSP.Checked = True Then
                DrawPSP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckRP.Checked = True Then
                DrawRP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckRS.Checked = True Then
                DrawRS(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckSLP.Checked = True Then
                DrawSLP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckSUP.Checked = True Then
                DrawSUP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckSMP.Checked = True Then
                DrawSMP(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            If CheckSHV.Checked = True Then
                DrawSHV(SiteCode, SiteType, SiteServer, ParentSiteCode, SiteName, SiteVersion)
                Application.DoEvents()
            End If
            ' The start and end timestamps are written only in debug mode, and together they give
            ' the time spent on one site.
            If CheckDebug.Checked = True Then
                Trace.WriteLine("End DrawSite : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("End DrawSite : " & My.Computer.Clock.LocalTime)
            End If
        Catch ex As Exception
            ' A failure in any draw call skips the roles still left for this site; LevelSite then
            ' carries on with the next site.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, vbExclamation + vbOKOnly, Version)
        End Try
    End Sub

End Class
