' Loads filled outlines from a binary point file and boundary outlines from a text file, then
' paints both onto a panel, with an optional track on top. Stored points are in map units. Draw
' and DrawPolys turn them into pixels around the panel centre using the reference point
' X_Ref/Y_Ref and PxScale map units per pixel, with Y flipped so larger values go up. The scale,
' density and panel setters and both Move overloads redraw at once, so data loaded after DrawPanel
' is set shows only on the next Draw call.
Imports System.IO
Imports System.Drawing.Drawing2D

Public Class SI_Map
    ''' <summary>
    ''' Stored integer coordinates are divided by this and then multiplied by 60, so a raw 45500000
    ''' becomes 2730 map units.
    ''' </summary>
    Const MapScale As Integer = 1000000

    ''' <summary>
    ''' Filled outlines from ReadMap; each ReadMap call appends to this array rather than replacing
    ''' it.
    ''' </summary>
    Private Polys() As Poly
    ''' <summary>
    ''' Outlines from ReadFIRs, also appended on every call, and drawn after Polys so they sit on
    ''' top.
    ''' </summary>
    Private FIRs() As Poly
    ''' <summary>
    ''' Map units per pixel; every screen conversion divides by it, so it must not be zero.
    ''' </summary>
    Private PxScale As Double = 60
    ''' <summary>
    ''' For outlines that do not ignore density, Draw keeps one point in this many and skips
    ''' outlines with no more than twice this many points; zero makes DrawPolys divide by zero.
    ''' </summary>
    Private Density As Byte = 10
    Private Pnl As Panel
    ''' <summary>
    ''' Track buffer supplied from outside; only the first TRKPos entries are drawn, so TRKPos must
    ''' not exceed its length.
    ''' </summary>
    Private TRK() As PointF
    Private TRKPos As Integer
    ''' <summary>
    ''' Map position shown at the panel centre, in the same units as the stored points; Move keeps
    ''' it within ±10800 by ±5400.
    ''' </summary>
    Public X_Ref As Single = 0  'Pixels
    Public Y_Ref As Single = 0  'Pixels

    Public WriteOnly Property TRK_Buffer() As PointF()
        Set(ByVal value As PointF())
            TRK = value
        End Set
    End Property

    Public WriteOnly Property TRK_Buffer_Pos() As Integer
        Set(ByVal value As Integer)
            TRKPos = value
        End Set
    End Property

    Public Property PixelScale() As Double
        Get
            PixelScale = PxScale
        End Get
        Set(ByVal value As Double)
            PxScale = value
            Draw()
        End Set
    End Property

    Public Property PointDensity() As Byte
        Get
            PointDensity = Density
        End Get
        Set(ByVal value As Byte)
            Density = value
            Draw()
        End Set
    End Property

    Public Property DrawPanel() As Panel
        Get
            DrawPanel = Pnl
        End Get
        Set(ByVal value As Panel)
            Pnl = value
            ' A null panel is stored without drawing; Draw itself also returns early while no
            ' panel is set.
            If Pnl IsNot Nothing Then Draw()
        End Set
    End Property

    Public ShowPolyName As Boolean = False

    ''' <summary>
    ''' One outline with its bounding box, which DrawPolys uses to skip outlines wholly outside the
    ''' view. Min fields start at Single.MaxValue and Max fields at Single.MinValue, so the first
    ''' point read always replaces them.
    ''' </summary>
    Private Class Poly
        Public MinX As Single = Single.MaxValue
        Public MinY As Single = Single.MaxValue
        Public MaxX As Single = Single.MinValue
        Public MaxY As Single = Single.MinValue
        Public PolyType As Byte = 0
        Public Pts() As PointF = Nothing
        Public Name As String = ""
        Public RefX As Single = 0
        Public RefY As Single = 0
        ''' <summary>
        ''' True for boundary outlines, which are drawn with every point and regardless of their
        ''' point count.
        ''' </summary>
        Public IgnoreDensity As Boolean = False
    End Class

    ''' <summary>
    ''' The file is a run of 32-bit integer pairs. A pair whose first value is -1 closes the current
    ''' outline and starts a new one whose type is the second value; any other pair is an X,Y point.
    ''' Points before the first marker are dropped because no outline exists yet.
    ''' </summary>
    Public Sub ReadMap(ByVal FilePth As String)
        If File.Exists(FilePth) Then
            Dim FInfo As FileInfo = New FileInfo(FilePth)
            Dim BFile(FInfo.Length - 1) As Byte
            Dim Sp As FileStream = New FileStream(FInfo.FullName, FileMode.Open)
            Sp.Read(BFile, 0, BFile.Length)
            Sp.Close()
            Dim Val As Integer
            Dim Pos As Integer
            Dim tP As Poly
            Dim dP As PointF
            ' Pos counts 4-byte words and steps by two, one pair per pass; word Pos starts at byte
            ' Pos*4.
            For Pos = 0 To CInt(BFile.Length / 4) - 1 Step 2
                Val = BitConverter.ToInt32(BFile, Pos * 4)
                If Val = -1 Then
                    If tP IsNot Nothing Then
                        If Polys Is Nothing Then
                            ReDim Polys(0)
                        Else
                            ReDim Preserve Polys(Polys.Length)
                        End If
                        Polys(Polys.Length - 1) = tP
                    End If
                    tP = New Poly
                    ' CByte throws for a type value outside 0 to 255.
                    tP.PolyType = CByte(BitConverter.ToInt32(BFile, (Pos + 1) * 4))
                Else
                    If tP IsNot Nothing Then
                        ' Integer divided by Integer with / gives a Double, so fractions survive
                        ' until the result is narrowed to Single.
                        dP.X = (Val / MapScale) * 60
                        dP.Y = (BitConverter.ToInt32(BFile, (Pos + 1) * 4) / MapScale) * 60
                        If dP.X < tP.MinX Then tP.MinX = dP.X
                        If dP.Y < tP.MinY Then tP.MinY = dP.Y
                        If dP.X > tP.MaxX Then tP.MaxX = dP.X
                        If dP.Y > tP.MaxY Then tP.MaxY = dP.Y
                        If tP.Pts Is Nothing Then
                            ReDim tP.Pts(0)
                        Else
                            ReDim Preserve tP.Pts(tP.Pts.Length)
                        End If
                        tP.Pts(tP.Pts.Length - 1) = dP
                    End If
                End If
            Next
            ' The last polygon ends with the file.
            If tP IsNot Nothing Then
                ' The final outline has no marker after it, so without this step it would be lost.
                If Polys Is Nothing Then ReDim Polys(0) Else ReDim Preserve Polys(Polys.Length)
                Polys(Polys.Length - 1) = tP
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each record is a header line of name, point count, MinY, MinX, MaxY, MaxX, an unread field,
    ''' RefY and RefX, followed by that many "Y, X" lines. The bounding box and label point come
    ''' from the header rather than from the points, and all values are scaled by 60 like ReadMap.
    ''' </summary>
    Public Sub ReadFIRs(ByVal FilePth As String)
        If File.Exists(FilePth) Then
            Dim FInfo As FileInfo = New FileInfo(FilePth)
            Using FIRFile As New StreamReader(FInfo.FullName)
            Dim Ln As String = FIRFile.ReadLine
            Dim Defs() As String
            While Ln IsNot Nothing
                'Check FIRS
                Defs = Ln.Split(",")
                Dim F As New Poly
                F.IgnoreDensity = True
                F.Name = Defs(0)
                ' Swapping the dot for the current culture's decimal separator lets CDbl, which
                ' parses by culture, read dot-decimal text on systems where the comma is the
                ' separator.
                F.MinY = CDbl(Defs(2).Trim.Replace(".", Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)) * 60
                F.MinX = CDbl(Defs(3).Trim.Replace(".", Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)) * 60
                F.MaxY = CDbl(Defs(4).Trim.Replace(".", Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)) * 60
                F.MaxX = CDbl(Defs(5).Trim.Replace(".", Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)) * 60
                F.RefY = CDbl(Defs(7).Trim.Replace(".", Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)) * 60
                F.RefX = CDbl(Defs(8).Trim.Replace(".", Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)) * 60
                ' A count of 0 yields an empty point array.
                ReDim F.Pts(CDbl(Defs(1)) - 1)
                For I = 0 To F.Pts.Length - 1
                    Ln = FIRFile.ReadLine
                    Dim P As New PointF
                    Defs = Ln.Split(",")
                    P.Y = CDbl(Defs(0).Trim.Replace(".", Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)) * 60
                    P.X = CDbl(Defs(1).Trim.Replace(".", Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)) * 60
                    F.Pts(I) = P
                Next
                If FIRs Is Nothing Then
                    ReDim FIRs(0)
                Else
                    ReDim Preserve FIRs(FIRs.Length)
                End If
                FIRs(FIRs.Length - 1) = F
                ' Reads the next header; Nothing at end of file ends the loop.
                Ln = FIRFile.ReadLine
            End While
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Layers are painted in order: background clear, filled outlines, boundaries, then the track,
    ''' each over the earlier ones. The Graphics comes from CreateGraphics, so the panel does not
    ''' keep the picture; it disappears when the panel repaints itself and returns only when Draw
    ''' runs again.
    ''' </summary>
    Public Sub Draw(Optional ByVal ClearBefore As Boolean = True)
        If Pnl Is Nothing Then Exit Sub
        Dim Canvas As Graphics = Pnl.CreateGraphics
        ' Passing False paints over whatever is already on the panel.
        If ClearBefore Then Canvas.Clear(AppSettings.MAP_Water_Color)
        If Polys IsNot Nothing Then
            Using CoastPen As New Pen(AppSettings.MAP_CoastLine_Color)
                DrawPolys(Polys, Canvas, CoastPen)
            End Using
        End If
        If FIRs IsNot Nothing Then
            Using BoundaryPen As New Pen(AppSettings.MAP_FIR_Color)
                DrawPolys(FIRs, Canvas, BoundaryPen)
            End Using
        End If
        If AppSettings.TRK_Enabled And TRK IsNot Nothing Then
            ' DrawLines needs at least two points.
            If TRKPos >= 2 Then
                Dim LinePts(TRKPos - 1) As Point
                Dim X, Y As Integer
                'Get Canvas size
                X = Pnl.Width / 2
                Y = Pnl.Height / 2
                For I = 0 To TRKPos - 1
                    ' Same transform as DrawPolys: with an 800-pixel-wide panel, X_Ref 0 and
                    ' PxScale 60, a track X of 600 lands at 400 + 10 = 410; Y is subtracted from
                    ' Y_Ref so higher values go up the screen.
                    LinePts(I).X = X + ((TRK(I).X - X_Ref) / PxScale)
                    LinePts(I).Y = Y + ((Y_Ref - TRK(I).Y) / PxScale)
                Next
                Using TRKPen As New Pen(AppSettings.MAP_TRK_Color)
                    Canvas.DrawLines(TRKPen, LinePts)
                    ' Marks the newest point with a 2-pixel circle.
                    Canvas.DrawEllipse(TRKPen, LinePts(LinePts.Length - 1).X - 1, LinePts(LinePts.Length - 1).Y - 1, 2, 2)
                End Using
            End If
        End If
        Canvas.Dispose()
    End Sub

    Public Sub Move(ByVal Xdif As Integer, ByVal Ydif As Integer)
        If Pnl Is Nothing Then Exit Sub
        ' Each step is a tenth of the panel in map units: Xdif 1 on an 800-pixel panel at PxScale
        ' 60 shifts X_Ref by 80 × 60 = 4800.
        Dim RX As Single = X_Ref + (Xdif * Pnl.Width / 10 * PxScale)
        Dim RY As Single = Y_Ref + (Ydif * Pnl.Height / 10 * PxScale)
        ' RX and RY are Single, so this calls the absolute overload; callers passing Integer
        ' arguments reach this relative overload instead.
        Me.Move(RX, RY)
    End Sub

    Public Sub Move(ByVal xRef As Single, ByVal yRef As Single)
        X_Ref = xRef
        Y_Ref = yRef
        ' The values are clamped after assignment, so an out-of-range request stops at the edge
        ' instead of being rejected.
        If X_Ref < -10800 Then X_Ref = -10800
        If X_Ref > 10800 Then X_Ref = 10800
        If Y_Ref < -5400 Then Y_Ref = -5400
        If Y_Ref > 5400 Then Y_Ref = 5400
        Draw()
    End Sub

    Private Sub DrawPolys(ByRef dPolys() As Poly, ByVal g As Graphics, ByVal LinePen As Pen, Optional ByVal LineStyle As DashStyle = Drawing.Drawing2D.DashStyle.Solid)
        If Pnl Is Nothing Then Exit Sub
        If dPolys Is Nothing Then Exit Sub
        Dim FillBrush As Brush
        Dim PD As Byte
        Dim CenterX, CenterY As Integer
        Dim ViewMinX, ViewMinY, ViewMaxX, ViewMaxY As Single
        'Get Canvas size
        CenterX = Pnl.Width / 2
        CenterY = Pnl.Height / 2
        PD = Density
        'Calculate Canvas size's Coordinates
        ViewMinX = X_Ref - (CenterX * PxScale)
        ViewMaxX = X_Ref + (CenterX * PxScale)
        ViewMinY = Y_Ref - (CenterY * PxScale)
        ViewMaxY = Y_Ref + (CenterY * PxScale)
        For P = 0 To dPolys.Length - 1
            With dPolys(P)
                If .IgnoreDensity Then PD = 1 Else PD = Density
                ' Skips any outline whose bounding box lies wholly outside the view.
                If Not ((.MaxX < ViewMinX) Or (.MinX > ViewMaxX) Or (.MaxY < ViewMinY) Or (.MinY > ViewMaxY)) Then
                    'If the polygon is visible
                    If (.Pts.Length > Density * 2) Or .IgnoreDensity Then
                        'Only draw if not too small
                        Dim FilledPts(.Pts.Length / PD) As Point
                        ' The array has round(Length / PD) + 1 slots. Every slot but the last
                        ' takes every PD-th point, and the last slot always takes the final point.
                        ' With 100 points and PD 10, that gives 11 slots using points 0, 10, … 90
                        ' and then 99.
                        For I = 0 To FilledPts.Length - 2
                            FilledPts(I).X = CenterX + ((.Pts(I * PD).X - X_Ref) / PxScale)
                            FilledPts(I).Y = CenterY + ((Y_Ref - .Pts(I * PD).Y) / PxScale)
                        Next
                        FilledPts(FilledPts.Length - 1).X = CenterX + ((.Pts(.Pts.Length - 1).X - X_Ref) / PxScale)
                        FilledPts(FilledPts.Length - 1).Y = CenterY + ((Y_Ref - .Pts(.Pts.Length - 1).Y) / PxScale)
                        ' Type 1 fills with the ground colour, 2 with the water colour, 0 is drawn
                        ' as an outline only, and any other type is filled red.
                        Select Case .PolyType
                            Case 1 'Ground
                                FillBrush = New SolidBrush(AppSettings.MAP_Ground_Color)
                            Case 2 'Water
                                FillBrush = New SolidBrush(AppSettings.MAP_Water_Color)
                            Case Else 'Error Color
                                FillBrush = Brushes.Red
                        End Select
                        If .PolyType <> 0 Then g.FillPolygon(FillBrush, FilledPts)
                        ' Only brushes created here are disposed; Brushes.Red is a shared system
                        ' brush.
                        If .PolyType = 1 Or .PolyType = 2 Then FillBrush.Dispose()
                        LinePen.DashStyle = LineStyle
                        g.DrawPolygon(LinePen, FilledPts)
                        ' ReadMap never sets Name, so only boundary outlines get labels, placed at
                        ' their reference point in the boundary colour.
                        If (.Name <> "") And ShowPolyName Then
                            Dim Pt As New PointF
                            Pt.X = CenterX + ((.RefX - X_Ref) / PxScale)
                            Pt.Y = CenterY + ((Y_Ref - .RefY) / PxScale)
                            Using NameBrush As New SolidBrush(AppSettings.MAP_FIR_Color)
                                g.DrawString(.Name, Pnl.Font, NameBrush, Pt)
                            End Using
                        End If
                    End If
                End If
            End With
        Next
    End Sub
End Class
