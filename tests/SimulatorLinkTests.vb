''' <summary>
''' Checks how the program reads the simulator's memory and writes to it, every test starting from
''' fresh memory that the constructor, run by xUnit before each test, seeds with known EFIS, MCP,
''' radio and flap values. Some tests read through the form's Start button and the panels that show
''' the data, and one calls ELDADEX_Data.Read directly to check the decoding. Others click panel
''' pictures and check the bytes written back and the status bar text. The rest capture the key
''' messages written to the console, draw the connection icon, fill the track buffer and draw bars.
''' </summary>
Public Class SimulatorLinkTests
    Public Sub New()
        NewMemory()
        ' EFIS: centre switch MAP, FPV on; MCP: course 90, speed 250, heading 360, altitude 12000,
        ' V/S 65036 (-500), all lights on but speed's.
        Poke(&H6207, 2)
        Poke(&H6203, 4)
        Poke(&HC4E, 90, 0)
        Poke(&H6220, 250, 0)
        ' Values are little-endian: 0x0168 is 360, 0x2EE0 is 12000, and 0xFE0C is 65036, which as
        ' a signed 16-bit number is -500.
        Poke(&H622C, &H68, 1)
        Poke(&H622E, &HE0, &H2E)
        Poke(&H6230, &H0C, &HFE)
        ' 29: the bits 1, 4, 8 and 16 set, the bit 2 clear.
        Poke(&H62C0, 1 Or 4 Or 8 Or 16)
        ' COM1 123.45, COM1 standby 118.00, flap lever at 8192.
        Poke(&H34E, &H45, &H23)
        Poke(&H311A, 0, &H18)
        ' The flap lever as a 32-bit little-endian value, 0x2000, which is 8192.
        Poke(&HBDC, 0, &H20, 0, 0)
    End Sub

    ''' <summary>
    ''' Counts the pixels in the 25 by 9 block starting at X, Y, both ends included, that differ
    ''' from DimGray, so a figure drawn there gives a positive count and an untouched block gives 0.
    ''' </summary>
    Private Function Pixels(ByVal Img As Bitmap, ByVal X As Integer, ByVal Y As Integer) As Integer
        Dim Count As Integer = 0
        For i As Integer = X To X + 24
            For j As Integer = Y To Y + 8
                If Img.GetPixel(i, j).ToArgb <> Color.DimGray.ToArgb Then Count += 1
            Next
        Next
        Return Count
    End Function

    <Fact>
    Public Sub ReadingShowsAndDrawsTheSimulatorData()
        Using f As Form1 = StartForm()
            f.wpnl_EFIS_Data.ShowMe()
            f.wpnl_MCP_Data.ShowMe()
            ' Start begins the timed reading, and Pump lets its ticks run so that the data panels
            ' fill.
            f.bttn_Start.PerformClick()
            Pump(1500)
            Assert.Equal("123.45", DataValue(f.wpnl_RADIO_Data, "RADIO_COM1_FREQ"))
            Assert.Equal("MAP", DataValue(f.wpnl_EFIS_Data, "EFIS_CTR_SW"))
            Assert.Equal("-500", DataValue(f.wpnl_MCP_Data, "MCP_VS_DISP"))
            Dim Img As Bitmap = f.wpnl_MCP_Panel.PanelImage
            Assert.True(Pixels(Img, 212, 11) > 0, "heading display drawn")
            ' The block at 139, 11 is expected untouched.
            Assert.Equal(0, Pixels(Img, 139, 11))
            ' The next tick's picture replaces this one, which is released.
            Pump(1000)
            Assert.NotSame(Img, f.wpnl_MCP_Panel.PanelImage)
            ' A disposed Bitmap throws ArgumentException when its size is read, which shows the
            ' old picture was released.
            Assert.ThrowsAny(Of ArgumentException)(Function() Img.Width)
            ' After Stop no more reads happen, so the new COM1 value 121.50 never reaches the
            ' panel.
            f.bttn_Stop.PerformClick()
            Poke(&H34E, &H50, &H21)
            Pump(1500)
            Assert.Equal("123.45", DataValue(f.wpnl_RADIO_Data, "RADIO_COM1_FREQ"))
        End Using
    End Sub

    <Fact>
    Public Sub ReadDecodesSignedBcdMaskedDarkAndFlapValues()
        ' NAV2 FROM with its glideslope alive, the ball 56 left, VOR1 at 100 m and VOR2 at 90 E, 200 m.
        Poke(&HC5B, 2)
        Poke(&HC6F, 1)
        ' 200 as a signed byte is -56, the ball's expected value.
        Poke(&H36E, 200)
        Poke(&H86C, 100, 0, 0, 0)
        ' Only the top byte of the 32-bit longitude is set, 0x40000000, which is expected to read
        ' as 90.
        Poke(&H860, 0, 0, 0, &H40)
        Poke(&H868, 200, 0, 0, 0)
        Dim PM As New ELDADEX_Data
        PM.Read()
        Assert.Equal(ELDADEX_Data.enum_RADIO_NAV_TO_FROM_FLAG.NAV_FROM, PM.RADIO_NAV2_TO_FROM_FLAG)
        Assert.True(PM.RADIO_NAV2_GS_FLAG)
        Assert.Equal(-56, PM.AIR_TURN_BALL)
        Assert.False(PM.AIR_ON_OVERSPEED)
        Assert.Equal(100, PM.RADIO_VOR1_ELEV)
        Assert.Equal(90, PM.RADIO_VOR2_LON)
        Assert.Equal(200, PM.RADIO_VOR2_ELEV)
        Assert.Equal(-500, PM.MCP_VS_DISP)
        ' Heading 360 from the constructor is expected to read as 0.
        Assert.Equal(0, PM.MCP_HDG_DISP)
        Assert.Equal(12000, PM.MCP_ALT_DISP)
        Assert.Equal("123.45", PM.RADIO_COM1_FREQ)
        Assert.True(PM.EFIS_FPV_BTTN)
        Assert.False(PM.EFIS_MTRS_BTTN)
        ' The speed poked is 250, but with its light bit the one left clear it reads as -31000.
        Assert.Equal(-31000, PM.MCP_SPD_DISP)
        ' The lever at 8192 is expected as 10 for the control degrees and 9 positions.
        Assert.Equal(CByte(10), PM.CTRL_Flaps_Control_Deg)
        Assert.Equal(CByte(9), PM.CTRL_Flaps_Positions)
    End Sub

    <Fact>
    Public Sub KeyControlSendsItsKeyWithModifiers()
        Dim Sent As New StringWriter
        Dim Before As TextWriter = System.Console.Out
        Using f As Form1 = StartForm()
            ' The key sending is captured from standard output only around the click; Finally
            ' restores the old writer even if the click throws.
            System.Console.SetOut(Sent)
            Try
                Click(f.wpnl_EFIS_Panel.pic, 49, 14)
            Finally
                System.Console.SetOut(Before)
            End Try
            ' EFIS_FPV=6,87,67 in 737kbd.ini: Shift and Ctrl around key 87.
            Assert.Equal("SendMessage 256 16 0|SendMessage 256 17 0|SendMessage 256 87 0|SendMessage 257 87 0|SendMessage 257 16 0|SendMessage 257 17 0|", _
                         Sent.ToString.Replace(vbCrLf, "|").Replace(vbLf, "|"))
            Assert.Contains("Key Command Sent: #67 - EFIS_FPV", f.sbar.Panels(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub FrequencyAndSwitchClicksWriteTheirOffsets()
        Using f As Form1 = StartForm()
            ' The clicks compute from the last values read, so a read comes first and again after
            ' every poke.
            ReadOnce(f)
            ' Plus half of COM1 SBY FREQ: 118.000 + 25 kHz is written as 118.02.
            Click(f.wpnl_RADIO_Panel.pic, 123, 38)
            ' 118.025 keeps only two decimals in BCD: 0x1802.
            Assert.Equal(New Byte() {&H2, &H18}, Peek(&H311A, 2))
            Assert.Equal(1, Peek(&H38A, 1)(0))
            Assert.Contains("FSUIPC Command Sent: 0x311A - 1802 (COM1 SBY FREQ)", f.sbar.Panels(2).Text)
            ' Minus half steps back down.
            Poke(&H311A, &H2, &H18)
            ReadOnce(f)
            Click(f.wpnl_RADIO_Panel.pic, 100, 38)
            Assert.Equal(New Byte() {&H0, &H18}, Peek(&H311A, 2))
            Click(f.wpnl_RADIO_Panel.pic, 70, 86)
            ' The NAV1 switch click sets the byte to 2 and names it in the status bar.
            Assert.Equal(2, Peek(&H3123, 1)(0))
            Assert.Contains("0x3123 - 2(NAV1 SWITCH)", f.sbar.Panels(2).Text)
            ' NAV1 SBY 108.00 plus 50 kHz keeps its leading zero: 108.05.
            Poke(&H311E, 0, &H8)
            ReadOnce(f)
            Click(f.wpnl_RADIO_Panel.pic, 120, 100)
            ' 0x0805 keeps the 0 before the 8, giving 108.05.
            Assert.Equal(New Byte() {&H5, &H8}, Peek(&H311E, 2))
        End Using
    End Sub

    <Fact>
    Public Sub StatusBarShowsTheConnection()
        Using f As Form1 = StartForm()
            Dim Icon As New Bitmap(60, 20)
            Using g As Graphics = Graphics.FromImage(Icon)
                ' Draws the Connected panel into a 60 by 20 bitmap; the pixel at 5, 5 is Lime
                ' while the file named by Memory exists and Red once it is deleted.
                Raise(f.sbar, "OnDrawItem", New StatusBarDrawItemEventArgs(g, f.Font, New Rectangle(0, 0, 60, 20), 0, DrawItemState.None, f.sbpnl_Connected))
                Assert.Equal(Color.Lime.ToArgb, Icon.GetPixel(5, 5).ToArgb)
                File.Delete(Memory)
                Raise(f.sbar, "OnDrawItem", New StatusBarDrawItemEventArgs(g, f.Font, New Rectangle(0, 0, 60, 20), 0, DrawItemState.None, f.sbpnl_Connected))
                Assert.Equal(Color.Red.ToArgb, Icon.GetPixel(5, 5).ToArgb)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TrackingAddsThePositionsForTheMap()
        PokePosition(50, 8)
        Dim Settings As New AppSettings
        Using f As Form1 = StartForm()
            Try
                ' Storing tracking as on is what enables TimerTrack on the open form.
                Settings.Tracking_Enabled = True
                Settings.StoreSettings()
                Assert.True(f.TimerTrack.Enabled)
                f.bttn_Start.PerformClick()
                Pump(1500)
                ' The tick is raised by hand, so a position is added right after the read rather
                ' than on the timer's interval.
                Raise(f.TimerTrack, "OnTick", EventArgs.Empty)
                Dim PM As ELDADEX_Data = f.WndPanelMap1.ELDADEX
                Assert.Equal(1, PM.TrackBufferPos)
                ' Each stored point is 60 times the position, 8 E giving 480 and 50 N giving 3000,
                ' compared to one decimal place.
                Assert.Equal(480, PM.TrackBuffer(0).X, 1)
                Assert.Equal(3000, PM.TrackBuffer(0).Y, 1)
                ' A second position a degree south, and the map draws the track between them.
                PokePosition(49, 8)
                Pump(1500)
                Raise(f.TimerTrack, "OnTick", EventArgs.Empty)
                Assert.Equal(2, PM.TrackBufferPos)
                f.WndPanelMap1.ShowMe()
                ' The map panel is sized and centred before the screenshot, whose middle pixel is
                ' expected to be Crimson.
                f.WndPanelMap1.SetBounds(0, 0, 300, 240)
                f.WndPanelMap1.bttn_move_center.PerformClick()
                Pump(300)
                Dim Shot As Bitmap = Screenshot(f.WndPanelMap1.pnl)
                Assert.Equal(Color.Crimson.ToArgb, Shot.GetPixel(Shot.Width \ 2, Shot.Height \ 2).ToArgb)
            Finally
                ' Tracking is stored as off again so that later forms do not start the timer.
                Settings.Tracking_Enabled = False
                Settings.StoreSettings()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BarsDrawFromTheirBaseline()
        Using Img As New Bitmap(10, 30), g As Graphics = Graphics.FromImage(Img)
            ' A bar 20 high for the range 0 to 10: the value 5 fills 10 pixels above the baseline.
            Dim Bar As New FltCtrls(0, 0, 5, 20, "White", 0, 10)
            ' Half of the range fills 10 of the 20 rows, rows 10 to 19, so row 15 is white and row
            ' 5 is not.
            Bar.Draw(g, 5)
            Assert.Equal(Color.White.ToArgb, Img.GetPixel(2, 15).ToArgb)
            Assert.NotEqual(Color.White.ToArgb, Img.GetPixel(2, 5).ToArgb)
            ' An unfilled first bar and a filled red second bar of 8.
            Dim Two As New FltCtrls(0, 0, 5, 20, "White", False, "Red", True, "Second", 0, 10, 0, "Blue")
            ' 8 of 10 fills 16 rows, rows 4 to 19, so row 8 is red.
            Two.Draw(g, 5, 8)
            Assert.Equal(Color.Red.ToArgb, Img.GetPixel(2, 8).ToArgb)
        End Using
    End Sub
End Class
