' Runs a one-line command console panel. Typed text is upper-cased and split on spaces into a
' command word and positional parameters, then matched against the ConsoleCommands enum. DoCommand
' passes it to one Command_ function, and the text that function returns is shown in lbl_Out.
' Commands that need network data share two VatsimIvaoInfo objects, one per network, each created
' on first use; GetNet picks one from the second parameter or from the SET NET default. Twelve
' memory buttons either recall a stored command into the text box or, after Store is pressed, save
' the current text to a slot, a tooltip and the user's registry area, which Load reads back. RNG
' and TUNE read or write through the ELDADEX property, so it must be set before those commands
' run.
Imports System.Reflection
Imports Microsoft
Imports Microsoft.Win32

Partial Public Class WndPanelCommand
    Inherits WndPanel

    ''' <summary>
    ''' Each member name is a command word the user types. HELP lists the members by reflection,
    ''' printing each name with its CommandInfo Description. A new command needs a member here and a
    ''' matching Case in DoCommand; without the Case, DoCommand returns an empty string.
    ''' </summary>
    Enum ConsoleCommands
        <CommandInfo("[ICAOCode] (I)vao|(V)atsim|(R)eal (D)ecode|(I)vao_decode EN|CZ|.. - retrieves Metar for given airport", "")> METAR
        <CommandInfo("[Prefix] (I)vao|(V)atsim - list of ATC with given prefix", "")> ATC
        <CommandInfo("[CallSign] (I)vao|(V)atsim - shows ATIS for given station", "")> ATIS
        <CommandInfo(" - shows status info", "")> STATUS
        <CommandInfo(" - list of commands", "")> HELP
        <CommandInfo("(A)tc|(Pilot) (I)vao|(V)atsim [Range] - shows call signs in range", "")> RNG
        <CommandInfo("[CallSign] (I)vao|(V)atsim - tunes ATC on COM1 ", "")> TUNE
        <CommandInfo(" - shows Flaps speed limits ", "")> FLAPS
        <CommandInfo(" NET (I)vao|(V)atsim; RNG [Range] - set defaults", "")> [SET]
        <CommandInfo("[CallSign] (I)vao|(V)atsim - gets user info ", "")> UINFO
    End Enum

    ''' <summary>
    ''' Network used by GetNet when the second parameter is neither I/IVAO nor V/VATSIM. Only SET
    ''' NET changes it.
    ''' </summary>
    Private mSetNet As VatsimIvaoInfo.SimNetwork = VatsimIvaoInfo.SimNetwork.IVAO
    ''' <summary>
    ''' Search radius in nm used by RNG. SET RNG keeps it between 1 and 30000.
    ''' </summary>
    Private mSetRange As Integer = 100

    ''' <summary>
    ''' Each is created on first use by InitVatsimIvao and then reused, so its status file is loaded
    ''' once per network.
    ''' </summary>
    Private Ivao As VatsimIvaoInfo
    Private Vatsim As VatsimIvaoInfo
    Private PM As ELDADEX_Data

    ''' <summary>
    ''' Slots 0..11 are filled from the registry values Cmd0..Cmd11 on Load and indexed by the idx
    ''' that StoreCmd receives.
    ''' </summary>
    Private StoredCommands(11) As String 'Size corresponds with the number of buttons in Memory (A .. L)

    ''' <summary>
    ''' True after Store is pressed. The next memory button click then saves instead of recalling,
    ''' and clears this flag.
    ''' </summary>
    Private mStoreToMem As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    Public Property ELDADEX() As ELDADEX_Data
        Get
            Return PM
        End Get
        Set(ByVal value As ELDADEX_Data)
            PM = value
        End Set
    End Property

    ''' <summary>
    ''' The setter also tints all twelve memory buttons light blue while store mode is armed and
    ''' restores the control colour when it is cleared, so the buttons show which mode a click will
    ''' use.
    ''' </summary>
    Private Property StoreToMem() As Boolean
        Get
            Return mStoreToMem
        End Get
        Set(ByVal value As Boolean)
            Dim clr As Color
            If value Then
                mStoreToMem = True
                clr = Drawing.Color.FromKnownColor(Drawing.KnownColor.LightBlue)
            Else
                mStoreToMem = False
                clr = Drawing.Color.FromKnownColor(Drawing.KnownColor.Control)
            End If
            Me.bttn_Mem_A.BackColor = clr
            Me.bttn_Mem_B.BackColor = clr
            Me.bttn_Mem_C.BackColor = clr
            Me.bttn_Mem_D.BackColor = clr
            Me.bttn_Mem_E.BackColor = clr
            Me.bttn_Mem_F.BackColor = clr
            Me.bttn_Mem_G.BackColor = clr
            Me.bttn_Mem_H.BackColor = clr
            Me.bttn_Mem_I.BackColor = clr
            Me.bttn_Mem_J.BackColor = clr
            Me.bttn_Mem_K.BackColor = clr
            Me.bttn_Mem_L.BackColor = clr
        End Set
    End Property

    ''' <summary>
    ''' Reads tb_Cmd, parses it and writes the result; it runs on Enter and on the command button.
    ''' Example: "metar eham v" becomes cmd "METAR" with aParams = {"EHAM", "V", "", ...}.
    ''' </summary>
    Private Sub DoCommandPrep()
        Dim Command As String = Me.tb_Cmd.Text
        If Command Is Nothing Then Command = ""

        Dim args() As String
        Dim cmd As String
        Dim i As Integer
        Dim ConsoleCmd As ConsoleCommands
        Dim aParams(50) As String 'All parameters (up to 50)

        ' Empty input only puts focus back in the console; lbl_Out keeps its previous text.
        If Command = "" Then
            Me.tb_Cmd.Focus() 'Sets the focus on tb_Cmd console
            Exit Sub
        End If

        ' Because everything is upper-cased here, the Command_ functions and GetNet compare only
        ' against upper-case literals. Split(" ") keeps empty entries, so "metar  eham" (two
        ' spaces) gives Params(0) = "" and Params(1) = "EHAM".
        Command = Command.Trim.ToUpper
        args = Command.Split(" ")
        cmd = args(0).ToUpper

        ' Every slot starts as an empty string, so commands can test Params(n) = "" for a missing
        ' argument instead of checking the array length.
        For i = 0 To 50
            aParams(i) = "" 'Set default value for parameter
        Next
        If args.Length > 1 Then
            ' Shifts the words after the command word down so the first argument lands at index 0.
            Array.Copy(args, 1, aParams, 0, args.Length - 1)
        End If

        ' ConsoleCmd is a value type, so GetType yields the enum type before it is assigned.
        ' IsDefined matches member names exactly, which the upper-casing above makes work for any
        ' typed case.
        If [Enum].IsDefined(ConsoleCmd.GetType, cmd) Then
            ConsoleCmd = [Enum].Parse(ConsoleCmd.GetType, cmd)
            WriteOut(DoCommand(ConsoleCmd, aParams))
        Else
            WriteOut("ERROR - Unknown command """ & cmd & """. Use HELP to list all commands")
        End If

        ' The input is cleared after both known and unknown commands.
        Me.tb_Cmd.Text = "" 'Clear Text
        Me.tb_Cmd.Focus() 'Sets the focus on tb_Cmd console
    End Sub

    ''' <summary>
    ''' Maps each enum member to its handler; a member without a Case falls through and yields "".
    ''' </summary>
    Private Function DoCommand(ByVal Cmd As ConsoleCommands, ByVal params() As String) As String
        Dim tResult As String = ""
        Select Case Cmd
            Case ConsoleCommands.ATC : tResult = Me.Command_ATC(params)
            Case ConsoleCommands.ATIS : tResult = Me.Command_ATIS(params)
            Case ConsoleCommands.FLAPS : tResult = Me.Command_FLAPS(params)
            Case ConsoleCommands.HELP : tResult = Me.Command_HELP(params)
            Case ConsoleCommands.METAR : tResult = Me.Command_METAR(params)
            Case ConsoleCommands.RNG : tResult = Me.Command_RNG(params)
            Case ConsoleCommands.SET : tResult = Me.Command_SET(params)
            Case ConsoleCommands.STATUS : tResult = Me.Command_STATUS(params)
            Case ConsoleCommands.TUNE : tResult = Me.Command_TUNE(params)
            Case ConsoleCommands.UINFO : tResult = Me.Command_UINFO(params)
        End Select

        Return tResult
    End Function

    ''' <summary>
    ''' Accepts the short or the long network name. Anything else, including a missing parameter,
    ''' falls back to mSetNet. Example: "V" gives VATSIM, and "" gives whatever SET NET chose.
    ''' </summary>
    Private Function GetNet(ByVal s As String) As VatsimIvaoInfo.SimNetwork
        Select Case s
            Case "I", "IVAO" : Return VatsimIvaoInfo.SimNetwork.IVAO
            Case "V", "VATSIM" : Return VatsimIvaoInfo.SimNetwork.VATSIM
            Case Else : Return mSetNet
        End Select

    End Function

    ''' <summary>
    ''' Returns the cached object for Net, creating it and loading its status file on the first
    ''' call. With LoadUSers True, LoadUsers runs on every call, so user data is reloaded each time
    ''' such a command runs; METAR passes False. A network with no Case leaves ret as Nothing, which
    ''' the callers check.
    ''' </summary>
    Private Function InitVatsimIvao(ByVal Net As VatsimIvaoInfo.SimNetwork, _
                                    Optional ByVal LoadUSers As Boolean = False) _
   As VatsimIvaoInfo

        Dim ret As VatsimIvaoInfo
        Select Case Net
            Case VatsimIvaoInfo.SimNetwork.IVAO
                If Ivao Is Nothing Then
                    Ivao = New VatsimIvaoInfo(VatsimIvaoInfo.SimNetwork.IVAO, "http://www.ivao.aero/whazzup/status.txt")
                    Ivao.LoadStatus()
                End If
                ret = Ivao

            Case VatsimIvaoInfo.SimNetwork.VATSIM
                If Vatsim Is Nothing Then
                    Vatsim = New VatsimIvaoInfo(VatsimIvaoInfo.SimNetwork.VATSIM, "http://usa-s1.vatsim.net/data/status.txt")
                    Vatsim.LoadStatus()
                End If
                ret = Vatsim
        End Select

        If LoadUSers Then
            If Not (ret Is Nothing) Then ret.LoadUsers()
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Replaces the output text; earlier output is not kept.
    ''' </summary>
    Private Sub WriteOut(ByVal s As String)
        Me.lbl_Out.Text = s
    End Sub

    ''' <summary>
    ''' Clicks on the output label, prompt, panel or text box all bring the panel to the front and
    ''' return focus to the console.
    ''' </summary>
    Private Sub GiveFocus()
        Me.BringToFront()
        Me.tb_Cmd.Focus()
    End Sub


    ''' <summary>
    ''' In store mode, saves the current text into slot idx, leaves store mode, sets the clicked
    ''' button's tooltip and writes the text to the value "Cmd" &amp; idx under
    ''' CommandConsole\CommandMemory in the user app-data key. Otherwise it copies the stored text
    ''' back into tb_Cmd so it can be edited or run. Example: idx 2 writes Cmd2, which Load later
    ''' reads back into slot 2.
    ''' </summary>
    Private Sub StoreCmd(ByVal idx As Byte, ByVal Bttn As Button)
        If mStoreToMem Then
            Me.StoredCommands(idx) = Me.tb_Cmd.Text
            Me.StoreToMem = False
            Me.tooltip_Caption.SetToolTip(Bttn, Me.tb_Cmd.Text)

            Dim appdata As RegistryKey = Application.UserAppDataRegistry
            Dim regkAppdata As RegistryKey
            ' CreateSubKey opens the key if it already exists, so repeated stores reuse the same
            ' key.
            regkAppdata = appdata.CreateSubKey("CommandConsole")
            regkAppdata = regkAppdata.CreateSubKey("CommandMemory")
            regkAppdata.SetValue("Cmd" & idx, Me.tb_Cmd.Text)
            regkAppdata.Close()
            appdata.Close()

        Else
            Me.tb_Cmd.Text = Me.StoredCommands(idx)
        End If
        Me.tb_Cmd.Focus()
    End Sub

    ''' <summary>
    ''' Copies the console colours and font from AppSettings onto the output label.
    ''' </summary>
    Protected Overrides Sub SettingHandler()
        With Me.lbl_Out
            .BackColor = AppSettings.CMD_BackColor
            .Font = AppSettings.CMD_Font
            .ForeColor = AppSettings.CMD_ForeColor
        End With
    End Sub

#Region "Console Commands"

    Private Function Command_(ByVal Params() As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' Params(0) is the callsign prefix and Params(1) the network. After users are loaded, the
    ''' lines from GetATC are joined one per line. A Nothing list gives the not-found message, and a
    ''' missing network object leaves the result empty.
    ''' </summary>
    Private Function Command_ATC(ByVal Params() As String) As String
        Dim ret As String = ""

        Select Case Params(0)
            Case "" : Return "ERROR - no ATC prefix"
        End Select

        Dim net As VatsimIvaoInfo.SimNetwork = Me.GetNet(Params(1))
        Dim hd As VatsimIvaoInfo = Me.InitVatsimIvao(net, True)

        If Not (hd Is Nothing) Then
            Dim lst() As String = hd.GetATC(Params(0), True)
            If lst Is Nothing Then
                ret = "No ATC found for " & Params(0) & "..."
            Else
                ret = String.Join(vbCrLf, lst)
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Returns the LoadAtis text for callsign Params(0) unchanged, after the network's users are
    ''' reloaded.
    ''' </summary>
    Private Function Command_ATIS(ByVal Params() As String) As String
        Dim ret As String = ""
        Select Case Params(0)
            Case "" : Return "ERROR - no callsign"
        End Select

        Dim net As VatsimIvaoInfo.SimNetwork = Me.GetNet(Params(1))
        Dim hd As VatsimIvaoInfo = Me.InitVatsimIvao(net, True)
        If Not (hd Is Nothing) Then ret = hd.LoadAtis(Params(0))

        Return ret
    End Function

    ''' <summary>
    ''' The 737's flap detents, as in ELDADEX_Data's FlapPositions, with the 737-800's placard
    ''' limit speeds.
    ''' </summary>
    Private Function Command_FLAPS(ByVal Params() As String) As String
        ' Detents and Speeds are parallel arrays and must stay the same length. Index 4, for
        ' example, produces "Flaps 15 - 200 kt".
        Dim Detents() As Integer = {1, 2, 5, 10, 15, 25, 30, 40}
        Dim Speeds() As Integer = {250, 250, 250, 210, 200, 190, 175, 162}
        Dim lst(Detents.Length - 1) As String
        Dim i As Integer
        For i = 0 To Detents.Length - 1
            lst(i) = "Flaps " & Detents(i) & " - " & Speeds(i) & " kt"
        Next i
        Return String.Join(vbCrLf, lst)
    End Function

    ''' <summary>
    ''' GetFields returns the enum's public fields. IsStatic skips the instance field that holds an
    ''' enum value, so only the members are listed, each as its name, a space and its Description on
    ''' its own line.
    ''' </summary>
    Private Function Command_HELP(ByVal Params() As String) As String
        Dim ret As String = ""
        Dim Cmd As ConsoleCommands
        Dim fi As System.Reflection.FieldInfo
        Dim fiList() As System.Reflection.FieldInfo
        Dim obj() As Attribute
        Dim ciAttrib As New CommandInfo("", "")
        Dim t As Type = Cmd.GetType

        fiList = t.GetFields()
        Dim i As Integer
        For i = 0 To fiList.Length - 1
            fi = fiList(i)
            If fi.IsStatic = True Then
                ret = ret & fi.Name
                ' Asks only for CommandInfo attributes on this member and uses the first one.
                obj = fi.GetCustomAttributes(ciAttrib.GetType, False)
                If Not obj Is Nothing Then
                    ciAttrib = obj(0)
                    If Not ciAttrib Is Nothing Then ret += " " & ciAttrib.Description
                End If
                ret &= vbCrLf
            End If
        Next i
        Return ret
    End Function

    ''' <summary>
    ''' Params(0) must be a four-character airport code. Params(1) picks the source: R or REAL reads
    ''' a weather web page, and anything else goes through GetNet and LoadMetar. Params(2) D or
    ''' DECODE appends the MetarDecoder output in language Params(3), as in "METAR EHAM R D EN".
    ''' </summary>
    Private Function Command_METAR(ByVal Params() As String) As String
        Dim ret As String = ""
        Select Case Params(0)
            Case "" : Return "ERROR - no airport code "
        End Select

        If (Params(0).Length <> 4) Then Return "ERROR - wrong airportcode"

        Dim metar As String

        'Real METAR
        If Params(1) = "R" Or Params(1) = "REAL" Then
            Dim START_TAG As String = "<font face=""courier"" size = ""5"">"
            Dim res As String = Web.OpenURL("http://weather.noaa.gov/cgi-bin/mgetmetar.pl?cccc=" + Params(0), 0)
            ' The report is the text after START_TAG up to the next closing font tag, trimmed and
            ' prefixed with "METAR ".
            If (res.IndexOf(START_TAG) > 1) Then
                res = res.Substring(res.IndexOf(START_TAG) + START_TAG.Length)
                If (res.IndexOf("</font>") > 1) Then
                    metar = "METAR " + res.Substring(0, res.IndexOf("</font>")).Trim()

                End If
            End If
        Else
            Dim net As VatsimIvaoInfo.SimNetwork = Me.GetNet(Params(1))
            Dim hd As VatsimIvaoInfo = Me.InitVatsimIvao(net, False)
            If Not (hd Is Nothing) Then metar = hd.LoadMetar(Params(0))
        End If

        Dim lang As String
        Dim m As MetarDecoder
        If Params(2) = "D" Or Params(2) = "DECODE" Then
            lang = Params(3)
            ' A trailing space is appended before decoding. Language is a member reached through
            ' the MetarDecoder type rather than through the instance m.
            m = New MetarDecoder(metar + " ")
            MetarDecoder.Language = lang
            metar = metar + vbCrLf + vbCrLf + m.DecodedMetar.ToString
        End If

        Dim cnt As String
        If Params(2) = "I" Or Params(2) = "IVAO_DECODE" Then
            cnt = Params(3)
        End If

        ret = metar
        Return ret
    End Function

    ''' <summary>
    ''' Params(0) is passed to GetRange as the callsign filter and Params(1) picks the network.
    ''' Result lines are joined one per line; with the default radius, the empty-result message
    ''' reads "... in range of 100 nm".
    ''' </summary>
    Private Function Command_RNG(ByVal Params() As String) As String
        Dim ret As String = ""
        Dim Callsign As String

        Callsign = Params(0)
        Dim net As VatsimIvaoInfo.SimNetwork = Me.GetNet(Params(1))
        Dim hd As VatsimIvaoInfo = Me.InitVatsimIvao(net, True)

        If Not (hd Is Nothing) Then
            ' Uses the aircraft position from PM, so the ELDADEX property must be set before RNG
            ' runs. The search radius is the SET RNG value, not a typed argument.
            Dim lst() As String = hd.GetRange(Callsign, Me.mSetRange, PM.AIR_LAT, PM.AIR_LON, True)
            If lst Is Nothing Then
                ret = "No ATC and/or Pilots found in range of " & mSetRange & " nm"
            Else
                ret = String.Join(vbCrLf, lst)
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Any unknown sub-command or unaccepted value returns the default error text. SET RNG clamps
    ''' and rounds: "0.4" becomes 1, "150.6" becomes 151 and "45000" becomes 30000. Math.Round
    ''' rounds halves to even, so "2.5" becomes 2.
    ''' </summary>
    Private Function Command_SET(ByVal Params() As String) As String
        Dim ret As String = "Wrong parameters for SET command"
        Dim ok As Boolean = False

        Select Case Params(0)
            Case "NET"
                ' Each line sets the network, the reply and ok together; when Params(1) matches
                ' neither line, the error text stays.
                If Params(1) = "I" Or Params(1) = "IVAO" Then Me.mSetNet = VatsimIvaoInfo.SimNetwork.IVAO : ret = "NETwork set to IVAO" : ok = True
                If Params(1) = "V" Or Params(1) = "VATSIM" Then Me.mSetNet = VatsimIvaoInfo.SimNetwork.VATSIM : ret = "NETwork set to VATSIM" : ok = True

            Case "RNG"
                If IsNumeric(Params(1)) Then
                    Dim NewVal As Double = CDbl(Params(1))
                    If NewVal < 1 Then NewVal = 1
                    If NewVal > 30000 Then NewVal = 30000
                    Me.mSetRange = CInt(Math.Round(NewVal, 0))
                    ret = "RaNGe set to " & Me.mSetRange & " nm"
                    ok = True
                End If
        End Select

        Return ret
    End Function

    ''' <summary>
    ''' Joins the executing assembly's AssemblyTitle with the application's ProductVersion on a
    ''' second line.
    ''' </summary>
    Private Function Command_STATUS(ByVal Params() As String) As String
        Dim ret As String = ""
        Dim a As Assembly
        Dim t As AssemblyTitleAttribute
        a = Assembly.GetExecutingAssembly()
        t = CType(Attribute.GetCustomAttribute(a, GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
        ret = t.Title & vbCrLf & " build " & Application.ProductVersion
        Return ret
    End Function

    ''' <summary>
    ''' Looks up the station's frequency with GetATCFreq, where an empty string means none was
    ''' found. Otherwise it packs four digits into two bytes, writes them through ELDADEX, and then
    ''' writes a single byte of 1 at a second address.
    ''' </summary>
    Private Function Command_TUNE(ByVal Params() As String) As String
        Dim ret As String = ""
        Dim Callsign As String

        Select Case Params(0)
            Case "" : Return "ERROR - no callsign"
        End Select
        Callsign = Params(0)

        Dim freq As String
        Dim net As VatsimIvaoInfo.SimNetwork = Me.GetNet(Params(1))
        Dim hd As VatsimIvaoInfo = Me.InitVatsimIvao(net, True)
        If Not (hd Is Nothing) Then
            freq = hd.GetATCFreq(Callsign)
            If freq = "" Then
                ret = "No frequency for " & Callsign
            Else
                'write to COM1
                ret = "COM1 -> " & freq & " MHz"

                'If you want to code the frequency into hex, each character needs to be coded as 4-bit value as follows:

                'CHAR VALUE  4-BIT VALUE
                '0           0
                '1           1
                '2           2
                '3           3
                '4           4
                '5           5
                '6           6
                '7           7
                '8           8
                '9           9
                '.           A

                Dim val(3) As Byte
                Dim outval(1) As Byte
                Dim outval2(0) As Byte


                ' The frequency text is read by position, so it is first laid out as "124.350":
                ' "124.35" and "124.3" get their missing zeros. Characters 2, 3, 5 and 6 are then
                ' digits; the leading "1" and everything after the sixth character are dropped.
                freq = Format(Conversion.Val(freq), "000.000")
                ' Example: "124.35" is formatted as "124.350", so val becomes {2, 4, 3, 5}.
                val(0) = CByte(Mid(freq, 2, 1))
                val(1) = CByte(Mid(freq, 3, 1))
                val(2) = CByte(Mid(freq, 5, 1))
                val(3) = CByte(Mid(freq, 6, 1))

                ' Each digit pair becomes one byte with its first digit in the high nibble: 2 and
                ' 4 give &H24 in outval(1), and 3 and 5 give &H35 in outval(0).
                outval(1) = CByte(val(0) * 16 + val(1))
                outval(0) = CByte(val(2) * 16 + val(3))

                outval2(0) = 1

                ' Both writes need ELDADEX to have been set first; the packed bytes go first, then
                ' the single byte 1 at &H38A.
                ELDADEX.WriteVal(outval, &H34E)
                ELDADEX.WriteVal(outval2, &H38A)

            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Prints the user record only when the returned callsign equals Params(0), ignoring case. ATC
    ''' clients get their frequency; other clients get ground speed, transponder, aircraft and
    ''' flight-plan fields. All records end with the client software name and version.
    ''' </summary>
    Private Function Command_UINFO(ByVal Params() As String) As String
        Dim ret As String = ""
        Dim s As String = ""
        Dim m As String = ""
        Dim Callsign As String
        Dim net As VatsimIvaoInfo.SimNetwork
        Select Case Params(0)
            Case "" : ret = "ERROR - no callsign"
        End Select
        Callsign = Params(0)
        net = Me.GetNet(Params(1))
        Dim hd As VatsimIvaoInfo = Me.InitVatsimIvao(net, True)
        Dim vu As VatsimIvaoInfo.UserData

        If Not hd Is Nothing Then
            vu = hd.GetUserInfo(Params(0))
            ' When GetUserInfo finds no callsign, the jump to OutOfHere returns ret as it stood at
            ' that point.
            If vu.callsign Is Nothing Then GoTo OutOfHere
            If vu.callsign.ToUpper = Params(0).ToUpper Then
                s += vu.callsign & " - " & vu.vid & "(" & vu.realname & ")" & vbCrLf
                s = s + "Connected to " & vu.server & " since " & vu.time_connected & vbCrLf
                s = s + "Altitude: " & vu.altitude
                If vu.clienttype = "ATC" Then
                    s = s + vbCrLf + "Frequency: " & vu.frequency & " MHz" & vbCrLf
                Else
                    s = s + " Ground speed: " & vu.groundspeed & vbCrLf
                    s = s + "Transponder: " & vu.transponder & vbCrLf
                    s = s + "Aircraft: " & vu.planned_aircraft & vbCrLf
                    s += "Plan: " & vbCrLf
                    s += "From: " & vu.planned_depairport & " To: " & vu.planned_destairport & " Alt Apt: " & vu.planned_altairport & vbCrLf
                    s += "Flight type: " & vu.planned_flighttype & vbCrLf
                    s += "Route: " & vu.planned_route & vbCrLf
                    s += "Planned altitude: " & vu.planned_altitude & vbCrLf
                    s += "Planned speed: " & vu.planned_tascruise & vbCrLf
                    s += "Remarks: " & vu.planned_remarks & vbCrLf
                End If
                s = s + "Software: " & vu.client_software_name & " " & vu.client_software_version
            End If
        End If

        ret = s
OutOfHere:
        Return ret
    End Function

#End Region

#Region "Eventhandler"

    Private Sub bttn_Cmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Cmd.Click
        DoCommandPrep()
    End Sub

    ''' <summary>
    ''' Toggles store mode, so pressing Store a second time cancels it without saving.
    ''' </summary>
    Private Sub bttn_Store_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Store.Click
        If mStoreToMem Then
            Me.StoreToMem = False
        Else
            Me.StoreToMem = True
        End If
    End Sub

    ''' <summary>
    ''' For each slot 0..11, reads Cmd0..Cmd11 with an empty default and keeps the text in
    ''' StoredCommands. It then finds the matching memory button in pnl_Cmd by name and sets its
    ''' tooltip to that text. Chr(65 + idx) turns 0 into "A" and 11 into "L".
    ''' </summary>
    Private Sub WndPanelCommand_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim idx As Integer
        Dim icontrol As Integer
        Dim cmdVal As String
        Dim newcontrolname As String

        Dim appdata As RegistryKey
        Dim regkAppdata As RegistryKey
        appdata = Application.UserAppDataRegistry
        regkAppdata = appdata.CreateSubKey("CommandConsole")
        regkAppdata = regkAppdata.CreateSubKey("CommandMemory")


        For idx = 0 To 11
            cmdVal = regkAppdata.GetValue("Cmd" & idx, "") '== Waarde die wordt gezocht; laatste Waarde is default Waarde
            StoredCommands(idx) = cmdVal
            For icontrol = 0 To Me.pnl_Cmd.Controls.Count - 1
                'Traceability: look for the right button in the control collection. 
                'there surely is a better way to check for the button, but I cannot see it right now
                newcontrolname = "bttn_Mem_" & Chr(65 + idx)
                If Me.pnl_Cmd.Controls.Item(icontrol).Name = newcontrolname Then
                    Me.tooltip_Caption.SetToolTip(Me.pnl_Cmd.Controls.Item(icontrol), cmdVal)
                End If
            Next icontrol
        Next idx
        regkAppdata.Close()
        appdata.Close()
    End Sub

    ''' <summary>
    ''' Enter (13) runs the command, and Esc (27) clears the text box.
    ''' </summary>
    Private Sub tb_Cmd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tb_Cmd.KeyPress
        If e.KeyChar = ChrW(13) Then DoCommandPrep()
        If e.KeyChar = ChrW(27) Then Me.tb_Cmd.Text = "" Else Exit Sub
    End Sub

    Private Sub lbl_Out_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_Out.Click
        GiveFocus()
    End Sub

    Private Sub lbl_Prompt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_Prompt.Click
        GiveFocus()
    End Sub

    Private Sub pnl_Cmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnl_Cmd.Click
        GiveFocus()
    End Sub

    Private Sub tb_Cmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_Cmd.Click
        GiveFocus()
    End Sub

    ''' <summary>
    ''' Each memory button passes its slot index and itself as the tooltip target. Buttons A..L map
    ''' to slots 0..11 and to the registry names Cmd0..Cmd11.
    ''' </summary>
    Private Sub bttn_Mem_A_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_A.Click
        StoreCmd(0, sender)
    End Sub

    Private Sub bttn_Mem_B_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_B.Click
        StoreCmd(1, sender)
    End Sub

    Private Sub bttn_Mem_C_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_C.Click
        StoreCmd(2, sender)
    End Sub

    Private Sub bttn_Mem_D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_D.Click
        StoreCmd(3, sender)
    End Sub

    Private Sub bttn_Mem_E_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_E.Click
        StoreCmd(4, sender)
    End Sub

    Private Sub bttn_Mem_F_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_F.Click
        StoreCmd(5, sender)
    End Sub

    Private Sub bttn_Mem_G_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_G.Click
        StoreCmd(6, sender)
    End Sub

    Private Sub bttn_Mem_H_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_H.Click
        StoreCmd(7, sender)
    End Sub

    Private Sub bttn_Mem_I_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_I.Click
        StoreCmd(8, sender)
    End Sub

    Private Sub bttn_Mem_J_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_J.Click
        StoreCmd(9, sender)
    End Sub

    Private Sub bttn_Mem_K_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_K.Click
        StoreCmd(10, sender)
    End Sub

    Private Sub bttn_Mem_L_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttn_Mem_L.Click
        StoreCmd(11, sender)
    End Sub
#End Region

End Class
