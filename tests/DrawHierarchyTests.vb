Imports System.IO
Imports Xunit

Public Class DrawHierarchyTests

    <Fact>
    Public Sub DrawsEverySiteWithItsMasterTextAndLinkToItsParent()
        ' The three sites form a chain through ReportingSiteCode: CAS has no parent, P01 reports
        ' to CAS and S01 reports to P01. The drawing should therefore hold exactly two links, CAS
        ' to P01 and P01 to S01.
        Dim name As String = Server("DRAWSRV",
            Site("CAS", 4, "CM1", "", "5.00.7958.1000"),
            Site("P01", 2, "CM2", "CAS", "4.00.6487.2000"),
            Site("S01", 1, "SEC1", "P01", "3.00.2879.0000"))
        Dim form = ShowForm()

        Dim page = Draw(form, name)

        Assert.Equal("CM/SMS Hierarchy", page.@Name)
        ' The asserted masters show how the master follows the site data: version 5.00 draws as CM
        ' 2012, 4.00 as CM 2007, and a type 1 site at 3.00 as an SMS 2003 secondary.
        Dim cas = Shapes(page, "CM 2012 Primary Main").Single()
        Dim primary = Shapes(page, "CM 2007 Primary Main").Single()
        Dim secondary = Shapes(page, "SMS 2003 Secondary Site Main").Single()
        ' The split drops empty entries, so only the non-blank lines of the shape text are
        ' compared: site code, server name and version label.
        Assert.Equal({"CAS", "CM1", "SCCM 2012"}, cas.@Text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal({"P01", "CM2", "SCCM 2007"}, primary.@Text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal({"S01", "SEC1", "SMS 2003"}, secondary.@Text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Dim links = Shapes(page, "Dynamic Connector").Select(Function(c) c.@Begin & ">" & c.@End)
        ' Both sides are sorted because the order of connectors on the page is not checked, only
        ' which begin-to-end pairs exist.
        Assert.Equal({cas.@ID & ">" & primary.@ID, primary.@ID & ">" & secondary.@ID}.OrderBy(Function(l) l), links.OrderBy(Function(l) l))
        Assert.Equal({cas.@ID, primary.@ID, secondary.@ID}, LayerMembers(page, "Site"))
        Assert.Contains("Finished", ListText(form))
        Assert.Contains("Finished", LogText())
    End Sub

    <Fact>
    Public Sub AnEmptyPasswordDrawsNothingAndKeepsTheSettings()
        Dim name As String = Server("NOPASSWORD", Site("CAS", 4, "CM1", "", "5.00"))
        Global.CMMap.My.MySettings.Default.Name = "before.vsd"
        Dim form = ShowForm()

        ' An empty password must stop the run before anything is saved, so no test.vsd exists and
        ' Draw returns Nothing.
        Dim page = Draw(form, name, password:="")

        Assert.Null(page)
        Assert.Contains("Password Needed", Messages)
        ' The Name setting stored before the form opened must survive the refused run.
        Assert.Equal("before.vsd", Global.CMMap.My.MySettings.Default.Name)
        Assert.Equal(Environment.CurrentDirectory & Path.DirectorySeparatorChar, form.TxtLocation.Text)
        Assert.Empty(form.ListBox1.Items)
    End Sub

End Class
