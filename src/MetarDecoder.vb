' Decodes a METAR or TAF weather report string into nested structures and renders them as readable
' text. Setting the report text runs Decode. Decode applies a regular expression, taken from
' MetarPattern.txt in the current directory or from the built-in pattern, and keeps the match only
' when there is exactly one. DecodedMetar wraps that match in MetarFull, whose constructor builds
' each section structure by reading named groups. Trend sections read groups with a "trend" prefix
' plus the trend's own text as a reference, because repeated groups collect captures from every
' trend. All ToString output passes through Trans, which uses a language dictionary shared by
' every instance.
Imports System
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Collections.Specialized
Imports System.IO
Imports System.Environment

Public Class MetarDecoder

    ''' <summary>
    ''' Translations loaded by the Language setter and read by Trans. It is Nothing until Language
    ''' is assigned, or when the chosen file is missing; every text then stays as its English key.
    ''' StringDictionary stores keys in lowercase, so lookups ignore case.
    ''' </summary>
    Private Shared LangDict As StringDictionary
    ''' <summary>
    ''' Language code that only builds the file name Lang&lt;code&gt;.txt. The default "EN" has no
    ''' dictionary until the property is assigned.
    ''' </summary>
    Private Shared _
        mLang As String = "EN"

    ''' <summary>
    ''' True only after Decode found exactly one match. DecodedMetar reads it to choose between a
    ''' filled and an empty MetarFull.
    ''' </summary>
    Private misRead As Boolean = False
    ''' <summary>
    ''' Raw report text. The constructor and the MetarData setter both store it and then decode it.
    ''' </summary>
    Private mMetarData As String = ""
    ''' <summary>
    ''' Pattern text used by the last decode, either from the file or the built-in default.
    ''' </summary>
    Private regexPatt As String = ""
    Private mregex As Regex
    ''' <summary>
    ''' The single match from the last successful decode, otherwise Nothing. Every structure below
    ''' reads its named groups from this object.
    ''' </summary>
    Private mMatch As Match

#Region "  Public Struct and Enum"

    ''' <summary>
    ''' MetarFull parses the report's first token into this enum by name, ignoring case, so the
    ''' names must stay spelled as the tokens.
    ''' </summary>
    Public Enum MetarHead
        METAR
        TAF
    End Enum
    ''' <summary>
    ''' None is chosen when the isAuto group is empty; otherwise the token is parsed to a name here.
    ''' </summary>
    Public Enum MetarModifier
        None
        AUTO
        COR
    End Enum
    ''' <summary>
    ''' MetarWeather never stores this enum. It only checks a two-letter descriptor against these
    ''' names with Enum.IsDefined, which compares case-sensitively.
    ''' </summary>
    Public Enum MetarWeatherItem
        _NA
        MI
        BC
        PR
        DR
        BL
        SH
        TS
        FZ
    End Enum
    ''' <summary>
    ''' _NA is value 0, so an unset sub field reads as not applicable. The other names are matched
    ''' against the remaining weather text.
    ''' </summary>
    Public Enum MetarWeatherRainSub
        _NA
        DZ
        RA
        SN
        SG
        IC
        PL
        GR
        GS
    End Enum
    Public Enum MetarWeatherFogSub
        _NA
        BR
        FG
        FU
        VA
        SA
        HZ
        DU
    End Enum
    Public Enum MetarWeatherWindSub
        _NA
        SQ
        SS
        DS
        FC
        PO
    End Enum
    Public Enum MetarTrendType
        BECMG
        TEMPO
    End Enum
    Public Enum MetarTrendTimeType
        FM
        TL
        AT
    End Enum

    ''' <summary>
    ''' Picked by the first letter of the QNH group: Q prints hPa, A prints in.Hg.
    ''' </summary>
    Public Enum MetarQNHType
        Q
        A
    End Enum

    ''' <summary>
    ''' Day and time taken from a group such as "291830Z". MetarFull formats Day, Hour and Minute
    ''' itself.
    ''' </summary>
    Public Structure MetarDate
        Public _Full As String
        Public Day As Byte
        Public Time As String
        Public Hour As Byte
        Public Minute As Byte

        ''' <summary>
        ''' Prefix is used here as the whole group name, for example issuedOn or validTo. Spaces and
        ''' a trailing Z are dropped first. Four digits are read as HHMM with Day 0; longer text is
        ''' read as DDHHMM, so "291830Z" gives Day 29, Hour 18 and Minute 30. An empty group leaves
        ''' every part zero.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "")
            _Full = m.Groups(Prefix).Value

            _Full = _Full.Replace(" ", "")

            Dim s As String = _Full

            If Right$(s, 1) = "Z" Then
                s = Left$(s, Len(s) - 1)
            End If

            If s <> "" Then
                If s.Length = 4 Then ' => TAF validTo
                    Day = 0
                    Hour = CByte(Left$(s, 2))
                    Minute = CByte(Right$(s, 2))
                Else
                    ' CByte throws on text that is not numeric. Two-digit pieces always fit in a
                    ' byte.
                    Day = CByte(Left$(s, 2))
                    Hour = CByte(Mid$(s, 3, 2))
                    Minute = CByte(Right$(s, 2))
                End If
            Else
                Day = 0
                Time = ""
                Hour = 0
                Minute = 0
            End If
        End Sub

        Public Overrides Function ToString() As String
            Return _Full
        End Function

    End Structure


    ''' <summary>
    ''' Wind for the main body (empty prefix) or for one trend ("trend" prefix). _Full has no
    ''' declared type, so it holds the matched text as an Object; the comparisons with "" still act
    ''' as string tests.
    ''' </summary>
    Public Structure MetarWind
        Public _Full
        Public isVariable As Boolean
        Public DirectionFrom As Integer
        Public DirectionTo As Integer
        Public isSpeedOver As Boolean
        Public Speed As Byte
        Public isMaxSpeedOver As Boolean
        Public MaxSpeed As String
        Public SpeedUnit As String

        ''' <summary>
        ''' Group.Value returns the last capture, and the trend wind group collects captures from
        ''' every trend. When a Ref is given, the wind is therefore kept only if its text occurs in
        ''' Ref at index 1 or later; otherwise it is treated as absent and the speed fields stay
        ''' zero.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "", Optional ByVal Ref As String = "")
            _Full = m.Groups(Prefix & "wind").Value

            Dim s As String

            If Ref <> "" And Prefix <> "" And Ref.IndexOf(_Full) < 1 Then
                _Full = ""
            ElseIf _Full <> "" Then
                ' VRB sets isVariable and leaves DirectionFrom at 0. Otherwise the three digits
                ' become the direction.
                s = (m.Groups(Prefix & "windDir").Value)
                If s.ToUpper = "VRB" Then
                    isVariable = True
                Else
                    isVariable = False
                    DirectionFrom = CInt(s)
                    DirectionTo = 0
                End If

                ' A P before the speed marks the speed as "more than".
                s = (m.Groups(Prefix & "windSpdOver").Value)
                If s <> "" Then
                    isSpeedOver = True
                Else
                    isSpeedOver = False
                End If

                s = (m.Groups(Prefix & "windSpd").Value)
                If s <> "" Then
                    Speed = CInt(s)
                End If

                ' The gust fields are read only when the G part matched. MaxSpeed keeps its text,
                ' so "G25" gives "25".
                s = m.Groups(Prefix & "isWindMax").Value
                If s <> "" Then
                    s = (m.Groups(Prefix & "windMaxOver").Value)
                    If s <> "" Then
                        isMaxSpeedOver = True
                    Else
                        isMaxSpeedOver = False
                    End If

                    MaxSpeed = m.Groups(Prefix & "windMaxSpd").Value
                End If

                SpeedUnit = m.Groups(Prefix & "windSpdUnit").Value

                ' A variable range overwrites DirectionFrom. "27015KT 240V300" ends with
                ' DirectionFrom 240 and DirectionTo 300, so ToString prints the range instead of
                ' 270.
                s = m.Groups(Prefix & "windVbrFrom").Value
                If s <> "" Then
                    DirectionFrom = CInt(s)
                End If

                s = m.Groups(Prefix & "windVbrTo").Value
                If s <> "" Then
                    DirectionTo = CInt(s)
                End If
            Else
                isVariable = False
                DirectionFrom = 0
                DirectionTo = 0
                isSpeedOver = False
                Speed = 0
                isMaxSpeedOver = False
                MaxSpeed = 0
                SpeedUnit = ""
            End If
        End Sub

        ''' <summary>
        ''' Example: speed 15, unit KT, gust 25 and direction 270 give "Wind: 15KT to 25KT 270DEG"
        ''' before translation. DirectionTo 0 means no range is printed.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = ""
            If _Full = "" Then Return ""

            s = s & Trans("Wind") & ": "
            If isSpeedOver Then
                s = s & Trans("more than") & " "
            End If
            s = s & Speed & SpeedUnit
            If MaxSpeed <> "" Then
                s = s & " " & Trans("to") & " "
                If isMaxSpeedOver Then
                    s = s & Trans("more than") & " "
                End If
                s = s & MaxSpeed & SpeedUnit
            End If
            s = s & " "

            If isVariable Then
                s = s & Trans("variable direction")
            Else
                s = s & DirectionFrom & Trans("DEG")
                If DirectionTo <> 0 Then
                    s = s & " " & Trans("to") & " " & DirectionTo & Trans("DEG")
                End If
            End If

            Return s
        End Function

    End Structure


    ''' <summary>
    ''' One horizontal visibility entry: a four-digit metric value with an optional compass
    ''' direction, or US statute-mile text.
    ''' </summary>
    Public Structure MetarVisibility
        Public _Full As String
        Public Visibility As Integer
        Public Direction As String
        Public VisibilityUS As String

        ''' <summary>
        ''' isUS chooses the statute-mile text, which is kept verbatim in VisibilityUS, or the
        ''' metric value. Idx selects which capture of the repeated group this entry reads;
        ''' MetarVisibilityInfo loops over all captures.
        ''' </summary>
        Friend Sub New(ByVal m As Match, ByVal isUS As Boolean, Optional ByVal Prefix As String = "", Optional ByVal Idx As Byte = 0, Optional ByVal Ref As String = "")
            Dim s As String

            If isUS Then
                s = m.Groups(Prefix & "visibilityUS").Captures(Idx).Value
                If s <> "" Then
                    _Full = s
                    Visibility = 0
                    Direction = ""
                    VisibilityUS = s
                Else
                    _Full = ""
                    Visibility = 0
                    Direction = "0"
                    VisibilityUS = ""
                End If
            Else
                s = m.Groups(Prefix & "visibility").Captures(Idx).Value
                _Full = s
                If s <> "" Then
                    ' Values such as 0 and 9999 are stored raw; ToString gives them their meaning.
                    Visibility = CInt(s)

                    Dim i As Integer
                    Dim sDir As String

                    ' Reference text for the direction search. It is the prefix's _visibility
                    ' group, or else a group named "_" plus the prefix. A Ref from the caller
                    ' replaces both.
                    Dim RefStr As String = m.Groups(Prefix & "_visibility").Value
                    If RefStr = "" Then RefStr = m.Groups("_" & Prefix).Value
                    If Ref <> "" Then RefStr = Ref

                    Direction = ""
                    VisibilityUS = ""
                    ' Direction captures are optional, so they do not line up with the value
                    ' captures. Each one is tried and accepted only when value, direction and a
                    ' space occur together in the reference text. "4000NE " sets Direction to NE
                    ' and _Full to "4000NE".
                    For i = 0 To m.Groups(Prefix & "visibilityDir").Captures.Count - 1
                        sDir = m.Groups(Prefix & "visibilityDir").Captures(i).Value
                        If sDir <> "" Then
                            If RefStr.IndexOf(s & sDir & " ") >= 0 Then
                                Direction = sDir
                                _Full = s & sDir
                                Exit For
                            End If

                        End If
                    Next

                End If
            End If
        End Sub

        ''' <summary>
        ''' 0 prints as less than 50m and 9999 as more than 10km. Values of 5000 and above print in
        ''' km (6000 gives 6km) and lower values in metres. US text is returned as it stands,
        ''' without a direction.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = ""
            If _Full = "" Then Return ""

            If VisibilityUS <> "" Then s = VisibilityUS : Return s

            If Visibility = 0 Then
                s = s & Trans("less than") & " "
                s = s & "50m"
            ElseIf Visibility = 9999 Then
                s = s & Trans("more than") & " "
                s = s & "10km"
            ElseIf Visibility >= 5000 Then
                s = s & Visibility / 1000 & "km"
            Else
                s = s & Visibility & "m"
            End If

            If Direction <> "" Then
                s = s & "->" & Direction
            End If

            Return s
        End Function
    End Structure


    ''' <summary>
    ''' Runway visual range for one runway, with an optional P or M modifier, an upper value and a
    ''' trend letter.
    ''' </summary>
    Public Structure MetarRwyVisibility
        Public _Full As String
        Public Rwy As String
        Public Modifier As String
        Public Visibility As Integer
        Public VisibilityMax As Integer
        Public Trend As String

        ''' <summary>
        ''' "R24/P1500U " gives Rwy "24", Modifier "P", Visibility 1500 and Trend "U". The runway
        ''' and value groups are mandatory inside each runway entry, so their captures line up with
        ''' Idx.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "", Optional ByVal Idx As Byte = 0)
            Dim s As String
            Dim i As Integer

            s = m.Groups(Prefix & "visibilityRwyDir").Captures(Idx).Value
            Rwy = s

            s = m.Groups(Prefix & "visibilityRwy").Captures(Idx).Value
            ' M (below) and P (above) are stripped before CInt. s keeps the bare digits for the
            ' text searches below.
            If s.StartsWith("M") Then
                Modifier = "M"
                s = Mid$(s, 2)
            End If
            If s.StartsWith("P") Then
                Modifier = "P"
                s = Mid$(s, 2)
            End If
            Visibility = CInt(s)

            Dim ss As String
            Dim sMax As String = m.Groups(Prefix & "visibilityRwyCol").Captures(Idx).Value
            ' _Full holds this runway's whole text, and the max and trend searches look only
            ' inside it.
            _Full = sMax
            VisibilityMax = 0
            Trend = ""
            ' The max and trend groups are optional, so their capture lists can be shorter than
            ' the runway list and can't be indexed by Idx. Each candidate is accepted only if it
            ' follows "/", the prefix, the value and "V" inside this runway's own text.
            For i = 0 To m.Groups(Prefix & "visibilityRwyMax").Captures.Count - 1
                ss = m.Groups(Prefix & "visibilityRwyMax").Captures(i).Value
                If ss <> "" Then
                    If sMax.IndexOf("/" & Modifier & s & "V" & ss) >= 0 Then
                        VisibilityMax = ss
                        Exit For
                    End If
                End If
            Next

            i = 0
            Dim sdiff As String = ""
            Do While i < m.Groups(Prefix & "visibilityRwyTrend").Captures.Count
                ss = m.Groups(Prefix & "visibilityRwyTrend").Captures(i).Value
                If ss <> "" Then
                    ' With a maximum present, the trend letter follows the V part, so the search
                    ' text is rebuilt with the maximum padded back to four digits: 800 becomes
                    ' "0800". Modifier is Nothing when absent, which concatenates as empty text.
                    If VisibilityMax Then
                        sdiff = "/" & Modifier & s & "V" & NumStr(VisibilityMax, 4)
                    Else
                        sdiff = "/" & Modifier & s
                    End If
                    If sMax.IndexOf(sdiff & ss) >= 0 Then
                        Trend = ss
                        Exit Do
                    End If
                End If

                i = i + 1
            Loop

        End Sub

        ''' <summary>
        ''' N, D and U print as no change, decrease and raise. VisibilityMax 0 means no range is
        ''' printed.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = ""
            If _Full = "" Then Return ""

            s = s & "RWY" & Rwy & " - "
            If Modifier = "P" Then
                s = s & Trans("more than") & " "
            End If
            If Modifier = "M" Then
                s = s & Trans("less than") & " "
            End If
            s = s & Visibility & "m"
            If VisibilityMax <> 0 Then
                s = s & " " & Trans("to") & " "
                s = s & VisibilityMax & "m"
            End If
            If Trend <> "" Then
                s = s & " "
                Select Case Trend
                    Case "N"
                        s = s & " " & Trans("no change")
                    Case "D"
                        s = s & " " & Trans("decrease")
                    Case "U"
                        s = s & " " & Trans("raise")
                End Select
            End If

            Return s
        End Function
    End Structure


    ''' <summary>
    ''' All visibility entries of one section: main body or one trend.
    ''' </summary>
    Public Structure MetarVisibilityInfo
        Public Visibility() As MetarVisibility
        Public RwyVisibility() As MetarRwyVisibility
        Public VisibilityCount As Byte
        Public RwyVisibilityCount As Byte

        ''' <summary>
        ''' Collects US entries first, then metric ones, then runway ranges. Each count starts at
        ''' the capture total and drops by one for every entry whose _Full is not found in Ref, so
        ''' the count always equals its array's length; ToString relies on this. With an empty Ref
        ''' every entry is kept.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "", Optional ByVal Ref As String = "")
            Dim i As Integer
            Dim FoundCount As Integer = m.Groups(Prefix & "visibility").Captures.Count
            Dim FoundCountUS As Integer = m.Groups(Prefix & "visibilityUS").Captures.Count
            VisibilityCount = (FoundCount + FoundCountUS)
            For i = 0 To FoundCountUS - 1
                Dim l As New MetarVisibility(m, True, Prefix, CByte(i), Ref)
                With l
                    If Ref = "" Or (Ref <> "" And Ref.IndexOf(._Full) >= 0) Then
                        If Not Visibility Is Nothing Then
                            ' ReDim Preserve to the old Length grows the array by one slot,
                            ' because the new upper bound equals the old length.
                            ReDim Preserve Visibility(Visibility.Length)
                        Else
                            ReDim Visibility(0)
                        End If
                        Visibility(Visibility.Length - 1) = l
                    Else
                        VisibilityCount -= 1
                    End If
                End With
            Next
            For i = 0 To FoundCount - 1
                Dim l As New MetarVisibility(m, False, Prefix, CByte(i), Ref)
                With l
                    If Ref = "" Or (Ref <> "" And Ref.IndexOf(._Full) >= 0) Then
                        If Not Visibility Is Nothing Then
                            ReDim Preserve Visibility(Visibility.Length)
                        Else
                            ReDim Visibility(0)
                        End If
                        Visibility(Visibility.Length - 1) = l
                    Else
                        VisibilityCount -= 1
                    End If
                End With
            Next
            FoundCount = m.Groups(Prefix & "visibilityRwyCol").Captures.Count
            RwyVisibilityCount = CByte(FoundCount)
            For i = 0 To FoundCount - 1
                Dim ll As New MetarRwyVisibility(m, Prefix, CByte(i))
                With ll
                    If Ref = "" Or (Ref <> "" And Ref.IndexOf(._Full) >= 0) Then
                        If Not RwyVisibility Is Nothing Then
                            ReDim Preserve RwyVisibility(RwyVisibility.Length)
                        Else
                            ReDim RwyVisibility(0)
                        End If
                        RwyVisibility(RwyVisibility.Length - 1) = ll

                    Else
                        RwyVisibilityCount -= 1
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Metric and US entries share one Visibility line, and runway ranges follow. Each entry
        ''' ends with "; ". Arrays that stay Nothing are never indexed, because their counts are 0.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = ""
            Dim i As Integer
            If VisibilityCount > 0 Then
                s = s & Trans("Visibility") & ": "
                For i = 0 To VisibilityCount - 1
                    s = s & Visibility(i).ToString & "; "
                Next
            End If
            If RwyVisibilityCount > 0 Then
                s = s & " "
                For i = 0 To RwyVisibilityCount - 1
                    s = s & RwyVisibility(i).ToString & "; "
                Next
            End If
            Return s
        End Function
    End Structure


    ''' <summary>
    ''' One weather group: intensity or proximity, an optional descriptor, and the phenomenon text
    ''' with its typed form.
    ''' </summary>
    Public Structure MetarWeather
        Public _Full As String
        Public Strength As String
        Public Item As String
        Public SubItem As String
        Public RainSubItem As MetarWeatherRainSub
        Public FogSubItem As MetarWeatherFogSub
        Public WindSubItem As MetarWeatherWindSub

        ''' <summary>
        ''' Reads capture idx of the weather collection for the given prefix: "" for present
        ''' weather, "old" for recent weather, "trend" for trends.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "", Optional ByVal idx As Integer = 0)
            Dim w As String
            w = m.Groups(Prefix & "weatherCol").Captures(idx).Value
            w = w.Replace(" ", "")
            _Full = w

            ' Removing "RE" lets recent-weather captures such as "RERA" parse like "RA"; _Full
            ' keeps the original text.
            w = w.Replace("RE", "")
            ' "+TSRA" gives Strength "+", Item "TS" and SubItem "RA" with RainSubItem RA. "VCFG"
            ' gives Strength "VC", an empty Item and SubItem "FG" with FogSubItem FG.
            If w.StartsWith("-") Or w.StartsWith("+") Then
                Strength = Left$(w, 1)
                w = Mid$(w, 2)
            ElseIf w.StartsWith("VC") Then
                Strength = "VC"
                w = Mid$(w, 3)
            Else
                Strength = ""
            End If

            Item = Left$(w, 2)

            Dim caps As New MetarWeatherItem
            ' The two letters are checked against the MetarWeatherItem names. Any other pair
            ' clears Item and leaves w whole for the phenomenon.
            If Not [Enum].IsDefined(caps.GetType, Item) Then
                Item = ""
            Else
                If Len(w) > 2 Then
                    w = Mid$(w, 3)
                End If
            End If

            ' A typed sub field is set only when w equals one of its enum names. The three enums
            ' share no names, so at most one of them leaves _NA.
            If Len(w) > 1 Then
                SubItem = w
                RainSubItem = MetarWeatherRainSub._NA
                FogSubItem = MetarWeatherFogSub._NA
                WindSubItem = MetarWeatherWindSub._NA
                If [Enum].IsDefined(RainSubItem.GetType, w) Then RainSubItem = [Enum].Parse(RainSubItem.GetType, w)
                If [Enum].IsDefined(FogSubItem.GetType, w) Then FogSubItem = [Enum].Parse(FogSubItem.GetType, w)
                If [Enum].IsDefined(WindSubItem.GetType, w) Then WindSubItem = [Enum].Parse(WindSubItem.GetType, w)
            Else
                SubItem = ""
                RainSubItem = MetarWeatherRainSub._NA
                FogSubItem = MetarWeatherFogSub._NA
                WindSubItem = MetarWeatherWindSub._NA
            End If
        End Sub

        ''' <summary>
        ''' A missing strength sign prints as Moderate, followed by the descriptor and then the
        ''' phenomenon. Every phrase goes through Trans, so language files must use these English
        ''' phrases as keys.
        ''' </summary>
        Public Overrides Function ToString() As String
            If _Full <> "" Then
                Dim s As String = ""

                Select Case Strength
                    Case "-"
                        s = s & Trans("Light") & " "
                    Case "+"
                        s = s & Trans("Heavy") & " "
                    Case "VC"
                        s = s & Trans("In the Vicinity") & " "
                    Case Else
                        s = s & Trans("Moderate") & " "
                End Select

                Select Case Item
                    Case "MI"
                        s = s & Trans("Shallow") & " "
                    Case "PR"
                        s = s & Trans("Partial") & " "
                    Case "BC"
                        s = s & Trans("Patches") & " "
                    Case "DR"
                        s = s & Trans("Low Drifting") & " "
                    Case "BL"
                        s = s & Trans("Blowing") & " "
                    Case "SH"
                        s = s & Trans("Shower(s)") & " "
                    Case "TS"
                        s = s & Trans("Thunderstorm") & " "
                    Case "FZ"
                        s = s & Trans("Freezing") & " "
                End Select

                Select Case SubItem
                    Case "PO"
                        s = s & Trans("Well-developed Dust/Sand Whirls")
                    Case "SQ"
                        s = s & Trans("Squalls")
                    Case "FC"
                        s = s & Trans("Funnel Cloud, Tornado, Waterspout")
                    Case "SS"
                        s = s & Trans("Sandstorm")
                    Case "DS"
                        s = s & Trans("Duststorm")
                    Case "DZ"
                        s = s & Trans("Drizzle")
                    Case "RA"
                        s = s & Trans("Rain")
                    Case "SN"
                        s = s & Trans("Snow")
                    Case "SG"
                        s = s & Trans("Snow Grains")
                    Case "IC"
                        s = s & Trans("Ice Crystals")
                    Case "PL"
                        s = s & Trans("Ice Pellets")
                    Case "GR"
                        s = s & Trans("Hail")
                    Case "GS"
                        s = s & Trans("Small Hail and/or Snow Pellets")
                    Case "UP"
                        s = s & Trans("Unknown Precipitation")
                    Case "BR"
                        s = s & Trans("Mist")
                    Case "FG"
                        s = s & Trans("Fog")
                    Case "FU"
                        s = s & Trans("Smoke")
                    Case "VA"
                        s = s & Trans("Volcanic Ash")
                    Case "DU"
                        s = s & Trans("Widespread Dust")
                    Case "SA"
                        s = s & Trans("Sand")
                    Case "HZ"
                        s = s & Trans("Haze")
                    Case "PY"
                        s = s & Trans("Spray")
                End Select

                Return s
            Else
                Return ""
            End If
        End Function
    End Structure


    ''' <summary>
    ''' One cloud layer (cover, height, optional CB or TCU) or a vertical visibility entry.
    ''' </summary>
    Public Structure MetarClouds
        Public _full As String
        Public Cover As String
        Public Level As Integer
        Public Visibility As Integer
        Public CB As String
        Public Clear As String

        ''' <summary>
        ''' isVisibility picks the vertical-visibility form, VV plus hundreds of feet, or a cover
        ''' layer. For a layer, the optional CB/TCU captures do not line up with layers. Each one is
        ''' tried and kept when the layer text followed by it appears in the cloudsCol capture at
        ''' idx. "BKN025CB" gives Cover BKN, Level 25 and CB "CB".
        ''' </summary>
        Friend Sub New(ByVal m As Match, ByVal isVisibility As Boolean, Optional ByVal Prefix As String = "", Optional ByVal idx As Integer = 0)
            Dim s As String
            If isVisibility Then
                Cover = ""
                Level = 0
                CB = ""
                s = (m.Groups(Prefix & "cloudsVisibility").Captures(idx).Value)
                Visibility = CInt(s)
                _full = "VV" & s
            Else
                Visibility = 0
                s = m.Groups(Prefix & "clouds").Captures(idx).Value
                Cover = s & ""
                s = m.Groups(Prefix & "cloudsLevel").Captures(idx).Value
                Level = CInt(s)
                _full = Cover & s

                Dim i As Integer
                Dim sd As String
                Dim ss As String = (m.Groups(Prefix & "cloudsCol").Captures(idx).Value)
                CB = ""
                For i = 0 To m.Groups(Prefix & "cloudsCB").Captures.Count - 1
                    sd = m.Groups(Prefix & "cloudsCB").Captures(i).Value
                    If sd <> "" Then
                        If ss.IndexOf(_full & sd) >= 0 Then
                            CB = sd
                            _full = _full & sd
                            Exit For
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Heights are in hundreds of feet: Level 25 prints 2500ft, and 999 prints as more than
        ''' 100000ft. Vertical visibility is multiplied the same way.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String
            If _full <> "" Then
                If Cover <> "" Then
                    Select Case Cover
                        Case "FEW"
                            s = s & Trans("few") & " "
                        Case "SCT"
                            s = s & Trans("scattered") & " "
                        Case "BKN"
                            s = s & Trans("broken") & " "
                        Case "OVC"
                            s = s & Trans("overcast") & " "
                    End Select
                    If Level = 999 Then
                        s = s & Trans("more than") & " "
                        s = s & "100000ft"
                    Else
                        s = s & Level * 100 & "ft"
                    End If
                    If CB = "CB" Then s = s & " " & Trans("Cumulonimbus")
                    If CB = "TCU" Then s = s & " " & Trans("Towering Cumulus")
                Else
                    s = s & " vert. visibility " & Visibility * 100 & "ft"
                End If
                Return s
            Else
                Return ""
            End If
        End Function
    End Structure

    ''' <summary>
    ''' Weather groups and cloud state for one section.
    ''' </summary>
    Public Structure MetarWheatherInfo
        Public Weather() As MetarWeather
        Public isCloudSKC As Boolean 'SKC
        Public isCloudNSC As Boolean 'NSC
        Public Clouds() As MetarClouds
        Public WeatherCount As Byte
        Public CloudsCount As Byte

        ''' <summary>
        ''' Weather entries are filtered by Ref in the same way as visibility entries, with
        ''' WeatherCount lowered for each one rejected.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "", Optional ByVal Ref As String = "")
            Dim s As String
            Dim i As Integer
            Dim j As Integer = m.Groups(Prefix & "weatherCol").Captures.Count
            WeatherCount = CByte(j)
            For i = 0 To j - 1
                Dim l As New MetarWeather(m, Prefix, i)
                With l
                    If Ref = "" Or (Ref <> "" And Ref.IndexOf(._Full) >= 0) Then
                        If Not Weather Is Nothing Then
                            ReDim Preserve Weather(Weather.Length)
                        Else
                            ReDim Weather(0)
                        End If
                        Weather(Weather.Length - 1) = l
                    Else
                        WeatherCount -= 1
                    End If
                End With
            Next

            ' Value is the group's last capture. SKC or NSC skips the cloud layers and sets
            ' CloudsCount to 0. Otherwise layers come first and vertical visibility entries after,
            ' each filtered by Ref.
            s = m.Groups(Prefix & "cloudsClear").Value
            If s = "SKC" Then
                isCloudNSC = False
                isCloudSKC = True
                CloudsCount = 0
            ElseIf s = "NSC" Then
                isCloudNSC = True
                isCloudSKC = False
                CloudsCount = 0
            Else
                Dim Counta As Integer = m.Groups(Prefix & "clouds").Captures.Count
                Dim Countb As Integer = m.Groups(Prefix & "cloudsVisibility").Captures.Count
                CloudsCount = CByte(Counta + Countb)
                For i = 0 To Counta - 1
                    Dim ll As New MetarClouds(m, False, Prefix, i)
                    With ll
                        If Ref = "" Or (Ref <> "" And Ref.IndexOf(._full) >= 0) Then
                            If Not Clouds Is Nothing Then
                                ReDim Preserve Clouds(Clouds.Length)
                            Else
                                ReDim Clouds(0)
                            End If
                            Clouds(Clouds.Length - 1) = ll
                        Else
                            CloudsCount -= 1
                        End If
                    End With
                Next
                For i = 0 To Countb - 1
                    Dim ll As New MetarClouds(m, True, Prefix, i)
                    With ll
                        If Ref = "" Or (Ref <> "" And Ref.IndexOf(._full) >= 0) Then
                            If Not Clouds Is Nothing Then
                                ReDim Preserve Clouds(Clouds.Length)
                            Else
                                ReDim Clouds(0)
                            End If
                            Clouds(Clouds.Length - 1) = ll
                        Else
                            CloudsCount -= 1
                        End If
                    End With
                Next
            End If
        End Sub

        ''' <summary>
        ''' The Clouds label is always written, even with no layers. The SKC and NSC flags take
        ''' priority over the layer list.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim i As Integer
            Dim s As String = ""
            If WeatherCount > 0 Then
                s = s & Trans("Weather") & ": "
                For i = 0 To WeatherCount - 1
                    s = s & Weather(i).ToString & "; "
                Next
            End If
            s = s & Trans("Clouds") & ": "
            If isCloudSKC Then
                s = s & Trans("Sky clear")
            ElseIf isCloudNSC Then
                s = s & Trans("NSC")
            Else
                For i = 0 To CloudsCount - 1
                    s = s & Clouds(i).ToString & "; "
                Next
            End If
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' CAVOK flag, or the visibility and weather blocks for one section.
    ''' </summary>
    Public Structure MetarMainWheatherInfo
        Public isCAVOK As Boolean 'CAVOK
        Public Visibility As MetarVisibilityInfo
        Public Wheather As MetarWheatherInfo

        ''' <summary>
        ''' For trends, where Ref and Prefix are both set, the CAVOK captures of all trends are
        ''' scanned, and the first one found in Ref after its first character counts. The loop
        ''' clears s after each miss, so when nothing is found s ends empty. For the main body the
        ''' group value is used directly. With CAVOK the visibility and weather blocks stay default,
        ''' with zero counts.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "", Optional ByVal Ref As String = "")
            Dim s As String

            If Ref <> "" And Prefix <> "" Then
                Dim i As Integer = 0
                With m.Groups(Prefix & "isCAVOK")
                    Do While i < .Captures.Count
                        s = .Captures(i).Value
                        ' With no captures the loop never runs and s stays Nothing, which VB
                        ' compares equal to an empty string below.
                        If Ref.IndexOf(s) > 0 Then Exit Do
                        i += 1
                        s = ""
                    Loop
                End With
            Else
                s = m.Groups(Prefix & "isCAVOK").Value
            End If

            If s <> "" Then
                isCAVOK = True
            Else
                isCAVOK = False
                Visibility = New MetarVisibilityInfo(m, Prefix, Ref)
                Wheather = New MetarWheatherInfo(m, Prefix, Ref)
            End If
        End Sub

        ''' <summary>
        ''' Visibility and weather are printed on two lines, or CAVOK alone.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = ""

            If isCAVOK Then
                s = s & Trans("CAVOK")
            Else
                s = s & Visibility.ToString() & vbCrLf & Wheather.ToString()
            End If

            Return s
        End Function
    End Structure


    ''' <summary>
    ''' Air temperature and dew point in degrees Celsius, read only from the main body.
    ''' </summary>
    Public Structure MetarTemperature
        Public _Full As String
        Public Temperature As Integer 'C
        Public DewPoint As Integer

        ''' <summary>
        ''' A leading M means minus: "M05/M12" gives Temperature -5, DewPoint -12 and _Full
        ''' "M05/M12". CInt throws on an empty group, so the pattern must capture both values.
        ''' </summary>
        Friend Sub New(ByVal m As Match)
            Dim s As String = ""
            Dim i As Integer = 1

            s = m.Groups("temperature").Value
            _Full = s
            If s.StartsWith("M") Then
                i = -1
                s = Mid$(s, 2)
            End If
            Temperature = CInt(s) * i

            i = 1
            s = m.Groups("temperatureDewPoint").Value
            If s <> "" Then _Full = _Full & "/" & s
            If s.StartsWith("M") Then
                i = -1
                s = Mid$(s, 2)
            End If
            DewPoint = CInt(s) * i
        End Sub

        Public Overrides Function ToString() As String
            Dim s As String
            If _Full <> "" Then
                s = Trans("Temp") & ": " & Temperature & "C"
                If DewPoint > -999 Then
                    s = s & " " & Trans("Dew point") & ": " & CStr(DewPoint) & "C"
                End If
                Return s
            Else
                Return ""
            End If
        End Function
    End Structure


    ''' <summary>
    ''' Pressure setting, with its unit chosen by the leading letter.
    ''' </summary>
    Public Structure MetarQNH
        Public _Full As String
        Public Type As MetarQNHType
        Public QNH As Integer

        ''' <summary>
        ''' The leading letter is removed, and the trailing space the group includes is removed
        ''' before CInt. "Q1013 " gives 1013 with hPa; "A2992 " gives 2992 with in.Hg.
        ''' </summary>
        Friend Sub New(ByVal m As Match)
            Dim s As String = m.Groups("QNH").Value
            _Full = s
            If s <> "" Then
                If s.StartsWith("Q") Then
                    Type = MetarQNHType.Q
                    s = Mid$(s, 2)
                End If
                If s.StartsWith("A") Then
                    Type = MetarQNHType.A
                    s = Mid$(s, 2)
                End If
                QNH = CInt(s.Replace(" ", ""))
            End If
        End Sub

        Public Overrides Function ToString() As String
            If _Full <> "" Then
                Dim s As String = "QNH=" & QNH
                If Type = MetarQNHType.Q Then
                    s = s & "hPa"
                Else
                    s = s & "in.Hg"
                End If
                Return s
            Else
                Return ""
            End If
        End Function
    End Structure


    ''' <summary>
    ''' Recent weather groups that follow the pressure.
    ''' </summary>
    Public Structure MetarOldWheatherInfo
        Public Weather() As MetarWeather
        Public WeatherCount As Byte

        ''' <summary>
        ''' Uses the "old" prefix and keeps every capture without Ref filtering, so WeatherCount
        ''' equals the capture count.
        ''' </summary>
        Friend Sub New(ByVal m As Match)
            Dim iNum As Integer = m.Groups("oldweatherCol").Captures.Count
            WeatherCount = CByte(iNum)
            Dim i As Integer
            For i = 0 To iNum - 1
                Dim l As New MetarWeather(m, "old", i)
                If Weather Is Nothing Then
                    ReDim Weather(0)
                Else
                    ReDim Preserve Weather(Weather.Length)
                End If
                Weather(Weather.Length - 1) = l
            Next
        End Sub

        ''' <summary>
        ''' Each entry is rendered by MetarWeather.ToString, so recent weather reads like present
        ''' weather under its own label.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim i As Integer
            Dim s As String = ""
            If WeatherCount > 0 Then
                s = s & Trans("Recent Weather") & ": "
                For i = 0 To WeatherCount - 1
                    s = s & Weather(i).ToString & "; "
                Next
            End If
            Return s
        End Function
    End Structure


    ''' <summary>
    ''' Runway number of one wind shear report.
    ''' </summary>
    Public Structure MetarWindShear
        Public Rwy As Byte 'RwyDir

        ''' <summary>
        ''' Empty or non-numeric text stores 255, which ToString treats as absent.
        ''' </summary>
        Friend Sub New(ByVal m As Match, ByVal Idx As Integer)
            Dim s As String
            s = m.Groups("windShearRwy").Captures(Idx).Value
            If s <> "" And IsNumeric(s) Then
                Rwy = CInt(s)
            Else
                Rwy = 255
            End If
        End Sub

        ''' <summary>
        ''' NumStr pads to two digits, so runway 7 prints as "RWY 07".
        ''' </summary>
        Public Overrides Function ToString() As String
            If Rwy <> 255 Then
                Return "RWY " & NumStr(Rwy, 2)
            Else
                Return ""
            End If
        End Function
    End Structure


    ''' <summary>
    ''' Wind shear either on all runways or on a list of runways.
    ''' </summary>
    Public Structure MetarWindShearInfo
        Public isAllRwy As Boolean
        Public Rwy() As MetarWindShear
        Public RwyCount As Integer

        ''' <summary>
        ''' "WS ALL RWY" sets isAllRwy and skips the runway list. Otherwise one entry is made per
        ''' windShearRwy capture, and all are kept.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "")
            Dim s As String
            s = (m.Groups("windShearAll").Value)
            If s <> "" Then
                isAllRwy = True
                RwyCount = 0
            Else
                Dim i As Integer
                Dim j As Integer = (m.Groups("windShearRwy").Captures.Count)
                RwyCount = j
                For i = 0 To RwyCount - 1
                    Dim l As New MetarWindShear(m, i)
                    If Rwy Is Nothing Then
                        ReDim Rwy(0)
                    Else
                        ReDim Preserve Rwy(Rwy.Length)
                    End If
                    Rwy(Rwy.Length - 1) = l
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns empty text when neither form is present, so MetarFull's blank-line cleanup drops
        ''' the line.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String

            If isAllRwy Or RwyCount > 0 Then
                s = Trans("Wind shear") & ": "
                If isAllRwy Then
                    s = s & Trans("ALL runways")
                Else
                    Dim i As Integer
                    For i = 0 To RwyCount - 1
                        s = s & Rwy(i).ToString & "; "
                    Next
                End If
                Return s
            Else
                Return ""
            End If
        End Function

    End Structure


    ''' <summary>
    ''' Sea surface temperature and state.
    ''' </summary>
    Public Structure MetarSea 'SeaTemp
        Public _Full As String
        Public Temperature As Integer
        Public State As String

        ''' <summary>
        ''' Spaces are removed and the leading W is dropped; a following M negates the value.
        ''' "W15/S3" gives Temperature 15 and State "3", and "WM02/S4" gives -2.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "")
            Dim s As String = ""
            s = m.Groups("sea").Value
            s = s.Replace(" ", "")
            _Full = s
            If s <> "" Then
                s = Mid$(s, 2)
                Dim x As Integer = 1
                If s.StartsWith("M") Then
                    x = -1
                    s = Mid$(s, 2)
                End If
                ' The last three characters are "/S" plus the state character. All three are cut
                ' off before CInt.
                If Right$(s, 3).StartsWith("/S") Then
                    State = Right$(s, 1)
                    s = Left$(s, Len(s) - 3)
                Else
                    State = ""
                End If
                Temperature = CInt(s) * x
            End If
        End Sub

        Public Overrides Function ToString() As String
            Dim s As String
            If _Full <> "" Then
                s = Trans("Sea temp") & ": " & Temperature
                If State <> "" Then s = s & " " & Trans("state") & ": " & State
                Return s
            Else
                Return ""
            End If
        End Function
    End Structure

    ''' <summary>
    ''' An HHMM time used for the FM, TL and AT parts of a trend.
    ''' </summary>
    Public Structure MetarTrendTime
        Public _Full As String
        Public Hour As Byte
        Public Minute As Byte

        ''' <summary>
        ''' Only HHMM is accepted: "1430" gives Hour 14 and Minute 30. Any other length, including
        ''' Nothing, sets _Full empty and 99 in both parts as a not-set marker. A parameterless New
        ''' leaves _Full as Nothing, which also compares as empty.
        ''' </summary>
        Friend Sub New(ByVal s As String)
            If s Is Nothing Then s = ""

            s = s.Trim()
            If s.Length <> 4 Then
                _Full = ""
                Hour = 99
                Minute = 99
            Else
                _Full = s
                Hour = CDbl(Left$(s, 2))
                Minute = CDbl(Right$(s, 2))
            End If
        End Sub

        ''' <summary>
        ''' NumStr restores leading zeros, so 9 and 5 print as "09:05".
        ''' </summary>
        Public Overrides Function ToString() As String
            If _Full <> "" Then
                Return NumStr(CStr(Hour), 2) & ":" & NumStr(CStr(Minute), 2)
            Else
                Return ""
            End If
        End Function
    End Structure


    ''' <summary>
    ''' One BECMG or TEMPO block with its optional probability, times, wind and weather.
    ''' </summary>
    Public Structure MetarTrend
        Public _Full As String
        Public Probability As Byte
        Public Type As MetarTrendType
        Public FromTime As MetarTrendTime
        Public UntilTime As MetarTrendTime
        Public AtTime As MetarTrendTime
        Public Wind As MetarWind
        Public WheatherInfo As MetarMainWheatherInfo

        ''' <summary>
        ''' Builds trend idx from the trendCol capture. trendType is mandatory in each trend, so its
        ''' captures line up with trendCol. Probability and the FM/TL/AT times are optional, so each
        ''' is found by searching this trend's text for its prefix, value and a space, keeping the
        ''' first hit. Wind and weather are then read with the "trend" prefix and this text as Ref.
        ''' </summary>
        Friend Sub New(ByVal m As Match, ByVal idx As Byte)
            Dim s As Object
            s = (m.Groups("trendCol").Captures(idx).Value)
            If s <> "" Then
                _Full = s
                s = m.Groups("trendType").Captures(idx).Value
                Type = [Enum].Parse(Type.GetType, s)

                Dim i As Integer
                Dim ss As String
                Dim sdef As String = _Full

                ' 255 marks a missing PROB part; ToString omits the probability then. "PROB30
                ' TEMPO" sets 30.
                Probability = 255 'Not Found
                i = 0
                ss = ""
                Do While i < m.Groups("trendProbability").Captures.Count
                    ss = m.Groups("trendProbability").Captures(i).Value
                    If ss <> "" Then
                        If sdef.IndexOf("PROB" & ss & " ") >= 0 Then
                            Probability = CDbl(ss)
                            Exit Do
                        End If
                    End If
                    i = i + 1
                Loop

                i = 0
                FromTime = New MetarTrendTime
                Do While i < m.Groups("trendFrom").Captures.Count
                    ss = m.Groups("trendFrom").Captures(i).Value
                    If ss <> "" Then
                        If sdef.IndexOf("FM" & ss & " ") >= 0 Then
                            FromTime = New MetarTrendTime(ss)
                            Exit Do
                        End If
                    End If
                    i = i + 1
                Loop

                i = 0
                UntilTime = New MetarTrendTime
                Do While i < m.Groups("trendUntil").Captures.Count
                    ss = m.Groups("trendUntil").Captures(i).Value
                    If ss <> "" Then
                        If sdef.IndexOf("TL" & ss & " ") >= 0 Then
                            UntilTime = New MetarTrendTime(ss)
                            Exit Do
                        End If
                    End If
                    i = i + 1
                Loop

                i = 0
                AtTime = New MetarTrendTime
                Do While i < m.Groups("trendAt").Captures.Count
                    ss = m.Groups("trendAt").Captures(i).Value
                    If ss <> "" Then
                        If sdef.IndexOf("AT" & ss & " ") >= 0 Then
                            AtTime = New MetarTrendTime(ss)
                            Exit Do
                        End If
                    End If
                    i = i + 1
                Loop

                Wind = New MetarWind(m, "trend", _Full)
                WheatherInfo = New MetarMainWheatherInfo(m, "trend", _Full)


            Else
                _Full = ""
            End If
        End Sub

        ''' <summary>
        ''' A dashed separator line opens each trend. Times print only when their _Full is set, and
        ''' the raw trend text closes the block.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String
            Dim ss As String

            If _Full <> "" Then
                s = SplitLine(39) & Trans("Trend") & ": "

                Select Case Type
                    Case MetarTrendType.BECMG
                        s = s & Trans("becoming")
                    Case MetarTrendType.TEMPO
                        s = s & Trans("temporary")
                End Select
                s = s & " "

                If Probability <> 255 Then
                    s = s & Trans("Probability") & " " & Probability & "% "
                End If

                If FromTime._Full <> "" Then
                    s = s & Trans("from") & " " & FromTime.ToString & " "
                End If

                If UntilTime._Full <> "" Then
                    s = s & Trans("until") & " " & UntilTime.ToString & " "
                End If

                If AtTime._Full <> "" Then
                    s = s & Trans("at") & " " & AtTime.ToString & " "
                End If

                ss = ""
                ss = Wind.ToString()
                If ss <> "" Then s = s & vbNewLine & ss & " "

                ss = WheatherInfo.ToString()
                If ss <> "" Then s = s & vbNewLine & ss & " "

                s = s & vbNewLine & _Full

                Return s
            Else
                Return ""
            End If
        End Function

    End Structure

    ''' <summary>
    ''' NOSIG flag, or the list of trends in report order.
    ''' </summary>
    Public Structure MetarTrendInfo
        Public isNOSIG As Boolean
        Public Trend() As MetarTrend
        Public TrendCount As Byte

        ''' <summary>
        ''' NOSIG replaces any trend list. Otherwise one MetarTrend is built per trendCol capture.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "")
            Dim s As String
            s = (m.Groups("isNOSIG").Value)
            If s <> "" Then
                isNOSIG = True
                TrendCount = 0
            Else
                Dim i As Integer
                TrendCount = m.Groups("trendCol").Captures.Count
                For i = 0 To TrendCount - 1
                    Dim l As New MetarTrend(m, CByte(i))
                    If Trend Is Nothing Then
                        ReDim Trend(0)
                    Else
                        ReDim Preserve Trend(Trend.Length)
                    End If
                    Trend(Trend.Length - 1) = l
                Next
            End If
        End Sub

        ''' <summary>
        ''' Each trend ends with a line break, so consecutive trends appear as separate blocks.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = ""
            If isNOSIG Then
                s = s & Trans("Trend") & ": " & Trans("No significant change")
            Else
                If TrendCount > 0 Then
                    Dim i As Integer
                    For i = 0 To TrendCount - 1
                        s = s & Trend(i).ToString() & vbCrLf
                    Next
                End If
            End If
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' State of one runway: deposit, contamination, depth and braking codes, or the cleared form.
    ''' </summary>
    Public Structure MetarRwyState
        Public _Full As String
        Public isCleared As Boolean
        Public Rwy As Byte
        Public Deposit As String
        Public Contamination As String
        Public DepositDepth As String
        Public Braking As String

        ''' <summary>
        ''' Reads capture Idx of the five runway-state groups and joins them into _Full. Runway text
        ''' that is empty or not numeric becomes 99. Non-numeric codes become "/" or "//"
        ''' placeholders, which ToString prints as unknown. Depth and braking pass through CDbl, so
        ''' "05" is stored as "5".
        ''' </summary>
        Friend Sub New(ByVal m As Match, ByVal Idx As Integer)
            isCleared = False
            Dim rwyS As String
            rwyS = m.Groups("rwyStateDir").Captures(Idx).Value()
            _Full = rwyS
            Dim DepositS As String = m.Groups("rwyStateDeposit").Captures(Idx).Value()
            _Full = _Full & DepositS
            Dim ContaminationS As String = m.Groups("rwyStateContamination").Captures(Idx).Value()
            _Full = _Full & ContaminationS
            Dim DepositDepthS As String = m.Groups("rwyStateDepositDepth").Captures(Idx).Value()
            _Full = _Full & DepositDepthS
            Dim BrakingS As String = m.Groups("rwyStateBraking").Captures(Idx).Value()
            _Full = _Full & BrakingS

            If rwyS <> "" And IsNumeric(rwyS) Then
                Rwy = CInt(rwyS)
            Else
                Rwy = 99
            End If

            ' The cleared form has deposit C, contamination L, depth RD and braking "//", which
            ' join to "CLRD//".
            If DepositS & ContaminationS & DepositDepthS & BrakingS = "CLRD//" Then
                isCleared = True
            Else
                isCleared = False
                If DepositS <> "" And IsNumeric(DepositS) Then
                    Deposit = DepositS
                Else
                    Deposit = "/"
                End If
                If ContaminationS <> "" And IsNumeric(ContaminationS) Then
                    Contamination = ContaminationS
                Else
                    Contamination = "/"
                End If
                If DepositDepthS <> "" And IsNumeric(DepositDepthS) Then
                    DepositDepth = CDbl(DepositDepthS)
                Else
                    DepositDepth = "//"
                End If
                If BrakingS <> "" And IsNumeric(BrakingS) Then
                    Braking = CDbl(BrakingS)
                Else
                    Braking = "//"
                End If
            End If
        End Sub

        Public Overrides Function ToString() As String
            Dim s As String = ""

            If _Full <> "" Then
                ' Numbers above 50, other than 88 and 99, print as the runway minus 50 with an R
                ' suffix: 74 prints "RWY 24R". 88 prints All runways and 99 prints Unknown.
                If Rwy > 50 Then
                    If Rwy = 88 Then
                        s = Trans("All runways")
                    ElseIf Rwy = 99 Then
                        s = Trans("Unknown")
                    Else
                        s = "RWY " & NumStr(CInt(Rwy - 50) & "", 2) & "R"
                    End If
                Else
                    s = "RWY " & NumStr(Rwy & "", 2)
                End If

                If isCleared Then
                    s = s & ": " & Trans("cleared")
                    Return s
                End If

                Dim sDeposit As String
                Dim sContamination As String
                Dim sDepth As String
                Dim sBraking As String

                sDeposit = Trans("Deposit/state") & " - "
                Select Case Deposit
                    Case "0"
                        sDeposit = sDeposit & Trans("clear and dry")
                    Case "1"
                        sDeposit = sDeposit & Trans("damp")
                    Case "2"
                        sDeposit = sDeposit & Trans("wet or water patches")
                    Case "3"
                        sDeposit = sDeposit & Trans("rime or frost covered")
                    Case "4"
                        sDeposit = sDeposit & Trans("dry snow")
                    Case "5"
                        sDeposit = sDeposit & Trans("wet snow")
                    Case "6"
                        sDeposit = sDeposit & Trans("slush")
                    Case "7"
                        sDeposit = sDeposit & Trans("ice")
                    Case "8"
                        sDeposit = sDeposit & Trans("compacted or rolled snow")
                    Case "9"
                        sDeposit = sDeposit & Trans("frozen ruts or ridges")
                    Case "/"
                        sDeposit = sDeposit & Trans("unknown")
                End Select

                sContamination = Trans("Contamination") & " "
                ' Only codes 1, 2, 5 and 9 have a coverage range; every other code prints unknown.
                Select Case Contamination
                    Case "1"
                        sContamination = sContamination & Trans("less than") & " 10%"
                    Case "2"
                        sContamination = sContamination & "11-25%"
                    Case "5"
                        sContamination = sContamination & "26-50%"
                    Case "9"
                        sContamination = sContamination & "51-100%"
                    Case Else
                        sContamination = sContamination & Trans("unknown")
                End Select

                sDepth = Trans("Depth") & " "
                ' "//" is matched first: the numeric cases would convert it and throw.
                Select Case DepositDepth
                    Case "//"
                        sDepth = sDepth & Trans("unknown")
                    Case 0
                        sDepth = sDepth & Trans("less than") & " 1mm"
                    ' Values 1 to 90 are millimetres as written. Values 92 to 98 count 5cm steps
                    ' above 90, so 94 gives (94-90)*5 = 20cm. Other codes add nothing after Depth.
                    Case 1 To 90
                        sDepth = sDepth & DepositDepth & "mm"
                    Case 92 To 98
                        sDepth = sDepth & (CDbl(DepositDepth) - 90) * 5 & "cm"
                End Select

                sBraking = ""
                ' As with depth, "//" is tested first so it is not converted to a number. Values 0
                ' to 90 are a friction coefficient in hundredths: "45" prints 0.45 with braking
                ' good, and "5" is padded to 0.05. Codes 91 to 95 are braking estimates and 99
                ' means unreliable.
                Select Case Braking
                    Case "//"
                        sBraking &= Trans("braking action") & " " & Trans("unknown")
                    Case 0 To 90
                        sBraking += Trans("friction coefficient") & " 0." & NumStr(Braking, 2) & " - "
                        Select Case Braking
                            Case 0 To 25
                                sBraking &= Trans("braking action") & " " & Trans("poor")
                            Case 26 To 29
                                sBraking &= Trans("braking action") & " " & Trans("medium-poor")
                            Case 30 To 35
                                sBraking &= Trans("braking action") & " " & Trans("medium")
                            Case 36 To 39
                                sBraking &= Trans("braking action") & " " & Trans("medium-good")
                            Case 40 To 90
                                sBraking &= Trans("braking action") & " " & Trans("good")

                        End Select
                    Case "91"
                        sBraking &= Trans("braking action") & " " & Trans("poor")
                    Case "92"
                        sBraking &= Trans("braking action") & " " & Trans("medium-poor")
                    Case "93"
                        sBraking &= Trans("braking action") & " " & Trans("medium")
                    Case "94"
                        sBraking &= Trans("braking action") & " " & Trans("medium-good")
                    Case "95"
                        sBraking &= Trans("braking action") & " " & Trans("good")
                    Case "99"
                        sBraking &= Trans("braking action") & " " & Trans("unreliable")
                End Select

                Return s & ": " & sDeposit & "; " & sContamination & "; " & sDepth & "; " & sBraking

            Else
                Return ""
            End If
        End Function
    End Structure

    ''' <summary>
    ''' SNOCLO, or one state per reported runway.
    ''' </summary>
    Public Structure MetarRwyStateInfo
        Public isSNOCLO As Boolean
        Public Rwy() As MetarRwyState
        Public RwyCount As Byte

        ''' <summary>
        ''' SNOCLO replaces the runway list. Otherwise one entry is made per rwyStateDir capture,
        ''' and all are kept.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "")
            Dim s As String
            s = (m.Groups("rwyStateSnowClosed").Value)
            If s <> "" Then
                isSNOCLO = True
                RwyCount = 0
            Else
                Dim i As Integer
                RwyCount = CByte(m.Groups("rwyStateDir").Captures.Count)
                For i = 0 To RwyCount - 1
                    Dim l As New MetarRwyState(m, i)
                    If Rwy Is Nothing Then
                        ReDim Rwy(0)
                    Else
                        ReDim Preserve Rwy(Rwy.Length)
                    End If
                    Rwy(Rwy.Length - 1) = l
                Next
            End If
        End Sub

        Public Overrides Function ToString() As String
            Dim s As String = ""
            If isSNOCLO Then
                s = s & Trans("SNOW - Airport closed")
            Else
                If RwyCount > 0 Then
                    Dim i As Integer
                    For i = 0 To RwyCount - 1
                        s = s & Rwy(i).ToString & vbCrLf
                    Next
                End If
            End If
            Return s
        End Function

    End Structure

#End Region

    ''' <summary>
    ''' The whole decoded report, built from one match and rendered section by section.
    ''' </summary>
    Public Structure MetarFull

        ''' <summary>
        ''' "OK" only after the match constructor has run. A default MetarFull has Nothing here, and
        ''' ToString then reports a wrong format.
        ''' </summary>
        Public _Init As String
        Public Head As MetarHead
        Public Airport As String
        Public IssuedOn As MetarDate
        Public ValidTo As MetarDate
        Public Modifier As MetarModifier
        Public Wind As MetarWind
        Public WheatherInfo As MetarMainWheatherInfo
        Public Temperature As MetarTemperature
        Public QNH As MetarQNH
        Public OldWheather As MetarOldWheatherInfo
        Public WindShear As MetarWindShearInfo
        Public RwyState As MetarRwyStateInfo
        Public Sea As MetarSea
        Public Trend As MetarTrendInfo
        Public Remark As String

        ''' <summary>
        ''' Builds every section from the same match in report order. Sections that are absent end
        ''' up with empty _Full fields or zero counts and render as empty text.
        ''' </summary>
        Friend Sub New(ByVal m As Match, Optional ByVal Prefix As String = "")
            Dim s As String

            ' Enum.Parse ignores case here and throws on a token that is not a MetarHead name.
            Head = CType([Enum].Parse(Head.GetType, (m.Groups("head").Value), True), MetarHead)
            Airport = m.Groups("airport").Value

            IssuedOn = New MetarDate(m, "issuedOn")
            ValidTo = New MetarDate(m, "validTo")

            s = m.Groups("isAuto").Value
            If s = "" Then
                Modifier = MetarModifier.None
            Else
                Modifier = [Enum].Parse(Modifier.GetType, s, True)
            End If

            Wind = New MetarWind(m)
            WheatherInfo = New MetarMainWheatherInfo(m)

            Temperature = New MetarTemperature(m)
            QNH = New MetarQNH(m)

            OldWheather = New MetarOldWheatherInfo(m)
            WindShear = New MetarWindShearInfo(m)
            RwyState = New MetarRwyStateInfo(m)

            Sea = New MetarSea(m)

            Trend = New MetarTrendInfo(m)

            Remark = m.Groups("remark").Value

            _Init = "OK"
        End Sub

        Public Overrides Function ToString() As String
            If _Init <> "OK" Then Return Trans("Error") & ": " & Trans("Wrong format")

            Dim s As String = ""
            Dim ss As String = ""

            If Modifier <> MetarModifier.None Then
                s = s & [Enum].GetName(Modifier.GetType, Modifier) & " "
            End If
            s = s & [Enum].GetName(Head.GetType, Head)
            s = s & " " & Trans("for airport") & ": " & Airport & vbCrLf

            ' The report carries only the day, so month and year come from the current local date.
            s = s & Trans("Issued on") & ": " & IssuedOn.Day & "." & Now.Month & "." & Now.Year & " " & NumStr(IssuedOn.Hour, 2) & ":" & NumStr(IssuedOn.Minute, 2) & " UTC"

            If ValidTo._Full <> "" Then
                ' A validity day earlier than the issue day is taken to be in the next month, with
                ' December rolling into January of the next year. Issued on day 30 in December
                ' with valid-to day 02 prints 2.1 of the following year.
                If ValidTo.Day >= IssuedOn.Day Then
                    s = s & " " & Trans("Valid to") & ": " & ValidTo.Day & "." & Now.Month & "." & Now.Year & " " & NumStr(ValidTo.Hour, 2) & ":" & NumStr(ValidTo.Minute, 2) & " UTC"
                Else
                    Dim m As Byte
                    Dim M_y As Integer
                    m = Now.Month + 1
                    M_y = Now.Year
                    If m > 12 Then
                        m = 1
                        M_y = M_y + 1
                    End If
                    s = s & " " & Trans("Valid to") & ": " & ValidTo.Day & "." & m & "." & M_y & " " & NumStr(ValidTo.Hour, 2) & ":" & NumStr(ValidTo.Minute, 2) & " UTC"
                End If
            End If


            s = s & vbCrLf & Wind.ToString
            s = s & vbCrLf & WheatherInfo.ToString

            'QNH-Temp-SeaTemp
            ss = ""
            ' QNH, temperature and sea temperature share one line, joined by spaces only after a
            ' part that is not empty.
            ss = QNH.ToString()
            s = s & vbCrLf & ss
            If ss <> "" Then s = s & " "
            ss = Temperature.ToString()
            s = s & ss
            If ss <> "" Then s = s & " "
            ss = Sea.ToString()
            s = s & ss

            'Recent Weather 
            s = s & vbCrLf & OldWheather.ToString

            'Windshear
            s = s & vbCrLf & WindShear.ToString

            'RunwayStates 
            s = s & vbCrLf & RwyState.ToString


            s = s & vbCrLf & Trend.ToString

            If Remark <> "" Then
                ' The leading "RMK " is removed from the remark text.
                s = s & vbCrLf & SplitLine(39) & Trans("Remark") & ": " & Remark.Replace("RMK ", "")
            End If

            ' Collapses the blank lines left by empty sections. The loop repeats because one
            ' Replace over three breaks in a row still leaves a double break.
            Do While s.IndexOf(vbCrLf & vbCrLf) > 0
                s = s.Replace(vbCrLf & vbCrLf, vbCrLf)
            Loop

            Return s
        End Function
    End Structure

