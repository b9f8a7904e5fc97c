Partial Public Class WndPanelELDADEXData
    Inherits WndPanel

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents pnl_Help As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnl_Data As System.Windows.Forms.Panel
    Friend WithEvents lbl_Help As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnl_Help = New System.Windows.Forms.Panel
        Me.pnl_Data = New System.Windows.Forms.Panel
        Me.lbl_Help = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lv_Data = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.pnl_Content.SuspendLayout()
        Me.pnl_Help.SuspendLayout()
        Me.pnl_Data.SuspendLayout()
        '
        'pnl_Content
        '
        Me.pnl_Content.Controls.Add(Me.lv_Data)
        Me.pnl_Content.Controls.Add(Me.Splitter1)
        Me.pnl_Content.Controls.Add(Me.pnl_Help)
        Me.pnl_Content.Name = "pnl_Content"
        Me.pnl_Content.Size = New System.Drawing.Size(232, 368)
        '
        'pnl_Help
        '
        Me.pnl_Help.Controls.Add(Me.pnl_Data)
        Me.pnl_Help.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl_Help.Location = New System.Drawing.Point(0, 308)
        Me.pnl_Help.Name = "pnl_Help"
        Me.pnl_Help.Size = New System.Drawing.Size(232, 60)
        Me.pnl_Help.TabIndex = 0
        '
        'pnl_Data
        '
        Me.pnl_Data.Controls.Add(Me.lbl_Help)
        Me.pnl_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_Data.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Data.Name = "pnl_Data"
        Me.pnl_Data.Size = New System.Drawing.Size(232, 60)
        Me.pnl_Data.TabIndex = 2
        '
        'lbl_Help
        '
        Me.lbl_Help.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_Help.Location = New System.Drawing.Point(0, 0)
        Me.lbl_Help.Name = "lbl_Help"
        Me.lbl_Help.Size = New System.Drawing.Size(232, 60)
        Me.lbl_Help.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 305)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(232, 3)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'lv_Data
        '
        Me.lv_Data.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lv_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv_Data.FullRowSelect = True
        Me.lv_Data.GridLines = True
        Me.lv_Data.Location = New System.Drawing.Point(0, 0)
        Me.lv_Data.MultiSelect = False
        Me.lv_Data.Name = "lv_Data"
        Me.lv_Data.Size = New System.Drawing.Size(232, 305)
        Me.lv_Data.TabIndex = 2
        Me.lv_Data.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Field"
        Me.ColumnHeader1.Width = 109
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Value"
        Me.ColumnHeader2.Width = 92
        '
        'WndPanelELDADEXData
        '
        Me.Name = "WndPanelELDADEXData"
        Me.Size = New System.Drawing.Size(236, 388)
        Me.pnl_Content.ResumeLayout(False)
        Me.pnl_Help.ResumeLayout(False)
        Me.pnl_Data.ResumeLayout(False)

    End Sub

    Friend WithEvents lv_Data As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
