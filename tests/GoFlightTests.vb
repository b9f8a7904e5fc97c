''' <summary>
''' The GoFlight module on COM7, a plain file in a working folder of the test's own that records what
''' the program sends.
''' </summary>
Public Class GoFlightTests
    Implements IDisposable

    ''' <summary>
    ''' Field initialisers run before the constructor, so Before holds the directory from before the
    ''' switch to Folder.
    ''' </summary>
    Private Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private Before As String = Environment.CurrentDirectory
    Private Settings As New AppSettings

    ''' <summary>
    ''' Rs232 opens the file "COM" plus the port in the current directory, so port 7 here means
    ''' Folder/COM7.
    ''' </summary>
    Public Sub New()
        NewMemory()
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        Settings.COM_Enabled = True
        Settings.COM_Port = 7
        Settings.StoreSettings()
    End Sub

    ''' <summary>
    ''' Turning the port off again keeps forms in other test classes from trying to open it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Settings.COM_Enabled = False
        Settings.StoreSettings()
        Environment.CurrentDirectory = Before
    End Sub

    Private Function Sent() As String
        Return BitConverter.ToString(File.ReadAllBytes(Path.Combine(Folder, "COM7")))
    End Function

    <Fact>
    Public Sub StartSwitchesTheLedsOff()
        ' Starting from an empty file leaves Sent holding only what this start wrote.
        File.WriteAllBytes(Path.Combine(Folder, "COM7"), New Byte() {})
        Using f As Form1 = StartForm()
            Assert.Equal("05-00-0A-FF-0A-FF-0A-FF-0A-FF-32-00", Sent())
        End Using
    End Sub

    <Fact>
    Public Sub ReadingSendsTheMcpDisplays()
        File.WriteAllBytes(Path.Combine(Folder, "COM7"), New Byte() {})
        ' The two bytes are little-endian, so 90, 0 reads as 90.
        Poke(&HC4E, 90, 0)
        Poke(&H62C0, 1)
        Using f As Form1 = StartForm()
            f.bttn_Start.PerformClick()
            Pump(1500)
            ' Course 090 on displays 0 and 5.
            Assert.Contains("05-00-0A-12-0A-06-0A-12-0A-FF-0A-FF-0A-64-2B-00-14-01", Sent())
            Assert.Contains("05-00-0A-12-0A-06-0A-12-0A-FF-0A-FF-0A-64-2B-05-14-01", Sent())
            ' Course 301.
            Poke(&HC4E, &H2D, 1)
            Pump(1500)
            Assert.Contains("05-00-0A-46-0A-12-0A-D7-0A-FF-0A-FF-0A-64-2B-00-14-01", Sent())
        End Using
    End Sub

    <Fact>
    Public Sub MissingDeviceShowsTheErrorAndTheProgramOpens()
        ' No COM7 file is created here, so opening it in FileMode.Open fails.
        Dim Shown As String = Nothing
        Dim Closer As Timer = DialogCloser(Function(Box) Box.Text = "COM connection error", Sub(Box) Shown = Box.Text)
        Using f As Form1 = StartForm()
            Closer.Stop()
            Assert.Equal("COM connection error", Shown)
            Assert.True(f.Visible)
            ' All 14 panels are still listed after the error.
            Assert.Equal(14, f.wpnl_List.lb_Panels.Items.Count)
        End Using
    End Sub
End Class