#Region "  Properties"
    'Language : Default EN - English
    Public Shared Property Language() As String
        Get
            Return mLang
        End Get
        Set(ByVal Value As String)
            ' Every assignment reloads. The dictionary is dropped first, so a missing file leaves
            ' every text in English. Because the dictionary is shared, the change affects all
            ' decoder instances.
            mLang = Value
            LangDict = Nothing
            ' The file is read from the current working directory at the time of assignment, using
            ' code page 1250, with one key~translation pair per line.
            Dim LangFile As String = CurrentDirectory & "\Lang" & mLang & ".txt"
            If File.Exists(LangFile) Then
                LangDict = New StringDictionary
                Dim LI As New StreamReader(LangFile, Encoding.GetEncoding(1250))
                Dim s As String = LI.ReadLine
                Do While Not s Is Nothing
                    Dim LL() As String = s.Split(New Char() {"~"c})
                    Try
                        ' A line without "~", or a key already present, throws inside the Try and
                        ' is skipped, so the first translation of a key wins. Text after a second
                        ' "~" is ignored.
                        LangDict.Add(LL(0), LL(1))
                    Catch ex As Exception

                    End Try
                    s = LI.ReadLine
                Loop
                LI.Close()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting the text decodes it at once; DecodedMetar reflects the result.
    ''' </summary>
    Public Property MetarData() As String
        Get
            Return mMetarData
        End Get
        Set(ByVal Value As String)
            mMetarData = Value
            Decode()
        End Set
    End Property
    ''' <summary>
    ''' Each read builds a new MetarFull from the stored match and repeats all the section parsing.
    ''' Without a match it returns an empty MetarFull whose ToString gives the error text.
    ''' </summary>
    Public ReadOnly Property DecodedMetar() As MetarFull
        Get
            If misRead Then
                Return New MetarFull(mMatch)
            Else
                Return New MetarFull()
            End If
        End Get
    End Property
#End Region

#Region "  New,Decode"
    Public Sub New()
        misRead = False
    End Sub
    ''' <summary>
    ''' Stores the text and decodes it immediately, as the MetarData setter does.
    ''' </summary>
    Public Sub New(ByVal MetarData As String)
        mMetarData = MetarData
        Decode()
    End Sub

    ''' <summary>
    ''' Clears the previous result first, so a failed decode never leaves an older match visible.
    ''' Nothing or empty input returns with misRead False.
    ''' </summary>
    Private Sub Decode()

        mMatch = Nothing
        misRead = False

        If mMetarData Is Nothing Then Exit Sub
        If mMetarData = "" Then Exit Sub

        ' IgnorePatternWhitespace makes the line breaks and indentation in the pattern
        ' meaningless, so every literal space in it is written as [ ].
        Dim ro As RegexOptions = RegexOptions.IgnorePatternWhitespace Or RegexOptions.Multiline
        Dim s As String = CurrentDirectory & "\MetarPattern.txt"
        ' A MetarPattern.txt in the current directory replaces the built-in pattern. It is read on
        ' every decode, so edits apply to the next one. Its group names must match the names the
        ' structures read.
        If File.Exists(s) Then
            'Customized rules
            Dim SR As StreamReader = New StreamReader(s, Encoding.GetEncoding(1250))
            regexPatt = SR.ReadToEnd()
            SR.Close()
        Else
            'Default rules
            regexPatt = "(?<head>METAR|TAF)[ ]" & vbLf & vbCr & _
                "(?<airport>[A-Z]{4})[ ]" & vbLf & vbCr & _
                "(?<issuedOn>(?<issueDay>\d{2})(?<issueTime>\d{4})Z)[ ]" & vbLf & vbCr & _
                "(?<validTo>(?<validToDay>\d{2})(?<validToTime>\d{4})[ ])?" & vbLf & vbCr & _
                "((?<isAuto>AUTO|COR)[ ])?" & vbLf & vbCr & _
                "(?<wind>(?<windDir>VRB|\d{3})((?<windSpdOver>P)?(?<windSpd>\d{2}))(?<isWindMax>G(?<windMaxOver>P)?(?<windMaxSpd>\d{2}))?(?<windSpdUnit>KT|KMH|MPS))[ ]((?<windVbrFrom>\d{3})V(?<windVbrTo>\d{3})[ ])?" & vbLf & vbCr & _
                "((?<isCAVOK>CAVOK)[ ]|" & vbLf & vbCr & _
                " (?<_noCAVOK>" & vbLf & vbCr & _
                "   (?<_visibility>" & vbLf & vbCr & _
                "     (?<visibilityInfoCol>" & vbLf & vbCr & _
                "      ((?<visibility>\d{4})(?<visibilityDir>N|NE|E|SE|S|SW|W|NW)?[ ])|" & vbLf & vbCr & _
                "      (?<visibilityUS>([M0-9\/]*)SM[ ])" & vbLf & vbCr & _
                "      )+" & vbLf & vbCr & _
                "     (?<visibilityRwyCol>R" & vbLf & vbCr & _
                "         (?<visibilityRwyDir>\d{2}(L|C|R)?)[/]" & vbLf & vbCr & _
                "         (?<visibilityRwy>(P|M)?\d{4})" & vbLf & vbCr & _
                "         (V(?<visibilityRwyMax>\d{4}))?" & vbLf & vbCr & _
                "         (?<visibilityRwyTrend>U|D|N)?[ ]" & vbLf & vbCr & _
                "     )*" & vbLf & vbCr & _
                "   )" & vbLf & vbCr & _
                "  (?<weatherCol>" & vbLf & vbCr & _
                "    (?<weatherStrength>\-|\+|VC)?" & vbLf & vbCr & _
                "    (?<weatherItem>MI|BC|PR|DR|BL|SH|TS|FZ)?" & vbLf & vbCr & _
                "    (?<weatherSubCol>(?<weatherSubRain>DZ|RA|SN|SG|IC|PL|GR|GS)|(?<weatherSubFog>BR|FG|FU|VA|SA|HZ|DU)|(?<weatherSubWind>SQ|SS|DS|FC|PO))+" & vbLf & vbCr & _
                "   [ ])*" & vbLf & vbCr & _
                "    (?<cloudsCol>" & vbLf & vbCr & _
                "     (" & vbLf & vbCr & _
                "      ((?<clouds>FEW|SCT|BKN|OVC)(?<cloudsLevel>\d{3})(?<cloudsCB>CB|TCU)?)|" & vbLf & vbCr & _
                "      (VV(?<cloudsVisibility>\d{3}))| " & vbLf & vbCr & _
                "      (?<cloudsClear>SKC|NSC)" & vbLf & vbCr & _
                "     ) " & vbLf & vbCr & _
                "   [ ])+" & vbLf & vbCr & _
                " )" & vbLf & vbCr & _
                ")" & vbLf & vbCr & _
                "((?<temperature>(M)?(\d{2}))[/](?<temperatureDewPoint>(M)?(\d{2}))[ ])" & vbLf & vbCr & _
                "(?<QNH>(Q|A)(\d{4})[ ])" & vbLf & vbCr & _
                "  " & vbLf & vbCr & _
                "(?<oldweatherCol>RE" & vbLf & vbCr & _
                "    (?<oldweatherStrength>\-|\+|VC)?" & vbLf & vbCr & _
                "    (?<oldweatherItem>MI|BC|PR|DR|BL|SH|TS|FZ)?" & vbLf & vbCr & _
                "    (?<oldweatherSubCol>(?<oldweatherSubRain>DZ|RA|SN|SG|IC|PL|GR|GS)|(?<oldweatherSubFog>BR|FG|FU|VA|SA|HZ|DU)|(?<oldweatherSubWind>SQ|SS|DS|FC|PO))+" & vbLf & vbCr & _
                "   [ ])*" & vbLf & vbCr & _
                "(?<windShearCol>" & vbLf & vbCr & _
                " (?<windShearAll>WS[ ]ALL[ ]RWY[ ])|" & vbLf & vbCr & _
                " (WS[ ]RWY(?<windShearRwy>\d{2}))" & vbLf & vbCr & _
                "[ ])*" & vbLf & vbCr & _
                "((?<rwyStateSnowClosed>SNOCLO) [ ] |" & vbLf & vbCr & _
                "(((?<rwyStateDir>\d{2})(?<rwyStateDeposit>[0-9/C]{1})(?<rwyStateContamination>[0-9/L]{1})(?<rwyStateDepositDepth>(\d{2})|(RD)|(//))(?<rwyStateBraking>(\d{2})|(//))" & vbLf & vbCr & _
                "[ ])*))?" & vbLf & vbCr & _
                vbLf & vbCr & _
                "(?<sea>W(M)?(\d{2})[/]S([A-Z0-9])[ ])?" & vbLf & vbCr & _
                vbLf & vbCr & _
                "(?<_trend>(?<isNOSIG>NOSIG)|" & vbLf & vbCr & _
                "(" & vbLf & vbCr & _
                "(?<trendCol>(" & vbLf & vbCr & _
                "  (PROB(?<trendProbability>\d{2})[ ])?" & vbLf & vbCr & _
                "  (?<trendType>BECMG|TEMPO)[ ])" & vbLf & vbCr & _
                "  (FM(?<trendFrom>\d{4})[ ])?(TL(?<trendUntil>\d{4})[ ])?(AT(?<trendAt>\d{4})[ ])?" & vbLf & vbCr & _
                "  (" & vbLf & vbCr & _
                vbLf & vbCr & _
                "(?<trendwind>(?<trendwindDir>VRB|\d{3})((?<trendwindSpdOver>P)?(?<trendwindSpd>\d{2}))(?<trendisWindMax>G(?<trendwindMaxOver>P)?(?<trendwindMaxSpd>\d{2}))?(?<trendwindSpdUnit>KT|KMH|MPS))[ ]((?<trendwindVbrFrom>\d{3})V(?<trendwindVbrTo>\d{3})[ ])?" & vbLf & vbCr & _
                ")?" & vbLf & vbCr & _
                "((?<trendisCAVOK>CAVOK)[ ]|" & vbLf & vbCr & _
                " (" & vbLf & vbCr & _
                "   (?<trend_visibility>" & vbLf & vbCr & _
                "     (?<trendvisibilityCol>" & vbLf & vbCr & _
                "      ((?<trendvisibility>\d{4})(?<trendvisibilityDir>N|NE|E|SE|S|SW|W|NW)?[ ])|" & vbLf & vbCr & _
                "      (?<trendvisibilityUS>([0-9\/]*)SM[ ])" & vbLf & vbCr & _
                "      )+" & vbLf & vbCr & _
                "     (?<trendvisibilityRwyCol>R" & vbLf & vbCr & _
                "         (?<trendvisibilityRwyDir>\d{2}(L|C|R)?)[/]" & vbLf & vbCr & _
                "         (?<trendvisibilityRwy>(P|M)?\d{4})" & vbLf & vbCr & _
                "         (V(?<trendvisibilityRwyMax>\d{4}))?" & vbLf & vbCr & _
                "         (?<trendvisibilityRwyTrend>U|D|N)?[ ]" & vbLf & vbCr & _
                "     )*" & vbLf & vbCr & _
                "   )" & vbLf & vbCr & _
                "  (?<trendweatherCol>" & vbLf & vbCr & _
                "    (?<trendweatherStrength>\-|\+|VC)?" & vbLf & vbCr & _
                "    (?<trendweatherItem>MI|BC|PR|DR|BL|SH|TS|FZ)?" & vbLf & vbCr & _
                "    (?<trendweatherSubCol>(?<trendweatherSubRain>DZ|RA|SN|SG|IC|PL|GR|GS)|(?<trendweatherSubFog>BR|FG|FU|VA|SA|HZ|DU)|(?<trendweatherSubWind>SQ|SS|DS|FC|PO))+" & vbLf & vbCr & _
                "   [ ])*" & vbLf & vbCr & _
                "    (?<trendcloudsCol>" & vbLf & vbCr & _
                "     (" & vbLf & vbCr & _
                "      ((?<trendclouds>FEW|SCT|BKN|OVC)(?<trendcloudsLevel>\d{3})(?<trendcloudsCB>CB|TCU)?)|" & vbLf & vbCr & _
                "      (VV(?<trendcloudsVisibility>\d{3}))| " & vbLf & vbCr & _
                "      (?<trendcloudsClear>SKC|NSC)" & vbLf & vbCr & _
                "     ) " & vbLf & vbCr & _
                "   [ ])*" & vbLf & vbCr & _
                " )?" & vbLf & vbCr & _
                vbLf & vbCr & _
                vbLf & vbCr & _
                ")" & vbLf & vbCr & _
                vbLf & vbCr & _
                ")*)" & vbLf & vbCr & _
                ")? ([ ])?([\(])?" & vbLf & vbCr & _
                "(?<remark>RMK[ ](([A-Z0-9/ ])*))?([\)])?([=])?" & vbLf & vbCr
        End If
        ' The pattern is compiled again on each decode. Groups inside repeated sections collect
        ' one capture per repetition; the structures above index those captures or search them by
        ' text.
        mregex = New Regex(regexPatt, ro)

        Dim instr As String = mMetarData

        If Not mregex.IsMatch(instr) Then
            mMatch = Nothing
            Exit Sub
        End If

        Dim mc As MatchCollection = mregex.Matches(instr)

        ' The pattern is not anchored, so text holding more than one report yields several matches
        ' and is rejected, leaving misRead False and mMatch Nothing.
        If (mc.Count > 1) Then
            Exit Sub
        End If
        mMatch = mc(0)
        misRead = True
    End Sub
