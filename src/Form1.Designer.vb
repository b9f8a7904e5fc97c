Partial Class Form1
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code"

    'Overrides dispose so it can clean up the component list
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        RemoveHandler AppSettings.SettingChanged, AddressOf Me.SettingHandler
        MyBase.Dispose(disposing)
    End Sub 'Dispose

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents sbar As System.Windows.Forms.StatusBar
    Friend WithEvents TimerRead As System.Windows.Forms.Timer
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents tb_cmp As System.Windows.Forms.TextBox
    Friend WithEvents bttn_Start As System.Windows.Forms.Button
    Friend WithEvents bttn_Stop As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ud_Timer As System.Windows.Forms.NumericUpDown
    Friend WithEvents wpnl_EFIS_Panel As LanmeRio.WndPanelELDADEXPanel
    Friend WithEvents wpnl_MCP_Panel As LanmeRio.WndPanelELDADEXPanel
    Friend WithEvents wpnl_MIP_Panel As LanmeRio.WndPanelELDADEXPanel
    Friend WithEvents wpnl_List As LanmeRio.WndPanelList
    Friend WithEvents sbpnl_Pos As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpnl_Panel As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpnl_Status As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpnl_Connected As System.Windows.Forms.StatusBarPanel
    Friend WithEvents pnl_toolbar As System.Windows.Forms.Panel
    Friend WithEvents wpnl_EFIS_Data As LanmeRio.WndPanelELDADEXData
    Friend WithEvents wpnl_MCP_Data As LanmeRio.WndPanelELDADEXData
    Friend WithEvents wpnl_MIP_Data As LanmeRio.WndPanelELDADEXData
    Friend WithEvents wpnl_RADIO_Data As LanmeRio.WndPanelELDADEXData
    Friend WithEvents bttn_About As System.Windows.Forms.Button
    Friend WithEvents wpnl_RADIO_Panel As LanmeRio.WndPanelELDADEXPanel
    Friend WithEvents icons_Toolbar As System.Windows.Forms.ImageList
    Friend WithEvents icons_Connected As System.Windows.Forms.ImageList
    Friend WithEvents WndPanelCommand1 As LanmeRio.WndPanelCommand
    Friend WithEvents wpnl_AIR_Data As LanmeRio.WndPanelELDADEXData
    Friend WithEvents WndPanelSettings1 As LanmeRio.WndPanelSettings
    Friend WithEvents WndPanelMap1 As LanmeRio.WndPanelMap
    Friend WithEvents TimerTrack As System.Windows.Forms.Timer
    Friend WithEvents wpnl_CTRL_Data As LanmeRio.WndPanelELDADEXData
    Friend WithEvents wpnl_CTRL_Panel As LanmeRio.WndPanelELDADEXPanel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.   
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.bttn_Start = New System.Windows.Forms.Button()
        Me.icons_Toolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerRead = New System.Windows.Forms.Timer(Me.components)
        Me.bttn_Stop = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.tb_cmp = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ud_Timer = New System.Windows.Forms.NumericUpDown()
        Me.wpnl_EFIS_Panel = New LanmeRio.WndPanelELDADEXPanel()
        Me.wpnl_MCP_Panel = New LanmeRio.WndPanelELDADEXPanel()
        Me.wpnl_MIP_Panel = New LanmeRio.WndPanelELDADEXPanel()
        Me.sbar = New System.Windows.Forms.StatusBar()
        Me.sbpnl_Pos = New System.Windows.Forms.StatusBarPanel()
        Me.sbpnl_Panel = New System.Windows.Forms.StatusBarPanel()
        Me.sbpnl_Status = New System.Windows.Forms.StatusBarPanel()
        Me.sbpnl_Connected = New System.Windows.Forms.StatusBarPanel()
        Me.wpnl_List = New LanmeRio.WndPanelList()
        Me.pnl_toolbar = New System.Windows.Forms.Panel()
        Me.bttn_About = New System.Windows.Forms.Button()
        Me.wpnl_EFIS_Data = New LanmeRio.WndPanelELDADEXData()
        Me.wpnl_MCP_Data = New LanmeRio.WndPanelELDADEXData()
        Me.wpnl_MIP_Data = New LanmeRio.WndPanelELDADEXData()
        Me.wpnl_RADIO_Data = New LanmeRio.WndPanelELDADEXData()
        Me.wpnl_RADIO_Panel = New LanmeRio.WndPanelELDADEXPanel()
        Me.icons_Connected = New System.Windows.Forms.ImageList(Me.components)
        Me.WndPanelCommand1 = New LanmeRio.WndPanelCommand()
        Me.wpnl_AIR_Data = New LanmeRio.WndPanelELDADEXData()
        Me.WndPanelSettings1 = New LanmeRio.WndPanelSettings()
        Me.WndPanelMap1 = New LanmeRio.WndPanelMap()
        Me.TimerTrack = New System.Windows.Forms.Timer(Me.components)
        Me.wpnl_CTRL_Data = New LanmeRio.WndPanelELDADEXData()
        Me.wpnl_CTRL_Panel = New LanmeRio.WndPanelELDADEXPanel()
        CType(Me.ud_Timer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpnl_Pos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpnl_Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpnl_Status, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpnl_Connected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_toolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'bttn_Start
        '
        Me.bttn_Start.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttn_Start.ImageIndex = 1
        Me.bttn_Start.ImageList = Me.icons_Toolbar
        Me.bttn_Start.Location = New System.Drawing.Point(0, 0)
        Me.bttn_Start.Name = "bttn_Start"
        Me.bttn_Start.Size = New System.Drawing.Size(144, 24)
        Me.bttn_Start.TabIndex = 0
        Me.bttn_Start.Text = "Start reading data"
        '
        'icons_Toolbar
        '
        Me.icons_Toolbar.ImageSize = New System.Drawing.Size(16, 16)
        Me.icons_Toolbar.ImageStream = CType(resources.GetObject("icons_Toolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.icons_Toolbar.TransparentColor = System.Drawing.Color.Transparent
        '
        'TimerRead
        '
        Me.TimerRead.Interval = 1000
        '
        'bttn_Stop
        '
        Me.bttn_Stop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttn_Stop.ImageIndex = 0
        Me.bttn_Stop.ImageList = Me.icons_Toolbar
        Me.bttn_Stop.Location = New System.Drawing.Point(144, 0)
        Me.bttn_Stop.Name = "bttn_Stop"
        Me.bttn_Stop.Size = New System.Drawing.Size(144, 24)
        Me.bttn_Stop.TabIndex = 2
        Me.bttn_Stop.Text = "Stop reading data"
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.Location = New System.Drawing.Point(816, 40)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(80, 16)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "Compare"
        Me.Button4.Visible = False
        '
        'tb_cmp
        '
        Me.tb_cmp.Enabled = False
        Me.tb_cmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tb_cmp.Location = New System.Drawing.Point(808, 64)
        Me.tb_cmp.Multiline = True
        Me.tb_cmp.Name = "tb_cmp"
        Me.tb_cmp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tb_cmp.Size = New System.Drawing.Size(80, 48)
        Me.tb_cmp.TabIndex = 6
        Me.tb_cmp.Text = "TextBox1"
        Me.tb_cmp.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(301, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Timer (1/10 s) x"
        '
        'ud_Timer
        '
        Me.ud_Timer.Location = New System.Drawing.Point(388, 3)
        Me.ud_Timer.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ud_Timer.Name = "ud_Timer"
        Me.ud_Timer.ReadOnly = True
        Me.ud_Timer.Size = New System.Drawing.Size(40, 20)
        Me.ud_Timer.TabIndex = 13
        Me.ud_Timer.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'wpnl_EFIS_Panel
        '
        Me.wpnl_EFIS_Panel.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_EFIS_Panel.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_EFIS_Panel.CanClose = True
        Me.wpnl_EFIS_Panel.CanCollapse = True
        Me.wpnl_EFIS_Panel.CanMove = True
        Me.wpnl_EFIS_Panel.CanResize = False
        Me.wpnl_EFIS_Panel.Caption = "EFIS Panel"
        Me.wpnl_EFIS_Panel.DataPrefix = "EFIS"
        Me.wpnl_EFIS_Panel.Location = New System.Drawing.Point(104, 24)
        Me.wpnl_EFIS_Panel.minHeight = CType(64, Long)
        Me.wpnl_EFIS_Panel.minWidth = CType(64, Long)
        Me.wpnl_EFIS_Panel.Name = "wpnl_EFIS_Panel"
        Me.wpnl_EFIS_Panel.PanelDescription = "EFIS Panel - shows EFIS controls and allows to manipulate them"
        Me.wpnl_EFIS_Panel.PanelImage = CType(resources.GetObject("wpnl_EFIS_Panel.PanelImage"), System.Drawing.Image)
        Me.wpnl_EFIS_Panel.ELDADEX = Nothing
        Me.wpnl_EFIS_Panel.Size = New System.Drawing.Size(136, 104)
        Me.wpnl_EFIS_Panel.TabIndex = 15
        Me.wpnl_EFIS_Panel.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        Me.wpnl_EFIS_Panel.VisualControls = Nothing
        '
        'wpnl_MCP_Panel
        '
        Me.wpnl_MCP_Panel.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_MCP_Panel.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_MCP_Panel.CanClose = True
        Me.wpnl_MCP_Panel.CanCollapse = True
        Me.wpnl_MCP_Panel.CanMove = True
        Me.wpnl_MCP_Panel.CanResize = False
        Me.wpnl_MCP_Panel.Caption = "MCP Panel"
        Me.wpnl_MCP_Panel.DataPrefix = "MCP"
        Me.wpnl_MCP_Panel.Location = New System.Drawing.Point(240, 24)
        Me.wpnl_MCP_Panel.minHeight = CType(64, Long)
        Me.wpnl_MCP_Panel.minWidth = CType(64, Long)
        Me.wpnl_MCP_Panel.Name = "wpnl_MCP_Panel"
        Me.wpnl_MCP_Panel.PanelDescription = "MCP Panel - shows MCP controls and allows to manipulate them"
        Me.wpnl_MCP_Panel.PanelImage = CType(resources.GetObject("wpnl_MCP_Panel.PanelImage"), System.Drawing.Image)
        Me.wpnl_MCP_Panel.ELDADEX = Nothing
        Me.wpnl_MCP_Panel.Size = New System.Drawing.Size(464, 104)
        Me.wpnl_MCP_Panel.TabIndex = 16
        Me.wpnl_MCP_Panel.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        Me.wpnl_MCP_Panel.VisualControls = Nothing
        '
        'wpnl_MIP_Panel
        '
        Me.wpnl_MIP_Panel.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_MIP_Panel.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_MIP_Panel.CanClose = True
        Me.wpnl_MIP_Panel.CanCollapse = True
        Me.wpnl_MIP_Panel.CanMove = True
        Me.wpnl_MIP_Panel.CanResize = True
        Me.wpnl_MIP_Panel.Caption = "MIP Panel"
        Me.wpnl_MIP_Panel.DataPrefix = "MIP"
        Me.wpnl_MIP_Panel.Location = New System.Drawing.Point(704, 24)
        Me.wpnl_MIP_Panel.minHeight = CType(64, Long)
        Me.wpnl_MIP_Panel.minWidth = CType(64, Long)
        Me.wpnl_MIP_Panel.Name = "wpnl_MIP_Panel"
        Me.wpnl_MIP_Panel.PanelDescription = "MIP Panel - shows MIP controls"
        Me.wpnl_MIP_Panel.PanelImage = CType(resources.GetObject("wpnl_MIP_Panel.PanelImage"), System.Drawing.Image)
        Me.wpnl_MIP_Panel.ELDADEX = Nothing
        Me.wpnl_MIP_Panel.Size = New System.Drawing.Size(112, 104)
        Me.wpnl_MIP_Panel.TabIndex = 17
        Me.wpnl_MIP_Panel.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        Me.wpnl_MIP_Panel.VisualControls = Nothing
        '
        'sbar
        '
        Me.sbar.Location = New System.Drawing.Point(0, 511)
        Me.sbar.Name = "sbar"
        Me.sbar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpnl_Pos, Me.sbpnl_Panel, Me.sbpnl_Status, Me.sbpnl_Connected})
        Me.sbar.ShowPanels = True
        Me.sbar.Size = New System.Drawing.Size(872, 22)
        Me.sbar.TabIndex = 19
        Me.sbar.Text = "StatusBar1"
        '
        'sbpnl_Pos
        '
        Me.sbpnl_Pos.MinWidth = 64
        Me.sbpnl_Pos.Width = 64
        '
        'sbpnl_Panel
        '
        Me.sbpnl_Panel.MinWidth = 256
        Me.sbpnl_Panel.Width = 256
        '
        'sbpnl_Status
        '
        Me.sbpnl_Status.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpnl_Status.MinWidth = 300
        Me.sbpnl_Status.Width = 476
        '
        'sbpnl_Connected
        '
        Me.sbpnl_Connected.MinWidth = 60
        Me.sbpnl_Connected.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpnl_Connected.Width = 60
        '
        'wpnl_List
        '
        Me.wpnl_List.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_List.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_List.CanClose = False
        Me.wpnl_List.CanCollapse = False
        Me.wpnl_List.CanMove = False
        Me.wpnl_List.CanResize = False
        Me.wpnl_List.Caption = "Panels"
        Me.wpnl_List.Dock = System.Windows.Forms.DockStyle.Left
        Me.wpnl_List.Location = New System.Drawing.Point(0, 0)
        Me.wpnl_List.minHeight = CType(64, Long)
        Me.wpnl_List.minWidth = CType(64, Long)
        Me.wpnl_List.Name = "wpnl_List"
        Me.wpnl_List.PanelDescription = "dd"
        Me.wpnl_List.Size = New System.Drawing.Size(96, 511)
        Me.wpnl_List.TabIndex = 20
        Me.wpnl_List.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        '
        'pnl_toolbar
        '
        Me.pnl_toolbar.BackColor = System.Drawing.SystemColors.Control
        Me.pnl_toolbar.Controls.Add(Me.bttn_About)
        Me.pnl_toolbar.Controls.Add(Me.bttn_Start)
        Me.pnl_toolbar.Controls.Add(Me.bttn_Stop)
        Me.pnl_toolbar.Controls.Add(Me.Label1)
        Me.pnl_toolbar.Controls.Add(Me.ud_Timer)
        Me.pnl_toolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl_toolbar.Location = New System.Drawing.Point(96, 0)
        Me.pnl_toolbar.Name = "pnl_toolbar"
        Me.pnl_toolbar.Size = New System.Drawing.Size(776, 24)
        Me.pnl_toolbar.TabIndex = 21
        '
        'bttn_About
        '
        Me.bttn_About.Dock = System.Windows.Forms.DockStyle.Right
        Me.bttn_About.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttn_About.ImageIndex = 3
        Me.bttn_About.ImageList = Me.icons_Toolbar
        Me.bttn_About.Location = New System.Drawing.Point(696, 0)
        Me.bttn_About.Name = "bttn_About"
        Me.bttn_About.Size = New System.Drawing.Size(80, 24)
        Me.bttn_About.TabIndex = 14
        Me.bttn_About.Text = "About"
        '
        'wpnl_EFIS_Data
        '
        Me.wpnl_EFIS_Data.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_EFIS_Data.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_EFIS_Data.CanClose = True
        Me.wpnl_EFIS_Data.CanCollapse = True
        Me.wpnl_EFIS_Data.CanMove = True
        Me.wpnl_EFIS_Data.CanResize = True
        Me.wpnl_EFIS_Data.Caption = "EFIS Data"
        Me.wpnl_EFIS_Data.Location = New System.Drawing.Point(96, 128)
        Me.wpnl_EFIS_Data.minHeight = CType(64, Long)
        Me.wpnl_EFIS_Data.minWidth = CType(64, Long)
        Me.wpnl_EFIS_Data.Name = "wpnl_EFIS_Data"
        Me.wpnl_EFIS_Data.PanelDescription = ""
        Me.wpnl_EFIS_Data.Size = New System.Drawing.Size(240, 360)
        Me.wpnl_EFIS_Data.TabIndex = 22
        Me.wpnl_EFIS_Data.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        Me.wpnl_EFIS_Data.Visible = False
        '
        'wpnl_MCP_Data
        '
        Me.wpnl_MCP_Data.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_MCP_Data.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_MCP_Data.CanClose = True
        Me.wpnl_MCP_Data.CanCollapse = True
        Me.wpnl_MCP_Data.CanMove = True
        Me.wpnl_MCP_Data.CanResize = True
        Me.wpnl_MCP_Data.Caption = "MCP Data"
        Me.wpnl_MCP_Data.Location = New System.Drawing.Point(344, 128)
        Me.wpnl_MCP_Data.minHeight = CType(64, Long)
        Me.wpnl_MCP_Data.minWidth = CType(64, Long)
        Me.wpnl_MCP_Data.Name = "wpnl_MCP_Data"
        Me.wpnl_MCP_Data.PanelDescription = ""
        Me.wpnl_MCP_Data.Size = New System.Drawing.Size(236, 360)
        Me.wpnl_MCP_Data.TabIndex = 23
        Me.wpnl_MCP_Data.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        Me.wpnl_MCP_Data.Visible = False
        '
        'wpnl_MIP_Data
        '
        Me.wpnl_MIP_Data.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_MIP_Data.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_MIP_Data.CanClose = True
        Me.wpnl_MIP_Data.CanCollapse = True
        Me.wpnl_MIP_Data.CanMove = True
        Me.wpnl_MIP_Data.CanResize = True
        Me.wpnl_MIP_Data.Caption = "MIP Data"
        Me.wpnl_MIP_Data.Enabled = False
        Me.wpnl_MIP_Data.Location = New System.Drawing.Point(632, 232)
        Me.wpnl_MIP_Data.minHeight = CType(64, Long)
        Me.wpnl_MIP_Data.minWidth = CType(64, Long)
        Me.wpnl_MIP_Data.Name = "wpnl_MIP_Data"
        Me.wpnl_MIP_Data.PanelDescription = ""
        Me.wpnl_MIP_Data.Size = New System.Drawing.Size(236, 178)
        Me.wpnl_MIP_Data.TabIndex = 24
        Me.wpnl_MIP_Data.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        Me.wpnl_MIP_Data.Visible = False
        '
        'wpnl_RADIO_Data
        '
        Me.wpnl_RADIO_Data.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_RADIO_Data.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_RADIO_Data.CanClose = True
        Me.wpnl_RADIO_Data.CanCollapse = True
        Me.wpnl_RADIO_Data.CanMove = True
        Me.wpnl_RADIO_Data.CanResize = True
        Me.wpnl_RADIO_Data.Caption = "Radio Data"
        Me.wpnl_RADIO_Data.Location = New System.Drawing.Point(584, 128)
        Me.wpnl_RADIO_Data.minHeight = CType(64, Long)
        Me.wpnl_RADIO_Data.minWidth = CType(64, Long)
        Me.wpnl_RADIO_Data.Name = "wpnl_RADIO_Data"
        Me.wpnl_RADIO_Data.PanelDescription = ""
        Me.wpnl_RADIO_Data.Size = New System.Drawing.Size(236, 360)
        Me.wpnl_RADIO_Data.TabIndex = 25
        Me.wpnl_RADIO_Data.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        '
        'wpnl_RADIO_Panel
        '
        Me.wpnl_RADIO_Panel.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_RADIO_Panel.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_RADIO_Panel.CanClose = True
        Me.wpnl_RADIO_Panel.CanCollapse = True
        Me.wpnl_RADIO_Panel.CanMove = True
        Me.wpnl_RADIO_Panel.CanResize = False
        Me.wpnl_RADIO_Panel.Caption = "Radio Panel"
        Me.wpnl_RADIO_Panel.DataPrefix = "RADIO"
        Me.wpnl_RADIO_Panel.Location = New System.Drawing.Point(112, 176)
        Me.wpnl_RADIO_Panel.minHeight = CType(64, Long)
        Me.wpnl_RADIO_Panel.minWidth = CType(64, Long)
        Me.wpnl_RADIO_Panel.Name = "wpnl_RADIO_Panel"
        Me.wpnl_RADIO_Panel.PanelDescription = ""
        Me.wpnl_RADIO_Panel.PanelImage = CType(resources.GetObject("wpnl_RADIO_Panel.PanelImage"), System.Drawing.Image)
        Me.wpnl_RADIO_Panel.ELDADEX = Nothing
        Me.wpnl_RADIO_Panel.Size = New System.Drawing.Size(456, 144)
        Me.wpnl_RADIO_Panel.TabIndex = 26
        Me.wpnl_RADIO_Panel.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        Me.wpnl_RADIO_Panel.VisualControls = Nothing
        '
        'icons_Connected
        '
        Me.icons_Connected.ImageSize = New System.Drawing.Size(16, 16)
        Me.icons_Connected.ImageStream = CType(resources.GetObject("icons_Connected.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.icons_Connected.TransparentColor = System.Drawing.Color.Transparent
        '
        'WndPanelCommand1
        '
        Me.WndPanelCommand1.BackColor = System.Drawing.SystemColors.Control
        Me.WndPanelCommand1.BodyBackColor = System.Drawing.SystemColors.Control
        Me.WndPanelCommand1.CanClose = True
        Me.WndPanelCommand1.CanCollapse = True
        Me.WndPanelCommand1.CanMove = True
        Me.WndPanelCommand1.CanResize = True
        Me.WndPanelCommand1.Caption = "Command Console"
        Me.WndPanelCommand1.Location = New System.Drawing.Point(152, 40)
        Me.WndPanelCommand1.minHeight = CType(64, Long)
        Me.WndPanelCommand1.minWidth = CType(64, Long)
        Me.WndPanelCommand1.Name = "WndPanelCommand1"
        Me.WndPanelCommand1.PanelDescription = ""
        Me.WndPanelCommand1.ELDADEX = Nothing
        Me.WndPanelCommand1.Size = New System.Drawing.Size(456, 416)
        Me.WndPanelCommand1.TabIndex = 27
        Me.WndPanelCommand1.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        '
        'wpnl_AIR_Data
        '
        Me.wpnl_AIR_Data.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_AIR_Data.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_AIR_Data.CanClose = True
        Me.wpnl_AIR_Data.CanCollapse = True
        Me.wpnl_AIR_Data.CanMove = True
        Me.wpnl_AIR_Data.CanResize = True
        Me.wpnl_AIR_Data.Caption = "AIR Data"
        Me.wpnl_AIR_Data.Location = New System.Drawing.Point(128, 144)
        Me.wpnl_AIR_Data.minHeight = CType(64, Long)
        Me.wpnl_AIR_Data.minWidth = CType(64, Long)
        Me.wpnl_AIR_Data.Name = "wpnl_AIR_Data"
        Me.wpnl_AIR_Data.PanelDescription = ""
        Me.wpnl_AIR_Data.Size = New System.Drawing.Size(236, 388)
        Me.wpnl_AIR_Data.TabIndex = 28
        Me.wpnl_AIR_Data.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        '
        'WndPanelSettings1
        '
        Me.WndPanelSettings1.BackColor = System.Drawing.SystemColors.Control
        Me.WndPanelSettings1.BodyBackColor = System.Drawing.SystemColors.Control
        Me.WndPanelSettings1.CanClose = True
        Me.WndPanelSettings1.CanCollapse = True
        Me.WndPanelSettings1.CanMove = True
        Me.WndPanelSettings1.CanResize = True
        Me.WndPanelSettings1.Caption = "Settings"
        Me.WndPanelSettings1.Location = New System.Drawing.Point(240, 32)
        Me.WndPanelSettings1.minHeight = CType(64, Long)
        Me.WndPanelSettings1.minWidth = CType(64, Long)
        Me.WndPanelSettings1.Name = "WndPanelSettings1"
        Me.WndPanelSettings1.PanelDescription = ""
        Me.WndPanelSettings1.Size = New System.Drawing.Size(356, 412)
        Me.WndPanelSettings1.TabIndex = 29
        Me.WndPanelSettings1.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        '
        'WndPanelMap1
        '
        Me.WndPanelMap1.BackColor = System.Drawing.SystemColors.Control
        Me.WndPanelMap1.BodyBackColor = System.Drawing.SystemColors.Control
        Me.WndPanelMap1.CanClose = True
        Me.WndPanelMap1.CanCollapse = True
        Me.WndPanelMap1.CanMove = True
        Me.WndPanelMap1.CanResize = True
        Me.WndPanelMap1.Caption = "Map"
        Me.WndPanelMap1.Cursor = System.Windows.Forms.Cursors.Default
        Me.WndPanelMap1.Location = New System.Drawing.Point(216, 72)
        Me.WndPanelMap1.minHeight = CType(64, Long)
        Me.WndPanelMap1.minWidth = CType(64, Long)
        Me.WndPanelMap1.Name = "WndPanelMap1"
        Me.WndPanelMap1.PanelDescription = ""
        Me.WndPanelMap1.ELDADEX = Nothing
        Me.WndPanelMap1.Size = New System.Drawing.Size(428, 312)
        Me.WndPanelMap1.TabIndex = 30
        Me.WndPanelMap1.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        '
        'TimerTrack
        '
        '
        'wpnl_CTRL_Data
        '
        Me.wpnl_CTRL_Data.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_CTRL_Data.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_CTRL_Data.CanClose = True
        Me.wpnl_CTRL_Data.CanCollapse = True
        Me.wpnl_CTRL_Data.CanMove = True
        Me.wpnl_CTRL_Data.CanResize = True
        Me.wpnl_CTRL_Data.Caption = "Flight Controls Data"
        Me.wpnl_CTRL_Data.Location = New System.Drawing.Point(176, 96)
        Me.wpnl_CTRL_Data.minHeight = CType(64, Long)
        Me.wpnl_CTRL_Data.minWidth = CType(64, Long)
        Me.wpnl_CTRL_Data.Name = "wpnl_CTRL_Data"
        Me.wpnl_CTRL_Data.PanelDescription = ""
        Me.wpnl_CTRL_Data.Size = New System.Drawing.Size(236, 388)
        Me.wpnl_CTRL_Data.TabIndex = 31
        Me.wpnl_CTRL_Data.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        '
        'wpnl_CTRL_Panel
        '
        Me.wpnl_CTRL_Panel.BackColor = System.Drawing.SystemColors.Control
        Me.wpnl_CTRL_Panel.BodyBackColor = System.Drawing.SystemColors.Control
        Me.wpnl_CTRL_Panel.CanClose = True
        Me.wpnl_CTRL_Panel.CanCollapse = True
        Me.wpnl_CTRL_Panel.CanMove = True
        Me.wpnl_CTRL_Panel.CanResize = False
        Me.wpnl_CTRL_Panel.Caption = "Flight Controls"
        Me.wpnl_CTRL_Panel.DataPrefix = "CTRL"
        Me.wpnl_CTRL_Panel.Location = New System.Drawing.Point(160, 56)
        Me.wpnl_CTRL_Panel.minHeight = CType(64, Long)
        Me.wpnl_CTRL_Panel.minWidth = CType(64, Long)
        Me.wpnl_CTRL_Panel.Name = "wpnl_CTRL_Panel"
        Me.wpnl_CTRL_Panel.PanelDescription = "EFIS Panel - shows EFIS controls and allows to manipulate them"
        Me.wpnl_CTRL_Panel.PanelImage = CType(resources.GetObject("wpnl_CTRL_Panel.PanelImage"), System.Drawing.Image)
        Me.wpnl_CTRL_Panel.ELDADEX = Nothing
        Me.wpnl_CTRL_Panel.Size = New System.Drawing.Size(264, 416)
        Me.wpnl_CTRL_Panel.TabIndex = 32
        Me.wpnl_CTRL_Panel.UpDown = LanmeRio.WndPanel.enumUpDn.Down
        Me.wpnl_CTRL_Panel.VisualControls = Nothing
        '
        'Form1
        '
        Me.AccessibleName = "FSTrace"
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(872, 533)
        Me.Controls.Add(Me.wpnl_CTRL_Panel)
        Me.Controls.Add(Me.wpnl_CTRL_Data)
        Me.Controls.Add(Me.WndPanelMap1)
        Me.Controls.Add(Me.WndPanelSettings1)
        Me.Controls.Add(Me.WndPanelCommand1)
        Me.Controls.Add(Me.wpnl_AIR_Data)
        Me.Controls.Add(Me.wpnl_RADIO_Panel)
        Me.Controls.Add(Me.wpnl_RADIO_Data)
        Me.Controls.Add(Me.wpnl_MIP_Data)
        Me.Controls.Add(Me.wpnl_MCP_Data)
        Me.Controls.Add(Me.wpnl_EFIS_Data)
        Me.Controls.Add(Me.pnl_toolbar)
        Me.Controls.Add(Me.wpnl_List)
        Me.Controls.Add(Me.sbar)
        Me.Controls.Add(Me.wpnl_MIP_Panel)
        Me.Controls.Add(Me.wpnl_MCP_Panel)
        Me.Controls.Add(Me.wpnl_EFIS_Panel)
        Me.Controls.Add(Me.tb_cmp)
        Me.Controls.Add(Me.Button4)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "ELDADEX Monitor"
        CType(Me.ud_Timer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpnl_Pos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpnl_Panel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpnl_Status, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpnl_Connected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_toolbar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
