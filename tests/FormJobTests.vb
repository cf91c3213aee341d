Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Xunit

Public Class FormJobTests

    <Fact>
    Public Sub EachLayoutButtonWritesItsRowFitsThePageAndDropsTheBackground()
        Dim name As String = Server("LAYOUTSRV", Site("CAS", 4, "CM1", "", "5.00"), Site("P01", 2, "CM2", "CAS", "5.00"))
        Dim folder As String = Path.Combine(Path.GetTempPath(), "cmmap-" & Guid.NewGuid().ToString("N"))
        Dim rows As New Dictionary(Of String, Integer()) From {
            {"RadialCenter", {3, 16, 1, 1}}, {"RadialCurved", {3, 16, 1, 2}}, {"FlowChartOrg", {1, 3, 1, 1}},
            {"FlowChartAngle", {1, 1, 1, 1}}, {"CircularSimple", {6, 2, 1, 1}}, {"CircularAngle", {6, 1, 1, 1}}}
        For Each row In rows
            Dim form = ShowForm(folder)
            ' Focus goes to another control first, so selecting the radio button is a real change
            ' of focus; the Checked assertion confirms the selection took.
            form.CheckClient.Select()
            Dim button = CType(form.GroupBox2.Controls(row.Key), RadioButton)
            button.Select()
            Assert.True(button.Checked)

            Dim page = Draw(form, name)

            ' The last row's fourth value goes to cell 1, the others' to cell 29.
            Dim cells = {8, 10, 9, If(row.Key = "CircularAngle", 1, 29)}
            Assert.Equal(row.Value, cells.Select(Function(cell) CInt(PageCell(page, "SRC(1,24," & cell & ")"))))
            ' A page 1 wide and 4 high is expected for this two-site drawing after every layout,
            ' whichever button is checked.
            Assert.Equal(1.0, PageCell(page, "PageWidth"))
            Assert.Equal(4.0, PageCell(page, "PageHeight"))
            ' The background shape must be the last shape on the page, added after the sites and
            ' links.
            Assert.Equal("Background world", page.<Shape>.Last().@Master)
        Next
        ' Splitting on "Finished" yields one more piece than there are occurrences, so subtracting
        ' one counts the finished runs. With six rows the shared log must hold exactly six.
        Assert.Equal(rows.Count, LogText().Split({"Finished"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub TheStyleRestoredAtStartIsTheOneTheDrawingGets()
        Dim name As String = Server("RESTOREDSRV", Site("CAS", 4, "CM1", "", "5.00"))
        Dim settings = Global.CMMap.My.MySettings.Default
        ' The settings indexer takes each flag by name, so the five other layout flags are
        ' cleared. Only Radio4 is left set for the form to restore at start.
        For Each radio In {"Radio1", "Radio2", "Radio3", "Radio5", "Radio6"}
            settings(radio) = False
        Next
        settings.Radio4 = True
        Dim form = ShowForm()

        Dim page = Draw(form, name)

        ' Radio4 restores as FlowChartAngle. The drawing must then carry that row's values, 1, 1,
        ' 1, in the first three cells.
        Assert.True(form.FlowChartAngle.Checked)
        Assert.Equal({1, 1, 1}, {8, 10, 9}.Select(Function(cell) CInt(PageCell(page, "SRC(1,24," & cell & ")"))))
    End Sub

    <Fact>
    Public Sub TheVisioOptionsPickTheVisibleVisioAndReopenTheDrawing()
        Dim name As String = Server("OPTIONSRV", Site("CAS", 4, "CM1", "", "5.00"))
        Dim form = ShowForm()
        form.CheckVisio.Checked = True
        form.CheckVisioOpen.Checked = True
        form.CheckDebug.Checked = True

        Draw(form, name)

        ' With CheckDebug set, the list box must report the visible-Visio choice.
        Assert.Contains("Visio configured to be visible", ListText(form))
        Dim saved As String = Path.Combine(Environment.CurrentDirectory, "test.vsd")
        ' The saved file must be open in a running Visio application, which shows that
        ' CheckVisioOpen reopened the drawing after saving.
        Assert.Contains(Visio.Application.Running, Function(app) TypeOf app Is Visio.ApplicationClass AndAlso
                            app.Documents.Cast(Of Visio.Document).Any(Function(d) d.FullName = saved))
    End Sub

    <Fact>
    Public Sub EachTemplateTicksExactlyItsRolesAndLeavesTheOptions()
        Dim form = ShowForm()
        Dim options = {form.CheckClient, form.CheckVisio, form.CheckVisioOpen, form.CheckDebug}
        For Each box In options
            box.Checked = True
        Next
        ' Each template button maps to the exact set of role boxes it must leave ticked.
        Dim templates As New Dictionary(Of Button, CheckBox()) From {
            {form.CM2012Template, {form.CheckACWSP, form.CheckACWP, form.CheckAIS, form.CheckCRP, form.CheckDP, form.CheckCDP, form.CheckBDP,
                                   form.CheckPDP, form.CheckXDP, form.CheckMDP, form.CheckEPPP, form.CheckEP, form.CheckEPP, form.CheckFSP,
                                   form.CheckMP, form.CheckOOB, form.CheckRS, form.CheckSUP, form.CheckSMP, form.CheckSHV, form.CheckSQL}},
            {form.CM2007Template, {form.CheckAIS, form.CheckDP, form.CheckBDP, form.CheckFSP, form.CheckFEPRC, form.CheckFEPRS, form.CheckFEPDW,
                                   form.CheckMP, form.CheckDMP, form.CheckOOB, form.CheckPSP, form.CheckRP, form.CheckRS, form.CheckSLP,
                                   form.CheckSUP, form.CheckSHV, form.CheckSMP, form.CheckSQL}},
            {form.SMS2003Template, {form.CheckCAP, form.CheckDP, form.CheckMP, form.CheckSLP, form.CheckSQL}}}
        form.TabControl1.SelectedTab = form.TabPage3
        ' The templates are pressed in turn without clearing in between. Each template must
        ' therefore also untick the roles the previous one set, such as CheckACWSP, which only the
        ' CM 2012 set holds.
        For Each template In templates
            template.Key.PerformClick()

            ' RoleBoxes covers every role box and both name lists are sorted. Any extra or missing
            ' tick fails, whatever the order.
            Assert.Equal(template.Value.Select(Function(b) b.Name).OrderBy(Function(n) n),
                         RoleBoxes(form).Where(Function(b) b.Checked).Select(Function(b) b.Name).OrderBy(Function(n) n))
            Assert.All(options, Sub(box) Assert.True(box.Checked))
        Next
    End Sub

    <Fact>
    Public Sub ExitSavesEverySettingTheCodeListsAndCloses()
        Dim settings = Global.CMMap.My.MySettings.Default
        Dim form = ShowForm()
        form.txtServer.Text = "EXITSRV"
        form.txtUser.Text = "CONTOSO\exit"
        form.TxtLocation.Text = "/exit/"
        form.TxtName.Text = "exit.vsd"
        form.CircularAngle.Checked = True
        Dim boxes = {form.CheckAIS, form.CheckBDP, form.CheckCAP, form.CheckClient, form.CheckDMP, form.CheckDP, form.CheckFSP, form.CheckMP,
                     form.CheckOOB, form.CheckPSP, form.CheckRP, form.CheckRS, form.CheckSLP, form.CheckSUP, form.CheckSQL, form.CheckSMP,
                     form.CheckSHV, form.CheckFEPRC, form.CheckFEPRS, form.CheckFEPDW, form.CheckVisio, form.CheckVisioOpen, form.CheckDebug}
        For Each box In boxes
            box.Checked = True
        Next

        form.ToolStripButton4.PerformClick()

        ' The form may be either disposed or merely hidden after exit, and both count as closed.
        Assert.True(form.IsDisposed OrElse Not form.Visible)
        Assert.Equal({"EXITSRV", "CONTOSO\exit", "/exit/", "exit.vsd"}, {settings.SiteServer, settings.User, settings.Location, settings.Name})
        ' Only CircularAngle was checked, so only Radio6 may be saved as True.
        Assert.Equal({False, False, False, False, False, True}, {settings.Radio1, settings.Radio2, settings.Radio3, settings.Radio4, settings.Radio5, settings.Radio6})
        Assert.All({settings.AIS, settings.BDP, settings.CAP, settings.ClientCount, settings.DMP, settings.DP, settings.FSP, settings.MP,
                    settings.OOB, settings.PSP, settings.RP, settings.RS, settings.SLP, settings.SUP, settings.SQLServer, settings.SMP,
                    settings.SHV, settings.FEPRC, settings.FEPRS, settings.FEPDW, settings.VisioVisible, settings.VisioOpen, settings.Debug},
                   Sub(saved) Assert.True(saved))
    End Sub

    <Fact>
    Public Sub StopDrawingMakesTheNextRunSaveABlankDrawing()
        Dim name As String = Server("STOPSRV", Site("CAS", 4, "CM1", "", "5.00"))
        Dim form = ShowForm()

        form.ToolStripButton2.PerformClick()

        Assert.Contains("Press OK to stop the process", Messages)
        Assert.True(form.StopDrawing)
        Assert.Equal(DialogResult.Cancel, form.DialogResult)
        ' The stop flag stays set, so the next run still saves a file but with no shapes and no
        ' layers, and still reports Finished.
        Dim page = Draw(form, name)
        Assert.Empty(page.<Shape>)
        Assert.Empty(page.<Layer>)
        Assert.Contains("Finished", ListText(form))
    End Sub

    <Fact>
    Public Sub HelpOpensTheHelpFileBesideTheProgram()
        Dim form = ShowForm()

        form.ToolStripButton3.PerformClick()

        ' The help path is read from the form's own field, and the file it names must exist and
        ' contain the help text.
        Assert.Equal(form.strHelpPath, form.HelpProvider1.HelpNamespace)
        Assert.Contains("Draw Hierarchy", File.ReadAllText(form.HelpProvider1.HelpNamespace))
    End Sub

    <Fact>
    Public Sub AnUnknownServerEndsTheRunWithTheErrorAndNothingDrawn()
        Dim form = ShowForm()

        ' No data file was written for NOSUCHSERVER, so the connection fails. The fresh working
        ' folder holds no earlier test.vsd, so Draw returns Nothing.
        Dim page = Draw(form, "NOSUCHSERVER")

        Assert.Null(page)
        Assert.Contains("Could not connect to the SMS Provider on NOSUCHSERVER", ListText(form))
        Assert.Contains("Could not connect to the SMS Provider on NOSUCHSERVER", LogText())
    End Sub

    <Fact>
    Public Sub AMissingStencilIsReportedAndTheBlankDrawingSaved()
        Dim name As String = Server("STENCILSRV", Site("CAS", 4, "CM1", "", "5.00"))
        Dim form = ShowForm()
        ' The template path points at a stencil name that does not exist in the fresh working
        ' folder.
        form.TEMPLATEPATH = Path.Combine(Environment.CurrentDirectory, "CMMap.vss")

        Dim page = Draw(form, name)

        ' The run still saves a drawing, but with no shapes, and the list box names the missing
        ' stencil as the error source.
        Assert.Empty(page.<Shape>)
        Assert.Contains("Error Source  = CMMap.vss", ListText(form))
    End Sub

End Class
