Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports CMMap
Imports Xunit

Public Class StartTests

    ''' <summary>
    ''' Lives in the program's own AppDomain: waits for the main form, noting whether the splash
    ''' screen showed first, reads the form's boxes, types a new server and presses Exit.
    ''' </summary>
    Public Class Watcher
        Inherits MarshalByRefObject

        Public SawSplash As Boolean
        Public Shown As String()

        Public Sub Watch(ByVal newServer As String)
            Dim thread As New Thread(
                Sub()
                    Dim main As frmConnect = Nothing
                    Do While main Is Nothing
                        Dim forms = Application.OpenForms.Cast(Of Form).ToList()
                        SawSplash = SawSplash OrElse forms.OfType(Of Splash).Any()
                        main = forms.OfType(Of frmConnect).FirstOrDefault(Function(f) f.Visible)
                        Thread.Sleep(20)
                    Loop
                    main.Invoke(Sub()
                                    Shown = {main.Text, main.TabPage1.Text, main.TabPage3.Text, main.txtServer.Text}
                                    main.txtServer.Text = newServer
                                    main.ToolStripButton4.PerformClick()
                                End Sub)
                End Sub) With {.IsBackground = True}
            thread.Start()
        End Sub
    End Class

    ''' <summary>Starts CMMap.exe as mono does, in a fresh AppDomain, and returns what the watcher saw.</summary>
    Private Shared Function Start(ByVal newServer As String) As Tuple(Of Boolean, String())
        Dim program As AppDomain = AppDomain.CreateDomain("CMMap", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Dim seen = CType(program.CreateInstanceAndUnwrap(GetType(Watcher).Assembly.FullName, GetType(Watcher).FullName), Watcher)
        seen.Watch(newServer)
        Dim running As New Thread(Sub() program.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CMMap.exe"))) With {.IsBackground = True}
        running.Start()
        Assert.True(running.Join(60000), "CMMap did not end after Exit")
        Dim result = Tuple.Create(seen.SawSplash, seen.Shown)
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

End Class
