Imports System.Reflection
Imports System.ComponentModel
Public Class AboutForm

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' GetExecutingAssembly returns the assembly holding this form, so the labels show this
		' program's own metadata rather than that of a caller.
		Dim thisAssembly As Assembly = Assembly.GetExecutingAssembly()
		' Each lookup returns Nothing when the assembly does not declare that attribute, so the
		' label assignments below depend on all three attributes being present.
		Dim copyrightInfo As AssemblyCopyrightAttribute = Attribute.GetCustomAttribute(thisAssembly, GetType(AssemblyCopyrightAttribute))
		Dim descriptionInfo As AssemblyDescriptionAttribute = Attribute.GetCustomAttribute(thisAssembly, GetType(AssemblyDescriptionAttribute))
		Dim titleInfo As AssemblyTitleAttribute = Attribute.GetCustomAttribute(thisAssembly, GetType(AssemblyTitleAttribute))

		lbl_Copyright.Text = copyrightInfo.Copyright
		lbl_About.Text = descriptionInfo.Description
		' vbCrLf puts the build number on a second line.
		lbl_App.Text = titleInfo.Title & vbCrLf & " build " & Application.ProductVersion

	End Sub

	''' <summary>
	''' Closing the form ends the About window and returns control to whoever opened it.
	''' </summary>
	Private Sub bttn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttn_close.Click
		Me.Close()
	End Sub

	Private Sub lbl_Link_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_Link.LinkClicked
		' Process.Start passes the address to the shell, which opens it in the default browser.
		Process.Start("http://www.fsmonitor.example/fs")
	End Sub
End Class
