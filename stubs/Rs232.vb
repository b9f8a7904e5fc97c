' Stand-in for the serial port class that drives the GoFlight module; this machine has neither the
' module nor a serial port that Mono can open. Open takes the device file "COM" and the port number
' in the working directory: a link to a serial device or a pseudo-terminal, or a plain file that
' records what is sent.
Imports System.IO
Imports System.Threading

Public Class Rs232
    Public Enum DataStopBit
        StopBit_1 = 1
    End Enum

    Public Enum DataParity
        Parity_None = 0
    End Enum

    <Flags()> Public Enum EventMasks
        EV_RXCHAR = 1
        EV_TXEMPTY = 4
    End Enum

    Public Event CommEvent(ByVal source As Rs232, ByVal Mask As EventMasks)

    Public Port As Integer
    Public BaudRate As Integer
    Public DataBit As Integer
    Public StopBit As DataStopBit
    Public Parity As DataParity
    Public Timeout As Integer
    Public Dtr As Boolean
    Public Rts As Boolean
    Public RxBufferThreshold As Integer
    ''' <summary>
    ''' The bytes of the last EV_RXCHAR event.
    ''' </summary>
    Public InputStream() As Byte

    Private Output As FileStream
    Private Input As FileStream
    Private EventsOn As Boolean = False

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return Output IsNot Nothing
        End Get
    End Property

    Public Sub Open()
        Dim Device As String = Path.Combine(Environment.CurrentDirectory, "COM" & Port)
        Output = New FileStream(Device, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        If Output.CanSeek Then
            ' A plain file keeps a record of everything sent.
            Output.Seek(0, SeekOrigin.End)
        Else
            Input = New FileStream(Device, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
            Dim Reader As New Thread(AddressOf ReadLoop)
            Reader.IsBackground = True
            Reader.Start()
        End If
    End Sub

    Private Sub ReadLoop()
        Dim Buffer(255) As Byte
        Dim Count As Integer
        Try
            Do
                Count = Input.Read(Buffer, 0, Buffer.Length)
                If Count = 0 Then Exit Do
                If EventsOn Then
                    Dim Received(Count - 1) As Byte
                    Array.Copy(Buffer, Received, Count)
                    InputStream = Received
                    RaiseEvent CommEvent(Me, EventMasks.EV_RXCHAR)
                End If
            Loop
        Catch ex As Exception
            ' The port was closed.
        End Try
    End Sub

    Public Sub Write(ByVal Data() As Byte)
        Output.Write(Data, 0, Data.Length)
        Output.Flush()
        If EventsOn Then RaiseEvent CommEvent(Me, EventMasks.EV_TXEMPTY)
    End Sub

    Public Sub EnableEvents()
        EventsOn = True
    End Sub

    Public Sub DisableEvents()
        EventsOn = False
    End Sub

    Public Sub Close()
        EventsOn = False
        If Input IsNot Nothing Then Input.Close()
        If Output IsNot Nothing Then Output.Close()
        Input = Nothing
        Output = Nothing
    End Sub
End Class
