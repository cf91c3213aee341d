' Runs the whole diagram job on the background worker thread. It opens a trace log, connects to
' the server named in txtServer, starts Visio with a blank document and the stencil at
' TEMPLATEPATH, and creates one layer per ticked role. It then drops a shape for the site whose
' ReportingSiteCode is empty, calls the Draw method of each ticked role for that site, and hands
' the child sites to LevelSite before Regroup arranges the page. Form fields such as connection,
' vLayer, vFromShape, SiteCount, dblYLocation and StopDrawing carry state between these steps and
' the methods they call. The form's choices are stored in My.Settings, the drawing is saved and
' Visio quits; the Finally block always ends by closing the form.
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine
Imports System.ComponentModel
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

#Region "Private Subs"


    ''' <summary>
    ''' Every step runs inside one Try, and their order matters: the layers must exist before any
    ''' role is drawn, and vLayer must point at the Site layer before the top shape is added. An
    ''' exception anywhere jumps straight to Catch, which skips storing settings and saving the
    ''' document. The Finally block runs on every path, including the missing-template jump to
    ''' Leave.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try

            'To write trace output to the console, specify that the Console.Out stream be used.
            Debug.Listeners.Add(New TextWriterTraceListener(Console.Out))
            ' AutoFlush writes each Debug line to the console at once instead of holding it in a
            ' buffer.
            Debug.AutoFlush = True
            Debug.Indent()


            Debug.WriteLine("Start")
            ' Open the Trace log file
            Dim tracer As System.IO.Stream = Nothing
            ' The log name is the application title plus ".log", a relative path, so it resolves
            ' against the current working directory. An existing log is opened in Append mode, so
            ' lines from earlier runs are kept and each run adds after them.
            If System.IO.File.Exists(My.Application.Info.Title + ".log") Then
                tracer = System.IO.File.Open(My.Application.Info.Title + ".log", System.IO.FileMode.Append)
            Else
                tracer = System.IO.File.Create(My.Application.Info.Title + ".log")
            End If
            ' Create a TextWriterTraceListener that writes to the log file.
            Dim trcWriter As New System.Diagnostics.TextWriterTraceListener(tracer)

            ' Add the TextWriterTraceListener to the Listeners collection.
            System.Diagnostics.Trace.Listeners.Add(trcWriter)

            ' With AutoFlush on, every Trace line reaches the log file as soon as it is written,
            ' so the file still holds the steps up to a failure when the Catch block runs.
            Trace.AutoFlush = True
            Trace.WriteLine("")
            Trace.WriteLine("Start: " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Start: " & My.Computer.Clock.LocalTime)

            ' Each milestone goes to both the trace log and ListBox1, with the local time
            ' attached, so the file and the on-screen list show the same progress.
            Trace.WriteLine("Connecting to " & txtServer.Text & ": " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Connecting to " & txtServer.Text & ": " & My.Computer.Clock.LocalTime)


            ' The connection returned here is kept in the form field connection, and both WQL
            ' queries in this method run through its QueryProcessor.
            connection = ConnectToSMS(txtServer.Text, txtUser.Text, txtPassword.Text)

            Trace.WriteLine("Connected to " & txtServer.Text & ": " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Connected to " & txtServer.Text & ": " & My.Computer.Clock.LocalTime)
            ' DoEvents lets the form process pending messages so the list box can repaint between
            ' long steps.
            Application.DoEvents()

            If CheckDebug.Checked = True Then
                Trace.WriteLine("Prepping Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Prepping Visio : " & My.Computer.Clock.LocalTime)
            End If
            ' When CheckVisio is unchecked, Visio runs as an InvisibleAppClass instance, so the
            ' whole drawing is built without a window. When it is checked, a normal
            ' ApplicationClass instance is used.
            If CheckVisio.Checked = False Then
                vApp = New Microsoft.Office.Interop.Visio.InvisibleAppClass()
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Visio configured to be invisible : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Visio configured to be invisible : " & My.Computer.Clock.LocalTime)
                End If
            Else
                vApp = New Microsoft.Office.Interop.Visio.ApplicationClass()
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Visio configured to be visible : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Visio configured to be visible : " & My.Computer.Clock.LocalTime)
                End If
            End If
            ' Documents.Add with an empty name creates a new blank drawing. Its first page later
            ' gets the layers, the shapes and the page name.
            vDoc = vApp.Documents.Add("")
            If CheckDebug.Checked = True Then
                Trace.WriteLine("Adding Visio Document : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Adding Visio Document : " & My.Computer.Clock.LocalTime)
            End If
            'Check to see if template exists
            If My.Computer.FileSystem.FileExists(TEMPLATEPATH) = True Then
                ' The stencil is opened docked, and vStencil is the only source of the masters
                ' chosen below. Without it no site shape can be dropped.
                vStencil = vApp.Documents.OpenEx(TEMPLATEPATH, Microsoft.Office.Interop.Visio.VisOpenSaveArgs.visOpenDocked)
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Adding Visio Stencil : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Adding Visio Stencil : " & My.Computer.Clock.LocalTime)
                End If
            Else
                ' If the template is missing, the error is logged, added to the list and shown in
                ' a message box. GoTo Leave then skips all layer creation and drawing, but
                ' settings are still stored and the blank document is still saved and closed.
                Trace.WriteLine("Error Source  = CMMap.vss " & vbCrLf & vbCrLf & "Error Message = File could not be opened " & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Error Source  = CMMap.vss " & vbCrLf & vbCrLf & "Error Message = File could not be opened " & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
                MsgBox("Error Source  = CMMap.vss " & vbCrLf & vbCrLf & "Error Message = File could not be opened " & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
                GoTo Leave
            End If

            If CheckDebug.Checked = True Then
                Trace.WriteLine("Adding Visio Layers : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Adding Visio Layers : " & My.Computer.Clock.LocalTime)
            End If
            ' StopDrawing gates each drawing phase. If it is already True when the worker starts,
            ' layers, the top site, child sites and Regroup are all skipped, yet the save steps
            ' after Leave still run.
            If StopDrawing = False Then

                ' A layer is created for each role whose check box is ticked. These are the same
                ' conditions that decide later which Draw method runs. vLayer is overwritten by
                ' every Add, so until it is reset below it only holds the last layer created.
                vExistingLayers = vDoc.Pages.Item(1).Layers
                vLayer = vExistingLayers.Add("Site")
                If CheckSQL.Checked = True Then
                    vLayer = vExistingLayers.Add("SQL")
                    Application.DoEvents()
                End If
                If CheckACWSP.Checked = True Then
                    vLayer = vExistingLayers.Add("ACWSP")
                    Application.DoEvents()
                End If
                If CheckACWP.Checked = True Then
                    vLayer = vExistingLayers.Add("ACWP")
                    Application.DoEvents()
                End If
                If CheckAIS.Checked = True Then
                    vLayer = vExistingLayers.Add("AIS")
                    Application.DoEvents()
                End If
                If CheckCRP.Checked = True Then
                    vLayer = vExistingLayers.Add("CRP")
                    Application.DoEvents()
                End If
                If CheckCAP.Checked = True Then
                    vLayer = vExistingLayers.Add("CAP")
                    Application.DoEvents()
                End If
                If CheckDP.Checked = True Then
                    vLayer = vExistingLayers.Add("DP")
                    Application.DoEvents()
                End If
                If CheckCDP.Checked = True Then
                    vLayer = vExistingLayers.Add("CDP")
                    Application.DoEvents()
                End If
                If CheckBDP.Checked = True Then
                    vLayer = vExistingLayers.Add("BDP")
                    Application.DoEvents()
                End If
                If CheckPDP.Checked = True Then
                    vLayer = vExistingLayers.Add("PDP")
                    Application.DoEvents()
                End If
                If CheckXDP.Checked = True Then
                    vLayer = vExistingLayers.Add("XDP")
                    Application.DoEvents()
                End If
                If CheckMDP.Checked = True Then
                    vLayer = vExistingLayers.Add("MDP")
                    Application.DoEvents()
                End If
                If CheckEPPP.Checked = True Then
                    vLayer = vExistingLayers.Add("EPPP")
                    Application.DoEvents()
                End If
                If CheckEP.Checked = True Then
                    vLayer = vExistingLayers.Add("EP")
                    Application.DoEvents()
                End If
                If CheckEPP.Checked = True Then
                    vLayer = vExistingLayers.Add("EPP")
                    Application.DoEvents()
                End If
                If CheckFSP.Checked = True Then
                    vLayer = vExistingLayers.Add("FSP")
                    Application.DoEvents()
                End If
                If CheckFEPRC.Checked = True Then
                    vLayer = vExistingLayers.Add("FEPRC")
                    Application.DoEvents()
                End If
                If CheckFEPRS.Checked = True Then
                    vLayer = vExistingLayers.Add("FEPRS")
                    Application.DoEvents()
                End If
                If CheckFEPDW.Checked = True Then
                    vLayer = vExistingLayers.Add("FEPDW")
                    Application.DoEvents()
                End If
                If CheckMP.Checked = True Then
                    vLayer = vExistingLayers.Add("MP")
                    Application.DoEvents()
                End If
                If CheckDMP.Checked = True Then
                    vLayer = vExistingLayers.Add("DMP")
                    Application.DoEvents()
                End If
                If CheckOOB.Checked = True Then
                    vLayer = vExistingLayers.Add("OOB")
                    Application.DoEvents()
                End If
                If CheckPSP.Checked = True Then
                    vLayer = vExistingLayers.Add("PSP")
                    Application.DoEvents()
                End If
                If CheckRP.Checked = True Then
                    vLayer = vExistingLayers.Add("RP")
                    Application.DoEvents()
                End If
                If CheckRS.Checked = True Then
                    vLayer = vExistingLayers.Add("RS")
                    Application.DoEvents()
                End If
                If CheckSLP.Checked = True Then
                    vLayer = vExistingLayers.Add("SLP")
                    Application.DoEvents()
                End If
                If CheckSUP.Checked = True Then
                    vLayer = vExistingLayers.Add("SUP")
                    Application.DoEvents()
                End If
                If CheckSMP.Checked = True Then
                    vLayer = vExistingLayers.Add("SMP")
                    Application.DoEvents()
                End If
                If CheckSHV.Checked = True Then
                    vLayer = vExistingLayers.Add("SHV")
                    Application.DoEvents()
                End If
                ' ItemU looks the layer up by its universal name. This makes vLayer point at the
                ' Site layer again, so the top site shape added at vLayer.Add goes on that layer
                ' and not on the last role layer.
                vLayer = vExistingLayers.ItemU("Site")
                Application.DoEvents()
            End If

            If CheckDebug.Checked = True Then
                Trace.WriteLine("Getting Top Site : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Getting Top Site : " & My.Computer.Clock.LocalTime)
            End If

            If StopDrawing = False Then
                ' The filter ReportingSiteCode='' selects the sites that report to no other site.
                ' The result sets TopSiteCode, which LevelSite starts from.
                Dim wql As String = "SELECT * FROM SMS_Site where ReportingSiteCode=''"
                Dim TopSites As IResultObject = connection.QueryProcessor.ExecuteQuery(wql)

                ' If the query returns more than one row, this loop keeps the last SiteCode in
                ' TopSiteCode and FirstSite, while the loop below keeps only the first row. The two
                ' can differ, and LevelSite is started from TopSiteCode, not from siteCode.
                For Each TopSite As IResultObject In TopSites
                    TopSiteCode = TopSite("SiteCode").StringValue.ToString
                    FirstSite = TopSiteCode
                Next

                Debug.WriteLine("Site: " & TopSiteCode)

                Dim siteCode As String
                Dim componentServer As String
                Dim reportingSite As String
                Dim SiteName As String
                Dim SiteVersion As String
                Dim siteType As Integer

                ' These start as Nothing. If the query returns no rows they stay that way, so
                ' SiteVersion.StartsWith throws and control passes to Catch. Because siteType is
                ' an Integer, assigning Nothing gives it 0.
                siteCode = Nothing
                componentServer = Nothing
                reportingSite = Nothing
                SiteName = Nothing
                siteType = Nothing
                SiteVersion = Nothing

                wql = "SELECT * FROM SMS_Site where ReportingSiteCode=''"
                ' The same query runs a second time. The loop below copies only the first row's
                ' values and then leaves through Exit For.
                Dim resultOfQuery As IResultObject = connection.QueryProcessor.ExecuteQuery(wql)

                For Each obj As IResultObject In resultOfQuery
                    siteCode = obj("SiteCode").StringValue.ToString
                    ' Type arrives as a string and is converted to Integer on assignment. For
                    ' example, "2" becomes 2, which selects the Primary branch below.
                    siteType = obj("Type").StringValue.ToString
                    componentServer = obj("ServerName").StringValue.ToString
                    reportingSite = obj("ReportingSiteCode").StringValue.ToString
                    SiteName = obj("SiteName").StringValue.ToString
                    SiteVersion = obj("Version").StringValue.ToString
                    If CheckDebug.Checked = True Then
                        Trace.WriteLine("Site Code queried = " & siteCode & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Site Code queried = " & siteCode & ": " & My.Computer.Clock.LocalTime)
                        Trace.WriteLine("Site Type queried = " & siteType & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Site Type queried = " & siteType & ": " & My.Computer.Clock.LocalTime)
                        Trace.WriteLine("Server Name queried = " & componentServer & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Server Name queried = " & componentServer & ": " & My.Computer.Clock.LocalTime)
                        Trace.WriteLine("Reporting Site Code queried = " & reportingSite & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Reporting Site Code queried = " & reportingSite & ": " & My.Computer.Clock.LocalTime)
                        Trace.WriteLine("Site Name queried = " & SiteName & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Site Name queried = " & SiteName & ": " & My.Computer.Clock.LocalTime)
                        Trace.WriteLine("Version queried = " & SiteVersion & ": " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Version queried = " & SiteVersion & ": " & My.Computer.Clock.LocalTime)
                    End If
                    Exit For
                Next

                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Get Resource Count : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Get Resource Count : " & My.Computer.Clock.LocalTime)
                End If
                ' The resource count is fetched only when CheckClient is ticked. UserCount is read
                ' later only under the same check, when the shape text is built.
                If CheckClient.Checked = True Then
                    UserCount = GetUserCount(connection, siteCode)
                End If

                ' The version label comes from the first character of the Version string. For
                ' example, "5.x" gives "SCCM 2012" and "4.x" gives "SCCM 2007". Any other start,
                ' such as "3" or "6", falls through to "SMS 2003".
                If SiteVersion.StartsWith("5") = True Then
                    strSiteVersion = "SCCM 2012"
                Else
                    If SiteVersion.StartsWith("4") = True Then
                        strSiteVersion = "SCCM 2007"
                    Else
                        strSiteVersion = "SMS 2003"
                    End If
                End If
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Site Version queried = " & strSiteVersion & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Site Version queried = " & strSiteVersion & ": " & My.Computer.Clock.LocalTime)
                End If
                ' Only types 4, 2 and 1 are logged here. Any other siteType value adds no line to
                ' the log or the list.
                If siteType = 4 Then
                    Trace.WriteLine("Added CAS Site: " & siteCode.ToUpper & ", " & componentServer.ToUpper & " to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Added CAS Site: " & siteCode.ToUpper & ", " & componentServer.ToUpper & " to Visio : " & My.Computer.Clock.LocalTime)
                    ' Selecting the newest item keeps the end of ListBox1 in view as lines are
                    ' added.
                    ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                    Application.DoEvents()
                Else
                    If siteType = 2 Then
                        Trace.WriteLine("Added Primary Site: " & siteCode.ToUpper & ", " & componentServer.ToUpper & " to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.Items.Add("Added Primary Site: " & siteCode.ToUpper & ", " & componentServer.ToUpper & " to Visio : " & My.Computer.Clock.LocalTime)
                        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                        Application.DoEvents()
                    Else
                        If siteType = 1 Then
                            Trace.WriteLine("Added Secondary Site: " & siteCode & ", " & componentServer & " to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.Items.Add("Added Secondary Site: " & siteCode & ", " & componentServer & " to Visio : " & My.Computer.Clock.LocalTime)
                            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                            Application.DoEvents()
                        End If
                    End If
                End If
                ' Master choice follows siteType first and then the version label. Types 4 and 2
                ' use the same Primary masters, and type 1 uses the Secondary ones. For example,
                ' type 2 with "SCCM 2007" picks "CM 2007 Primary Main". Any other type leaves
                ' vFlowChartMaster holding whatever it held before.
                If siteType = 4 Then
                    If strSiteVersion = "SCCM 2012" Then
                        vFlowChartMaster = vStencil.Masters.Item("CM 2012 Primary Main")
                    Else
                        If strSiteVersion = "SCCM 2007" Then
                            vFlowChartMaster = vStencil.Masters.Item("CM 2007 Primary Main")
                        Else
                            vFlowChartMaster = vStencil.Masters.Item("SMS 2003 Primary Site Main")
                        End If
                    End If
                Else
                    If siteType = 2 Then
                        If strSiteVersion = "SCCM 2012" Then
                            vFlowChartMaster = vStencil.Masters.Item("CM 2012 Primary Main")
                        Else
                            If strSiteVersion = "SCCM 2007" Then
                                vFlowChartMaster = vStencil.Masters.Item("CM 2007 Primary Main")
                            Else
                                vFlowChartMaster = vStencil.Masters.Item("SMS 2003 Primary Site Main")
                            End If
                        End If
                    Else
                        If siteType = 1 Then
                            If strSiteVersion = "SCCM 2012" Then
                                vFlowChartMaster = vStencil.Masters.Item("CM 2012 Secondary Main")
                            Else
                                If strSiteVersion = "SCCM 2007" Then
                                    vFlowChartMaster = vStencil.Masters.Item("CM 2007 Secondary Main")
                                Else
                                    vFlowChartMaster = vStencil.Masters.Item("SMS 2003 Secondary Site Main")
                                End If
                            End If
                        End If
                    End If
                End If
                If CheckDebug.Checked = True Then
                    ' Reading vFlowChartMaster.Name here requires a master to have been chosen
                    ' above.
                    Trace.WriteLine("Visio Stencil selected = " & vFlowChartMaster.Name & ": " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Visio Stencil selected = " & vFlowChartMaster.Name & ": " & My.Computer.Clock.LocalTime)
                End If

                ' The top site shape is dropped on the active page at the current dblXLocation and
                ' dblYLocation, then added to the Site layer that vLayer holds. preserveMembers is
                ' passed as the second argument of Layer.Add.
                vToShape = vApp.ActivePage.Drop(vFlowChartMaster, dblXLocation, dblYLocation)
                vLayer.Add(vToShape, preserveMembers)
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Adding Site Layer to Visio : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Adding Site Layer to Visio : " & My.Computer.Clock.LocalTime)
                End If
                If CheckClient.Checked = True Then
                    ' The shape text begins with five empty lines, followed by the site code,
                    ' server name and version label on separate lines. The "Total Resources" line
                    ' is added only when client counting is on.
                    vToShape.Text = (Environment.NewLine & Environment.NewLine & Environment.NewLine & Environment.NewLine & Environment.NewLine & siteCode & Environment.NewLine & componentServer & Environment.NewLine & strSiteVersion & Environment.NewLine & "Total Resources = " & UserCount.ToString)
                Else
                    vToShape.Text = (Environment.NewLine & Environment.NewLine & Environment.NewLine & Environment.NewLine & Environment.NewLine & siteCode & Environment.NewLine & componentServer & Environment.NewLine & strSiteVersion)
                End If
                ' ReDim Preserve keeps the existing shapes and sets the upper bound to SiteCount +
                ' 5, so index SiteCount is always in range. For example, with SiteCount = 0 the
                ' array gets indices 0 to 5 and the top site shape is stored at 0.
                ReDim Preserve vFromShape(SiteCount + 5)
                vFromShape(SiteCount) = vToShape
                ' After the shape is stored in vFromShape(SiteCount), vToShape is cleared, so the
                ' next drop starts from an empty reference.
                vToShape = Nothing
                ' The next drop position moves 3 units down the page. For example, a dblYLocation
                ' of 11 becomes 8 for the shapes drawn after the top site.
                dblYLocation = (dblYLocation - 3)
                ' The first page of the new drawing is renamed so the saved file shows "CM/SMS
                ' Hierarchy" as its page title.
                vDoc.Pages.Item(1).Name = "CM/SMS Hierarchy"
                Trace.WriteLine("Added Site: " & siteCode & " , " & componentServer & " to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Added Site: " & siteCode & " , " & componentServer & " to Visio : " & My.Computer.Clock.LocalTime)
                ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                Application.DoEvents()
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Drawing Site Server Components : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Drawing Site Server Components : " & My.Computer.Clock.LocalTime)
                End If
                'Add Server Components

                If CheckSQL.Checked = True Then
                    ' Each ticked role is drawn for the top site in the same order its layer was
                    ' created. Every Draw call receives the same six values read from the first
                    ' row of the site query.
                    DrawSQL(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckACWSP.Checked = True Then
                    DrawACWSP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckACWP.Checked = True Then
                    DrawACWP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckAIS.Checked = True Then
                    DrawAIS(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckCRP.Checked = True Then
                    DrawCRP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckCAP.Checked = True Then
                    DrawCAP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckDP.Checked = True Then
                    DrawDP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckCDP.Checked = True Then
                    DrawCDP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckBDP.Checked = True Then
                    DrawBDP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckPDP.Checked = True Then
                    DrawPDP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckXDP.Checked = True Then
                    DrawXDP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckMDP.Checked = True Then
                    DrawMDP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckEPPP.Checked = True Then
                    DrawEPPP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckEP.Checked = True Then
                    DrawEP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckEPP.Checked = True Then
                    DrawEPP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckFSP.Checked = True Then
                    DrawFSP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckFEPRC.Checked = True Then
                    DrawFEPRC(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckFEPRS.Checked = True Then
                    DrawFEPRS(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckFEPDW.Checked = True Then
                    DrawFEPDW(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckMP.Checked = True Then
                    DrawMP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckDMP.Checked = True Then
                    DrawDMP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckOOB.Checked = True Then
                    DrawOOB(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckPSP.Checked = True Then
                    DrawPSP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckRP.Checked = True Then
                    DrawRP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckRS.Checked = True Then
                    DrawRS(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckSLP.Checked = True Then
                    DrawSLP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckSUP.Checked = True Then
                    DrawSUP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckSMP.Checked = True Then
                    DrawSMP(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If
                If CheckSHV.Checked = True Then
                    DrawSHV(siteCode, siteType, componentServer, reportingSite, SiteName, strSiteVersion)
                    Application.DoEvents()
                End If

                'Draw any sub sites of this site
                If CheckDebug.Checked = True Then
                    Trace.WriteLine("Drawing Sub Sites : " & My.Computer.Clock.LocalTime)
                    ListBox1.Items.Add("Drawing Sub Site : " & My.Computer.Clock.LocalTime)
                End If

                ' Child sites start at level 1 under TopSiteCode, after all role shapes of the top
                ' site are on the page.
                LevelSite(TopSiteCode, 1)
                Application.DoEvents()
            End If
            If CheckDebug.Checked = True Then
                Trace.WriteLine("Regrouping Visio Objects : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Regrouping Visio Objects : " & My.Computer.Clock.LocalTime)
            End If
            ' Regroup runs only when drawing has not been stopped, and only after LevelSite has
            ' placed all child sites.
            If StopDrawing = False Then Regroup()
' Normal flow reaches this label, and so does the jump taken when the stencil file is missing.
Leave:
            If CheckDebug.Checked = True Then
                Trace.WriteLine("Storing Settings : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Storing Settings : " & My.Computer.Clock.LocalTime)
            End If
            ' The server, user, location and name fields are stored in My.Settings, but the
            ' password box is not.
            My.Settings.SiteServer = txtServer.Text
            My.Settings.User = txtUser.Text
            My.Settings.Location = TxtLocation.Text
            My.Settings.Name = TxtName.Text


            ' Each layout radio button is stored as its own Boolean setting, Radio1 to Radio6, in
            ' the order they are listed here.
            My.Settings.Radio1 = RadialCenter.Checked
            My.Settings.Radio2 = RadialCurved.Checked
            My.Settings.Radio3 = FlowChartOrg.Checked
            My.Settings.Radio4 = FlowChartAngle.Checked
            My.Settings.Radio5 = CircularSimple.Checked
            My.Settings.Radio6 = CircularAngle.Checked

            ' Each role check box is stored under a setting of the same short name, except SQL,
            ' which is stored under SQLServer.
            My.Settings.AIS = CheckAIS.Checked
            My.Settings.BDP = CheckBDP.Checked
            My.Settings.CAP = CheckCAP.Checked
            My.Settings.ClientCount = CheckClient.Checked
            My.Settings.DMP = CheckDMP.Checked
            My.Settings.DP = CheckDP.Checked
            My.Settings.FSP = CheckFSP.Checked
            My.Settings.MP = CheckMP.Checked
            My.Settings.OOB = CheckOOB.Checked
            My.Settings.PSP = CheckPSP.Checked
            My.Settings.RP = CheckRP.Checked
            My.Settings.RS = CheckRS.Checked
            My.Settings.SLP = CheckSLP.Checked
            My.Settings.SUP = CheckSUP.Checked
            My.Settings.SQLServer = CheckSQL.Checked
            My.Settings.SMP = CheckSMP.Checked
            My.Settings.SHV = CheckSHV.Checked
            My.Settings.FEPRC = CheckFEPRC.Checked
            My.Settings.FEPRS = CheckFEPRS.Checked
            My.Settings.FEPDW = CheckFEPDW.Checked
            My.Settings.VisioVisible = CheckVisio.Checked
            My.Settings.VisioOpen = CheckVisioOpen.Checked
            My.Settings.ClientCount = CheckClient.Checked
            My.Settings.Debug = CheckDebug.Checked

            ' StopDrawing is set to True once every drawing phase is over. Any later test of the
            ' flag sees the run as finished.
            StopDrawing = True


            If CheckDebug.Checked = True Then
                Trace.WriteLine("Saving Visio Document : " & My.Computer.Clock.LocalTime)
                ListBox1.Items.Add("Saving Visio Document : " & My.Computer.Clock.LocalTime)
            End If
            ' The path is formed by plain concatenation, so SAVEFILELOCATION must already end with
            ' a path separator for the file to land inside that folder.
            vDoc.SaveAs(SAVEFILELOCATION & SAVEFILENAME)
            vDoc.Close()
            ' The instance used for drawing is shut down after the save. If CheckVisioOpen is
            ' ticked, a new visible instance opens the saved file for the user.
            vApp.Quit()
            If CheckVisioOpen.Checked = True Then
                vApp = New Microsoft.Office.Interop.Visio.ApplicationClass()
                vDoc = vApp.Documents.Open(SAVEFILELOCATION & SAVEFILENAME)
            End If
            ' The form's references to the Visio objects are dropped before GC.Collect runs, so
            ' those objects can be collected.
            vDoc = Nothing
            vApp = Nothing
            GC.Collect()
        Catch ex As Exception
            ' The "Error Source" label holds ex.Message. The log records only the inner
            ' exception's Message, while the list box and message box show the inner exception's
            ' full ToString.
            Trace.WriteLine("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)
            MsgBox("Error Source  = " & ex.Message & vbCrLf & vbCrLf & "Error Message = " & If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        Finally
            ' Finally runs on success, after the missing-template jump and after an exception
            ' alike. It always shows the completion box, sets DialogResult to Cancel and closes
            ' the form.
            Trace.WriteLine("Finished : " & My.Computer.Clock.LocalTime)
            ListBox1.Items.Add("Finished : " & My.Computer.Clock.LocalTime)
            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
            MsgBox("PROCESS COMPLETED", MsgBoxStyle.Information, Version)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Try

    End Sub

#End Region
End Class
