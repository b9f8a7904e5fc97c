' Stand-in for the servers the command console reaches: the networks' status and data files and the
' weather page. It is the program's HTTP proxy (Settings, Proxy: Server 127.0.0.1 and this port),
' listens on 127.0.0.1 and answers each GET of an absolute URL with the file
' <folder>/<host><path and query>, or 404 when there is none.
' Start: mono NetworkServer.exe <port> <folder>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module Program
    Sub Main(ByVal args() As String)
        Dim Folder As String = Path.GetFullPath(args(1))
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        Listener.Start()
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient()
                Try
                    Answer(Client.GetStream(), Folder)
                Catch ex As IOException
                    ' The client went away.
                End Try
            End Using
        Loop
    End Sub

    Private Sub Answer(ByVal Stream As NetworkStream, ByVal Folder As String)
        Dim Reader As New StreamReader(Stream)
        Dim Line As String = Reader.ReadLine()
        ' A connection that sends nothing gets no answer.
        If Line Is Nothing Then Exit Sub
        Dim RequestLine() As String = Line.Split(" "c)
        ' The headers end with an empty line.
        Do While Reader.ReadLine() <> ""
        Loop
        Dim Url As New Uri(RequestLine(1))
        Dim FileName As String = Path.Combine(Folder, Url.Host & Uri.UnescapeDataString(Url.PathAndQuery))
        Dim Body() As Byte = {}
        Dim Status As String = "404 Not Found"
        If RequestLine(0) = "GET" And File.Exists(FileName) Then
            Body = File.ReadAllBytes(FileName)
            Status = "200 OK"
        End If
        Dim Head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & Status & vbCrLf & "Content-Length: " & Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        Stream.Write(Head, 0, Head.Length)
        Stream.Write(Body, 0, Body.Length)
    End Sub
End Module
