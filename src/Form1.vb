' Main window that reads simulator data on a timer, lists each field on data panels, draws its
' state on panel pictures and mirrors chosen values on an RS232 hardware module with LEDs and
' numeric displays. Fields of the data object are grouped by the text before the first underscore
' of their name, and only groups registered in Prefixes at load are shown. The constructor opens
' the serial port, Load builds the groups, creates the data object and wires the panels, and the
' Start button enables TimerRead, whose ticks call ReadELDADEX. Each display write waits until the
' port's CommEvent handler sets COM_canContinue, and the Reading flag keeps ticks from overlapping
' while it waits.
Imports System.Drawing.Graphics
Public Class Form1

#Region "form variables and constants"
    ''' <summary>
    ''' Stays Nothing when HW_COM_Enabled is False at construction, because COM_Open then returns
    ''' before creating it; WithEvents lets moRS232_CommEvent receive its events.
    ''' </summary>
    Dim WithEvents moRS232 As Rs232
    ''' <summary>
    ''' Filled by ReadVC with one VisualControlMouse attribute per marked field, then handed to
    ''' every ELDADEX panel in Load.
    ''' </summary>
    Private VCs() As VisualControlMouse
    Private PM As LanmeRio.ELDADEX_Data

    ''' <summary>
    ''' Filled in Load from 737kbd.ini in the startup directory.
    ''' </summary>
    Private CmdList() As ELDADEX_Data.KBDCommand
    ''' <summary>
    ''' Maps a group prefix such as "MCP" to its ELDADEX_Data_Prefix, which holds the group's panels
    ''' and images.
    ''' </summary>
    Private Prefixes As SortedList

    ''' <summary>
    ''' Lets the serial event handler know which kind of packet its reply belongs to.
    ''' </summary>
    Private Enum COM_CommandSent
        None = 0
        Version = 1
        Switch = 2
        Led = 3
        Disp = 4
    End Enum
    Private COM_LastCmd As COM_CommandSent = COM_CommandSent.None
    ''' <summary>
    ''' Handshake flag: cleared before a display write and set by moRS232_CommEvent to end the wait
    ''' in COM_Write_Display.
    ''' </summary>
    Private COM_canContinue As Boolean = False
    ''' <summary>
    ''' LED states, indexed (position 0-7, bank 0-3), each 0 or 1; COM_Write_LEDs packs them into
    ''' one byte per bank.
    ''' </summary>
    Private COM_LEDVals(7, 3) As Byte
    ''' <summary>
    ''' Last value set for each of the eight numeric displays, indexed by display number.
    ''' </summary>
    Private COM_LEDDisps(7) As Double
    ''' <summary>
    ''' Set for the whole of ReadELDADEX so that timer ticks during its COM waits return at once.
    ''' </summary>
    Private Reading As Boolean = False
#End Region

#Region "Form procedures"
    ''' <summary>
    ''' Entry point; WinForms needs the single-threaded apartment.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub 'Main

    Public Sub New()
        MyBase.New()

        'Required by Windows Form Designer
        InitializeComponent()
        ' PM is created later in Load, which is why SettingHandler checks it for Nothing.
        AddHandler AppSettings.SettingChanged, AddressOf Me.SettingHandler

        'Open COM port
        COM_Open()

        'Open WideFS client, if path is OK
        If AppSettings.FSUIPC_WideFSDir <> "" Then
            ' A failed start, such as a missing executable, is ignored so the form still opens.
            Try
                System.Diagnostics.Process.Start(AppSettings.FSUIPC_WideFSDir & "\WideClient.exe")
            Catch ex As Exception
            End Try
        End If
    End Sub 'New
#End Region

