' Pairs a construction-time prefix with public panel, image, graphics and text fields that callers
' assign.
Option Strict On
Option Explicit On

Public Class ELDADEX_Data_Prefix

    Private mPrefix As String

    Public VisualPanel As WndPanelELDADEXPanel
    Public DataPanel As WndPanelELDADEXData

    Public BackImg As Image
    Public Img As Image
    Public Graph As Graphics
    Public DataOut As String

    ''' <summary>
    ''' Other fields start as Nothing.
    ''' </summary>
    Public Sub New(ByVal Prefix As String)
        mPrefix = Prefix
    End Sub

End Class
