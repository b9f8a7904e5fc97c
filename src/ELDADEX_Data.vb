' Reads a block of flight simulator state through an FSUIPC connection and turns the raw bytes
' into typed public fields for the rest of the program to show and act on. Read queues several
' byte-range reads, sends them in one FSUIPC_Process round trip, and then decodes each field with
' GetVal, GetValStr, GetValBCD, GetIntVal and GetLongVal, using the absolute offset minus the
' block's start offset as the array index. SendKey, WriteVal and WriteMsg send data back, and
' AddTRK appends the latest position from Read to a track buffer that InitTRK resets. The key
' binding list and the flap detent table are shared across instances.
Imports System.IO

Public Class ELDADEX_Data
    ''' <summary>
    ''' Connection object. It is Nothing when the class is built with NoFSUIPC or after Close, and
    ''' SendKey and Read then return without doing anything.
    ''' </summary>
    Private fs As FSUIPC
    ''' <summary>
    ''' One key binding loaded by ReadKBDList. Its Cmd equals its index in the array that
    ''' ReadKBDList returns.
    ''' </summary>
    Public Structure KBDCommand
        Dim Modifier As Byte
        Dim KeyCode As Byte
        Dim Name As String
        Dim Cmd As Byte 'Map to command number
    End Structure
    ''' <summary>
    ''' Shared cache filled on the first CommandList access and reused by every instance after that.
    ''' </summary>
    Private Shared cmdlist() As KBDCommand
    ''' <summary>
    ''' Shared table of nine flap detents in degrees, refilled by each New. Read uses it to turn raw
    ''' flap values into degrees.
    ''' </summary>
    Private Shared FlapPositions() As Byte

    ''' <summary>
    ''' Track points with X as longitude times 60 and Y as latitude times 60, written by AddTRK.
    ''' TRK_Buf_Pos counts the stored points and is the next free index. The array is Nothing while
    ''' tracking is off.
    ''' </summary>
    Private TRK_Buf() As PointF
    Private TRK_Buf_Pos As Integer = 0

    Private Structure LedInfoArry
        Dim Bttn1 As Byte
        Dim Bttn2 As Byte
        Dim Bttn3 As Byte
        Dim Displays As Byte
    End Structure

