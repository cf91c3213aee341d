' Draws Configuration Manager branch distribution points and system health validator points onto
' the active Visio page, each as a role shape linked to its site. Each method runs only when its
' checkbox is ticked and the site version is not "SMS 2003". It sends a WQL query through the
' shared provider connection, drops one stencil shape per returned server at a random spot, and
' glues a dynamic connector from vFromShape(SiteCount) to that shape. Both methods use shared
' form-level Visio state (vLayer, vExistingLayers, vStencil, vApp, the shape and connector
' variables). So the caller must set vFromShape(SiteCount) to the current site's shape and create
' the "BDP", "SHV" and "Connector" layers first. Progress goes to Trace and ListBox1, and any
' exception ends the method and is shown in a message box.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Drawing
Imports System.Collections
Imports System.Configuration
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.ConfigurationManagement.ManagementProvider 
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine
Imports System.Collections.ObjectModel
Imports System.Management 
Imports System.Windows.Forms.VisualStyles 
Imports System.Windows.Forms.VisualStyles.VisualStyleElement 

Partial Public Class frmConnect
	Inherits System.Windows.Forms.Form

	' *** Global Public connection for WQL Queries ***
	Friend WithEvents CheckBDP As System.Windows.Forms.CheckBox
	''' <summary>
	''' These two boxes switch the BDP and SHV drawing on or off; when unticked, the matching method
	''' does nothing at all.
	''' </summary>
	Friend WithEvents CheckSHV As System.Windows.Forms.CheckBox


	''' <summary>
	''' SiteCode chooses the query rows, SiteServer is used only in the log text, and SiteVersion
	''' decides whether the site is skipped.
	''' </summary>
	Private Sub DrawBDP(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
Try
	If CheckBDP.Checked = True Then
		' Sites reporting exactly "SMS 2003" fall into this empty branch, so nothing is drawn for
		' them, though the closing debug line below still runs.
		If SiteVersion = "SMS 2003" Then	' Only Configuration Manager 2007 or greater has BDP functionality
		Else

		If CheckDebug.Checked = True Then
		Trace.WriteLine("Start adding BDP to Visio : " & My.Computer.Clock.LocalTime)
		ListBox1.Items.Add("Start adding BDP to Visio : " & My.Computer.Clock.LocalTime)
		End If

		' vLayer must point at the BDP layer before the loop, because each pass adds its new
		' server shape to whatever vLayer holds.
		vLayer = vExistingLayers.ItemU("BDP")

		If CheckDebug.Checked = True Then
		Trace.WriteLine("Adding BDP Visio Layer : " & My.Computer.Clock.LocalTime)
		ListBox1.Items.Add("Adding BDP Visio Layer : " & My.Computer.Clock.LocalTime)
		End If

		Dim query As String = Nothing
		Dim myResult  As IResultObject
		Dim ResourceType As String = Nothing
		Dim ResourceSiteCode As String = Nothing
		Dim ResourceServerName As String = Nothing
		Dim compare As String = Nothing
		Dim i As Integer

		i = 0
		' *** Find BDP ***
		Trace.WriteLine("Searching for Branch Distribution Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
		ListBox1.Items.Add("Searching for Branch Distribution Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
		' Backslashes are doubled before quotes are escaped; in the other order, O'B would become
		' O\\'B and end the WQL string early, while this order gives O\'B.
		query = "SELECT * FROM sms_distributionpointinfo WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND IsPeerDP='1'"

		' *** Query the provider ****
		myResult  = connection.QueryProcessor.ExecuteQuery( query )			' WQL query against the ConfigMgr instance.

		' *** Display property values for each instance of the class.
	
		For Each myObject As IResultObject In MyResult
		' ResourceType and ResourceSiteCode are read on each row, but only ResourceServerName
		' drives the drawing.
		ResourceType = myObject("ResourceType").StringValue.ToString()
		ResourceSiteCode = myObject("SiteCode").StringValue.ToString()
		ResourceServerName = myObject("ServerName").StringValue.ToString()

		' compare holds the previous row's server name, so only back-to-back repeats are skipped:
		' rows A, A, B draw A and B once each, while A, B, A draws A twice.
		i = String.Compare(ResourceServerName, compare)
		' *** Skip duplicated servers ****
		If i <> 0 Then
				' In VB, = Nothing on a String is also true for an empty string, so a row with a
				' blank server name is logged as not found instead of drawn.
				If ResourceServerName = Nothing Then
					Trace.WriteLine("No BDP found : " & My.Computer.Clock.LocalTime)
					ListBox1.Items.Add("No BDP found : " & My.Computer.Clock.LocalTime)
				Else
					' *** Select BDP icon ***
					vFlowChartMaster = vStencil.Masters.Item("Branch Distribution Point")

					' *** Insert into shapes into specific layers ***
					vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
					' The drop point is Int(size * Rnd() + 1); with dblXLocation = 10, Rnd 0 gives
					' 1 and Rnd 0.99 gives Int(10.9) = 10, so X lands from 1 to 10.
					vLayer.Add(vServerShape, preserveMembers)

					If CheckDebug.Checked = True Then
					Trace.WriteLine("Adding BDP Shape to Visio : " & My.Computer.Clock.LocalTime)
					ListBox1.Items.Add("Adding BDP Shape to Visio : " & My.Computer.Clock.LocalTime)
					End If

					' *** Name shape with server name ***
					vServerShape.Text = "BDP" & Environment.NewLine & ResourceServerName.ToUpper

					' *** Assign connector type ***
					vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

					' *** Drop the connector in a temporary spot so OK to stack up at 0,0 ***
					vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
			
					' *** Temporarily add connector to the Connector layer
					vLayer = vExistingLayers.ItemU("Connector")
					' Remove with 0 takes the connector out of the Connector layer without
					' deleting the shape, so it ends up only in the BDP layer.
					vLayer.Add(vConnector, preserveMembers)
					vLayer.Remove(vConnector, 0)
      			
					' Restoring vLayer to the BDP layer matters for the next pass, which adds its
					' server shape to vLayer without looking the layer up again.
					vLayer = vExistingLayers.ItemU("BDP")
					' *** Add connector to specific layer so can show or hide group connections ***
					vLayer.Add(vConnector, preserveMembers)
				
					' *** Connect Standalone sites ***
					vBeginCell = vConnector.Cells("BeginX")
					' The begin end is glued to the site shape at index SiteCount, so a wrong
					' SiteCount would attach the BDP to another site's shape.
					vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
					vEndCell = vConnector.Cells("EndX")
					vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

					' *** Send to back so don't hide included shapes ***
					vConnector.SendToBack()
					If CheckDebug.Checked = True Then
					Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
					ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
					End If

					Trace.WriteLine("Added Branch Distribution Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
					ListBox1.Items.Add("Added Branch Distribution Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
					' Selecting the newest list item scrolls it into view, and DoEvents lets the
					' form repaint while a long result set is still being drawn.
					ListBox1.SetSelected( (ListBox1.Items.Count - 1), True)
					Application.DoEvents()
				End If
		End If

			' *********************************
			' END FOR EACH BDP COLLECTION		'
			' *********************************

		compare = ResourceServerName
		Next
		End If
		' This closing debug line runs whenever CheckBDP is ticked, including for skipped "SMS
		' 2003" sites.
		If CheckDebug.Checked = True Then
		Trace.WriteLine("Ending adding BDP to Visio : " & My.Computer.Clock.LocalTime)
		ListBox1.Items.Add("Ending adding BDP to Visio : " & My.Computer.Clock.LocalTime)
		End If
	End If
Catch MyErrorNow As Exception
    'An error Occured
	Trace.WriteLine("Error Source  = " & MyErrorNow.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(MyErrorNow.InnerException Is Nothing, "", MyErrorNow.InnerException.Message) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
	' A failure anywhere in the Try, such as a missing layer or stencil master, stops the loop, so
	' shapes dropped up to that point stay on the page.
	ListBox1.Items.Add("Error Source  = " & MyErrorNow.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(MyErrorNow.InnerException Is Nothing, "", MyErrorNow.InnerException.ToString()) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
    MsgBox("Error Source  = " & MyErrorNow.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(MyErrorNow.InnerException Is Nothing, "", MyErrorNow.InnerException.ToString()) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version) 
End Try
	End Sub

	''' <summary>
	''' Works like DrawBDP but without the duplicate check, so each returned row with a server name
	''' gets its own shape and connector.
	''' </summary>
	Private Sub DrawSHV(ByVal SiteCode As String, ByVal SiteType As Integer, ByVal SiteServer As String, ByVal ParentSiteCode As String, ByVal SiteName As String, ByVal SiteVersion As String)
Try
	If CheckSHV.Checked = True Then
		' As in DrawBDP, sites reporting exactly "SMS 2003" are skipped by this empty branch.
		If SiteVersion = "SMS 2003" Then	' Only Configuration Manager 2007 or greater has SHV functionality
		Else

		If CheckDebug.Checked = True Then
		Trace.WriteLine("Start adding SHV to Visio : " & My.Computer.Clock.LocalTime)
		ListBox1.Items.Add("Start adding SHV to Visio : " & My.Computer.Clock.LocalTime)
		End If

		' vLayer has to hold the SHV layer before the loop, because each server shape is added to
		' vLayer.
		vLayer = vExistingLayers.ItemU("SHV")

		If CheckDebug.Checked = True Then
		Trace.WriteLine("Adding SHV Visio Layer : " & My.Computer.Clock.LocalTime)
		ListBox1.Items.Add("Adding SHV Visio Layer : " & My.Computer.Clock.LocalTime)
		End If

		Dim query As String = Nothing
		Dim myResult As IResultObject
		Dim ResourceType As String = Nothing
		Dim ResourceSiteCode As String = Nothing
		Dim ResourceServerName As String = Nothing

		' *** Find SHV ***
			Trace.WriteLine("Searching for System Health Validator Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
			ListBox1.Items.Add("Searching for System Health Validator Point : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
			' The same escaping order as in DrawBDP is used, and the match is on the exact role
			' name string.
			query = "SELECT * FROM sms_systemresourcelist WHERE SiteCode='" & Replace(Replace(SiteCode, "\", "\\"), "'", "\'") & "' AND RoleName='SMS System Health Validator'"

                        ' *** Query the provider ****
			myResult = connection.QueryProcessor.ExecuteQuery(query)			' WQL query against the ConfigMgr instance.

				' *** Display property values for each instance of the class.
				For Each myObject As IResultObject In myResult
					ResourceType = myObject("ResourceType").StringValue.ToString()
					ResourceSiteCode = myObject("SiteCode").StringValue.ToString()
					ResourceServerName = myObject("ServerName").StringValue.ToString()

					' An empty server name counts as Nothing here too, so that row is logged as
					' not found and gets no shape.
					If ResourceServerName = Nothing Then
					Trace.WriteLine("No SHV found : " & My.Computer.Clock.LocalTime)
					ListBox1.Items.Add("No SHV found : " & My.Computer.Clock.LocalTime)
					Else
					' *** Select SHV icon ***
					vFlowChartMaster = vStencil.Masters.Item("System Health Validator Point")

					' *** Insert into shapes into specific layers ***
					vServerShape = vApp.ActivePage.Drop(vFlowChartMaster, Int(dblXLocation * Rnd() + 1), Int(dblYLocation * Rnd() + 1))
					' The position uses the same random range as the BDP shapes, from 1 up to
					' Int(dblXLocation) and Int(dblYLocation).
					vLayer.Add(vServerShape, preserveMembers)

					If CheckDebug.Checked = True Then
					Trace.WriteLine("Adding SHV Shape to Visio : " & My.Computer.Clock.LocalTime)
					ListBox1.Items.Add("Adding SHV Shape to Visio : " & My.Computer.Clock.LocalTime)
					End If

					' *** Name shape with server name ***
					vServerShape.Text = "SHV" & Environment.NewLine & ResourceServerName.ToUpper

					' *** Assign connector type ***
					vConnectorMaster = vStencil.Masters.Item("Dynamic Connector")

					' *** Drop the connector in a temporary spot so OK to stack up at 0,0 ***
					vConnector = vApp.ActivePage.Drop(vConnectorMaster, 0, 0)
			
					' *** Temporarily add connector to the Connector layer
					vLayer = vExistingLayers.ItemU("Connector")
					vLayer.Add(vConnector, preserveMembers)
					' Taking the connector out of the Connector layer leaves it only in the SHV
					' layer, so hiding SHV hides these links as well.
					vLayer.Remove(vConnector, 0)
      			
					' vLayer is pointed back at the SHV layer so the next pass adds its server
					' shape there and not to the Connector layer.
					vLayer = vExistingLayers.ItemU("SHV")
					' *** Add connector to specific layer so can show or hide group connections ***
					vLayer.Add(vConnector, preserveMembers)
				
					' *** Connect Standalone sites ***
					vBeginCell = vConnector.Cells("BeginX")
					' vFromShape(SiteCount) must already be the current site's shape for the
					' connector to start at the right place.
					vBeginCell.GlueTo(vFromShape(SiteCount).Cells("AlignCenter"))
					vEndCell = vConnector.Cells("EndX")
					vEndCell.GlueTo(vServerShape.Cells("AlignCenter"))

					' *** Send to back so don't hide included shapes ***
					vConnector.SendToBack()
					If CheckDebug.Checked = True Then
					Trace.WriteLine("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
					ListBox1.Items.Add("Adding Connector to Visio : " & My.Computer.Clock.LocalTime)
					End If

					Trace.WriteLine("Added System Health Validator Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
					ListBox1.Items.Add("Added System Health Validator Point to Visio : " & SiteServer.ToUpper & ": " & My.Computer.Clock.LocalTime)
					' The newest log line is selected to keep it visible, and DoEvents keeps the
					' window responsive during the loop.
					ListBox1.SetSelected( (ListBox1.Items.Count - 1), True)
					Application.DoEvents()
				End If

				' ************************************
				' END FOR EACH SHV COLLECTION			'
				' ************************************

                	Next
		End If
		' This closing debug line runs whenever CheckSHV is ticked, even when the version check
		' skipped the query.
		If CheckDebug.Checked = True Then
		Trace.WriteLine("Ending adding SHV to Visio : " & My.Computer.Clock.LocalTime)
		ListBox1.Items.Add("Ending adding SHV to Visio : " & My.Computer.Clock.LocalTime)
		End If
	End If
Catch MyErrorNow As Exception
    'An error Occured
	Trace.WriteLine("Error Source  = " & MyErrorNow.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(MyErrorNow.InnerException Is Nothing, "", MyErrorNow.InnerException.Message) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
	ListBox1.Items.Add("Error Source  = " & MyErrorNow.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(MyErrorNow.InnerException Is Nothing, "", MyErrorNow.InnerException.ToString()) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime)
    ' The Trace line shows only the inner exception's message, while the list and message box show
    ' its full ToString text; the box title is Version.
    MsgBox("Error Source  = " & MyErrorNow.Message & ControlChars.NewLine & ControlChars.NewLine & "Error Message = " & If(MyErrorNow.InnerException Is Nothing, "", MyErrorNow.InnerException.ToString()) & ControlChars.NewLine & ControlChars.NewLine & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version) 
End Try
	End Sub

End Class
