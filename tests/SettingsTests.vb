Imports System.ComponentModel
Imports System.Reflection

Public Class SettingsTests
    ''' <summary>
    ''' Sets a value in the Settings panel's grid as a user would, and lets the grid report it.
    ''' </summary>
    Private Sub Edit(ByVal f As Form1, ByVal Name As String, ByVal Value As Object)
        Dim Grid As PropertyGrid = f.WndPanelSettings1.pg
        Dim Old As Object = TypeDescriptor.GetProperties(Grid.SelectedObject)(Name).GetValue(Grid.SelectedObject)
        TypeDescriptor.GetProperties(Grid.SelectedObject)(Name).SetValue(Grid.SelectedObject, Value)
        Raise(Grid, "OnPropertyValueChanged", New PropertyValueChangedEventArgs(Nothing, Old))
    End Sub

    <Fact>
    Public Sub EditedValuesAreStoredFollowedAndLoadedAgain()
        Using f As Form1 = StartForm()
            Dim Changed As Integer = 0
            ' SettingChanged is a shared event, so the handler is removed in Finally to stop it
            ' counting changes made in other tests.
            Dim Count As AppSettings.SettingChangedEventHandler = Sub() Changed += 1
            AddHandler AppSettings.SettingChanged, Count
            Try
                Edit(f, "Console_BackColor", Color.Navy)
                Assert.Equal(1, Changed)
                Assert.Equal(Color.Navy, f.WndPanelCommand1.lbl_Out.BackColor)
                Edit(f, "Track_Refresh_Rate", 10)
                ' The refresh rate is in seconds and the timer interval in milliseconds: 10
                ' becomes 10000.
                Assert.Equal(10000, f.TimerTrack.Interval)
                Edit(f, "Track_Buffer_Size", 3000)
                ' A buffer size of 3000 gives a track buffer of 3001 entries.
                Assert.Equal(3001, f.WndPanelMap1.ELDADEX.TrackBuffer.Length)
                ' Rejected values throw; GetBaseException reaches the innermost message past any
                ' exception wrapped around it.
                Dim Err As Exception = Assert.ThrowsAny(Of Exception)(Sub() Edit(f, "Track_Refresh_Rate", 4))
                Assert.Equal("Refresh rate has to be between 5 and 300 seconds", Err.GetBaseException.Message)
                Err = Assert.ThrowsAny(Of Exception)(Sub() Edit(f, "SiteInfo_Directory", "/no/such/folder"))
                Assert.Equal("Directory /no/such/folder doesn't exist", Err.GetBaseException.Message)
                ' A new AppSettings loads the stored values, which shows the edits were kept.
                Assert.Equal(10, New AppSettings().Track_Refresh_Rate)
                Assert.Equal(Color.Navy, New AppSettings().Console_BackColor)
                ' A kept set without a Boolean value, as from an older version, still loads.
                Application.UserAppDataRegistry.CreateSubKey("Settings").DeleteValue("Show_Fir_Name")
                Assert.Equal(Color.Navy, New AppSettings().Console_BackColor)
            Finally
                RemoveHandler AppSettings.SettingChanged, Count
                ' The defaults are set again through the grid so that later tests start from them.
                Edit(f, "Console_BackColor", Color.Black)
                Edit(f, "Track_Refresh_Rate", 60)
                Edit(f, "Track_Buffer_Size", 5000)
            End Try
        End Using
    End Sub
End Class
