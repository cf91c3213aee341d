' Draws two optional site-role shapes onto the Visio diagram for one site: a FEP Report Component,
' and Application Catalog Web Service Points. Each method runs only when its checkbox is ticked
' and the site version allows it. It then reads the role from the site's WMI provider through the
' shared connection, drops a stencil master at a random spot, and joins it to the site's shape
' with a glued Dynamic Connector. Both methods need form-level Visio state set up first: vApp,
' vStencil, vExistingLayers holding the named layers, and vFromShape(SiteCount) holding the
' current site's shape. Progress goes to Trace and ListBox1, and errors are reported rather than
' rethrown.
#Region "Imports"
Imports Microsoft.Office.Interop.Visio
Imports System
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine
#End Region

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticked by the user to ask for the FEP Report Component shape; DrawFEPRC does nothing while
    ''' it is cleared.
    ''' </summary>
    Friend WithEvents CheckFEPRC As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Ticked by the user to ask for Application Catalog Web Service Point shapes; DrawACWSP does
    ''' nothing while it is cleared.
    ''' </summary>
    Friend WithEvents CheckACWSP As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Looks up the site's FEP Report Component name in the SmsMapInformation item of
    ''' SMS_SCI_Configuration and, when one is set, draws one FEPRC shape linked to the site shape.
    ''' Only SiteCode, SiteServer and SiteVersion are read here, and SiteServer appears only in log
    ''' text.
    ''' </summary>
    Private Sub DrawFEPRC(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckFEPRC.Checked = True Then
                ' Only version strings other than "SMS 2003" and "SCCM 2012" reach the query, so
                ' an unrecognised or empty version string is treated as supported.
                If SiteVersion = "SMS 2003" Then
                    'Not available in SMS 2003
                ElseIf SiteVersion = "SCCM 2012" Then
                    'Not available in SCCM 2012
                Else
                    ' Search for FEP Report Component
                    If CheckDebug.Checked = True Then
                        ' Messages inside CheckDebug blocks appear only in debug mode; the search
                        ' and result messages further down are always written.
                        Trace.WriteLine("Start adding FEPRC to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding FEPRC to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    'Select the FEPRC layer
                    vLayer = vExistingLayers.ItemU("FEPRC")
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding FEPRC Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding FEPRC Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    ' Query WMI provider (SMS_SCI_Configuration) for FEPRC information
                    Dim oItem As Microsoft.ConfigurationManagement.ManagementProvider.IResultObject = Nothing
                    ' strFepRC stays Nothing unless a returned row carries the FepReportComponent
                    ' embedded property, which lets the test below tell "no such property" apart
                    ' from "property present but empty".
                    Dim strFepRC As String = Nothing

                    Trace.WriteLine("Searching for FEP Report Component : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for FEP Report Component : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)

                    ' SiteCode is escaped for the WQL string literal: backslashes are doubled
                    ' first, then single quotes get a backslash, so the backslash added for a
                    ' quote is not doubled again; "A'B" becomes "A\'B" and "A\B" becomes "A\\B".
                    oItem = connection.QueryProcessor.ExecuteQuery("SELECT * FROM SMS_SCI_Configuration WHERE ItemName = 'SmsMapInformation' AND SiteCode = '" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "'")
                    ' If several rows carry the property, the value from the last row read wins.
                    For Each oClientOp As Microsoft.ConfigurationManagement.ManagementProvider.IResultObject In oItem
                        If oClientOp.EmbeddedProperties.ContainsKey("FepReportComponent") Then
                            ' Value1 of the embedded property holds the name that is shown,
                            ' upper-cased, under "FEPRC" on the shape.
                            strFepRC = oClientOp.EmbeddedProperties.Item("FepReportComponent").Item("Value1").StringValue
                        End If
                    Next
                    'Does a FEPRC exists
                    If strFepRC IsNot Nothing Then
                        ' In Visual Basic, comparing a String to Nothing with = is also true for
                        ' "", so this branch catches a property that exists with an empty value;
                        ' when no row had the property at all, nothing is drawn and nothing is
                        ' logged.
                        If strFepRC = Nothing Then
                            Trace.WriteLine("No FEPRC found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No FEPRC found : " & My.Computer.Clock.LocalTime)
                        Else
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Start of Draw FEP Report Component Flowchart    '
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            'Assign master shape from the stencil
                            vFlowChartMaster = vStencil.Masters.Item("FEP Report Component")

                            'Place a shape on the active page
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                            'Add the shape to the appropriate layer
                            vLayer.Add(vServerShape, preserveMembers)

                            ' The drop point above is random: Rnd returns a value in [0,1), so
                            ' Int(dblXLocation * Rnd() + 1) lands between 1 and the whole part of
                            ' dblXLocation; with dblXLocation = 10 and Rnd = 0.55 the X position
                            ' is Int(6.5) = 6.
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding FEPRC Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding FEPRC Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            'Define text for the shape
                            vServerShape.Text = "FEPRC" & System.Environment.NewLine & strFepRC.ToUpper

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Start of Draw Link From Site to FEPRC Flowchart    '
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            'Assign master shape from the stencil
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

                            'Place the shape on the active page
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                            'Add the shape to the appropriate layer & remove from Dynamic Connector layer
                            vLayer = vExistingLayers.ItemU("Connector")
                            vLayer.Add(vConnector, preserveMembers)

                            vLayer.Remove(vConnector, 0)

                            'Add the shape to the appropriate layer
                            vLayer = vExistingLayers.ItemU("FEPRC")
                            ' vLayer is pointed back at the FEPRC layer before the connector is
                            ' added, so the connector is grouped with the FEPRC shape it leads to.
                            vLayer.Add(vConnector, preserveMembers)

                            'Glue the beginning of the connector (from side) to the site shape
                            vBeginCell = vConnector.Cells("BeginX")
                            ' The connector start is glued to the centre of the current site's
                            ' shape, so vFromShape(SiteCount) must already hold that site's shape
                            ' when this method is called; gluing both ends keeps the link attached
                            ' when either shape is moved.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            ' Sending the connector to the back keeps its line beneath the two
                            ' shapes it joins.
                            vConnector.SendToBack()

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' End of Draw Link To FEP Report Component          '
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            Trace.WriteLine("Added FEP Report Component to Visio : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added FEP Report Component to Visio : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)

                            ' DoEvents lets the form repaint, so the new ListBox1 entries show
                            ' while drawing continues.
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                End If

                ' This closing debug line is written whenever the checkbox is ticked, including
                ' for versions that skipped the search.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding FEPRC to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding FEPRC to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As System.Exception
            ' Errors from WMI, Visio or a missing layer or master end here; they are logged and
            ' shown but not rethrown, so the caller carries on. Trace gets only the inner
            ' exception's message, while the list box and message box get its full ToString.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException IsNot Nothing, ex.InnerException.Message, "") & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "") & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "") & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

    ''' <summary>
    ''' Queries sms_systemresourcelist for the servers holding the "SMS Application Web Service"
    ''' role in the site and draws one ACWSP shape per returned row, each linked to the site shape.
    ''' Unlike DrawFEPRC, it skips "SCCM 2007" instead of "SCCM 2012".
    ''' </summary>
    Private Sub DrawACWSP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckACWSP.Checked = True Then
                ' Only versions other than "SMS 2003" and "SCCM 2007" reach the query; the empty
                ' ElseIf branch exists only to exclude SCCM 2007.
                If SiteVersion = "SMS 2003" Then
                    ' SMS 2003 not supported
                ElseIf SiteVersion = "SCCM 2007" Then
                Else
                    ' Search for Application Catalog Web Service Point
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding ACWP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding ACWP to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    'Select the ACWSP layer
                    vLayer = vExistingLayers.ItemU("ACWSP")
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding ACWSP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding ACWSP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    'Initialize local parameters
                    Dim strWQLQuery As String = Nothing
                    Dim strResourceType As String = Nothing
                    Dim strSiteCode As String = Nothing
                    Dim strServerName As String = Nothing
                    ' The SiteCode in the query below is escaped the same way as in DrawFEPRC:
                    ' backslashes first, then single quotes.
                    Dim oItem As Microsoft.ConfigurationManagement.ManagementProvider.IResultObject

                    Trace.WriteLine("Searching for Application Catalog Web Service Point : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Application Catalog Web Service Point : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)

                    'Application Catalog Web Service Point
                    'WQL to grab the Application Catalog Web Service Point for SCCM 2012 Site
                    strWQLQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Application Web Service'"

                    'Call WQL to grab data
                    oItem = connection.QueryProcessor.ExecuteQuery(strWQLQuery)

                    ' Each row is handled on its own, so zero rows draw and log nothing, and two
                    ' servers with the role give two shapes, each with its own connector.
                    For Each oClientOp As Microsoft.ConfigurationManagement.ManagementProvider.IResultObject In oItem
                        strResourceType = oClientOp.Item("ResourceType").StringValue.ToString
                        strSiteCode = oClientOp.Item("SiteCode").StringValue.ToString
                        strServerName = oClientOp.Item("ServerName").StringValue.ToString
                        ' = Nothing is also true for an empty ServerName, so a row with a blank
                        ' name only logs "No ACWSP found" and the loop moves on to the next row.
                        If strServerName = Nothing Then
                            Trace.WriteLine("No ACWSP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No ACWSP found : " & My.Computer.Clock.LocalTime)
                        Else
                            'Assign master shape from the stencil
                            vFlowChartMaster = vStencil.Masters.Item("Application Catalog Web Service Point")

                            'Place a shape on the active page
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                            'Add the shape to the appropriate layer
                            vLayer.Add(vServerShape, preserveMembers)

                            ' The new shape sits at a random point from the same Int(dblXLocation
                            ' * Rnd() + 1) formula used in DrawFEPRC, so repeated shapes land at
                            ' different spots.
                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding ACWSP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding ACWSP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            'Define text for the shape
                            vServerShape.Text = "ACWSP" & System.Environment.NewLine & strServerName.ToUpper

                            'Assign master shape from the stencil
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

                            'Place the shape on the active page
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                            'Add the shape to the appropriate layer & remove from Dynamic Connector layer
                            vLayer = vExistingLayers.ItemU("Connector")
                            vLayer.Add(vConnector, preserveMembers)

                            vLayer.Remove(vConnector, 0)

                            'Add the shape to the appropriate layer
                            vLayer = vExistingLayers.ItemU("ACWSP")
                            ' Resetting vLayer to the ACWSP layer also matters for the next loop
                            ' pass: its vLayer.Add of the server shape would otherwise use the
                            ' Connector layer selected just above.
                            vLayer.Add(vConnector, preserveMembers)

                            'Glue the beginning of the connector (from side) to the site shape
                            vBeginCell = vConnector.Cells("BeginX")
                            ' As in DrawFEPRC, this glue depends on vFromShape(SiteCount) already
                            ' holding the current site's shape.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            vConnector.SendToBack()

                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            Trace.WriteLine("Added Application Catalog Web Service Point to Visio : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Application Catalog Web Service Point to Visio : " & SiteServer.ToUpper() & ": " & My.Computer.Clock.LocalTime)
                            ' Selecting the last entry scrolls ListBox1 so the newest message
                            ' stays in view after each server is drawn.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    Next
                End If

                ' As in DrawFEPRC, this closing debug line is written even when the version check
                ' skipped the search.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding ACWSP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding ACWSP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As System.Exception
            ' Handled like DrawFEPRC's errors: logged to Trace and ListBox1 and shown in a message
            ' box, then swallowed, so the caller continues with the next drawing step.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException IsNot Nothing, ex.InnerException.Message, "") & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "") & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "") & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

End Class
