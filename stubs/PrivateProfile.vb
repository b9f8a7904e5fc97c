' Stand-in for Windows' INI file reader (kernel32's GetPrivateProfileString), which cannot be
' called here. Same names and calling shapes as the two Declares ELDADEX_Data used.
Imports System.IO

Public Module PrivateProfile
    ''' <summary>
    ''' The key names of a section, in file order, with their values; Nothing when there is no such
    ''' section or file.
    ''' </summary>
    Private Function ReadSection(ByVal Section As String, ByVal FileName As String) As List(Of KeyValuePair(Of String, String))
        If Not File.Exists(FileName) Then Return Nothing
        Dim Keys As List(Of KeyValuePair(Of String, String)) = Nothing
        For Each Line As String In File.ReadAllLines(FileName)
            Line = Line.Trim
            If Line.StartsWith("[") And Line.EndsWith("]") Then
                If Keys IsNot Nothing Then Exit For
                If String.Compare(Line.Substring(1, Line.Length - 2).Trim, Section, True) = 0 Then Keys = New List(Of KeyValuePair(Of String, String))
            ElseIf Keys IsNot Nothing And Line.IndexOf("=") > 0 And Not Line.StartsWith(";") Then
                Keys.Add(New KeyValuePair(Of String, String)(Line.Substring(0, Line.IndexOf("=")).Trim, Line.Substring(Line.IndexOf("=") + 1).Trim))
            End If
        Next
        Return Keys
    End Function

    ''' <summary>
    ''' The key's value, or Default, cut to nSize - 1 characters; returns the character count.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        lpReturnedString = lpDefault
        Dim Keys As List(Of KeyValuePair(Of String, String)) = ReadSection(lpAppName, lpFileName)
        If Keys IsNot Nothing Then
            For Each Key As KeyValuePair(Of String, String) In Keys
                If String.Compare(Key.Key, lpKeyName, True) = 0 Then lpReturnedString = Key.Value : Exit For
            Next
        End If
        If lpReturnedString.Length > nSize - 1 Then lpReturnedString = lpReturnedString.Substring(0, nSize - 1)
        Return lpReturnedString.Length
    End Function

    ''' <summary>
    ''' With a null key name, the section's key names as UTF-16, each ended by a NUL, and the count
    ''' of characters written before the closing NUL; otherwise the key's value.
    ''' </summary>
    Public Function GetPrivateProfileStringB(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString() As Byte, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim Text As String
        If lpKeyName Is Nothing Then
            Text = ""
            Dim Keys As List(Of KeyValuePair(Of String, String)) = ReadSection(lpAppName, lpFileName)
            If Keys IsNot Nothing Then
                For Each Key As KeyValuePair(Of String, String) In Keys
                    If Text.Length + Key.Key.Length + 1 < nSize Then Text &= Key.Key & ChrW(0)
                Next
            End If
        Else
            GetPrivateProfileString(lpAppName, lpKeyName, lpDefault, Text, nSize, lpFileName)
        End If
        Dim Data() As Byte = System.Text.Encoding.Unicode.GetBytes(Text & ChrW(0))
        Array.Copy(Data, lpReturnedString, Math.Min(Data.Length, lpReturnedString.Length))
        Return Text.Length
    End Function
End Module
