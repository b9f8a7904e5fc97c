''' <summary>
''' Reads a network's status file, its data file of connected clients and its METAR service.
''' </summary>
Public Class VatsimIvaoInfo
    Public Enum SimNetwork
        IVAO
        VATSIM
    End Enum

    Public Structure UserData
        Dim callsign As String
        Dim vid As String
        Dim realname As String
        Dim clienttype As String
        Dim frequency As String
        Dim altitude As String
        Dim groundspeed As String
        Dim planned_aircraft As String
        Dim planned_tascruise As String
        Dim planned_depairport As String
        Dim planned_altitude As String
        Dim planned_destairport As String
        Dim server As String
        Dim transponder As String
        Dim planned_flighttype As String
        Dim planned_altairport As String
        Dim planned_remarks As String
        Dim planned_route As String
        Dim time_connected As String
        Dim client_software_name As String
        Dim client_software_version As String
    End Structure

    ''' <summary>
    ''' The fields of a client line in the data file's !CLIENTS section, in their order.
    ''' </summary>
    Private Shared ReadOnly Columns() As String = ("callsign:vid:realname:clienttype:frequency:latitude:longitude:altitude:groundspeed:" & _
        "planned_aircraft:planned_tascruise:planned_depairport:planned_altitude:planned_destairport:server:protrevision:rating:" & _
        "transponder:facilitytype:visualrange:planned_revision:planned_flighttype:planned_deptime:planned_actdeptime:" & _
        "planned_hrsenroute:planned_minenroute:planned_hrsfuel:planned_minfuel:planned_altairport:planned_remarks:planned_route:" & _
        "planned_depairport_lat:planned_depairport_lon:planned_destairport_lat:planned_destairport_lon:atis_message:" & _
        "time_last_atis_received:time_connected:client_software_name:client_software_version").Split(":"c)

    Private mStatusURL As String
    Private mDataURL As String = ""
    Private mMetarURL As String = ""
    Private Users As New List(Of String())

    Public Sub New(ByVal Network As SimNetwork, ByVal StatusURL As String)
        mStatusURL = StatusURL
    End Sub

    Private Shared Function Field(ByVal User() As String, ByVal Name As String) As String
        Return User(Array.IndexOf(Columns, Name))
    End Function

    ''' <summary>
    ''' Takes the first url0 (data file) and metar0 (METAR service) of the "key=value" lines.
    ''' </summary>
    Public Sub LoadStatus()
        For Each Ln As String In Web.OpenURL(mStatusURL, 0).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
            If Ln.StartsWith("url0=") And mDataURL = "" Then mDataURL = Ln.Substring(5).Trim
            If Ln.StartsWith("metar0=") And mMetarURL = "" Then mMetarURL = Ln.Substring(7).Trim
        Next
    End Sub

    Public Sub LoadUsers()
        Dim InClients As Boolean = False
        Users.Clear()
        If mDataURL = "" Then Exit Sub
        For Each Ln As String In Web.OpenURL(mDataURL, 0).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
            If Ln.StartsWith("!") Then InClients = Ln.StartsWith("!CLIENTS")
            Dim User() As String = Ln.Split(":"c)
            If InClients And User.Length >= Columns.Length And Not Ln.StartsWith(";") Then Users.Add(User)
        Next
    End Sub

    ''' <summary>
    ''' The ATC stations whose callsign starts with Prefix, each with its frequency when
    ''' ShowFrequency is set; Nothing when there is none.
    ''' </summary>
    Public Function GetATC(ByVal Prefix As String, ByVal ShowFrequency As Boolean) As String()
        Dim Lst As New List(Of String)
        For Each User As String() In Users
            If Field(User, "clienttype") = "ATC" And Field(User, "callsign").ToUpper.StartsWith(Prefix.ToUpper) Then
                Lst.Add(Field(User, "callsign") & If(ShowFrequency, " " & Field(User, "frequency"), ""))
            End If
        Next
        If Lst.Count = 0 Then Return Nothing
        Return Lst.ToArray
    End Function

    ''' <summary>
    ''' The client with this callsign, ignoring case; Nothing when there is none.
    ''' </summary>
    Private Function FindUser(ByVal Callsign As String) As String()
        For Each User As String() In Users
            If Field(User, "callsign").ToUpper = Callsign.ToUpper Then Return User
        Next
        Return Nothing
    End Function

    Public Function LoadAtis(ByVal Callsign As String) As String
        Dim User() As String = FindUser(Callsign)
        If User Is Nothing Then Return ""
        Return Field(User, "atis_message").Replace("^§", vbCrLf)
    End Function

    ''' <summary>
    ''' The service's report with the "METAR " head that MetarDecoder needs; "" when there is none.
    ''' </summary>
    Public Function LoadMetar(ByVal ICAO As String) As String
        If mMetarURL = "" Then Return ""
        Dim Report As String = Web.OpenURL(mMetarURL & "?id=" & ICAO, 0).Trim
        If Report = "" Then Return ""
        Return "METAR " & Report
    End Function

    ''' <summary>
    ''' The clients within Range nautical miles (great circle) of Lat, Lon: ATC for A or ATC, pilots
    ''' for P or PILOT, each with its distance when ShowDistance is set; Nothing when there is none.
    ''' </summary>
    Public Function GetRange(ByVal Kind As String, ByVal Range As Integer, ByVal Lat As Double, ByVal Lon As Double, ByVal ShowDistance As Boolean) As String()
        Dim ClientType As String
        Select Case Kind
            Case "A", "ATC" : ClientType = "ATC"
            Case "P", "PILOT" : ClientType = "PILOT"
            Case Else : Return Nothing
        End Select
        Dim Lst As New List(Of String)
        Dim ToRad As Double = Math.PI / 180
        For Each User As String() In Users
            If Field(User, "clienttype") = ClientType And IsNumeric(Field(User, "latitude")) And IsNumeric(Field(User, "longitude")) Then
                Dim uLat As Double = Val(Field(User, "latitude")) * ToRad
                Dim uLon As Double = Val(Field(User, "longitude")) * ToRad
                Dim Cosine As Double = Math.Sin(Lat * ToRad) * Math.Sin(uLat) + Math.Cos(Lat * ToRad) * Math.Cos(uLat) * Math.Cos(uLon - Lon * ToRad)
                ' One minute of arc of a great circle is one nautical mile.
                Dim Dist As Double = Math.Acos(Math.Max(-1, Math.Min(1, Cosine))) / ToRad * 60
                If Dist <= Range Then Lst.Add(Field(User, "callsign") & If(ShowDistance, " " & Math.Round(Dist, 1) & " nm", ""))
            End If
        Next
        If Lst.Count = 0 Then Return Nothing
        Return Lst.ToArray
    End Function

    Public Function GetATCFreq(ByVal Callsign As String) As String
        Dim User() As String = FindUser(Callsign)
        If User Is Nothing OrElse Field(User, "clienttype") <> "ATC" Then Return ""
        Return Field(User, "frequency")
    End Function

    Public Function GetUserInfo(ByVal Callsign As String) As UserData
        Dim Info As ValueType = New UserData
        Dim User() As String = FindUser(Callsign)
        If User IsNot Nothing Then
            For Each fi As Reflection.FieldInfo In GetType(UserData).GetFields
                fi.SetValue(Info, Field(User, fi.Name))
            Next
        End If
        Return Info
    End Function
End Class