#Region "Reading / parsing ELDADEX data"
    ''' <summary>
    ''' Collects the VisualControlMouse attribute of every public field of PM that has one,
    ''' appending each to VCs. The prefix is the text before the first underscore, taken only when
    ''' that underscore is at index 2 or later: "MCP_ALT" gives x = 3 and prefix "MCP", while "A_B"
    ''' gives x = 1 and leaves Prefix unset. The field itself is stored as WriteAttribute only when
    ''' the attribute has a nonzero WriteOffset.
    ''' </summary>
    Private Sub ReadVC()
        Dim fi As Reflection.FieldInfo
        Dim fii() As Reflection.FieldInfo
        Dim i, x As Integer
        Dim vcm As VisualControlMouse

        fii = PM.GetType.GetFields
        For i = 0 To fii.Length - 1
            fi = fii(i)
            vcm = Reflection.CustomAttributeExtensions.GetCustomAttribute(Of VisualControlMouse)(fi)
            If Not vcm Is Nothing Then
                'Add to visual controls array
                If VCs Is Nothing Then
                    ReDim VCs(0)
                Else
                    ' The upper bound is set to the old length, so the array grows by exactly one
                    ' slot for the new entry.
                    ReDim Preserve VCs(VCs.Length)
                End If
                x = fi.Name.IndexOf("_")
                If x > 1 Then
                    vcm.Prefix = fi.Name.Substring(0, x)
                End If
                If vcm.WriteOffset <> 0 Then
                    vcm.WriteAttribute = fi
                End If
                VCs(VCs.Length - 1) = vcm
            End If
        Next

    End Sub

    ''' <summary>
    ''' Refreshes PM, then for every public field whose prefix is registered shows its value on the
    ''' group's data panel, draws it on a fresh copy of the group's background picture and, when the
    ''' COM hardware is enabled, sends it to the numeric displays. At the end each drawn copy
    ''' replaces the panel picture.
    ''' </summary>
    Private Sub ReadELDADEX()
        'Reads ELDADEX data
        PM.Read()
        Dim fi As Reflection.FieldInfo
        Dim fii() As Reflection.FieldInfo
        Dim lType As System.Type
        Dim i As Integer
        Dim FieldText As String
        Dim FieldValue As Object
        Dim PF As ELDADEX_Data_Prefix
        fii = PM.GetType.GetFields
        FieldText = ""

        'Initialize prefix images
        Dim strPrefix As String
        ' Every tick draws on a new clone of BackImg, so marks from the previous tick never add
        ' up; only groups with a VisualPanel get Img and Graph.
        For Each PF In Prefixes.Values
            If Not PF.VisualPanel Is Nothing Then
                'Initialize image variables
                PF.Img = PF.BackImg.Clone
                PF.Graph = Graphics.FromImage(PF.Img)
            End If
        Next

        Dim x As Integer
        For i = 0 To fii.Length - 1
            strPrefix = ""
            fi = fii(i)
            ' Same prefix rule as ReadVC: an underscore at index 0 or 1 gives no prefix, and the
            ' field is skipped.
            x = fi.Name.IndexOf("_")
            If x > 1 Then
                strPrefix = fi.Name.Substring(0, x)
            End If
            If strPrefix <> "" Then
                ' Fields whose prefix is not one of the registered groups are skipped entirely.
                If Prefixes.ContainsKey(strPrefix) Then
                    PF = Prefixes.Item(strPrefix)
                    lType = fi.FieldType
                    FieldValue = fi.GetValue(PM)
                    If lType.IsEnum Then
                        ' Enum fields are shown by member name instead of number.
                        FieldText = [Enum].GetName(lType, FieldValue)
                    Else
                        FieldText = CStr(FieldValue)
                    End If
                    'Show data
                    If Not PF.DataPanel Is Nothing Then
                        'Adds data change to data display
                        If PF.DataPanel.Visible And PF.DataPanel.UpDown = WndPanel.enumUpDn.Down Then
                            ' Data lines are added only while the data panel is visible and
                            ' expanded (UpDown is Down).
                            PF.DataPanel.AddItem(fi.Name, FieldText, "")
                        End If
                    End If

                    'Show change in picture
                    If Not PF.VisualPanel Is Nothing Then
                        ' Drawing happens only while the picture panel is visible and its UpDown
                        ' value converts to True.
                        If PF.VisualPanel.Visible And PF.VisualPanel.UpDown Then
                            Dim ld As LedDisp
                            Dim a As Attribute
                            Dim lb As AltBitmap
                            Dim lfc As FltCtrls 'FlightControls And Command Sliders

                            'Standard led on/off picture read
                            ld = Reflection.CustomAttributeExtensions.GetCustomAttribute(Of LedDisp)(fi)
                            'Read alternate bitmap attributes
                            Dim attl() As Attribute
                            attl = Attribute.GetCustomAttributes(fi, GetType(AltBitmap))
                            ' String fields are passed to the LED attribute as String; any other
                            ' type goes as the boxed value.
                            If Not ld Is Nothing Then
                                'Read data and draw LED
                                If StrComp(lType.Name.ToLower, "string") = 0 Then
                                    'Draw right away, no rotation
                                    ld.Draw(PF.Graph, CStr(FieldValue))
                                Else
                                    ld.Draw(PF.Graph, FieldValue)
                                End If
                            End If

                            'Read Alternate bitmaps
                            For x = 0 To attl.Length - 1
                                a = attl(x)

                                lb = a
                                'if attribute bitmap value matches consider for draw
                                If lb.Value = CInt(FieldValue) Then
                                    lb.Draw(PF.Graph, CInt(FieldValue))
                                End If
                            Next

                            'Read Flight and other controls bitmaps
                            attl = Attribute.GetCustomAttributes(fi, GetType(FltCtrls))
                            For x = 0 To attl.Length - 1
                                a = attl(x)
                                lfc = a
                                'draw only controls without a second bar
                                If StrComp(lfc.SecondBarProperty, "") = 0 Then
                                    lfc.Draw(PF.Graph, CInt(FieldValue), Integer.MinValue)
                                Else
                                End If
                            Next

                        End If
                    End If

                    'Show change on COM interface
                    If AppSettings.HW_COM_Enabled Then
                        Dim cd As COM_Display
                        Dim a As Attribute

                        'Read all attributes
                        Dim attl() As Attribute
                        attl = Attribute.GetCustomAttributes(fi, GetType(COM_Display))
                        For x = 0 To attl.Length - 1
                            a = attl(x)
                            cd = a

                            COM_Set_Display(cd.Pos, CDbl(FieldValue))
                            COM_Write_Display(cd.Pos, cd.Len, True)
                        Next
                    End If

                End If
            End If
        Next

        'Refresh images
        For Each PF In Prefixes.Values
            ' The same check as at the start, since only these groups had Img and Graph created
            ' this tick.
            If Not PF.VisualPanel Is Nothing Then
                ' The drawn image replaces the panel picture, which is released together with this
                ' tick's Graphics. BackImg stays the clean template for the next tick.
                Dim OldImg As Image = PF.VisualPanel.PanelImage
                PF.VisualPanel.PanelImage = PF.Img
                If OldImg IsNot Nothing Then OldImg.Dispose()
                PF.Graph.Dispose()
            End If
        Next

    End Sub
#End Region

#Region "Form SettingHandler"
    ''' <summary>
    ''' Runs on every setting change. It refreshes the status bar, which redraws the icons in
    ''' sbar_DrawItem, and, once PM exists, applies the tracking rate in seconds (5 becomes 5000
    ''' ms), switches TimerTrack and PM tracking only when the enabled state differs, and resets the
    ''' track buffer size.
    ''' </summary>
    Protected Sub SettingHandler()
        sbar.Refresh()

        If Not PM Is Nothing Then
            TimerTrack.Interval = (AppSettings.TRK_Refresh_Rate * 1000)
            If TimerTrack.Enabled <> AppSettings.TRK_Enabled Then
                TimerTrack.Enabled = AppSettings.TRK_Enabled
                PM.TrackEnabled = AppSettings.TRK_Enabled
            End If
            PM.TrackBufferSize = AppSettings.TRK_Max_Buffer
        End If
    End Sub
#End Region

#Region "GoFlight Direct"
    ''' <summary>
    ''' Sends all stored LED states as a 12-byte packet: command 5, then one pair per bank of 0x0A
    ''' and a state byte, then a fixed trailer. Position 0 has weight 128 and position 7 weight 1,
    ''' and the byte is inverted so a lit LED is a cleared bit: positions 0 and 7 on give 129, sent
    ''' as 0xFF - 0x81 = 0x7E.
    ''' </summary>
    Private Sub COM_Write_LEDs()
        'Writes out current settings
        If Not moRS232.IsOpen Then Exit Sub
        Dim lOut(11) As Byte
        Dim i, x, pf As Integer

        'Write set LED command
        lOut(0) = 5
        lOut(1) = 0
        For i = 0 To 3
            'compose byte for ports
            'one byte for each port
            pf = 128
            Dim by As Byte = 0
            For x = 0 To 7
                ' The largest sum is 255, so it fits in a Byte; after the last position pf becomes
                ' 0 but is not used again.
                by = by + (COM_LEDVals(x, i) * pf)
                pf = pf / 2
            Next
            lOut(i * 2 + 2) = &HA
            lOut(i * 2 + 3) = &HFF - by
        Next
        lOut(10) = &H32
        lOut(11) = &H0
        moRS232.RxBufferThreshold = 1
        ' Recorded so moRS232_CommEvent knows the next reply follows an LED write.
        COM_LastCmd = COM_CommandSent.Led
        moRS232.Write(lOut)

    End Sub

    ''' <summary>
    ''' Only stores the state; a bank of 4 or more or a position of 8 or more is silently ignored,
    ''' and nothing reaches the hardware until COM_Write_LEDs runs.
    ''' </summary>
    Private Sub COM_Set_LED(ByVal Bank As Byte, ByVal Position As Byte, ByVal State As Boolean)
        'Sets internal status for LED
        If Bank < &H4 And Position < &H8 Then
            If State Then
                COM_LEDVals(Position, Bank) = 1
            Else
                COM_LEDVals(Position, Bank) = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the stored value of one display into five digit codes (0-9 digits, 10 minus, 11 blank)
    ''' and sends an 18-byte packet with a pair (10, pattern from lBase) for each digit, then a
    ''' trailer holding the display number. Len must be 1 to 5, because D(Len - 1) is indexed.
    ''' </summary>
    Private Sub COM_Write_Display(ByVal Display As Byte, Optional ByVal Len As Byte = 5, Optional ByVal isInt As Boolean = True)
        'Writes single display
        Dim i, j, idp As Integer
        Dim s As String
        Dim c As Char
        Dim b() As Byte
        Dim D() As Byte
        Dim lBase() As Byte = {&H12, &HD7, &H4A, &H46, &H87, &H26, &H22, &H57, &H2, &H6, &HFE, &HFF}
        If Display > 7 Then Exit Sub
        If Not moRS232.IsOpen Then Exit Sub
        ReDim b(17)
        b(0) = 5
        b(1) = 0
        i = 0
        ' With isInt False the "." takes no digit position, so 12.5 is sent as the digits 1, 2, 5.
        s = CStr(COM_LEDDisps(Display)).Replace(" ", "") & "      "
        If isInt Then
            Dim IntVal As Integer
            IntVal = Math.Round(COM_LEDDisps(Display))
            s = CStr(IntVal).Replace(" ", "") & "      "
        End If
        ReDim D(4)
        idp = -1
        ' Turns the culture's currency decimal separator into "." so the Case "." branch catches
        ' it.
        s = s.Replace(Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator, ".")
        ' ".5" becomes "0.5", so a leading zero digit is shown.
        If s.StartsWith(".") Then s = "0" & s
        For j = 0 To s.Length - 1
            ' At most five codes are kept; 1234567 shows as 12345.
            If i >= 5 Then
                Exit For
            End If
            c = s.Chars(j)
            Select Case c
                Case " "
                    D(i) = 11 ' keep space, don't show 0
                    i = i + 1
                Case "-"
                    D(i) = 10 ' minus sign
                    i = i + 1
                Case "0" To "9"
                    D(i) = CByte(Val(c))
                    i = i + 1
                Case "."
                    idp = i - 1
            End Select
        Next
        ' While the last of the first Len positions is blank, every code shifts one place right
        ' and a 0 enters at the front. With Len 5 and value 124 the codes [1,2,4,11,11] become
        ' [0,1,2,4,11] and then [0,0,1,2,4], shown as 00124; with Len 3 and value 7 they become
        ' [0,0,7,11,11].
        While D(Len - 1) = 11
            i = Len - 2
            While i >= 0
                D(i + 1) = D(i)
                i = i - 1
            End While
            D(0) = 0
        End While
        For i = 0 To 4
            b(2 * i + 2) = 10
            b(2 * i + 3) = lBase(D(i))
        Next
        b(12) = &HA
        b(13) = &H64
        b(14) = &H2B
        ' Display number; values above 7 were rejected on entry.
        b(15) = Display
        b(16) = &H14
        b(17) = &H1
        moRS232.RxBufferThreshold = 1
        ' Cleared before writing so that only an event after this write ends the wait below.
        COM_canContinue = False
        moRS232.Write(b)
        ' Returns after moRS232_CommEvent sets COM_canContinue, on received data or an empty
        ' transmit buffer, or when the port's timeout has passed without either. DoEvents keeps the
        ' message loop running while it waits; TimerRead_Tick skips the ticks that come meanwhile.
        Dim WaitUntil As Date = Now.AddMilliseconds(moRS232.Timeout)
        While Not COM_canContinue And Now < WaitUntil
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' Only stores the value; display numbers of 8 or more are ignored.
    ''' </summary>
    Private Sub COM_Set_Display(ByVal Display As Byte, ByVal Value As Double)
        'Sets single display
        If Display < 8 Then
            COM_LEDDisps(Display) = Value
        End If
    End Sub

    ''' <summary>
    ''' Creates and opens the port at 115200 baud, 8 data bits, 1 stop bit, no parity, with DTR and
    ''' RTS low, then sends the LED packet with 0xFF for every bank. Any failure shows a message
    ''' box, and later writes return early while IsOpen is False.
    ''' </summary>
    Private Sub COM_Open()
        If Not AppSettings.HW_COM_Enabled Then
            Exit Sub
        End If
        'Creates Rs232 and opens connection to GoFlight module
        moRS232 = New Rs232

        Try
            With moRS232
                .Port = AppSettings.HW_COM_Port
                .BaudRate = &H1C200 '115200
                .DataBit = 8
                .StopBit = Rs232.DataStopBit.StopBit_1
                .Parity = Rs232.DataParity.Parity_None
                ' Also serves as the wait limit in milliseconds in COM_Write_Display.
                .Timeout = 1500
            End With

            Dim cmd() As Byte
            Dim btIdx As Integer
            Dim i As Integer
            Dim bt As Byte
            moRS232.Open()
            moRS232.Dtr = False
            moRS232.Rts = False
            moRS232.DisableEvents()
            moRS232.EnableEvents()

            If moRS232.IsOpen Then
                ReDim cmd(11)

                'switch off all LEDs - command 5, bank 0,
                cmd(0) = 5 '5 = set LED command
                cmd(1) = 0 'bank
                For i = 0 To 3
                    btIdx = 1 'position value - initial LED position is on right, and the value = 1
                    bt = 0
                    cmd(i * 2 + 2) = &HA 'position
                    ' All bits set; since COM_Write_LEDs inverts the bits, this turns every LED
                    ' off.
                    cmd(i * 2 + 3) = &HFF
                Next
                cmd(10) = &H32
                cmd(11) = &H0
                moRS232.RxBufferThreshold = 1
                COM_LastCmd = COM_CommandSent.Led
                moRS232.Write(cmd)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "COM connection error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Form controls"
    ''' <summary>
    ''' Registers the six groups, each BackImg being a copy of the panel's picture at load time,
    ''' then creates PM, collects its visual controls and wires the panels. PM must exist before
    ''' ReadVC and before panels receive it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Prefixes = New SortedList
        Dim PF As ELDADEX_Data_Prefix

        PF = New ELDADEX_Data_Prefix("MCP")
        With PF
            .VisualPanel = wpnl_MCP_Panel
            .BackImg = CType(wpnl_MCP_Panel.PanelImage.Clone, Drawing.Image)
            .DataPanel = wpnl_MCP_Data
        End With
        ' SortedList.Add throws on a duplicate key, so each prefix can be registered only once.
        Prefixes.Add("MCP", PF)

        PF = New ELDADEX_Data_Prefix("EFIS")
        With PF
            .VisualPanel = wpnl_EFIS_Panel
            .BackImg = CType(wpnl_EFIS_Panel.PanelImage.Clone, Drawing.Image)
            .DataPanel = wpnl_EFIS_Data
        End With
        Prefixes.Add("EFIS", PF)

        PF = New ELDADEX_Data_Prefix("MIP")
        With PF
            .VisualPanel = wpnl_MIP_Panel
            .BackImg = CType(wpnl_MIP_Panel.PanelImage.Clone, Drawing.Image)
            .DataPanel = wpnl_MIP_Data
        End With
        Prefixes.Add("MIP", PF)

        PF = New ELDADEX_Data_Prefix("RADIO")
        With PF
            .VisualPanel = wpnl_RADIO_Panel
            .BackImg = CType(wpnl_RADIO_Panel.PanelImage.Clone, Drawing.Image)
            .DataPanel = wpnl_RADIO_Data
        End With
        Prefixes.Add("RADIO", PF)

        ' AIR has only a data panel. ReadELDADEX skips drawing for prefixes without a VisualPanel.
        PF = New ELDADEX_Data_Prefix("AIR")
        With PF
            .DataPanel = wpnl_AIR_Data
        End With
        Prefixes.Add("AIR", PF)

        PF = New ELDADEX_Data_Prefix("CTRL")
        With PF
            .VisualPanel = wpnl_CTRL_Panel
            .BackImg = CType(wpnl_CTRL_Panel.PanelImage.Clone, Drawing.Image)
            .DataPanel = wpnl_CTRL_Data
        End With
        Prefixes.Add("CTRL", PF)

        PM = New ELDADEX_Data(False)
        ReadVC()
        CmdList = ELDADEX_Data.ReadKBDList(Application.StartupPath & "\737kbd.ini")

        'Connects panels and adds them to the panel list
        Dim cntrl As Control
        ' Only direct child controls of the form are checked, and types are matched by exact
        ' lower-case type name.
        For Each cntrl In Controls
            If StrComp(cntrl.GetType.Name.ToLower, "wndpaneleldadexpanel") = 0 Then
                Dim wpmp As WndPanelELDADEXPanel
                wpmp = cntrl
                wpmp.ELDADEX = PM
                wpmp.VisualControls = VCs
                ' Status notices from every ELDADEX picture panel go to ELDADEXPanel_Notify.
                AddHandler wpmp.Notify, AddressOf ELDADEXPanel_Notify
                wpnl_List.AddPanel(wpmp)
            End If
            'In case of data panels and command panel have to access by name
            'since e.g. there might be more than one data panel, this way
            'I can access them by tag
            If StrComp(cntrl.GetType.Name.ToLower, "wndpaneleldadexdata") = 0 Then
                'data panel
                wpnl_List.AddPanel(cntrl)
            End If

            If StrComp(cntrl.GetType.Name.ToLower, "wndpanelcommand") = 0 Then
                'command panel
                Dim WndPC As WndPanelCommand
                WndPC = cntrl
                WndPC.ELDADEX = PM
                wpnl_List.AddPanel(cntrl)
            End If

            If StrComp(cntrl.GetType.Name.ToLower, "wndpanelsettings") = 0 Then
                'Settings
                wpnl_List.AddPanel(cntrl)
            End If

            If StrComp(cntrl.GetType.Name.ToLower, "wndpanelmap") = 0 Then
                'Map
                Dim MAP As WndPanelMap
                MAP = cntrl
                MAP.ELDADEX = PM
                wpnl_List.AddPanel(cntrl)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Status bar panel 0 shows the position text as given; panels 1 and 2 show it prefixed with
    ''' the panel caption, and empty text clears them.
    ''' </summary>
    Private Sub ELDADEXPanel_Notify(ByRef Pnl As LanmeRio.WndPanel, ByVal NotifyType As LanmeRio.WndPanelELDADEXPanel.enumNotifyType, ByVal Text As String)
        'Updates status display
        Dim s As String = ""
        If Text <> "" Then
            s = Pnl.Caption & ": " & Text
        End If
        Select Case NotifyType
            Case Is = LanmeRio.WndPanelELDADEXPanel.enumNotifyType.Notify_Panel
                sbar.Panels(1).Text = s
            Case Is = LanmeRio.WndPanelELDADEXPanel.enumNotifyType.Notify_Status
                sbar.Panels(2).Text = s
            Case Is = LanmeRio.WndPanelELDADEXPanel.enumNotifyType.Notify_Position
                sbar.Panels(0).Text = Text
        End Select
    End Sub

    ''' <summary>
    ''' Starting enables reading and sets the tracking interval from seconds to milliseconds.
    ''' </summary>
    Private Sub bttn_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttn_Start.Click
        TimerTrack.Interval = (AppSettings.TRK_Refresh_Rate * 1000)
        TimerRead.Enabled = True
        sbpnl_Connected.Text = "C"
        TimerTrack.Enabled = AppSettings.TRK_Enabled
    End Sub

    ''' <summary>
    ''' Stopping halts reading only; the tracking timer follows the setting.
    ''' </summary>
    Private Sub bttn_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttn_Stop.Click
        TimerRead.Enabled = False
        sbpnl_Connected.Text = ""
        TimerTrack.Enabled = AppSettings.TRK_Enabled
    End Sub

    ''' <summary>
    ''' Try/Finally clears Reading even when ReadELDADEX throws, so later ticks still read.
    ''' </summary>
    Private Sub TimerRead_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRead.Tick
        ' A tick that comes while ReadELDADEX waits for the COM module does not read again.
        If Reading Then Exit Sub
        Reading = True
        Try
            ReadELDADEX()
        Finally
            Reading = False
        End Try
        Application.DoEvents()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
    End Sub

    ''' <summary>
    ''' Closes the port if it was created and closes PM; any exception during shutdown is ignored.
    ''' </summary>
    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Try
            If moRS232 IsNot Nothing Then moRS232.Close()
            moRS232 = Nothing
            PM.Close()
            PM = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ud_Timer_ValueChanged(sender As Object, e As System.EventArgs) Handles ud_Timer.ValueChanged
        ' The control counts tenths of a second: a value of 5 gives 500 ms. A WinForms Timer
        ' rejects an interval below 1, so a value of 0 throws.
        TimerRead.Interval = ud_Timer.Value * 100
    End Sub


#End Region

    Private Sub bttn_About_Click(sender As System.Object, e As System.EventArgs) Handles bttn_About.Click
        Dim abt As AboutForm
        abt = New AboutForm
        ' Modal, owned by this form.
        abt.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Owner-draws three icons at 17-pixel steps: image 3 or 2 for PM connected or not, 1 or 0 for
    ''' the read timer on or off, and 4 or 5 for tracking active (enabled and reading) or not.
    ''' </summary>
    Private Sub sbar_DrawItem(sender As Object, sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles sbar.DrawItem
        Dim g As Graphics
        g = sbdevent.Graphics
        Dim Alt_Conn As Byte
        Dim Alt_Rd As Byte
        Dim Alt_Trk As Byte

        If TimerRead.Enabled Then
            Alt_Rd = 1
        Else
            Alt_Rd = 0
        End If
        If PM.isConnected Then
            Alt_Conn = 3
        Else
            Alt_Conn = 2
        End If
        If AppSettings.TRK_Enabled And TimerRead.Enabled Then
            Alt_Trk = 4
        Else
            Alt_Trk = 5
        End If
        g.DrawImage(icons_Connected.Images(Alt_Conn), sbdevent.Bounds.X, sbdevent.Bounds.Y + 1)
        g.DrawImage(icons_Connected.Images(Alt_Rd), sbdevent.Bounds.X + 17, sbdevent.Bounds.Y + 1)
        g.DrawImage(icons_Connected.Images(Alt_Trk), sbdevent.Bounds.X + 34, sbdevent.Bounds.Y + 1)
        g = Nothing
    End Sub

    ''' <summary>
    ''' Each tick, while tracking is enabled and PM is connected, adds a track point and repaints
    ''' the map.
    ''' </summary>
    Private Sub TimerTrack_Tick(sender As Object, e As System.EventArgs) Handles TimerTrack.Tick
        'Refreshes map display
        If AppSettings.TRK_Enabled And PM.isConnected Then
            PM.AddTRK()
            WndPanelMap1.pnl.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Any received data resets COM_LastCmd and releases a waiting COM_Write_Display; an empty
    ''' transmit buffer also releases it, so a write with no reply still ends its wait.
    ''' </summary>
    Private Sub moRS232_CommEvent(ByVal source As LanmeRio.Rs232, ByVal Mask As LanmeRio.Rs232.EventMasks) Handles moRS232.CommEvent
        Dim b() As Byte
        'Handles COM port messages

        If ((Mask And Rs232.EventMasks.EV_RXCHAR) > 0) Then
            'Data received
            b = source.InputStream
            Select Case COM_LastCmd
                Case COM_CommandSent.Switch
                    If b.Length = 8 Then
                    End If
            End Select
            COM_LastCmd = COM_CommandSent.None
            COM_canContinue = True
        End If
        If ((Mask And Rs232.EventMasks.EV_TXEMPTY) > 0) Then
            COM_canContinue = True
        End If
    End Sub

End Class
