Public Class WndPanelSettings
    Inherits WndPanel


    ''' <summary>
    ''' The property grid edits this instance directly, so any change in the grid is a change to
    ''' these settings.
    ''' </summary>
    Private AppS As New AppSettings

  
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.pg.SelectedObject = AppS

    End Sub

    Private Sub pg_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pg.PropertyValueChanged
        ' Each edited property is stored at once; there is no separate save step.
        AppS.StoreSettings()
    End Sub

    Private Sub pg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pg.Click
        Me.BringToFront()
    End Sub

    Private Sub pg_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pg.Enter
        Me.BringToFront()
    End Sub
End Class
