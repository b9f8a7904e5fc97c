Partial Class WndPanelELDADEXPanel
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

    Friend WithEvents pic As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pic = New System.Windows.Forms.PictureBox
        Me.pnl_Content.SuspendLayout()
        Me.pnl_Content.Controls.Add(Me.pic)
        '
        'pnl_Content
        '
        Me.pnl_Content.Name = "pnl_Content"
        Me.pnl_Content.Size = New System.Drawing.Size(300, 148)
        '
        'pic
        '
        Me.pic.BackColor = System.Drawing.Color.Gray
        Me.pic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pic.Location = New System.Drawing.Point(0, 0)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(300, 148)
        Me.pic.TabIndex = 0
        Me.pic.TabStop = False
        '
        'WndPanelELDADEXPanel
        '
        Me.Name = "WndPanelELDADEXPanel"
        Me.Size = New System.Drawing.Size(304, 168)
        Me.pnl_Content.ResumeLayout(False)

    End Sub

End Class
