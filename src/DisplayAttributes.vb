#Region "Spezielle Attribute für die individuelle Anzeigen-Darstellung"
''' <summary>
''' Attribut-Klasse zum Erstellen der Mausklick-Bereiche und Geschwindigkeitsschlüssel. Die Klasse zwingt zur Eingabe aller benötigten Daten und berechnet die Grenzen- zur Darstellung des Mauszeigers.
''' </summary>
<AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=False)>
Public Class VisualControlMouse : Inherits Attribute
    ''' <summary>
    ''' Sets up a fully configured region. CmdMinus and CmdPlus become the left/minus and right/plus
    ''' commands that GetClickAction reports. MouseUpDown switches the split from horizontal to
    ''' vertical. A right-button command of 0 means the right button falls back to the ordinary left
    ''' or right command. WriteOffset stays 0 and RightButtonMulti keeps its field default of 1.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal MouseLeft As Int64, ByVal MouseTop As Int64, ByVal MouseWidth As Int64, ByVal MouseHeight As Int64, ByVal MouseSplit As MouseSplitType, Optional ByVal MouseUpDown As Boolean = False, Optional ByVal CmdMinus As Integer = 0, Optional ByVal CmdClick As Integer = 0, Optional ByVal CmdPlus As Integer = 0, Optional ByVal CmdClickTop As Integer = 0, Optional ByVal RightButtonCmdLeft As Integer = 0, Optional ByVal RightButtonCmdRight As Integer = 0)
        mName = Name : mMouseTop = MouseTop : mMouseLeft = MouseLeft : mMouseWidth = MouseWidth : mMouseHeight = MouseHeight : mMouseSplit = MouseSplit : mMouseUpDown = MouseUpDown
        mCmdLeft = CmdMinus
        mCmdClick = CmdClick
        mCmdRight = CmdPlus
        mCmdClickTop = CmdClickTop
        mRightButtonCmdLeft = RightButtonCmdLeft
        mRightButtonCmdRight = RightButtonCmdRight
    End Sub
    ''' <summary>
    ''' Sets up a plain button: the split is forced to Bttn, so GetCursor shows Hand anywhere inside
    ''' the rectangle. Every click inside it reports CmdClick. The top-click and right-button
    ''' commands stay 0.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal MouseLeft As Int64, ByVal MouseTop As Int64, ByVal MouseWidth As Int64, ByVal MouseHeight As Int64, Optional ByVal CmdClick As Integer = 0)
        mName = Name : mMouseTop = MouseTop : mMouseLeft = MouseLeft : mMouseWidth = MouseWidth : mMouseHeight = MouseHeight
        mMouseSplit = MouseSplitType.Bttn
        mMouseUpDown = False
        mCmdLeft = 0
        mCmdClick = CmdClick
        mCmdRight = 0
    End Sub
    ''' <summary>
    ''' Sets up a region that also carries write data (offset, AttrType, a post-write offset and
    ''' value) for callers to read back through the properties. MouseUpDown is forced to False, so
    ''' any split is horizontal. The right-button commands are not set, so the right button reports
    ''' the same commands as the left.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal MouseLeft As Int64, ByVal MouseTop As Int64, ByVal MouseWidth As Int64, ByVal MouseHeight As Int64, ByVal MouseSplit As MouseSplitType, ByVal WriteOffset As Int64, ByVal WriteType As AttrType, Optional ByVal CmdMinus As Integer = 0, Optional ByVal CmdClick As Integer = 0, Optional ByVal CmdPlus As Integer = 0, Optional ByVal CmdClickTop As Integer = 0, Optional ByVal RightButtonMulti As Byte = 1, Optional WritePostOffset As Int64 = 0, Optional WritePostValue As Byte = 0)
        mName = Name : mMouseTop = MouseTop : mMouseLeft = MouseLeft : mMouseWidth = MouseWidth : mMouseHeight = MouseHeight : mMouseSplit = MouseSplit
        mMouseUpDown = False
        mCmdLeft = CmdMinus
        mCmdClick = CmdClick
        mCmdRight = CmdPlus
        mCmdClickTop = CmdClickTop
        mWriteOffset = WriteOffset
        mWriteType = WriteType
        mWritePostOffset = WritePostOffset
        mWritePostValue = WritePostValue
        mRightButtonMulti = RightButtonMulti
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return mName
        End Get
    End Property
    Public ReadOnly Property RightButtonMulti As Byte
        Get
            Return mRightButtonMulti
        End Get
    End Property
    Public ReadOnly Property WritePostOffset As Int64
        Get
            Return mWritePostOffset
        End Get
    End Property
    Public ReadOnly Property WritePostValue As Byte
        Get
            Return mWritePostValue
        End Get
    End Property
    ''' <summary>
    ''' Not set by any constructor; it stays Nothing until a caller assigns a field.
    ''' </summary>
    Public Property WriteAttribute As Reflection.FieldInfo
        Get
            Return mAttribute
        End Get
        Set(ByVal value As Reflection.FieldInfo)
            mAttribute = value
        End Set
    End Property
    Public ReadOnly Property WriteOffset As Int64
        Get
            Return mWriteOffset
        End Get
    End Property
    Public ReadOnly Property WriteType As AttrType
        Get
            Return mWriteType
        End Get
    End Property

    ''' <summary>
    ''' Defaults to "". An empty prefix lets the prefixed GetCursor and GetClickAction overloads
    ''' accept any prefix the caller passes.
    ''' </summary>
    Public Property Prefix As String
        Get
            Return mPrefix
        End Get
        Set(value As String)
            mPrefix = value
        End Set
    End Property
    Public Function GetCursor(ByVal Prefix As String, ByVal MouseX As Int64, ByVal MouseY As Int64) As Cursor
        ' VB string equality treats Nothing as "", so a Nothing prefix on either side also counts
        ' as a match.
        If mPrefix = "" Or mPrefix = Prefix Then
            Return GetCursor(MouseX, MouseY)
        Else
            Return Cursors.Default
        End If
    End Function
    Public Function GetCursor(ByVal MouseX As Int64, ByVal MouseY As Int64) As Cursor
        ' Hit test with inclusive edges on all four sides: Left 10 and Width 20 accept X from 10
        ' through 30, which is 21 pixels. Anything outside gives Cursors.Default, which
        ' GetClickAction turns into None.
        If MouseX < mMouseLeft Or MouseX > mMouseLeft + mMouseWidth Or MouseY < mMouseTop Or MouseY > mMouseTop + mMouseHeight Then Return Cursors.Default
        If mMouseUpDown = False Then
            Select Case mMouseSplit
                Case MouseSplitType.Bttn
                    Return Cursors.Hand
                Case MouseSplitType.MinusPlus
                    ' The division is floating point. With Width 30, offset 14 is below 15 and
                    ' pans west, while offset 15 pans east.
                    If MouseX - mMouseLeft < mMouseWidth / 2 Then
                        Return Cursors.PanWest
                    Else
                        Return Cursors.PanEast
                    End If
                Case MouseSplitType.MinusBttnPlus
                    ' Thirds of the width: with Width 30, offsets below 10 pan west, above 20 pan
                    ' east, and 10 through 20 inclusive give the Hand button in the middle.
                    If MouseX - mMouseLeft < mMouseWidth / 3 Then
                        Return Cursors.PanWest
                    ElseIf MouseX - mMouseLeft > mMouseWidth / 3 * 2 Then
                        Return Cursors.PanEast
                    Else
                        Return Cursors.Hand
                    End If
                Case MouseSplitType.TopMinusBttnPlus
                    ' The top third of the height is a separate click area shown with Cross. Below
                    ' it, the width splits into the same thirds as MinusBttnPlus. With Height 30,
                    ' offsets 0–9 give Cross.
                    If MouseY - mMouseTop < mMouseHeight / 3 Then
                        Return Cursors.Cross
                    Else
                        If MouseX - mMouseLeft < mMouseWidth / 3 Then
                            Return Cursors.PanWest
                        ElseIf MouseX - mMouseLeft > mMouseWidth / 3 * 2 Then
                            Return Cursors.PanEast
                        Else
                            Return Cursors.Hand
                        End If
                    End If
            End Select
        Else
            ' Vertical mode uses height instead of width: the upper part is minus (PanNorth) and
            ' the lower part plus (PanSouth). TopMinusBttnPlus has no case here, so such a region
            ' reaches the Nothing return.
            Select Case mMouseSplit
                Case MouseSplitType.Bttn
                    Return Cursors.Hand
                Case MouseSplitType.MinusPlus
                    If MouseY - mMouseTop < mMouseHeight / 2 Then
                        Return Cursors.PanNorth
                    Else
                        Return Cursors.PanSouth
                    End If
                Case MouseSplitType.MinusBttnPlus
                    If MouseY - mMouseTop < mMouseHeight / 3 Then
                        Return Cursors.PanNorth
                    ElseIf MouseY - mMouseTop > mMouseHeight / 3 * 2 Then
                        Return Cursors.PanSouth
                    Else
                        Return Cursors.Hand
                    End If
            End Select
        End If
        ' Reached only when the split type matches no case. GetClickAction then matches none of
        ' its cursor checks and reports None.
        Return Nothing
    End Function
    Public Function GetClickAction(ByVal Prefix As String, ByVal MouseX As Int64, ByVal MouseY As Int64, ByVal MouseBttn As MouseButtons, ByRef Cmd As Integer, ByRef WriteOffset As Int64) As MouseClickActionType
        If mPrefix = "" Or mPrefix = Prefix Then
            Return GetClickAction(MouseX, MouseY, MouseBttn, Cmd, WriteOffset)
        Else
            Return MouseClickActionType.None
        End If
    End Function
    ''' <summary>
    ''' Converts the cursor from GetCursor back into an action through Is comparisons with the
    ''' shared Cursors instances. Cursor choice and command choice therefore always come from the
    ''' same geometry. Hand and Cross ignore the mouse button.
    ''' </summary>
    Public Function GetClickAction(ByVal MouseX As Int64, ByVal MouseY As Int64, ByVal MouseBttn As MouseButtons, ByRef Cmd As Integer, ByRef WriteOffset As Int64) As MouseClickActionType
        Dim currCursor As Cursor = GetCursor(MouseX, MouseY)
        GetClickAction = MouseClickActionType.None
        ' WriteOffset is returned even when the result is None. Callers must check the return
        ' value before they use it.
        Cmd = 0 : WriteOffset = mWriteOffset
        If currCursor Is Cursors.Hand Then
            GetClickAction = MouseClickActionType.Click
            Cmd = mCmdClick
        End If
        If currCursor Is Cursors.Cross Then
            GetClickAction = MouseClickActionType.Click
            Cmd = mCmdClickTop
        End If
        If currCursor Is Cursors.PanWest Or currCursor Is Cursors.PanNorth Then
            GetClickAction = MouseClickActionType.Minus
            Cmd = mCmdLeft
            ' The right button overrides only when its command is nonzero. With mCmdLeft 5 and
            ' mRightButtonCmdLeft 7, a right click gives 7 and a left click gives 5.
            If MouseBttn = MouseButtons.Right And mRightButtonCmdLeft <> 0 Then Cmd = mRightButtonCmdLeft
        End If
        If currCursor Is Cursors.PanEast Or currCursor Is Cursors.PanSouth Then
            GetClickAction = MouseClickActionType.Plus
            Cmd = mCmdRight
            If MouseBttn = MouseButtons.Right And mRightButtonCmdRight <> 0 Then Cmd = mRightButtonCmdRight
        End If
    End Function
#Region "Members"
    Private mName As String
    Private mMouseTop As Int64
    Private mMouseLeft As Int64
    Private mMouseWidth As Int64
    Private mMouseHeight As Int64
    Private mMouseSplit As MouseSplitType
    Private mMouseUpDown As Boolean
    Private mCmdLeft As Integer
    Private mCmdClick As Integer
    Private mCmdRight As Integer
    Private mCmdClickTop As Integer
    ''' <summary>
    ''' Zero means no separate right-button command.
    ''' </summary>
    Private mRightButtonCmdLeft As Integer = 0
    Private mRightButtonCmdRight As Integer = 0
    ''' <summary>
    ''' Set to 1 unless the write-variant constructor supplies another value.
    ''' </summary>
    Private mRightButtonMulti As Byte = 1
    Private mPrefix As String = ""
    Private mWriteOffset As Int64 = 0
    Private mWriteType As AttrType
    Private mAttribute As Reflection.FieldInfo
    Private mWritePostOffset As Int64 = 0
    Private mWritePostValue As Byte
#End Region
End Class
''' <summary>
''' Attribut-Klasse zum Erstellen von "Alternativ Anzeigen" zweier Bilder (Aus/Ein)
''' </summary>
<AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=True)>
Public Class AltBitmap : Inherits Attribute

    ''' <summary>
    ''' The image is read from images\&lt;ImgFile&gt;.jpg under the startup folder at construction.
    ''' Reflection builds a new attribute instance on each GetCustomAttributes call, so each file is
    ''' read once and its image shared by every later instance. A missing file leaves the image
    ''' Nothing, and Draw then paints nothing.
    ''' </summary>
    Public Sub New(ByVal Value As Integer, ByVal ImgFile As String, ByVal ImgX As Int64, ByVal ImgY As Int64)
        mVal = Value
        mImgFile = ImgFile
        Dim impPath As String = IO.Path.Combine(Application.StartupPath, "images", ImgFile & ".jpg")
        ' The full path is the cache key, so the same file name always resolves to one shared
        ' Image. Once a file is found, later instances reuse it without checking the disk again.
        If Not Images.ContainsKey(impPath) AndAlso IO.File.Exists(impPath) Then Images(impPath) = Image.FromFile(impPath)
        If Images.ContainsKey(impPath) Then
            mImg = Images(impPath)
        Else
            mImg = Nothing
        End If
        mImgX = ImgX
        mImgY = ImgY
    End Sub

    Public ReadOnly Property Value As Integer
        Get
            Return mVal
        End Get
    End Property
    ''' <summary>
    ''' Draws at the image's own pixel size at the stored position, and always returns Nothing.
    ''' </summary>
    Public Function Draw(ByVal Canvas As Graphics, ByVal Value As Integer) As Object
        ' The image is drawn only on an exact match.
        If Value = mVal And Not mImg Is Nothing Then
            Canvas.DrawImage(mImg, CSng(mImgX), CSng(mImgY), CSng(mImg.Width), CSng(mImg.Height))
        End If
        Return Nothing
    End Function

#Region "Members"
    Private mVal As Integer
    Private mImgFile As String
    Private mImg As Image
    Private mImgX As Int64
    Private mImgY As Int64
    ''' <summary>
    ''' Shared by all AltBitmap instances and never cleared, so loaded images stay in memory for the
    ''' process lifetime.
    ''' </summary>
    Private Shared Images As New Collections.Generic.Dictionary(Of String, Image)
#End Region
End Class
''' <summary>
''' Attribut-Klasse zum Erstellen von dynamischen Zahlen-Anzeigen im "Alarm-Leuchten"-Stil
''' </summary>
<AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=True)>
Public Class LedDisp : Inherits Attribute
    ''' <summary>
    ''' Length is the display width in characters. The string overload of Draw truncates to it; the
    ''' number overload only pads to it.
    ''' </summary>
    Public Sub New(ByVal Length As Byte, ByVal ImgX As Int64, ByVal ImgY As Int64, ByVal TextColor As Color, Optional ByVal Signed As Boolean = False)
        mLen = Length
        mImgX = ImgX
        mImgY = ImgY
        mSigned = Signed
        mColor = TextColor
    End Sub
    Public Sub New(ByVal Length As Byte, ByVal ImgX As Int64, ByVal ImgY As Int64, Optional ByVal Signed As Boolean = False)
        mLen = Length
        mImgX = ImgX
        mImgY = ImgY
        mSigned = Signed
        ' Without an explicit colour, text is drawn in GreenYellow.
        mColor = Color.FromKnownColor(KnownColor.GreenYellow)
    End Sub

    ''' <summary>
    ''' Draws text truncated to the display width: with Length 3, "12345" is shown as "123". A font
    ''' and brush are created and disposed on each call. Font size 3 uses the Font constructor's
    ''' default unit.
    ''' </summary>
    Public Function Draw(ByVal Canvas As Graphics, ByVal Value As String) As Object
        Dim newFont As Font = New Font(FontFamily.GenericSansSerif, 3, FontStyle.Bold)
        Dim newBrush As New SolidBrush(mColor)
        If Value.Length > mLen Then Value = Left(Value, mLen)
        Canvas.DrawString(Value, newFont, newBrush, CSng(mImgX), CSng(mImgY))
        newFont.Dispose() : newBrush.Dispose()
        Return Nothing
    End Function
    ''' <summary>
    ''' Zero-pads the number to the display width and never truncates it: with Length 3, 7 becomes
    ''' "007", while 12345 stays "12345". In signed mode the sign is added in front of the padding,
    ''' so -7 is drawn as "-007" and 7 as "+007".
    ''' </summary>
    Public Function Draw(ByVal Canvas As Graphics, ByVal Value As Int64) As Object
        ' A value of exactly -31000 draws nothing at all.
        If Value = -31000 Then Return Nothing
        Dim Sign As String = ""
        If mSigned Then
            If Value < 0 Then
                Value = Math.Abs(Value)
                Sign = "-"
            Else
                Sign = "+"
            End If
        End If
        Dim curOut As String = CStr(Value)
        While curOut.Length < mLen
            curOut = "0" & curOut
        End While
        Dim newFont As Font = New Font(FontFamily.GenericSansSerif, 3, FontStyle.Bold)
        Dim newBrush As New SolidBrush(mColor)
        Canvas.DrawString(Sign & curOut, newFont, newBrush, CSng(mImgX), CSng(mImgY))
        newFont.Dispose() : newBrush.Dispose()
        Return Nothing
    End Function

