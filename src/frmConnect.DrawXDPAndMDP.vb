' Draws the PXE-enabled and multicast-enabled distribution points of one site onto the active
' Visio page, each method gated by its own checkbox. Each method queries sms_distributionpointinfo
' over the form's provider connection and drops one labelled shape for each row returned. Each
' shape is put on its layer and glued by a dynamic connector to vFromShape(SiteCount). Both read
' form fields: connection, vApp, vStencil, vExistingLayers, preserveMembers, dblXLocation,
' dblYLocation, vFromShape and SiteCount. These must be ready before either method runs, and both
' overwrite vLayer, vServerShape and vConnector as they go.
Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When unchecked, DrawMDP draws nothing and writes no log lines at all.
    ''' </summary>
    Friend WithEvents CheckMDP As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' When unchecked, DrawXDP draws nothing and writes no log lines at all.
    ''' </summary>
    Friend WithEvents CheckXDP As System.Windows.Forms.CheckBox

#Region "Draw XDP and MDP"
    ''' <summary>
    ''' Of its parameters, the code reads only SiteCode, SiteServer and SiteVersion. Each new shape
    ''' is glued to vFromShape(SiteCount), so the caller must already have drawn the current site's
    ''' shape and left SiteCount indexing it.
    ''' </summary>
    Private Sub DrawXDP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            ' Draw XDP
            If CheckXDP.Checked = True Then
                ' "SMS 2003" and "SCCM 2007" have empty branches, so those versions get no XDP
                ' shapes. Every other string falls to Case Else, but the closing debug message
                ' below still runs.
                Select Case SiteVersion
                    Case "SMS 2003"
                    Case "SCCM 2007"
                    Case Else
                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Start adding XDP to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Start adding XDP to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        ' ItemU looks the layer up by its universal name. If the layer is missing,
                        ' the COM error lands in the Catch block and nothing is drawn.
                        vLayer = vExistingLayers.ItemU("XDP")
                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding XDP Visio Layer : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding XDP Visio Layer : " & My.Computer.Clock.LocalTime)
                        End If

                        Dim query As String = Nothing
                        Dim ResourceType As String = Nothing
                        Dim SiteCodeDB As String = Nothing
                        Dim ServerName As String = Nothing

                        ' Unlike the debug messages, this line is logged whether or not CheckDebug
                        ' is ticked.
                        Trace.WriteLine("Searching for PXE Distribution Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Searching for PXE Distribution Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                        ' Backslashes are doubled before quotes are escaped, so the backslash
                        ' added in front of a quote is not doubled again; for example O'X becomes
                        ' O\'X inside the WQL literal. A Nothing site code becomes an empty string
                        ' instead of throwing.
                        query = "SELECT * FROM sms_distributionpointinfo WHERE SiteCode='" & If(SiteCode, "").Replace("\", "\\").Replace("'", "\'") & "' AND IsPXE='1'"
                        ' If no rows match, the loop body never runs and no "No XDP found" line is
                        ' written; only the debug start and end messages appear.
                        Dim result As IResultObject = connection.QueryProcessor.ExecuteQuery(query)
                        For Each mo As IResultObject In result
                            ResourceType = mo("ResourceType").StringValue.ToString
                            SiteCodeDB = mo("SiteCode").StringValue.ToString
                            ServerName = mo("ServerName").StringValue.ToString

                            ' In VB, vbNullString compares equal to an empty string, so a row with
                            ' a blank ServerName is only logged and skipped.
                            If ServerName = vbNullString Then
                                Trace.WriteLine("No XDP found : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("No XDP found : " & My.Computer.Clock.LocalTime)
                            Else
                                ' Drag XDP to Visio
                                vFlowChartMaster = vStencil.Masters.Item("PXE Distribution Point")
                                ' Rnd() lies in [0,1), so each coordinate is a whole number from 1
                                ' to Int(dblXLocation) or Int(dblYLocation). With dblXLocation =
                                ' 10 and Rnd() = 0.57, Int(6.7) gives 6. Positions are random, so
                                ' shapes can overlap.
                                vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                                ' vLayer must still be the XDP layer here; the reassignment
                                ' further down restores it after each connector is handled.
                                vLayer.Add(vServerShape, preserveMembers)
                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding XDP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding XDP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                End If

                                ' The label has two lines: the role tag, then the upper-cased
                                ' server name.
                                vServerShape.Text = "XDP" & Environment.NewLine & ServerName.ToUpper

                                ' Start Drawing Connector
                                vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                                ' The connector is dropped at the page origin; gluing both ends
                                ' below moves it into place.
                                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0.0, 0.0)

                                ' Send Connector to Back
                                vLayer = vExistingLayers.ItemU("Connector")
                                ' The connector is added to the Connector layer and then removed
                                ' from it again, so it ends up only on the XDP layer.
                                vLayer.Add(vConnector, preserveMembers)
                                vLayer.Remove(vConnector, 0)

                                ' This puts vLayer back to XDP; without it, the next row's server
                                ' shape would be added to the Connector layer.
                                vLayer = vExistingLayers.ItemU("XDP")
                                vLayer.Add(vConnector, preserveMembers)

                                ' Connect Parent Side
                                vBeginCell = vConnector.Cells("BeginX")
                                ' If vFromShape(SiteCount) is Nothing, this throws, and the Catch
                                ' block stops any remaining rows from being drawn.
                                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                                ' Connect XDP Side
                                vEndCell = vConnector.Cells("EndX")
                                vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                                ' Moving the connector behind other shapes keeps its line from
                                ' covering the site and server shapes.
                                vConnector.SendToBack()

                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                End If

                                ' The message names the site server passed in, not the
                                ' distribution point's ServerName.
                                Trace.WriteLine("Added PXE Distribution Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Added PXE Distribution Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ' Selecting the newest item scrolls the list so the latest
                                ' progress line stays visible.
                                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                                ' This lets the form repaint and handle input between rows while
                                ' the query loop runs on the UI thread.
                                System.Windows.Forms.Application.DoEvents()
                            End If
                        Next
                End Select
                ' This runs even when the version branch drew nothing.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding XDP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding XDP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' Error Message
            Dim innerMessage As String = If(ex.InnerException Is Nothing, String.Empty, ex.InnerException.Message)
            Dim innerText As String = If(ex.InnerException Is Nothing, String.Empty, ex.InnerException.ToString)
            ' Trace receives only the inner exception's message, while the list box and message
            ' box receive its full ToString text.
            Trace.WriteLine("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerMessage & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerText & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerText & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
            ' The exception is not rethrown, so the caller carries on. Shapes and connectors
            ' dropped before the failure stay on the page.
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as DrawXDP, but uses the MDP layer, the multicast master, the "MDP" label
    ''' and an IsMulticast filter. It has the same precondition that vFromShape(SiteCount) holds the
    ''' current site's shape.
    ''' </summary>
    Private Sub DrawMDP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            ' Draw MDP
            If CheckMDP.Checked = True Then
                ' "SMS 2003" and "SCCM 2007" get no MDP shapes; any other version string draws
                ' them.
                Select Case SiteVersion
                    Case "SMS 2003"
                    Case "SCCM 2007"
                    Case Else

                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Start adding MDP to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Start adding MDP to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        ' A missing "MDP" layer raises here and is handled by the Catch block
                        ' below.
                        vLayer = vExistingLayers.ItemU("MDP")
                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding MDP Visio Layer : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding MDP Visio Layer : " & My.Computer.Clock.LocalTime)
                        End If

                        Dim query As String = Nothing
                        Dim ResourceType As String = Nothing
                        Dim SiteCodeDB As String = Nothing
                        Dim ServerName As String = Nothing

                        Trace.WriteLine("Searching for Multicast Distribution Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Searching for Multicast Distribution Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                        ' The escaping is the same as in DrawXDP, but rows are filtered on
                        ' IsMulticast instead of IsPXE.
                        query = "SELECT * FROM sms_distributionpointinfo WHERE SiteCode='" & If(SiteCode, "").Replace("\", "\\").Replace("'", "\'") & "' AND IsMulticast='1'"
                        Dim result As IResultObject = connection.QueryProcessor.ExecuteQuery(query)
                        For Each mo As IResultObject In result
                            ResourceType = mo("ResourceType").StringValue.ToString
                            SiteCodeDB = mo("SiteCode").StringValue.ToString
                            ServerName = mo("ServerName").StringValue.ToString

                            ' A blank server name is logged as "No MDP found" and skipped, and the
                            ' loop moves on to the next row.
                            If ServerName = vbNullString Then
                                Trace.WriteLine("No MDP found : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("No MDP found : " & My.Computer.Clock.LocalTime)
                            Else
                                ' Drag MDP to Visio
                                vFlowChartMaster = vStencil.Masters.Item("Multicast Distribution Point")
                                ' The placement range is the same as for XDP shapes, so MDP and
                                ' XDP shapes of one site may land on top of each other.
                                vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                                vLayer.Add(vServerShape, preserveMembers)
                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding MDP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding MDP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                End If

                                vServerShape.Text = "MDP" & Environment.NewLine & ServerName.ToUpper

                                ' Start Drawing Connector
                                vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0.0, 0.0)

                                ' Send Connector to Back
                                vLayer = vExistingLayers.ItemU("Connector")
                                ' After this add and remove pair, the connector belongs only to
                                ' the MDP layer.
                                vLayer.Add(vConnector, preserveMembers)
                                vLayer.Remove(vConnector, 0)

                                ' Restores vLayer so the next row's MDP shape is added to the MDP
                                ' layer rather than the Connector layer.
                                vLayer = vExistingLayers.ItemU("MDP")
                                vLayer.Add(vConnector, preserveMembers)

                                ' Connect Parent Side
                                vBeginCell = vConnector.Cells("BeginX")
                                ' This gluing target is shared with DrawXDP, so both kinds of
                                ' distribution point radiate from the same site shape.
                                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                                ' Connect MDP Side
                                vEndCell = vConnector.Cells("EndX")
                                vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                                vConnector.SendToBack()

                                If CheckDebug.Checked = True Then
                                    Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                End If

                                Trace.WriteLine("Added Multicast Distribution Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Added Multicast Distribution Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ' Selecting the newest item keeps the latest progress line in
                                ' view.
                                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                                ' This keeps the form responsive between rows during the loop.
                                System.Windows.Forms.Application.DoEvents()
                            End If
                        Next
                End Select
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding MDP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding MDP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' Error Message
            Dim innerMessage As String = If(ex.InnerException Is Nothing, String.Empty, ex.InnerException.Message)
            ' As in DrawXDP, trace gets only the inner exception's message, while the list box and
            ' message box show its full text.
            Dim innerText As String = If(ex.InnerException Is Nothing, String.Empty, ex.InnerException.ToString)
            Trace.WriteLine("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerMessage & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerText & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerText & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
            ' The error is swallowed, so any drawing already done stays and the caller continues.
            Return
        End Try
    End Sub

#End Region


End Class
