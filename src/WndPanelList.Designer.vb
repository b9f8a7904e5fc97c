Partial Class WndPanelList
    Inherits WndPanel

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnl_List As System.Windows.Forms.Panel
    Friend WithEvents pnl_Help As System.Windows.Forms.Panel
    Friend WithEvents lbl_Help As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lb_Panels As System.Windows.Forms.CheckedListBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnl_List = New System.Windows.Forms.Panel
        Me.lb_Panels = New System.Windows.Forms.CheckedListBox
        Me.pnl_Help = New System.Windows.Forms.Panel
        Me.lbl_Help = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnl_Content.SuspendLayout()
        Me.pnl_List.SuspendLayout()
        Me.pnl_Help.SuspendLayout()
        '
        'pnl_Content
        '
        Me.pnl_Content.Controls.Add(Me.Splitter1)
        Me.pnl_Content.Controls.Add(Me.pnl_List)
        Me.pnl_Content.Controls.Add(Me.pnl_Help)
        Me.pnl_Content.Name = "pnl_Content"
        Me.pnl_Content.Size = New System.Drawing.Size(268, 240)
        '
        'pnl_List
        '
        Me.pnl_List.Controls.Add(Me.lb_Panels)
        Me.pnl_List.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_List.Location = New System.Drawing.Point(0, 0)
        Me.pnl_List.Name = "pnl_List"
        Me.pnl_List.Size = New System.Drawing.Size(268, 172)
        Me.pnl_List.TabIndex = 0
        '
        'lb_Panels
        '
        Me.lb_Panels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lb_Panels.Location = New System.Drawing.Point(0, 0)
        Me.lb_Panels.Name = "lb_Panels"
        Me.lb_Panels.Size = New System.Drawing.Size(268, 169)
        Me.lb_Panels.Sorted = True
        Me.lb_Panels.TabIndex = 1
        '
        'pnl_Help
        '
        Me.pnl_Help.Controls.Add(Me.lbl_Help)
        Me.pnl_Help.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl_Help.Location = New System.Drawing.Point(0, 172)
        Me.pnl_Help.Name = "pnl_Help"
        Me.pnl_Help.Size = New System.Drawing.Size(268, 68)
        Me.pnl_Help.TabIndex = 2
        '
        'lbl_Help
        '
        Me.lbl_Help.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_Help.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lbl_Help.Location = New System.Drawing.Point(0, 0)
        Me.lbl_Help.Name = "lbl_Help"
        Me.lbl_Help.Size = New System.Drawing.Size(268, 68)
        Me.lbl_Help.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 169)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(268, 3)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'WndPanelList
        '
        Me.Name = "WndPanelList"
        Me.Size = New System.Drawing.Size(272, 260)
        Me.pnl_Content.ResumeLayout(False)
        Me.pnl_List.ResumeLayout(False)
        Me.pnl_Help.ResumeLayout(False)

    End Sub

End Class
