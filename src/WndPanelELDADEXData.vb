' Shows field/value rows in lv_Data, keyed by field name in FieldRows, so repeated AddItem calls
' for a field update its value instead of adding a row. Clear empties the list and the map
' together to keep them in step. Selecting a row shows its stored description in lbl_Help.
Partial Public Class WndPanelELDADEXData

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private FieldRows As SortedList
    '------------------------------------------------------------------------------------------
    ' Add a item to the list
    '------------------------------------------------------------------------------------------
    Public Sub AddItem(ByVal Field As String, ByVal Value As String, Optional ByVal Description As String = "")

        ' The map is created on first use, which is why Clear must check it for Nothing.
        If FieldRows Is Nothing Then
            FieldRows = New SortedList
        End If

        'Add the item if its not in
        Dim LvIt As ListViewItem
        ' A field that is already present keeps its first description, and later calls update only
        ' its value text.
        If FieldRows.ContainsKey(Field) = False Then
            LvIt = lv_Data.Items.Add(Field)
            LvIt.SubItems.Add(Value)
            LvIt.Tag = Description
            FieldRows.Add(Field, LvIt)
        Else
            LvIt = CType(FieldRows.Item(Field), ListViewItem)
            If LvIt.SubItems(1).Text <> Value Then
                LvIt.SubItems(1).Text = Value
            End If
        End If

    End Sub
    '------------------------------------------------------------------------------------------
    ' Clear all the data
    '------------------------------------------------------------------------------------------
    Public Sub Clear()
        lv_Data.Items.Clear()
        If FieldRows IsNot Nothing Then
            FieldRows.Clear()
        End If
    End Sub

    Private Sub lv_Data_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv_Data.SelectedIndexChanged
        Try
            ' When the selection becomes empty, SelectedItems(0) throws, so the previous help text
            ' stays shown.
            lbl_Help.Text = CStr(lv_Data.SelectedItems(0).Tag)
        Catch
        End Try
    End Sub

    Private Sub lbl_Help_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_Help.Click
        BringToFront()
    End Sub

    Private Sub lv_Data_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv_Data.Click
        BringToFront()
    End Sub
End Class
