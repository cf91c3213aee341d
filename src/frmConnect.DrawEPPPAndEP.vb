' Adds Configuration Manager site-system roles to a Visio diagram, one method for the endpoint
' protection point and one for the enrollment server. Each method queries sms_systemresourcelist
' over the shared connection, filtering by the site code and role name. For every row that has a
' server name, it drops a labeled shape at a random position and glues a dynamic connector from
' the site's shape to it. The site's shape is the one in vFromShape(SiteCount). Both methods
' depend on form-level Visio state that must be ready before they are called: vApp, vStencil, and
' vExistingLayers with a layer for the role and one named "Connector". Progress goes to Trace and
' ListBox1, with extra detail when CheckDebug is checked.
Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gates DrawEP; while unchecked that method adds nothing to the drawing.
    ''' </summary>
    Friend WithEvents CheckEP As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Gates DrawEPPP; while unchecked that method adds nothing to the drawing.
    ''' </summary>
    Friend WithEvents CheckEPPP As System.Windows.Forms.CheckBox

#Region " Draw Endpoint Protection Point "

    ''' <summary>
    ''' Draws every endpoint protection point of one site. It runs only when CheckEPPP is checked
    ''' and SiteVersion is neither "SMS 2003" nor "SCCM 2007"; any other value, including Nothing,
    ''' goes on to the query. Exceptions are caught at the bottom, so a failure stops drawing for
    ''' this site and the caller sees no exception.
    ''' </summary>
    Private Sub DrawEPPP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckEPPP.Checked Then
                If SiteVersion = "SMS 2003" Then
                    'Do nothing because it is not supported
                ElseIf SiteVersion = "SCCM 2007" Then
                    'Do nothing because it is not supported
                Else
                    If CheckDebug.Checked Then
                        Trace.WriteLine("Start adding EPPP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding EPPP to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    ' vLayer stays on the EPPP layer from here on, because each dropped server
                    ' shape is added through whatever vLayer currently refers to.
                    vLayer = vExistingLayers.Item("EPPP")
                    If CheckDebug.Checked Then
                        Trace.WriteLine("Adding EPPP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding EPPP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    'Initialize the variables and set to "nothing".
                    Dim SCCMQuery As String = Nothing
                    Dim ResourceType As String = Nothing
                    Dim Role As String = Nothing
                    Dim ServerName As String = Nothing
                    Dim SiteCodeReturned As String = Nothing

                    ' Unlike the messages wrapped in CheckDebug tests, this search message is
                    ' always written.
                    Trace.WriteLine("Searching for Endpoint Protection Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Endpoint Protection Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    'Retrieve the EPPP information for this site
                    '*******************************************
                    SCCMQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & If(SiteCode, "").Replace("\", "\\").Replace("'", "\'") & "' AND RoleName='SMS Endpoint Protection Point'"

                    ' The query above escapes backslashes before quotes, so a site code A'B
                    ' becomes A\'B; in the reverse order, the backslash just added would be
                    ' doubled. A Nothing SiteCode becomes SiteCode=''. When no rows come back, the
                    ' loop body never runs, so "No EPPP found" is not logged.
                    Dim queryResults As IResultObject = connection.QueryProcessor.ExecuteQuery(SCCMQuery)
                    For Each EPPPInstance As IResultObject In queryResults

                        ResourceType = EPPPInstance("ResourceType").StringValue.ToString         'This contains "server"
                        Role = EPPPInstance("RoleName").StringValue.ToString                     'This contains "SMS Endpoint Protection Point"
                        ' ServerName drives both the empty check and the shape label below.
                        ServerName = EPPPInstance("ServerName").StringValue.ToString             'This contains the endpoint protection point server name
                        SiteCodeReturned = EPPPInstance("SiteCode").StringValue.ToString         'This contains the SiteCode

                        ' VB string comparison treats Nothing and "" as equal, so a row with a
                        ' missing or empty server name only logs and draws nothing.
                        If ServerName = vbNullString Then
                            Trace.WriteLine("No EPPP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No EPPP found : " & My.Computer.Clock.LocalTime)
                        Else
                            ' Use the master name to place the Shape.
                            vFlowChartMaster = vStencil.Masters.Item("Endpoint Protection Point")

                            ' Drop the Shape on the current page with random positioning.
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            ' The drop point above is Int(limit * Rnd() + 1). With dblXLocation 10
                            ' and Rnd 0.37, X is Int(4.7) = 4; over Rnd's range of 0 up to but not
                            ' including 1, X falls between 1 and 10.
                            vLayer.Add(vServerShape, preserveMembers)
                            If CheckDebug.Checked Then
                                Trace.WriteLine("Adding EPPP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding EPPP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' Set the Shape's Text.
                            vServerShape.Text = "EPPP" & Environment.NewLine & ServerName.ToUpper

                            'Create a Connector Master the Connector.
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            ' The connector is dropped at 0,0; its final placement comes from
                            ' gluing its two ends below.
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                            ' The connector is added to the Connector layer and then removed from
                            ' it again, so it ends up on the EPPP layer only.
                            vLayer = vExistingLayers.Item("Connector")
                            vLayer.Add(vConnector, preserveMembers)

                            'Remove the connector from the connector layer
                            vLayer.Remove(vConnector, 0)
                            ' Switching vLayer back to EPPP also matters for the next row, whose
                            ' server shape would otherwise be added to the Connector layer.
                            vLayer = vExistingLayers.Item("EPPP")
                            vLayer.Add(vConnector, preserveMembers)

                            ' Glue each end of the Connector Shape to the From and To Shapes.
                            vBeginCell = vConnector.Cells("BeginX")
                            ' The begin end attaches to vFromShape(SiteCount), so SiteCount must
                            ' index this site's shape; an empty or out-of-range entry throws and
                            ' ends the method through the Catch.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            ' Send the Connector to back so that it doesn't cover up the Shapes
                            vConnector.SendToBack()
                            If CheckDebug.Checked Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If
                            ' This is logged once per drawn shape and names the site server being
                            ' searched, not the role server found.
                            Trace.WriteLine("Added Endpoint Protection Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Endpoint Protection Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                            ' Selecting the last entry scrolls ListBox1 to the newest message, and
                            ' DoEvents lets the form process pending messages and repaint between
                            ' rows.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            Windows.Forms.Application.DoEvents()

                        End If
                    Next
                End If
                ' This runs whenever CheckEPPP is checked, including for the skipped versions, so
                ' with CheckDebug an ending line can appear without a matching start line.
                If CheckDebug.Checked Then
                    Trace.WriteLine("Ending adding EPPP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding EPPP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' The Trace output shows the inner exception's Message, while the list and message box
            ' below show its full ToString. In all three, ex.Message appears under the "Error
            ' Source" label.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                            "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & _
                            "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                            "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                            "Error Time    = " & My.Computer.Clock.LocalTime)
            ' The message box blocks until dismissed and uses Version as its title.
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & _
                   "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & _
                   "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Sub

#End Region

#Region " Draw Enrollment Point "

    ''' <summary>
    ''' Draws every enrollment server of one site when CheckEP is checked. It follows the same steps
    ''' as DrawEPPP but uses the role name "SMS Enrollment Server", the "Enrollment Point" master,
    ''' the EP layer and the label prefix "EP". The same versions are skipped, and errors are
    ''' likewise caught here.
    ''' </summary>
    Private Sub DrawEP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckEP.Checked Then
                If SiteVersion = "SMS 2003" Then
                    'Do nothing because it is not supported
                ElseIf SiteVersion = "SCCM 2007" Then
                    'Do nothing because it is not supported
                Else
                    If CheckDebug.Checked Then
                        Trace.WriteLine("Start adding EP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding EP to Visio : " & My.Computer.Clock.LocalTime)
                    End If
                    ' Later shape adds go through vLayer, so it must refer to the EP layer before
                    ' the loop starts.
                    vLayer = vExistingLayers.Item("EP")
                    If CheckDebug.Checked Then
                        Trace.WriteLine("Adding EP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding EP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    'Initialize the variables and set to "nothing".
                    Dim SCCMQuery As String = Nothing
                    Dim ResourceType As String = Nothing
                    Dim Role As String = Nothing
                    Dim ServerName As String = Nothing
                    Dim SiteCodeReturned As String = Nothing

                    ' This search message is written whether or not CheckDebug is checked.
                    Trace.WriteLine("Searching for Enrollment Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Enrollment Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    'Retrieve the EP information for this site
                    '******************************************
                    SCCMQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & If(SiteCode, "").Replace("\", "\\").Replace("'", "\'") & "' AND RoleName='SMS Enrollment Server'"

                    ' Quotes and backslashes in SiteCode are escaped backslash first, as in
                    ' DrawEPPP. When no rows match, the loop body never runs and "No EP found" is
                    ' not logged.
                    Dim queryResults As IResultObject = connection.QueryProcessor.ExecuteQuery(SCCMQuery)
                    For Each EPInstance As IResultObject In queryResults

                        ResourceType = EPInstance("ResourceType").StringValue.ToString         'This contains "server"
                        Role = EPInstance("RoleName").StringValue.ToString                     'This contains "SMS Enrollment Server"
                        ServerName = EPInstance("ServerName").StringValue.ToString             'This contains the enrollment point server name
                        SiteCodeReturned = EPInstance("SiteCode").StringValue.ToString         'This contains the SiteCode

                        ' A Nothing or empty ServerName compares equal to vbNullString, so that
                        ' row is only logged.
                        If ServerName = vbNullString Then
                            Trace.WriteLine("No EP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No EP found : " & My.Computer.Clock.LocalTime)
                        Else
                            ' Use the master name to place the Shape.
                            vFlowChartMaster = vStencil.Masters.Item("Enrollment Point")

                            ' Drop the Shape on the current page with random positioning.
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            ' Shape positions come from the same Int(limit * Rnd() + 1) formula,
                            ' giving whole numbers from 1 up to the limit.
                            vLayer.Add(vServerShape, preserveMembers)
                            If CheckDebug.Checked Then
                                Trace.WriteLine("Adding EP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding EP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' Set the Shape's Text.
                            vServerShape.Text = "EP" & Environment.NewLine & ServerName.ToUpper

                            'Create a Connector Master the Connector.
                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            ' The connector is dropped at 0,0 and is placed by the glue steps
                            ' below.
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                            vLayer = vExistingLayers.Item("Connector")
                            vLayer.Add(vConnector, preserveMembers)

                            'Remove the connector from the connector layer
                            vLayer.Remove(vConnector, 0)
                            ' Restoring the EP layer keeps the next row's server shape off the
                            ' Connector layer.
                            vLayer = vExistingLayers.Item("EP")
                            vLayer.Add(vConnector, preserveMembers)

                            ' Glue each end of the Connector Shape to the From and To Shapes.
                            vBeginCell = vConnector.Cells("BeginX")
                            ' The connector starts at the current site's shape in
                            ' vFromShape(SiteCount) and ends at the new enrollment point shape.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            ' Send the Connector to back so that it doesn't cover up the Shapes
                            vConnector.SendToBack()
                            If CheckDebug.Checked Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If
                            Trace.WriteLine("Added Enrollment Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Enrollment Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                            ' Keeps the newest message visible and lets the form repaint before
                            ' the next row is processed.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            Windows.Forms.Application.DoEvents()

                        End If
                    Next
                End If
                ' This also runs for the skipped versions whenever CheckEP is checked.
                If CheckDebug.Checked Then
                    Trace.WriteLine("Ending adding EP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding EP to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If
        Catch ex As Exception
            ' Any failure, including a missing master or layer name, lands here and skips the
            ' remaining rows for this site.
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

#End Region

End Class
