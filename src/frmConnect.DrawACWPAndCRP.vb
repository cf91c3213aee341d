' Adds two optional site role servers to the Visio diagram, the Application Catalog Website Point
' and the Certificate Registration Point, for one site at a time. Each routine runs only when its
' check box is ticked, asks the SMS Provider connection for the site's servers holding that role,
' and drops one labelled shape per server at a random spot. It then glues a connector from the
' site's own shape, taken from vFromShape(SiteCount), to the new shape. Both routines rely on form
' state set up before they are called: the connection, stencil, page, layers, SiteCount and
' placement bounds.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Diagnostics
Imports System.Windows.Forms

Imports System.Resources

Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Imports System.Security.Cryptography

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gates DrawCRP: when unticked, that routine does nothing and writes no log lines.
    ''' </summary>
    Friend WithEvents CheckCRP As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Gates DrawACWP in the same way CheckCRP gates DrawCRP.
    ''' </summary>
    Friend WithEvents CheckACWP As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Draws every Application Catalog Website Point server for SiteCode and links each to the site
    ''' shape. Only SiteCode, SiteServer (used in log text) and SiteVersion affect the result. Any
    ''' exception is caught here, logged and shown in a message box, so the caller continues.
    ''' </summary>
    Private Sub DrawACWP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckACWP.Checked = True Then
                ' The two named version strings match empty cases, so nothing is searched or drawn
                ' for them. Every other value, including an empty string, takes Case Else.
                Select Case SiteVersion

                    Case "SMS 2003"

                    Case "SCCM 2007"

                    Case Else

                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Start adding ACWP to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Start adding ACWP to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        ' The "ACWP" layer must already exist in vExistingLayers; ItemU looks it
                        ' up by its universal name and does not create it, so a missing layer
                        ' raises an error that goes to the Catch block.
                        vLayer = vExistingLayers.ItemU("ACWP")

                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding ACWP Visio Layer : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding ACWP Visio Layer : " & My.Computer.Clock.LocalTime)
                        End If

                        Dim strQuery As String = Nothing
                        Dim strresourcetype As String = Nothing
                        Dim strsitecode As String = Nothing
                        Dim strservername As String = Nothing

                        Trace.WriteLine("Searching for Application Catalog Website Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Searching for Application Catalog Website Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                        ' WQL string literal escaping: backslashes are doubled first, then quotes
                        ' become \'. Swapping the order would double the backslash added for each
                        ' quote. Example: site code A'B becomes A\'B inside the quotes.
                        strQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND" _
                                    & " RoleName='SMS Portal Web Site'"

                        ' Returns one result object for each server in the site that holds the
                        ' role. When no rows come back, the loop is skipped and only the
                        ' "Searching" line is logged.
                        Dim queryResults As IResultObject = connection.QueryProcessor.ExecuteQuery(strQuery)

                        For Each oResult As IResultObject In queryResults
                            strresourcetype = oResult("ResourceType").StringValue.ToString()
                            strsitecode = oResult("SiteCode").StringValue.ToString()
                            strservername = oResult("ServerName").StringValue.ToString()

                            ' VB string equality treats Nothing and "" as equal, so an empty
                            ' ServerName also lands in this branch.
                            If strservername = vbNullString Then
                                Trace.WriteLine("No ACWP found : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("No ACWP found : " & My.Computer.Clock.LocalTime)
                            Else

                                ' The master is looked up by name in vStencil for each row. A
                                ' stencil without this master raises an error and ends the whole
                                ' routine through the Catch block.
                                vFlowChartMaster = vStencil.Masters.Item("Application Catalog Website Point")

                                'Server Object Shape

                                vServerShape = vApp.ActivePage.Drop( _
                                    vFlowChartMaster, _
                                    Int(dblXLocation * Rnd() + 1), _
                                    Int(dblYLocation * Rnd() + 1))

                                vLayer.Add(vServerShape, preserveMembers)

                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding ACWP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding ACWP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                End If

                                ' Two-line label: the role abbreviation, then the server name in
                                ' upper case.
                                vServerShape.Text = "ACWP" & Environment.NewLine & strservername.ToUpper

                                vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

                                ' Connect the ACWP to the Site Server via Connector

                                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                                ' Adding the connector to "Connector" and then removing it with 0
                                ' leaves the shape on the page, because 0 means the shape is not
                                ' deleted. The net effect is that the connector sits outside the
                                ' "Connector" layer.
                                vLayer = vExistingLayers.ItemU("Connector")
                                vLayer.Add(vConnector, preserveMembers)
                                vLayer.Remove(vConnector, 0)

                                ' vLayer must be reset to "ACWP" here. Otherwise the next row's
                                ' server shape would be added to the "Connector" layer. Putting
                                ' the connector on "ACWP" also lets that layer's settings cover
                                ' the role's links.
                                vLayer = vExistingLayers.ItemU("ACWP")
                                vLayer.Add(vConnector, preserveMembers)

                                ' Both ends are glued to shape centres, so the connector follows
                                ' either shape when it is moved. The start is the current site's
                                ' shape, which must already be stored at vFromShape(SiteCount).
                                vBeginCell = vConnector.Cells("BeginX")
                                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                                vEndCell = vConnector.Cells("EndX")
                                vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                                ' Keeps the line behind the shapes it joins.
                                vConnector.SendToBack()

                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                End If

                                Trace.WriteLine("Added Application Catalog Website Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Added Application Catalog Website Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ' Selecting the newest entry scrolls the list to it. DoEvents then
                                ' lets the form repaint and handle input while the loop continues.
                                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                                Application.DoEvents()

                            End If
                        Next

                End Select

                ' This sits outside the Select, so it is also logged for the two versions that
                ' draw nothing.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding ACWP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding ACWP to Visio : " & My.Computer.Clock.LocalTime)
                End If

            End If

        Catch ex As Exception
            ' The "Error Source" label carries ex.Message. The trace gets only the inner
            ' exception's message, while the list box and message box get the inner exception's
            ' full ToString text.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                      "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & _
                      "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                      "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                      "Error Time    = " & My.Computer.Clock.LocalTime)
            ' Version is used as the message box title.
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                      "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                      "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as DrawACWP, but for the role 'SMS Certificate Registration Point', using the
    ''' "CRP" layer and master. It is gated by CheckCRP, and failures are handled the same way.
    ''' </summary>
    Private Sub DrawCRP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckCRP.Checked = True Then
                ' As in DrawACWP, the two named versions draw nothing, and all other values
                ' proceed.
                Select Case SiteVersion

                    Case "SMS 2003"

                    Case "SCCM 2007"

                    Case Else

                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Start adding CRP to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Start adding CRP to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        ' The "CRP" layer must already exist, or ItemU throws and the Catch block
                        ' reports it.
                        vLayer = vExistingLayers.ItemU("CRP")

                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding CRP Visio Layer : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding CRP Visio Layer : " & My.Computer.Clock.LocalTime)
                        End If

                        Dim strQuery As String = Nothing
                        Dim strresourcetype As String = Nothing
                        Dim strsitecode As String = Nothing
                        Dim strservername As String = Nothing

                        Trace.WriteLine("Searching for Certificate Registration Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Searching for Certificate Registration Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                        ' Same escaping order as DrawACWP: backslashes first, then single quotes.
                        strQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND" _
                                    & " RoleName='SMS Certificate Registration Point'"

                        Dim queryResults As IResultObject = connection.QueryProcessor.ExecuteQuery(strQuery)

                        For Each oResult As IResultObject In queryResults
                            strresourcetype = oResult("ResourceType").StringValue.ToString()
                            strsitecode = oResult("SiteCode").StringValue.ToString()
                            strservername = oResult("ServerName").StringValue.ToString()

                            ' An empty or Nothing server name is logged as "No CRP found" for that
                            ' row only, and the loop goes on to the next row.
                            If strservername = vbNullString Then
                                Trace.WriteLine("No CRP found : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("No CRP found : " & My.Computer.Clock.LocalTime)
                            Else

                                vFlowChartMaster = vStencil.Masters.Item("Certificate Registration Point")

                                'Server Object Shape

                                vServerShape = vApp.ActivePage.Drop( _
                                    vFlowChartMaster, _
                                    Int(dblXLocation * Rnd() + 1), _
                                    Int(dblYLocation * Rnd() + 1))

                                vLayer.Add(vServerShape, preserveMembers)

                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding CRP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding CRP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                End If

                                vServerShape.Text = "CRP" & Environment.NewLine & strservername.ToUpper

                                vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

                                ' Connect the CRP to the Site Server via Connector

                                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                                ' The connector is taken out of "Connector" without being deleted
                                ' and then placed on "CRP". vLayer is restored to "CRP" before the
                                ' next row adds its server shape.
                                vLayer = vExistingLayers.ItemU("Connector")
                                vLayer.Add(vConnector, preserveMembers)
                                vLayer.Remove(vConnector, 0)

                                vLayer = vExistingLayers.ItemU("CRP")
                                vLayer.Add(vConnector, preserveMembers)

                                ' Glue runs from the site's shape at vFromShape(SiteCount) to the
                                ' new CRP shape, so moving either one keeps the link attached.
                                vBeginCell = vConnector.Cells("BeginX")
                                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                                vEndCell = vConnector.Cells("EndX")
                                vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                                vConnector.SendToBack()

                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                End If

                                Trace.WriteLine("Added Certificate Registration Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Added Certificate Registration Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ' Scrolls the log to the latest line and pumps messages so the UI
                                ' stays responsive between rows.
                                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                                Application.DoEvents()

                            End If
                        Next

                End Select

                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding CRP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding CRP to Visio : " & My.Computer.Clock.LocalTime)
                End If

            End If

        Catch ex As Exception
            ' Same three-way report as DrawACWP. The routine then returns normally, so a failure
            ' here does not stop the caller's drawing of other roles.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                      "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & _
                      "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                      "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                      "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                      "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                      "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub


End Class