#Region "Enums"
    ''' <summary>
    ''' Each enum's values match the raw byte that Read takes from the data block, so Read assigns
    ''' that byte straight to the field with no mapping. A byte outside the listed values is stored
    ''' as an undeclared enum value.
    ''' </summary>
    Public Enum enum_EFIS_BARO_SW
        Inch = 0
        HPA = 1
    End Enum

    Public Enum enum_EFIS_CTR_SW
        APP = 0
        VOR = 1
        MAP = 2
        PLN = 3
    End Enum

    Public Enum enum_EFIS_MINS_SW
        RADIO = 0
        BARO = 1
    End Enum

    Public Enum enum_EFIS_RNG_SW
        rng5 = 0
        rng10 = 1
        rng20 = 2
        rng40 = 3
        rng80 = 4
        rng160 = 5
        rng320 = 6
        rng640 = 7
    End Enum

    Public Enum enum_EFIS_VOR_SW
        Off = 0
        VOR = 1
        ADF = 2
    End Enum

    Public Enum enum_MCP_SPD_REF_SW
        SPD_Auto = 0
        SPD_V1 = 1
        SPD_VR = 2
        SPD_WT = 3
        SPD_VREF = 4
        SPD_SET = 5
    End Enum

    ''' <summary>
    ''' Both is 255, not 3, because it mirrors the raw byte. The AltBitmap(255, ...) on MIP_N1_SW
    ''' uses the same value.
    ''' </summary>
    Public Enum enum_MIP_N1_SW
        N1_Auto = 0
        N1_1 = 1
        N1_2 = 2
        N1_Both = 255
    End Enum

    ''' <summary>
    ''' The listed values are 0, 1, 2 and 7 with gaps, matching the raw byte Read stores in the BC
    ''' flag fields.
    ''' </summary>
    Public Enum enum_RADIO_NAV_BS_FLAG
        BC_Available = 0
        LOC_TUNED_IN = 1
        ON_BC = 2
        STATION_ACTIVE = 7
    End Enum

    Public Enum enum_RADIO_NAV_TO_FROM_FLAG
        NAV_NA = 0
        NAV_TO = 1
        NAV_FROM = 2
    End Enum
#End Region

#Region "Data Fields"
    'EFIS
    <VisualControlMouse("MINS", 3, 0, 35, 30, MouseSplitType.TopMinusBttnPlus, False, 59, 61, 58, 57, 0, 0)> _
    Public EFIS_MINS_SW As enum_EFIS_MINS_SW
    Public EFIS_RST_BTTN As Boolean
    <VisualControlMouse("FPV", 41, 6, 16, 16, 67)> _
    Public EFIS_FPV_BTTN As Boolean
    <VisualControlMouse("MTRS", 67, 6, 16, 16, 68)> _
    Public EFIS_MTRS_BTTN As Boolean
    Public EFIS_STD_BTTN As Boolean
    <VisualControlMouse("BARO", 84, 0, 32, 31, MouseSplitType.TopMinusBttnPlus, False, 64, 66, 63, 62, 0, 0)> _
    Public EFIS_BARO_SW As enum_EFIS_BARO_SW
    <VisualControlMouse("VOR1", 0, 28, 17, 32, MouseSplitType.MinusBttnPlus, True, 70, 0, 69, 0, 0, 0), _
     AltBitmap(1, "vor_sw_vor", 2, 35), _
     AltBitmap(2, "vor_sw_adf", 2, 35)> _
    Public EFIS_VOR1_SW As enum_EFIS_VOR_SW
    <VisualControlMouse("CTR", 17, 34, 41, 26, MouseSplitType.MinusBttnPlus, False, 76, 78, 75, 0, 0, 0), _
     AltBitmap(0, "ctr_sw_app", 26, 35), _
     AltBitmap(1, "ctr_sw_vor", 26, 35), _
     AltBitmap(2, "ctr_sw_map", 26, 35)> _
    Public EFIS_CTR_SW As enum_EFIS_CTR_SW
    Public EFIS_CTR_BTTN As Boolean
    <VisualControlMouse("RNG", 60, 33, 40, 27, MouseSplitType.MinusBttnPlus, False, 80, 82, 79, 0, 0, 0), _
     AltBitmap(0, "rng_sw_5", 64, 35), _
     AltBitmap(1, "rng_sw_10", 64, 35), _
     AltBitmap(3, "rng_sw_40", 64, 35), _
     AltBitmap(4, "rng_sw_80", 64, 35), _
     AltBitmap(5, "rng_sw_160", 64, 35), _
     AltBitmap(6, "rng_sw_320", 64, 35), _
     AltBitmap(7, "rng_sw_640", 64, 35)> _
    Public EFIS_RNG_SW As enum_EFIS_RNG_SW
    Public EFIS_TFC_BTTN As Boolean
    <VisualControlMouse("VOR2", 108, 28, 17, 32, MouseSplitType.MinusBttnPlus, True, 73, 0, 72, 0, 0, 0), _
     AltBitmap(1, "vor_sw_vor", 112, 35), _
     AltBitmap(2, "vor_sw_adf", 112, 35)> _
    Public EFIS_VOR2_SW As enum_EFIS_VOR_SW
    <VisualControlMouse("WXR", 3, 63, 14, 14, 83)> _
    Public EFIS_WXR_BTTN As Boolean
    <VisualControlMouse("STA", 21, 63, 14, 14, 84)> _
    Public EFIS_STA_BTTN As Boolean
    <VisualControlMouse("WPT", 37, 63, 14, 14, 85)> _
    Public EFIS_WPT_BTTN As Boolean
    <VisualControlMouse("ARPT", 55, 63, 14, 14, 86)> _
    Public EFIS_ARPT_BTTN As Boolean
    <VisualControlMouse("DATA", 72, 63, 14, 14, 87)> _
    Public EFIS_DATA_BTTN As Boolean
    <VisualControlMouse("POS", 90, 63, 14, 14, 88)> _
    Public EFIS_POS_BTTN As Boolean
    <VisualControlMouse("TERR", 107, 63, 14, 14, 89)> _
    Public EFIS_TERR_BTTN As Boolean

    'MIP
    <VisualControlMouse("N1 SET", 15, 17, 34, 26, 0), _
     AltBitmap(1, "n1_sw_1", 10, 10), _
     AltBitmap(2, "n1_sw_2", 10, 30), _
     AltBitmap(255, "n1_sw_both", 10, 20)> _
    Public MIP_N1_SW As enum_MIP_N1_SW
    <VisualControlMouse("SPD REF", 62, 11, 43, 39, 0), _
     AltBitmap(1, "spd_sw_v1", 10, 20), _
     AltBitmap(2, "spd_sw_v2", 10, 20), _
     AltBitmap(3, "spd_sw_wt", 20, 30), _
     AltBitmap(4, "spd_sw_vref", 10, 30), _
     AltBitmap(5, "spd_sw_set", 10, 30)> _
    Public MIP_SPD_REF_SW As enum_MCP_SPD_REF_SW

    'MCP
    <AltBitmap(-1, "light_on", 0, 79)> _
    Public MCP_LIGHT_SW As Boolean
    <VisualControlMouse("CRS SET", 23, 32, 28, 17, MouseSplitType.MinusPlus, False, 34, 0, 33, 0, 44, 43), _
     LedDisp(3, 34, 11, False), _
     COM_Display(0, 3), _
     COM_Display(5, 3)> _
    Public MCP_COURSE_DISP As Integer
    <VisualControlMouse("AT", 84, 14, 21, 19, MouseSplitType.Bttn, False, 0, 4, 0, 0, 0, 0), _
     AltBitmap(0, "at_sw_off", 84, 14)> _
    Public MCP_AT_SW As Boolean
    <VisualControlMouse("SPD SET", 136, 47, 22, 19, MouseSplitType.MinusPlus, False, 38, 0, 37, 0, 48, 47), _
     LedDisp(3, 139, 11, False), _
     COM_Display(4, 3)> _
    Public MCP_SPD_DISP As Integer
    <VisualControlMouse("VNAV", 177, 9, 20, 12, 9), _
     AltBitmap(-1, "bttn_on", 177, 9)> _
    Public MCP_VNAV_BTTN As Boolean
    <VisualControlMouse("HDG SET", 208, 31, 32, 22, MouseSplitType.MinusPlus, False, 40, 0, 39, 0, 50, 49), _
     LedDisp(3, 212, 11, False), _
     COM_Display(3, 3)> _
    Public MCP_HDG_DISP As Integer
    <VisualControlMouse("LNAV", 248, 9, 20, 12, 10), _
     AltBitmap(-1, "bttn_on", 248, 9)> _
    Public MCP_LNAV_BTTN As Boolean
    <VisualControlMouse("ALT SET", 284, 31, 29, 23, MouseSplitType.MinusPlus, False, 36, 0, 35, 0, 46, 45), _
     LedDisp(5, 275, 11, False), _
     COM_Display(2, 5)> _
    Public MCP_ALT_DISP As Long
    <VisualControlMouse("VS SET", 357, 33, 13, 37, MouseSplitType.MinusPlus, True, 42, 0, 41, 0, 52, 51), _
     LedDisp(4, 335, 11, True), _
     COM_Display(1, 5)> _
    Public MCP_VS_DISP As Integer
    <VisualControlMouse("CMD A", 398, 12, 20, 12, 23), _
     AltBitmap(-1, "bttn_on", 400, 12)> _
    Public MCP_AP_CMD_A_BTTN As Boolean
    <VisualControlMouse("CMD B", 433, 12, 20, 12, 24), _
     AltBitmap(-1, "bttn_on", 437, 12)> _
    Public MCP_AP_CMD_B_BTTN As Boolean
    <VisualControlMouse("C/O", 114, 35, 16, 16, 7)> _
    Public MCP_CO_BTTN As Boolean
    <VisualControlMouse("SPD INTV", 160, 29, 25, 20, 55)> _
    Public MCP_SPD_INTV_BTTN As Boolean
    <VisualControlMouse("VOR LOC", 248, 36, 20, 12, 11), _
     AltBitmap(-1, "bttn_on", 248, 36)> _
    Public MCP_VOR_LOC_BTTN As Boolean
    <VisualControlMouse("ALT INTV", 315, 28, 24, 21, 56)> _
    Public MCP_ALT_INTV_BTTN As Boolean
    <VisualControlMouse("CWS A", 398, 37, 20, 12, 25), _
     AltBitmap(-1, "bttn_on", 400, 37)> _
    Public MCP_CWS_A_BTTN As Boolean
    <VisualControlMouse("CWS B", 433, 37, 20, 12, 26), _
     AltBitmap(-1, "bttn_on", 437, 37)> _
    Public MCP_CWS_B_BTTN As Boolean
    <VisualControlMouse("FD", 51, 38, 18, 38, 27), _
     AltBitmap(0, "fd_sw_off", 51, 38)> _
    Public MCP_FD_SW As Boolean
    <VisualControlMouse("N1", 74, 60, 20, 12, 5), _
     AltBitmap(-1, "bttn_on", 74, 60)> _
    Public MCP_N1_BTTN As Boolean
    <VisualControlMouse("SPD", 99, 60, 20, 12, 6), _
     AltBitmap(-1, "bttn_on", 99, 60)> _
    Public MCP_SPD_BTTN As Boolean
    <VisualControlMouse("LVL CHNG", 174, 60, 20, 12, 8), _
     AltBitmap(-1, "bttn_on", 174, 60)> _
    Public MCP_LVL_BTTN As Boolean
    <VisualControlMouse("HDG", 214, 60, 20, 12, 13), _
     AltBitmap(-1, "bttn_on", 214, 60)> _
    Public MCP_HDG_BTTN As Boolean
    <VisualControlMouse("APP", 248, 60, 20, 12, 12), _
     AltBitmap(-1, "bttn_on", 248, 60)> _
    Public MCP_APP_BTTN As Boolean
    <VisualControlMouse("ALT HOLD", 289, 60, 20, 12, 14), _
     AltBitmap(-1, "bttn_on", 289, 60)> _
    Public MCP_ALT_BTTN As Boolean
    <VisualControlMouse("VS", 313, 60, 20, 12, 15), _
     AltBitmap(-1, "bttn_on", 313, 60)> _
    Public MCP_VS_BTTN As Boolean
    <VisualControlMouse("AP DISENGAGE", 403, 65, 50, 16, 3), _
     AltBitmap(-1, "ap_disengage", 403, 65)> _
    Public MCP_DISENGAGE_SW As Boolean

    'Radios
    Public RADIO_VOR1_ID As String
    Public RADIO_VOR1_NAME As String
    Public RADIO_VOR1_LAT As Double
    Public RADIO_VOR1_LON As Double
    Public RADIO_VOR1_ELEV As Double
    Public RADIO_NAV1_LOC_NEEDLE As Integer
    Public RADIO_NAV1_GD_NEEDLE As Integer
    Public RADIO_NAV1_BC_FLAG As enum_RADIO_NAV_BS_FLAG
    Public RADIO_NAV1_TO_FROM_FLAG As enum_RADIO_NAV_TO_FROM_FLAG
    Public RADIO_NAV1_GS_FLAG As Boolean
    Public RADIO_NAV1_OBS As Integer
    Public RADIO_NAV1_RADIAL As Integer
    <VisualControlMouse("NAV1 SBY FREQ", 100, 93, 25, 25, MouseSplitType.MinusPlus, 12574, AttrType.TypeBCD, -5, 0, 5, 0, 20, 904, 1), _
     LedDisp(6, 88, 78, False)> _
    Public RADIO_NAV1_SBY_FREQ As String
    ''' <summary>
    ''' Radio frequencies are kept as display strings that Read builds from BCD digits, for example
    ''' "113.50", not as numbers.
    ''' </summary>
    <LedDisp(6, 16, 78, False)> _
    Public RADIO_NAV1_FREQ As String
    Public RADIO_NAV1_SELECT As Boolean
    <VisualControlMouse("NAV1 SWITCH", 62, 82, 16, 9, MouseSplitType.Bttn, 12579, AttrType.TypeByte, 0, 2, 0, 0, 1, 0, 0)> _
    Public RADIO_NAV1_SWITCH As String

    Public RADIO_VOR2_ID As String
    Public RADIO_VOR2_NAME As String
    Public RADIO_VOR2_LAT As Double
    Public RADIO_VOR2_LON As Double
    Public RADIO_VOR2_ELEV As Double
    Public RADIO_NAV2_LOC_NEEDLE As Integer
    Public RADIO_NAV2_GD_NEEDLE As Integer
    Public RADIO_NAV2_BC_FLAG As enum_RADIO_NAV_BS_FLAG
    Public RADIO_NAV2_TO_FROM_FLAG As enum_RADIO_NAV_TO_FROM_FLAG
    Public RADIO_NAV2_GS_FLAG As Boolean
    Public RADIO_NAV2_OBS As Integer
    Public RADIO_NAV2_RADIAL As Integer
    <VisualControlMouse("NAV2 SBY FREQ", 408, 93, 25, 25, MouseSplitType.MinusPlus, 12576, AttrType.TypeBCD, -5, 0, 5, 0, 20, 904, 1), _
     LedDisp(6, 392, 78, False)> _
    Public RADIO_NAV2_SBY_FREQ As String
    <LedDisp(6, 320, 78, False)> _
    Public RADIO_NAV2_FREQ As String
    Public RADIO_NAV2_SELECT As Boolean
    <VisualControlMouse("NAV2 SWITCH", 368, 82, 16, 9, MouseSplitType.Bttn, 12579, AttrType.TypeByte, 0, 1, 0, 0, 1, 0, 0)> _
    Public RADIO_NAV2_SWITCH As String

    <VisualControlMouse("COM1 FREQ", 8, 28, 30, 22, MouseSplitType.MinusPlus, 846, AttrType.TypeBCD_COM, -25, 0, 25, 0, 40, 906, 1), _
     LedDisp(6, 16, 12, False)> _
    Public RADIO_COM1_FREQ As String
    <VisualControlMouse("COM1 SBY FREQ", 98, 28, 30, 22, MouseSplitType.MinusPlus, 12570, AttrType.TypeBCD_COM, -25, 0, 25, 0, 40, 906, 1), _
     LedDisp(6, 89, 12, False)> _
    Public RADIO_COM1_SBY_FREQ As String
    <VisualControlMouse("COM1 SWITCH", 63, 17, 16, 9, MouseSplitType.Bttn, 12579, AttrType.TypeByte, 0, 8, 0, 0, 1, 0, 0)> _
    Public RADIO_COM1_SWITCH As String
    <VisualControlMouse("COM2 FREQ", 317, 28, 30, 22, MouseSplitType.MinusPlus, 12568, AttrType.TypeBCD_COM, -25, 0, 25, 0, 40, 906, 1), _
     LedDisp(6, 320, 12, False)> _
    Public RADIO_COM2_FREQ As String
    <VisualControlMouse("COM2 SBY FREQ", 405, 28, 30, 22, MouseSplitType.MinusPlus, 12572, AttrType.TypeBCD_COM, -25, 0, 25, 0, 40, 906, 1), _
     LedDisp(6, 393, 12, False)> _
    Public RADIO_COM2_SBY_FREQ As String
    <VisualControlMouse("COM2 SWITCH", 368, 17, 16, 9, MouseSplitType.Bttn, 12579, AttrType.TypeByte, 0, 4, 0, 0, 1, 0, 0)> _
    Public RADIO_COM2_SWITCH As String

    Public RADIO_ADF1_ID As String
    Public RADIO_ADF1_NAME As String
    Public RADIO_DME1_LAT As Double
    Public RADIO_DME1_LON As Double
    Public RADIO_DME1_ELEV As Double
    Public RADIO_DME1_DIST As String
    Public RADIO_DME1_SPD As String
    <LedDisp(6, 172, 78, False)> _
    Public RADIO_ADF1_FREQ As String
    Public RADIO_DME1_SELECT As Boolean

    Public RADIO_ADF2_ID As String
    Public RADIO_ADF2_NAME As String
    Public RADIO_DME2_LAT As Double
    Public RADIO_DME2_LON As Double
    Public RADIO_DME2_ELEV As Double
    Public RADIO_DME2_DIST As String
    Public RADIO_DME2_SPD As String
    <LedDisp(6, 243, 78, False)> _
    Public RADIO_ADF2_FREQ As String
    Public RADIO_DME2_SELECT As Boolean

    <LedDisp(4, 214, 11, False)> _
    Public RADIO_TCAS_SQUAWK As String

    'Aircraft
    Public AIR_MAG_VAR As Integer
    ''' <summary>
    ''' Signed degrees computed in Read from raw fixed-point values.
    ''' </summary>
    Public AIR_LAT As Double
    Public AIR_LON As Double
    ''' <summary>
    ''' AIR_ALT is in meters and AIR_ALT_FT in feet. Read rounds both to two decimals after deriving
    ''' the feet value from the unrounded meters.
    ''' </summary>
    Public AIR_ALT As Double
    Public AIR_ALT_FT As Double
    Public AIR_PITCH As Double
    Public AIR_BANK As Double
    Public AIR_HEADING_TRUE As Double
    Public AIR_HEADING_MAG As Double
    ''' <summary>
    ''' Raw two-byte value divided by 64 in Read.
    ''' </summary>
    Public AIR_ZOOM_FACTOR As Double
    Public AIR_GROUD_SPEED As Double
    Public AIR_TAS As Double
    Public AIR_IAS As Double
    Public AIR_VERT_SPEED As Double
    Public AIR_ALTMETER_SET_MB As Double
    Public AIR_ALTMETER_SET_IN As Double
    Public AIR_ON_GROUD As Boolean
    Public AIR_ON_STALL As Boolean
    Public AIR_ON_OVERSPEED As Boolean
    Public AIR_ON_CRASH As Boolean
    Public AIR_TURN_BALL As Integer
    Public AIR_GROUND_ALT As Double
    Public AIR_RADAR_ALT As Double
    Public AIR_TIME As String

    'Control surfaces
    Public CTRL_Elevator_Control As Integer
    <FltCtrls(57, 278, 5, 49, "White", -16383, 16383, 0, "Yellow", False), _
     FltCtrls(187, 278, 5, 49, "White", -16383, 16383, 0, "Yellow", False)> _
    Public CTRL_Elevator_Position As Integer
    Public CTRL_Aileron_Control As Integer
    <FltCtrls(35, 214, 5, 49, "White", -16383, 16383, 0, "Yellow", True), _
     FltCtrls(211, 214, 5, 49, "White", -16383, 16383, 0, "Yellow", False)> _
    Public CTRL_Aileron_Position As Integer
    Public CTRL_Rudder_Control As Integer
    Public CTRL_Rudder_Position As Integer
    Public CTRL_Elevator_Trim_Control As Integer
    <FltCtrls(83, 310, 5, 49, "White", -16383, 16383, 0, "Yellow", False), _
     FltCtrls(159, 310, 5, 49, "White", -16383, 16383, 0, "Yellow", False)> _
    Public CTRL_Elevator_Trim_Position As Integer
    <FltCtrls(57, 123, 5, 24, "White", True, "white", False, "", 0, 32767, 0, "white", False, "Red")> _
    Public CTRL_Brake_Left_Position As Integer
    <FltCtrls(189, 123, 5, 24, "White", True, "white", False, "", 0, 32767, 0, "white", False, "Red")> _
    Public CTRL_Brake_Right_Position As Integer
    <FltCtrls(157, 6, "Red", "Parking brake", -1, False)> _
    Public CTRL_Brake_Parking As Boolean
    Public CTRL_Brake_Applied As Boolean
    Public CTRL_Spoiler_Arm As Boolean
    Public CTRL_Spoiler_Control As Integer
    <FltCtrls(73, 204, 5, 49, "White", 0, 16383, False)> _
    Public CTRL_Spoiler_Left_Position As Integer
    <FltCtrls(172, 204, 5, 49, "White", 0, 16383, False)> _
    Public CTRL_Spoiler_Right_Position As Integer
    ''' <summary>
    ''' Both fields come from the separate flap block read at &amp;H3BFA. CTRL_Flaps_Positions is
    ''' derived from CTRL_Flaps_Increment.
    ''' </summary>
    Public CTRL_Flaps_Increment As Integer
    Public CTRL_Flaps_Positions As Byte
    Public CTRL_Flaps_Control As Integer
    <FltCtrls(157, 22, "yellow", "Flaps to %v", 0, True)> _
    Public CTRL_Flaps_Control_Deg As Byte
    <FltCtrls(99, 190, 5, 49, "White", 0, 16383, False)> _
    Public CTRL_Flaps_Left_Position As Integer
    <FltCtrls(145, 190, 5, 49, "White", 0, 16383, False)> _
    Public CTRL_Flaps_Right_Position As Integer
    <FltCtrls(160, 38, "white", "Flaps left set %v", 0, True)> _
    Public CTRL_Flaps_Left_Pos_Deg As Byte
    <FltCtrls(160, 54, "white", "Flaps right set %v", 0, True)> _
    Public CTRL_Flaps_Right_Pos_Deg As Byte
    Public CTRL_Gear_Control As Integer
    <FltCtrls(122, 36, 5, 24, "White", True, "white", False, "", 0, 16383, 0, "white", True, "Green")> _
    Public CTRL_Gear_Nose_Position As Integer
    <FltCtrls(80, 102, 5, 24, "White", True, "white", False, "", 0, 16383, 0, "white", True, "Green")> _
    Public CTRL_Gear_Left_Position As Integer
    <FltCtrls(162, 101, 5, 24, "White", True, "white", False, "", 0, 16383, 0, "white", True, "Green")> _
    Public CTRL_Gear_Right_Position As Integer
#End Region

#Region "Properties"
    ''' <summary>
    ''' Loads the key bindings lazily from 737kbd.ini in the application folder. If the file is
    ''' missing, ReadKBDList returns Nothing, the cache stays empty, and the next access tries the
    ''' file again.
    ''' </summary>
    Public Shared ReadOnly Property CommandList() As KBDCommand()
        Get
            If cmdlist Is Nothing Then
                cmdlist = ReadKBDList(Application.StartupPath & "\737kbd.ini")
            End If
            Return cmdlist
        End Get
    End Property

    ''' <summary>
    ''' Treats a nonzero FSUIPC_Version as a live connection.
    ''' </summary>
    Public ReadOnly Property isConnected() As Boolean
        Get
            If fs.FSUIPC_Version <> 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Resizes the track buffer, keeping existing points, but only for sizes from 2000 to 20000.
    ''' Other values are ignored. If the stored count has reached the new size, InitTRK replaces the
    ''' buffer and clears it.
    ''' </summary>
    Public WriteOnly Property TrackBufferSize() As Integer
        Set(ByVal value As Integer)
            If TRK_Buf Is Nothing Then ReDim TRK_Buf(0) 'real size = value + 1
            If (TRK_Buf.Length + 1) <> value Then
                If value >= 2000 And value <= 20000 Then
                    ReDim Preserve TRK_Buf(value)
                    If TRK_Buf_Pos >= value Then InitTRK()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the array itself, so callers see it change as AddTRK writes. Only the first
    ''' TrackBufferPos entries hold points.
    ''' </summary>
    Public ReadOnly Property TrackBuffer() As PointF()
        Get
            Return TRK_Buf
        End Get
    End Property

    Public ReadOnly Property TrackBufferPos() As Integer
        Get
            Return TRK_Buf_Pos
        End Get
    End Property

    ''' <summary>
    ''' True starts a fresh empty buffer through InitTRK. False drops the buffer, so AddTRK will
    ''' allocate a new one on its next call.
    ''' </summary>
    Public WriteOnly Property TrackEnabled() As Boolean
        Set(ByVal value As Boolean)
            If value = True Then
                InitTRK()
            Else
                TRK_Buf = Nothing
            End If
        End Set
    End Property


