Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports CMMap
Imports Xunit

Public Class StartTests

    ''' <summary>
    ''' Lives in the program's own AppDomain: waits for the main form, noting whether the splash
    ''' screen showed first, reads the form's boxes and types a new server. Without a password it
    ''' presses Exit; with one it ticks the CM 2012 roles and Debug Logging and presses Draw
    ''' Hierarchy, drawing into folder. The boxes are answered, and their texts kept.
    ''' </summary>
    Public Class Watcher
        Inherits MarshalByRefObject

        Public SawSplash As Boolean
        Public Shown As String()

        Public ReadOnly Property Answered As String()
            Get
                Return Messages.ToArray()
            End Get
        End Property

        Private Running As Thread

        ''' <summary>Runs CMMap.exe as mono does, on a thread of this domain's own.</summary>
        Public Sub Start()
            Running = New Thread(Sub() AppDomain.CurrentDomain.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CMMap.exe"))) With {.IsBackground = True}
            Running.Start()
        End Sub

        Public Function Ended() As Boolean
            Return Running.Join(60000)
        End Function

        Public Sub Watch(ByVal newServer As String, ByVal password As String, ByVal folder As String)
            Messages.Clear()
            Dim thread As New Thread(
                Sub()
                    Dim main As frmConnect = Nothing
                    Do While main Is Nothing
                        Dim forms = Application.OpenForms.Cast(Of Form).ToList()
                        SawSplash = SawSplash OrElse forms.OfType(Of Splash).Any()
                        main = forms.OfType(Of frmConnect).FirstOrDefault(Function(f) f.Visible)
                        Thread.Sleep(20)
                    Loop
                    main.BeginInvoke(Sub()
                                         Shown = {main.Text, main.TabPage1.Text, main.TabPage3.Text, main.txtServer.Text}
                                         main.txtServer.Text = newServer
                                         If password Is Nothing Then
                                             main.ToolStripButton4.PerformClick()
                                         Else
                                             main.txtPassword.Text = password
                                             main.TxtLocation.Text = folder & Path.DirectorySeparatorChar
                                             main.TxtName.Text = "test.vsd"
                                             main.CM2012Template.PerformClick()
                                             main.CheckDebug.Checked = True
                                             main.ToolStripButton1.PerformClick()
                                         End If
                                     End Sub)
                End Sub) With {.IsBackground = True}
            thread.Start()
        End Sub
    End Class

    ''' <summary>
    ''' Starts CMMap.exe as mono does, in a fresh AppDomain, and returns what the watcher saw and
    ''' the texts of the boxes it answered.
    ''' </summary>
    Private Shared Function Start(ByVal newServer As String, Optional ByVal password As String = Nothing, Optional ByVal folder As String = Nothing) As Tuple(Of Boolean, String(), String())
        Dim program As AppDomain = AppDomain.CreateDomain("CMMap", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Dim seen = CType(program.CreateInstanceAndUnwrap(GetType(Watcher).Assembly.FullName, GetType(Watcher).FullName), Watcher)
        seen.Watch(newServer, password, folder)
        seen.Start()
        Assert.True(seen.Ended(), "CMMap did not end by itself")
        Dim result = Tuple.Create(seen.SawSplash, seen.Shown, seen.Answered)
        AppDomain.Unload(program)
        Return result
    End Function

    <Fact>
    Public Sub TheStartShowsTheSplashThenTheFormWithTheSettingsTheLastExitSaved()
        Dim saved As String = "SRV" & Guid.NewGuid().ToString("N")

        Dim first = Start(saved)
        Dim second = Start("NEXT")

        Assert.True(first.Item1)
        Assert.Equal({"CMMap 2.2", "Connection", "Components"}, first.Item2.Take(3))
        Assert.Equal(saved, second.Item2(3))
    End Sub

    <Fact>
    Public Sub DrawHierarchySavesTheDrawingThenTheProgramEndsAndTheNextStartShowsTheServer()
        Dim sites = {Site("P01", 2, "CM1", "", "5.00.8239.1000"), Site("S01", 1, "SEC1", "P01", "5.00.8239.1000"), Site("P02", 2, "CM2", "P01", "4.00.6487.2000")}
        Dim roles = From code In {"P01", "S01", "P02"}, roleName In {"SMS SQL Server", "SMS Management Point", "SMS Software Update Point"}, n In {1, 2}
                    Select Role(code, roleName, code & "-" & n)
        Dim name As String = Server("SCROLLSRV", sites.Concat(roles).ToArray())
        Dim folder As String = Path.Combine(Path.GetTempPath(), "cmmap-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder

        Dim drawn = Start(name, "secret", folder)
        Dim second = Start("NEXT")

        Assert.Contains("PROCESS COMPLETED", drawn.Item3)
        Dim page = XElement.Load(Path.Combine(folder, "test.vsd")).<Page>.Single()
        Assert.Equal(3, LayerMembers(page, "Site").Length)
        ' Each of the 18 role servers is drawn as a shape and its connector.
        Assert.Equal(36, {"SQL", "MP", "SUP"}.Sum(Function(layer) LayerMembers(page, layer).Length))
        Assert.Equal(name, second.Item2(3))
    End Sub

End Class
