' Draws Forefront Endpoint Protection data warehouse and reporting servers onto the active Visio
' page for one site. Each method runs only when its check box is ticked and the site version is
' neither "SMS 2003" nor "SCCM 2012". It reads the site's SmsMapInformation configuration item
' over WQL to find a server name, drops a labelled stencil shape at a random position on that
' method's layer, and glues a dynamic connector from the site's shape to it. Both methods rely on
' form-level Visio state (vApp, vStencil, vExistingLayers, vFromShape) being set up first. They
' also rely on the layers "FEPDW", "FEPRS" and "Connector" already existing.
Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gates DrawFEPDW: when unticked, that method does nothing, not even debug logging.
    ''' </summary>
    Friend WithEvents CheckFEPDW As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Gates DrawFEPRS in the same way that CheckFEPDW gates the data warehouse drawing.
    ''' </summary>
    Friend WithEvents CheckFEPRS As System.Windows.Forms.CheckBox

    ' Add FEP Data warehouse
    Private Sub DrawFEPDW(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)

        ' Any failure below, including a missing layer, master or site shape, is reported and
        ' swallowed, so the caller carries on with the next item.
        Try
            If Me.CheckFEPDW.Checked = True Then

                ' The two empty branches mean nothing is drawn for these versions; every other
                ' version string falls through to the Else block.
                If SiteVersion = "SMS 2003" Then

                ElseIf SiteVersion = "SCCM 2012" Then

                Else

                    ' Step-by-step messages appear only in debug mode, while the search and result
                    ' messages below are always written.
                    If Me.CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding FEPDW to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding FEPDW to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    ' The layer must already exist in vExistingLayers; a failed lookup lands in
                    ' the Catch block before any query is run.
                    vLayer = vExistingLayers.ItemU("FEPDW")
                    If Me.CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding FEPDW Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding FEPDW Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    Dim result As IResultObject = Nothing
                    Dim FEPDW As String = Nothing

                    ' Written to both the trace listeners and the on-form list box, so progress is
                    ' visible without a debugger.
                    Trace.WriteLine("Searching for FEP Data Warehouse : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for FEP Data Warehouse : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ' The site code is quoted for WQL by doubling backslashes and then
                    ' backslash-escaping single quotes, and a null code becomes an empty string;
                    ' for example A'B becomes A\'B inside the quotes.
                    result = connection.QueryProcessor.ExecuteQuery("SELECT * FROM SMS_SCI_Configuration WHERE ItemName = 'SmsMapInformation' AND SiteCode = '" + If(SiteCode, "").Replace("\", "\\").Replace("'", "\'") + "'")
                    ' If several returned rows carry the property, the last one read wins, because
                    ' each match overwrites FEPDW.
                    For Each resultObject As IResultObject In result
                        If resultObject.EmbeddedProperties.ContainsKey("FepDataWarehouseSqlServer") Then
                            FEPDW = resultObject.EmbeddedProperties("FepDataWarehouseSqlServer")("Value1").StringValue
                        End If
                    Next

                    ' FEPDW stays Nothing when no row has the property, and then nothing is drawn
                    ' or logged.
                    If FEPDW IsNot Nothing Then
                        ' In VB, comparing a String with = Nothing is also true for an empty
                        ' string, so this branch catches a property that exists but holds an empty
                        ' value.
                        If FEPDW = Nothing Then
                            Trace.WriteLine("No FEPDW found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No FEPDW found : " & My.Computer.Clock.LocalTime)
                        Else
                            vFlowChartMaster = vStencil.Masters.Item("FEP Data Warehouse")
                            ' Int(dblXLocation * Rnd() + 1) gives a whole-number position; with
                            ' dblXLocation = 10 and Rnd() = 0.37 it is Int(4.7) = 4, and overall
                            ' the range runs from 1 up to 10.
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            vLayer.Add(vServerShape, preserveMembers)
                            If Me.CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding FEPDW Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding FEPDW Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' The label shows the layer name on the first line and the server name
                            ' in upper case on the second.
                            vServerShape.Text = "FEPDW" & Environment.NewLine & FEPDW.ToUpper

                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            ' The connector is dropped at the page origin; gluing both ends below
                            ' moves it into place.
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                            'Make connector go above systems on new layers
                            vLayer = vExistingLayers.ItemU("Connector")
                            ' The connector is added to the "Connector" layer and then taken off
                            ' it again, where the 0 keeps the shape itself on the page.
                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)

                            vLayer = vExistingLayers.ItemU("FEPDW")
                            ' The connector then joins the same layer as the new server shape.
                            vLayer.Add(vConnector, preserveMembers)

                            vBeginCell = vConnector.Cells("BeginX")
                            ' vFromShape(SiteCount) must already hold the current site's shape, or
                            ' this lookup fails and the Catch block reports it.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            ' Sending the connector to the back keeps its line behind the shapes
                            ' it joins.
                            vConnector.SendToBack()

                            If Me.CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' Logged only after the shape and connector are both on the page, so
                            ' it marks a complete drawing step.
                            Trace.WriteLine("Added FEP Data Warehouse to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added FEP Data Warehouse to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                            'refresh listbox control
                            Application.DoEvents()

                        End If
                    End If
                End If
                ' This end marker is written in debug mode for every site version, including the
                ' two that draw nothing.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding FEPDW to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding FEPDW to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch objException As Exception
            ' The trace line logs only the inner exception's message, while the list box and
            ' message box below show its full ToString text; Version is used as the message box
            ' title.
            Trace.WriteLine("Error Source  = " & objException.Message & vbCrLf & vbCrLf & "Error Message = " & If(objException.InnerException Is Nothing, "", objException.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & objException.Message & vbCrLf & vbCrLf & "Error Message = " & If(objException.InnerException Is Nothing, "", objException.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & objException.Message & vbCrLf & vbCrLf & "Error Message = " & If(objException.InnerException Is Nothing, "", objException.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub

    ' Add FEP Reporting Servers
    Private Sub DrawFEPRS(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)

        Try
            ' DrawFEPRS follows the same steps as DrawFEPDW but reads the FepSrsServer property
            ' and draws on the "FEPRS" layer with the "FEP Reporting Services" master.
            If Me.CheckFEPRS.Checked = True Then

                If SiteVersion = "SMS 2003" Then

                ElseIf SiteVersion = "SCCM 2012" Then

                Else

                    If Me.CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding FEPRS to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding FEPRS to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    ' As with FEPDW, a missing "FEPRS" layer ends the method through the Catch
                    ' block before the query runs.
                    vLayer = vExistingLayers.ItemU("FEPRS")
                    If Me.CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding FEPRS Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding FEPRS Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    Dim result As IResultObject = Nothing
                    Dim FEPRS As String = Nothing

                    Trace.WriteLine("Searching for FEP Reporting Services : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for FEP Reporting Services : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ' The query and its quoting are identical to the data warehouse search, so the
                    ' same configuration rows are scanned for a different embedded property.
                    result = connection.QueryProcessor.ExecuteQuery("SELECT * FROM SMS_SCI_Configuration WHERE ItemName = 'SmsMapInformation' AND SiteCode = '" + If(SiteCode, "").Replace("\", "\\").Replace("'", "\'") + "'")
                    For Each resultObject As IResultObject In result
                        ' Only the "Value1" entry of the embedded property is read, and a later
                        ' matching row overwrites an earlier one.
                        If resultObject.EmbeddedProperties.ContainsKey("FepSrsServer") Then
                            FEPRS = resultObject.EmbeddedProperties("FepSrsServer")("Value1").StringValue
                        End If
                    Next

                    If FEPRS IsNot Nothing Then
                        ' An empty property value is logged as not found; a property absent from
                        ' all rows leaves FEPRS as Nothing and skips drawing silently.
                        If FEPRS = Nothing Then
                            Trace.WriteLine("No FEPRS found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No FEPRS found : " & My.Computer.Clock.LocalTime)
                        Else
                            vFlowChartMaster = vStencil.Masters.Item("FEP Reporting Services")
                            ' Placement uses the same random formula, so the two FEP shapes for
                            ' one site can land anywhere within the page bounds held in
                            ' dblXLocation and dblYLocation.
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            vLayer.Add(vServerShape, preserveMembers)
                            If Me.CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding FEPRS Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding FEPRS Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            vServerShape.Text = "FEPRS" & Environment.NewLine & FEPRS.ToUpper

                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                            'Make connector go above systems on new layers
                            vLayer = vExistingLayers.ItemU("Connector")
                            vLayer.Add(vConnector, preserveMembers)
                            ' The connector takes the same add-then-remove pass through the
                            ' "Connector" layer before being placed on "FEPRS".
                            vLayer.Remove(vConnector, 0)

                            vLayer = vExistingLayers.ItemU("FEPRS")
                            vLayer.Add(vConnector, preserveMembers)

                            vBeginCell = vConnector.Cells("BeginX")
                            ' The connector starts at the centre of the same site shape that the
                            ' data warehouse connector uses, so both FEP servers hang off one
                            ' site.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            vConnector.SendToBack()

                            If Me.CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' The site server name, not the reporting server name, identifies the
                            ' entry in this completion message.
                            Trace.WriteLine("Added FEP Reporting Services to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added FEP Reporting Services to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                            'refresh listbox control
                            Application.DoEvents()

                        End If
                    End If
                End If
                ' This closing debug marker pairs with the start marker logged before the layer
                ' lookup.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding FEPRS to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding FEPRS to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch objException As Exception
            ' The error is shown to the user in a modal message box, which pauses the drawing
            ' until it is dismissed.
            Trace.WriteLine("Error Source  = " & objException.Message & vbCrLf & vbCrLf & "Error Message = " & If(objException.InnerException Is Nothing, "", objException.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & objException.Message & vbCrLf & vbCrLf & "Error Message = " & If(objException.InnerException Is Nothing, "", objException.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & objException.Message & vbCrLf & vbCrLf & "Error Message = " & If(objException.InnerException Is Nothing, "", objException.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub

End Class
