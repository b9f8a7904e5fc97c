''' <summary>
''' Shows a map panel that loads map and FIR outlines from the configured site-info folder at
''' construction and hands the panel to an SI_Map for drawing. On each paint, the ELDADEX data's
''' track buffer and position are copied into the map before the panel is assigned. The buttons and
''' numeric boxes change the map's view, and the label shows the map reference and the cursor
''' position. Positions are held multiplied by 60 and divided by 60 for display, so X_Ref 600 shows
''' as 10.
''' </summary>
Public Class WndPanelMap
    Inherits LanmeRio.WndPanel

    Private AppSet As New AppSettings
    Private Map As New SI_Map

    Public Sub New()
        InitializeComponent()
        ReadMap()
    End Sub

    Private PM As ELDADEX_Data
    Public Property ELDADEX() As ELDADEX_Data
        Get
            Return PM
        End Get
        Set(ByVal Value As ELDADEX_Data)
            PM = Value
        End Set
    End Property

    Private Sub ReadMap()
        Dim SiteInfoDir As String = AppSettings.SI_Dir
        ' With no site-info folder set, nothing is loaded and the map stays empty.
        If SiteInfoDir Is Nothing Or SiteInfoDir = "" Then
            Exit Sub
        End If
        If Not SiteInfoDir.EndsWith("\") Then SiteInfoDir &= "\"

        Map.ReadMap(SiteInfoDir & "worldmap.dat")
        Map.ReadFIRs(SiteInfoDir & "fir.dat")
    End Sub

    ''' <summary>
    ''' Track data has to be set before DrawPanel is assigned; without ELDADEX data, the track
    ''' buffer is cleared.
    ''' </summary>
    Private Sub Draw(ByRef Pnl As System.Windows.Forms.Panel)
        If PM IsNot Nothing Then
            Map.TRK_Buffer = PM.TrackBuffer
            Map.TRK_Buffer_Pos = PM.TrackBufferPos
        Else
            Map.TRK_Buffer = Nothing
        End If

        Map.DrawPanel = Pnl
    End Sub

    Private Sub DrawPos(ByVal x As Single, ByVal y As Single)
        ' Single.MinValue for x means there is no cursor position, so only the centre is shown.
        Dim A As String = "Center: " & Map.Y_Ref / 60 & ", " & Map.X_Ref / 60
        If x > Single.MinValue Then A = "LAT: " & y / 60 & ", LON: " & x / 60 & " " & A
        lbl_out.Text = A
    End Sub

    Protected Overrides Sub SettingHandler()
        If Map Is Nothing Then Exit Sub

        Map.ShowPolyName = AppSettings.MAP_FIR_Show_Name
        Map.DrawPanel = pnl
    End Sub

    Private Sub pnl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnl.Paint
        Draw(sender)
    End Sub

    Private Sub ud_Scale_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ud_Scale.ValueChanged
        ' A zero entry is ignored. Otherwise the box value is divided by 100, so 150 gives a
        ' PixelScale of 1.5.
        If ud_Scale.Text = "0" Then Exit Sub
        Map.PixelScale = ud_Scale.Value / 100
    End Sub

    Private Sub ud_Density_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ud_Density.ValueChanged
        If ud_Density.Text = "0" Then Exit Sub
        Map.PointDensity = ud_Density.Value
    End Sub

    Private Sub ud_Scale_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ud_Scale.KeyPress
        ' Enter (Chr 13) writes the typed text into Value, which raises ValueChanged.
        If e.KeyChar = Chr(13) Then
            If IsNumeric(ud_Scale.Text) Then ud_Scale.Value = ud_Scale.Text
        End If
    End Sub

    Private Sub ud_Density_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ud_Density.KeyPress
        If e.KeyChar = Chr(13) Then
            If IsNumeric(ud_Density.Text) Then ud_Density.Value = ud_Density.Text
        End If
    End Sub

    Private Sub bttn_move_up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttn_move_up.Click
        Map.Move(0, 1)
        DrawPos(Single.MinValue, 0)
    End Sub

    Private Sub bttn_move_left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttn_move_left.Click
        Map.Move(-1, 0)
        DrawPos(Single.MinValue, 0)
    End Sub

    Private Sub bttn_move_right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttn_move_right.Click
        Map.Move(1, 0)
        DrawPos(Single.MinValue, 0)
    End Sub

    Private Sub bttn_move_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttn_move_Down.Click
        Map.Move(0, -1)
        DrawPos(Single.MinValue, 0)
    End Sub

    Private Sub bttn_move_center_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttn_move_center.Click
        ' Without ELDADEX data, Move gets 0, 0.
        Dim X As Single = 0
        Dim Y As Single = 0
        If PM IsNot Nothing Then
            X = PM.AIR_LON * 60
            Y = PM.AIR_LAT * 60
        End If
        Map.Move(X, Y)
        DrawPos(Single.MinValue, 0)
    End Sub

    Private Sub pnl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnl.MouseMove
        ' Offsets from the panel centre are scaled and added to the reference, with y flipped
        ' because screen y grows downward. For example, width 400, e.X 300, scale 0.5 and X_Ref
        ' 600 give 650, which shows as LON 10.8333.
        Dim a As Single = Map.X_Ref + Map.PixelScale * (e.X - pnl.Width / 2)
        Dim b As Single = Map.Y_Ref - Map.PixelScale * (e.Y - pnl.Height / 2)
        DrawPos(a, b)
    End Sub
End Class
