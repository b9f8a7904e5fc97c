Public Class WndPanelList

    Inherits WndPanel

    Dim Panels As Collection


#Region "Public Methods"

    Private Sub Panel_onShowHide(ByRef Pnl As WndPanel)
        ' The list is sorted by caption, so positions are found by IndexOf rather than collection
        ' order.
        Dim P As WndPanel = lb_Panels.Items.Item(lb_Panels.Items.IndexOf(Pnl))
        If P.Visible Then lb_Panels.SetItemCheckState(lb_Panels.Items.IndexOf(Pnl), CheckState.Checked)
        If Not P.Visible Then lb_Panels.SetItemCheckState(lb_Panels.Items.IndexOf(Pnl), CheckState.Unchecked)
    End Sub

    ' Public Sub Methods
    ' ------------------

    'Add a Panel to the List of Panels
    Public Function AddPanel(ByRef Pnl As WndPanel) As Integer
        AddPanel = -1 'Set default return value to failure
        ' The collection is created on the first add, so both remove functions return -1 until a
        ' panel has been added.
        If Panels Is Nothing Then Panels = New Collection
        If Pnl Is Nothing Then Exit Function
        Try
            ' The panel's Name is the collection key, so a duplicate name throws here, before the
            ' handler is attached, and the function returns -1.
            Panels.Add(Pnl, Pnl.Name)
            AddHandler Pnl.onShowHide, AddressOf Panel_onShowHide
            UpdateList()
            AddPanel = 0 'Success
        Catch ex As Exception
            MsgBox("Cannot add panel " & Pnl.Name & " (" & Pnl.Caption & ")" & " into list." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

    ' Remove a panel from the list of Panels
    Public Function RemovePanel(ByRef Pnl As WndPanel) As Integer
        RemovePanel = -1 'Set default value to failure
        If Panels Is Nothing Then Exit Function
        If Pnl Is Nothing Then Exit Function
        Try
            RemoveHandler Pnl.onShowHide, AddressOf Panel_onShowHide
            Panels.Remove(Pnl.Name)
            UpdateList()
            RemovePanel = 0 'Success
        Catch ex As Exception
            MsgBox("Cannot remove panel " & Pnl.Name & " (" & Pnl.Caption & ")" & " from list." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

    ' Remove all panels from the list of Panels
    Public Function RemoveAllPanels() As Integer
        RemoveAllPanels = -1 'Set default value to failure
        If Panels Is Nothing Then Exit Function
        'if list is empty, return success
        Dim Pnl As WndPanel
        While Panels.Count > 0
            ' VB Collection indexes start at 1; taking item 1 each pass empties it front to back.
            Pnl = Panels.Item(1)
            Try
                RemoveHandler Pnl.onShowHide, AddressOf Panel_onShowHide
                Panels.Remove(1)
            Catch ex As Exception
                MsgBox("Cannot remove panel " & Pnl.Name & " (" & Pnl.Caption & ")" & " from list." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Error")
            End Try
        End While
        UpdateList()
        RemoveAllPanels = 0
    End Function

#End Region

#Region "Private Methods"


    ' Update ListBox, from the list of Panels
    Private Sub UpdateList()
        Dim Pnl As WndPanel
        Try
            ' The list is rebuilt from scratch, with each tick taken from the panel's current
            ' Visible value.
            lb_Panels.Items.Clear()
            lb_Panels.Sorted = True
            lb_Panels.BringToFront()
            If Panels Is Nothing Then Exit Sub

            For Each Pnl In Panels
                lb_Panels.Items.Add(Pnl, Pnl.Visible)
            Next

            With lb_Panels
                .DisplayMember = "Caption"
                .ValueMember = "Name"
                .Refresh()
            End With

        Catch ex As Exception
            MsgBox("Error while updating the list of panels" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

#End Region

#Region "Events"

    Dim bypassCheckEvent As Boolean = False

    Private Sub lb_Panels_ItemCheck(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lb_Panels.ItemCheck
        ' ItemCheck fires before the check state changes, so an unchanged value means nothing
        ' needs showing or hiding.
        If e.NewValue = e.CurrentValue Then Exit Sub

        If bypassCheckEvent Then Exit Sub

        ' If ShowMe or HideMe raises onShowHide, Panel_onShowHide sets this item's check state again
        ' and re-enters here; the flag makes that nested call return at once.
        bypassCheckEvent = True

        Dim P As WndPanel = lb_Panels.Items.Item(e.Index)
        If e.NewValue = CheckState.Checked Then P.ShowMe()
        If e.NewValue = CheckState.Unchecked Then P.HideMe()

        bypassCheckEvent = False

    End Sub


    Private Sub lb_Panels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lb_Panels.SelectedIndexChanged

        ' SelectedIndex is -1 when nothing is selected, for example after the list is cleared.
        If lb_Panels.SelectedIndex > -1 Then
            Dim P As WndPanel = lb_Panels.SelectedItem
            lbl_Help.Text = P.PanelDescription
            P.BringToFront()
        End If

    End Sub

#End Region

    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        pnl_Content.Controls.Add(lb_Panels)
    End Sub


End Class
