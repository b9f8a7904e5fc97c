' A user control that acts as a floating panel: it can be dragged by its caption, resized from the
' edges of its outer panel, collapsed to its caption bar and closed. Its layout is saved under the
' panel's Name in the per-user application registry area. Both dragging and resizing draw a
' temporary gray outline panel (movePnl) on the same parent, move that outline with the mouse, and
' copy its bounds onto the control only on mouse-up, which then calls SaveState. Resizing is a
' small state machine: MouseEnter arms it, the next MouseMove picks an edge, MouseDown starts the
' drag and MouseUp commits it. LoadState runs on Load and restores bounds, visibility and collapse
' state.
Imports Microsoft.Win32

Public Class WndPanel
	Inherits System.Windows.Forms.UserControl
#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
      Me.lbl_c_Close.Text = ChrW(&HD1)

      'add settings handler
      AddHandler AppSettings.SettingChanged, AddressOf Me.SettingHandler


	End Sub

#End Region

	''' <summary>
	''' Raised by HideMe and ShowMe after SaveState has run, so handlers see state that is already
	''' persisted.
	''' </summary>
	Public Event onShowHide(ByRef Pnl As WndPanel)

	''' <summary>
	''' None means no edge is armed, and Any means the pointer has entered pnl_Main and the next
	''' MouseMove must test for an edge. The other four values name the edge being dragged.
	''' </summary>
	Private Enum enumResize
		None
		Top
		Left
		Bottom
		Right
		Any = 9
	End Enum

	''' <summary>
	''' Up is collapsed to the caption bar and Down is expanded; DoUpDn switches between the two.
	''' </summary>
	Public Enum enumUpDn
		Up = 1
		Down
	End Enum

#Region "Private fields"
	Private mCanMove As Boolean = True
	Private mCanResize As Boolean = True
	Private mCanCollapse As Boolean = True
	Private mCanClose As Boolean = True
	Private isMove As Boolean = False
	''' <summary>
	''' Mouse position in the sender's client coordinates at MouseDown. Later moves are measured as
	''' a delta from it, using the caption label for moving and pnl_Main for resizing.
	''' </summary>
	Private lastMouseX As Int64
	Private lastMouseY As Int64
	''' <summary>
	''' The outline panel shared by move and resize. It is set between a MouseDown that starts a
	''' drag and the matching MouseUp, and is Nothing otherwise.
	''' </summary>
	Private movePnl As Panel
	Private mUpDown As enumUpDn = enumUpDn.Down
	''' <summary>
	''' The expanded height recorded when collapsing, restored when expanding, and persisted as
	''' LastHeight.
	''' </summary>
	Private lastHeight As Int64
	Private isResize As enumResize = enumResize.None
	''' <summary>
	''' True while an edge drag is in progress, from MouseDown on an armed edge until MouseUp or
	''' MouseLeave.
	''' </summary>
	Private isResizeDn As Boolean = False
	Private Const minAbsolute As Integer = 64
	Private mminHeight As Int64 = minAbsolute
	Private mminWidth As Int64 = minAbsolute
	Private mDescription As String = ""
#End Region

#Region "Public properties"
	Public Property PanelDescription() As String
		Get
			Return mDescription
		End Get
		Set(ByVal Value As String)
			mDescription = Value
		End Set
	End Property
	Public Property CanClose() As Boolean
		Get
			Return mCanClose
		End Get
		Set(ByVal Value As Boolean)
			mCanClose = Value
			' Hides or shows the close button by setting its container's width to 0 or 16, not by
			' changing Visible.
			If Value = True Then pnl_c_Close.Width = 16 Else pnl_c_Close.Width = 0
		End Set
	End Property
	Public Property CanCollapse() As Boolean
		Get
			Return mCanCollapse
		End Get
		Set(ByVal Value As Boolean)
			mCanCollapse = Value
			If Value = True Then pnl_c_UpDn.Width = 16 Else pnl_c_UpDn.Width = 0
		End Set
	End Property
	Public Property CanMove() As Boolean
		Get
			Return mCanMove
		End Get
		Set(ByVal Value As Boolean)
			mCanMove = Value
		End Set
	End Property
	Public Property CanResize() As Boolean
		Get
			Return mCanResize
		End Get
		Set(ByVal Value As Boolean)
			mCanResize = Value
		End Set
	End Property
	Public Property BodyBackColor() As System.Drawing.Color
		Get
			Return pnl_Content.BackColor
		End Get
		Set(ByVal Value As System.Drawing.Color)
			pnl_Content.BackColor = Value
		End Set
	End Property
	Public Property minWidth() As Int64
		Get
			Return mminWidth
		End Get
		Set(ByVal Value As Int64)
			' Values below 64 are raised to it, so setting 20 stores 64.
			If Value < minAbsolute Then Value = minAbsolute
			mminWidth = Value
		End Set
	End Property
	Public Property minHeight() As Int64
		Get
			Return mminHeight
		End Get
		Set(ByVal Value As Int64)
			If Value < minAbsolute Then Value = minAbsolute
			mminHeight = Value
		End Set
	End Property
	Public Property UpDown() As enumUpDn
		Get
			Return mUpDown
		End Get
		Set(ByVal Value As enumUpDn)
			' Does not assign mUpDown itself; it toggles through DoUpDn, which flips the state,
			' resizes and saves.
			If Value <> mUpDown Then Call DoUpDn()
		End Set
	End Property
	Public Property Caption() As String
		Get
			Return lbl_c_Caption.Text
		End Get
		Set(ByVal Value As String)
			lbl_c_Caption.Text = Value
		End Set
	End Property
#End Region

#Region "Public methods"
	Public Sub HideMe()
		' Disabling and hiding before SaveState means Enabled=False and Visible=False are what get
		' written, so the next LoadState restores the panel hidden.
		Me.Enabled = False
		Me.Visible = False
		SaveState()
		RaiseEvent onShowHide(Me)
	End Sub
	Public Sub ShowMe()
		Me.Enabled = True
		Me.Visible = True
		Me.BringToFront()
		SaveState()
		RaiseEvent onShowHide(Me)
	End Sub
#End Region

#Region "Private methods"
	Private Sub SaveState()
      ' CreateSubKey opens the key or creates it, so each panel writes under Panels\<Name>; two
      ' panels with the same Name share one set of values.
      Dim reg As RegistryKey = Application.UserAppDataRegistry.CreateSubKey("Panels").CreateSubKey(Me.Name)
      reg.SetValue("Top", Me.Top)
      reg.SetValue("Left", Me.Left)
      reg.SetValue("Width", Me.Width)
      reg.SetValue("Height", Me.Height)
      reg.SetValue("LastHeight", lastHeight)
      reg.SetValue("Enabled", Me.Enabled)
      reg.SetValue("Visible", Me.Visible)
      reg.SetValue("UpDown", CInt(mUpDown))
      reg.Close()
    End Sub

	Private Sub LoadState()
      ' Creating Panels first makes sure the parent key exists; OpenSubKey then returns Nothing
      ' for a panel never saved, leaving the designer values untouched.
      Dim reg As RegistryKey = Application.UserAppDataRegistry.CreateSubKey("Panels")
      reg = reg.OpenSubKey(Me.Name)
      If Not reg Is Nothing Then
         Dim obj As Object
         ' Each read defaults to the current value, so a missing entry leaves that property as it
         ' is.
         obj = reg.GetValue("Top", Me.Top)
         Me.Top = CInt(obj)

         obj = reg.GetValue("Left", Me.Left)
         Me.Left = CInt(obj)

         obj = reg.GetValue("Width", Me.Width)
         Me.Width = CInt(obj)

         obj = reg.GetValue("Height", Me.Height)
         Me.Height = CInt(obj)

         obj = reg.GetValue("LastHeight", lastHeight)
         lastHeight = CLng(obj)

         obj = reg.GetValue("Enabled", Me.Enabled)
         Me.Enabled = CBool(obj)

         obj = reg.GetValue("Visible", Me.Visible)
         Me.Visible = CBool(obj)

         ' Up is 1 and Down is 2, so any stored value other than 2 restores as Up. The height is
         ' not changed here, because Height and LastHeight were already restored with the values
         ' saved in that state.
         obj = reg.GetValue("UpDown", enumUpDn.Down)
         If obj = enumUpDn.Down Then
            Me.lbl_c_UpDn.Text = ChrW(&H81)
            mUpDown = enumUpDn.Down
            Me.BringToFront()
         Else
            Me.lbl_c_UpDn.Text = ChrW(&H82)
            mUpDown = enumUpDn.Up
         End If
         reg.Close()
      End If
   End Sub

    ''' <summary>
    ''' Collapsing records the current height and shrinks the panel to the caption height plus 4;
    ''' expanding restores the recorded height. For example, a 300-high panel with a 20-high caption
    ''' becomes 24 and later returns to 300.
    ''' </summary>
    Private Sub DoUpDn()
      If mUpDown = enumUpDn.Down Then
         Me.lbl_c_UpDn.Text = ChrW(&H82)
         mUpDown = enumUpDn.Up
         lastHeight = Me.Height
         Me.Height = Me.pnl_Caption.Height + 4
      Else
         Me.lbl_c_UpDn.Text = ChrW(&H81)
         mUpDown = enumUpDn.Down
         Me.Height = CInt(lastHeight)
      End If
      SaveState()
    End Sub

   ''' <summary>
   ''' Subscribed to AppSettings.SettingChanged in the constructor. It is empty here, and derived
   ''' panels override it to react to setting changes.
   ''' </summary>
   Protected Overridable Sub SettingHandler()

   End Sub