#End Region

#Region "  Private tools"
    ''' <summary>
    ''' Left-pads with zeros to length l: NumStr("7", 2) gives "07", and longer text is returned
    ''' unchanged. Numeric arguments are converted to String on the call. It has no declared return
    ''' type, so it returns an Object.
    ''' </summary>
    Private Shared Function NumStr(ByVal s As String, ByVal l As Byte)
        If s.Length >= l Then
            Return s
        Else
            Return (Space(l - s.Length) & s).Replace(" ", "0")
        End If
    End Function
    ''' <summary>
    ''' A line of Len dashes ending in CRLF, used above trends and remarks.
    ''' </summary>
    Private Shared Function SplitLine(Optional ByVal Len As Byte = 39)
        Return Space(Len).Replace(" ", "-") & vbCrLf
    End Function
#End Region

#Region "  Internal Tools"
    ''' <summary>
    ''' Looks the text up as a key in the shared dictionary. With no dictionary, or no such key, the
    ''' English text passed in is returned.
    ''' </summary>
    Friend Shared Function Trans(ByVal s As String) As String
        Dim ret As String = s
        If Not LangDict Is Nothing Then
            If LangDict.ContainsKey(s) Then
                ret = LangDict.Item(s)
            End If
        End If
        Return ret
    End Function
#End Region

End Class
