''' <summary>
''' Lets a property grid edit a directory string through a folder browser dialog. GetEditStyle asks
''' for a modal editor, shown as an ellipsis button, whenever there is an object being edited.
''' EditValue opens the dialog at the current path and returns the chosen folder.
''' </summary>
Public Class DirEditor
	Inherits System.Drawing.Design.UITypeEditor

	Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
		If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
			Return System.Drawing.Design.UITypeEditorEditStyle.Modal
		Else
			Return MyBase.GetEditStyle(context)
		End If
	End Function

	Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
		If Not context Is Nothing AndAlso Not context.Instance Is Nothing And Not provider Is Nothing Then
			Dim dirBrowser As New System.Windows.Forms.FolderBrowserDialog
			Dim result As System.Windows.Forms.DialogResult

			'Set initial path value
			dirBrowser.SelectedPath = value

			dirBrowser.ShowNewFolderButton = False
			dirBrowser.Description = "Browse for directory you want to set"
			result = dirBrowser.ShowDialog
			Dim SelectedPath As String = dirBrowser.SelectedPath
			dirBrowser.Dispose()

			' Cancelling the dialog returns the value unchanged; a missing context or provider
			' returns Nothing.
			If result = System.Windows.Forms.DialogResult.OK Then
				Return SelectedPath
			Else
				Return value
			End If
		End If
		Return Nothing
	End Function
End Class
