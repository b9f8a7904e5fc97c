Imports System.Runtime.InteropServices

Public Class ELDADEX_EFIS_MCP
    '-------------------------------------------------------------------------
    'FSUIPC Engine
    '-------------------------------------------------------------------------
    Private fs As FSUIPC
    '-------------------------------------------------------------------------
    'Declarations and Windows Ini functions
    '-------------------------------------------------------------------------
    Declare Auto Function GetPrivateProfileString Lib "kernel32.dll" (ByVal lpAppName As String, _
         ByVal lpKeyName As String, _
         ByVal lpDefault As String, _
         ByVal lpReturnedString As String, _
         ByVal nSize As Integer, _
         ByVal lpFileName As String) As Integer
    Declare Auto Function GetPrivateProfileStringB Lib "kernel32.dll" Alias "GetPrivateProfileStringW" (ByVal lpAppName As String, _
      ByVal lpKeyName As String, _
      ByVal lpDefault As String, _
      ByVal lpReturnedString() As Byte, _
      ByVal nSize As Integer, _
      ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' With NoFSUIPC True, fs stays Nothing, so Read and SendKey return at once. ReadVal, ReadEFIS,
    ''' ReadMCP and ReadOther do not check fs and need it set.
    ''' </summary>
    Public Sub New(Optional ByVal NoFSUIPC As Boolean = False)
        'Flag NoFSUIPC = True in the App Constructor if you want to allow
        'debug refresh from the IDE when the sub is triggered by keystrokes

        'Dont is you want to launch the app from within FS9 or FSX 
        'because FSUIPC conpain instance of the app local to the IPC 
        ' and clever enough to kill the previous instance
        If NoFSUIPC = True Then
            fs = Nothing
        Else
            'Instantiate the FSUIPC access
            fs = New FSUIPC()
        End If


    End Sub
    ''' <summary>
    ''' Sends one key transition to the window handle held by FSUIPC. A full press needs one call
    ''' with IsDn True followed by one with IsDn False. Without FSUIPC it does nothing.
    ''' </summary>
    Public Sub SendKey(ByVal Key As Byte, ByVal IsDn As Boolean)
        'Ignore if sent from a FormLoad/Shown event offline
        If fs Is Nothing Then Exit Sub
        If IsDn Then
            ' &H100 and &H101 are the Win32 WM_KEYDOWN and WM_KEYUP messages. Key is passed in
            ' wParam as the virtual key code, and lParam is 0.
            FSUIPC.SendMessage(fs.m_hWnd, &H100, Key, 0)
        Else
            FSUIPC.SendMessage(fs.m_hWnd, &H101, Key, 0)
        End If
    End Sub
    ''' <summary>
    ''' Clearing fs after closing turns later Read and SendKey calls into no-ops and lets Close be
    ''' called more than once.
    ''' </summary>
    Sub Close()
        'Dispose of the fsuipc instance to prevent any active threads
        'pending to be triggered by the About-To-Close ipc event
        If fs Is Nothing = False Then fs.FSUIPC_Close()
        fs = Nothing
    End Sub
    Sub Read()
        'FSUIPC protocol variables
        Dim dwResult As Integer
        Dim EFISArry(255) As Byte ' Read Array
        Dim EFISToken As Integer
        Dim MCPArry(255) As Byte ' Read Array
        Dim MCPToken As Integer
        ' The MCP block covers &HC4E to &HD4D and the EFIS block covers &H6200 to &H62FF. Every
        ' offset passed to GetVal below has to fall inside the block given with it.
        Dim MCPStart As Integer = &HC4E     'Common data
        Dim EFISStart As Integer = &H6200


        'Ignore if sent from a FormLoad/Shown event offline
        If fs Is Nothing Then Exit Sub
        'Clean up structures befor re-populating
        fs.FSUIPC_Read(MCPStart, 256, MCPToken, dwResult)
        fs.FSUIPC_Read(EFISStart, 256, EFISToken, dwResult)
        fs.FSUIPC_Process(dwResult)

        fs.FSUIPC_Get(MCPToken, 256, MCPArry)
        fs.FSUIPC_Get(EFISToken, 256, EFISArry)
        '--------------------------------------------
        'Copy output array values tp Peripheral class
        '---------------------------------------------
        EFIS_STD_BTTN = GetVal(EFISArry, EFISStart, &H6202, , &H1)
        EFIS_FPV_BTTN = GetVal(EFISArry, EFISStart, &H6203, , &H4)
        EFIS_MTRS_BTTN = GetVal(EFISArry, EFISStart, &H6203, , &H8)
        ' The raw byte goes straight into the enum, so a value outside 0 to 2 is kept as a number
        ' with no name.
        EFIS_VOR1_SW = GetVal(EFISArry, EFISStart, &H6205, 1)
        EFIS_VOR2_SW = GetVal(EFISArry, EFISStart, &H6206, 1)
        EFIS_CTR_SW = GetVal(EFISArry, EFISStart, &H6207, 1)
        EFIS_CTR_BTTN = GetVal(EFISArry, EFISStart, &H6208, , &H1)
        EFIS_RNG_SW = GetVal(EFISArry, EFISStart, &H6209, 1)
        EFIS_TFC_BTTN = GetVal(EFISArry, EFISStart, &H620A, , &H1)
        EFIS_TERR_BTTN = GetVal(EFISArry, EFISStart, &H620B, , &H1)
        EFIS_POS_BTTN = GetVal(EFISArry, EFISStart, &H620B, , &H2)
        EFIS_DATA_BTTN = GetVal(EFISArry, EFISStart, &H620B, , &H4)
        EFIS_ARPT_BTTN = GetVal(EFISArry, EFISStart, &H620B, , &H8)
        EFIS_WPT_BTTN = GetVal(EFISArry, EFISStart, &H620B, , &H10)
        EFIS_STA_BTTN = GetVal(EFISArry, EFISStart, &H620B, , &H20)
        EFIS_WXR_BTTN = GetVal(EFISArry, EFISStart, &H620B, , &H40)
        '--------------------------------------------
        'MIP
        '---------------------------------------------
        MCP_LIGHT_SW = GetVal(MCPArry, MCPStart, &HD0C, , &H20)
        MCP_COURSE_DISP = GetVal(MCPArry, MCPStart, &HC4E, 2)
        ' A course of 360 is shown as 0, which keeps the display in the range 0 to 359.
        If MCP_COURSE_DISP = 360 Then MCP_COURSE_DISP = 0
        MCP_AT_SW = GetVal(EFISArry, EFISStart, &H621C, 1)
        MCP_AP_CMD_A_BTTN = GetVal(EFISArry, EFISStart, &H62BD, , &H1)
        MCP_AP_CMD_B_BTTN = GetVal(EFISArry, EFISStart, &H62BD, , &H2)
        MCP_DISENGAGE_SW = GetVal(EFISArry, EFISStart, &H62BD, 1, &H8)
        MCP_FD_SW = GetVal(EFISArry, EFISStart, &H62BD, , &H10)
        MCP_AT_SW = GetVal(EFISArry, EFISStart, &H62BD, , &H40)
        MCP_N1_BTTN = GetVal(EFISArry, EFISStart, &H62BD, , &H80)
        MCP_SPD_BTTN = GetVal(EFISArry, EFISStart, &H62BE, , &H1)
        MCP_LVL_BTTN = GetVal(EFISArry, EFISStart, &H62BE, , &H2)
        MCP_VNAV_BTTN = GetVal(EFISArry, EFISStart, &H62BE, , &H4)
        MCP_LNAV_BTTN = GetVal(EFISArry, EFISStart, &H62BE, , &H8)
        MCP_VOR_LOC_BTTN = GetVal(EFISArry, EFISStart, &H62BE, , &H10)

        MCP_APP_BTTN = GetVal(EFISArry, EFISStart, &H62BE, , &H20)
        MCP_HDG_BTTN = GetVal(EFISArry, EFISStart, &H62BE, , &H40)
        MCP_ALT_BTTN = GetVal(EFISArry, EFISStart, &H62BE, , &H80)
        MCP_VS_BTTN = GetVal(EFISArry, EFISStart, &H62BF, , &H1)
        MCP_CWS_A_BTTN = GetVal(EFISArry, EFISStart, &H62BF, , &H2)
        MCP_CWS_B_BTTN = GetVal(EFISArry, EFISStart, &H62BF, , &H4)
        MCP_CO_BTTN = GetVal(EFISArry, EFISStart, &H621F, 1)
        MCP_SPD_DISP = GetVal(EFISArry, EFISStart, &H6220, 2)
        MCP_HDG_DISP = GetVal(EFISArry, EFISStart, &H622C, 2)
        ' A heading of 360 is shown as 0, the same as the course display.
        If MCP_HDG_DISP = 360 Then MCP_HDG_DISP = 0
        MCP_ALT_DISP = GetVal(EFISArry, EFISStart, &H622E, 2)
        ' V/S is a 16-bit two's-complement value, so descents come back negative.
        MCP_VS_DISP = GetVal(EFISArry, EFISStart, &H6230, 2, , True)
        '-----------------------------------
        'Led Status. Override value to bogus number if corresponding LED is off
        '-----------------------------------

        If GetVal(EFISArry, EFISStart, &H62C0, 1, &H1) = 0 Then MCP_COURSE_DISP = -31000
        If GetVal(EFISArry, EFISStart, &H62C0, 1, &H2) = 0 Then MCP_SPD_DISP = -31000
        If GetVal(EFISArry, EFISStart, &H62C0, 1, &H4) = 0 Then MCP_HDG_DISP = -31000
        If GetVal(EFISArry, EFISStart, &H62C0, 1, &H8) = 0 Then MCP_VS_DISP = -31000
        If GetVal(EFISArry, EFISStart, &H62C0, 1, &H10) = 0 Then MCP_ALT_DISP = -31000

        MIP_SPD_REF_SW = GetVal(EFISArry, EFISStart, &H6256, 1)
        MIP_N1_SW = GetVal(EFISArry, EFISStart, &H620C, 1)

    End Sub

    Private Function GetVal(ByVal Arry() As Byte, ByVal Start As Integer, ByVal Offset As Integer, _
                            Optional ByVal Len As Byte = 1, Optional ByVal BitAnd As Byte = 0, Optional ByVal Signed As Boolean = False) As Long
        'Local helper function referring the Global Fetch methods to simplify declaration and calls
        'Arry = if the FSUIPC .net object issuing the Read command
        'Start= FSUIPC access Ops Start. subtracted to Offset to normalize starting with zero
        'Offset = Familiar starting Offset value as appear in the SDK doc
        'Len = String size in bytes (1-8)
        'BitAnd = Optional mask to override the Len value ;use BitAnd=1 to get the first bit only
        'Signed = Optional value to transfer the sign if the converted value
        Dim retv As Long = 0
        ' This turns an absolute FSUIPC offset into an index within the block read from Start.
        ' Because the loop starts at 1, the first byte lands at Offset - Start. For example,
        ' &H620B read from &H6200 gives index 11. An offset more than 255 bytes past its Start
        ' makes the array index throw.
        Dim arOffset As Integer = Offset - Start - 1
        ' A mask always reads a single byte and turns off sign handling. In a single-line If, both
        ' statements after Then belong to the If.
        If BitAnd > 0 Then Len = 1 : Signed = False
        For i As Integer = 1 To Len
            ' The bytes are combined little-endian. For example, bytes 44 and 1 give 44 + 1*256 =
            ' 300.
            retv += (Arry(arOffset + i)) * (256 ^ (i - 1))
        Next
        'Overwrite retv as bollean if BitAnd value is > 0 
        If BitAnd > 0 Then
            ' True stored in a Long is -1, so masked reads return -1 or 0. Callers that test "= 0"
            ' or assign the result to a Boolean work with either value.
            If (retv And BitAnd) > 0 Then retv = True Else retv = False
        End If
        'Overwrite sign if teh Siged flag is passed at TRUE
        If Signed = True Then
            ' lenbit is the top bit of the value. For Len 2 it is 32768, so a raw 65036 has it set
            ' and becomes 65036 - 65536 = -500.
            Dim lenbit = 2 ^ (8 * Len - 1)
            If (retv And lenbit) > 0 Then retv = retv - lenbit * 2
        End If
        Return retv
    End Function
    ''' <summary>
    ''' Decodes the EFIS offsets one at a time through ReadVal. Each offset costs three round trips,
    ''' whereas Read fetches them all in one batch.
    ''' </summary>
    Private Sub ReadEFIS()

        Dim ReadByteArray As Byte
        Dim OutWordArray As Integer
        Dim OutDwordArray As Integer

        Const loffs = &H6202
        ReadVal(loffs, ReadByteArray, OutWordArray, OutDwordArray)
        ' This is True only when the whole byte equals 1. Read tests bit &H1 instead, so a byte
        ' with other bits set gives a different result here.
        EFIS_STD_BTTN = (ReadByteArray = 1)


        ReadVal(&H6203, ReadByteArray, OutWordArray, OutDwordArray)
        EFIS_FPV_BTTN = (ReadByteArray And &H4) > 0
        EFIS_MTRS_BTTN = (ReadByteArray And &H8) > 0

        ReadVal(&H6205, ReadByteArray, OutWordArray, OutDwordArray)
        EFIS_VOR1_SW = ReadByteArray
        ReadVal(&H6206, ReadByteArray, OutWordArray, OutDwordArray)
        EFIS_VOR2_SW = ReadByteArray
        ReadVal(&H6207, ReadByteArray, OutWordArray, OutDwordArray)
        EFIS_CTR_SW = ReadByteArray

        ReadVal(&H6208, ReadByteArray, OutWordArray, OutDwordArray)
        EFIS_CTR_BTTN = (ReadByteArray = 1)

        ReadVal(&H6209, ReadByteArray, OutWordArray, OutDwordArray)
        EFIS_RNG_SW = ReadByteArray

        ReadVal(&H620A, ReadByteArray, OutWordArray, OutDwordArray)
        EFIS_TFC_BTTN = (ReadByteArray = 1)

        ReadVal(&H620B, ReadByteArray, OutWordArray, OutDwordArray)
        EFIS_TERR_BTTN = (ReadByteArray And &H1) > 0
        EFIS_POS_BTTN = (ReadByteArray And &H2) > 0
        EFIS_DATA_BTTN = (ReadByteArray And &H4) > 0
        EFIS_ARPT_BTTN = (ReadByteArray And &H8) > 0
        EFIS_WPT_BTTN = (ReadByteArray And &H10) > 0
        EFIS_STA_BTTN = (ReadByteArray And &H20) > 0
        EFIS_WXR_BTTN = (ReadByteArray And &H40) > 0

    End Sub
    Private Sub ReadOther()

        Dim ReadByteArray As Byte
        Dim OutWordArray As Integer
        Dim OutDwordArray As Integer

        Const loffs = &H620C
        ReadVal(loffs, ReadByteArray, OutWordArray, OutDwordArray)
        MIP_N1_SW = ReadByteArray

    End Sub
    Private Sub ReadMCP()
        Dim ReadByteArray As Byte
        Dim OutWordArray As Integer
        Dim OutDwordArray As Integer

        Const IdxOffs = &H6256
        ReadVal(IdxOffs, ReadByteArray, OutWordArray, OutDwordArray)
        MIP_SPD_REF_SW = ReadByteArray

        ReadVal(&HD0C, ReadByteArray, OutWordArray, OutDwordArray)
        MCP_LIGHT_SW = (ReadByteArray And &H20) > 0

        ReadVal(&H621C, ReadByteArray, OutWordArray, OutDwordArray)
        MCP_AT_SW = (ReadByteArray = 1)

        ReadVal(&HC4E, ReadByteArray, OutWordArray, OutDwordArray)
        If OutWordArray = 360 Then OutWordArray = 0
        MCP_COURSE_DISP = OutWordArray

        ReadVal(&H62BD, ReadByteArray, OutWordArray, OutDwordArray)

        MCP_AP_CMD_A_BTTN = (ReadByteArray And &H1) > 0
        MCP_AP_CMD_B_BTTN = (ReadByteArray And &H2) > 0
        MCP_DISENGAGE_SW = (ReadByteArray And &H8) > 0
        MCP_FD_SW = (ReadByteArray And &H10) > 0
        MCP_AT_SW = (ReadByteArray And &H40) > 0
        MCP_N1_BTTN = (ReadByteArray And &H80) > 0

        ReadVal(&H6220, ReadByteArray, OutWordArray, OutDwordArray)
        MCP_SPD_DISP = OutWordArray


        ReadVal(&H622C, ReadByteArray, OutWordArray, OutDwordArray)
        If OutWordArray = 360 Then OutWordArray = 0
        MCP_HDG_DISP = OutWordArray

        ReadVal(&H622E, ReadByteArray, OutWordArray, OutDwordArray)
        MCP_ALT_DISP = OutWordArray

        ReadVal(&H6230, ReadByteArray, OutWordArray, OutDwordArray)
        MCP_VS_DISP = OutWordArray

        ReadVal(&H6245, ReadByteArray, OutWordArray, OutDwordArray)
        MCP_FD_SW = (ReadByteArray = 1)

    End Sub

    ''' <summary>
    ''' Reads the same offset three times, as 1, 2 and 4 bytes, each with its own Process round
    ''' trip, and returns all three views through the ByRef parameters. Callers pick the width they
    ''' need. fs must be set.
    ''' </summary>
    Private Function ReadVal(ByVal Offs As Integer, ByRef out8bit As Byte, _
          ByRef out16bit As Short, ByRef out32bit As Integer) As Boolean

        '-------------------------------------
        'FSUIPC protocol variables
        Dim dwResult As Integer, bytesRead As Integer
        'Declare media references for Assing digital readout
        'function results to outpuut parameters
        Dim ByteUnMedia As Byte
        Dim WordUnMedia As Short
        Dim DWordUnMedia As Integer
        Dim BooleanUnMedia As Boolean

        fs.FSUIPC_Read(Offs, 1, bytesRead, dwResult)
        fs.FSUIPC_Process(dwResult)
        fs.FSUIPC_Get(bytesRead, ByteUnMedia)

        fs.FSUIPC_Read(Offs, 2, bytesRead, dwResult)
        fs.FSUIPC_Process(dwResult)
        fs.FSUIPC_Get(bytesRead, WordUnMedia)

        fs.FSUIPC_Read(Offs, 4, bytesRead, dwResult)
        fs.FSUIPC_Process(dwResult)
        fs.FSUIPC_Get(bytesRead, DWordUnMedia)

        out8bit = ByteUnMedia
        out16bit = WordUnMedia
        out32bit = DWordUnMedia
        Return BooleanUnMedia

    End Function
    ''' <summary>
    ''' Returns 256 entries indexed by command number. Slots with no matching key keep default
    ''' values, with Name left as Nothing. If the file does not exist, the function returns Nothing.
    ''' </summary>
    Public Shared Function ReadKBDList(ByVal FileName As String) As KBDCommand()
        Dim lk(255) As KBDCommand
        Dim IniKeyLen As Long
        Dim VBuff As String = ""
        ' The 8192-character limit passed below needs 16384 bytes, which this 30001-byte buffer
        ' covers.
        Dim IniKeysByte(30000) As Byte

        If System.IO.File.Exists(FileName) = True Then
            Dim lb() As String
            Dim i As Integer

            Dim j As Integer
            Dim KeyCode As Integer

            'unconved to bytes, GetPrivateProfileStringA doesn't split the name=value 
            'pais into array items correctly if any Value length is grater than 50
            'as appear to happen with some ESP.LVARs 
            IniKeyLen = GetPrivateProfileStringB("Keyboard", vbNullString, "", IniKeysByte, 8192, FileName)
            ' With a null key name, the API returns every key name in the section, each
            ' NUL-terminated, and the count leaves out only the list's final NUL. For example,
            ' keys "A" and "B" give "A\0B\0\0" with a count of 4, so VBuff becomes "A~B~".
            If IniKeyLen > 0 Then
                ' Each UTF-16 character takes two bytes, so the byte count is twice the returned
                ' length, and stepping by 2 visits each low byte. Only low bytes are patched. A
                ' NUL terminator (0,0) becomes 126,0, which is "~", while ASCII names keep their 0
                ' high byte and convert unchanged. A key name that itself contains "~" would be
                ' split in two.
                For j = 0 To IniKeyLen * 2 - 1 Step 1 + 1
                    'If an ByteByte is empty, fill with a Char126 to allow conversion and
                    'preserving the Pair low-high sequance with array element number preservation
                    If IniKeysByte(j) = 0 Then IniKeysByte(j) = 126
                    'Convert the current ByteByte and the one peeked next into
                    'a WideCharacter using integer math
                    'Using & instead of + causes a Null between the 2 non-ASCII Chars
                    'i.e. for char (x,xx) ChrW(x+[256*[Chrw(KeyN[j]+KeyN[j+1])]])
                    VBuff &= ChrW((IniKeysByte(j) + (256 * IniKeysByte(j + 1))))
                Next
                'Split the KeysCommand Array by the (~127) terminator
                lb = VBuff.Split("~")

                'Parse each Key into KBDCmd Array
                For i = 0 To lb.Length - 2 Step +1
                    'Convert keys group back to string and split by KeyName
                    VBuff = Space(8192)
                    ' The loop stops one element short of the end because the trailing "~" leaves
                    ' an empty last element after Split.
                    IniKeyLen = GetPrivateProfileString("Keyboard", lb(i), "", VBuff, 8192, FileName)
                    If IniKeyLen > 0 Then
                        ' The API writes into the preallocated buffer and returns the character
                        ' count, so only that prefix holds the value.
                        Dim v As String = Left(VBuff, IniKeyLen)
                        ' Values have the form "Modifier,KeyCode,Cmd". A value with fewer than
                        ' three fields raises an index error, and a field that is not a number
                        ' from 0 to 255 makes CByte throw.
                        Dim lv() As String = v.Split(",")


                        KeyCode = CByte(lv(2).Trim)
                        ' The array is indexed by the third field, Cmd. Entries that share a
                        ' command number overwrite each other, so the last one read wins.
                        lk(KeyCode).Name = lb(i)
                        lk(KeyCode).Modifier = CByte(lv(0).Trim)
                        lk(KeyCode).KeyCode = CByte(lv(1).Trim)
                        lk(KeyCode).Cmd = CByte(lv(2).Trim)

                    End If
                Next

            End If
            Return lk

        End If

    End Function
    Private Structure LedInfoArry
        Public Bttn1 As Byte
        Public Bttn2 As Byte
        Public Bttn3 As Byte
        Public Displays As Byte
    End Structure
    ''' <summary>
    ''' Holds one keyboard mapping parsed from an INI value. Cmd is also its index in the array
    ''' returned by ReadKBDList.
    ''' </summary>
    Public Structure KBDCommand
        Public Cmd As Byte
        Public KeyCode As Byte
        Public Modifier As Byte
        Public Name As String
    End Structure
    Public Enum enum_EFIS_BARO_SW
        Inch = 0
        HPA = 1
    End Enum

    <VisualControlMouse("MINS", 3, 0, 35, 30, MouseSplitType.TopMinusBttnPlus, False, 59, 61, 58, 57)> _
    Public EFIS_MINS_SW As enum_EFIS_MINS_SW  ' offset ???
    Public Enum enum_EFIS_MINS_SW
        RADIO = 0
        BARO = 1
    End Enum

    Public EFIS_RST_BTTN As Boolean
    <VisualControlMouse("FPV", 41, 6, 16, 16, 67)> _
    Public EFIS_FPV_BTTN As Boolean
    <VisualControlMouse("MTRS", 67, 6, 16, 16, 68)> _
    Public EFIS_MTRS_BTTN As Boolean
    Public EFIS_STD_BTTN As Boolean ' offset 0x6202
    <VisualControlMouse("BARO", 84, 0, 32, 31, MouseSplitType.TopMinusBttnPlus, False, 64, 66, 63, 62)> _
    Public EFIS_BARO_SW As enum_EFIS_BARO_SW
    <AltBitmap(1, "vor_sw_vor", 2, 35)> _
    <VisualControlMouse("VOR1", 0, 28, 17, 32, MouseSplitType.MinusBttnPlus, True, 70, 0, 69, 0)> _
    <AltBitmap(2, "vor_sw_adf", 2, 35)> _
    Public EFIS_VOR1_SW As enum_EFIS_VOR_SW
    <AltBitmap(1, "ctr_sw_vor", 26, 35)> _
    <AltBitmap(2, "ctr_sw_map", 26, 35)> _
    <AltBitmap(0, "ctr_sw_app", 26, 35)> _
    <VisualControlMouse("CTR", 17, 34, 41, 26, MouseSplitType.MinusBttnPlus, False, 76, 78, 75, 0)> _
    Public EFIS_CTR_SW As enum_EFIS_CTR_SW ' offset 0x6207

    Public Enum enum_EFIS_CTR_SW
        APP = 0
        VOR = 1
        MAP = 2
        PLN = 3
    End Enum
    Public EFIS_CTR_BTTN As Boolean ' offset 0x6208
    <AltBitmap(6, "rng_sw_320", 64, 35)> _
    <AltBitmap(7, "rng_sw_640", 64, 35)> _
    <VisualControlMouse("RNG", 60, 33, 40, 27, MouseSplitType.MinusBttnPlus, False, 80, 82, 79, 0)> _
    <AltBitmap(1, "rng_sw_10", 64, 35)> _
    <AltBitmap(4, "rng_sw_80", 64, 35)> _
    <AltBitmap(5, "rng_sw_160", 64, 35)> _
    <AltBitmap(0, "rng_sw_5", 64, 35)> _
    <AltBitmap(3, "rng_sw_40", 64, 35)> _
    Public EFIS_RNG_SW As enum_EFIS_RNG_SW ' offset 0x6209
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
    Public EFIS_TFC_BTTN As Boolean  ' offset 0x620A
    <AltBitmap(2, "vor_sw_adf", 112, 35)> _
    <VisualControlMouse("VOR2", 108, 28, 17, 32, MouseSplitType.MinusBttnPlus, True, 73, 0, 72, 0)> _
    <AltBitmap(1, "vor_sw_vor", 112, 35)> _
    Public EFIS_VOR2_SW As enum_EFIS_VOR_SW ' offset 0x6206
    Public Enum enum_EFIS_VOR_SW
        Off = 0
        VOR = 1
        ADF = 2
    End Enum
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

    ''''''
    '    MIP
    ''''''
    <AltBitmap(255, "n1_sw_both", 10, 20)> _
    <AltBitmap(2, "n1_sw_2", 10, 30)> _
    <AltBitmap(1, "n1_sw_1", 10, 10)> _
    <VisualControlMouse("N1 SET", 610, 17, 34, 26, 0)> _
    Public MIP_N1_SW As enum_MIP_N1_SW ' Offset 0x620C
    Public Enum enum_MIP_N1_SW
        N1_Auto = 0
        N1_1 = 1
        N1_2 = 2
        ''' <summary>
        ''' 255 is a separate value, not a bit combination of 1 and 2.
        ''' </summary>
        N1_Both = 255
    End Enum

    <AltBitmap(5, "spd_sw_set", 10, 30)> _
    <VisualControlMouse("SPD REF", 657, 11, 43, 39, 0)> _
    <AltBitmap(3, "spd_sw_wt", 20, 30)> _
    <AltBitmap(2, "spd_sw_v2", 10, 20)> _
    <AltBitmap(1, "spd_sw_v1", 10, 20)> _
    <AltBitmap(4, "spd_sw_vref", 10, 30)> _
    Public MIP_SPD_REF_SW As enum_MCP_SPD_REF_SW  ' Offset 0x6256
    Public Enum enum_MCP_SPD_REF_SW
        SPD_Auto = 0
        SPD_V1 = 1
        SPD_VR = 2
        SPD_WT = 3
        SPD_VREF = 4
        SPD_SET = 5
    End Enum

    <AltBitmap(-1, "light_on", 0, 79)> _
    Public MCP_LIGHT_SW As Boolean  ' Offset 0xD0C Bitmask 0x20
    <VisualControlMouse("CRS SET", 153, 32, 28, 17, MouseSplitType.MinusPlus, False, &H22, 0, 33, 0)> _
    <LedDisp(3, 164, 11, False)> _
    Public MCP_COURSE_DISP As Integer    ' OFFSet 0xC4E
    <VisualControlMouse("AT", 214, 14, 21, 19, MouseSplitType.Bttn, False, 0, 4, 0, 0)> _
    <AltBitmap(0, "at_sw_off", 214, 14)> _
    Public MCP_AT_SW As Boolean  'Offst 0x621C
    <LedDisp(3, 269, 11, False)> _
    <VisualControlMouse("SPD SET", 266, 47, 22, 19, MouseSplitType.MinusPlus, False, &H26, 0, 37, 0)> _
    Public MCP_SPD_DISP As Integer    'Offst 0x6220
    <VisualControlMouse("VNAV", 307, 9, 20, 12, 9)> _
    <AltBitmap(-1, "bttn_on", 307, 9)> _
    Public MCP_VNAV_BTTN As Boolean  'Offst 0x62BE
    <LedDisp(3, 342, 11, False)> _
    <VisualControlMouse("HDG SET", 338, 31, 32, 22, MouseSplitType.MinusPlus, False, &H28, 0, 39, 0)> _
    Public MCP_HDG_DISP As Integer   'Offst 0x622C
    <VisualControlMouse("LNAV", 378, 9, 20, 12, 10)> _
    <AltBitmap(-1, "bttn_on", 378, 9)> _
    Public MCP_LNAV_BTTN As Boolean 'Offst 0x62BE
    <LedDisp(5, 405, 11, False)> _
    <VisualControlMouse("ALT SET", 414, 31, 29, 23, MouseSplitType.MinusPlus, False, &H24, 0, 35, 0)> _
    Public MCP_ALT_DISP As Long  'Offst 0x622E
    <VisualControlMouse("VS SET", 487, 33, 13, 37, MouseSplitType.MinusPlus, True, &H2A, 0, 41, 0)> _
    <LedDisp(4, 465, 11, True)> _
    Public MCP_VS_DISP As Integer    ' Offst 0x6230 WITH VS SIGN
    <VisualControlMouse("CMD A", 528, 12, 20, 12, 23)> _
    <AltBitmap(-1, "bttn_on", 530, 12)> _
    Public MCP_AP_CMD_A_BTTN As Boolean ' Offst 0x62BD

    <VisualControlMouse("CMD B", 563, 12, 20, 12, 24)> _
    <AltBitmap(-1, "bttn_on", 567, 12)> _
    Public MCP_AP_CMD_B_BTTN As Boolean  'offset 0x62BD
    <VisualControlMouse("C/O", 244, 35, 16, 16, 7)> _
    Public MCP_CO_BTTN As Boolean   'offset 0x621F

    <VisualControlMouse("SPD INTV", 290, 29, 25, 20, 55)> _
    Public MCP_SPD_INTV_BTTN As Boolean

    <AltBitmap(-1, "bttn_on", 378, 36)> _
    <VisualControlMouse("VOR LOC", 378, 36, 20, 12, 11)> _
    Public MCP_VOR_LOC_BTTN As Boolean  'Offst 0x62BE

    <VisualControlMouse("ALT INTV", 445, 28, 24, 21, 56)> _
    Public MCP_ALT_INTV_BTTN As Boolean
    <VisualControlMouse("CWS A", 528, 37, 20, 12, 25)> _
    <AltBitmap(-1, "bttn_on", 530, 37)> _
       Public MCP_CWS_A_BTTN As Boolean  'Offset 0x62BF Bitmask 0x2

    <VisualControlMouse("CWS B", 563, 37, 20, 12, 26)> _
       <AltBitmap(-1, "bttn_on", 567, 37)> _
    Public MCP_CWS_B_BTTN As Boolean  'Offset 0x62BF Bitmask 0x4

    <VisualControlMouse("FD", 181, 38, 18, 38, 27)> _
    <AltBitmap(0, "fd_sw_off", 181, 38)> _
    Public MCP_FD_SW As Boolean  'Offst 0x62BD Bitmask 0x10
    <VisualControlMouse("N1", 204, 60, 20, 12, 5)> _
    <AltBitmap(-1, "bttn_on", 204, 60)> _
    Public MCP_N1_BTTN As Boolean 'Offst 0x62BD Bitmask 0x80
    <VisualControlMouse("SPD", 229, 60, 20, 12, 6)> _
    <AltBitmap(-1, "bttn_on", 229, 60)> _
      Public MCP_SPD_BTTN As Boolean 'Offst 0x62BE Bitmask 0x01
    <VisualControlMouse("LVL CHNG", 304, 60, 20, 12, 8)> _
    <AltBitmap(-1, "bttn_on", 304, 60)> _
    Public MCP_LVL_BTTN As Boolean 'Offst 0x62BE Bitmask 0x2
    <AltBitmap(-1, "bttn_on", 344, 60)> _
    <VisualControlMouse("HDG", 344, 60, 20, 12, 13)> _
    Public MCP_HDG_BTTN As Boolean 'Offst 0x62BE Bitmask 0x40
    <AltBitmap(-1, "bttn_on", 378, 60)> _
    <VisualControlMouse("APP", 378, 60, 20, 12, 12)> _
    Public MCP_APP_BTTN As Boolean  'Offst 0x62BE Bitmask 0x20
    <AltBitmap(-1, "bttn_on", 419, 60)> _
    <VisualControlMouse("ALT HOLD", 419, 60, 20, 12, 14)> _
    Public MCP_ALT_BTTN As Boolean  'Offst 0x62BE Bitmask 0x80
    <AltBitmap(-1, "bttn_on", 443, 60)> _
    <VisualControlMouse("VS", 443, 60, 20, 12, 15)> _
    Public MCP_VS_BTTN As Boolean  'Offst 0x62BF Bitmask 0x01
    <AltBitmap(-1, "ap_disengage", 533, 65)> _
    <VisualControlMouse("AP DISENGAGE", 533, 65, 50, 16, 3)> _
    Public MCP_DISENGAGE_SW As Boolean  'Offst 0x62BD BitMask 8


End Class
