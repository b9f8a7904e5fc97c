Partial Class AboutForm
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents lbl_App As System.Windows.Forms.Label
	Friend WithEvents lbl_Copyright As System.Windows.Forms.Label
	Friend WithEvents lbl_Link As System.Windows.Forms.LinkLabel
	Friend WithEvents lbl_About As System.Windows.Forms.Label
	Friend WithEvents bttn_close As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label

	'This call is required by the Windows Form Designer.
	<DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AboutForm))
		Me.lbl_App = New System.Windows.Forms.Label
		Me.lbl_Copyright = New System.Windows.Forms.Label
		Me.lbl_Link = New System.Windows.Forms.LinkLabel
		Me.lbl_About = New System.Windows.Forms.Label
		Me.bttn_close = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'lbl_App
		'
		Me.lbl_App.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
						 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_App.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.lbl_App.Location = New System.Drawing.Point(0, 8)
		Me.lbl_App.Name = "lbl_App"
		Me.lbl_App.Size = New System.Drawing.Size(366, 36)
		Me.lbl_App.TabIndex = 0
		Me.lbl_App.Text = "ELDADEX Monitor version 1.1.1.1"
		Me.lbl_App.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lbl_Copyright
		'
		Me.lbl_Copyright.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
						 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_Copyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.lbl_Copyright.Location = New System.Drawing.Point(0, 191)
		Me.lbl_Copyright.Name = "lbl_Copyright"
		Me.lbl_Copyright.Size = New System.Drawing.Size(366, 23)
		Me.lbl_Copyright.TabIndex = 1
		Me.lbl_Copyright.Text = "Sample Author 2005"
		Me.lbl_Copyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lbl_Link
		'
		Me.lbl_Link.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
						 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_Link.Location = New System.Drawing.Point(0, 219)
		Me.lbl_Link.Name = "lbl_Link"
		Me.lbl_Link.Size = New System.Drawing.Size(366, 16)
		Me.lbl_Link.TabIndex = 2
		Me.lbl_Link.TabStop = True
		Me.lbl_Link.Text = "http://www.fsmonitor.example/fs"
		Me.lbl_Link.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lbl_About
		'
		Me.lbl_About.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
						 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_About.Location = New System.Drawing.Point(0, 52)
		Me.lbl_About.Name = "lbl_About"
		Me.lbl_About.Size = New System.Drawing.Size(366, 104)
		Me.lbl_About.TabIndex = 3
		Me.lbl_About.Text = "About text..."
		'
		'bttn_close
		'
		Me.bttn_close.Location = New System.Drawing.Point(140, 239)
		Me.bttn_close.Name = "bttn_close"
		Me.bttn_close.TabIndex = 4
		Me.bttn_close.Text = "Close"
		'
		'Label1
		'
		Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
						 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.Label1.Location = New System.Drawing.Point(0, 163)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(366, 23)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "FSUIPC is a property of Pete Dowson"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'AboutForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.Beige
		Me.ClientSize = New System.Drawing.Size(366, 271)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.bttn_close)
		Me.Controls.Add(Me.lbl_About)
		Me.Controls.Add(Me.lbl_Link)
		Me.Controls.Add(Me.lbl_Copyright)
		Me.Controls.Add(Me.lbl_App)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "AboutForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "About ELDADEX Monitor"
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
