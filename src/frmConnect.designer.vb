<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnect))
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.TxtLocation = New System.Windows.Forms.TextBox()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.FlowChartOrg = New System.Windows.Forms.RadioButton()
        Me.RadialCurved = New System.Windows.Forms.RadioButton()
        Me.FlowChartAngle = New System.Windows.Forms.RadioButton()
        Me.RadialCenter = New System.Windows.Forms.RadioButton()
        Me.CircularSimple = New System.Windows.Forms.RadioButton()
        Me.CircularAngle = New System.Windows.Forms.RadioButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.SMS2003Template = New System.Windows.Forms.Button()
        Me.CM2007Template = New System.Windows.Forms.Button()
        Me.CM2012Template = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CheckCRP = New System.Windows.Forms.CheckBox()
        Me.CheckACWP = New System.Windows.Forms.CheckBox()
        Me.CheckACWSP = New System.Windows.Forms.CheckBox()
        Me.CheckFEPRC = New System.Windows.Forms.CheckBox()
        Me.CheckRS = New System.Windows.Forms.CheckBox()
        Me.CheckOOB = New System.Windows.Forms.CheckBox()
        Me.CheckAIS = New System.Windows.Forms.CheckBox()
        Me.CheckFEPDW = New System.Windows.Forms.CheckBox()
        Me.CheckFEPRS = New System.Windows.Forms.CheckBox()
        Me.CheckEPP = New System.Windows.Forms.CheckBox()
        Me.CheckEP = New System.Windows.Forms.CheckBox()
        Me.CheckEPPP = New System.Windows.Forms.CheckBox()
        Me.CheckMDP = New System.Windows.Forms.CheckBox()
        Me.CheckXDP = New System.Windows.Forms.CheckBox()
        Me.CheckPDP = New System.Windows.Forms.CheckBox()
        Me.CheckCDP = New System.Windows.Forms.CheckBox()
        Me.CheckPSP = New System.Windows.Forms.CheckBox()
        Me.CheckBDP = New System.Windows.Forms.CheckBox()
        Me.CheckRP = New System.Windows.Forms.CheckBox()
        Me.CheckDP = New System.Windows.Forms.CheckBox()
        Me.CheckSHV = New System.Windows.Forms.CheckBox()
        Me.CheckDMP = New System.Windows.Forms.CheckBox()
        Me.CheckSMP = New System.Windows.Forms.CheckBox()
        Me.CheckSUP = New System.Windows.Forms.CheckBox()
        Me.CheckFSP = New System.Windows.Forms.CheckBox()
        Me.CheckCAP = New System.Windows.Forms.CheckBox()
        Me.CheckSLP = New System.Windows.Forms.CheckBox()
        Me.CheckMP = New System.Windows.Forms.CheckBox()
        Me.CheckSQL = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckVisioOpen = New System.Windows.Forms.CheckBox()
        Me.CheckVisio = New System.Windows.Forms.CheckBox()
        Me.CheckDebug = New System.Windows.Forms.CheckBox()
        Me.CheckClient = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(475, 66)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ScrollAlwaysVisible = True
        Me.ListBox1.Size = New System.Drawing.Size(764, 693)
        Me.ListBox1.TabIndex = 0
        Me.ListBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ListBox1, "Log of site(s) being queried and components found." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(1037, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(202, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "By John Doe ( john.doe@mapper.example )"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(75, 72)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(345, 20)
        Me.txtPassword.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtPassword, "Enter password." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Password is masked and not preserved." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        '
        'TxtName
        '
        Me.TxtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtName.Location = New System.Drawing.Point(75, 122)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(345, 20)
        Me.TxtName.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TxtName, "Name of Visio document.")
        '
        'TxtLocation
        '
        Me.TxtLocation.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "Location", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TxtLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLocation.Location = New System.Drawing.Point(75, 98)
        Me.TxtLocation.Name = "TxtLocation"
        Me.TxtLocation.Size = New System.Drawing.Size(345, 20)
        Me.TxtLocation.TabIndex = 3
        Me.TxtLocation.Text = My.MySettings.Default.Location
        Me.ToolTip1.SetToolTip(Me.TxtLocation, "Location of Visio document." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If blank it will be CMMap.vsd in the CMMap inst" & _
                "allation directory." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you enter a location this will be preserved until mad" & _
                "e blank and application closed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        '
        'txtServer
        '
        Me.txtServer.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SiteServer", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServer.Location = New System.Drawing.Point(75, 20)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(345, 20)
        Me.txtServer.TabIndex = 0
        Me.txtServer.Text = My.MySettings.Default.SiteServer
        Me.ToolTip1.SetToolTip(Me.txtServer, "SMS/ConfigMgr site server to query." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you enter a server this will be preserved until made" & _
                " blank and application closed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'txtUser
        '
        Me.txtUser.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "User", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUser.Location = New System.Drawing.Point(75, 46)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(345, 20)
        Me.txtUser.TabIndex = 1
        Me.txtUser.Text = My.MySettings.Default.User
        Me.ToolTip1.SetToolTip(Me.txtUser, "User creditals in this format." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "domain\user (example contoso\bob)" & _
                Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you enter creditals this will be preserved " & _
                "until made blank and application closed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'FlowChartOrg
        '
        Me.FlowChartOrg.AutoSize = True
        Me.FlowChartOrg.Checked = My.MySettings.Default.Radio3
        Me.FlowChartOrg.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Radio3", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.FlowChartOrg.Location = New System.Drawing.Point(95, 80)
        Me.FlowChartOrg.Name = "FlowChartOrg"
        Me.FlowChartOrg.Size = New System.Drawing.Size(14, 13)
        Me.FlowChartOrg.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.FlowChartOrg, "Configure Layout of Visio drawing." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        Me.FlowChartOrg.UseVisualStyleBackColor = True
        '
        'RadialCurved
        '
        Me.RadialCurved.AutoSize = True
        Me.RadialCurved.Checked = My.MySettings.Default.Radio2
        Me.RadialCurved.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Radio2", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.RadialCurved.Location = New System.Drawing.Point(95, 55)
        Me.RadialCurved.Name = "RadialCurved"
        Me.RadialCurved.Size = New System.Drawing.Size(14, 13)
        Me.RadialCurved.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.RadialCurved, "Configure Layout of Visio drawing." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        Me.RadialCurved.UseVisualStyleBackColor = True
        '
        'FlowChartAngle
        '
        Me.FlowChartAngle.AutoSize = True
        Me.FlowChartAngle.Checked = My.MySettings.Default.Radio4
        Me.FlowChartAngle.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Radio4", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.FlowChartAngle.Location = New System.Drawing.Point(349, 30)
        Me.FlowChartAngle.Name = "FlowChartAngle"
        Me.FlowChartAngle.Size = New System.Drawing.Size(14, 13)
        Me.FlowChartAngle.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.FlowChartAngle, "Configure Layout of Visio drawing." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        Me.FlowChartAngle.UseVisualStyleBackColor = True
        '
        'RadialCenter
        '
        Me.RadialCenter.AutoSize = True
        Me.RadialCenter.Checked = My.MySettings.Default.Radio1
        Me.RadialCenter.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Radio1", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.RadialCenter.Location = New System.Drawing.Point(95, 30)
        Me.RadialCenter.Name = "RadialCenter"
        Me.RadialCenter.Size = New System.Drawing.Size(14, 13)
        Me.RadialCenter.TabIndex = 7
        Me.RadialCenter.TabStop = True
        Me.ToolTip1.SetToolTip(Me.RadialCenter, "Configure Layout of Visio drawing." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        Me.RadialCenter.UseVisualStyleBackColor = True
        '
        'CircularSimple
        '
        Me.CircularSimple.AutoSize = True
        Me.CircularSimple.Checked = My.MySettings.Default.Radio5
        Me.CircularSimple.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Radio5", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CircularSimple.Location = New System.Drawing.Point(349, 55)
        Me.CircularSimple.Name = "CircularSimple"
        Me.CircularSimple.Size = New System.Drawing.Size(14, 13)
        Me.CircularSimple.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.CircularSimple, "Configure Layout of Visio drawing." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        Me.CircularSimple.UseVisualStyleBackColor = True
        '
        'CircularAngle
        '
        Me.CircularAngle.AutoSize = True
        Me.CircularAngle.Checked = My.MySettings.Default.Radio6
        Me.CircularAngle.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Radio6", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CircularAngle.Location = New System.Drawing.Point(349, 80)
        Me.CircularAngle.Name = "CircularAngle"
        Me.CircularAngle.Size = New System.Drawing.Size(14, 13)
        Me.CircularAngle.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.CircularAngle, "Configure Layout of Visio drawing." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ")
        Me.CircularAngle.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(472, 50)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(37, 13)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Status"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.BackgroundImage = CType(resources.GetObject("ToolStrip1.BackgroundImage"), System.Drawing.Image)
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripSeparator1, Me.ToolStripButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1251, 39)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(61, 36)
        Me.ToolStripButton4.Text = "Exit"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(124, 36)
        Me.ToolStripButton1.Text = "Draw Hierarchy"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(114, 36)
        Me.ToolStripButton2.Text = "Stop Drawing"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(68, 36)
        Me.ToolStripButton3.Text = "Help"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage3.Controls.Add(Me.Label103)
        Me.TabPage3.Controls.Add(Me.Label102)
        Me.TabPage3.Controls.Add(Me.Label101)
        Me.TabPage3.Controls.Add(Me.Label100)
        Me.TabPage3.Controls.Add(Me.Label99)
        Me.TabPage3.Controls.Add(Me.Label98)
        Me.TabPage3.Controls.Add(Me.Label97)
        Me.TabPage3.Controls.Add(Me.Label96)
        Me.TabPage3.Controls.Add(Me.Label95)
        Me.TabPage3.Controls.Add(Me.Label94)
        Me.TabPage3.Controls.Add(Me.Label93)
        Me.TabPage3.Controls.Add(Me.Label92)
        Me.TabPage3.Controls.Add(Me.Label91)
        Me.TabPage3.Controls.Add(Me.Label90)
        Me.TabPage3.Controls.Add(Me.Label89)
        Me.TabPage3.Controls.Add(Me.Label88)
        Me.TabPage3.Controls.Add(Me.Label87)
        Me.TabPage3.Controls.Add(Me.Label86)
        Me.TabPage3.Controls.Add(Me.Label85)
        Me.TabPage3.Controls.Add(Me.Label84)
        Me.TabPage3.Controls.Add(Me.Label83)
        Me.TabPage3.Controls.Add(Me.Label82)
        Me.TabPage3.Controls.Add(Me.Label81)
        Me.TabPage3.Controls.Add(Me.Label80)
        Me.TabPage3.Controls.Add(Me.Label79)
        Me.TabPage3.Controls.Add(Me.Label78)
        Me.TabPage3.Controls.Add(Me.Label77)
        Me.TabPage3.Controls.Add(Me.Label76)
        Me.TabPage3.Controls.Add(Me.Label75)
        Me.TabPage3.Controls.Add(Me.Label74)
        Me.TabPage3.Controls.Add(Me.Label73)
        Me.TabPage3.Controls.Add(Me.Label72)
        Me.TabPage3.Controls.Add(Me.Label71)
        Me.TabPage3.Controls.Add(Me.Label70)
        Me.TabPage3.Controls.Add(Me.Label69)
        Me.TabPage3.Controls.Add(Me.Label68)
        Me.TabPage3.Controls.Add(Me.Label67)
        Me.TabPage3.Controls.Add(Me.Label66)
        Me.TabPage3.Controls.Add(Me.Label65)
        Me.TabPage3.Controls.Add(Me.Label64)
        Me.TabPage3.Controls.Add(Me.Label63)
        Me.TabPage3.Controls.Add(Me.Label62)
        Me.TabPage3.Controls.Add(Me.Label61)
        Me.TabPage3.Controls.Add(Me.Label60)
        Me.TabPage3.Controls.Add(Me.Label59)
        Me.TabPage3.Controls.Add(Me.Label58)
        Me.TabPage3.Controls.Add(Me.Label57)
        Me.TabPage3.Controls.Add(Me.Label56)
        Me.TabPage3.Controls.Add(Me.Label55)
        Me.TabPage3.Controls.Add(Me.Label54)
        Me.TabPage3.Controls.Add(Me.Label53)
        Me.TabPage3.Controls.Add(Me.Label52)
        Me.TabPage3.Controls.Add(Me.Label51)
        Me.TabPage3.Controls.Add(Me.Label50)
        Me.TabPage3.Controls.Add(Me.Label49)
        Me.TabPage3.Controls.Add(Me.Label48)
        Me.TabPage3.Controls.Add(Me.Label47)
        Me.TabPage3.Controls.Add(Me.Label46)
        Me.TabPage3.Controls.Add(Me.Label45)
        Me.TabPage3.Controls.Add(Me.Label44)
        Me.TabPage3.Controls.Add(Me.Label43)
        Me.TabPage3.Controls.Add(Me.Label42)
        Me.TabPage3.Controls.Add(Me.Label41)
        Me.TabPage3.Controls.Add(Me.Label40)
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.TabPage3.Controls.Add(Me.Label38)
        Me.TabPage3.Controls.Add(Me.Label37)
        Me.TabPage3.Controls.Add(Me.Label36)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.Label34)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.Label31)
        Me.TabPage3.Controls.Add(Me.Label30)
        Me.TabPage3.Controls.Add(Me.Label29)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.Label26)
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.SMS2003Template)
        Me.TabPage3.Controls.Add(Me.CM2007Template)
        Me.TabPage3.Controls.Add(Me.CM2012Template)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.CheckCRP)
        Me.TabPage3.Controls.Add(Me.CheckACWP)
        Me.TabPage3.Controls.Add(Me.CheckACWSP)
        Me.TabPage3.Controls.Add(Me.CheckFEPRC)
        Me.TabPage3.Controls.Add(Me.CheckRS)
        Me.TabPage3.Controls.Add(Me.CheckOOB)
        Me.TabPage3.Controls.Add(Me.CheckAIS)
        Me.TabPage3.Controls.Add(Me.CheckFEPDW)
        Me.TabPage3.Controls.Add(Me.CheckFEPRS)
        Me.TabPage3.Controls.Add(Me.CheckEPP)
        Me.TabPage3.Controls.Add(Me.CheckEP)
        Me.TabPage3.Controls.Add(Me.CheckEPPP)
        Me.TabPage3.Controls.Add(Me.CheckMDP)
        Me.TabPage3.Controls.Add(Me.CheckXDP)
        Me.TabPage3.Controls.Add(Me.CheckPDP)
        Me.TabPage3.Controls.Add(Me.CheckCDP)
        Me.TabPage3.Controls.Add(Me.CheckPSP)
        Me.TabPage3.Controls.Add(Me.CheckBDP)
        Me.TabPage3.Controls.Add(Me.CheckRP)
        Me.TabPage3.Controls.Add(Me.CheckDP)
        Me.TabPage3.Controls.Add(Me.CheckSHV)
        Me.TabPage3.Controls.Add(Me.CheckDMP)
        Me.TabPage3.Controls.Add(Me.CheckSMP)
        Me.TabPage3.Controls.Add(Me.CheckSUP)
        Me.TabPage3.Controls.Add(Me.CheckFSP)
        Me.TabPage3.Controls.Add(Me.CheckCAP)
        Me.TabPage3.Controls.Add(Me.CheckSLP)
        Me.TabPage3.Controls.Add(Me.CheckMP)
        Me.TabPage3.Controls.Add(Me.CheckSQL)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(438, 686)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Components"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(381, 671)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(21, 13)
        Me.Label103.TabIndex = 162
        Me.Label103.Text = "No"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(381, 648)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(21, 13)
        Me.Label102.TabIndex = 161
        Me.Label102.Text = "No"
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(381, 625)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(25, 13)
        Me.Label101.TabIndex = 160
        Me.Label101.Text = "Yes"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(381, 602)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(21, 13)
        Me.Label100.TabIndex = 159
        Me.Label100.Text = "No"
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(381, 556)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(21, 13)
        Me.Label99.TabIndex = 158
        Me.Label99.Text = "No"
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(381, 533)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(21, 13)
        Me.Label98.TabIndex = 157
        Me.Label98.Text = "No"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(381, 510)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(21, 13)
        Me.Label97.TabIndex = 156
        Me.Label97.Text = "No"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(381, 487)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(21, 13)
        Me.Label96.TabIndex = 155
        Me.Label96.Text = "No"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(382, 143)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(21, 13)
        Me.Label95.TabIndex = 154
        Me.Label95.Text = "No"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(382, 441)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(21, 13)
        Me.Label94.TabIndex = 153
        Me.Label94.Text = "No"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(382, 418)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(21, 13)
        Me.Label93.TabIndex = 152
        Me.Label93.Text = "No"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(382, 395)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(21, 13)
        Me.Label92.TabIndex = 151
        Me.Label92.Text = "No"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(382, 372)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(21, 13)
        Me.Label91.TabIndex = 150
        Me.Label91.Text = "No"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(382, 326)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(21, 13)
        Me.Label90.TabIndex = 149
        Me.Label90.Text = "No"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(381, 303)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(21, 13)
        Me.Label89.TabIndex = 148
        Me.Label89.Text = "No"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(382, 349)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(21, 13)
        Me.Label88.TabIndex = 147
        Me.Label88.Text = "No"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(381, 234)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(21, 13)
        Me.Label87.TabIndex = 146
        Me.Label87.Text = "No"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(381, 280)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(21, 13)
        Me.Label86.TabIndex = 145
        Me.Label86.Text = "No"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(381, 257)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(21, 13)
        Me.Label85.TabIndex = 144
        Me.Label85.Text = "No"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(382, 188)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(21, 13)
        Me.Label84.TabIndex = 143
        Me.Label84.Text = "No"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(382, 211)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(21, 13)
        Me.Label83.TabIndex = 142
        Me.Label83.Text = "No"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(382, 97)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(21, 13)
        Me.Label82.TabIndex = 141
        Me.Label82.Text = "No"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(382, 75)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(21, 13)
        Me.Label81.TabIndex = 140
        Me.Label81.Text = "No"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(382, 51)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(21, 13)
        Me.Label80.TabIndex = 139
        Me.Label80.Text = "No"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(382, 28)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(21, 13)
        Me.Label79.TabIndex = 138
        Me.Label79.Text = "No"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(381, 579)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(25, 13)
        Me.Label78.TabIndex = 137
        Me.Label78.Text = "Yes"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(382, 464)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(25, 13)
        Me.Label77.TabIndex = 136
        Me.Label77.Text = "Yes"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(382, 120)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(25, 13)
        Me.Label76.TabIndex = 135
        Me.Label76.Text = "Yes"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(316, 326)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(21, 13)
        Me.Label75.TabIndex = 134
        Me.Label75.Text = "No"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(316, 303)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(21, 13)
        Me.Label74.TabIndex = 133
        Me.Label74.Text = "No"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(316, 349)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(21, 13)
        Me.Label73.TabIndex = 132
        Me.Label73.Text = "No"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(316, 236)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(21, 13)
        Me.Label72.TabIndex = 131
        Me.Label72.Text = "No"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(316, 280)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(21, 13)
        Me.Label71.TabIndex = 130
        Me.Label71.Text = "No"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(316, 257)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(21, 13)
        Me.Label70.TabIndex = 129
        Me.Label70.Text = "No"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(316, 211)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(21, 13)
        Me.Label69.TabIndex = 128
        Me.Label69.Text = "No"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(316, 120)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(21, 13)
        Me.Label68.TabIndex = 127
        Me.Label68.Text = "No"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(316, 97)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(21, 13)
        Me.Label67.TabIndex = 126
        Me.Label67.Text = "No"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(316, 51)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(21, 13)
        Me.Label66.TabIndex = 125
        Me.Label66.Text = "No"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(316, 28)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(21, 13)
        Me.Label65.TabIndex = 124
        Me.Label65.Text = "No"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(315, 671)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(25, 13)
        Me.Label64.TabIndex = 123
        Me.Label64.Text = "Yes"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(315, 648)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(25, 13)
        Me.Label63.TabIndex = 122
        Me.Label63.Text = "Yes"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(315, 625)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(25, 13)
        Me.Label62.TabIndex = 121
        Me.Label62.Text = "Yes"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(315, 602)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(25, 13)
        Me.Label61.TabIndex = 120
        Me.Label61.Text = "Yes"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(315, 579)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(25, 13)
        Me.Label60.TabIndex = 119
        Me.Label60.Text = "Yes"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(315, 556)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(25, 13)
        Me.Label59.TabIndex = 118
        Me.Label59.Text = "Yes"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(315, 533)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(25, 13)
        Me.Label58.TabIndex = 117
        Me.Label58.Text = "Yes"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(315, 510)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(25, 13)
        Me.Label57.TabIndex = 116
        Me.Label57.Text = "Yes"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(315, 487)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(25, 13)
        Me.Label56.TabIndex = 115
        Me.Label56.Text = "Yes"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(316, 143)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(25, 13)
        Me.Label55.TabIndex = 114
        Me.Label55.Text = "Yes"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(316, 464)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(25, 13)
        Me.Label54.TabIndex = 113
        Me.Label54.Text = "Yes"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(316, 441)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(25, 13)
        Me.Label53.TabIndex = 112
        Me.Label53.Text = "Yes"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(316, 418)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(25, 13)
        Me.Label52.TabIndex = 111
        Me.Label52.Text = "Yes"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(316, 395)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(25, 13)
        Me.Label51.TabIndex = 110
        Me.Label51.Text = "Yes"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(316, 372)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(25, 13)
        Me.Label50.TabIndex = 109
        Me.Label50.Text = "Yes"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(316, 188)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(25, 13)
        Me.Label49.TabIndex = 108
        Me.Label49.Text = "Yes"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(316, 75)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(25, 13)
        Me.Label48.TabIndex = 107
        Me.Label48.Text = "Yes"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(248, 579)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(21, 13)
        Me.Label47.TabIndex = 106
        Me.Label47.Text = "No"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(248, 533)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(21, 13)
        Me.Label46.TabIndex = 105
        Me.Label46.Text = "No"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(248, 510)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(21, 13)
        Me.Label45.TabIndex = 104
        Me.Label45.Text = "No"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(249, 143)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(21, 13)
        Me.Label44.TabIndex = 103
        Me.Label44.Text = "No"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(249, 441)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(21, 13)
        Me.Label43.TabIndex = 102
        Me.Label43.Text = "No"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(249, 418)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(21, 13)
        Me.Label42.TabIndex = 101
        Me.Label42.Text = "No"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(249, 395)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(21, 13)
        Me.Label41.TabIndex = 100
        Me.Label41.Text = "No"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(248, 671)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(25, 13)
        Me.Label40.TabIndex = 99
        Me.Label40.Text = "Yes"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(248, 648)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(25, 13)
        Me.Label39.TabIndex = 98
        Me.Label39.Text = "Yes"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(248, 625)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(25, 13)
        Me.Label38.TabIndex = 97
        Me.Label38.Text = "Yes"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(248, 602)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(25, 13)
        Me.Label37.TabIndex = 96
        Me.Label37.Text = "Yes"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(248, 556)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(25, 13)
        Me.Label36.TabIndex = 95
        Me.Label36.Text = "Yes"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(248, 487)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(25, 13)
        Me.Label35.TabIndex = 94
        Me.Label35.Text = "Yes"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(249, 464)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(25, 13)
        Me.Label34.TabIndex = 93
        Me.Label34.Text = "Yes"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(249, 372)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(25, 13)
        Me.Label33.TabIndex = 92
        Me.Label33.Text = "Yes"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(249, 326)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(25, 13)
        Me.Label32.TabIndex = 91
        Me.Label32.Text = "Yes"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(249, 303)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(25, 13)
        Me.Label31.TabIndex = 90
        Me.Label31.Text = "Yes"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(249, 349)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(25, 13)
        Me.Label30.TabIndex = 89
        Me.Label30.Text = "Yes"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(249, 234)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(25, 13)
        Me.Label29.TabIndex = 88
        Me.Label29.Text = "Yes"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(249, 280)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(25, 13)
        Me.Label28.TabIndex = 87
        Me.Label28.Text = "Yes"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(249, 257)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(25, 13)
        Me.Label27.TabIndex = 86
        Me.Label27.Text = "Yes"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(249, 188)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(25, 13)
        Me.Label26.TabIndex = 85
        Me.Label26.Text = "Yes"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(249, 211)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(25, 13)
        Me.Label25.TabIndex = 84
        Me.Label25.Text = "Yes"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(382, 166)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(25, 13)
        Me.Label24.TabIndex = 83
        Me.Label24.Text = "Yes"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(316, 166)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(25, 13)
        Me.Label23.TabIndex = 82
        Me.Label23.Text = "Yes"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(249, 166)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(25, 13)
        Me.Label22.TabIndex = 81
        Me.Label22.Text = "Yes"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(249, 120)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(21, 13)
        Me.Label21.TabIndex = 80
        Me.Label21.Text = "No"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(249, 97)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(25, 13)
        Me.Label20.TabIndex = 79
        Me.Label20.Text = "Yes"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(249, 74)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(25, 13)
        Me.Label19.TabIndex = 78
        Me.Label19.Text = "Yes"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(249, 50)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(25, 13)
        Me.Label18.TabIndex = 77
        Me.Label18.Text = "Yes"
        '
        'SMS2003Template
        '
        Me.SMS2003Template.Location = New System.Drawing.Point(365, 3)
        Me.SMS2003Template.Name = "SMS2003Template"
        Me.SMS2003Template.Size = New System.Drawing.Size(67, 23)
        Me.SMS2003Template.TabIndex = 66
        Me.SMS2003Template.Text = "SMS 2003"
        Me.SMS2003Template.UseVisualStyleBackColor = True
        '
        'CM2007Template
        '
        Me.CM2007Template.Location = New System.Drawing.Point(300, 3)
        Me.CM2007Template.Name = "CM2007Template"
        Me.CM2007Template.Size = New System.Drawing.Size(59, 23)
        Me.CM2007Template.TabIndex = 65
        Me.CM2007Template.Text = "CM 2007"
        Me.CM2007Template.UseVisualStyleBackColor = True
        '
        'CM2012Template
        '
        Me.CM2012Template.Location = New System.Drawing.Point(235, 3)
        Me.CM2012Template.Name = "CM2012Template"
        Me.CM2012Template.Size = New System.Drawing.Size(59, 23)
        Me.CM2012Template.TabIndex = 64
        Me.CM2012Template.Text = "CM 2012"
        Me.CM2012Template.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(249, 28)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(25, 13)
        Me.Label13.TabIndex = 60
        Me.Label13.Text = "Yes"
        '
        'CheckCRP
        '
        Me.CheckCRP.AutoSize = True
        Me.CheckCRP.Checked = My.MySettings.Default.CRP
        Me.CheckCRP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCRP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "CRP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckCRP.Location = New System.Drawing.Point(7, 96)
        Me.CheckCRP.Name = "CheckCRP"
        Me.CheckCRP.Size = New System.Drawing.Size(159, 17)
        Me.CheckCRP.TabIndex = 69
        Me.CheckCRP.Text = "Certificate Registration Point"
        Me.CheckCRP.UseVisualStyleBackColor = True
        '
        'CheckACWP
        '
        Me.CheckACWP.AutoSize = True
        Me.CheckACWP.Checked = My.MySettings.Default.ACWP
        Me.CheckACWP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckACWP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ACWP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckACWP.Location = New System.Drawing.Point(7, 50)
        Me.CheckACWP.Name = "CheckACWP"
        Me.CheckACWP.Size = New System.Drawing.Size(188, 17)
        Me.CheckACWP.TabIndex = 68
        Me.CheckACWP.Text = "Application Catalog WebSite Point"
        Me.CheckACWP.UseVisualStyleBackColor = True
        '
        'CheckACWSP
        '
        Me.CheckACWSP.AutoSize = True
        Me.CheckACWSP.Checked = My.MySettings.Default.ACWSP
        Me.CheckACWSP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckACWSP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ACWSP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckACWSP.Location = New System.Drawing.Point(7, 27)
        Me.CheckACWSP.Name = "CheckACWSP"
        Me.CheckACWSP.Size = New System.Drawing.Size(209, 17)
        Me.CheckACWSP.TabIndex = 67
        Me.CheckACWSP.Text = "Application Catalog Web Service Point"
        Me.CheckACWSP.UseVisualStyleBackColor = True
        '
        'CheckFEPRC
        '
        Me.CheckFEPRC.AutoSize = True
        Me.CheckFEPRC.Checked = My.MySettings.Default.FEPRC
        Me.CheckFEPRC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckFEPRC.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "FEPRC", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckFEPRC.Location = New System.Drawing.Point(7, 394)
        Me.CheckFEPRC.Name = "CheckFEPRC"
        Me.CheckFEPRC.Size = New System.Drawing.Size(138, 17)
        Me.CheckFEPRC.TabIndex = 43
        Me.CheckFEPRC.Text = "FEP Report Component"
        Me.CheckFEPRC.UseVisualStyleBackColor = True
        '
        'CheckRS
        '
        Me.CheckRS.AutoSize = True
        Me.CheckRS.Checked = My.MySettings.Default.RS
        Me.CheckRS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckRS.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "RS", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckRS.Location = New System.Drawing.Point(6, 555)
        Me.CheckRS.Name = "CheckRS"
        Me.CheckRS.Size = New System.Drawing.Size(143, 17)
        Me.CheckRS.TabIndex = 55
        Me.CheckRS.Text = "Reporting Services Point"
        Me.CheckRS.UseVisualStyleBackColor = True
        '
        'CheckOOB
        '
        Me.CheckOOB.AutoSize = True
        Me.CheckOOB.Checked = My.MySettings.Default.OOB
        Me.CheckOOB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckOOB.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "OOB", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckOOB.Location = New System.Drawing.Point(6, 486)
        Me.CheckOOB.Name = "CheckOOB"
        Me.CheckOOB.Size = New System.Drawing.Size(151, 17)
        Me.CheckOOB.TabIndex = 54
        Me.CheckOOB.Text = "Out Of Band Service Point"
        Me.CheckOOB.UseVisualStyleBackColor = True
        '
        'CheckAIS
        '
        Me.CheckAIS.AutoSize = True
        Me.CheckAIS.Checked = My.MySettings.Default.AIS
        Me.CheckAIS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckAIS.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "AIS", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckAIS.Location = New System.Drawing.Point(7, 73)
        Me.CheckAIS.Name = "CheckAIS"
        Me.CheckAIS.Size = New System.Drawing.Size(214, 17)
        Me.CheckAIS.TabIndex = 53
        Me.CheckAIS.Text = "Asset Intelligence Synchronization Point"
        Me.CheckAIS.UseVisualStyleBackColor = True
        '
        'CheckFEPDW
        '
        Me.CheckFEPDW.AutoSize = True
        Me.CheckFEPDW.Checked = My.MySettings.Default.FEPDW
        Me.CheckFEPDW.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckFEPDW.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "FEPDW", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckFEPDW.Location = New System.Drawing.Point(7, 440)
        Me.CheckFEPDW.Name = "CheckFEPDW"
        Me.CheckFEPDW.Size = New System.Drawing.Size(130, 17)
        Me.CheckFEPDW.TabIndex = 42
        Me.CheckFEPDW.Text = "FEP Data Warehouse"
        Me.CheckFEPDW.UseVisualStyleBackColor = True
        '
        'CheckFEPRS
        '
        Me.CheckFEPRS.AutoSize = True
        Me.CheckFEPRS.Checked = My.MySettings.Default.FEPRS
        Me.CheckFEPRS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckFEPRS.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "FEPRS", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckFEPRS.Location = New System.Drawing.Point(7, 417)
        Me.CheckFEPRS.Name = "CheckFEPRS"
        Me.CheckFEPRS.Size = New System.Drawing.Size(139, 17)
        Me.CheckFEPRS.TabIndex = 41
        Me.CheckFEPRS.Text = "FEP Reporting Services"
        Me.CheckFEPRS.UseVisualStyleBackColor = True
        '
        'CheckEPP
        '
        Me.CheckEPP.AutoSize = True
        Me.CheckEPP.Checked = My.MySettings.Default.EPP
        Me.CheckEPP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckEPP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "EPP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEPP.Location = New System.Drawing.Point(7, 325)
        Me.CheckEPP.Name = "CheckEPP"
        Me.CheckEPP.Size = New System.Drawing.Size(146, 17)
        Me.CheckEPP.TabIndex = 76
        Me.CheckEPP.Text = "Endpoint Protection Point"
        Me.CheckEPP.UseVisualStyleBackColor = True
        '
        'CheckEP
        '
        Me.CheckEP.AutoSize = True
        Me.CheckEP.Checked = My.MySettings.Default.EP
        Me.CheckEP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckEP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "EP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEP.Location = New System.Drawing.Point(7, 302)
        Me.CheckEP.Name = "CheckEP"
        Me.CheckEP.Size = New System.Drawing.Size(102, 17)
        Me.CheckEP.TabIndex = 75
        Me.CheckEP.Text = "Enrollment Point"
        Me.CheckEP.UseVisualStyleBackColor = True
        '
        'CheckEPPP
        '
        Me.CheckEPPP.AutoSize = True
        Me.CheckEPPP.Checked = My.MySettings.Default.EPPP
        Me.CheckEPPP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckEPPP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "EPPP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckEPPP.Location = New System.Drawing.Point(7, 348)
        Me.CheckEPPP.Name = "CheckEPPP"
        Me.CheckEPPP.Size = New System.Drawing.Size(131, 17)
        Me.CheckEPPP.TabIndex = 74
        Me.CheckEPPP.Text = "Enrollment Proxy Point"
        Me.CheckEPPP.UseVisualStyleBackColor = True
        '
        'CheckMDP
        '
        Me.CheckMDP.AutoSize = True
        Me.CheckMDP.Checked = My.MySettings.Default.MDP
        Me.CheckMDP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckMDP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "MDP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckMDP.Location = New System.Drawing.Point(38, 233)
        Me.CheckMDP.Name = "CheckMDP"
        Me.CheckMDP.Size = New System.Drawing.Size(68, 17)
        Me.CheckMDP.TabIndex = 73
        Me.CheckMDP.Text = "Multicast"
        Me.CheckMDP.UseVisualStyleBackColor = True
        '
        'CheckXDP
        '
        Me.CheckXDP.AutoSize = True
        Me.CheckXDP.Checked = My.MySettings.Default.XDP
        Me.CheckXDP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckXDP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "XDP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckXDP.Location = New System.Drawing.Point(38, 279)
        Me.CheckXDP.Name = "CheckXDP"
        Me.CheckXDP.Size = New System.Drawing.Size(47, 17)
        Me.CheckXDP.TabIndex = 72
        Me.CheckXDP.Text = "PXE"
        Me.CheckXDP.UseVisualStyleBackColor = True
        '
        'CheckPDP
        '
        Me.CheckPDP.AutoSize = True
        Me.CheckPDP.Checked = My.MySettings.Default.PDP
        Me.CheckPDP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPDP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "PDP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckPDP.Location = New System.Drawing.Point(38, 256)
        Me.CheckPDP.Name = "CheckPDP"
        Me.CheckPDP.Size = New System.Drawing.Size(43, 17)
        Me.CheckPDP.TabIndex = 71
        Me.CheckPDP.Text = "Pull"
        Me.CheckPDP.UseVisualStyleBackColor = True
        '
        'CheckCDP
        '
        Me.CheckCDP.AutoSize = True
        Me.CheckCDP.Checked = My.MySettings.Default.CDP
        Me.CheckCDP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCDP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "CDP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckCDP.Location = New System.Drawing.Point(38, 210)
        Me.CheckCDP.Name = "CheckCDP"
        Me.CheckCDP.Size = New System.Drawing.Size(85, 17)
        Me.CheckCDP.TabIndex = 70
        Me.CheckCDP.Text = "Cloud-based"
        Me.CheckCDP.UseVisualStyleBackColor = True
        '
        'CheckPSP
        '
        Me.CheckPSP.AutoSize = True
        Me.CheckPSP.Checked = My.MySettings.Default.PSP
        Me.CheckPSP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPSP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "PSP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckPSP.Location = New System.Drawing.Point(6, 509)
        Me.CheckPSP.Name = "CheckPSP"
        Me.CheckPSP.Size = New System.Drawing.Size(113, 17)
        Me.CheckPSP.TabIndex = 59
        Me.CheckPSP.Text = "PXE Service Point"
        Me.CheckPSP.UseVisualStyleBackColor = True
        '
        'CheckBDP
        '
        Me.CheckBDP.AutoSize = True
        Me.CheckBDP.Checked = My.MySettings.Default.BDP
        Me.CheckBDP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBDP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "BDP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBDP.Location = New System.Drawing.Point(38, 187)
        Me.CheckBDP.Name = "CheckBDP"
        Me.CheckBDP.Size = New System.Drawing.Size(91, 17)
        Me.CheckBDP.TabIndex = 58
        Me.CheckBDP.Text = "BranchCache"
        Me.CheckBDP.UseVisualStyleBackColor = True
        '
        'CheckRP
        '
        Me.CheckRP.AutoSize = True
        Me.CheckRP.Checked = My.MySettings.Default.RP
        Me.CheckRP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckRP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "RP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckRP.Location = New System.Drawing.Point(6, 532)
        Me.CheckRP.Name = "CheckRP"
        Me.CheckRP.Size = New System.Drawing.Size(99, 17)
        Me.CheckRP.TabIndex = 57
        Me.CheckRP.Text = "Reporting Point"
        Me.CheckRP.UseVisualStyleBackColor = True
        '
        'CheckDP
        '
        Me.CheckDP.AutoSize = True
        Me.CheckDP.Checked = My.MySettings.Default.DP
        Me.CheckDP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckDP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckDP.Location = New System.Drawing.Point(7, 165)
        Me.CheckDP.Name = "CheckDP"
        Me.CheckDP.Size = New System.Drawing.Size(105, 17)
        Me.CheckDP.TabIndex = 56
        Me.CheckDP.Text = "Distribution Point"
        Me.CheckDP.UseVisualStyleBackColor = True
        '
        'CheckSHV
        '
        Me.CheckSHV.AutoSize = True
        Me.CheckSHV.Checked = My.MySettings.Default.SHV
        Me.CheckSHV.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSHV.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "SHV", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckSHV.Location = New System.Drawing.Point(6, 670)
        Me.CheckSHV.Name = "CheckSHV"
        Me.CheckSHV.Size = New System.Drawing.Size(165, 17)
        Me.CheckSHV.TabIndex = 52
        Me.CheckSHV.Text = "System Health Validator Point"
        Me.CheckSHV.UseVisualStyleBackColor = True
        '
        'CheckDMP
        '
        Me.CheckDMP.AutoSize = True
        Me.CheckDMP.Checked = My.MySettings.Default.DMP
        Me.CheckDMP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckDMP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DMP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckDMP.Location = New System.Drawing.Point(7, 142)
        Me.CheckDMP.Name = "CheckDMP"
        Me.CheckDMP.Size = New System.Drawing.Size(152, 17)
        Me.CheckDMP.TabIndex = 51
        Me.CheckDMP.Text = "Device Management Point"
        Me.CheckDMP.UseVisualStyleBackColor = True
        '
        'CheckSMP
        '
        Me.CheckSMP.AutoSize = True
        Me.CheckSMP.Checked = My.MySettings.Default.SMP
        Me.CheckSMP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSMP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "SMP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckSMP.Location = New System.Drawing.Point(6, 647)
        Me.CheckSMP.Name = "CheckSMP"
        Me.CheckSMP.Size = New System.Drawing.Size(124, 17)
        Me.CheckSMP.TabIndex = 50
        Me.CheckSMP.Text = "State Migration Point"
        Me.CheckSMP.UseVisualStyleBackColor = True
        '
        'CheckSUP
        '
        Me.CheckSUP.AutoSize = True
        Me.CheckSUP.Checked = My.MySettings.Default.SUP
        Me.CheckSUP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSUP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "SUP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckSUP.Location = New System.Drawing.Point(6, 601)
        Me.CheckSUP.Name = "CheckSUP"
        Me.CheckSUP.Size = New System.Drawing.Size(133, 17)
        Me.CheckSUP.TabIndex = 49
        Me.CheckSUP.Text = "Software Update Point"
        Me.CheckSUP.UseVisualStyleBackColor = True
        '
        'CheckFSP
        '
        Me.CheckFSP.AutoSize = True
        Me.CheckFSP.Checked = My.MySettings.Default.FSP
        Me.CheckFSP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckFSP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "FSP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckFSP.Location = New System.Drawing.Point(7, 371)
        Me.CheckFSP.Name = "CheckFSP"
        Me.CheckFSP.Size = New System.Drawing.Size(126, 17)
        Me.CheckFSP.TabIndex = 48
        Me.CheckFSP.Text = "Fallback Status Point"
        Me.CheckFSP.UseVisualStyleBackColor = True
        '
        'CheckCAP
        '
        Me.CheckCAP.AutoSize = True
        Me.CheckCAP.Checked = My.MySettings.Default.CAP
        Me.CheckCAP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCAP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "CAP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckCAP.Location = New System.Drawing.Point(7, 119)
        Me.CheckCAP.Name = "CheckCAP"
        Me.CheckCAP.Size = New System.Drawing.Size(117, 17)
        Me.CheckCAP.TabIndex = 47
        Me.CheckCAP.Text = "Client Access Point"
        Me.CheckCAP.UseVisualStyleBackColor = True
        '
        'CheckSLP
        '
        Me.CheckSLP.AutoSize = True
        Me.CheckSLP.Checked = My.MySettings.Default.SLP
        Me.CheckSLP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSLP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "SLP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckSLP.Location = New System.Drawing.Point(6, 578)
        Me.CheckSLP.Name = "CheckSLP"
        Me.CheckSLP.Size = New System.Drawing.Size(123, 17)
        Me.CheckSLP.TabIndex = 46
        Me.CheckSLP.Text = "Server Locator Point"
        Me.CheckSLP.UseVisualStyleBackColor = True
        '
        'CheckMP
        '
        Me.CheckMP.AutoSize = True
        Me.CheckMP.Checked = My.MySettings.Default.MP
        Me.CheckMP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckMP.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "MP", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckMP.Location = New System.Drawing.Point(7, 463)
        Me.CheckMP.Name = "CheckMP"
        Me.CheckMP.Size = New System.Drawing.Size(115, 17)
        Me.CheckMP.TabIndex = 45
        Me.CheckMP.Text = "Management Point"
        Me.CheckMP.UseVisualStyleBackColor = True
        '
        'CheckSQL
        '
        Me.CheckSQL.AutoSize = True
        Me.CheckSQL.Checked = My.MySettings.Default.SQLServer
        Me.CheckSQL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSQL.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "SQLServer", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckSQL.Location = New System.Drawing.Point(6, 624)
        Me.CheckSQL.Name = "CheckSQL"
        Me.CheckSQL.Size = New System.Drawing.Size(81, 17)
        Me.CheckSQL.TabIndex = 44
        Me.CheckSQL.Text = "SQL Server"
        Me.CheckSQL.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(438, 686)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Connection"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TxtName)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TxtLocation)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtServer)
        Me.GroupBox3.Controls.Add(Me.txtPassword)
        Me.GroupBox3.Controls.Add(Me.txtUser)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(6, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(426, 154)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Connection Parameters"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(11, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Password:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(11, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "User:"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Site Server:"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(11, 102)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 16)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Location:"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(11, 131)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Name:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.FlowChartOrg)
        Me.GroupBox2.Controls.Add(Me.RadialCurved)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.FlowChartAngle)
        Me.GroupBox2.Controls.Add(Me.RadialCenter)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.CircularSimple)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.CircularAngle)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(6, 192)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(377, 108)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Visio Drawing Style"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 16)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Radial Curved:"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 16)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Flow Chart Org:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Radial Center:"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(253, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 16)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Flow Chart Angle:"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(253, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(93, 16)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Circular Simple:"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(253, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 16)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Circular Angle:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckVisioOpen)
        Me.GroupBox1.Controls.Add(Me.CheckVisio)
        Me.GroupBox1.Controls.Add(Me.CheckDebug)
        Me.GroupBox1.Controls.Add(Me.CheckClient)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 326)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(162, 114)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'CheckVisioOpen
        '
        Me.CheckVisioOpen.AutoSize = True
        Me.CheckVisioOpen.Checked = My.MySettings.Default.VisioOpen
        Me.CheckVisioOpen.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "VisioOpen", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckVisioOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckVisioOpen.Location = New System.Drawing.Point(6, 68)
        Me.CheckVisioOpen.Name = "CheckVisioOpen"
        Me.CheckVisioOpen.Size = New System.Drawing.Size(146, 17)
        Me.CheckVisioOpen.TabIndex = 38
        Me.CheckVisioOpen.Text = "Visio Stay Open After Exit"
        Me.CheckVisioOpen.UseVisualStyleBackColor = True
        '
        'CheckVisio
        '
        Me.CheckVisio.AutoSize = True
        Me.CheckVisio.Checked = My.MySettings.Default.VisioVisible
        Me.CheckVisio.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "VisioVisible", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckVisio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckVisio.Location = New System.Drawing.Point(6, 45)
        Me.CheckVisio.Name = "CheckVisio"
        Me.CheckVisio.Size = New System.Drawing.Size(153, 17)
        Me.CheckVisio.TabIndex = 35
        Me.CheckVisio.Text = "Visio Visible While Drawing"
        Me.CheckVisio.UseVisualStyleBackColor = True
        '
        'CheckDebug
        '
        Me.CheckDebug.AutoSize = True
        Me.CheckDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckDebug.Location = New System.Drawing.Point(6, 91)
        Me.CheckDebug.Name = "CheckDebug"
        Me.CheckDebug.Size = New System.Drawing.Size(99, 17)
        Me.CheckDebug.TabIndex = 39
        Me.CheckDebug.Text = "Debug Logging"
        Me.CheckDebug.UseVisualStyleBackColor = True
        '
        'CheckClient
        '
        Me.CheckClient.AutoSize = True
        Me.CheckClient.Checked = My.MySettings.Default.ClientCount
        Me.CheckClient.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ClientCount", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckClient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckClient.Location = New System.Drawing.Point(6, 22)
        Me.CheckClient.Name = "CheckClient"
        Me.CheckClient.Size = New System.Drawing.Size(83, 17)
        Me.CheckClient.TabIndex = 37
        Me.CheckClient.Text = "Client Count"
        Me.CheckClient.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 47)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(446, 712)
        Me.TabControl1.TabIndex = 7
        Me.TabControl1.TabStop = False
        '
        'frmConnect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1251, 768)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label4)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmConnect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CMMap 2.2"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents SMS2003Template As System.Windows.Forms.Button
    Friend WithEvents CM2007Template As System.Windows.Forms.Button
    Friend WithEvents CM2012Template As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
End Class