#End Region

    ''' <summary>
    ''' NoFSUIPC = True builds an instance with no connection. Read, SendKey and Close then do
    ''' nothing, so the public fields keep their defaults.
    ''' </summary>
    Public Sub New(Optional ByVal NoFSUIPC As Boolean = False)
        If NoFSUIPC Then
            fs = Nothing
        Else
            fs = New FSUIPC
        End If
        ' ReDim with upper bound 8 gives nine slots. Read depends on Length - 1 = 8 when it scales
        ' 0..16383 across the detents, and on the last slot (40) as full travel.
        ReDim FlapPositions(8)
        FlapPositions(0) = 0
        FlapPositions(1) = 1
        FlapPositions(2) = 2
        FlapPositions(3) = 5
        FlapPositions(4) = 10
        FlapPositions(5) = 15
        FlapPositions(6) = 25
        FlapPositions(7) = 30
        FlapPositions(8) = 40
    End Sub

    ''' <summary>
    ''' Posts a key press or release to the window handle held by the connection. The key code goes
    ''' in wParam and lParam is 0.
    ''' </summary>
    Public Sub SendKey(ByVal Key As Byte, ByVal IsDn As Boolean)
        If fs Is Nothing Then Exit Sub
        Dim m As Integer = 0
        If IsDn Then
            ' &H100 and &H101 are the Win32 WM_KEYDOWN and WM_KEYUP message numbers.
            m = &H100 'keydn
        Else
            m = &H101 'keyup
        End If
        FSUIPC.SendMessage(fs.m_hWnd, m, Key, &H0)
    End Sub

    ''' <summary>
    ''' After this, fs is Nothing, so later Read and SendKey calls return at once.
    ''' </summary>
    Public Sub Close()
        If Not fs Is Nothing Then fs.FSUIPC_Close()
        fs = Nothing
    End Sub

    ''' <summary>
    ''' Refreshes every public data field from the simulator in a single batched request. Fields are
    ''' assigned in sequence, so if an exception is raised partway through, the earlier fields hold
    ''' new values and the later ones keep their old values.
    ''' </summary>
    Public Sub Read()
        ' Each block is named by its absolute start offset. Every decode call below passes the
        ' same start and an absolute offset, and the helpers subtract the two to get the array
        ' index. Each array is declared with an upper bound, so it has at least as many bytes as
        ' the length read into it.
        Dim ELDADEX_EICAS_Offset As Integer = &H6200
        Dim ELDADEX_EICASINFO_Arry(255) As Byte

        Dim ELDADEX_737_Settings_Offset As Integer = &HBB2
        Dim ELDADEX_737_Settings_Arry(511) As Byte

        Dim ELDADEX_Radios_Offset As Integer = &H2A0
        Dim ELDADEX_Radios_Arry(255) As Byte

        Dim Radio_Misc_Offset As Integer = &H834
        Dim Radio_Misc_Arry(255) As Byte

        Dim ELDADEX_Ident_Offset As Integer = &H3000
        Dim ELDADEX_Ident_Arry(511) As Byte

        Dim ELDADEX_ControlSurfaces_Offset As Integer = &H3300
        Dim ELDADEX_ControlSurfaces_Arry(2) As Byte

        Dim ELDADEX_SaitekFlaps_Offset As Integer = &H3BFA
        Dim ELDADEX_SaitekFlaps_Arry(6) As Byte

        Dim ELDADEX_Aircraft_Offset As Integer = &H560
        Dim ELDADEX_Aircraft_Arry(128) As Byte

        Dim ELDADEX_AirportITV_Offset As Integer = &H20
        Dim ELDADEX_AirportITV_Arry(4) As Byte


        ' Hold the four digit strings returned by GetValBCD. Each call replaces the array.
        Dim FRQS(3) As String
        Dim IDS(3) As String

        Dim result As Integer
        Dim Token_Airport, Token_Radios, Token_Aircraft, Token_RadioMisc, Token_Settings, Token_Ident, Token_Surfaces, Token_Saitek, Token_EICAS As Integer
        If fs IsNot Nothing Then
            Try
                ' FSUIPC_Read only queues a request and hands back a token. No data moves until
                ' FSUIPC_Process runs, so every FSUIPC_Get must come after it. The result code is
                ' overwritten by each call.
                fs.FSUIPC_Read(ELDADEX_737_Settings_Offset, 512, Token_Settings, result)
                fs.FSUIPC_Read(ELDADEX_EICAS_Offset, 256, Token_EICAS, result)
                fs.FSUIPC_Read(ELDADEX_Radios_Offset, 256, Token_Radios, result)
                fs.FSUIPC_Read(Radio_Misc_Offset, 256, Token_RadioMisc, result)
                fs.FSUIPC_Read(ELDADEX_Ident_Offset, 512, Token_Ident, result)
                fs.FSUIPC_Read(ELDADEX_ControlSurfaces_Offset, 2, Token_Surfaces, result)
                fs.FSUIPC_Read(ELDADEX_Aircraft_Offset, 128, Token_Aircraft, result)
                fs.FSUIPC_Read(ELDADEX_AirportITV_Offset, 4, Token_Airport, result)
                fs.FSUIPC_Read(ELDADEX_SaitekFlaps_Offset, 6, Token_Saitek, result)
                fs.FSUIPC_Process(result)
                ' Copies each queued block into its array by token. The lengths must match the
                ' lengths used in the reads above.
                fs.FSUIPC_Get(Token_Settings, 512, ELDADEX_737_Settings_Arry)
                fs.FSUIPC_Get(Token_EICAS, 256, ELDADEX_EICASINFO_Arry)
                fs.FSUIPC_Get(Token_Radios, 256, ELDADEX_Radios_Arry)
                fs.FSUIPC_Get(Token_RadioMisc, 256, Radio_Misc_Arry)
                fs.FSUIPC_Get(Token_Ident, 512, ELDADEX_Ident_Arry)
                fs.FSUIPC_Get(Token_Surfaces, 2, ELDADEX_ControlSurfaces_Arry)
                fs.FSUIPC_Get(Token_Aircraft, 128, ELDADEX_Aircraft_Arry)
                fs.FSUIPC_Get(Token_Airport, 4, ELDADEX_AirportITV_Arry)
                fs.FSUIPC_Get(Token_Saitek, 6, ELDADEX_SaitekFlaps_Arry)

                'Calculate the EFIS value for each button
                EFIS_STD_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25090, 1, 1) <> 0
                ' Example of a bit test: 25091 is &H6203, which is index 3 in the block starting
                ' at &H6200. Mask 4 makes GetVal return -1 when that bit is set and 0 otherwise,
                ' so "<> 0" gives the Boolean.
                EFIS_FPV_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25091, 1, 4) <> 0
                EFIS_MTRS_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25091, 1, 8) <> 0
                ' Switch positions take the whole byte with no mask, which is then read as the
                ' enum value.
                EFIS_VOR1_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25093, 1)
                EFIS_VOR2_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25094, 1)
                EFIS_CTR_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25095, 1)
                EFIS_CTR_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25096, 1, 1) <> 0
                EFIS_RNG_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25097, 1)
                EFIS_TFC_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25098, 1, 1) <> 0
                EFIS_TERR_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25099, 1, 1) <> 0
                EFIS_POS_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25099, 1, 2) <> 0
                EFIS_DATA_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25099, 1, 4) <> 0
                EFIS_ARPT_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25099, 1, 8) <> 0
                EFIS_WPT_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25099, 1, 16) <> 0
                EFIS_STA_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25099, 1, 32) <> 0
                EFIS_WXR_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25099, 1, 64) <> 0

                ' 3340 is &HD0C, index &H15A in the block starting at &HBB2. Bit 32 of that byte
                ' is the light switch.
                MCP_LIGHT_SW = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, 3340, 1, 32) <> 0
                ' 3150 is &HC4E, the same two bytes that RADIO_NAV1_OBS reads below. A value of
                ' 360 is shown as 0.
                MCP_COURSE_DISP = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, 3150, 2, 0)
                If MCP_COURSE_DISP = 360 Then MCP_COURSE_DISP = 0
                ' This value is overwritten at the next MCP_AT_SW assignment below by bit 64 of
                ' byte 25277, so only that later value survives Read.
                MCP_AT_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25116, 1) <> 0

                ' Byte 25277 and the two bytes after it pack one lamp per bit, so each line
                ' differs only in offset and mask.
                MCP_AP_CMD_A_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25277, 1, 1) <> 0
                MCP_AP_CMD_B_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25277, 1, 2) <> 0
                MCP_DISENGAGE_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25277, 1, 8) <> 0
                MCP_FD_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25277, 1, 16) <> 0
                MCP_AT_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25277, 1, 64) <> 0
                MCP_N1_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25277, 1, 128) <> 0
                MCP_SPD_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25278, 1, 1) <> 0
                MCP_LVL_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25278, 1, 2) <> 0
                MCP_VNAV_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25278, 1, 4) <> 0
                MCP_LNAV_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25278, 1, 8) <> 0
                MCP_VOR_LOC_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25278, 1, 16) <> 0
                MCP_APP_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25278, 1, 32) <> 0
                MCP_HDG_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25278, 1, 64) <> 0
                MCP_ALT_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25278, 1, 128) <> 0
                MCP_VS_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25279, 1, 1) <> 0
                MCP_CWS_A_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25279, 1, 2) <> 0
                MCP_CWS_B_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25279, 1, 4) <> 0

                MCP_CO_BTTN = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25119, 1) <> 0

                ' Unsigned two-byte little-endian values. For example, bytes 250 and 0 give 250.
                MCP_SPD_DISP = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25120, 2)
                MCP_HDG_DISP = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25132, 2)
                If MCP_HDG_DISP = 360 Then MCP_HDG_DISP = 0
                MCP_ALT_DISP = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25134, 2)
                ' Signed two-byte value. For example, bytes &H18 and &HFC give 64536, which has
                ' the high bit set, so the result is 64536 - 65536 = -1000.
                MCP_VS_DISP = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25136, 2, 0, True)

                ' When a bit of byte 25280 is clear, the matching display field is set to -31000.
                ' This runs after the 360-to-0 wraps above, so this value overrides them.
                If GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25280, 1, 1) = 0 Then MCP_COURSE_DISP = -31000
                If GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25280, 1, 2) = 0 Then MCP_SPD_DISP = -31000
                If GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25280, 1, 4) = 0 Then MCP_HDG_DISP = -31000
                If GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25280, 1, 8) = 0 Then MCP_VS_DISP = -31000
                If GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, 25280, 1, 16) = 0 Then MCP_ALT_DISP = -31000

                ' These offsets are written in hex, but they are absolute like the decimal ones:
                ' &H6256 - &H6200 is index &H56.
                MIP_SPD_REF_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, &H6256, 1)
                MIP_N1_SW = GetVal(ELDADEX_EICASINFO_Arry, ELDADEX_EICAS_Offset, &H620C, 1)

                ' Text fields are read up to the given length and stop early at the first zero
                ' byte.
                RADIO_VOR1_ID = GetValStr(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H3000, 6)
                RADIO_VOR1_NAME = GetValStr(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H3006, 25)
                ' Signed four-byte raw value times 90 / 10001750. For example, 5000875 gives 45.0.
                RADIO_VOR1_LAT = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H85C, 4, 0, True) * 90 / 10001750
                ' Signed four-byte raw value times 360 / 2^32. For example, 2^30 gives 90.0.
                RADIO_VOR1_LON = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H864, 4, 0, True) * 360 / (65536.0# * 65536.0#)
                RADIO_VOR1_ELEV = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H86C, 4, 0, True)   'in meters

                ' Needles are signed single bytes. For example, &HF6 (246) becomes 246 - 256 =
                ' -10.
                RADIO_NAV1_LOC_NEEDLE = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC48, 1, , True)
                RADIO_NAV1_GD_NEEDLE = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC49, 1, , True)
                RADIO_NAV1_BC_FLAG = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC4A, 1)
                RADIO_NAV1_TO_FROM_FLAG = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC4B, 1)
                RADIO_NAV1_GS_FLAG = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC4C, 1) <> 0
                ' A course of 360 is stored as 0, the same as the MCP course and heading.
                RADIO_NAV1_OBS = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC4E, 2)
                If RADIO_NAV1_OBS = 360 Then RADIO_NAV1_OBS = 0
                ' The two-byte value times 360 / 65536 is rounded when it is assigned to the
                ' Integer field. For example, 16384 gives 90.
                RADIO_NAV1_RADIAL = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC50, 2) * 360 / 65536.0#
                ' GetValBCD returns digits high byte first. For example, bytes &H50 and &H13 give
                ' {"1","3","5","0"}, and the leading "1" makes "113.50".
                FRQS = GetValBCD(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H350)
                RADIO_NAV1_FREQ = "1" & FRQS(0) & FRQS(1) & "." & FRQS(2) & FRQS(3)
                FRQS = GetValBCD(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H311E)
                RADIO_NAV1_SBY_FREQ = "1" & FRQS(0) & FRQS(1) & "." & FRQS(2) & FRQS(3)
                ' NAV1 and NAV2 selection share byte &H375 and use bits 1 and 2.
                RADIO_NAV1_SELECT = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H375, 1, &H1) <> 0

                RADIO_VOR2_ID = GetValStr(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H301F, 6)
                RADIO_VOR2_NAME = GetValStr(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H3025, 25)
                RADIO_VOR2_LAT = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H858, 4, 0, True) * 90 / 10001750
                RADIO_VOR2_LON = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H860, 4, 0, True) * 360 / (65536.0# * 65536.0#)
                RADIO_VOR2_ELEV = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H868, 4, 0, True)   'in meters

                RADIO_NAV2_LOC_NEEDLE = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC59, 1, , True)
                RADIO_NAV2_GD_NEEDLE = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC6E, 1, , True)
                RADIO_NAV2_BC_FLAG = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC5A, 1)
                RADIO_NAV2_TO_FROM_FLAG = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC5B, 1)
                RADIO_NAV2_GS_FLAG = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC6F, 1) <> 0
                RADIO_NAV2_OBS = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC5E, 2)
                If RADIO_NAV2_OBS = 360 Then RADIO_NAV2_OBS = 0
                ' 3168 is &HC60, written in decimal here.
                RADIO_NAV2_RADIAL = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, 3168, 2) * 360 / 65536.0#
                FRQS = GetValBCD(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H352)
                RADIO_NAV2_FREQ = "1" & FRQS(0) & FRQS(1) & "." & FRQS(2) & FRQS(3)
                FRQS = GetValBCD(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H3120)
                RADIO_NAV2_SBY_FREQ = "1" & FRQS(0) & FRQS(1) & "." & FRQS(2) & FRQS(3)
                RADIO_NAV2_SELECT = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H375, 1, &H2) <> 0

                ' The active COM1 frequency comes from the radios block, while the COM1 standby
                ' and both COM2 values come from the ident block.
                FRQS = GetValBCD(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H34E)
                RADIO_COM1_FREQ = "1" & FRQS(0) & FRQS(1) & "." & FRQS(2) & FRQS(3)
                FRQS = GetValBCD(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H311A)
                RADIO_COM1_SBY_FREQ = "1" & FRQS(0) & FRQS(1) & "." & FRQS(2) & FRQS(3)

                FRQS = GetValBCD(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H3118)
                RADIO_COM2_FREQ = "1" & FRQS(0) & FRQS(1) & "." & FRQS(2) & FRQS(3)
                FRQS = GetValBCD(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H311C)
                RADIO_COM2_SBY_FREQ = "1" & FRQS(0) & FRQS(1) & "." & FRQS(2) & FRQS(3)

                RADIO_ADF1_ID = GetValStr(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H303E, 6)
                RADIO_ADF1_NAME = GetValStr(ELDADEX_Ident_Arry, ELDADEX_Ident_Offset, &H3044, 25)
                RADIO_DME1_LAT = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H880, 4, 0, True) * 90 / 10001750
                RADIO_DME1_LON = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H884, 4, 0, True) * 360 / (65536.0# * 65536.0#)
                ' The DME elevation is two bytes, unlike the four-byte VOR elevations above.
                RADIO_DME1_ELEV = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H88A, 2, 0, True)   'in feet
                ' Distance and speed are taken as text of up to five characters, not decoded as
                ' numbers.
                RADIO_DME1_DIST = GetValStr(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC29, 5)
                RADIO_DME1_SPD = GetValStr(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC2E, 5)

                ' The ADF text is built from two BCD reads. For example, FRQS {"0","3","4","5"}
                ' and IDS {"0","1","0","5"} give IDS(1) & "345" & "." & IDS(3) = "1345.5".
                FRQS = GetValBCD(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H34C)
                IDS = GetValBCD(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H356)
                RADIO_ADF1_FREQ = IDS(1) & FRQS(1) & FRQS(2) & FRQS(3) & "." & IDS(3)
                RADIO_ADF2_ID = GetValStr(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2DC, 6)
                RADIO_ADF2_NAME = GetValStr(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2E2, 25)
                RADIO_DME2_LAT = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H834, 4, 0, True) * 90 / 10001750
                RADIO_DME2_LON = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H838, 4, 0, True) * 360 / (65536.0# * 65536.0#)
                RADIO_DME2_ELEV = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H83C, 2, 0, True)   'in feet

                RADIO_DME2_DIST = GetValStr(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC33, 5)
                RADIO_DME2_SPD = GetValStr(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC38, 5)
                FRQS = GetValBCD(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2D4)
                IDS = GetValBCD(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2D6)
                RADIO_ADF2_FREQ = IDS(1) & FRQS(1) & FRQS(2) & FRQS(3) & "." & IDS(3)

                ' Four BCD digits with no added prefix. For example, bytes &H00 and &H12 give
                ' "1200".
                FRQS = GetValBCD(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H354)
                RADIO_TCAS_SQUAWK = FRQS(0) & FRQS(1) & FRQS(2) & FRQS(3)

                ' Signed two-byte value times 360 / 65536, rounded into the Integer field. For
                ' example, -1820 gives -9.997, which is stored as -10.
                AIR_MAG_VAR = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2A0, 2, 0, True) * 360 / 65536.0#
                Dim LL As Long 'Temp variable to hold temp long data
                ' Eight-byte value scaled by 90 / (10001750 * 2^32) for latitude. Longitude below
                ' is scaled by 360 / 2^64, so 2^62 gives 90.
                LL = GetLongVal(ELDADEX_Aircraft_Arry, ELDADEX_Aircraft_Offset, &H560)
                AIR_LAT = LL * 90.0# / (10001750.0# * 65536.0# * 65536.0#)
                LL = GetLongVal(ELDADEX_Aircraft_Arry, ELDADEX_Aircraft_Offset, &H568)
                AIR_LON = LL * 360.0# / (65536.0# * 65536.0# * 65536.0# * 65536.0#)
                ' Altitude is a signed four-byte integer part at &H574 plus an unsigned four-byte
                ' fraction at &H570 divided by 2^32. For example, 100 and 2^31 give 100.5 m, which
                ' is about 329.72 ft.
                LL = GetVal(ELDADEX_Aircraft_Arry, ELDADEX_Aircraft_Offset, &H574, 4, 0, True)
                AIR_ALT = LL
                LL = GetVal(ELDADEX_Aircraft_Arry, ELDADEX_Aircraft_Offset, &H570, 4)
                AIR_ALT += LL / (65536.0# * 65536.0#)
                AIR_ALT_FT = AIR_ALT * 3.28084
                AIR_ALT = Math.Round(AIR_ALT, 2)
                AIR_ALT_FT = Math.Round(AIR_ALT_FT, 2)
                ' Pitch, bank and true heading are signed four-byte values times 360 / 2^32.
                LL = GetIntVal(ELDADEX_Aircraft_Arry, ELDADEX_Aircraft_Offset, &H578)
                AIR_PITCH = LL * 360 / (65536.0# * 65536.0#)
                LL = GetIntVal(ELDADEX_Aircraft_Arry, ELDADEX_Aircraft_Offset, &H57C)
                AIR_BANK = LL * 360 / (65536.0# * 65536.0#)
                LL = GetIntVal(ELDADEX_Aircraft_Arry, ELDADEX_Aircraft_Offset, &H580)
                AIR_HEADING_TRUE = LL * 360 / (65536.0# * 65536.0#)
                ' No wrap is applied, so a true heading of 5 with a variation of 10 gives -5.
                AIR_HEADING_MAG = AIR_HEADING_TRUE - AIR_MAG_VAR
                AIR_ZOOM_FACTOR = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2B2, 2) / 64.0#
                ' Raw value times 3600 / 65536 / 1852 gives knots. For example, 65536 * 1852 /
                ' 3600 (about 33715) gives about 1 knot.
                AIR_GROUD_SPEED = GetIntVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2B4) * 3600 / 65536.0# / 1852.0# 'in knots
                AIR_TAS = GetIntVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2B8) / 128.0# 'in knots
                AIR_IAS = GetIntVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2BC) / 128.0#    'In knots
                ' Raw value times 60 * 3.28084 / 256. For example, 256 gives about 196.85.
                AIR_VERT_SPEED = GetIntVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H2C8) * 60 * 3.28084 / 256.0#
                ' Raw value divided by 16. For example, 16211 gives 1013.1875 mb, and multiplying
                ' by 0.02953 gives about 29.92 in.
                AIR_ALTMETER_SET_MB = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H330, 2) / 16.0#
                AIR_ALTMETER_SET_IN = AIR_ALTMETER_SET_MB * 0.02953
                ' Only a value of exactly 1 counts as true for these status flags. Any other
                ' value, including 2, gives False.
                LL = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H366, 2)
                If LL = 1 Then AIR_ON_GROUD = True Else AIR_ON_GROUD = False

                LL = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H36C, 1)
                If LL = 1 Then AIR_ON_STALL = True Else AIR_ON_STALL = False

                LL = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H36D, 1)
                If LL = 1 Then AIR_ON_OVERSPEED = True Else AIR_ON_OVERSPEED = False

                LL = GetVal(Radio_Misc_Arry, Radio_Misc_Offset, &H840, 1)
                If LL = 1 Then AIR_ON_CRASH = True Else AIR_ON_CRASH = False

                AIR_TURN_BALL = GetVal(ELDADEX_Radios_Arry, ELDADEX_Radios_Offset, &H36E, 1, , True)

                'Calculate altitude above ground
                AIR_GROUND_ALT = GetIntVal(ELDADEX_AirportITV_Arry, ELDADEX_AirportITV_Offset, &H20) * 3.28084 / 256.0#
                ' Difference of two feet values. For example, 1500 ft aircraft altitude over 200
                ' ft ground gives 1300.
                AIR_RADAR_ALT = AIR_ALT_FT - AIR_GROUND_ALT

                ' Time is read as text of up to nine characters.
                AIR_TIME = GetValStr(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HC20, 9)

                'Control Surfaces
                CTRL_Elevator_Control = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBB2, 2, , True)
                ' The control-surface values sit at the start of the block at &HBB2, so the first
                ' one is index 0. Values through &HBC6 are signed two-byte values, and those from
                ' &HBCC on are four bytes wide.
                CTRL_Elevator_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBB4, 2, , True)
                CTRL_Aileron_Control = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBB6, 2, , True)
                CTRL_Aileron_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBB8, 2, , True)
                CTRL_Rudder_Control = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBBA, 2, , True)
                CTRL_Rudder_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBBC, 2, , True)
                CTRL_Elevator_Trim_Control = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBC0, 2, , True)
                CTRL_Elevator_Trim_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBC2, 2, , True)
                CTRL_Brake_Left_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBC4, 2, , True)
                CTRL_Brake_Right_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBC6, 2, , True)
                ' Any nonzero value counts as set, unlike the flags above that need exactly 1.
                LL = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBC8, 2)
                If LL = 0 Then CTRL_Brake_Parking = False Else CTRL_Brake_Parking = True
                LL = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBCA, 2) 'Only used on the 747
                If LL = 0 Then CTRL_Brake_Applied = False Else CTRL_Brake_Applied = True
                LL = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBCC, 4)
                If LL = 0 Then CTRL_Spoiler_Arm = False Else CTRL_Spoiler_Arm = True
                CTRL_Spoiler_Control = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBD0, 4, , True)
                CTRL_Spoiler_Left_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBD4, 4, , True)
                CTRL_Spoiler_Right_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBD8, 4, , True)
                CTRL_Flaps_Control = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBDC, 4, , True)
                ' Scales 0..16383 onto the nine detents. For example, 8192 / (16383 / 8) = 4.0002,
                ' which rounds to 4 and gives FlapPositions(4) = 10. A rounded index outside 0..8
                ' raises an exception, which the Catch below handles.
                CTRL_Flaps_Control_Deg = FlapPositions(Math.Round(CTRL_Flaps_Control / (16383.0# / (FlapPositions.Length - 1)), 0))
                CTRL_Flaps_Left_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBE0, 4, , True)
                CTRL_Flaps_Right_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBE4, 4, , True)
                ' Full travel of 16383 maps to the last detent, 40. For example, 8192 gives about
                ' 20.001, which is rounded into the Byte.
                CTRL_Flaps_Left_Pos_Deg = FlapPositions(FlapPositions.Length - 1) * CTRL_Flaps_Left_Position / 16383.0#
                CTRL_Flaps_Right_Pos_Deg = FlapPositions(FlapPositions.Length - 1) * CTRL_Flaps_Right_Position / 16383.0#

                CTRL_Gear_Control = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBE8, 4, , True)
                CTRL_Gear_Nose_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBEC, 4, , True)
                CTRL_Gear_Left_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBF0, 4, , True)
                CTRL_Gear_Right_Position = GetVal(ELDADEX_737_Settings_Arry, ELDADEX_737_Settings_Offset, &HBF4, 4, , True)

                'saitek setup
                CTRL_Flaps_Increment = GetVal(ELDADEX_SaitekFlaps_Arry, ELDADEX_SaitekFlaps_Offset, &H3BFA, 2)
                ' For example, an increment of 2047 gives 16383 / 2047 = 8.003, CByte gives 8, and
                ' adding 1 gives 9 positions. An increment of 0 gives infinity, so CByte raises an
                ' overflow that ends up in the Catch.
                CTRL_Flaps_Positions = CByte(16383.0# / CTRL_Flaps_Increment) + 1

            Catch ex As Exception
                ' Any decode or transfer error shows a message and stops the refresh. The fields
                ' assigned so far keep their new values.
                MsgBox("Can't read data from FSUIPC" & vbCrLf & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the bytes and sends them immediately, so each call is its own round trip. It uses fs
    ''' directly, so it needs an open connection.
    ''' </summary>
    Public Function WriteVal(ByVal Arry() As Byte, ByVal Offset As Integer)
        Dim size As Integer
        Dim result As Integer
        fs.FSUIPC_Write(Offset, Arry.Length, Arry, size, result)
        fs.FSUIPC_Process(result)
    End Function

    ''' <summary>
    ''' Same as the array overload, but passes an Integer value to the Integer overload of
    ''' FSUIPC_Write.
    ''' </summary>
    Public Function WriteVal(ByVal Value As Integer, ByVal Offset As Integer)
        Dim size As Integer
        Dim result As Integer
        fs.FSUIPC_Write(Offset, Value, size, result)
        fs.FSUIPC_Process(result)
    End Function

    ''' <summary>
    ''' Appends the current position from the last Read. It does nothing unless tracking is enabled
    ''' in AppSettings and the connection reports a version.
    ''' </summary>
    Public Sub AddTRK()
        If AppSettings.TRK_Enabled And isConnected Then
            ' When the count reaches TRK_Max_Buffer, the buffer is cleared and starts again at
            ' index 0 instead of overwriting the oldest points.
            If TRK_Buf Is Nothing Or TRK_Buf_Pos >= AppSettings.TRK_Max_Buffer Then InitTRK()
            ' Skips a 0,0 position only while the buffer is empty, so a position not yet read at
            ' load does not become the first point.
            If AIR_LAT = 0 And AIR_LON = 0 And TRK_Buf_Pos = 0 Then
                'don't do anything if our position isn't yet known on load
            Else
                ' Stores the position in minutes of arc. For example, latitude 51.5 becomes Y =
                ' 3090.
                TRK_Buf(TRK_Buf_Pos) = New PointF(AIR_LON * 60, AIR_LAT * 60)
                TRK_Buf_Pos += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends a text message and then the time value, each in its own write and process round trip,
    ''' with the text first.
    ''' </summary>
    Public Sub WriteMsg(ByVal Msg As String, ByVal Time As Integer)
        Dim MsgB As String
        Dim MsgA() As Byte
        Dim OS As Integer

        If Msg Is Nothing Then Exit Sub
        MsgB = Msg.Replace(vbCrLf, "  ")
        ' ReDim with upper bound Length gives one extra byte for the terminating zero. For
        ' example, "Hi" becomes 72, 105, 0.
        ReDim MsgA(MsgB.Length)
        For OS = 0 To MsgB.Length - 1
            ' Asc gives the ANSI code of each character, so text becomes one byte per character.
            MsgA(OS) = Asc(MsgB(OS))
        Next
        MsgA(MsgA.Length - 1) = 0
        WriteVal(MsgA, &H3380)
        WriteVal(Time, &H32FA)

    End Sub
    'Import key bindings and modifiers from the keyboard ini file
    Public Shared Function ReadKBDList(ByVal FileName As String) As KBDCommand()
        ' Returns an array indexed by command number, from 0 to 255. Unused slots keep default
        ' values. If the file does not exist, the function returns Nothing.
        Dim Buffer() As Byte
        Dim kdat(255) As KBDCommand
        Dim Ln As String
        Dim i As Long
        Dim indx As Integer
        Dim Offset(), tB() As String
        Dim OS As Integer, idx As Integer

        Ln = ""
        ReDim Buffer(30000)
        If System.IO.File.Exists(FileName) Then

            ' A null key name asks for every key name in the Keyboard section, separated by zero
            ' characters. The return value is the character count.
            i = GetPrivateProfileStringB("Keyboard", vbNullString, "", Buffer, 8192, FileName)

            If i > 0 Then
                ' Treats the buffer as two bytes per character. The OS += 1 inside the loop skips
                ' the high byte, so each pass consumes one character. Zero low bytes become "~" so
                ' the names can be split.
                For OS = 0 To i * 2 - 1
                    If Buffer(OS) = 0 Then Buffer(OS) = Asc("~")
                    Ln = Ln & ChrW(Buffer(OS) + 256 * Buffer(OS + 1))
                    OS += 1
                Next

                'Get the list of commands and ID's
                Offset = Ln.Split(New Char() {"~"})
                ' The list ends with a separator, so the last split element is empty and is
                ' skipped by stopping at Length - 2.
                For indx = 0 To Offset.Length - 2

                    ' Each key's value is expected to be "modifier,keycode,command". For example,
                    ' "2,65,12" fills slot 12 with modifier 2, key 65 and command 12.
                    Ln = Space(8192)
                    i = GetPrivateProfileString("Keyboard", Offset(indx), "", Ln, 8192, FileName)
                    If i > 0 Then
                        tB = Left(Ln, i).Split(New Char() {","})
                        ' CByte raises an error for text that is not a number from 0 to 255, and
                        ' nothing here catches it. If two keys share a command number, the later
                        ' key replaces the earlier one.
                        idx = CByte(tB(2).Trim)
                        kdat(idx).Name = Offset(indx)
                        kdat(idx).Modifier = CByte(tB(0).Trim)
                        kdat(idx).KeyCode = CByte(tB(1).Trim)
                        kdat(idx).Cmd = CByte(tB(2).Trim)
                    End If
                Next
            End If

            Return kdat
        End If
    End Function

#Region "Value Format Functions"
    ''' <summary>
    ''' Reads eight bytes at the index Offset - Start, in the machine's byte order.
    ''' </summary>
    Private Function GetLongVal(ByVal Arry() As Byte, ByVal Start As Integer, ByVal Offset As Integer) As Long
        Dim OS As Integer

        OS = Offset - Start
        Return BitConverter.ToInt64(Arry, OS)
    End Function

    ''' <summary>
    ''' Reads four signed bytes at the index Offset - Start and widens them to Long.
    ''' </summary>
    Private Function GetIntVal(ByVal Arry() As Byte, ByVal Start As Integer, ByVal Offset As Integer) As Long
        Dim OS As Integer

        OS = Offset - Start
        Return BitConverter.ToInt32(Arry, OS)
    End Function

    ''' <summary>
    ''' Little-endian unsigned read of Len bytes, optionally signed or reduced to one bit.
    ''' </summary>
    Private Function GetVal(ByVal Arry() As Byte, ByVal Start As Integer, ByVal Offset As Integer, Optional ByVal Len As Byte = 1, Optional ByVal BitAnd As Byte = 0, Optional ByVal Signed As Boolean = False) As Long
        Dim vl As Long = 0
        Dim OS As Integer, i As Integer, s As Long

        ' The minus 1 pairs with the loop starting at i = 1, so the first byte read is at Offset -
        ' Start, the same index GetIntVal uses.
        OS = Offset - Start - 1
        If BitAnd > 0 Then
            ' A mask always means a single unsigned byte, whatever Len and Signed were passed.
            Len = 1 'reset length to 1 and Signed to False
            Signed = False
        End If

        For i = 1 To Len
            ' Byte i has weight 256^(i-1). For example, bytes 2 and 1 give 2 + 256 = 258.
            vl += Arry(OS + i) * (256 ^ (i - 1))
        Next
        If BitAnd > 0 Then
            ' Masked results are -1 or 0 rather than the bit's value, so callers can test "<> 0"
            ' or "= 0".
            If (vl And BitAnd) > 0 Then vl = -1 Else vl = 0
        End If

        If Signed Then
            ' s is the sign bit of a Len-byte value. When that bit is set, subtracting 2s gives
            ' the two's complement value. For example, Len 1 and 200 give 200 - 256 = -56.
            s = 2 ^ (8 * Len - 1)
            If (vl And s) > 0 Then vl -= s * 2
        End If
        Return vl
    End Function

    ''' <summary>
    ''' Builds text one byte per character and stops at the first zero or after Len bytes. For
    ''' example, bytes 65, 66, 0 give "AB".
    ''' </summary>
    Private Function GetValStr(ByVal Arry() As Byte, ByVal Start As Integer, ByVal Offset As Integer, ByVal Len As Integer) As String
        Dim vl As String = ""
        Dim OS As Integer, i As Integer

        ' The minus 1 pairs with i starting at 1, as in GetVal.
        OS = Offset - Start - 1

        For i = 1 To Len
            If Arry(OS + i) = 0 Then
                Exit For
            End If
            vl = vl & Chr(Arry(OS + i))
        Next
        Return vl
    End Function

    ''' <summary>
    ''' Splits two BCD bytes into four digit strings, with the higher byte's digits first.
    ''' </summary>
    Private Function GetValBCD(ByVal Arry() As Byte, ByVal Start As Integer, ByVal Offset As Integer) As String()
        Dim Retrn(3) As String
        Dim OS As Integer
        Dim tv As String

        OS = Offset - Start - 1

        ' Hex of a BCD byte shows its two decimal digits, and a single digit such as "5" is padded
        ' to "05" so that Left and Right each yield one digit.
        tv = Hex(Arry(OS + 1))
        If tv.Length = 1 Then tv = "0" & tv
        Retrn(2) = Left(tv, 1)
        Retrn(3) = Right(tv, 1)
        ' The next byte up fills slots 0 and 1, so the returned order is high byte then low byte.
        tv = Hex(Arry(OS + 2))
        If tv.Length = 1 Then tv = "0" & tv
        Retrn(0) = Left(tv, 1)
        Retrn(1) = Right(tv, 1)
        Return Retrn
    End Function
#End Region

    ''' <summary>
    ''' Replaces the buffer with TRK_Max_Buffer + 1 empty points and starts counting again from 0.
    ''' </summary>
    Private Sub InitTRK()
        ReDim TRK_Buf(AppSettings.TRK_Max_Buffer)
        TRK_Buf_Pos = 0

    End Sub

End Class
