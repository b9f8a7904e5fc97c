' Stand-in for the FSUIPC client library, the program's link to the flight simulator, which this
' machine does not have. The simulator's offset memory is a 64 KiB file named by the environment
' variable FSUIPC_MEMORY: the link is connected while that file exists, FSUIPC_Process carries out
' the queued reads and writes on it, and the key messages sent to the simulator window are written
' to standard output, one line each.
Imports System.IO

Public Class FSUIPC
    Private Const MemorySize As Integer = 65536

    Private Class Request
        Public Offset As Integer
        Public Data() As Byte
        Public IsWrite As Boolean
    End Class

    Private Queue As New List(Of Request)
    Private Processed As Boolean = False
    Private MemoryFile As String = Environment.GetEnvironmentVariable("FSUIPC_MEMORY")

    ''' <summary>
    ''' The simulator window the key messages go to.
    ''' </summary>
    Public m_hWnd As Integer = 1

    Public ReadOnly Property FSUIPC_Version() As Integer
        Get
            If MemoryFile <> "" AndAlso File.Exists(MemoryFile) Then Return 1
            Return 0
        End Get
    End Property

    Public Shared Function SendMessage(ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Console.WriteLine("SendMessage " & Msg & " " & wParam & " " & lParam)
        Return 0
    End Function

    Private Function Add(ByVal Offset As Integer, ByVal Data() As Byte, ByVal IsWrite As Boolean, ByRef Token As Integer, ByRef Result As Integer) As Boolean
        ' A new request after Process starts a new queue.
        If Processed Then Queue.Clear() : Processed = False
        If Offset < 0 Or Offset + Data.Length > MemorySize Then Result = 1 : Return False
        Token = Queue.Count
        Queue.Add(New Request With {.Offset = Offset, .Data = Data, .IsWrite = IsWrite})
        Result = 0
        Return True
    End Function

    Public Function FSUIPC_Read(ByVal Offset As Integer, ByVal Size As Integer, ByRef Token As Integer, ByRef Result As Integer) As Boolean
        Dim Data(Size - 1) As Byte
        Return Add(Offset, Data, False, Token, Result)
    End Function

    Public Function FSUIPC_Write(ByVal Offset As Integer, ByVal Size As Integer, ByVal Bytes() As Byte, ByRef Token As Integer, ByRef Result As Integer) As Boolean
        Dim Data(Size - 1) As Byte
        Array.Copy(Bytes, Data, Size)
        Return Add(Offset, Data, True, Token, Result)
    End Function

    Public Function FSUIPC_Write(ByVal Offset As Integer, ByVal Value As Integer, ByRef Token As Integer, ByRef Result As Integer) As Boolean
        Return Add(Offset, BitConverter.GetBytes(Value), True, Token, Result)
    End Function

    Public Function FSUIPC_Process(ByRef Result As Integer) As Boolean
        Processed = True
        If FSUIPC_Version = 0 Then Result = 1 : Return False
        Using Memory As New FileStream(MemoryFile, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
            If Memory.Length < MemorySize Then Memory.SetLength(MemorySize)
            For Each R As Request In Queue
                Memory.Position = R.Offset
                If R.IsWrite Then Memory.Write(R.Data, 0, R.Data.Length) Else Memory.Read(R.Data, 0, R.Data.Length)
            Next
        End Using
        Result = 0
        Return True
    End Function

    Public Function FSUIPC_Get(ByVal Token As Integer, ByVal Size As Integer, ByVal Bytes() As Byte) As Boolean
        If Token < 0 Or Token >= Queue.Count Then Return False
        Array.Copy(Queue(Token).Data, Bytes, Math.Min(Size, Queue(Token).Data.Length))
        Return True
    End Function

    Public Function FSUIPC_Get(ByVal Token As Integer, ByRef Result As Byte) As Boolean
        Dim Data(0) As Byte
        FSUIPC_Get = FSUIPC_Get(Token, 1, Data)
        Result = Data(0)
    End Function

    Public Function FSUIPC_Get(ByVal Token As Integer, ByRef Result As Short) As Boolean
        Dim Data(1) As Byte
        FSUIPC_Get = FSUIPC_Get(Token, 2, Data)
        Result = BitConverter.ToInt16(Data, 0)
    End Function

    Public Function FSUIPC_Get(ByVal Token As Integer, ByRef Result As Integer) As Boolean
        Dim Data(3) As Byte
        FSUIPC_Get = FSUIPC_Get(Token, 4, Data)
        Result = BitConverter.ToInt32(Data, 0)
    End Function

    Public Sub FSUIPC_Close()
        Queue.Clear()
        MemoryFile = ""
    End Sub
End Class
