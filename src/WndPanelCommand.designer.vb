<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WndPanelCommand
    Inherits WndPanel

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents pnl_Out As System.Windows.Forms.Panel
    Friend WithEvents pnl_Cmd As System.Windows.Forms.Panel
    Friend WithEvents tb_Cmd As System.Windows.Forms.TextBox
    Friend WithEvents bttn_Cmd As System.Windows.Forms.Button
    Friend WithEvents lbl_Prompt As System.Windows.Forms.Label
    Friend WithEvents lbl_Out As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents bttn_Store As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_A As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_B As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_C As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_D As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_E As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_F As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_G As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_H As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_I As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_J As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_K As System.Windows.Forms.Button
    Friend WithEvents bttn_Mem_L As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnl_Out = New System.Windows.Forms.Panel
        Me.lbl_Out = New System.Windows.Forms.Label
        Me.pnl_Cmd = New System.Windows.Forms.Panel
        Me.bttn_Cmd = New System.Windows.Forms.Button
        Me.tb_Cmd = New System.Windows.Forms.TextBox
        Me.lbl_Prompt = New System.Windows.Forms.Label
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.bttn_Store = New System.Windows.Forms.Button
        Me.bttn_Mem_A = New System.Windows.Forms.Button
        Me.bttn_Mem_B = New System.Windows.Forms.Button
        Me.bttn_Mem_C = New System.Windows.Forms.Button
        Me.bttn_Mem_D = New System.Windows.Forms.Button
        Me.bttn_Mem_E = New System.Windows.Forms.Button
        Me.bttn_Mem_F = New System.Windows.Forms.Button
        Me.bttn_Mem_G = New System.Windows.Forms.Button
        Me.bttn_Mem_H = New System.Windows.Forms.Button
        Me.bttn_Mem_I = New System.Windows.Forms.Button
        Me.bttn_Mem_J = New System.Windows.Forms.Button
        Me.bttn_Mem_K = New System.Windows.Forms.Button
        Me.bttn_Mem_L = New System.Windows.Forms.Button
        Me.pnl_Content.SuspendLayout()
        Me.pnl_Out.SuspendLayout()
        Me.pnl_Cmd.SuspendLayout()
        '
        'pnl_Content
        '
        Me.pnl_Content.Controls.Add(Me.pnl_Cmd)
        Me.pnl_Content.Controls.Add(Me.pnl_Out)
        Me.pnl_Content.Name = "pnl_Content"
        Me.pnl_Content.Size = New System.Drawing.Size(340, 312)
        '
        'pnl_Out
        '
        Me.pnl_Out.Controls.Add(Me.lbl_Out)
        Me.pnl_Out.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_Out.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Out.Name = "pnl_Out"
        Me.pnl_Out.Size = New System.Drawing.Size(340, 312)
        Me.pnl_Out.TabIndex = 0
        '
        'lbl_Out
        '
        Me.lbl_Out.BackColor = System.Drawing.Color.Black
        Me.lbl_Out.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_Out.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lbl_Out.ForeColor = System.Drawing.Color.Lime
        Me.lbl_Out.Location = New System.Drawing.Point(0, 0)
        Me.lbl_Out.Name = "lbl_Out"
        Me.lbl_Out.Size = New System.Drawing.Size(340, 312)
        Me.lbl_Out.TabIndex = 0
        '
        'pnl_Cmd
        '
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_L)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_K)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_J)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_I)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_H)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_G)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_F)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_E)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_D)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_C)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_B)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Mem_A)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Store)
        Me.pnl_Cmd.Controls.Add(Me.bttn_Cmd)
        Me.pnl_Cmd.Controls.Add(Me.tb_Cmd)
        Me.pnl_Cmd.Controls.Add(Me.lbl_Prompt)
        Me.pnl_Cmd.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl_Cmd.Location = New System.Drawing.Point(0, 264)
        Me.pnl_Cmd.Name = "pnl_Cmd"
        Me.pnl_Cmd.Size = New System.Drawing.Size(340, 48)
        Me.pnl_Cmd.TabIndex = 1
        '
        'bttn_Cmd
        '
        Me.bttn_Cmd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttn_Cmd.Location = New System.Drawing.Point(284, 4)
        Me.bttn_Cmd.Name = "bttn_Cmd"
        Me.bttn_Cmd.Size = New System.Drawing.Size(48, 20)
        Me.bttn_Cmd.TabIndex = 2
        Me.bttn_Cmd.Text = "Send"
        '
        'tb_Cmd
        '
        Me.tb_Cmd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_Cmd.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tb_Cmd.Location = New System.Drawing.Point(20, 4)
        Me.tb_Cmd.MaxLength = 255
        Me.tb_Cmd.Name = "tb_Cmd"
        Me.tb_Cmd.Size = New System.Drawing.Size(256, 20)
        Me.tb_Cmd.TabIndex = 1
        Me.tb_Cmd.Text = ""
        '
        'lbl_Prompt
        '
        Me.lbl_Prompt.Location = New System.Drawing.Point(4, 6)
        Me.lbl_Prompt.Name = "lbl_Prompt"
        Me.lbl_Prompt.Size = New System.Drawing.Size(12, 16)
        Me.lbl_Prompt.TabIndex = 0
        Me.lbl_Prompt.Text = "»"
        '
        'bttn_Store
        '
        Me.bttn_Store.Location = New System.Drawing.Point(2, 27)
        Me.bttn_Store.Name = "bttn_Store"
        Me.bttn_Store.Size = New System.Drawing.Size(40, 20)
        Me.bttn_Store.TabIndex = 3
        Me.bttn_Store.Text = "Store"
        '
        'bttn_Mem_A
        '
        Me.bttn_Mem_A.Location = New System.Drawing.Point(48, 27)
        Me.bttn_Mem_A.Name = "bttn_Mem_A"
        Me.bttn_Mem_A.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_A.TabIndex = 4
        Me.bttn_Mem_A.Text = "A"
        '
        'bttn_Mem_B
        '
        Me.bttn_Mem_B.Location = New System.Drawing.Point(68, 27)
        Me.bttn_Mem_B.Name = "bttn_Mem_B"
        Me.bttn_Mem_B.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_B.TabIndex = 5
        Me.bttn_Mem_B.Text = "B"
        '
        'bttn_Mem_C
        '
        Me.bttn_Mem_C.Location = New System.Drawing.Point(88, 27)
        Me.bttn_Mem_C.Name = "bttn_Mem_C"
        Me.bttn_Mem_C.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_C.TabIndex = 6
        Me.bttn_Mem_C.Text = "C"
        '
        'bttn_Mem_D
        '
        Me.bttn_Mem_D.Location = New System.Drawing.Point(108, 27)
        Me.bttn_Mem_D.Name = "bttn_Mem_D"
        Me.bttn_Mem_D.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_D.TabIndex = 7
        Me.bttn_Mem_D.Text = "D"
        '
        'bttn_Mem_E
        '
        Me.bttn_Mem_E.Location = New System.Drawing.Point(128, 27)
        Me.bttn_Mem_E.Name = "bttn_Mem_E"
        Me.bttn_Mem_E.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_E.TabIndex = 8
        Me.bttn_Mem_E.Text = "E"
        '
        'bttn_Mem_F
        '
        Me.bttn_Mem_F.Location = New System.Drawing.Point(148, 27)
        Me.bttn_Mem_F.Name = "bttn_Mem_F"
        Me.bttn_Mem_F.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_F.TabIndex = 9
        Me.bttn_Mem_F.Text = "F"
        '
        'bttn_Mem_G
        '
        Me.bttn_Mem_G.Location = New System.Drawing.Point(168, 27)
        Me.bttn_Mem_G.Name = "bttn_Mem_G"
        Me.bttn_Mem_G.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_G.TabIndex = 10
        Me.bttn_Mem_G.Text = "G"
        '
        'bttn_Mem_H
        '
        Me.bttn_Mem_H.Location = New System.Drawing.Point(188, 27)
        Me.bttn_Mem_H.Name = "bttn_Mem_H"
        Me.bttn_Mem_H.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_H.TabIndex = 11
        Me.bttn_Mem_H.Text = "H"
        '
        'bttn_Mem_I
        '
        Me.bttn_Mem_I.Location = New System.Drawing.Point(208, 27)
        Me.bttn_Mem_I.Name = "bttn_Mem_I"
        Me.bttn_Mem_I.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_I.TabIndex = 12
        Me.bttn_Mem_I.Text = "I"
        '
        'bttn_Mem_J
        '
        Me.bttn_Mem_J.Location = New System.Drawing.Point(228, 27)
        Me.bttn_Mem_J.Name = "bttn_Mem_J"
        Me.bttn_Mem_J.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_J.TabIndex = 13
        Me.bttn_Mem_J.Text = "J"
        '
        'bttn_Mem_K
        '
        Me.bttn_Mem_K.Location = New System.Drawing.Point(248, 27)
        Me.bttn_Mem_K.Name = "bttn_Mem_K"
        Me.bttn_Mem_K.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_K.TabIndex = 14
        Me.bttn_Mem_K.Text = "K"
        '
        'bttn_Mem_L
        '
        Me.bttn_Mem_L.Location = New System.Drawing.Point(268, 27)
        Me.bttn_Mem_L.Name = "bttn_Mem_L"
        Me.bttn_Mem_L.Size = New System.Drawing.Size(20, 20)
        Me.bttn_Mem_L.TabIndex = 15
        Me.bttn_Mem_L.Text = "L"
        '
        'WndPanelCommand
        '
        Me.Name = "WndPanelCommand"
        Me.Size = New System.Drawing.Size(344, 332)
        Me.pnl_Content.ResumeLayout(False)
        Me.pnl_Out.ResumeLayout(False)
        Me.pnl_Cmd.ResumeLayout(False)

    End Sub

End Class
