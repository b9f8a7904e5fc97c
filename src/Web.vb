Imports System.Net

Public Module Web
    ''' <summary>
    ''' Returns the body of an HTTP GET, or "" when the request fails. The request goes through the
    ''' proxy of the Proxy settings when a server is set. The second argument is unused; its one
    ''' caller passes 0.
    ''' </summary>
    Public Function OpenURL(ByVal URL As String, ByVal n As Integer) As String
        Dim wc As New WebClient
        If AppSettings.PROXY_Server <> "" Then
            wc.Proxy = New WebProxy(AppSettings.PROXY_Server, AppSettings.PROXY_Port)
            If AppSettings.PROXY_UserName <> "" Then wc.Proxy.Credentials = New NetworkCredential(AppSettings.PROXY_UserName, AppSettings.PROXY_UserPassword)
        End If
        Try
            Return wc.DownloadString(URL)
        Catch ex As WebException
            Return ""
        End Try
    End Function
End Module
