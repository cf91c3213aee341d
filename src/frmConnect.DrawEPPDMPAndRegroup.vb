' Builds part of a Visio site diagram from a Configuration Manager provider connection. DrawEPP
' and DrawDMP each query the site for servers holding one role, drop a labelled shape per server
' and glue a connector back to the site shape already held in vFromShape(SiteCount). Regroup then
' lays out the first page, fits it to the drawing with a margin and adds a background. The methods
' share form-level Visio state (vLayer, vExistingLayers, vStencil, vApp, vServerShape, vConnector)
' and the open connection. Regroup fits the page to what is already drawn, so it belongs after the
' draw calls.
Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine
Imports System.Security.Principal
Imports Microsoft.Win32

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Document whose first page Regroup lays out and resizes.
    ''' </summary>
    Public vDoc As Visio.Document
    Public vPage As Visio.Page
    Public visCell As Visio.Cell
    ''' <summary>
    ''' Row of layoutArray that Regroup applies; it must be 0 to 5, otherwise the array access
    ''' throws and Regroup's handler reports it.
    ''' </summary>
    Public layoutIndex As Int16
    ''' <summary>
    ''' Page width in inches, read back after ResizeToFitContents and then enlarged by one inch
    ''' before being written to the page.
    ''' </summary>
    Public dWidth As Double
    Public dHeight As Double

    ''' <summary>
    ''' Six layout presets of four values each; Regroup passes the first three values of the chosen
    ''' row with cell indexes 8, 10 and 9, and the fourth with index 29, or 1 for the last row.
    ''' </summary>
    Dim layoutArray(,) As Int16 = {{3, 16, 1, 1}, {3, 16, 1, 2}, {1, 3, 1, 1}, {1, 1, 1, 1}, {6, 2, 1, 1}, {6, 1, 1, 1}}

    ''' <summary>
    ''' Checked state gates all of DrawDMP; unchecked means the method does nothing.
    ''' </summary>
    Friend WithEvents CheckDMP As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Checked state gates all of DrawEPP in the same way.
    ''' </summary>
    Friend WithEvents CheckEPP As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Queries the provider for systems with the enrollment web site role at SiteCode. Each one
    ''' gets an EPP shape at a random spot, joined to the current site shape by a connector on the
    ''' EPP layer; only SiteCode, SiteServer and SiteVersion are read.
    ''' </summary>
    Private Sub DrawEPP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If Me.CheckEPP.Checked Then
                ' The empty "SMS 2003" and "SCCM 2007" cases draw nothing for those versions; any
                ' other value, Nothing included, reaches Case Else.
                Select Case SiteVersion

                    Case "SMS 2003"

                    Case "SCCM 2007"

                    Case Else
                        If CheckDebug.Checked Then
                            Trace.WriteLine("Start adding EPP to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Start adding EPP to Visio : " & My.Computer.Clock.LocalTime)
                        End If
                        ' The EPP layer must already exist in the document; a missing layer raises
                        ' an error that the handler below catches, so nothing is drawn for this
                        ' site.
                        vLayer = vExistingLayers.ItemU("EPP")
                        If CheckDebug.Checked Then
                            Trace.WriteLine("Adding EPP Visio Layer : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding EPP Visio Layer : " & My.Computer.Clock.LocalTime)
                        End If
                        Dim query As String = Nothing
                        Dim resourceType As String = Nothing
                        Dim siteCode1 As String = Nothing
                        Dim serverName As String = Nothing
                        Trace.WriteLine("Searching for Enrollment Proxy Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Searching for Enrollment Proxy Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ' Backslashes are doubled before quotes are escaped, so the backslash
                        ' added for a quote is not doubled again; a site code O'X becomes O\'X
                        ' inside the WQL literal.
                        query = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Enrollment Web Site'"
                        ' An empty result means the loop never runs and no "No EPP found" line is
                        ' written; that message appears only for a row whose ServerName is empty.
                        Dim collection As IResultObject = connection.QueryProcessor.ExecuteQuery(query)
                        'query collection for each result found.

                        For Each resource As IResultObject In collection
                            resourceType = resource.Item("ResourceType").StringValue.ToString
                            siteCode1 = resource.Item("SiteCode").StringValue.ToString
                            serverName = resource.Item("ServerName").StringValue.ToString
                            ' In VB a string compared with Nothing also matches the empty string,
                            ' so an empty ServerName takes this branch.
                            If serverName = Nothing Then
                                Trace.WriteLine("No EPP found : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("No EPP found : " & My.Computer.Clock.LocalTime)
                            Else
                                vFlowChartMaster = vStencil.Masters.Item("Enrollment Proxy Point")
                                ' Rnd is in [0,1), so each coordinate is a whole number from 1 up
                                ' to the integer part of dblXLocation or dblYLocation; with
                                ' dblXLocation = 10 the x value is 1 to 10. Regroup's Layout
                                ' rearranges these positions later.
                                vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                                ' preserveMembers is passed as the Layer.Add flag for this shape's
                                ' membership.
                                vLayer.Add(vServerShape, preserveMembers)
                                If CheckDebug.Checked Then
                                    Trace.WriteLine("Adding EPP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding EPP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                End If
                                vServerShape.Text = "EPP" & System.Environment.NewLine & serverName.ToUpper
                                vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                                ' Dropped at the origin only as a placeholder; gluing both ends
                                ' below moves it into place.
                                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                                ' vLayer is borrowed for the Connector layer. Adding and then
                                ' removing with False takes the connector out of that layer while
                                ' keeping the shape.
                                vLayer = vExistingLayers.ItemU("Connector")
                                vLayer.Add(vConnector, preserveMembers)
                                vLayer.Remove(vConnector, False)
                                ' vLayer is set back to EPP so the next server shape in the loop
                                ' lands on the EPP layer rather than on Connector.
                                vLayer = vExistingLayers.ItemU("EPP")
                                vLayer.Add(vConnector, preserveMembers)
                                vBeginCell = vConnector.Cells("BeginX")
                                ' The begin point attaches to the site shape at index SiteCount,
                                ' which must already be on the page, and the end point attaches to
                                ' the new EPP shape. The connector then follows both when Regroup
                                ' runs Layout.
                                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                                vEndCell = vConnector.Cells("EndX")
                                vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                                ' Keeps the connector line beneath the shapes it joins.
                                vConnector.SendToBack()
                                If CheckDebug.Checked Then
                                    Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                End If
                                Trace.WriteLine("Added Enrollment Proxy Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Added Enrollment Proxy Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ' Selecting the newest entry scrolls the list so the latest
                                ' message stays visible.
                                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                                ' Lets the form repaint and handle input while a long result set
                                ' is drawn.
                                System.Windows.Forms.Application.DoEvents()
                            End If
                        Next

                End Select
                If CheckDebug.Checked Then
                    Trace.WriteLine("Ending adding EPP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding EPP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' Any failure stops the remaining results for this site. The error is logged to Trace,
            ' the list and a message box, with the inner exception's message in the first and its
            ' full text in the others, and is not rethrown.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & _
                                  "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                                  "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as DrawEPP, but for systems with the device management point role, on the DMP
    ''' layer with DMP shapes. Unlike DrawEPP it skips "SMS 2003" and "SCCM 2012".
    ''' </summary>
    Private Sub DrawDMP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If Me.CheckDMP.Checked Then
                Select Case SiteVersion

                    Case "SMS 2003"

                    Case "SCCM 2012"

                    Case Else
                        If CheckDebug.Checked Then
                            Trace.WriteLine("Start adding DMP to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Start adding DMP to Visio : " & My.Computer.Clock.LocalTime)
                        End If
                        ' The DMP layer must already exist; otherwise the handler below reports
                        ' the error and nothing is drawn.
                        vLayer = vExistingLayers.ItemU("DMP")
                        If CheckDebug.Checked Then
                            Trace.WriteLine("Adding DMP Visio Layer : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding DMP Visio Layer : " & My.Computer.Clock.LocalTime)
                        End If
                        Dim query As String = Nothing
                        Dim resourceType As String = Nothing
                        Dim siteCode1 As String = Nothing
                        Dim serverName As String = Nothing
                        Trace.WriteLine("Searching for Device Management Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Searching for Device Management Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ' Same escaping order as in DrawEPP: backslashes first, then single
                        ' quotes.
                        query = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Device Management Point'"
                        Dim collection As IResultObject = connection.QueryProcessor.ExecuteQuery(query)
                        'query collection for each result found.

                        For Each resource As IResultObject In collection
                            resourceType = resource.Item("ResourceType").StringValue.ToString
                            siteCode1 = resource.Item("SiteCode").StringValue.ToString
                            serverName = resource.Item("ServerName").StringValue.ToString
                            If serverName = Nothing Then
                                Trace.WriteLine("No DMP found : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("No DMP found : " & My.Computer.Clock.LocalTime)
                            Else
                                vFlowChartMaster = vStencil.Masters.Item("Device Management Point")
                                ' Same random placement as DrawEPP; Layout repositions the shape
                                ' later.
                                vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                                vLayer.Add(vServerShape, preserveMembers)
                                If CheckDebug.Checked Then
                                    Trace.WriteLine("Adding DMP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding DMP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                End If
                                vServerShape.Text = "DMP" & System.Environment.NewLine & serverName.ToUpper
                                vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                                ' The connector is taken out of the Connector layer without being
                                ' deleted, then placed on the DMP layer.
                                vLayer = vExistingLayers.ItemU("Connector")
                                vLayer.Add(vConnector, preserveMembers)
                                vLayer.Remove(vConnector, False)
                                ' Restoring vLayer keeps later server shapes in this loop on the
                                ' DMP layer.
                                vLayer = vExistingLayers.ItemU("DMP")
                                vLayer.Add(vConnector, preserveMembers)
                                vBeginCell = vConnector.Cells("BeginX")
                                ' Requires the site shape at vFromShape(SiteCount) to be on the
                                ' page before this runs.
                                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                                vEndCell = vConnector.Cells("EndX")
                                vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                                vConnector.SendToBack()
                                If CheckDebug.Checked Then
                                    Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                    ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                End If
                                Trace.WriteLine("Added Device Management Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Added Device Management Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                                System.Windows.Forms.Application.DoEvents()
                            End If
                        Next

                End Select
                If CheckDebug.Checked Then
                    Trace.WriteLine("Ending adding DMP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding DMP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & _
                                  "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                                  "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

    ''' <summary>
    ''' Starts FileName with the given arguments and working directory, then blocks the calling
    ''' thread with no timeout until the process exits. Close releases the process object.
    ''' </summary>
    Public Sub ShellAndWait(ByVal FileName As String, ByVal Arguments As String, ByVal WorkingDirectory As String)
        Try
            Dim myProcess As New Process
            ' This code starts the app and waits for it to finish.
            With myProcess
                .StartInfo.FileName = FileName
                .StartInfo.Arguments = Arguments
                .StartInfo.WorkingDirectory = WorkingDirectory
                .StartInfo.WindowStyle = ProcessWindowStyle.Normal
                .Start()
                .WaitForExit()
                .Close()
            End With
        Catch ex As Exception
            ' A start failure, such as a missing file, is reported the same way as in the draw
            ' methods and not rethrown.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                              "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & _
                                              "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                                                  "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub


    ''' <summary>
    ''' Applies the layout settings for row layoutIndex of layoutArray, lays out the page, fits it to
    ''' the drawing with margin, then adds the background.
    ''' </summary>
    Private Sub Regroup()
        Try
            ' Only the first page is laid out and resized, whatever page is active.
            vPage = vDoc.Pages.Item(1)
            ' Each value of the selected row is applied with a fixed cell index. For layoutIndex 0
            ' that means 3 for index 8, 16 for 10, 1 for 9 and 1 for 29.
            SetPageLayoutAndRouting(vPage, 8, layoutArray(layoutIndex, 0))
            SetPageLayoutAndRouting(vPage, 10, layoutArray(layoutIndex, 1))
            SetPageLayoutAndRouting(vPage, 9, layoutArray(layoutIndex, 2))
            ' Only the last row (index 5, since GetLength(0) is 6) sends its fourth value to index
            ' 1 instead of 29.
            If layoutIndex = layoutArray.GetLength(0) - 1 Then
                SetPageLayoutAndRouting(vPage, 1, layoutArray(layoutIndex, 3))
            Else
                SetPageLayoutAndRouting(vPage, 29, layoutArray(layoutIndex, 3))
            End If


            '''Align the drawing and resize the shape sheet.
            vDoc.Pages.Item(1).Layout()
            ' Shrinks or grows the page to the laid-out shapes, so shapes dropped after this step
            ' fall outside the fitted size.
            vDoc.Pages.Item(1).ResizeToFitContents()
            visCell = vDoc.Pages.Item(1).PageSheet.Cells("PageHeight")
            ' Result("in") reads the size in inches whatever units the document uses.
            dHeight = visCell.Result("in")
            visCell = vDoc.Pages.Item(1).PageSheet.Cells("PageWidth")
            dWidth = visCell.Result("in")
            ' One inch added to each dimension gives a half-inch margin on every side once
            ' CenterDrawing runs; an 8 by 10 inch fit becomes 9 by 11.
            dHeight = dHeight + 1
            dWidth = dWidth + 1
            vDoc.Pages.Item(1).PageSheet.Cells("PageHeight").Result("in") = dHeight
            vDoc.Pages.Item(1).PageSheet.Cells("PageWidth").Result("in") = dWidth
            vDoc.Pages.Item(1).CenterDrawing()
            ' The background is dropped last, after the page is sized, so it takes no part in
            ' Layout or in the fit.
            vFlowChartMaster = vStencil.Masters.Item("Background world")
            vApp.ActivePage.Drop(vFlowChartMaster, 0, 0)
        Catch ex As Exception
            ' A failure at any step leaves the page as far as it got. The error is reported like
            ' the other handlers and not rethrown.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & _
                                  "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                                  "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                                  "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub
End Class
