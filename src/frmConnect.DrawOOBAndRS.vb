' Adds out-of-band service point and reporting services point shapes to the active Visio page for
' one site, each step gated by its own check box. Each method runs a WQL query through the form's
' configuration manager connection for servers holding one role at the given site code. For each
' server found it drops a labeled shape at a random spot, puts it on the role's layer and glues a
' dynamic connector from the shape at vFromShape(SiteCount) to it. Both methods rely on form state
' prepared beforehand: the open connection, the stencil, the existing layers collection and that
' starting shape. Progress goes to the trace output and ListBox1, with extra detail when
' CheckDebug is ticked.
Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When cleared, DrawRS skips everything, including its debug messages.
    ''' </summary>
    Friend WithEvents CheckRS As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' When cleared, DrawOOB skips everything, including its debug messages.
    ''' </summary>
    Friend WithEvents CheckOOB As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Of the parameters, only SiteCode, SiteServer and SiteVersion are read, and SiteServer
    ''' appears only in log text. Errors anywhere inside are caught and reported, so the caller
    ''' carries on afterwards.
    ''' </summary>
    Private Sub DrawOOB(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckOOB.Checked Then
                ' A version string of exactly "SMS 2003" skips the query and drawing, though the
                ' ending debug message below is still written.
                If SiteVersion = "SMS 2003" Then
                Else
                    If CheckDebug.Checked Then
                        Trace.WriteLine("Start adding OOB to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding OOB to Visio : " & My.Computer.Clock.LocalTime)
                    End If

                    ' vLayer is shared form state, and every server shape in the loop is added to
                    ' whatever layer it points to, so it must name the OOB layer before the loop
                    ' starts.
                    vLayer = vExistingLayers.ItemU("OOB")

                    If CheckDebug.Checked Then
                        Trace.WriteLine("Adding OOB Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding OOB Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    Dim Query As String = Nothing
                    Dim ResourceType As String = Nothing
                    Dim SiteCodeCHK As String = Nothing
                    Dim ServerName As String = Nothing
                    Dim RoleName As String = Nothing

                    Trace.WriteLine("Searching for Out of Band Service Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Out of Band Service Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    ' Backslashes are doubled before quotes are escaped, because WQL string
                    ' literals use backslash as the escape; the other order would double the
                    ' backslash just added for a quote. Example: site code AB'C becomes AB\'C, and
                    ' A\B becomes A\\B.
                    Query = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS AMT Service Point'"

                    ' An empty result runs no iterations, so nothing is drawn and no "No OOB
                    ' found" line is logged.
                    Dim Result As IResultObject = connection.QueryProcessor.ExecuteQuery(Query)

                    For Each r As IResultObject In Result
                        ResourceType = r("ResourceType").StringValue.ToString
                        SiteCodeCHK = r("SiteCode").StringValue.ToString
                        ServerName = r("ServerName").StringValue.ToString

                        ' A blank server name equals vbNullString under VB string comparison, so
                        ' such a row is only logged and no shape is drawn.
                        If ServerName = vbNullString Then
                            Trace.WriteLine("No OOB found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No OOB found : " & My.Computer.Clock.LocalTime)
                        Else
                            vFlowChartMaster = vStencil.Masters.Item("Out of Band Service Point")
                            ' Rnd returns a value in [0,1), so each coordinate is a whole number
                            ' from 1 up to about dblXLocation or dblYLocation. For example, with
                            ' dblXLocation 10 and Rnd 0.37, Int(4.7) gives x = 4. Positions are
                            ' not checked against earlier shapes.
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            vLayer.Add(vServerShape, preserveMembers)

                            If CheckDebug.Checked Then
                                Trace.WriteLine("Adding OOB Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding OOB Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            ' The label has two lines: the role tag, then the upper-cased server
                            ' name.
                            vServerShape.Text = "OOB" & Environment.NewLine & ServerName.ToUpper()

                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            ' It is dropped at 0,0 because the gluing below sets its ends.
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                            ' After these four steps the connector sits on the OOB layer and not
                            ' on the Connector layer, since Remove with 0 takes it off the layer
                            ' without deleting the shape. Pointing vLayer back at OOB also matters
                            ' for the next loop pass, whose server shape is added to vLayer.
                            vLayer = vExistingLayers.ItemU("Connector")
                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)
                            vLayer = vExistingLayers.ItemU("OOB")
                            vLayer.Add(vConnector, preserveMembers)
                            vBeginCell = vConnector.Cells("BeginX")
                            ' The begin point is glued to the center of vFromShape(SiteCount) and
                            ' the end to the new server shape, so the line follows either shape
                            ' when it is moved. That array entry must already hold a shape, or the
                            ' call throws and the Catch skips the remaining rows.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                            ' Sending the connector back keeps the line drawn beneath the shapes
                            ' it joins.
                            vConnector.SendToBack()

                            If CheckDebug.Checked Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            Trace.WriteLine("Added Out of Band Service Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Out of Band Service Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ' Selecting the last item scrolls the list to the newest message.
                            ' DoEvents lets the form repaint during a long run, but it also
                            ' processes pending clicks before drawing continues.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            Application.DoEvents()

                        End If

                    Next

                End If

                If CheckDebug.Checked Then
                    Trace.WriteLine("Ending adding OOB to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding OOB to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If

        Catch ex As Exception
            ' An exception from the query, a stencil lookup or a glue call ends the method, so the
            ' remaining rows are not drawn. The trace line takes only the inner exception's
            ' message, while the list box and message box get its full text. Without an inner
            ' exception, all three show ex.ToString(). The message box blocks until dismissed and
            ' uses Version as its title.
            Trace.WriteLine("Error Source  = " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(ex.InnerException Is Nothing, ex.ToString(), ex.InnerException.Message) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(ex.InnerException Is Nothing, ex.ToString(), ex.InnerException.ToString()) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(ex.InnerException Is Nothing, ex.ToString(), ex.InnerException.ToString()) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as DrawOOB, but for the SRS reporting point role, the RS layer and the
    ''' "Reporting Services Point" master. A change to one method usually needs matching in the
    ''' other.
    ''' </summary>
    Private Sub DrawRS(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
        Try
            If CheckRS.Checked Then
                ' As in DrawOOB, "SMS 2003" skips the query but still writes the ending debug
                ' line.
                If SiteVersion = "SMS 2003" Then
                Else
                    If CheckDebug.Checked Then
                        Trace.WriteLine("Start adding RS to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Start adding RS to Visio : " & My.Computer.Clock.LocalTime)
                    End If

                    ' This must be the RS layer before the loop, because each server shape is
                    ' added to vLayer.
                    vLayer = vExistingLayers.ItemU("RS")

                    If CheckDebug.Checked Then
                        Trace.WriteLine("Adding RS Visio Layer : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Adding RS Visio Layer : " & My.Computer.Clock.LocalTime)
                    End If

                    Dim Query As String = Nothing
                    Dim ResourceType As String = Nothing
                    Dim SiteCodeCHK As String = Nothing
                    Dim ServerName As String = Nothing
                    Dim RoleName As String = Nothing

                    Trace.WriteLine("Searching for Reporting Services Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Searching for Reporting Services Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)

                    ' This uses the same escaping order as the OOB query; only the role name in
                    ' the filter differs.
                    Query = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS SRS Reporting Point'"

                    Dim Result As IResultObject = connection.QueryProcessor.ExecuteQuery(Query)

                    For Each r As IResultObject In Result
                        ResourceType = r("ResourceType").StringValue.ToString
                        SiteCodeCHK = r("SiteCode").StringValue.ToString
                        ServerName = r("ServerName").StringValue.ToString

                        ' Blank server names are logged and skipped, and an empty result logs
                        ' nothing.
                        If ServerName = vbNullString Then
                            Trace.WriteLine("No RS found : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("No RS found : " & My.Computer.Clock.LocalTime)
                        Else
                            vFlowChartMaster = vStencil.Masters.Item("Reporting Services Point")
                            ' Placement uses the same random whole-number range as the OOB shapes.
                            vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
                            vLayer.Add(vServerShape, preserveMembers)

                            If CheckDebug.Checked Then
                                Trace.WriteLine("Adding RS Shape to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding RS Shape to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            vServerShape.Text = "RS" & Environment.NewLine & ServerName.ToUpper()

                            vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")
                            vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
                            ' This is the same layer sequence as in DrawOOB. vLayer must end on RS
                            ' so that the next server shape lands on the right layer.
                            vLayer = vExistingLayers.ItemU("Connector")
                            vLayer.Add(vConnector, preserveMembers)
                            vLayer.Remove(vConnector, 0)
                            vLayer = vExistingLayers.ItemU("RS")
                            vLayer.Add(vConnector, preserveMembers)
                            vBeginCell = vConnector.Cells("BeginX")
                            ' This fails, and ends the loop through the Catch, if
                            ' vFromShape(SiteCount) holds no shape.
                            vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
                            vEndCell = vConnector.Cells("EndX")
                            vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))
                            vConnector.SendToBack()

                            If CheckDebug.Checked Then
                                Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                                ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
                            End If

                            Trace.WriteLine("Added Reporting Services Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Reporting Services Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
                            ' Scrolls to the newest message and yields to the message loop, as in
                            ' DrawOOB.
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            Application.DoEvents()

                        End If

                    Next

                End If

                ' This is written even when the version check skipped the drawing, as long as
                ' CheckRS is ticked.
                If CheckDebug.Checked Then
                    Trace.WriteLine("Ending adding RS to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Ending adding RS to Visio : " & My.Computer.Clock.LocalTime)
                End If
            End If

        Catch ex As Exception
            ' This is the same reporting as DrawOOB, so an error here stops any remaining RS rows
            ' but lets the caller continue.
            Trace.WriteLine("Error Source  = " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(ex.InnerException Is Nothing, ex.ToString(), ex.InnerException.Message) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(ex.InnerException Is Nothing, ex.ToString(), ex.InnerException.ToString()) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(ex.InnerException Is Nothing, ex.ToString(), ex.InnerException.ToString()) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try

    End Sub

End Class