#End Region

#Region "Event procedures"
	Private Sub WndPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      LoadState()
	End Sub

	Private Sub lbl_c_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_c_Close.Click
      Me.HideMe()
	End Sub

	Private Sub lbl_c_UpDn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_c_UpDn.Click
      Call DoUpDn()
	End Sub

	' *****
	' *
	' *   EVENTS FOR MOVING PANEL
	' *
	' *****
	Private Sub lbl_c_Caption_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl_c_Caption.MouseDown
		' The outline copies the control's bounds and takes the same parent, so its Top and Left
		' are in the control's own coordinate space.
		If mCanMove = False Then Exit Sub
      Me.Cursor = Cursors.SizeAll
      isMove = True
      lastMouseX = e.X
      lastMouseY = e.Y
      Me.BringToFront()
      movePnl = New Panel
      With movePnl
         .Visible = False
         .Top = Me.Top
         .Left = Me.Left
         .Width = Me.Width
         .Height = Me.Height
         .BackColor = Color.FromKnownColor(KnownColor.Gray)
         .BorderStyle = BorderStyle.FixedSingle
         .Parent = Me.Parent
         .BringToFront()
         movePnl.Visible = True
      End With
	End Sub
	Private Sub lbl_c_Caption_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl_c_Caption.MouseUp
		If isMove = False Then Exit Sub
      ' Only the position is committed here; the size is unchanged by a move.
      Me.Top = movePnl.Top
      Me.Left = movePnl.Left
      movePnl.Visible = False
      movePnl.Dispose()
      movePnl = Nothing
      isMove = False
      Me.Cursor = Cursors.Default
      SaveState()
	End Sub
	Private Sub lbl_c_Caption_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_c_Caption.DoubleClick
      Call DoUpDn()
	End Sub
	Private Sub lbl_c_Caption_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl_c_Caption.MouseMove
		If isMove = False Then Exit Sub
		Dim new_x, new_y As Int64
		' The control stays put during the drag, so e.X keeps measuring from the caption's
		' original place and the delta is the whole drag so far. For example, Left 100 with a
		' press at X=10 and a current X=60 puts the outline at 150.
		new_x = Me.Left + e.X - lastMouseX
		new_y = Me.Top + e.Y - lastMouseY
		If new_y < 0 Then new_y = 0
		If new_x < 0 Then new_x = 0
        ' The outline is kept inside the form's client area only when the form does not
        ' auto-scroll; it is never placed above or left of 0 in either case.
        If Me.ParentForm.AutoScroll = False Then
            If (new_x + Me.Width) > Me.ParentForm.ClientSize.Width Then new_x = Me.ParentForm.ClientSize.Width - Me.Width
        End If
        If Me.ParentForm.AutoScroll = False Then
            If (new_y + Me.Height) > Me.ParentForm.ClientSize.Height Then new_y = Me.ParentForm.ClientSize.Height - Me.Height
        End If
		movePnl.Top = CInt(new_y)
		movePnl.Left = CInt(new_x)
	End Sub
	' *****
	' *
	' *   EVENTS FOR RESIZING PANEL
	' *
	' *****
	Private Sub pnl_Main_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnl_Main.MouseEnter
      If Not mCanResize Then Exit Sub
      ' Arms edge detection for the next MouseMove.
      isResize = enumResize.Any
      isResizeDn = False
   End Sub
   Private Sub pnl_Main_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnl_Main.MouseLeave
      Me.Cursor = Cursors.Default
      isResize = enumResize.None
      isResizeDn = False
	End Sub
	Private Sub pnl_Main_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnl_Main.MouseDown
      If Not mCanResize Then Exit Sub
      ' A drag starts only after MouseMove has chosen an edge; None and Any do nothing.
      If Not isResize = enumResize.None And Not isResize = enumResize.Any Then
         isResizeDn = True
         Me.BringToFront()
         movePnl = New Panel
         lastMouseX = e.X
         lastMouseY = e.Y
         With movePnl
            .Visible = False
            .Top = Me.Top
            .Left = Me.Left
            .Width = Me.Width
            .Height = Me.Height
            .BackColor = Color.FromKnownColor(KnownColor.Gray)
            .BorderStyle = BorderStyle.FixedSingle
            .Parent = Me.Parent
            .BringToFront()
            movePnl.Visible = True
         End With
      End If
   End Sub
   Private Sub pnl_Main_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnl_Main.MouseMove
      Dim new_h, new_w, new_t, new_l As Int64
      If isResizeDn Then
         Select Case isResize
            Case enumResize.Bottom
               ' For the bottom and right edges, the new size is the original size plus the mouse
               ' delta, held at the minimum and, when the form does not auto-scroll, kept inside
               ' the form's client area.
               new_h = Me.Height + (e.Y - lastMouseY)
               If new_h < mminHeight Then new_h = mminHeight
               If Me.ParentForm.AutoScroll = False Then
                  If (Me.Top + new_h) > Me.ParentForm.ClientSize.Height Then new_h = Me.ParentForm.ClientSize.Height - Me.Top
               End If
               movePnl.Height = CInt(new_h)
            Case enumResize.Right
               new_w = Me.Width + (e.X - lastMouseX)
               If new_w < mminWidth Then new_w = mminWidth
               If Me.ParentForm.AutoScroll = False Then
                  If (Me.Left + new_w) > Me.ParentForm.ClientSize.Width Then new_w = Me.ParentForm.ClientSize.Width - Me.Left
               End If
               movePnl.Width = CInt(new_w)
            Case enumResize.Top
               ' For the top and left edges, the size grows as the edge moves up or left, and the
               ' new top keeps the bottom fixed. For example, Top 100 and Height 200 dragged up 30
               ' gives height 230 and top 70. If the top would go below 0, it is pinned at 0 and
               ' the height reaches the old bottom edge (Height+Top).
               new_h = Me.Height - (e.Y - lastMouseY)
               If new_h < mminHeight Then new_h = mminHeight
               new_t = Me.Height - new_h + Me.Top
               If new_t < 0 Then
                  new_t = 0
                  new_h = Me.Height + Me.Top
               End If
               movePnl.Top = CInt(new_t)
               movePnl.Height = CInt(new_h)
            Case enumResize.Left
               new_w = Me.Width - (e.X - lastMouseX)
               If new_w < mminWidth Then new_w = mminWidth
               new_l = Me.Width - new_w + Me.Left
               If new_l < 0 Then
                  new_l = 0
                  new_w = Me.Width + Me.Left
               End If
               movePnl.Left = CInt(new_l)
               movePnl.Width = CInt(new_w)
         End Select
      End If
      ' Resolves Any to one edge within 5 pixels, or to None. Later tests override earlier ones,
      ' so at a corner Left or Right wins. Top and Bottom are not offered while collapsed.
      If isResize = enumResize.Any Then
         isResize = enumResize.None
         If e.Y < 5 And mUpDown = enumUpDn.Down Then
            isResize = enumResize.Top
            Me.Cursor = Cursors.SizeNS
         End If
         If e.Y > Me.Height - 5 And mUpDown = enumUpDn.Down Then
            isResize = enumResize.Bottom
            Me.Cursor = Cursors.SizeNS
         End If
         If e.X < 5 Then
            isResize = enumResize.Left
            Me.Cursor = Cursors.SizeWE
         End If
         If e.X > Me.Width - 5 Then
            isResize = enumResize.Right
            Me.Cursor = Cursors.SizeWE
         End If

      End If

   End Sub
   Private Sub pnl_Main_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnl_Main.MouseUp
      If isResizeDn = True Then
         ' Commits all four bounds from the outline, because dragging the top or left edge moves
         ' the position as well as the size.
         Me.Top = movePnl.Top
         Me.Left = movePnl.Left
         Me.Height = movePnl.Height
         Me.Width = movePnl.Width
         movePnl.Visible = False
         movePnl.Dispose()
         movePnl = Nothing
         isResizeDn = False
         Me.Cursor = Cursors.Default
         SaveState()
      End If
   End Sub

   Private Sub pnl_Content_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnl_Content.Click
      ' Clicking the body raises the panel above its siblings, as dragging does.
      Me.BringToFront()
    End Sub


#End Region


End Class
