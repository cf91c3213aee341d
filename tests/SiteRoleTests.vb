Imports System.IO
Imports Xunit

Public Class SiteRoleTests

    Private Shared Function DistributionPoint(ByVal code As String, ByVal serverName As String, Optional ByVal nalPath As String = "\\DP\") As XElement
        Return <SMS_DistributionPointInfo SiteCode=<%= code %> ServerName=<%= serverName %> NALPath=<%= nalPath %> IsPeerDP="0" IsPullDP="0" IsPXE="0" IsMulticast="0" Region=""/>
    End Function

    Private Shared Function Texts(ByVal page As XElement, ByVal master As String) As String()
        Return Shapes(page, master).Select(Function(s) s.@Text).ToArray()
    End Function

    <Fact>
    Public Sub EveryTickedRoleIsDrawnOnItsLayerAndGluedToItsSite()
        ' The CAS roles come from system-resource records and a distribution point record. The FEP
        ' data warehouse comes from a configuration property at P01.
        Dim name As String = Server("ROLESRV",
            Site("CAS", 4, "CM1", "", "5.00"),
            Site("P01", 2, "CM2", "CAS", "4.00"),
            Role("CAS", "SMS SQL Server", "sql1"),
            Role("CAS", "SMS Management Point", "mp1"),
            DistributionPoint("CAS", "dp1"),
            <SMS_SCI_Configuration ItemName="SmsMapInformation" SiteCode="P01">
                <Props PropertyName="FepDataWarehouseSqlServer" Value1="fepdw1"/>
            </SMS_SCI_Configuration>)
        Dim form = ShowForm()
        form.CheckSQL.Checked = True
        form.CheckMP.Checked = True
        form.CheckDP.Checked = True
        form.CheckFEPDW.Checked = True

        Dim page = Draw(form, name)

        Dim cas = Shapes(page, "CM 2012 Primary Main").Single().@ID
        Dim primary = Shapes(page, "CM 2007 Primary Main").Single().@ID
        ' Each triple holds the role's layer name, its master and the ID of the site it must be
        ' linked to.
        For Each expected In {({"SQL", "SQL Server", cas}), ({"MP", "Management Point", cas}),
                              ({"DP", "Distribution Point", cas}), ({"FEPDW", "FEP Data Warehouse", primary})}
            Dim role = Shapes(page, expected(1)).Single()
            ' The text is the layer name, a line feed, then the server name in upper case. For
            ' example, "sql1" gives "SQL" & vbLf & "SQL1".
            Assert.Equal(expected(0) & vbLf & expected(0).ToUpper() & "1", role.@Text)
            Dim link = page.<Shape>.Single(Function(s) s.@End = role.@ID)
            Assert.Equal(expected(2), link.@Begin)
            ' Each role layer must hold exactly the role shape followed by its own connector.
            Assert.Equal({role.@ID, link.@ID}, LayerMembers(page, expected(0)))
        Next
        ' Role connectors sit on their role layers, so the Connector layer may hold at most one
        ' member.
        Assert.DoesNotContain(page.<Layer>, Function(l) l.@Name = "Connector" AndAlso l.@Members.Split(" "c).Length > 1)
    End Sub

    <Fact>
    Public Sub RolesAreDrawnOnlyAtTheVersionsThatHaveThem()
        Dim name As String = Server("VERSIONSRV",
            Site("CAS", 4, "CM1", "", "5.00"),
            Site("P01", 2, "CM2", "CAS", "4.00"),
            Site("P02", 2, "CM3", "P01", "3.00"),
            Role("CAS", "SMS Device Management Point", "dmp2012"),
            Role("P01", "SMS Device Management Point", "dmp2007"),
            Role("P01", "SMS Fallback Status Point", "fsp2007"),
            Role("P02", "SMS Fallback Status Point", "fsp2003"),
            Role("P02", "SMS Client Access Point", "cap2003"))
        Dim form = ShowForm()
        form.CheckDMP.Checked = True
        form.CheckFSP.Checked = True
        form.CheckCAP.Checked = True

        Dim page = Draw(form, name)

        ' DMP exists at CAS (5.00) and P01 (4.00), yet only the 4.00 one is drawn. FSP at 4.00 and
        ' 3.00 likewise yields only the 4.00 one, and CAP appears only at 3.00.
        Assert.Equal({"DMP" & vbLf & "DMP2007"}, Texts(page, "Device Management Point"))
        Assert.Equal({"FSP" & vbLf & "FSP2007"}, Texts(page, "Fallback Status Point"))
        Assert.Equal({"CAP" & vbLf & "CAP2003"}, Texts(page, "Client Access Point"))
        Dim cap = Shapes(page, "Client Access Point").Single()
        Dim capSite = ShapeById(page, page.<Shape>.Single(Function(s) s.@End = cap.@ID).@Begin)
        ' P02 is type 2 at version 3.00, so it draws as an SMS 2003 primary.
        Assert.Equal("SMS 2003 Primary Site Main", capSite.@Master)
    End Sub

    <Fact>
    Public Sub DistributionPointsSkipARepeatPxeImagesAndEmptyNames()
        Dim name As String = Server("DPSRV",
            Site("CAS", 4, "CM1", "", "5.00"),
            Site("S01", 1, "SEC1", "CAS", "3.00"),
            Role("S01", "SMS Distribution Point", "dps"),
            Role("S01", "SMS Distribution Point", "dps"),
            DistributionPoint("CAS", "dpa"),
            DistributionPoint("CAS", "dpa"),
            DistributionPoint("CAS", "dpb", "\\DPB\SMSPXEIMAGES$\"),
            DistributionPoint("CAS", "dpc"),
            DistributionPoint("CAS", ""),
            DistributionPoint("CAS", "dpa"),
            <SMS_DistributionPointInfo SiteCode="CAS" ServerName="peer" NALPath="\\PEER\" IsPeerDP="1"/>)
        Dim form = ShowForm()
        form.CheckDP.Checked = True

        Dim page = Draw(form, name)

        ' dpa is drawn once for its two adjacent records and again for its later record, and dps
        ' is drawn once for its two records. The PXE image share, the empty name and the peer are
        ' not drawn.
        Assert.Equal({"DP" & vbLf & "DPA", "DP" & vbLf & "DPC", "DP" & vbLf & "DPA", "DP" & vbLf & "DPS"}, Texts(page, "Distribution Point"))
        Assert.Contains("No DP found", ListText(form))
    End Sub

    <Fact>
    Public Sub ARoleWhoseMasterTheStencilLacksIsReportedAndTheRestIsDrawnAndSaved()
        Dim name As String = Server("NOMASTERSRV",
            Site("CAS", 4, "CM1", "", "5.00"),
            Site("P01", 2, "CM2", "CAS", "4.00"),
            Role("CAS", "SMS Software Update Point", "sup1"),
            Role("P01", "SMS Management Point", "mp1"),
            Role("P01", "SMS Reporting Point", "rp1"))
        Dim form = ShowForm()
        ' Dropping every stencil line that contains either quoted master name yields a copy
        ' without the Software Update Point and Reporting Point masters.
        Dim stencil = File.ReadLines(form.TEMPLATEPATH).Where(Function(l) Not l.Contains("""Software Update Point""") AndAlso Not l.Contains("""Reporting Point""")).ToList()
        form.TEMPLATEPATH = Path.Combine(Environment.CurrentDirectory, "old.vss")
        File.WriteAllLines(form.TEMPLATEPATH, stencil)
        form.CheckSUP.Checked = True
        form.CheckMP.Checked = True
        form.CheckRP.Checked = True

        Dim page = Draw(form, name)

        ' Only the management point is drawn; each missing master is reported by name in the list
        ' box.
        Assert.Equal({"MP" & vbLf & "MP1"}, Texts(page, "Management Point"))
        Assert.Contains("Object name not found: Software Update Point", ListText(form))
        Assert.Contains("Object name not found: Reporting Point", ListText(form))
    End Sub

    <Fact>
    Public Sub ASiteShowsTheClientsAssignedToIt()
        Dim name As String = Server("CLIENTSRV",
            Site("CAS", 4, "CM1", "", "5.00"),
            Site("P01", 2, "CM2", "CAS", "4.00"),
            <SMS_R_System Name="PC1" Client="1"><SMSAssignedSites>CAS</SMSAssignedSites></SMS_R_System>,
            <SMS_R_System Name="PC2" Client="1"><SMSAssignedSites>P01</SMSAssignedSites><SMSAssignedSites>CAS</SMSAssignedSites></SMS_R_System>,
            <SMS_R_System Name="PC3" Client="0"><SMSAssignedSites>CAS</SMSAssignedSites></SMS_R_System>,
            <SMS_R_System Name="PC4" Client="1"><SMSAssignedSites>P01</SMSAssignedSites></SMS_R_System>,
            <SMS_R_System Name="PC5" Client="1"><SMSAssignedSites>P01</SMSAssignedSites></SMS_R_System>)
        Dim form = ShowForm()
        form.CheckClient.Checked = True

        Dim page = Draw(form, name)

        ' Only records with Client="1" count: CAS gets PC1 and PC2, making 2, while PC3 is
        ' skipped. PC2 counts at every site it lists, so P01 gets PC2, PC4 and PC5, making 3.
        Assert.EndsWith("CAS" & vbLf & "CM1" & vbLf & "SCCM 2012" & vbLf & "Total Resources = 2", Shapes(page, "CM 2012 Primary Main").Single().@Text)
        Assert.EndsWith("P01" & vbLf & "CM2" & vbLf & "SCCM 2007" & vbLf & "Total Resources = 3", Shapes(page, "CM 2007 Primary Main").Single().@Text)
    End Sub

End Class
