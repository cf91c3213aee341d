' Draws a site's Server Locator Point and Client Access Point servers onto the open Visio page.
' For a given site code, each method runs a WQL query against sms_systemresourcelist for one role.
' It drops a labelled shape for every matching server at a random spot and glues a dynamic
' connector from the site's shape to it. Both methods share form-level Visio state (vApp,
' vStencil, vExistingLayers, vLayer, vServerShape, vConnector, vFromShape, SiteCount) and the
' provider connection, so the site shape at vFromShape(SiteCount) must already be drawn before
' either runs. Any error is caught and reported to the trace, the list box and a message box
' instead of being passed on.
Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When unchecked, DrawCAP draws nothing and writes no start or end debug messages.
    ''' </summary>
    Friend WithEvents CheckCAP As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' When unchecked, DrawSLP draws nothing and writes no start or end debug messages.
    ''' </summary>
    Friend WithEvents CheckSLP As System.Windows.Forms.CheckBox

    ' Define variables for stencils and masters.


    Private Sub DrawSLP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        ' One failure, whether from the query, a missing layer or master, or a glue call, ends the
        ' whole method, so records after the failing one are not drawn.
        Try

            If CheckSLP.Checked = True Then

                ' The empty branch skips drawing only for the exact string "SCCM 2012"; any other
                ' value, "SCCM 2007" included, draws SLPs, and the closing debug message is
                ' written either way.
                If SiteVersion = "SCCM 2012" Then
                Else

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding SLP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding SLP to Visio : " & My.Computer.Clock.LocalTime)
                    End If

                    ' Layer
                    vLayer = vExistingLayers.ItemU("SLP")
                    ' vLayer now holds the SLP layer, and the loop below switches it to Connector
                    ' and back to SLP, so each later server shape in the loop again lands on the
                    ' SLP layer.
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding SLP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding SLP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    Dim svQuery As String = Nothing 'Used to house the WQL query
                    Dim svResourceType, svServerName, svSiteCode As String
                    svResourceType = Nothing : svServerName = Nothing : svSiteCode = Nothing

                    'SLP
                    Trace.WriteLine("Searching for Server Locator Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Server Locator Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ' Backslashes are doubled before quotes are escaped; for a site code O'X this
                    ' gives O\'X, while the reverse order would turn the added backslash into \\
                    ' and end the string literal early.
                    svQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Server Locator Point'"
                    Dim v2results As IResultObject = connection.QueryProcessor.ExecuteQuery(svQuery)
                    ' One pass per role record, so a site with two SLP servers gets two shapes,
                    ' both connected to the same site shape; with no records nothing is drawn and
                    ' "No SLP found" is not written.
                    For Each res As IResultObject In v2results
                        svResourceType = res("ResourceType").StringValue.ToString
                        svSiteCode = res("SiteCode").StringValue.ToString
                        svServerName = res("ServerName").StringValue.ToString
                        ' In VB a string compared to Nothing with = is also true for "", so a
                        ' record with an empty ServerName is logged instead of drawn.
                        If svServerName = Nothing Then
                            Trace.WriteLine("No SLP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No SLP found : " & My.Computer.Clock.LocalTime)
                        Else
                            ' Master
                            vFlowChartMaster = vStencil.Masters.Item("Server Locator Point")

                            ' Shape Layer
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            ' The drop point Int(dblXLocation * Rnd() + 1) falls between 1 and
                            ' dblXLocation; for example 10 * 0.55 + 1 = 6.5 gives x = 6, so shapes
                            ' are scattered and may overlap.
                            vLayer.Add(vServerShape, preserveMembers)
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding SLP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding SLP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' Shape
                            vServerShape.Text = "SLP" & System.Environment.NewLine & svServerName.ToUpper

                            ' Master
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

                            ' Add Connector to Visio
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                            ' Add Connector to Dummy Flow Chart Layer
                            vLayer = vExistingLayers.ItemU("Connector")
                            ' Remove with 0 takes the connector off the Connector layer without
                            ' deleting it from the page.
                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)

                            ' Add Connector to Server Layer
                            vLayer = vExistingLayers.ItemU("SLP")
                            ' Putting the connector on the SLP layer ties its layer settings to
                            ' the SLP shapes and restores vLayer to SLP for the next record.
                            vLayer.Add(vConnector, preserveMembers)

                            ' Layer Shape
                            vBeginCell = vConnector.Cells("BeginX")
                            ' The begin point is glued to the current site's shape, so the caller
                            ' must leave SiteCount pointing at that shape in vFromShape.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                            ' Sending the connector back keeps the line behind both shapes it
                            ' joins.
                            vConnector.SendToBack()
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If
                            ' This message names SiteServer, the site server passed in, not the
                            ' SLP server just drawn.
                            Trace.WriteLine("Added Server Locator Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Server Locator Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ' Selecting the last item scrolls the list to the newest message, and
                            ' DoEvents lets the form repaint while the loop continues.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            Application.DoEvents()
                        End If
                    Next
                End If
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding SLP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding SLP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' Each inner-exception value falls back to an empty string, so an exception without an
            ' inner one still formats.
            Dim innerMessage As String = If(ex.InnerException IsNot Nothing, ex.InnerException.Message, "")
            Dim innerText As String = If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "")
            ' The trace gets only the inner message; the list box and message box below get the
            ' inner exception's full ToString text.
            Trace.WriteLine("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerMessage & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerText & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ' The form-level Version value is used as the message box title.
            MsgBox("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerText & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as DrawSLP, but for the Client Access Point role, the CAP layer and
    ''' the "Client Access Point" master.
    ''' </summary>
    Private Sub DrawCAP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try

            If CheckCAP.Checked = True Then

                ' Both "SCCM 2007" and "SCCM 2012" skip drawing, so CAPs are drawn only for other
                ' version strings; the closing debug message is still written when the box is
                ' checked.
                If SiteVersion = "SCCM 2007" Then
                ElseIf SiteVersion = "SCCM 2012" Then
                Else

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding CAP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding CAP to Visio : " & My.Computer.Clock.LocalTime)
                    End If

                    ' Layer
                    vLayer = vExistingLayers.ItemU("CAP")
                    ' vLayer holds the CAP layer here and is reset to CAP after each connector, so
                    ' every CAP shape dropped in the loop goes onto that layer.
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding CAP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding CAP Visio Layer : " & My.Computer.Clock.LocalTime)

                    End If

                    Dim svQuery As String = Nothing 'Used to house the WQL query
                    Dim svResourceType, svServerName, svSiteCode As String
                    svResourceType = Nothing : svServerName = Nothing : svSiteCode = Nothing

                    'CAP
                    Trace.WriteLine("Searching for Client Access Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Client Access Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ' Escaping works as in DrawSLP; only the role name in the filter differs.
                    svQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Client Access Point'"
                    Dim v2results As IResultObject = connection.QueryProcessor.ExecuteQuery(svQuery)
                    ' A site with no CAP records draws nothing and writes no "No CAP found" line;
                    ' that message appears only for a record whose ServerName is empty.
                    For Each res As IResultObject In v2results
                        svResourceType = res("ResourceType").StringValue.ToString
                        svSiteCode = res("SiteCode").StringValue.ToString
                        svServerName = res("ServerName").StringValue.ToString
                        If svServerName = Nothing Then
                            Trace.WriteLine("No CAP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No CAP found : " & My.Computer.Clock.LocalTime)
                        Else
                            ' Master
                            vFlowChartMaster = vStencil.Masters.Item("Client Access Point")

                            ' Shape Layer
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            ' The CAP shape gets the same random placement as the SLP shapes,
                            ' between 1 and dblXLocation across and 1 and dblYLocation up.
                            vLayer.Add(vServerShape, preserveMembers)
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding CAP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding CAP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' Shape
                            vServerShape.Text = "CAP" & System.Environment.NewLine & svServerName.ToUpper

                            ' Master
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

                            ' Add Conector to Visio
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                            ' Add Connector to Dummy Flow Chart Layer
                            vLayer = vExistingLayers.ItemU("Connector")
                            vLayer.Add(vConnector, preserveMembers)
                            ' The connector stays on the page after this Remove call; it only
                            ' leaves the Connector layer.
                            vLayer.Remove(vConnector, 0)

                            ' Add Connector to CAP Layer
                            vLayer = vExistingLayers.ItemU("CAP")
                            ' The connector joins the CAP layer along with its CAP shape, and
                            ' vLayer is back on CAP for the next record.
                            vLayer.Add(vConnector, preserveMembers)

                            ' Layer From Connector
                            vBeginCell = vConnector.Cells("BeginX")
                            ' The connector runs from the site shape at vFromShape(SiteCount) to
                            ' the new CAP shape, so SiteCount must refer to the site being drawn.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                            vConnector.SendToBack()
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If
                            ' As in DrawSLP, the message names the site server rather than the CAP
                            ' server.
                            Trace.WriteLine("Added Client Access Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Client Access Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ' Selecting the newest entry keeps it in view, and DoEvents lets the
                            ' window refresh between records.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            Application.DoEvents()
                        End If
                    Next
                End If
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding CAP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding CAP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' Each inner-exception value falls back to an empty string when there is no inner
            ' exception, so the report below always builds.
            Dim innerMessage As String = If(ex.InnerException IsNot Nothing, ex.InnerException.Message, "")
            Dim innerText As String = If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "")
            Trace.WriteLine("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerMessage & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerText & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerText & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

End Class
