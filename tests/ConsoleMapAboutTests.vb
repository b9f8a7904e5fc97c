Imports System.Reflection

''' <summary>
''' Each test drives a real Form1 from StartForm and types or clicks as a user would. The tests
''' share the current directory, the stored settings and MetarDecoder.Language, which is why Helpers
''' turns off parallel test runs.
''' </summary>
Public Class ConsoleMapAboutTests
    <Fact>
    Public Sub ConsoleAnswersAndRemembersCommands()
        Using f As Form1 = StartForm()
            Dim Help As String = Console(f, "HELP")
            Assert.StartsWith("METAR [ICAOCode]", Help)
            ' The help text has ten non-empty lines, and its first one is the METAR entry.
            Assert.Equal(10, Help.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length)
            Assert.Equal("ELDADEX Monitor" & vbCrLf & " build " & Application.ProductVersion, Console(f, "STATUS"))
            Assert.Equal("NETwork set to IVAO", Console(f, "SET NET IVAO"))
            Assert.Equal("Wrong parameters for SET command", Console(f, "SET NET X"))
            ' The expected answer shows that a requested range of 0 is reported as 1 nm.
            Assert.Equal("RaNGe set to 1 nm", Console(f, "SET RNG 0"))
            ' Splitting with StringSplitOptions.None keeps a trailing empty entry, so an extra
            ' closing line break would change the count of 8.
            Dim Flaps() As String = Console(f, "FLAPS").Split(New String() {vbCrLf}, StringSplitOptions.None)
            Assert.Equal(8, Flaps.Length)
            Assert.Equal("Flaps 1 - 250 kt", Flaps(0))
            Assert.Equal("Flaps 10 - 210 kt", Flaps(3))
            Assert.Equal("Flaps 40 - 162 kt", Flaps(7))
            ' Only the first word is named in the message, upper-cased, so "fly now" is reported
            ' as "FLY".
            Assert.Equal("ERROR - Unknown command ""FLY"". Use HELP to list all commands", Console(f, "fly now"))
            Dim Cmd As WndPanelCommand = f.WndPanelCommand1
            ' Store keeps the typed command, and Mem_C puts it back into the box, even after the
            ' box was cleared.
            Cmd.tb_Cmd.Text = "ATC EDDF"
            Cmd.bttn_Store.PerformClick()
            Cmd.bttn_Mem_C.PerformClick()
            Cmd.tb_Cmd.Text = ""
            Cmd.bttn_Mem_C.PerformClick()
            Assert.Equal("ATC EDDF", Cmd.tb_Cmd.Text)
        End Using
        ' A second form recalls the same command, so the stored command outlives the first form.
        Using f As Form1 = StartForm()
            f.WndPanelCommand1.bttn_Mem_C.PerformClick()
            Assert.Equal("ATC EDDF", f.WndPanelCommand1.tb_Cmd.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MetarDecoderDecodesAReportInTheChosenLanguage()
        Dim Report As String = "METAR EDDF 151250Z 25010G25KT 4000 -RA BKN012 OVC030 08/06 Q1009 TEMPO 2000 "
        ' The language is shared by every decoder, so it is set before decoding.
        MetarDecoder.Language = "EN"
        Dim Text As String = New MetarDecoder(Report).DecodedMetar.ToString
        ' Worked through the report: 25010G25KT gives wind 10KT to 25KT from 250DEG, BKN012 gives
        ' broken at 1200 ft, and 08/06 gives temperature 8C and dew point 6C.
        Assert.Contains("Wind: 10KT to 25KT 250DEG" & vbCrLf & "Visibility: 4000m; " & vbCrLf & "Weather: Light Rain; Clouds: broken 1200ft; overcast 3000ft; " & vbCrLf & _
                        "QNH=1009hPa Temp: 8C Dew point: 6C", Text)
        Assert.Contains("Trend: temporary " & vbCrLf & "Visibility: 2000m; ", Text)
        ' Variable wind, runway visual range below 600 m rising to 1000 m, vertical visibility,
        ' runway states with unknown depth and braking, and a trend with a probability.
        Dim Fog As String = New MetarDecoder("METAR EDDF 151250Z VRB03KT 0800 R25/M0600V1000U FG VV002 08/06 Q1009 2529//95 252901// PROB30 TEMPO 2000 ").DecodedMetar.ToString
        ' R25/M0600V1000U gives runway 25 with less than 600 m varying to 1000 m, rising; VV002
        ' gives a vertical visibility of 200 ft.
        Assert.Contains("Wind: 3KT variable direction" & vbCrLf & "Visibility: 800m;  RWY25 - less than 600m to 1000m  raise; ", Fog)
        Assert.Contains("Clouds:  vert. visibility 200ft; ", Fog)
        Assert.Contains("Depth unknown; braking action good" & vbCrLf, Fog)
        Assert.Contains("Depth 1mm; braking action unknown" & vbCrLf, Fog)
        Assert.Contains("Trend: temporary Probability 30% " & vbCrLf, Fog)
        ' The folder is the test's own, so the LangDE.txt written there is the only language file
        ' the decoder finds once it becomes the current directory.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Dim Before As String = Environment.CurrentDirectory
        ' The line maps the label "Wind" to "Wind aus", with "~" between the two.
        File.WriteAllLines(Path.Combine(Folder, "LangDE.txt"), New String() {"Wind~Wind aus"})
        Environment.CurrentDirectory = Folder
        Try
            MetarDecoder.Language = "DE"
            Assert.Contains("Wind aus: 10KT to 25KT 250DEG", New MetarDecoder(Report).DecodedMetar.ToString)
        Finally
            Environment.CurrentDirectory = Before
            MetarDecoder.Language = "EN"
        End Try
    End Sub

    <Fact>
    Public Sub MapDrawsTheSiteInfoAndFollowsItsControls()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        ' A ground polygon of 40 points around 30 degrees from 0, 0, the last in the file.
        Using w As New BinaryWriter(File.Create(Path.Combine(Folder, "worldmap.dat")))
            ' The two leading integers stay as the file format has them. The 40 pairs step 9
            ' degrees round a full circle.
            w.Write(-1) : w.Write(1)
            For i As Integer = 0 To 39
                w.Write(CInt(30000000 * Math.Cos(i * Math.PI / 20))) : w.Write(CInt(30000000 * Math.Sin(i * Math.PI / 20)))
            Next
        End Using
        ' The region is a square with corners at plus and minus 5 degrees, and its header's 4
        ' matches the four point lines.
        File.WriteAllLines(Path.Combine(Folder, "fir.dat"), New String() {"TEST,4,-5,-5,5,5,0,0,0", "-5,-5", "-5,5", "5,5", "5,-5"})
        Dim Settings As New AppSettings
        Settings.SiteInfo_Directory = Folder
        ' The settings are stored before the form starts, so the form reads this folder.
        Settings.StoreSettings()
        Using f As Form1 = StartForm()
            Dim Map As WndPanelMap = f.WndPanelMap1
            Map.ShowMe()
            Map.SetBounds(0, 0, 300, 240)
            ' Pumping, refreshing and pumping again lets the paint finish, because Screenshot
            ' copies from the screen and not from the control.
            Pump(300)
            Map.pnl.Refresh()
            Pump(300)
            Dim Shot As Bitmap = Screenshot(Map.pnl)
            ' Ground 10 px from the centre, water 40 px from it, the region's outline 5 px from it.
            Assert.Equal(Color.LightGray.ToArgb, Shot.GetPixel(Shot.Width \ 2 + 10, Shot.Height \ 2 + 10).ToArgb)
            Assert.Equal(Color.LightBlue.ToArgb, Shot.GetPixel(Shot.Width \ 2 + 40, Shot.Height \ 2 + 40).ToArgb)
            Assert.Equal(Color.DarkGray.ToArgb, Shot.GetPixel(Shot.Width \ 2 + 5, Shot.Height \ 2).ToArgb)
            Dim X As Integer = Map.pnl.Width \ 2 + 10
            Dim Y As Integer = Map.pnl.Height \ 2 - 10
            Raise(Map.pnl, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, X, Y, 0))
            ' Y lies above the centre, so Y minus half the height is about -10, and the latitude
            ' comes out about +10 degrees.
            Assert.Equal("LAT: " & CSng(-60 * (Y - Map.pnl.Height / 2)) / 60 & ", LON: " & CSng(60 * (X - Map.pnl.Width / 2)) / 60 & " Center: 0, 0", Map.lbl_out.Text)
            ' A scale of 3000 halves the factor to 30 minutes, half a degree per pixel.
            Map.ud_Scale.Value = 3000
            Raise(Map.pnl, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, X, Y, 0))
            Assert.Equal("LAT: " & CSng(-30 * (Y - Map.pnl.Height / 2)) / 60 & ", LON: " & CSng(30 * (X - Map.pnl.Width / 2)) / 60 & " Center: 0, 0", Map.lbl_out.Text)
            Map.bttn_move_up.PerformClick()
            ' The centre moves up by a tenth of the panel height; a 240 px panel would give 24 px
            ' times 30 minutes, or 12 degrees.
            Assert.Equal("Center: " & Map.pnl.Height / 10 * 30 / 60 & ", 0", Map.lbl_out.Text)
            Map.bttn_move_center.PerformClick()
            Assert.Equal("Center: 0, 0", Map.lbl_out.Text)
            Map.ud_Density.Value = 50
            Map.pnl.Refresh()
            Pump(300)
            Shot = Screenshot(Map.pnl)
            ' With 40 points the ground polygon is now too small to draw.
            Assert.Equal(Color.LightBlue.ToArgb, Shot.GetPixel(Shot.Width \ 2 + 20, Shot.Height \ 2 + 20).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTitleBuildCopyrightAndDescription()
        Dim Texts As String = Nothing
        Using f As Form1 = StartForm()
            ' The About box is modal and PerformClick does not return until it closes, so the
            ' timer reads its labels and closes it.
            Dim Closer As Timer = DialogCloser(Function(About) TypeOf About Is AboutForm, _
                Sub(About) Texts = CType(About, AboutForm).lbl_App.Text & "|" & CType(About, AboutForm).lbl_Copyright.Text & "|" & CType(About, AboutForm).lbl_About.Text)
            f.bttn_About.PerformClick()
            Closer.Stop()
            Dim A As Assembly = GetType(Form1).Assembly
            ' The expected text is built from the assembly's own attributes, so the test follows
            ' any change to them.
            Assert.Equal("ELDADEX Monitor" & vbCrLf & " build " & Application.ProductVersion & "|" & _
                         CType(Attribute.GetCustomAttribute(A, GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute).Copyright & "|" & _
                         CType(Attribute.GetCustomAttribute(A, GetType(AssemblyDescriptionAttribute)), AssemblyDescriptionAttribute).Description, Texts)
        End Using
    End Sub
End Class
