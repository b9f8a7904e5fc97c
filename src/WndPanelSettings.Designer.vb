Partial Class WndPanelSettings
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

    Friend WithEvents pg As System.Windows.Forms.PropertyGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pg = New System.Windows.Forms.PropertyGrid
        Me.pnl_Content.SuspendLayout()
        Me.pnl_Content.Controls.Add(Me.pg)
        '
        'pnl_Content
        '
        Me.pnl_Content.Name = "pnl_Content"
        Me.pnl_Content.Size = New System.Drawing.Size(352, 392)
        '
        'pg
        '
        Me.pg.CommandsVisibleIfAvailable = True
        Me.pg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pg.LargeButtons = False
        Me.pg.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.pg.Location = New System.Drawing.Point(0, 0)
        Me.pg.Name = "pg"
        Me.pg.Size = New System.Drawing.Size(352, 392)
        Me.pg.TabIndex = 0
        Me.pg.Text = "PropertyGrid1"
        Me.pg.ViewBackColor = System.Drawing.SystemColors.Window
        Me.pg.ViewForeColor = System.Drawing.SystemColors.WindowText
        '
        'WndPanelSettings
        '
        Me.Caption = "Settings"
        Me.Name = "WndPanelSettings"
        Me.Size = New System.Drawing.Size(356, 412)
        Me.pnl_Content.ResumeLayout(False)

    End Sub

End Class
