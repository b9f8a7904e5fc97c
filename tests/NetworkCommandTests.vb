Imports System.Diagnostics
Imports System.Net.Sockets

''' <summary>
''' Starts the network stand-in server on 127.0.0.1 with files written here, as the program's proxy.
''' </summary>
Public Class NetworkServerFixture
    Implements IDisposable

    ''' <summary>
    ''' A new random folder under the temp path, so each run writes its own files; Dispose deletes
    ''' it with everything in it.
    ''' </summary>
    Public Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Chosen free while the fixture is built and passed to the server; StartOnNetwork puts it into
    ''' the settings' port.
    ''' </summary>
    Public Port As Integer
    Private Server As Process

    ''' <summary>
    ''' Stores Text under a relative path built from a host and a request, such as
    ''' metar.ivao.test/metar.php?id=EDDF, creating the folders on the way.
    ''' </summary>
    Private Sub Put(ByVal Name As String, ByVal Text As String)
        Dim FileName As String = Path.Combine(Folder, Name)
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        File.WriteAllText(FileName, Text)
    End Sub

    ''' <summary>
    ''' Builds one colon-separated client record of 40 fields from index/value pairs; fields not
    ''' named stay empty, a later pair for the same index wins, and a colon follows the last field.
    ''' Client("0", "X", "3", "ATC") gives X, two empty fields, ATC and then 36 empty fields, 40
    ''' colons in all. An odd number of arguments or an index above 39 throws.
    ''' </summary>
    Private Function Client(ByVal ParamArray Fields() As String) As String
        Dim Line(39) As String
        For i As Integer = 0 To 39
            Line(i) = ""
        Next
        For i As Integer = 0 To Fields.Length - 1 Step 2
            Line(CInt(Fields(i))) = Fields(i + 1)
        Next
        Return String.Join(":", Line) & ":"
    End Function

    Public Sub New()
        ' The status file names where the client list and the METARs are fetched from; the hosts
        ' ending in .test exist only as folders here.
        Put("www.ivao.aero/whazzup/status.txt", "; IVAO" & vbLf & "url0=http://data.ivao.test/whazzup.txt" & vbLf & "metar0=http://metar.ivao.test/metar.php" & vbLf)
        ' One ATC and one pilot record; field 35 holds the ATIS with ^§ between its parts, which
        ' the ATIS command below returns as two lines.
        Put("data.ivao.test/whazzup.txt", "!GENERAL" & vbLf & "VERSION = 1" & vbLf & "!CLIENTS" & vbLf & _
            Client("0", "EDDF_TWR", "1", "1001", "2", "Tom Tower", "3", "ATC", "4", "119.900", "5", "50.03", "6", "8.57", "7", "0", "14", "EU1", "35", "Frankfurt Tower^§Information A", "37", "20261215110000", "38", "IvAc", "39", "1.0") & vbLf & _
            Client("0", "DLH123", "1", "2002", "2", "Pia Pilot", "3", "PILOT", "5", "50.5", "6", "8.6", "7", "35000", "8", "450", "9", "A320", "10", "450", "11", "EDDF", "12", "FL350", "13", "LEMD", "14", "EU2", "17", "2000", "21", "I", "28", "LEMG", "29", "none", "30", "ANEKI DCT", "37", "20261215100000", "38", "IvAp", "39", "2.0") & vbLf & _
            "!SERVERS" & vbLf & "EU1:127.0.0.1:Europe:EU1:1:" & vbLf)
        Put("metar.ivao.test/metar.php?id=EDDF", "EDDF 151250Z 25010KT 9999 FEW030 12/08 Q1013 NOSIG" & vbLf)
        ' An HTML weather page with an older report for EDDF, which METAR EDDF R expects back
        ' without the markup.
        Put("weather.noaa.gov/cgi-bin/mgetmetar.pl?cccc=EDDF", "<html><body><p><font face=""courier"" size = ""5"">" & vbLf & "EDDF 151220Z 24008KT CAVOK 11/07 Q1014" & vbLf & "</font></p></body></html>")
        Put("usa-s1.vatsim.net/data/status.txt", "url0=http://data.vatsim.test/vatsim-data.txt" & vbLf)
        ' The other network's list: two ATC stations, EGLL_TWR with a frequency of only one
        ' decimal.
        Put("data.vatsim.test/vatsim-data.txt", "!CLIENTS" & vbLf & Client("0", "KJFK_GND", "3", "ATC", "4", "121.900", "5", "40.6", "6", "-73.8") & vbLf & _
            Client("0", "EGLL_TWR", "3", "ATC", "4", "118.5", "5", "51.5", "6", "-0.5") & vbLf)
        ' Port 0 lets the system pick a free port; the listener is stopped at once so the server
        ' process can bind that port.
        Dim Probe As New TcpListener(Net.IPAddress.Loopback, 0)
        Probe.Start()
        Port = CType(Probe.LocalEndpoint, Net.IPEndPoint).Port
        Probe.Stop()
        Dim Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NetworkServer.exe")
        ' Port and folder are passed as arguments, the paths in quotes so that spaces survive.
        Server = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ " & Port & " """ & Folder & """") With {.UseShellExecute = False})
        ' Polls with a throwaway connection every 100 ms until the server accepts; after 20
        ' seconds the last SocketException is rethrown and the fixture fails.
        Dim Until As DateTime = Now.AddSeconds(20)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If Now > Until Then Throw
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ends the server before its folder is removed.
        Server.Kill()
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' xUnit builds one NetworkServerFixture for the whole class before its first test and disposes it
''' after the last, so every test here shares one server and port.
''' </summary>
Public Class NetworkCommandTests
    Implements IClassFixture(Of NetworkServerFixture)

    Private Fixture As NetworkServerFixture

    ''' <summary>
    ''' Runs before each test; NewMemory gives each one fresh simulator memory while the server
    ''' stays up.
    ''' </summary>
    Public Sub New(ByVal Fixture As NetworkServerFixture)
        Me.Fixture = Fixture
        NewMemory()
    End Sub

    ''' <summary>
    ''' The main form, with the Settings panel's proxy pointed at the stand-in server.
    ''' </summary>
    Private Function StartOnNetwork() As Form1
        Dim f As Form1 = StartForm()
        Dim Settings As New AppSettings
        Settings.Server = "127.0.0.1"
        Settings.Port = Fixture.Port
        Return f
    End Function

    <Fact>
    Public Sub MetarFromTheNetworkTheWeatherPageAndDecoded()
        Using f As Form1 = StartOnNetwork()
            Assert.Equal("METAR EDDF 151250Z 25010KT 9999 FEW030 12/08 Q1013 NOSIG", Console(f, "METAR EDDF I"))
            Assert.Equal("", Console(f, "METAR LFPG I"))
            ' R reads the weather page instead and yields the older 1220Z report.
            Assert.Equal("METAR EDDF 151220Z 24008KT CAVOK 11/07 Q1014", Console(f, "METAR EDDF R"))
            ' D EN appends a decoded text after a blank line; Issued on: 15. comes from the day 15
            ' in 151250Z.
            Dim Decoded As String = Console(f, "METAR EDDF I D EN")
            Assert.StartsWith("METAR EDDF 151250Z 25010KT 9999 FEW030 12/08 Q1013 NOSIG" & vbCrLf & vbCrLf, Decoded)
            Assert.Contains("METAR for airport: EDDF" & vbCrLf & "Issued on: 15.", Decoded)
        End Using
    End Sub

    <Fact>
    Public Sub AtcAtisAndUserInfo()
        Using f As Form1 = StartOnNetwork()
            ' Only ATC records are listed, as callsign and frequency, so the pilot DLH123 does not
            ' appear.
            Assert.Equal("EDDF_TWR 119.900", Console(f, "ATC EDDF"))
            Assert.Equal("No ATC found for LFPG...", Console(f, "ATC LFPG I"))
            Assert.Equal("Frankfurt Tower" & vbCrLf & "Information A", Console(f, "ATIS EDDF_TWR"))
            Dim Atc As String = Console(f, "UINFO EDDF_TWR")
            ' The first line joins fields 0, 1 and 2, the second the server from field 14 and the
            ' time from field 37.
            Assert.StartsWith("EDDF_TWR - 1001(Tom Tower)" & vbCrLf & "Connected to EU1 since 20261215110000", Atc)
            Assert.Contains("Frequency: 119.900 MHz", Atc)
            ' A pilot shows departure, destination and alternate from fields 11, 13 and 28 and the
            ' route from field 30, but no frequency line.
            Dim Pilot As String = Console(f, "UINFO DLH123")
            Assert.Contains("From: EDDF To: LEMD Alt Apt: LEMG", Pilot)
            Assert.Contains("Route: ANEKI DCT", Pilot)
            Assert.DoesNotContain("Frequency", Pilot)
            ' An unknown callsign gives an empty answer, not an error.
            Assert.Equal("", Console(f, "UINFO NOBODY"))
        End Using
    End Sub

    <Fact>
    Public Sub RangeAroundTheAircraftAndTheOtherNetwork()
        ' The aircraft at 50 N 8 E: the tower is 22 nm away, the pilot 38 nm.
        PokePosition(50, 8)
        Using f As Form1 = StartOnNetwork()
            ' One read gives the program the poked aircraft position before any range is measured.
            ReadOnce(f)
            Assert.Equal("RaNGe set to 30 nm", Console(f, "SET RNG 30"))
            ' A lists ATC only: the tower at 22.1 nm is inside 30 nm, while the pilot at 37.8 nm
            ' stays outside until the range is raised to 100.
            Assert.Equal("EDDF_TWR 22.1 nm", Console(f, "RNG A"))
            Assert.Equal("No ATC and/or Pilots found in range of 30 nm", Console(f, "RNG P"))
            Console(f, "SET RNG 100")
            Assert.Equal("DLH123 37.8 nm", Console(f, "RNG PILOT"))
            Assert.Equal("NETwork set to VATSIM", Console(f, "SET NET V"))
            Assert.Equal("KJFK_GND 121.900", Console(f, "ATC K"))
            Assert.Equal("EDDF_TWR 119.900", Console(f, "ATC EDDF I"))
        End Using
    End Sub

    <Fact>
    Public Sub TuneWritesTheStationFrequencyToCom1()
        Using f As Form1 = StartOnNetwork()
            ' COM1 takes the frequency in BCD without its leading 1, low byte first: 119.90
            ' becomes 0x1990, the bytes 90 and 19.
            Assert.Equal("COM1 -> 119.900 MHz", Console(f, "TUNE EDDF_TWR"))
            Assert.Equal(New Byte() {&H90, &H19}, Peek(&H34E, 2))
            Assert.Equal(1, Peek(&H38A, 1)(0))
            ' Once the link is started, the next reads show the written frequency in the radio
            ' data panel.
            f.bttn_Start.PerformClick()
            Pump(1500)
            Assert.Equal("119.90", DataValue(f.wpnl_RADIO_Data, "RADIO_COM1_FREQ"))
            ' A pilot record has no frequency, so nothing is tuned.
            Assert.Equal("No frequency for DLH123", Console(f, "TUNE DLH123"))
            ' A frequency given with one decimal.
            Assert.Equal("COM1 -> 118.5 MHz", Console(f, "TUNE EGLL_TWR V"))
            ' 118.5 is written as 118.50, the word 0x1850.
            Assert.Equal(New Byte() {&H50, &H18}, Peek(&H34E, 2))
        End Using
    End Sub

    <Fact>
    Public Sub MissingArgumentsGiveTheCommandsErrors()
        Using f As Form1 = StartOnNetwork()
            ' A three-letter code is rejected as a wrong code; the message for a missing code
            ' keeps its trailing space.
            Assert.Equal("ERROR - no airport code ", Console(f, "METAR"))
            Assert.Equal("ERROR - wrong airportcode", Console(f, "METAR EDF"))
            Assert.Equal("ERROR - no ATC prefix", Console(f, "ATC"))
            Assert.Equal("ERROR - no callsign", Console(f, "ATIS"))
            Assert.Equal("ERROR - no callsign", Console(f, "TUNE"))
            Assert.Equal("ERROR - no callsign", Console(f, "UINFO"))
        End Using
    End Sub
End Class
