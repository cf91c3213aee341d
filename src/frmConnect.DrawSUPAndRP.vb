' Adds the Software Update Point and Reporting Point servers of one site to the Visio drawing,
' reading them from the ConfigMgr provider with WQL queries. Each method runs only when its check
' box is ticked. It queries sms_systemresourcelist for its role at the given site code. For every
' row with a server name, it drops a labelled shape at a random spot and glues a dynamic connector
' from the site's shape in vFromShape to it. Both methods rely on form state set up beforehand:
' the open connection, the Visio application, stencil and layers, and SiteCount pointing at the
' current site's shape.
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.Office.Interop.Visio
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When a box is clear, the matching DrawRP or DrawSUP call draws and logs nothing at all.
    ''' </summary>
    Friend WithEvents CheckRP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSUP As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Draws one SUP shape and connector for each Software Update Point row found for SiteCode.
    ''' SiteServer appears only in the log text; the drawing depends on the query rows and the
    ''' shared Visio fields. Once the query branch runs without error, vLayer is left holding the
    ''' SUP layer.
    ''' </summary>
    Private Sub DrawSUP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)

        Try

            If CheckSUP.Checked = True Then

                ' Sites reported as SMS 2003 get no SUP drawing; only the closing debug message
                ' below still runs for them.
                If SiteVersion = "SMS 2003" Then

                Else

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding SUP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding SUP to Visio : " & My.Computer.Clock.LocalTime)
                    End If

                    ' vLayer is a shared field and must hold the SUP layer before the loop,
                    ' because each server shape is added to whatever vLayer holds at that moment.
                    vLayer = vExistingLayers.ItemU("SUP")

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding SUP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding SUP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    Dim SQLQuery As String = Nothing
                    Dim SMSSoftwareObject As String = Nothing
                    Dim SMSSoftwareSiteCode As String = Nothing
                    Dim SMSSoftwareServerName As String = Nothing

                    Trace.WriteLine("Searching for Software Update Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Software Update Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    ' Backslashes are doubled and single quotes are escaped with a backslash so
                    ' the site code stays inside the WQL string literal; for example, a code A'B
                    ' becomes A\'B in the query.
                    SQLQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Software Update Point'"
                    Dim queryresult As IResultObject = connection.QueryProcessor.ExecuteQuery(SQLQuery)

                    ' When the query returns no rows, the loop body never runs, so nothing is
                    ' drawn and no "No SUP found" line is logged; that message appears only for a
                    ' row whose ServerName is empty.
                    For Each resultobject As IResultObject In queryresult


                        SMSSoftwareObject = resultobject("ResourceType").StringValue.ToString
                        SMSSoftwareSiteCode = resultobject("SiteCode").StringValue.ToString
                        SMSSoftwareServerName = resultobject("ServerName").StringValue.ToString

                        ' In Visual Basic a string equals Nothing when it is Nothing or empty, so
                        ' a row with an empty ServerName is logged as not found instead of drawn.
                        If SMSSoftwareServerName = Nothing Then
                            Trace.WriteLine("No SUP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No SUP found : " & My.Computer.Clock.LocalTime)
                        Else

                            vFlowChartMaster = vStencil.Masters.Item("Software Update Point")


                            ' Rnd returns a value in [0, 1), so each coordinate falls between 1
                            ' and the location bound plus 1, truncated by Int; with dblXLocation
                            ' 10 and Rnd 0.37, X is Int(4.7) = 4. Several servers can therefore
                            ' land on the same spot.
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))


                            vLayer.Add(vServerShape, preserveMembers)

                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding SUP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding SUP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' The label is the role abbreviation on one line and the upper-cased
                            ' server name on the next.
                            vServerShape.Text = "SUP" & Environment.NewLine & SMSSoftwareServerName.ToUpper

                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                            ' The connector is put in the Connector layer and then taken out
                            ' again; the 0 argument removes it from the layer without deleting the
                            ' shape.
                            vLayer = vExistingLayers.ItemU("Connector")

                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)

                            ' vLayer is switched back to the SUP layer so the connector joins it,
                            ' and so the next row's server shape goes into the SUP layer rather
                            ' than the Connector layer.
                            vLayer = vExistingLayers.ItemU("SUP")

                            vLayer.Add(vConnector, preserveMembers)

                            ' Gluing the begin cell to the site shape and the end cell to the new
                            ' server shape ties the line to both, so it stays attached when either
                            ' shape is moved.
                            vBeginCell = vConnector.Cells("BeginX")
                            ' SiteCount must index the current site's shape in vFromShape. An
                            ' index out of range throws and ends this site's SUP drawing in the
                            ' Catch.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            ' Sending the connector to the back keeps the line from drawing over
                            ' the shapes it joins.
                            vConnector.SendToBack()

                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            Trace.WriteLine("Added Software Update Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Software Update Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ' Selecting the newest item keeps the latest entry highlighted, and
                            ' DoEvents lets the form repaint and respond during the long query and
                            ' drawing run.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            System.Windows.Forms.Application.DoEvents()

                        End If

                    Next

                End If

                ' This closing debug line runs for every version once the SUP box is ticked,
                ' including SMS 2003 sites that drew nothing.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding SUP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding SUP to Visio : " & My.Computer.Clock.LocalTime)
                End If


            End If

        Catch ex As Exception

            ' Any failure stops the SUP drawing for this site, and shapes already dropped stay on
            ' the page. The message box is titled with Version.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as DrawSUP for rows with the role SMS Reporting Point, using the RP
    ''' layer, the Reporting Point master and an RP label. vLayer is left on the RP layer after the
    ''' query branch completes.
    ''' </summary>
    Private Sub DrawRP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)

        Try

            If CheckRP.Checked = True Then

                ' Neither SMS 2003 nor SCCM 2012 sites get an RP drawing; every other version
                ' string takes the query branch.
                If SiteVersion = "SMS 2003" Then

                ElseIf SiteVersion = "SCCM 2012" Then

                Else

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Start adding RP to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding RP to Visio : " & My.Computer.Clock.LocalTime)
                    End If

                    vLayer = vExistingLayers.ItemU("RP")

                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Adding RP Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding RP Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    Dim SQLQuery As String = Nothing
                    Dim SMSSoftwareObject As String = Nothing
                    Dim SMSSoftwareSiteCode As String = Nothing
                    Dim SMSSoftwareServerName As String = Nothing

                    Trace.WriteLine("Searching for Reporting Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Reporting Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    ' The site code is escaped the same way as in DrawSUP; only the role name in
                    ' the filter differs.
                    SQLQuery = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS Reporting Point'"
                    Dim queryresult As IResultObject = connection.QueryProcessor.ExecuteQuery(SQLQuery)

                    ' Rows are handled as in DrawSUP: an empty ServerName is only logged, and
                    ' every other row gets its own shape and connector.
                    For Each resultobject As IResultObject In queryresult

                        SMSSoftwareObject = resultobject("ResourceType").StringValue.ToString
                        SMSSoftwareSiteCode = resultobject("SiteCode").StringValue.ToString
                        SMSSoftwareServerName = resultobject("ServerName").StringValue.ToString

                        If SMSSoftwareServerName = Nothing Then
                            Trace.WriteLine("No RP found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No RP found : " & My.Computer.Clock.LocalTime)
                        Else

                            vFlowChartMaster = vStencil.Masters.Item("Reporting Point")


                            ' The position is random in the same range as SUP shapes, so RP and
                            ' SUP shapes of one site can overlap.
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))

                            vLayer.Add(vServerShape, preserveMembers)

                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding RP Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding RP Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            vServerShape.Text = "RP" & Environment.NewLine & SMSSoftwareServerName.ToUpper

                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)

                            ' As in DrawSUP, the connector leaves the Connector layer, and vLayer
                            ' returns to the RP layer before the next row's shape is added.
                            vLayer = vExistingLayers.ItemU("Connector")

                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)

                            vLayer = vExistingLayers.ItemU("RP")

                            vLayer.Add(vConnector, preserveMembers)

                            vBeginCell = vConnector.Cells("BeginX")
                            ' vFromShape is indexed by SiteCount here too, so an out-of-range
                            ' value ends the RP drawing in the Catch, with earlier shapes left on
                            ' the page.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))

                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

                            vConnector.SendToBack()

                            If CheckDebug.Checked = True Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            Trace.WriteLine("Added Reporting Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Reporting Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            System.Windows.Forms.Application.DoEvents()

                        End If

                    Next

                End If

                ' This line is logged for any version once the RP box is ticked, including the two
                ' versions skipped above.
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Ending adding RP to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding RP to Visio : " & My.Computer.Clock.LocalTime)
                End If


            End If

        Catch ex As Exception


            ' Trace gets only the inner exception's message, while the list box and message box
            ' get its full ToString text, including the stack trace.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)

        End Try

    End Sub

End Class
