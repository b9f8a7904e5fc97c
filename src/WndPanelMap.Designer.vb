Partial Class WndPanelMap
    Inherits LanmeRio.WndPanel

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents bttn_move_left As System.Windows.Forms.Button
    Friend WithEvents bttn_move_Down As System.Windows.Forms.Button
    Friend WithEvents bttn_move_center As System.Windows.Forms.Button
    Friend WithEvents bttn_move_up As System.Windows.Forms.Button
    Friend WithEvents ud_Density As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ud_Scale As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents bttn_move_right As System.Windows.Forms.Button
    Friend WithEvents lbl_out As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.bttn_move_left = New System.Windows.Forms.Button
        Me.bttn_move_Down = New System.Windows.Forms.Button
        Me.bttn_move_center = New System.Windows.Forms.Button
        Me.bttn_move_up = New System.Windows.Forms.Button
        Me.ud_Density = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.ud_Scale = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnl = New System.Windows.Forms.Panel
        Me.bttn_move_right = New System.Windows.Forms.Button
        Me.lbl_out = New System.Windows.Forms.Label
        Me.pnl_Content.SuspendLayout()
        CType(Me.ud_Density, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ud_Scale, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'pnl_Content
        '
        Me.pnl_Content.Controls.Add(Me.lbl_out)
        Me.pnl_Content.Controls.Add(Me.bttn_move_left)
        Me.pnl_Content.Controls.Add(Me.bttn_move_Down)
        Me.pnl_Content.Controls.Add(Me.bttn_move_center)
        Me.pnl_Content.Controls.Add(Me.bttn_move_up)
        Me.pnl_Content.Controls.Add(Me.ud_Density)
        Me.pnl_Content.Controls.Add(Me.Label3)
        Me.pnl_Content.Controls.Add(Me.ud_Scale)
        Me.pnl_Content.Controls.Add(Me.Label2)
        Me.pnl_Content.Controls.Add(Me.pnl)
        Me.pnl_Content.Controls.Add(Me.bttn_move_right)
        Me.pnl_Content.Name = "pnl_Content"
        Me.pnl_Content.Size = New System.Drawing.Size(424, 308)
        '
        'bttn_move_left
        '
        Me.bttn_move_left.Location = New System.Drawing.Point(152, 24)
        Me.bttn_move_left.Name = "bttn_move_left"
        Me.bttn_move_left.Size = New System.Drawing.Size(20, 20)
        Me.bttn_move_left.TabIndex = 27
        Me.bttn_move_left.Text = "L"
        '
        'bttn_move_Down
        '
        Me.bttn_move_Down.Location = New System.Drawing.Point(172, 44)
        Me.bttn_move_Down.Name = "bttn_move_Down"
        Me.bttn_move_Down.Size = New System.Drawing.Size(20, 20)
        Me.bttn_move_Down.TabIndex = 25
        Me.bttn_move_Down.Text = "D"
        '
        'bttn_move_center
        '
        Me.bttn_move_center.Location = New System.Drawing.Point(172, 24)
        Me.bttn_move_center.Name = "bttn_move_center"
        Me.bttn_move_center.Size = New System.Drawing.Size(20, 20)
        Me.bttn_move_center.TabIndex = 24
        Me.bttn_move_center.Text = "C"
        '
        'bttn_move_up
        '
        Me.bttn_move_up.Location = New System.Drawing.Point(172, 4)
        Me.bttn_move_up.Name = "bttn_move_up"
        Me.bttn_move_up.Size = New System.Drawing.Size(20, 20)
        Me.bttn_move_up.TabIndex = 23
        Me.bttn_move_up.Text = "U"
        '
        'ud_Density
        '
        Me.ud_Density.Location = New System.Drawing.Point(68, 36)
        Me.ud_Density.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ud_Density.Name = "ud_Density"
        Me.ud_Density.Size = New System.Drawing.Size(68, 20)
        Me.ud_Density.TabIndex = 22
        Me.ud_Density.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Density"
        '
        'ud_Scale
        '
        Me.ud_Scale.Location = New System.Drawing.Point(68, 8)
        Me.ud_Scale.Maximum = New Decimal(New Integer() {8000, 0, 0, 0})
        Me.ud_Scale.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ud_Scale.Name = "ud_Scale"
        Me.ud_Scale.Size = New System.Drawing.Size(68, 20)
        Me.ud_Scale.TabIndex = 20
        Me.ud_Scale.Value = New Decimal(New Integer() {6000, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 20)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Scale"
        '
        'pnl
        '
        Me.pnl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnl.Location = New System.Drawing.Point(8, 80)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(400, 200)
        Me.pnl.TabIndex = 18
        '
        'bttn_move_right
        '
        Me.bttn_move_right.Location = New System.Drawing.Point(192, 24)
        Me.bttn_move_right.Name = "bttn_move_right"
        Me.bttn_move_right.Size = New System.Drawing.Size(20, 20)
        Me.bttn_move_right.TabIndex = 26
        Me.bttn_move_right.Text = "R"
        '
        'lbl_out
        '
        Me.lbl_out.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_out.Location = New System.Drawing.Point(12, 288)
        Me.lbl_out.Name = "lbl_out"
        Me.lbl_out.Size = New System.Drawing.Size(376, 12)
        Me.lbl_out.TabIndex = 29
        '
        'WndPanelMap
        '
        Me.Caption = "Map"
        Me.Name = "WndPanelMap"
        Me.Size = New System.Drawing.Size(428, 328)
        Me.pnl_Content.ResumeLayout(False)
        CType(Me.ud_Density, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ud_Scale, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
