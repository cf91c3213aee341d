' Adds PXE Service Point and Asset Intelligence Synchronization Point servers for one site to an
' open Visio page, each only when its checkbox is ticked. Each method queries
' sms_systemresourcelist on the shared connection for its role and, for every server returned,
' drops a stencil shape at a random spot on the role's layer. It then glues a Dynamic Connector
' from vFromShape(SiteCount) to that shape. Both rely on form state set up before they run:
' connection, vApp, vStencil, vExistingLayers, preserveMembers, dblXLocation, dblYLocation and the
' site shape at index SiteCount. Failures are reported to trace, the list box and a message box
' instead of being thrown to the caller.
Imports System.text
Imports System.Windows.Forms

Imports Microsoft.Office.Interop.Visio

Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine


Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticked state gates DrawPSP; when cleared, DrawPSP does nothing, not even debug logging.
    ''' </summary>
    Friend WithEvents CheckPSP As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Ticked state gates DrawAIS in the same way.
    ''' </summary>
    Friend WithEvents CheckAIS As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' SiteVersion is matched as an exact string, and SiteServer is only used in log text; the
    ''' query is driven by SiteCode alone.
    ''' </summary>
    Private Sub DrawPSP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            Dim ResultObject As Microsoft.ConfigurationManagement.ManagementProvider.IResultObject

            If CheckPSP.Checked = True Then
                ' Only "SCCM 2012" and "SMS 2003" are skipped; any other string, including an
                ' empty one, goes on to query and draw.
                If SiteVersion = "SCCM 2012" Then
                    ' Don't draw PSP for SCCM 2012
                ElseIf SiteVersion = "SMS 2003" Then
                    ' Don't draw PSP for SMS 2003
                Else
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding PSP to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    ' Find the PXE Service Point Server
                    Dim PSPquery As String = Nothing
                    ' These hold the latest row's values; only the server name decides whether a
                    ' shape is drawn.
                    Dim PSPResourceType As String = Nothing
                    Dim PSPSiteCode As String = Nothing
                    Dim PSPServerName As String = Nothing

                    ' Add PSP Visio Layer
                    vLayer = vExistingLayers.Item("PSP")
                    ' vLayer now points at the PSP layer, which must already exist in
                    ' vExistingLayers; a failed lookup lands in the Catch block before any query
                    ' runs.
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding PSP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding PSP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    ' Determine the site primary server, site code, siteserver name

                    Trace.WriteLine("Searching for PXE Service Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ' Unlike the debug messages, this progress line is written whether or not
                    ' CheckDebug is ticked.
                    ListBox1.Items.Add("Searching for PXE Service Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    ' Backslashes are doubled before quotes are escaped, so the backslash added
                    ' for a quote isn't doubled again: A'B\ becomes A\'B\\. A Nothing site code
                    ' becomes an empty string, giving SiteCode=''.
                    Dim safeSiteCode As String = If(SiteCode, "").Replace("\", "\\").Replace("'", "\'")
                    PSPquery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & safeSiteCode & "' AND RoleName='SMS PXE Service Point'"

                    ' With zero matching rows the loop never runs, so nothing is drawn and no "No
                    ' PSP found" line is logged.
                    ResultObject = connection.QueryProcessor.ExecuteQuery(PSPquery)

                    For Each PSPResult As IResultObject In ResultObject
                        ' Each property is read through StringValue; the row must carry all three
                        ' properties.
                        PSPResourceType = PSPResult("ResourceType").StringValue.ToString
                        PSPSiteCode = PSPResult("SiteCode").StringValue.ToString
                        PSPServerName = PSPResult("ServerName").StringValue.ToString

                        ' In Visual Basic a string equals Nothing when it is empty as well as when
                        ' it is null, so both cases are logged and skipped.
                        If PSPServerName = Nothing Then
                            Trace.WriteLine("No PSP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No PSP found : " & My.Computer.Clock.LocalTime)
                        Else
                            ' Rnd returns a value from 0 up to but not including 1, so each
                            ' coordinate is Int of something between 1 and dblXLocation + 1; with
                            ' dblXLocation 10 and Rnd 0.37, Int(4.7) gives 4. Shapes may land on
                            ' top of each other.
                            vFlowChartMaster = vStencil.Masters.Item("PXE Service Point")

                            ' Randomly Drop the PSP Shape
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                            ' Add Shape to Visio Layer
                            vLayer.Add(vServerShape, preserveMembers)

                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding PSP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding PSP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' Add Shape Text
                            vServerShape.Text = "PSP" + Environment.NewLine + PSPServerName.ToUpper

                            ' Add PSP Connector
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            ' The drop point 0,0 doesn't matter, since both ends are glued below
                            ' and the connector follows its shapes.
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                            ' Remove Default layer
                            vLayer = vExistingLayers.Item("Connector")
                            ' Adding and then removing takes the connector off the Connector
                            ' layer, where Visio can place dynamic connectors; the 0 argument
                            ' keeps Remove from deleting the shape itself.
                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)

                            ' Add PXE Service Point to existing Visio Layer
                            vLayer = vExistingLayers.Item("PSP")
                            ' Resetting vLayer to PSP is needed beyond this connector: the next
                            ' row's vLayer.Add of its server shape uses vLayer, and would
                            ' otherwise put that shape on the Connector layer. The begin end glues
                            ' to vFromShape(SiteCount), so the caller must set SiteCount to the
                            ' current site's shape first.
                            vLayer.Add(vConnector, preserveMembers)

                            ' Get the cell of the beginX section of the shape.
                            vBeginCell = vConnector.Cells("BeginX")

                            ' Glue the beginning to the Primary Site DP facility shape
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                            '  Get the cell of the EndX section of the shape
                            vEndCell = vConnector.Cells("EndX")

                            ' Glue the end of the connector to the PSP shape
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            ' Send the connector to back
                            vConnector.SendToBack()

                            ' Sending to back, above, keeps the line drawn behind both shapes it
                            ' joins.
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' The message names the site server passed in, not the PSP server
                            ' found.
                            Trace.WriteLine("Added PXE Service Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added PXE Service Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ' Selecting the newest entry scrolls the list box so it stays in view.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)

                            ' Pending window messages are processed so the list box and form
                            ' repaint between shapes during a long loop.
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    Next PSPResult
                End If
                ' This sits outside the version check, so it is logged in debug mode even when the
                ' version was skipped.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding PSP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding PSP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch exp As Exception
            ' An exception stops the remaining rows; shapes already dropped stay on the page. The
            ' trace gets only the inner exception's message, while the list box and message box
            ' get its full ToString, and Version serves as the message box title.
            Trace.WriteLine("Error Source  = " & exp.Message & vbCrLf & vbCrLf & _
                            "Error Message = " & If(exp.InnerException Is Nothing, "", exp.InnerException.Message) & vbCrLf & vbCrLf & _
                            "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & exp.Message & vbCrLf & vbCrLf & _
                               "Error Message = " & If(exp.InnerException Is Nothing, "", exp.InnerException.ToString) & vbCrLf & vbCrLf & _
                               "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & exp.Message & vbCrLf & vbCrLf & _
                   "Error Message = " & If(exp.InnerException Is Nothing, "", exp.InnerException.ToString) & vbCrLf & vbCrLf & _
                   "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as DrawPSP, with the AI Update Service Point role, the AIS layer and
    ''' master, and "AIS" as the shape label.
    ''' </summary>
    Private Sub DrawAIS(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            Dim ResultObject As Microsoft.ConfigurationManagement.ManagementProvider.IResultObject

            If CheckAIS.Checked = True Then
                ' Only "SMS 2003" is skipped here, so "SCCM 2012" sites do get this role drawn.
                If SiteVersion = "SMS 2003" Then
                    ' Don't draw AIS for SMS 2003
                Else
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding AIS to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    ' Find the AIS Server
                    Dim aisQuery As String = Nothing
                    ' These hold the latest row's values; only the server name decides whether a
                    ' shape is drawn.
                    Dim AIresourceType As String = Nothing
                    Dim AIsiteCode As String = Nothing
                    Dim AIservername As String = Nothing

                    ' Add AIS Visio Layer
                    vLayer = vExistingLayers.Item("AIS")
                    ' vLayer is set to the AIS layer before the loop; as with PSP, a missing layer
                    ' name ends in the Catch block.
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding AIS Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding AIS Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    ' Determine the site primary server, site code, siteserver name

                    Trace.WriteLine("Searching for Asset Intelligence Synchronization Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Asset Intelligence Synchronization Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    ' Same escaping as in DrawPSP: backslashes first, then single quotes, and
                    ' Nothing becomes an empty string.
                    Dim safeSiteCode As String = If(SiteCode, "").Replace("\", "\\").Replace("'", "\'")
                    aisQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & safeSiteCode & "' AND RoleName='AI Update Service Point'"

                    ' Zero rows skip the loop entirely, with no "No AIS found" message.
                    ResultObject = connection.QueryProcessor.ExecuteQuery(aisQuery)

                    For Each aisResult As IResultObject In ResultObject
                        AIresourceType = aisResult("ResourceType").StringValue.ToString
                        AIsiteCode = aisResult("SiteCode").StringValue.ToString
                        AIservername = aisResult("ServerName").StringValue.ToString


                        ' An empty or null server name is logged and the row skipped without
                        ' drawing.
                        If AIservername = Nothing Then
                            Trace.WriteLine("No AIS found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No AIS found : " & My.Computer.Clock.LocalTime)
                        Else
                            ' The shape is dropped at random integer coordinates from 1 up to
                            ' about dblXLocation and dblYLocation.
                            vFlowChartMaster = vStencil.Masters.Item("Asset Intelligence Synchronization Point")

                            ' randomly drop the AI Shape
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                            ' Add Shape to Visio Layer
                            vLayer.Add(vServerShape, preserveMembers)

                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding AIS Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding AIS Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' Add Shape Text
                            vServerShape.Text = "AIS" + Environment.NewLine + AIservername.ToUpper

                            ' Add AIS connector
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            ' The connector's drop point is irrelevant because both ends get
                            ' glued.
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                            ' Remove Default Layer
                            vLayer = vExistingLayers.Item("Connector")
                            ' Add then Remove with 0 takes the connector off the Connector layer
                            ' without deleting it.
                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)

                            ' Add AIS to existing Visio Layer
                            vLayer = vExistingLayers.Item("AIS")
                            ' vLayer must return to AIS here, or the next row's server shape would
                            ' be added to the Connector layer; the begin end then glues to
                            ' vFromShape(SiteCount).
                            vLayer.Add(vConnector, preserveMembers)

                            ' Get the cell of the beginX section of the shape.
                            vBeginCell = vConnector.Cells("BeginX")

                            ' Glue the beginning to the Primary Site DP facility shape
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                            '  Get the cell of the EndX section of the shape
                            vEndCell = vConnector.Cells("EndX")

                            ' Glue the end of the connector to the AIS shape
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            ' Send the connector to back
                            vConnector.SendToBack()

                            ' The connector now joins the site shape to the AIS shape and sits
                            ' behind both.
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' Logs the site server name passed in, not the AIS server found.
                            Trace.WriteLine("Added Asset Intelligence Synchronization Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Asset Intelligence Synchronization Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)

                            ' Lets the form repaint so progress shows while rows are processed.
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    Next aisResult
                End If
                ' Written in debug mode even when SMS 2003 caused the drawing to be skipped.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding AIS to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding AIS to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch exp As Exception
            ' The remaining rows are abandoned on error, while shapes already placed remain;
            ' messages go to trace, the list box and a message box titled with Version.
            Trace.WriteLine("Error Source  = " & exp.Message & vbCrLf & vbCrLf & _
                            "Error Message = " & If(exp.InnerException Is Nothing, "", exp.InnerException.Message) & vbCrLf & vbCrLf & _
                            "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & exp.Message & vbCrLf & vbCrLf & _
                               "Error Message = " & If(exp.InnerException Is Nothing, "", exp.InnerException.ToString) & vbCrLf & vbCrLf & _
                               "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & exp.Message & vbCrLf & vbCrLf & _
                   "Error Message = " & If(exp.InnerException Is Nothing, "", exp.InnerException.ToString) & vbCrLf & vbCrLf & _
                   "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub
End Class
