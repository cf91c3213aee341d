' Draws Configuration Manager sites and their SQL Server hosts as shapes on the active Visio page,
' using masters from the shared stencil and placing each shape on a named layer. DrawSiteServer
' drops a site at the current coordinates, glues a connector from the previously drawn site, then
' moves the Y position down and records the new shape in vFromShape at the incremented SiteCount.
' DrawSQL queries the site's SQL role through the WQL connection and links each SQL host to
' vFromShape(SiteCount), so it must run after DrawSiteServer for the same site. Both methods
' report progress to Trace and ListBox1 and catch every exception themselves, so a failure shows a
' message box but does not stop the caller.
Imports System.Runtime.InteropServices
Imports Microsoft.ConfigurationManagement.Selectors
Imports Visio = Microsoft.Office.Interop.Visio
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Microsoft.ConfigurationManagement.AdminConsole
Imports Microsoft.ConfigurationManagement.DesiredConfigurationManagement
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine
Imports Microsoft.ConfigurationManagement.ManagementProvider.Updates
Imports System.Security
Imports System.Net.Sockets
Imports System.Windows.Forms.ListBox
Imports System.Net.WebRequestMethods

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    Public vApp As Visio.Application
    ''' <summary>
    ''' Layer currently being filled; both methods switch it between the Site, Connector and SQL
    ''' layers, so it holds whichever layer was selected last.
    ''' </summary>
    Public vLayer As Visio.Layer
    Public vExistingLayers As Visio.Layers
    ''' <summary>
    ''' Site shapes indexed by SiteCount; DrawSiteServer grows it with ReDim Preserve and fills it
    ''' from index 1 upward, leaving index 0 empty, and both methods glue connectors to the entry at
    ''' SiteCount.
    ''' </summary>
    Public vFromShape() As Visio.Shape
    Public vToShape As Visio.Shape
    Public vServerShape As Visio.Shape
    Public vConnector As Visio.Shape
    ''' <summary>
    ''' Master used for the next drop; it is reassigned for each kind of shape, so its value depends
    ''' on the last drop made.
    ''' </summary>
    Public vFlowChartMaster As Visio.Master
    ''' <summary>
    ''' Loaded once by DrawSiteServer and reused there, while DrawSQL reloads it for every SQL row.
    ''' </summary>
    Public vConnectorMaster As Visio.Master
    Public vStencil As Visio.Document
    ''' <summary>
    ''' Drop coordinates for the next site shape; DrawSiteServer lowers Y by 2 after each site, and
    ''' DrawSQL uses both values to scale a random position.
    ''' </summary>
    Public dblXLocation As Double
    Public dblYLocation As Double
    Public vBeginCell As Visio.Cell
    Public vEndCell As Visio.Cell
    ''' <summary>
    ''' Passed as the preserve-members flag to every Layer.Add call in both methods.
    ''' </summary>
    Public preserveMembers As Short
    ''' <summary>
    ''' Index of the most recently drawn site in vFromShape; only DrawSiteServer increments it.
    ''' </summary>
    Public SiteCount As Integer
    Public UserCount As Integer
    ''' <summary>
    ''' WQL connection used both for the resource count and for the SQL role query.
    ''' </summary>
    Public connection As WqlConnectionManager
    Public strSiteVersion As String
    ''' <summary>
    ''' Used as the caption of the error message boxes.
    ''' </summary>
    Public Version As String = "CMMap 2.2"

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents CheckSQL As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDebug As System.Windows.Forms.CheckBox
    Friend WithEvents CheckClient As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Draws one site: chooses a master by type and version, drops and labels it, links it to the
    ''' previous site, logs it, then advances the drop position and stores the shape for the next
    ''' call.
    ''' </summary>
    Private Sub DrawSiteServer(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try

            '--------------------------------------------------------------------------------------
            '  Draw the site server
            '--------------------------------------------------------------------------------------
            If CheckDebug.Checked Then
                Trace.WriteLine("Start DrawSiteServer : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Start DrawSiteServer : " & My.Computer.Clock.LocalTime)
            End If

            ' The resource count is fetched only when client counting is checked; otherwise
            ' UserCount keeps its last value and is not shown in the label.
            If CheckClient.Checked Then UserCount = GetUserCount(connection, SiteCode)
            ' Set Site Layer
            vLayer = vExistingLayers.ItemU("Site")

            '--------------------------------------------------------------------------------------
            '  Drop of CM Site Server on the visio canvas
            '--------------------------------------------------------------------------------------
            If SiteType = 4 Then
                ' Types 4 and 2 share the primary masters and type 1 uses the secondary ones;
                ' SiteVersion must match "SCCM 2012" or "SCCM 2007" exactly, and any other string
                ' falls back to the SMS 2003 master.
                If SiteVersion = "SCCM 2012" Then
                    vFlowChartMaster = vStencil.Masters.Item("CM 2012 Primary Main")
                ElseIf SiteVersion = "SCCM 2007" Then
                    vFlowChartMaster = vStencil.Masters.Item("CM 2007 Primary Main")
                Else
                    vFlowChartMaster = vStencil.Masters.Item("SMS 2003 Primary Site Main")
                End If
            ElseIf SiteType = 2 Then
                If SiteVersion = "SCCM 2012" Then
                    vFlowChartMaster = vStencil.Masters.Item("CM 2012 Primary Main")
                ElseIf SiteVersion = "SCCM 2007" Then
                    vFlowChartMaster = vStencil.Masters.Item("CM 2007 Primary Main")
                Else
                    vFlowChartMaster = vStencil.Masters.Item("SMS 2003 Primary Site Main")
                End If
            ElseIf SiteType = 1 Then
                If SiteVersion = "SCCM 2012" Then
                    vFlowChartMaster = vStencil.Masters.Item("CM 2012 Secondary Main")
                ElseIf SiteVersion = "SCCM 2007" Then
                    vFlowChartMaster = vStencil.Masters.Item("CM 2007 Secondary Main")
                Else
                    vFlowChartMaster = vStencil.Masters.Item("SMS 2003 Secondary Site Main")
                End If
            End If
            '---------------------------------------------------------------------------------

            vToShape = vApp.ActivePage.Drop(vFlowChartMaster, dblXLocation, dblYLocation)
            ' The Site layer was selected before the master lookup, so the new shape joins that
            ' layer.
            vLayer.Add(vToShape, preserveMembers)

            If CheckDebug.Checked Then
                Trace.WriteLine("Adding Site Shape to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Adding Site Shape to Visio : " & My.Computer.Clock.LocalTime)
            End If

            If CheckClient.Checked Then
                ' Five leading line breaks push the label down in the shape's text block; the
                ' lines then give the site code and server in upper case, the version, and with
                ' client counting on a total such as "Total Resources = 1200".
                vToShape.Text = Environment.NewLine + Environment.NewLine + Environment.NewLine + Environment.NewLine + Environment.NewLine + SiteCode.ToUpper + Environment.NewLine + SiteServer.ToUpper + Environment.NewLine + SiteVersion + Environment.NewLine + "Total Resources = " + UserCount.ToString
            Else
                vToShape.Text = Environment.NewLine + Environment.NewLine + Environment.NewLine + Environment.NewLine + Environment.NewLine + SiteCode.ToUpper + Environment.NewLine + SiteServer.ToUpper + Environment.NewLine + SiteVersion
            End If

            If CheckDebug.Checked Then
                Trace.WriteLine("Adding Site Shape Text to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Adding Site Shape Text to Visio : " & My.Computer.Clock.LocalTime)
            End If

            '--------------------------------------------------------------------------------------
            '  Draw the connection line between the sites
            '--------------------------------------------------------------------------------------
            If Not vFromShape Is Nothing Then
                ' vFromShape stays Nothing until the first call reaches the ReDim below, so the
                ' first site drawn gets no incoming connector; the connector master is loaded once
                ' and reused by later calls.
                If vConnectorMaster Is Nothing Then
                    vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                End If
                ' Dropped at the origin because gluing both ends right after moves it into place.
                vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                If CheckDebug.Checked Then
                    Trace.WriteLine("Adding Site Connector to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Adding Site Connector to Visio : " & My.Computer.Clock.LocalTime)
                End If

                vBeginCell = vConnector.Cells("BeginX")
                ' vFromShape(SiteCount) still holds the site drawn by the previous call, because
                ' SiteCount is only incremented further down. Sites are therefore chained in
                ' drawing order.
                vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                ' The end is glued to the new site's center, then the connector is sent to the
                ' back so it sits behind the site shapes.
                vEndCell = vConnector.Cells("EndX")
                vEndCell.GlueTo(vToShape.Cells("AlignCenter"))
                vConnector.SendToBack()
                ' Leaves vLayer on the Connector layer after this call.
                vLayer = vExistingLayers.ItemU("Connector")
                vLayer.Add(vConnector, preserveMembers)
            End If


            If SiteType = 4 Then
                Trace.WriteLine("Added CAS: " & SiteCode & ", " & SiteServer & " to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Added CAS: " & SiteCode & ", " & SiteServer & " to Visio : " & My.Computer.Clock.LocalTime)
                ' Selecting the last entry scrolls the list to the newest line, and DoEvents lets
                ' the form repaint during a long drawing run.
                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                Application.DoEvents()
            ElseIf SiteType = 2 Then
                Trace.WriteLine("Added Primary Site: " & SiteCode & ", " & SiteServer & " to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Added Primary Site: " & SiteCode & ", " & SiteServer & " to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                Application.DoEvents()
            ElseIf SiteType = 1 Then
                Trace.WriteLine("Added Secondary Site: " & SiteCode & ", " & SiteServer & " to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Added Secondary Site: " & SiteCode & ", " & SiteServer & " to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                Application.DoEvents()
            End If

            ' The next site is dropped 2 units lower on the page.
            dblYLocation = dblYLocation - 2
            SiteCount = SiteCount + 1
            ' The resize runs on every call and keeps the upper bound five past the newest entry;
            ' for example SiteCount 0 becomes 1, the array gets upper bound 6, and the shape is
            ' stored at index 1.
            ReDim Preserve vFromShape(SiteCount + 5)
            vFromShape(SiteCount) = vToShape
            ' After this the site shape is reachable only through vFromShape.
            vToShape = Nothing

            If CheckDebug.Checked Then
                Trace.WriteLine("End DrawSiteServer : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("End DrawSiteServer : " & My.Computer.Clock.LocalTime)
            End If

        Catch ex As Exception
            ' Trace receives only the inner message, while the list box and message box receive
            ' the full inner exception text; with no inner exception both parts are empty, and the
            ' exception is not rethrown.
            Dim innerMessage As String = If(ex.InnerException Is Nothing, "", ex.InnerException.Message)
            Dim innerDetails As String = If(ex.InnerException Is Nothing, "", ex.InnerException.ToString)
            Trace.WriteLine("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerMessage & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerDetails & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerDetails & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the SQL Server hosts of one site, each joined by a connector to the site shape at
    ''' vFromShape(SiteCount), all on the SQL layer.
    ''' </summary>
    Private Sub DrawSQL(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            ' The method does nothing at all unless SQL drawing is checked.
            If CheckSQL.Checked Then
                If CheckDebug.Checked Then
                    Trace.WriteLine("Start adding SQL to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Start adding SQL to Visio : " & My.Computer.Clock.LocalTime)
                End If

                '--------------------------------------------------------------------------------------
                '  Set SQL Layer
                '--------------------------------------------------------------------------------------
                vLayer = vExistingLayers.ItemU("SQL")

                If CheckDebug.Checked Then
                    Trace.WriteLine("Adding SQL Visio Layer : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Adding SQL Visio Layer : " & My.Computer.Clock.LocalTime)
                End If

                Dim strsql As String
                Dim strResourceType As String
                Dim strSiteCode As String
                Dim strSiteServer As String

                strsql = Nothing
                strResourceType = Nothing
                strSiteCode = Nothing
                strSiteServer = Nothing

                Trace.WriteLine("Searching for SQL : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Searching for SQL : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                ' Backslashes are doubled before quotes are prefixed, so A'B becomes A\'B; in the
                ' reverse order the new backslash would be doubled too, giving A\\'B. A Nothing
                ' site code becomes an empty string.
                strsql = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" + If(SiteCode, "").Replace("\", "\\").Replace("'", "\'") + "' AND RoleName='SMS SQL Server'"
                Dim results As IResultObject = connection.QueryProcessor.ExecuteQuery(strsql)
                ' One SQL shape is drawn per returned row, so several SQL role entries give
                ' several shapes, and a query with no rows draws nothing and logs no "No SQL
                ' found" line.
                For Each r As IResultObject In results

                    strResourceType = r.Item("ResourceType").StringValue.ToString
                    strSiteCode = r.Item("SiteCode").StringValue.ToString
                    strSiteServer = r.Item("ServerName").StringValue.ToString

                    ' Comparing a String to Nothing with = is also true for an empty string, so a
                    ' blank ServerName is reported as not found rather than drawn.
                    If strSiteServer = Nothing Then
                        Trace.WriteLine("No SQL found : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("No SQL found : " & My.Computer.Clock.LocalTime)
                    Else
                        '--------------------------------------------------------------------------------------
                        '  Drop shape of SQL Server on the visio canvas
                        '--------------------------------------------------------------------------------------
                        vFlowChartMaster = vStencil.Masters.Item("SQL Server")
                        ' Rnd() lies in [0,1), so with dblXLocation 4 the X value Int(4*r+1) is an
                        ' integer from 1 to 4; Y uses the already lowered dblYLocation the same
                        ' way, and since Int rounds down a Y of -3 gives values from -2 to 1.
                        vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                        vLayer.Add(vServerShape, preserveMembers)

                        If CheckDebug.Checked Then
                            Trace.WriteLine("Adding SQL Shape to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding SQL Shape to Visio : " & My.Computer.Clock.LocalTime)
                        End If

                        ' The label shows the SQL host name from the query row, in upper case.
                        vServerShape.Text = "SQL" + Environment.NewLine + strSiteServer.ToUpper
                        '--------------------------------------------------------------------------------------
                        '  Draw the connection line between the SITE SERVER and SQL Server
                        '--------------------------------------------------------------------------------------
                        vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                        vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                        vLayer = vExistingLayers.ItemU("Connector")
                        vLayer.Add(vConnector, preserveMembers)
                        ' Adding the connector to the Connector layer and then removing it with 0
                        ' as the second argument takes it off that layer without deleting the
                        ' shape, before it is put on the SQL layer.
                        vLayer.Remove(vConnector, 0)
                        ' Resetting vLayer to SQL also matters for later rows, whose SQL shapes
                        ' are added to vLayer.
                        vLayer = vExistingLayers.ItemU("SQL")
                        vLayer.Add(vConnector, preserveMembers)

                        vBeginCell = vConnector.Cells("BeginX")
                        ' vFromShape(SiteCount) is the site DrawSiteServer stored last, so the SQL
                        ' host is linked to its own site only when DrawSiteServer for that site
                        ' ran first.
                        vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                        vEndCell = vConnector.Cells("EndX")
                        vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                        vConnector.SendToBack()

                        If CheckDebug.Checked Then
                            Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                        End If
                        ' The message names the site server passed in, not the SQL host found.
                        Trace.WriteLine("Added SQL to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Added SQL to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                        Application.DoEvents()
                    End If
                Next
                If CheckDebug.Checked Then
                    Trace.WriteLine("Ending adding SQL to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding SQL to Visio : " & My.Computer.Clock.LocalTime)
                End If

            End If

        Catch ex As Exception
            ' An exception inside the loop leaves the rows already drawn on the page and skips the
            ' remaining rows.
            Dim innerMessage As String = If(ex.InnerException Is Nothing, "", ex.InnerException.Message)
            Dim innerDetails As String = If(ex.InnerException Is Nothing, "", ex.InnerException.ToString)
            Trace.WriteLine("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerMessage & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerDetails & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbNewLine & vbNewLine & "Error Message = " & innerDetails & vbNewLine & vbNewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub
End Class
