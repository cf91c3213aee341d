' Adds the servers holding the management point and fallback status point roles for one
' Configuration Manager site to the active Visio page, each as a labelled shape joined by a
' connector to the site's own shape. Both methods follow the same path: a checkbox gates the work,
' a WQL query over sms_systemresourcelist filtered by site code and role name yields the servers,
' and each server gets a dropped shape and a glued connector. They share form-level state set up
' elsewhere: the open connection, the stencil, the layer collection, the shared vLayer field and
' the vFromShape array indexed by SiteCount. The site's shape must therefore be drawn before
' either method runs. Errors are reported to the trace, the list box and a message box, and end
' the method.
Imports Visio = Microsoft.Office.Interop.Visio
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine
Imports System.Windows.Forms
Imports System.Security
Imports System.Diagnostics

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When unchecked, DrawFSP does nothing, not even its debug lines.
    ''' </summary>
    Friend WithEvents CheckFSP As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' When unchecked, DrawMP does nothing, not even its debug lines.
    ''' </summary>
    Friend WithEvents CheckMP As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' SiteCode filters the query and SiteServer only appears in log text; the connector's start
    ''' shape comes from vFromShape(SiteCount), not from any parameter.
    ''' </summary>
    Private Sub DrawMP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckMP.Checked = True Then
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Start adding MP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Start adding MP to Visio : " & My.Computer.Clock.LocalTime)
                End If
                ' Points the shared vLayer field at the MP layer; each server shape below goes
                ' into whatever layer vLayer holds, so this must precede the loop.
                vLayer = vExistingLayers.ItemU("MP")
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Adding MP Visio Layer : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Adding MP Visio Layer : " & My.Computer.Clock.LocalTime)
                End If

                Dim ManagementPointQuery As String = Nothing
                Dim SystemResourceResourceType As String = Nothing
                Dim SystemResourceSiteCode As String = Nothing
                Dim SystemResourceServerName As String = Nothing

                Dim searcher As IResultObject
                Dim managementPointresults As IResultObject

                ' Written whether or not debug output is on, unlike the CheckDebug-gated lines.
                Trace.WriteLine("Searching for Management Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Searching for Management Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                ' Backslashes are doubled before quotes are escaped, so the backslash added for a
                ' quote is not itself doubled: a code of A'B becomes A\'B, not A\\'B, which would
                ' end the literal early.
                ManagementPointQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Management Point'"

                searcher = connection.QueryProcessor.ExecuteQuery(ManagementPointQuery)

                ' A site with no management point returns no rows, so the body never runs and "No
                ' MP found" is not logged; that message only appears for a returned row with an
                ' empty server name.
                For Each managementPointresults In searcher
                    SystemResourceResourceType = managementPointresults("ResourceType").StringValue.ToString
                    SystemResourceSiteCode = managementPointresults("SiteCode").StringValue.ToString
                    SystemResourceServerName = managementPointresults("ServerName").StringValue.ToString

                    ' In Visual Basic, comparing a String to Nothing with = is also true for an
                    ' empty string, so rows with a null or empty server name are skipped.
                    If SystemResourceServerName = Nothing Then
                        Trace.WriteLine("No MP found : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("No MP found : " & My.Computer.Clock.LocalTime)
                        Continue For
                    End If

                    ' Fetched by master name on each pass; a stencil without this master makes
                    ' Item throw and sends control to the catch block.
                    vFlowChartMaster = vStencil.Masters.Item("Management Point")

                    ' Random object shape drop
                    vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                    'Location where the drop will be placed. The rnd() function basically places the shape randomly on the available page.
                    vLayer.Add(vServerShape, preserveMembers)

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding MP Shape to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding MP Shape to Visio : " & My.Computer.Clock.LocalTime)
                    End If

                    ' The label puts the role on the first line and the upper-cased server on the
                    ' second, so srv01 reads "MP" over "SRV01".
                    vServerShape.Text = "MP" & Environment.NewLine & SystemResourceServerName.ToUpper

                    vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                    ' The drop point is irrelevant; the gluing below sets both connector ends.
                    vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                    ' Remove with 0 takes the connector out of the Connector layer without
                    ' deleting it from the page, so after these lines it belongs to no layer yet.
                    vLayer = vExistingLayers.ItemU("Connector")
                    vLayer.Add(vConnector, preserveMembers)
                    vLayer.Remove(vConnector, 0)

                    ' Changing the vLayer to "MP"
                    vLayer = vExistingLayers.ItemU("MP")
                    ' Restoring vLayer to MP matters beyond the connector: the next pass adds its
                    ' server shape to vLayer, which would otherwise still be the Connector layer.
                    vLayer.Add(vConnector, preserveMembers)

                    vBeginCell = vConnector.Cells("BeginX")
                    ' Begins at the site shape stored at index SiteCount; if that entry is Nothing
                    ' the call throws and the remaining rows are not drawn.
                    vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                    vEndCell = vConnector.Cells("EndX")
                    vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                    ' Keeps the line behind the shapes it joins, so it does not cross their text.
                    vConnector.SendToBack()

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                    End If

                    ' Logs the site server passed in, not the management point's own server name.
                    Trace.WriteLine("Added Management Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Added Management Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ' Selecting the newest entry scrolls the list to it, and DoEvents lets the
                    ' form repaint between drops; it also lets other UI events run mid-loop.
                    ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                    Application.DoEvents()

                Next 'System Resource List
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding MP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding MP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' The trace gets only the inner exception's message, while the list box and message
            ' box get its full ToString; the message box is titled with Version.
            Trace.WriteLine("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors DrawMP for the 'SMS Fallback Status Point' role, using the FSP layer and the
    ''' Fallback Status Point master, with an extra version check.
    ''' </summary>
    Private Sub DrawFSP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckFSP.Checked = True Then
                ' Only the exact version text "SMS 2003" skips the query; any other value,
                ' including an empty string, still runs it.
                If SiteVersion <> "SMS 2003" Then

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding FSP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding FSP to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    ' Must happen before the loop, for the same reason as the MP layer in DrawMP.
                    vLayer = vExistingLayers.ItemU("FSP")
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding FSP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding FSP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    Dim FallbackStatusPointQuery As String = Nothing
                    Dim SystemResourceResourceType As String = Nothing
                    Dim SystemResourceSiteCode As String = Nothing
                    Dim SystemResourceServerName As String = Nothing

                    Dim searcher As IResultObject
                    Dim fallbackStatusPointresults As IResultObject

                    Trace.WriteLine("Searching for Fallback Status Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Fallback Status Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    ' Same escaping as the management point query; only the role name differs.
                    FallbackStatusPointQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Fallback Status Point'"

                    searcher = connection.QueryProcessor.ExecuteQuery(FallbackStatusPointQuery)

                    For Each fallbackStatusPointresults In searcher
                        SystemResourceResourceType = fallbackStatusPointresults("ResourceType").StringValue.ToString
                        SystemResourceSiteCode = fallbackStatusPointresults("SiteCode").StringValue.ToString
                        SystemResourceServerName = fallbackStatusPointresults("ServerName").StringValue.ToString

                        ' Null or empty server names are skipped here as in DrawMP.
                        If SystemResourceServerName = Nothing Then
                            Trace.WriteLine("No FSP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No FSP found : " & My.Computer.Clock.LocalTime)
                            Continue For
                        End If

                        vFlowChartMaster = vStencil.Masters.Item("Fallback Status Point")

                        ' Random object shape drop
                        vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                        'Location where the drop will be placed. The rnd() function basically places the shape randomly on the available page.
                        vLayer.Add(vServerShape, preserveMembers)

                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding FSP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding FSP Shape to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        ' Label reads "FSP" over the upper-cased server name.
                        vServerShape.Text = "FSP" & Environment.NewLine & SystemResourceServerName.ToUpper

                        vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                        vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                        vLayer = vExistingLayers.ItemU("Connector")
                        vLayer.Add(vConnector, preserveMembers)
                        ' Leaves the connector on the page but outside the Connector layer, as in
                        ' DrawMP.
                        vLayer.Remove(vConnector, 0)

                        ' Changing the vLayer to "FSP"
                        vLayer = vExistingLayers.ItemU("FSP")
                        ' Restores vLayer to FSP so the next server shape is not added to the
                        ' Connector layer.
                        vLayer.Add(vConnector, preserveMembers)

                        vBeginCell = vConnector.Cells("BeginX")
                        ' Glues to the same site shape as the management point connectors, so both
                        ' roles fan out from one shape.
                        vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                        vEndCell = vConnector.Cells("EndX")
                        vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                        vConnector.SendToBack()

                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        ' Like DrawMP, reports the site server rather than the fallback status
                        ' point server.
                        Trace.WriteLine("Added Fallback Status Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Added Fallback Status Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                        Application.DoEvents()

                    Next 'System Resource List
                End If
                ' This check sits outside the version test, so SMS 2003 sites get the ending debug
                ' line without a matching start line.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding FSP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding FSP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' Same reporting as DrawMP; any rows after the failing one are not drawn.
            Trace.WriteLine("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
            Exit Sub
        End Try
    End Sub

End Class
