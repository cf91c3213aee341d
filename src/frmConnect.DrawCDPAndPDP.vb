#Region "Imports"
Imports Microsoft.Win32
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine
Imports Microsoft.Office.Interop.Visio
#End Region

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    Friend WithEvents CheckPDP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckCDP As System.Windows.Forms.CheckBox
#End Region

#Region "Methods"

    ''' <summary>
    ''' Draws every distribution point of the site that has a Region, and glues each one to the
    ''' site's shape. This runs only when CheckCDP is ticked and the site version is neither of the
    ''' two excluded strings.
    ''' </summary>
    Private Sub DrawCDP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)

        Try

            If CheckCDP.Checked = True Then

                ' Exit Try jumps past End Try, so for these versions the "Ending" debug line below
                ' is not written either. The comparison is exact and case-sensitive.
                If SiteVersion = "SMS 2003" Then Exit Try

                If SiteVersion = "SCCM 2007" Then Exit Try

                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Start adding CDP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Start adding CDP to Visio : " & My.Computer.Clock.LocalTime)
                End If

                ' The CDP layer must already exist on the page, because ItemU looks it up and does
                ' not create it.
                vLayer = vExistingLayers.ItemU("CDP")

                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Adding CDP Visio Layer : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Adding CDP Visio Layer : " & My.Computer.Clock.LocalTime)
                End If

                Dim strQuery As String = Nothing
                Dim strResourceType As String = Nothing
                Dim strSiteNumber As String = Nothing
                Dim strServer As String = Nothing

                Trace.WriteLine("Searching for Cloud-based Distribution Point : " & UCase(SiteServer) & ": " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Searching for Cloud-based Distribution Point : " & UCase(SiteServer) & ": " & My.Computer.Clock.LocalTime)
                ' Backslashes are doubled before quotes are escaped, because the reverse order
                ' would double the backslash added in front of each quote. For example, A'B
                ' becomes A\'B. Only rows with a non-empty Region are taken as cloud-based
                ' distribution points.
                strQuery = "SELECT * FROM sms_distributionpointinfo WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND Region <> ''"
                Dim sort As IResultObject = connection.QueryProcessor.ExecuteQuery(strQuery)
                For Each lazyObject As IResultObject In sort
                    strResourceType = lazyObject("ResourceType").StringValue.ToString()
                    strSiteNumber = lazyObject("SiteCode").StringValue.ToString()
                    strServer = lazyObject("ServerName").StringValue.ToString()
                    ' In Visual Basic an empty string also equals Nothing, so a row with a blank
                    ' ServerName is logged and skipped. When the query returns no rows, the loop
                    ' never runs and nothing is logged.
                    If strServer = Nothing Then
                        Trace.WriteLine("No CDP found : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("No CDP found : " & My.Computer.Clock.LocalTime)
                    Else
                        ' The shape is dropped at a random whole-number position from 1 to
                        ' Int(dblXLocation), and likewise for Y. For example, dblXLocation = 10
                        ' gives X in 1..10. Shapes may overlap.
                        vFlowChartMaster = vStencil.Masters.Item("Cloud-based Distribution Point")
                        'Drop the CDP flow chart object on the page.
                        vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                        'Add the shape to the CDP Visio Layer
                        vLayer.Add(vServerShape, preserveMembers)
                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding CDP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding CDP Shape to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        'Add text to server object
                        vServerShape.Text = "CDP" & Environment.NewLine & UCase(strServer)
                        'Get a Connector Master reference
                        vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

                        'Drop the connector at 0,0.
                        vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                        'Connector objects have to be added to the connector layer
                        vLayer = vExistingLayers.ItemU("Connector")
                        vLayer.Add(vConnector, preserveMembers)
                        ' A zero second argument takes the connector off this layer only and
                        ' leaves the shape on the page. A nonzero value would delete the shape.
                        vLayer.Remove(vConnector, 0)

                        'Connectors also have to be added to the CDP layer
                        vLayer = vExistingLayers.ItemU("CDP")
                        ' This leaves vLayer pointing at the CDP layer again, which the next pass
                        ' of the loop needs when it adds the next server shape.
                        vLayer.Add(vConnector, preserveMembers)

                        'Connect the begin point of the connector to the site server, and its endpoint to the CDP server.
                        'First get a cell reference to the begin X column of the geometry section of the shape, and then glue that to the middle of the From shape.
                        vBeginCell = vConnector.Cells("BeginX")
                        ' vFromShape(SiteCount) must already hold the shape of the site being
                        ' processed, or the connector is glued to another site's shape.
                        vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                        'Next get a reference to the end X column of the geometry section of the shape, and glue that to the middle of the To shape.
                        vEndCell = vConnector.Cells("EndX")
                        vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                        'Send the connector to the back, otherwise it obscures the text on the boxes.
                        vConnector.SendToBack()
                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        ' The message names the site server, not the distribution point just
                        ' drawn.
                        Trace.WriteLine("Added Cloud-based Distribution Point to Visio : " & UCase(SiteServer) & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Added Cloud-based Distribution Point to Visio : " & UCase(SiteServer) & ": " & My.Computer.Clock.LocalTime)
                        ' Selecting the last item scrolls the list to the newest line. DoEvents
                        ' then processes pending window messages so the form repaints between
                        ' distribution points.
                        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next
            End If
            ' This runs even when CheckCDP is unchecked, so an "Ending" line can appear without a
            ' matching "Start".
            If CheckDebug.Checked = True Then
                Trace.WriteLine("Ending adding CDP to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Ending adding CDP to Visio : " & My.Computer.Clock.LocalTime)
            End If
        Catch ex As Exception
            ' Any failure ends the whole method, so the remaining rows are not drawn. Shapes
            ' already dropped stay on the page. The trace shows only the inner message, while the
            ' list and the message box show the full inner exception.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString()) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString()) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub

    ''' <summary>
    ''' Draws every pull distribution point of the site and glues each one to the site's shape. This
    ''' runs only when CheckPDP is ticked and the site version is neither of the two excluded
    ''' strings.
    ''' </summary>
    Private Sub DrawPDP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)

        Try

            If CheckPDP.Checked = True Then

                ' Exit Try jumps past End Try, so for these versions the "Ending" debug line below
                ' is not written either. The comparison is exact and case-sensitive.
                If SiteVersion = "SMS 2003" Then Exit Try

                If SiteVersion = "SCCM 2007" Then Exit Try

                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Start adding PDP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Start adding PDP to Visio : " & My.Computer.Clock.LocalTime)
                End If

                ' The PDP layer must already exist on the page, because ItemU looks it up and does
                ' not create it.
                vLayer = vExistingLayers.ItemU("PDP")

                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Adding PDP Visio Layer : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Adding PDP Visio Layer : " & My.Computer.Clock.LocalTime)
                End If

                Dim strQuery As String = Nothing
                Dim strResourceType As String = Nothing
                Dim strSiteNumber As String = Nothing
                Dim strServer As String = Nothing

                Trace.WriteLine("Searching for Pull Distribution Point : " & UCase(SiteServer) & ": " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Searching for Pull Distribution Point : " & UCase(SiteServer) & ": " & My.Computer.Clock.LocalTime)
                ' Backslashes are doubled before quotes are escaped, as in the CDP query. Only
                ' rows with IsPullDP equal to 1 are drawn.
                strQuery = "SELECT * FROM sms_distributionpointinfo WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND IsPullDP='1'"
                Dim sort As IResultObject = connection.QueryProcessor.ExecuteQuery(strQuery)
                For Each lazyObject As IResultObject In sort
                    strResourceType = lazyObject("ResourceType").StringValue.ToString()
                    strSiteNumber = lazyObject("SiteCode").StringValue.ToString()
                    strServer = lazyObject("ServerName").StringValue.ToString()
                    ' In Visual Basic an empty string also equals Nothing, so a row with a blank
                    ' ServerName is logged and skipped. When the query returns no rows, the loop
                    ' never runs and nothing is logged.
                    If strServer = Nothing Then
                        Trace.WriteLine("No PDP found : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("No PDP found : " & My.Computer.Clock.LocalTime)
                    Else
                        vFlowChartMaster = vStencil.Masters.Item("Pull Distribution Point")
                        'Drop the PDP flow chart object on the page.
                        vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                        'Add the shape to the PDP Visio Layer
                        vLayer.Add(vServerShape, preserveMembers)
                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding PDP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding PDP Shape to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        'Add text to server object
                        vServerShape.Text = "PDP" & Environment.NewLine & UCase(strServer)
                        'Get a Connector Master reference
                        vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

                        'Drop the connector at 0,0.
                        vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                        'Connector objects have to be added to the connector layer
                        vLayer = vExistingLayers.ItemU("Connector")
                        vLayer.Add(vConnector, preserveMembers)
                        vLayer.Remove(vConnector, 0)

                        'Connectors also have to be added to the PDP layer
                        vLayer = vExistingLayers.ItemU("PDP")
                        ' This leaves vLayer pointing at the PDP layer again, which the next pass
                        ' of the loop needs when it adds the next server shape.
                        vLayer.Add(vConnector, preserveMembers)

                        'Connect the begin point of the connector to the site server, and its endpoint to the PDP server.
                        'First get a cell reference to the begin X column of the geometry section of the shape, and then glue that to the middle of the From shape.
                        vBeginCell = vConnector.Cells("BeginX")
                        ' vFromShape(SiteCount) must already hold the shape of the site being
                        ' processed, or the connector is glued to another site's shape.
                        vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                        'Next get a reference to the end X column of the geometry section of the shape, and glue that to the middle of the To shape.
                        vEndCell = vConnector.Cells("EndX")
                        vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                        'Send the connector to the back, otherwise it obscures the text on the boxes.
                        vConnector.SendToBack()
                        If CheckDebug.Checked = True Then
                            Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        Trace.WriteLine("Added Pull Distribution Point to Visio : " & UCase(SiteServer) & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Added Pull Distribution Point to Visio : " & UCase(SiteServer) & ": " & My.Computer.Clock.LocalTime)
                        ' Selecting the last item scrolls the list to the newest line. DoEvents
                        ' then processes pending window messages so the form repaints between
                        ' distribution points.
                        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next
            End If
            ' This runs even when CheckPDP is unchecked, so an "Ending" line can appear without a
            ' matching "Start".
            If CheckDebug.Checked = True Then
                Trace.WriteLine("Ending adding PDP to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Ending adding PDP to Visio : " & My.Computer.Clock.LocalTime)
            End If
        Catch ex As Exception
            ' Any failure ends the whole method, so the remaining rows are not drawn. Shapes
            ' already dropped stay on the page. The trace shows only the inner message, while the
            ' list and the message box show the full inner exception.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString()) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString()) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub

#End Region

End Class