#Region "Members"
    Private mLen As Byte
    Private mImgX As Int64
    Private mImgY As Int64
    Private mSigned As Boolean
    Private mColor As Color
#End Region
End Class
''' <summary>
''' Attribut-Klasse zum Beschreiben der Kommando-Informationen FSX Sim Connect (Datenart der Daten-Übergabe und Variablen-Bezeichnung = Kommando)
''' </summary>
<AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=False)>
Public Class CommandInfo : Inherits Attribute
    Private mDesc As String = ""
    Private mShortCut As String = ""
    ''' <summary>
    ''' Exposes the description text typed as Object. The shortcut given to the constructor is
    ''' stored only.
    ''' </summary>
    Public ReadOnly Property Description As Object
        Get
            Return mDesc
        End Get
    End Property
    Public Sub New(Optional ByVal Description As String = "", Optional ByVal ShortCut As String = "")
        mDesc = Description
        mShortCut = ShortCut
    End Sub
End Class
''' <summary>
''' Attribut-Klasse zur Beschreibung von speziellen Fahrtenschreiber-Darstellungen (dynamische Balken-Anzeige z.B. Stall-Indikator,...)
''' </summary>
<AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=True)>
Public Class FltCtrls : Inherits Attribute
    Private X As Integer
    Private Y As Integer
    Private Width As Integer
    Private Height As Integer
    Private Min As Integer
    Private Max As Integer
    Private HasRefLine As Boolean = False
    Private RefLine_Color As Color
    Private RefLine_Pos As Integer

    Private Bar1_Color As Color
    Private Bar1_Fill As Boolean = True

    Private HasBar2 As Boolean = False
    Private Bar2Property As String = ""
    Private Bar2_Color As Color
    Private Bar2_Fill As Boolean = False
    Private Invert As Boolean = False
    Private HasMaxColor As Boolean = False
    Private MaxColor As Color

    Private isText As Boolean = False
    Private Text As String = ""
    Private Text_Cond As Integer = 0
    Private Text_Color As Color
    Private ShowVal As Boolean = False

    ''' <summary>
    ''' Empty unless one of the two-bar constructors supplied a property name.
    ''' </summary>
    Public ReadOnly Property SecondBarProperty As String
        Get
            Return Bar2Property
        End Get
    End Property

    ''' <summary>
    ''' Text mode: only the position, colour, message, trigger value and ShowVal are set. Draw
    ''' ignores all bar fields in this mode.
    ''' </summary>
    Public Sub New(Left As Integer, Top As Integer, TextColor As String, Message As String, Value As Integer, Optional ByVal ShowValue As Boolean = False)
        X = Left
        Y = Top
        isText = True
        Text_Color = Color.FromName(TextColor)
        Text_Cond = Value
        Text = Message
        ShowVal = ShowValue
    End Sub
    ''' <summary>
    ''' A single filled bar with no reference line, so its baseline is the bottom edge at Y + Height
    ''' + 1.
    ''' </summary>
    Public Sub New(ByVal Left As Integer, ByVal Top As Integer, ByVal BarWidth As Integer, ByVal BarHeight As Integer, ByVal BarColor As String, ByVal BarMin As Integer, ByVal BarMax As Integer, Optional ByVal isInvert As Boolean = False)
        X = Left
        Y = Top
        Min = BarMin
        Max = BarMax
        Width = BarWidth
        Height = BarHeight
        Bar1_Color = Color.FromName(BarColor)
        Invert = isInvert
    End Sub
    ''' <summary>
    ''' Adds a reference line at RefVal. That line also becomes the baseline the bar grows from.
    ''' </summary>
    Public Sub New(ByVal Left As Integer, ByVal Top As Integer, ByVal BarWidth As Integer, ByVal BarHeight As Integer, ByVal BarColor As String, ByVal BarMin As Integer, ByVal BarMax As Integer, ByVal RefVal As Integer, ByVal RefColor As String, Optional ByVal isInvert As Boolean = False)
        X = Left
        Y = Top
        Min = BarMin
        Max = BarMax
        Width = BarWidth
        Height = BarHeight
        Bar1_Color = Color.FromName(BarColor)
        RefLine_Pos = RefVal
        RefLine_Color = Color.FromName(RefColor)
        HasRefLine = True
        Invert = isInvert
    End Sub
    ''' <summary>
    ''' Adds a second bar whose value comes from the named property. It keeps the default Bar2_Fill
    ''' of False, so it is drawn as an outline.
    ''' </summary>
    Public Sub New(ByVal Left As Integer, ByVal Top As Integer, ByVal BarWidth As Integer, ByVal BarHeight As Integer, ByVal BarColor As String, ByVal Bar2Color As String, ByVal Bar2PropName As String, ByVal BarMin As Integer, ByVal BarMax As Integer, ByVal RefVal As Integer, ByVal RefColor As String, Optional ByVal isInvert As Boolean = False)
        X = Left
        Y = Top
        Min = BarMin
        Max = BarMax
        Width = BarWidth
        Height = BarHeight
        Bar1_Color = Color.FromName(BarColor)
        Bar2_Color = Color.FromName(Bar2Color)
        Bar2Property = Bar2PropName
        HasBar2 = True
        RefLine_Pos = RefVal
        RefLine_Color = Color.FromName(RefColor)
        HasRefLine = True
        Invert = isInvert
    End Sub
    ''' <summary>
    ''' The full form: both fill modes can be chosen, and a non-empty MaxColor recolours the first
    ''' bar when the value equals Max exactly.
    ''' </summary>
    Public Sub New(ByVal Left As Integer, ByVal Top As Integer, ByVal BarWidth As Integer, ByVal BarHeight As Integer, ByVal BarColor As String, ByVal isBarFilled As Boolean, ByVal Bar2Color As String, ByVal isBar2Filled As Boolean, ByVal Bar2PropName As String, ByVal BarMin As Integer, ByVal BarMax As Integer, ByVal RefVal As Integer, ByVal RefColor As String, Optional ByVal isInvert As Boolean = False, Optional ByVal MaxColor As String = "")
        X = Left
        Y = Top
        Min = BarMin
        Max = BarMax
        Width = BarWidth
        Height = BarHeight
        Bar1_Color = Color.FromName(BarColor)
        Bar2_Color = Color.FromName(Bar2Color)
        Bar2Property = Bar2PropName
        Bar1_Fill = isBarFilled
        Bar2_Fill = isBar2Filled
        RefLine_Pos = RefVal
        RefLine_Color = Color.FromName(RefColor)
        HasRefLine = True
        HasBar2 = True
        Invert = isInvert
        If MaxColor = "" Then
            HasMaxColor = False
        Else
            HasMaxColor = True
            Me.MaxColor = Color.FromName(MaxColor)
        End If
    End Sub

    Public Function Draw(ByVal Canvas As Graphics, ByVal Value As Integer, Optional ByVal Value2 As Integer = Int32.MinValue) As Object
        If isText Then
            If Text Is Nothing Then Return Nothing
            If Text = "" Then Return Nothing
            Dim outText As String = Text
            ' With ShowVal, every "%v" in the message is replaced by the value: "Alt %v" with 500
            ' becomes "Alt 500".
            If ShowVal Then outText = outText.Replace("%v", CStr(Value))

            ' Without ShowVal, the text is shown only when Value equals Text_Cond. With ShowVal
            ' the rule is reversed, and the text shows whenever Value differs. With Text_Cond 0
            ' and ShowVal, value 0 hides the text and 3 shows it.
            If (ShowVal = False And Text_Cond = Value) Or (ShowVal And Not Text_Cond = Value) Then
                Dim newBrush As Brush = New SolidBrush(Text_Color)
                ' The font comes from AppSettings and is not created here, so only the brush is
                ' disposed.
                Dim newFont As Font = AppSettings.CTRL_Font
                Canvas.DrawString(outText, newFont, newBrush, CSng(X), CSng(Y))
                newBrush.Dispose()
            End If
        Else
            ' The bar length scales the raw value, not the value minus Min. With Height 100, Min
            ' 0, Max 50 and value 25 this gives -50, a bar 50 pixels upward. Max must differ from
            ' Min, otherwise CInt of the infinite quotient throws OverflowException. Without a
            ' second value the second bar has no length.
            Dim curY As Integer = CInt(((-1) * Height) / (Max - Min) * Value)
            ' Int32.MinValue is the "no second value" marker, the same default Value2 carries.
            Dim curY2 As Integer = If(Value2 = Int32.MinValue, 0, CInt(((-1) * Height) / (Max - Min) * Value2))
            If Invert Then
                ' Inverting flips both bars to grow in the opposite direction from the baseline.
                curY = curY * -1
                curY2 = curY2 * -1
            End If
            ' Baseline for the bars. With a reference line it moves up by the reference's share of
            ' the range: with Y 10, Height 100, Min 0, Max 50 and RefVal 25, it is 111 - 50 = 61.
            Dim curTop As Integer = Height + Y + 1
            If HasRefLine Then curTop = CInt(curTop - (Height) / (Max - Min) * (RefLine_Pos - Min))
            ' Inverted with Min 0, the baseline moves to the top edge Y, so the flipped positive
            ' length grows downward from there.
            If Invert And Min = 0 Then curTop = Y
            Dim curBrush As Brush = New SolidBrush(Bar1_Color)
            ' The max colour applies only at exactly Max; larger values keep the normal colour.
            If HasMaxColor And Value = Max Then curBrush.Dispose() : curBrush = New SolidBrush(MaxColor)
            If Bar1_Fill Then
                Dim Bar1 As New Rectangle(X, curTop, Width, curY)
                ' Rectangle cannot take a negative height here, so an upward bar is shifted and
                ' flipped: baseline 111 and curY -50 give Y 61 and Height 50.
                If curY < 0 Then
                    Bar1.Y = Bar1.Y + curY
                    Bar1.Height = Bar1.Height * -1
                End If
                Canvas.FillRectangle(curBrush, Bar1)
            End If
            curBrush.Dispose()

            ' The second bar grows from the same baseline, filled or as an outline.
            If HasBar2 And Value2 <> Int32.MinValue Then
                ' Math.Min and Math.Abs normalize the second bar the same way in a single step,
                ' whichever direction it grows.
                Dim Bar2 As New Rectangle(X, Math.Min(curTop, curTop + curY2), Width, Math.Abs(curY2))
                Using Bar2Brush As New SolidBrush(Bar2_Color), Bar2Pen As New Pen(Bar2_Color)
                    If Bar2_Fill Then Canvas.FillRectangle(Bar2Brush, Bar2) Else Canvas.DrawRectangle(Bar2Pen, Bar2)
                End Using
            End If

            ' Drawn after the bars so the reference line stays visible over the fill.
            If HasRefLine Then
                Using RefPen As New Pen(RefLine_Color)
                    Canvas.DrawLine(RefPen, X, curTop, X + Width - 1, curTop)
                End Using
            End If
        End If
        Return Nothing
    End Function
End Class
''' <summary>
''' Attribut-Klasse zum direkten beschreiben der Xpdr Strings im Cockpit.
''' </summary>
<AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=True)>
Public Class COM_Display : Inherits Attribute
    Private mLen As Byte
    Private mPos As Byte

    Public ReadOnly Property Len As Byte
        Get
            Return mLen
        End Get
    End Property
    Public ReadOnly Property Pos As Byte
        Get
            Return mPos
        End Get
    End Property

    ''' <summary>
    ''' Position is clamped to at most 7 and Length to at most 5, so Position 9 becomes 7. Byte
    ''' parameters rule out negative values.
    ''' </summary>
    Sub New(ByVal Position As Byte, ByVal Length As Byte)
        If Position > 7 Then Position = 7
        If Length > 5 Then Length = 5
        mLen = Length
        mPos = Position
    End Sub
End Class
#End Region
