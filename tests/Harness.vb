Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports CMMap
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the real form as the program does: shown under Xvfb, its buttons pressed with
''' PerformClick, its message boxes answered, and the saved drawing read back from the Visio
''' stand-in's file. Each test gives the SMS Provider replacement its own small site data.
''' </summary>
Public Module Harness
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answerer As New Threading.Timer(AddressOf AnswerMessageBoxes, Nothing, 100, 100)

    ''' <summary>Closes every message box that is open, keeping its text.</summary>
    Private Sub AnswerMessageBoxes(ByVal state As Object)
        For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Dim text As String = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box))
            SyncLock Messages
                If Not Messages.Contains(text) Then Messages.Add(text)
            End SyncLock
            Try
                box.Invoke(New MethodInvoker(AddressOf box.Close))
            Catch ex As ObjectDisposedException
            End Try
        Next
    End Sub

    ''' <summary>Writes the server's data file beside the SMS Provider replacement.</summary>
    Public Function Server(ByVal name As String, ByVal ParamArray instances As XElement()) As String
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmsProvider")
        Directory.CreateDirectory(folder)
        Call <SmsProvider><%= instances %></SmsProvider>.Save(Path.Combine(folder, name & ".xml"))
        Return name
    End Function

    Public Function Site(ByVal code As String, ByVal type As Integer, ByVal serverName As String, ByVal parent As String, ByVal version As String) As XElement
        Return <SMS_Site SiteCode=<%= code %> Type=<%= type %> ServerName=<%= serverName %> ReportingSiteCode=<%= parent %> SiteName=<%= code %> Version=<%= version %>/>
    End Function

    Public Function Role(ByVal code As String, ByVal roleName As String, ByVal serverName As String) As XElement
        Return <SMS_SystemResourceList SiteCode=<%= code %> RoleName=<%= roleName %> ServerName=<%= serverName %> ResourceType="Windows NT Server"/>
    End Function

    ''' <summary>Shows a new form in a fresh working folder (or the one given), every role box cleared.</summary>
    Public Function ShowForm(Optional ByVal folder As String = Nothing) As frmConnect
        If folder Is Nothing Then folder = Path.Combine(Path.GetTempPath(), "cmmap-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        Dim form As New frmConnect()
        form.Show()
        Application.DoEvents()
        For Each box In RoleBoxes(form)
            box.Checked = False
        Next
        form.CheckClient.Checked = False
        form.CheckDebug.Checked = False
        form.CheckVisio.Checked = False
        form.CheckVisioOpen.Checked = False
        Return form
    End Function

    Public Function RoleBoxes(ByVal form As frmConnect) As CheckBox()
        Return {form.CheckACWSP, form.CheckACWP, form.CheckAIS, form.CheckCRP, form.CheckCAP, form.CheckDP, form.CheckCDP, form.CheckBDP,
                form.CheckPDP, form.CheckXDP, form.CheckMDP, form.CheckEPPP, form.CheckEP, form.CheckEPP, form.CheckFSP, form.CheckFEPRC,
                form.CheckFEPRS, form.CheckFEPDW, form.CheckMP, form.CheckDMP, form.CheckOOB, form.CheckPSP, form.CheckRP, form.CheckRS,
                form.CheckSLP, form.CheckSUP, form.CheckSMP, form.CheckSHV, form.CheckSQL}
    End Function

    ''' <summary>Types the connection and presses Draw Hierarchy; returns the saved drawing's page, if any.</summary>
    Public Function Draw(ByVal form As frmConnect, ByVal serverName As String, Optional ByVal password As String = "secret") As XElement
        form.txtServer.Text = serverName
        form.txtUser.Text = "CONTOSO\admin"
        form.txtPassword.Text = password
        form.TxtLocation.Text = Environment.CurrentDirectory & Path.DirectorySeparatorChar
        form.TxtName.Text = "test.vsd"
        form.ToolStripButton1.PerformClick()
        Dim saved As String = Path.Combine(Environment.CurrentDirectory, "test.vsd")
        Return If(File.Exists(saved), XElement.Load(saved).<Page>.Single(), Nothing)
    End Function

    ''' <summary>CMMap.log in the working folder, once the program's trace has let it go.</summary>
    Public Function LogText() As String
        Trace.Close()
        Return File.ReadAllText("CMMap.log")
    End Function

    Public Function ListText(ByVal form As frmConnect) As String
        Return String.Join(vbLf, form.ListBox1.Items.Cast(Of Object))
    End Function

    Public Function Shapes(ByVal page As XElement, ByVal master As String) As List(Of XElement)
        Return page.<Shape>.Where(Function(s) s.@Master = master).ToList()
    End Function

    Public Function ShapeById(ByVal page As XElement, ByVal id As String) As XElement
        Return page.<Shape>.Single(Function(s) s.@ID = id)
    End Function

    Public Function LayerMembers(ByVal page As XElement, ByVal layer As String) As String()
        Return page.<Layer>.Single(Function(l) l.@Name = layer).@Members.Split(" "c)
    End Function

    Public Function PageCell(ByVal page As XElement, ByVal name As String) As Double
        Return CDbl(page.<Cell>.Single(Function(c) c.@Name = name).@Value)
    End Function
End Module
