Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's main form against a simulator memory file and drives its controls as a
''' user would.
''' </summary>
Module Helpers
    Public Memory As String

    ''' <summary>
    ''' A fresh 64 KiB memory file for the simulator stand-in, with a flap step that Read accepts.
    ''' </summary>
    Public Sub NewMemory()
        Memory = Path.GetTempFileName()
        File.WriteAllBytes(Memory, New Byte(65535) {})
        Environment.SetEnvironmentVariable("FSUIPC_MEMORY", Memory)
        Poke(&H3BFA, 0, 8)
    End Sub

    Public Sub Poke(ByVal Offset As Integer, ParamArray Bytes() As Byte)
        Using f As New FileStream(Memory, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
            f.Position = Offset
            f.Write(Bytes, 0, Bytes.Length)
        End Using
    End Sub

    ''' <summary>
    ''' The aircraft position in the simulator's units.
    ''' </summary>
    Public Sub PokePosition(ByVal Lat As Double, ByVal Lon As Double)
        Poke(&H560, BitConverter.GetBytes(CLng(Lat / 90 * 10001750.0# * 65536.0# * 65536.0#)))
        Poke(&H568, BitConverter.GetBytes(CLng(Lon / 360 * 65536.0# * 65536.0# * 65536.0# * 65536.0#)))
    End Sub

    Public Function Peek(ByVal Offset As Integer, ByVal Count As Integer) As Byte()
        Dim b(Count - 1) As Byte
        Using f As New FileStream(Memory, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            f.Position = Offset
            f.Read(b, 0, Count)
        End Using
        Return b
    End Function

    ''' <summary>
    ''' Starts the main form from the designer's layout, or with KeepLayout from the panel states
    ''' the last start kept. Mono scales the kept bounds again at each start, so they grow.
    ''' </summary>
    Public Function StartForm(Optional ByVal KeepLayout As Boolean = False) As Form1
        If Memory Is Nothing Then NewMemory()
        If Not KeepLayout Then Application.UserAppDataRegistry.DeleteSubKeyTree("Panels", False)
        ' Frees the images that earlier forms drew.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Dim f As New Form1
        f.Show()
        Pump(300)
        Return f
    End Function

    ''' <summary>
    ''' Starts reading, lets the read timer tick once and stops it again.
    ''' </summary>
    Public Sub ReadOnce(ByVal f As Form1)
        f.bttn_Start.PerformClick()
        Pump(1500)
        f.bttn_Stop.PerformClick()
    End Sub

    ''' <summary>
    ''' What the screen shows of a control.
    ''' </summary>
    Public Function Screenshot(ByVal Target As Control) As Bitmap
        Dim Shot As New Bitmap(Target.Width, Target.Height)
        Using g As Graphics = Graphics.FromImage(Shot)
            g.CopyFromScreen(Target.PointToScreen(Point.Empty), Point.Empty, Shot.Size)
        End Using
        Return Shot
    End Function

    Public Sub Pump(ByVal Milliseconds As Integer)
        Dim Until As DateTime = Now.AddMilliseconds(Milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < Until
    End Sub

    ''' <summary>
    ''' Calls a control's protected On... method, which raises the event its handlers hear.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {Args.GetType()}, Nothing).Invoke(Target, New Object() {Args})
    End Sub

    ''' <summary>
    ''' Presses and releases a mouse button at X, Y on a control, then clicks it.
    ''' </summary>
    Public Sub Click(ByVal Target As Control, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        Raise(Target, "OnMouseDown", New MouseEventArgs(Button, 1, X, Y, 0))
        Raise(Target, "OnClick", New MouseEventArgs(Button, 1, X, Y, 0))
    End Sub

    ''' <summary>
    ''' Types a command into the console and returns what it prints.
    ''' </summary>
    Public Function Console(ByVal f As Form1, ByVal Command As String) As String
        f.WndPanelCommand1.tb_Cmd.Text = Command
        f.WndPanelCommand1.bttn_Cmd.PerformClick()
        Return f.WndPanelCommand1.lbl_Out.Text
    End Function

    ''' <summary>
    ''' A timer that hands each modal dialog the test waits for to Read, then closes it.
    ''' </summary>
    Public Function DialogCloser(ByVal Wanted As Func(Of Form, Boolean), ByVal Read As Action(Of Form)) As Timer
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    For Each Dialog As Form In Application.OpenForms
                                        If Wanted(Dialog) Then Read(Dialog) : Dialog.Close() : Exit For
                                    Next
                                End Sub
        Closer.Start()
        Return Closer
    End Function

    Public Function DataValue(ByVal Panel As WndPanelELDADEXData, ByVal Field As String) As String
        For Each it As ListViewItem In Panel.lv_Data.Items
            If it.Text = Field Then Return it.SubItems(1).Text
        Next
        Return Nothing
    End Function
End Module
