' Draws a site's distribution points and state migration points on the active Visio page from
' Configuration Manager provider query results, each server as a shape joined to its site's shape
' by a glued connector. Each method runs only when its check box is ticked. It queries by site
' code, drops a stencil master at a random spot, puts the shape and its connector on the role's
' layer, and reports progress to Trace and ListBox1. Both use form-level state: the open provider
' connection, the stencil and layer collections, vFromShape(SiteCount) as the site shape to
' connect to, and the vLayer, vServerShape and vConnector working fields they overwrite for each
' row. The site shape at vFromShape(SiteCount) and the named layers and masters must exist before
' either method is called, and any exception ends the method with a log entry and a message box.
Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When this box is unchecked, DrawDP does nothing at all, not even its debug messages;
    ''' CheckSMP works the same way for DrawSMP.
    ''' </summary>
    Friend WithEvents CheckDP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSMP As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Draws each distribution point of SiteCode and links it to the current site shape. Only
    ''' SiteCode, SiteServer and SiteVersion affect the result, and SiteServer appears only in log
    ''' text. SiteVersion picks the query: the exact text "SMS 2003" reads the system resource list,
    ''' and any other value reads distribution point info.
    ''' </summary>
    Private Sub DrawDP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckDP.Checked = True Then
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Start adding DP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Start adding DP to Visio : " & My.Computer.Clock.LocalTime)
                End If
                ' Set before the loop because each drop adds to vLayer; the connector code below
                ' switches it away and back for every row.
                vLayer = vExistingLayers.ItemU("DP")
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Adding DP Visio Layer : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Adding DP Visio Layer : " & My.Computer.Clock.LocalTime)
                End If
                '-------------------------Start Code to Process Site DPShips------------------------------------------------------
                Dim querysysres2 As String = Nothing
                Dim systype As String = Nothing
                Dim servername2 As String = Nothing
                Dim NALPath As String = Nothing
                Dim servername As String = Nothing
                Dim returnvalue As Integer = 0
                ' Escapes the site code for the quoted WQL literal. Backslashes are doubled first,
                ' so the backslash added before a quote is not doubled again: A'B becomes A\'B and
                ' A\B becomes A\\B.
                Dim safeSiteCode As String = SiteCode.Replace("\", "\\").Replace("'", "\'")
                Trace.WriteLine("Searching for Distribution Point : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Searching for Distribution Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                If SiteVersion = "SMS 2003" Then
                    querysysres2 = "SELECT * FROM SMS_SystemResourceList WHERE RoleName='SMS Distribution Point' AND SiteCode='" & safeSiteCode & "'"
                    ' Only consecutive repeats are skipped: rows named X, Y, X draw X twice,
                    ' because servername holds Y when the third row is read.
                    Dim results2 As IResultObject = connection.QueryProcessor.ExecuteQuery(querysysres2)
                    For Each result2 As IResultObject In results2
                        NALPath = result2("NALPath").StringValue.ToString
                        servername2 = result2("ServerName").StringValue.ToString
                        ' servername holds the last server name seen. A row is drawn only when
                        ' its name differs from it, so a repeat is skipped even when a row without
                        ' a name stands between. The first row is compared with Nothing.
                        returnvalue = String.Compare(servername2, servername)
                        If returnvalue <> 0 Then
                            ' In VB a string equals Nothing also when it is "", so an empty
                            ' ServerName logs "No DP found" instead of drawing. String.Compare
                            ' ranks Nothing below "", so an empty name can still reach here after
                            ' the first row.
                            If servername2 = Nothing Then
                                Trace.WriteLine("No DP found : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("No DP found : " & My.Computer.Clock.LocalTime)
                            Else
                                vFlowChartMaster = vStencil.Masters.Item("Distribution Point")
                                ' Rnd is in [0, 1) and Int floors the sum, so with dblXLocation =
                                ' 10 and Rnd 0.37 the x is Int(4.7) = 4, and x always falls from 1
                                ' to 10. Positions are random, so shapes can overlap.
                                vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                                vLayer.Add(vServerShape, preserveMembers)
                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding DP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding DP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                End If
                                ' Puts the role on the first line and the upper-cased server name
                                ' under it.
                                vServerShape.Text = "DP" & Environment.NewLine & servername2.ToUpper
                                vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                                ' The connector is added to the Connector layer and removed from
                                ' it at once, then put on the DP layer, so it ends up on DP only.
                                vLayer = vExistingLayers.ItemU("Connector")
                                vLayer.Add(vConnector, preserveMembers)
                                vLayer.Remove(vConnector, 0)
                                ' Restores vLayer to DP; without this step the next row's server
                                ' shape would be added to the Connector layer.
                                vLayer = vExistingLayers.ItemU("DP")
                                vLayer.Add(vConnector, preserveMembers)
                                vBeginCell = vConnector.Cells("BeginX")
                                ' Gluing both ends to the AlignCenter cells keeps the connector
                                ' attached when either shape is moved. vFromShape(SiteCount) must
                                ' already hold the site's shape.
                                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                                vEndCell = vConnector.Cells("EndX")
                                vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                                ' Keeps the line behind the two shapes it joins.
                                vConnector.SendToBack()
                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                End If
                                Trace.WriteLine("Added Distribution Point to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Added Distribution Point to Visio : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                                ' Selecting the last entry scrolls the list to the newest message,
                                ' and DoEvents then lets the form repaint during a long loop.
                                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                                Windows.Forms.Application.DoEvents()
                            End If
                        End If
                        ' Only a named row updates servername, so an empty row does not reset the
                        ' repeat check.
                        If servername2 <> Nothing Then servername = servername2
                    Next
                Else
                    ' The query leaves out rows whose IsPeerDP is not '0'; PXE image shares are
                    ' filtered inside the loop.
                    querysysres2 = "SELECT * FROM sms_distributionpointinfo WHERE SiteCode='" & safeSiteCode & "' AND IsPeerDP='0'"
                    Dim results2 As IResultObject = connection.QueryProcessor.ExecuteQuery(querysysres2)
                    For Each result2 As IResultObject In results2
                        systype = result2("IsPeerDP").StringValue.ToString
                        NALPath = result2("NALPath").StringValue.ToString
                        servername2 = result2("ServerName").StringValue.ToString
                        ' Contains is case-sensitive, so only an upper-case SMSPXEIMAGES in the
                        ' path blanks the name. Such a row is never drawn, and it logs "No DP
                        ' found" when a named server came before it.
                        If NALPath.Contains("SMSPXEIMAGES") Then
                            servername2 = Nothing
                        End If
                        ' servername2 is Nothing after a PXE row. If no server came before it,
                        ' Compare returns 0 and nothing is logged for this row.
                        returnvalue = String.Compare(servername2, servername)
                        If returnvalue <> 0 Then
                            If servername2 = Nothing Then
                                Trace.WriteLine("No DP found : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("No DP found : " & My.Computer.Clock.LocalTime)
                            Else
                                vFlowChartMaster = vStencil.Masters.Item("Distribution Point")
                                vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                                vLayer.Add(vServerShape, preserveMembers)
                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding DP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding DP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                End If
                                vServerShape.Text = "DP" & Environment.NewLine & servername2.ToUpper
                                vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                                vLayer = vExistingLayers.ItemU("Connector")
                                vLayer.Add(vConnector, preserveMembers)
                                vLayer.Remove(vConnector, 0)
                                vLayer = vExistingLayers.ItemU("DP")
                                vLayer.Add(vConnector, preserveMembers)
                                vBeginCell = vConnector.Cells("BeginX")
                                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                                vEndCell = vConnector.Cells("EndX")
                                vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                                vConnector.SendToBack()
                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                End If
                                Trace.WriteLine("Added Distribution Point to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Added Distribution Point to Visio : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                                Windows.Forms.Application.DoEvents()
                            End If
                        End If
                        ' A blanked row keeps the server before it, so that server is not drawn
                        ' again when it repeats after the row.
                        If servername2 <> Nothing Then servername = servername2
                    Next
                End If
                ' Runs after either branch, including when the query returned no rows.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding DP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding DP to Visio : " & My.Computer.Clock.LocalTime)
                End If

            End If
        Catch ex As System.Exception
            ' If with two arguments yields InnerException when there is one and ex otherwise, so
            ' innerError is never Nothing.
            Dim innerError As System.Exception = If(ex.InnerException, ex)
            ' Trace gets only the messages, while the list box and message box get
            ' innerError.ToString, which adds the type and stack trace. An exception stops the
            ' loop, so later rows are not drawn, but shapes already dropped stay on the page.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerError.Message & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerError.ToString & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerError.ToString & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Me.Version)
        End Try
    End Sub

    ''' <summary>
    ''' Draws each state migration point of SiteCode and links it to the current site shape. For
    ''' "SMS 2003" no query runs and nothing is drawn.
    ''' </summary>
    Private Sub DrawSMP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckSMP.Checked = True Then
                If SiteVersion = "SMS 2003" Then
                Else
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding SMP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding SMP to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    vLayer = vExistingLayers.ItemU("SMP")
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding SMP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding SMP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If
                    '-------------------------Start Code to Process Site SMPS--------------------------------------------------
                    Dim querysys As String = Nothing
                    Dim resulttype As String = Nothing
                    Dim sitecode2 As String = Nothing
                    Dim servername As String = Nothing
                    Dim safeSiteCode As String = SiteCode.Replace("\", "\\").Replace("'", "\'")
                    Trace.WriteLine("Searching for State Migration Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for State Migration Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    querysys = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & safeSiteCode & "' AND RoleName='SMS State Migration Point'"
                    ' Uses the same provider connection as DrawDP; an empty result skips the loop
                    ' and draws nothing.
                    Dim results As IResultObject = connection.QueryProcessor.ExecuteQuery(querysys)
                    ' Each row with a server name gets its own shape. No earlier name is compared,
                    ' unlike DrawDP, so a server listed twice is drawn twice.
                    For Each result As IResultObject In results
                        resulttype = result("ResourceType").StringValue.ToString
                        sitecode2 = result("SiteCode").StringValue.ToString
                        servername = result("ServerName").StringValue.ToString
                        ' As in DrawDP, an empty name also equals Nothing here, so the row is only
                        ' logged.
                        If servername = Nothing Then
                            Trace.WriteLine("No SMP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No SMP found : " & My.Computer.Clock.LocalTime)
                        Else
                            vFlowChartMaster = vStencil.Masters.Item("State Migration Point")
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            vLayer.Add(vServerShape, preserveMembers)

                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding SMP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding SMP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If
                            vServerShape.Text = "SMP" & Environment.NewLine & servername.ToUpper
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                            ' Same layer switch as in DrawDP: the connector ends up on the SMP
                            ' layer only, and vLayer is set back to SMP so the next row's shape
                            ' lands there.
                            vLayer = vExistingLayers.ItemU("Connector")
                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)
                            vLayer = vExistingLayers.ItemU("SMP")
                            vLayer.Add(vConnector, preserveMembers)
                            vBeginCell = vConnector.Cells("BeginX")
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                            vConnector.SendToBack()
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If
                            ' Both messages name the site server, not the SMP's own server.
                            Trace.WriteLine("Added State Migration Point to Visio : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added State Migration Point to Visio : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            Windows.Forms.Application.DoEvents()
                        End If
                    Next
                End If
                ' Sits outside the version check, so it also logs for SMS 2003 sites, where
                ' nothing was searched.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding SMP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding SMP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As System.Exception
            ' Same handling as in DrawDP: an exception ends the loop, and the shapes drawn before
            ' it remain on the page.
            Dim innerError As System.Exception = If(ex.InnerException, ex)
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerError.Message & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerError.ToString & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & innerError.ToString & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Me.Version)
        End Try
    End Sub

End Class
