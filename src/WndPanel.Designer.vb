<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class WndPanel
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If

		'remove settings handler
		RemoveHandler AppSettings.SettingChanged, AddressOf Me.SettingHandler

		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents pnl_Main As System.Windows.Forms.Panel
	Friend WithEvents pnl_Caption As System.Windows.Forms.Panel
	Friend WithEvents pnl_c_Close As System.Windows.Forms.Panel
    Friend WithEvents lbl_c_Close As System.Windows.Forms.Label
	Friend WithEvents pnl_c_UpDn As System.Windows.Forms.Panel
    Friend WithEvents lbl_c_UpDn As System.Windows.Forms.Label
    Friend WithEvents lbl_c_Caption As System.Windows.Forms.Label
    Friend WithEvents tooltip_Caption As System.Windows.Forms.ToolTip
   Protected WithEvents pnl_Content As System.Windows.Forms.Panel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnl_Main = New System.Windows.Forms.Panel
        Me.pnl_Content = New System.Windows.Forms.Panel
        Me.pnl_Caption = New System.Windows.Forms.Panel
        Me.lbl_c_Caption = New System.Windows.Forms.Label
        Me.pnl_c_UpDn = New System.Windows.Forms.Panel
        Me.lbl_c_UpDn = New System.Windows.Forms.Label
        Me.pnl_c_Close = New System.Windows.Forms.Panel
        Me.lbl_c_Close = New System.Windows.Forms.Label
        Me.tooltip_Caption = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnl_Main.SuspendLayout()
        Me.pnl_Caption.SuspendLayout()
        Me.pnl_c_UpDn.SuspendLayout()
        Me.pnl_c_Close.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_Main
        '
        Me.pnl_Main.BackColor = System.Drawing.Color.Transparent
        Me.pnl_Main.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_Main.Controls.Add(Me.pnl_Content)
        Me.pnl_Main.Controls.Add(Me.pnl_Caption)
        Me.pnl_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_Main.DockPadding.All = 1
        Me.pnl_Main.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnl_Main.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Main.Name = "pnl_Main"
        Me.pnl_Main.Size = New System.Drawing.Size(112, 80)
        Me.pnl_Main.TabIndex = 0
        '
        'pnl_Content
        '
        Me.pnl_Content.BackColor = System.Drawing.SystemColors.Control
        Me.pnl_Content.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_Content.Location = New System.Drawing.Point(1, 17)
        Me.pnl_Content.Name = "pnl_Content"
        Me.pnl_Content.Size = New System.Drawing.Size(108, 60)
        Me.pnl_Content.TabIndex = 1
        '
        'pnl_Caption
        '
        Me.pnl_Caption.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnl_Caption.Controls.Add(Me.lbl_c_Caption)
        Me.pnl_Caption.Controls.Add(Me.pnl_c_UpDn)
        Me.pnl_Caption.Controls.Add(Me.pnl_c_Close)
        Me.pnl_Caption.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl_Caption.DockPadding.Left = 5
        Me.pnl_Caption.DockPadding.Top = 1
        Me.pnl_Caption.Location = New System.Drawing.Point(1, 1)
        Me.pnl_Caption.Name = "pnl_Caption"
        Me.pnl_Caption.Size = New System.Drawing.Size(108, 16)
        Me.pnl_Caption.TabIndex = 0
        '
        'lbl_c_Caption
        '
        Me.lbl_c_Caption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_c_Caption.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lbl_c_Caption.Location = New System.Drawing.Point(5, 1)
        Me.lbl_c_Caption.Name = "lbl_c_Caption"
        Me.lbl_c_Caption.Size = New System.Drawing.Size(71, 15)
        Me.lbl_c_Caption.TabIndex = 2
        Me.lbl_c_Caption.Text = "Caption"
        '
        'pnl_c_UpDn
        '
        Me.pnl_c_UpDn.Controls.Add(Me.lbl_c_UpDn)
        Me.pnl_c_UpDn.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnl_c_UpDn.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.pnl_c_UpDn.Location = New System.Drawing.Point(76, 1)
        Me.pnl_c_UpDn.Name = "pnl_c_UpDn"
        Me.pnl_c_UpDn.Size = New System.Drawing.Size(16, 15)
        Me.pnl_c_UpDn.TabIndex = 1
        '
        'lbl_c_UpDn
        '
        Me.lbl_c_UpDn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_c_UpDn.Font = New System.Drawing.Font("Wingdings 3", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lbl_c_UpDn.Location = New System.Drawing.Point(0, 0)
        Me.lbl_c_UpDn.Name = "lbl_c_UpDn"
        Me.lbl_c_UpDn.Size = New System.Drawing.Size(16, 15)
        Me.lbl_c_UpDn.TabIndex = 0
        Me.lbl_c_UpDn.Text = ChrW(&H81)
        Me.tooltip_Caption.SetToolTip(Me.lbl_c_UpDn, "Collapse/Expand panel")
        '
        'pnl_c_Close
        '
        Me.pnl_c_Close.Controls.Add(Me.lbl_c_Close)
        Me.pnl_c_Close.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnl_c_Close.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.pnl_c_Close.Location = New System.Drawing.Point(92, 1)
        Me.pnl_c_Close.Name = "pnl_c_Close"
        Me.pnl_c_Close.Size = New System.Drawing.Size(16, 15)
        Me.pnl_c_Close.TabIndex = 0
        Me.pnl_c_Close.Text = "X"
        '
        'lbl_c_Close
        '
        Me.lbl_c_Close.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_c_Close.Font = New System.Drawing.Font("Wingdings 2", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lbl_c_Close.Location = New System.Drawing.Point(0, 0)
        Me.lbl_c_Close.Name = "lbl_c_Close"
        Me.lbl_c_Close.Size = New System.Drawing.Size(16, 15)
        Me.lbl_c_Close.TabIndex = 0
        Me.lbl_c_Close.Text = "N"
        Me.tooltip_Caption.SetToolTip(Me.lbl_c_Close, "Close panel")
        '
        'WndPanel
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnl_Main)
        Me.Name = "WndPanel"
        Me.Size = New System.Drawing.Size(112, 80)
        Me.pnl_Main.ResumeLayout(False)
        Me.pnl_Caption.ResumeLayout(False)
        Me.pnl_c_UpDn.ResumeLayout(False)
        Me.pnl_c_Close.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
