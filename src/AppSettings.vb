' Keeps the application's user preferences in shared fields, so every AppSettings instance and the
' rest of the program see one set of values. Public instance properties, grouped by Category
' attributes for a property grid, read and write those fields and check ranges or directory
' existence in their setters. Friend shared read-only properties let other code read the same
' values without an instance. Constructing an instance calls LoadSettings, which fills the fields
' from the registry by reflection, and StoreSettings writes them back the same way; each raises
' the shared SettingChanged event after a completed pass.
Imports System.Windows.Forms
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports System.ComponentModel

''' <summary>
''' A property grid showing this object starts with ELDADEX_Directory selected.
''' </summary>
<DefaultPropertyAttribute("ELDADEX_Directory")> _
Public Class AppSettings
	''' <summary>
	''' Both directories start as Nothing and stay so until a setter accepts an existing directory
	''' or LoadSettings restores one.
	''' </summary>
	Private Shared _SI_Dir As String
	Private Shared _ELDADEX_Dir As String

	''' <summary>
	''' Shared, so handlers attach to the class rather than an instance; it is raised at the end of
	''' LoadSettings only when the Settings key exists, and at the end of StoreSettings only while
	''' DoSave is true.
	''' </summary>
	Public Shared Event SettingChanged()

	''' <summary>
	''' Per instance, unlike the settings themselves; LoadSettings clears it for the length of its
	''' loop, and StoreSettings writes nothing while it is false.
	''' </summary>
	Dim DoSave As Boolean = True

#Region "Instance variables - load/save"

	''' <summary>
	''' These initializers are the defaults that remain whenever the registry holds no value for the
	''' matching public property.
	''' </summary>
	Private Shared _CMD_BackColor As Color = Color.Black
	Private Shared _CMD_ForeColor As Color = Color.Lime
	''' <summary>
	''' Fonts are skipped by both StoreSettings and LoadSettings, so this field and _CTRL_Font hold
	''' these initial values at every start of the application until a setter changes them.
	''' </summary>
	Private Shared _CMD_Font As New Font("courier new", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(238, Byte))

	Private Shared _TRK_Enabled As Boolean = False
	''' <summary>
	''' In seconds; the Track_Refresh_Rate setter keeps it within 5 to 300, and Track_Buffer_Size
	''' keeps _TRK_Max_Buffer within 2000 to 20000.
	''' </summary>
	Private Shared _TRK_Refresh_Rate As Integer = 60
	Private Shared _TRK_Max_Buffer As Integer = 5000

	Private Shared _MAP_Water_Color As Color = Color.LightBlue
	Private Shared _MAP_Ground_Color As Color = Color.LightGray
	Private Shared _MAP_CoastLine_Color As Color = Color.Blue
	Private Shared _MAP_FIR_Color As Color = Color.DarkGray
	Private Shared _MAP_FIR_Show_Name As Boolean = False
	Private Shared _MAP_TRK_Color As Color = Color.Crimson

	Private Shared _CTRL_Font As New Font("arial", 11, FontStyle.Bold, GraphicsUnit.Pixel, CType(238, Byte))

	Private Shared _HW_COM_Enabled As Boolean = False
	''' <summary>
	''' Without an initializer this is 0, and _PROXY_Port below is also 0, until a setter or
	''' LoadSettings assigns it.
	''' </summary>
	Private Shared _HW_COM_Port As Byte

	Private Shared _FSUIPC_WideFSDir As String

	Private Shared _PROXY_Server As String
	Private Shared _PROXY_Port As Integer
	Private Shared _PROXY_UserName As String
	Private Shared _PROXY_UserPassword As String
#End Region

	''' <summary>
	''' Every new instance re-reads the registry into the shared fields, replacing any values
	''' changed in memory but not yet stored.
	''' </summary>
	Public Sub New()
		LoadSettings()
	End Sub

	''' <summary>
	''' These accessors are Friend, not public, so GetProperties does not return them and the
	''' reflection loops in StoreSettings and LoadSettings never touch them.
	''' </summary>
	Friend Shared ReadOnly Property SI_Dir() As String
		Get
			Return _SI_Dir
		End Get
	End Property

	Friend Shared ReadOnly Property ELDADEX_Dir() As String
		Get
			Return _ELDADEX_Dir
		End Get
	End Property

	Friend Shared ReadOnly Property CMD_BackColor() As Color
		Get
			Return _CMD_BackColor
		End Get
	End Property

	Friend Shared ReadOnly Property CMD_ForeColor() As Color
		Get
			Return _CMD_ForeColor
		End Get
	End Property

	Friend Shared ReadOnly Property CMD_Font() As Font
		Get
			Return _CMD_Font
		End Get
	End Property

	Friend Shared ReadOnly Property TRK_Enabled() As Boolean
		Get
			Return _TRK_Enabled
		End Get
	End Property

	Friend Shared ReadOnly Property TRK_Refresh_Rate() As Integer
		Get
			Return _TRK_Refresh_Rate
		End Get
	End Property

	Friend Shared ReadOnly Property TRK_Max_Buffer() As Integer
		Get
			Return _TRK_Max_Buffer
		End Get
	End Property

	Friend Shared ReadOnly Property MAP_Water_Color() As Color
		Get
			Return _MAP_Water_Color
		End Get
	End Property

	Friend Shared ReadOnly Property MAP_Ground_Color() As Color
		Get
			Return _MAP_Ground_Color
		End Get
	End Property

	Friend Shared ReadOnly Property MAP_CoastLine_Color() As Color
		Get
			Return _MAP_CoastLine_Color
		End Get
	End Property

	Friend Shared ReadOnly Property MAP_FIR_Color() As Color
		Get
			Return _MAP_FIR_Color
		End Get
	End Property

	Friend Shared ReadOnly Property MAP_FIR_Show_Name() As Boolean
		Get
			Return _MAP_FIR_Show_Name
		End Get
	End Property

	Friend Shared ReadOnly Property MAP_TRK_Color() As Color
		Get
			Return _MAP_TRK_Color
		End Get
	End Property

	Friend Shared ReadOnly Property CTRL_Font() As Font
		Get
			Return _CTRL_Font
		End Get
	End Property

	Friend Shared ReadOnly Property HW_COM_Port() As Byte
		Get
			Return _HW_COM_Port
		End Get
	End Property

	Friend Shared ReadOnly Property HW_COM_Enabled() As Boolean
		Get
			Return _HW_COM_Enabled
		End Get
	End Property

	Friend Shared ReadOnly Property FSUIPC_WideFSDir() As String
		Get
			Return _FSUIPC_WideFSDir
		End Get
	End Property

	Friend Shared ReadOnly Property PROXY_Server() As String
		Get
			Return _PROXY_Server
		End Get
	End Property

	Friend Shared ReadOnly Property PROXY_Port() As Integer
		Get
			Return _PROXY_Port
		End Get
	End Property

	Friend Shared ReadOnly Property PROXY_UserName() As String
		Get
			Return _PROXY_UserName
		End Get
	End Property

	Friend Shared ReadOnly Property PROXY_UserPassword() As String
		Get
			Return _PROXY_UserPassword
		End Get
	End Property

	''' <summary>
	''' The Editor attribute makes the property grid open DirEditor's folder browser for this value.
	''' </summary>
	<Category("Directories"), Editor(GetType(DirEditor), GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property SiteInfo_Directory() As String
		Get
			Return _SI_Dir
		End Get

		Set(ByVal Value As String)
			' Directory.Exists is false for Nothing, an empty string or a missing path, so any of
			' these throws and the field keeps its previous value.
			If Directory.Exists(Value) Then
				_SI_Dir = Value
			Else
				Throw New ArgumentException("Directory " & Value & " doesn't exist")
			End If
		End Set
	End Property

	<Category("Directories"), Editor(GetType(DirEditor), GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property ELDADEX_Directory() As String
		Get
			Return _ELDADEX_Dir
		End Get

		Set(ByVal Value As String)
			If Directory.Exists(Value) Then
				_ELDADEX_Dir = Value
			Else
				Throw New ArgumentException("Directory " & Value & " doesn't exist")
			End If
		End Set
	End Property

#Region "Console Settings"
	<Category("Command Console")> _
	Public Property Console_BackColor() As Color
		Get
			Return _CMD_BackColor
		End Get
		Set(ByVal Value As Color)
			_CMD_BackColor = Value
		End Set

	End Property

	<Category("Command Console")> _
	Public Property Console_ForeColor() As Color
		Get
			Return _CMD_ForeColor
		End Get
		Set(ByVal Value As Color)
			_CMD_ForeColor = Value
		End Set
	End Property

	<Category("Command Console")> _
	Public Property Console_Font() As Font
		Get
			Return _CMD_Font
		End Get
		Set(ByVal Value As Font)
			_CMD_Font = Value
		End Set
	End Property
#End Region

#Region "Track Settings"
	<Category("Flight Tracking")> _
	Public Property Tracking_Enabled() As Boolean
		Get
			Return _TRK_Enabled
		End Get
		Set(ByVal Value As Boolean)
			_TRK_Enabled = Value
		End Set
	End Property

	<Category("Flight Tracking")> _
	Public Property Track_Refresh_Rate() As Integer
		Get
			Return _TRK_Refresh_Rate
		End Get
		Set(ByVal Value As Integer)
			' The bounds are inclusive: 5 and 300 are accepted, while 4 or 301 throws.
			If Value >= 5 And Value <= 300 Then
				_TRK_Refresh_Rate = Value
			Else
				Throw New ArgumentException("Refresh rate has to be between 5 and 300 seconds")
			End If
		End Set
	End Property

	<Category("Flight Tracking")> _
	Public Property Track_Buffer_Size() As Integer
		Get
			Return _TRK_Max_Buffer
		End Get
		Set(ByVal Value As Integer)
			' For example, 2000 is accepted and 1999 throws.
			If Value >= 2000 And Value <= 20000 Then
				_TRK_Max_Buffer = Value
			Else
				Throw New ArgumentException("Buffer size has to be between 2000 and 20000 points")
			End If
		End Set
	End Property

#End Region

#Region "Map Settings"
	<Category("Map")> _
	Public Property Water_Color() As Color
		Get
			Return _MAP_Water_Color
		End Get
		Set(ByVal Value As Color)
			_MAP_Water_Color = Value
		End Set
	End Property

	<Category("Map")> _
	Public Property Ground_Color() As Color
		Get
			Return _MAP_Ground_Color
		End Get
		Set(ByVal Value As Color)
			_MAP_Ground_Color = Value
		End Set
	End Property


	<Category("Map")> _
	Public Property Coastline_Color() As Color
		Get
			Return _MAP_CoastLine_Color
		End Get
		Set(ByVal Value As Color)
			_MAP_CoastLine_Color = Value
		End Set
	End Property

	<Category("Map")> _
	Public Property FIR_Boundary_Color() As Color
		Get
			Return _MAP_FIR_Color
		End Get
		Set(ByVal Value As Color)
			_MAP_FIR_Color = Value
		End Set
	End Property

	<Category("Map")> _
	Public Property Show_Fir_Name() As Boolean
		Get
			Return _MAP_FIR_Show_Name
		End Get
		Set(ByVal Value As Boolean)
			_MAP_FIR_Show_Name = Value
		End Set
	End Property

	<Category("Map")> _
	Public Property Tracking_Color() As Color
		Get
			Return _MAP_TRK_Color
		End Get
		Set(ByVal Value As Color)
			_MAP_TRK_Color = Value
		End Set
	End Property
#End Region

#Region "Version Settings"
	<Category("Version")> _
	Public ReadOnly Property Version() As String
		Get
			' Read-only, so StoreSettings never saves it; the value comes from the running
			' application.
			Return Application.ProductVersion
		End Get
	End Property

	<Category("Version")> _
	Public ReadOnly Property App() As String
		Get
			Return Application.ProductName
		End Get
	End Property
#End Region

#Region "Simulator Flight Controls"
	<Category("Flight Controls")> _
	Public Property Flight_Controls_Font() As Font
		Get
			Return _CTRL_Font
		End Get
		Set(ByVal Value As Font)
			_CTRL_Font = Value
		End Set
	End Property
#End Region

#Region "Hardware Controller"
	<Category("Hardware Controller")> _
	Public Property COM_Enabled() As Boolean
		Get
			Return _HW_COM_Enabled
		End Get
		Set(ByVal Value As Boolean)
			_HW_COM_Enabled = Value
		End Set
	End Property

	<Category("Hardware Controller")> _
	Public Property COM_Port() As Byte
		Get
			Return _HW_COM_Port
		End Get
		Set(ByVal Value As Byte)
			_HW_COM_Port = Value
		End Set
	End Property

#End Region

#Region "WideFS"
	<Category("Directories"), Editor(GetType(DirEditor), GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property WideFS_Directory() As String
		Get
			Return _FSUIPC_WideFSDir
		End Get

		Set(ByVal Value As String)
			If Directory.Exists(Value) Then
				_FSUIPC_WideFSDir = Value
			Else
				Throw New ArgumentException("Directory " & Value & " doesn't exist")
			End If
		End Set
	End Property
#End Region

#Region "Proxy"
	<Category("Proxy")> _
	Public Property Server() As String
		Get
			Return _PROXY_Server
		End Get
		Set(ByVal Value As String)
			_PROXY_Server = Value
		End Set
	End Property


	<Category("Proxy")> _
	Public Property Port() As Integer
		Get
			Return _PROXY_Port
		End Get
		Set(ByVal Value As Integer)
			' For example, 65535 is accepted, while 65536 or -1 throws.
			If Value < 65536 And Value >= 0 Then
				_PROXY_Port = Value
			Else
				Throw New ArgumentException("Port number " & Value & " is not valid")
			End If
		End Set
	End Property

	''' <summary>
	''' Read-only, so StoreSettings skips it; if the registry held a value, LoadSettings' attempt to
	''' set it fails inside the Case Else Try and is ignored.
	''' </summary>
	<Category("Proxy")> _
	Public ReadOnly Property User_Name() As String
		Get
			Return _PROXY_UserName
		End Get
	End Property

	<Category("Proxy"), Description("Important: Password is stored in Windows Registry as a PLAIN TEXT. It's not recommended to use this settings in current version of ELDADEX Monitor")> _
	Public ReadOnly Property User_Password() As String
		Get
			Return ""
		End Get
	End Property
#End Region

	''' <summary>
	''' Writes each writable public property to the Settings subkey as a named value, matching the
	''' names that LoadSettings reads back.
	''' </summary>
	Sub StoreSettings()
		If DoSave Then
			Dim t As Type = GetType(AppSettings)
			Dim pi As PropertyInfo
			' GetProperties with no arguments returns only public properties, both instance and
			' shared, which is why the Friend accessors are left out.
			Dim pia() As PropertyInfo = t.GetProperties()
			Dim i As Integer
			Dim objValue As Object
			' rkey is opened with CreateSubKey, which opens the Settings key under the user's
			' application data key or creates it, so it exists after the first store.
			Dim rkey As Microsoft.Win32.RegistryKey

			'Get register where we will store the settings
			rkey = Application.UserAppDataRegistry.CreateSubKey("Settings")

			'For all properties
			For i = 0 To pia.Length - 1
				pi = pia(i)
				Dim propType As System.Type = pi.PropertyType

				'Is property writable?
				If pi.CanWrite Then
					' The match uses the CLR type name, so Integer properties ("Int32") and String
					' properties fall through to Case Else and are stored as their raw values.
					Select Case propType.Name.ToUpper
						Case "BOOLEAN"
							'Convert boolean value to string
							Dim objValueBool As Boolean = pi.GetValue(Me, Nothing)
							Dim converter As New System.ComponentModel.BooleanConverter
							' BooleanConverter writes "True" or "False", which LoadSettings parses
							' with the same converter.
							rkey.SetValue(pi.Name, converter.ConvertToString(objValueBool))
						Case "COLOR"
							'Convert color value to string
							Dim objValueColor As Color = pi.GetValue(Me, Nothing)
							Dim converter As New System.Drawing.ColorConverter
							' ColorConverter gives a named color such as Color.Crimson as
							' "Crimson", and LoadSettings turns that string back into a Color.
							rkey.SetValue(pi.Name, converter.ConvertToString(objValueColor))

						Case "BYTE"
							'Convert byte value to string
							Dim converter As New System.ComponentModel.ByteConverter
							Dim objValueByte As Byte = pi.GetValue(Me, Nothing)
							rkey.SetValue(pi.Name, converter.ConvertToString(objValueByte))

						' Font-typed properties are neither saved here nor loaded in LoadSettings.
						Case "FONT"
							'Skip font property
						Case Else
							'Get object value
							objValue = pi.GetValue(Me, Nothing)

							'Is object value something?
							If Not objValue Is Nothing Then
								'Yes, set the value
								rkey.SetValue(pi.Name, objValue)
							Else
								'No, delete value
								rkey.DeleteValue(pi.Name, False)
							End If
					End Select
				End If
			Next
			' The key is closed once all properties are written and before handlers run, so
			' SettingChanged handlers see stored values.
			rkey.Close()

			RaiseEvent SettingChanged()
		End If
	End Sub

	''' <summary>
	''' Reads each public property's value from the Settings subkey and assigns it through the
	''' property setter, so the setters' range and directory checks also apply to loaded data.
	''' </summary>
	Sub LoadSettings()
		Dim t As Type = GetType(AppSettings)
		Dim pi As PropertyInfo
		Dim pia() As PropertyInfo = t.GetProperties()
		Dim i As Integer
		Dim propType As Type
		Dim rkey As Microsoft.Win32.RegistryKey

		'Try to get settings from windows registry
		rkey = Application.UserAppDataRegistry
		' OpenSubKey returns Nothing when the key is absent, as before the first store; the
		' defaults then stay and SettingChanged is not raised.
		rkey = rkey.OpenSubKey("Settings")

		If Not rkey Is Nothing Then
			Dim objValue As Object

			'We don't want to save when adding properties by name
			DoSave = False

			'For each property...
			For i = 0 To pia.Length - 1
				'Get member info and whenever needed, point type
				pi = pia(i)
				' There is no CanWrite check here, so read-only properties reach the Select too
				' and only the Case Else branch absorbs a failed assignment.
				propType = pi.PropertyType

				'Select type
				Select Case propType.Name.ToUpper
					Case "BOOLEAN"
						'Load boolean value
						Dim converter As New System.ComponentModel.BooleanConverter
						objValue = rkey.GetValue(pi.Name, Nothing)
						' These typed branches have no Try, so a registry string that the
						' converter cannot parse throws out of LoadSettings, and so out of New.
						If Not objValue Is Nothing Then pi.SetValue(Me, CBool(converter.ConvertFromString(objValue)), Nothing)
					Case "COLOR"
						'Load color value
						Dim converter As New System.Drawing.ColorConverter
						objValue = rkey.GetValue(pi.Name, Nothing)

						'Is something found in registry?
						If Not objValue Is Nothing Then
							'SOmething was found, set property to this value
							pi.SetValue(Me, CType(converter.ConvertFromString(objValue), System.Drawing.Color), Nothing)
						End If
					Case "BYTE"
						'Load byte value
						Dim converter As New System.ComponentModel.ByteConverter
						objValue = rkey.GetValue(pi.Name, Nothing)

						'Is something found in registry?
						If Not objValue Is Nothing Then
							'Something was found, convert data and set property to this value
							pi.SetValue(Me, CByte(converter.ConvertFromString(objValue)), Nothing)
						End If

					Case "FONT"
						'Skip font property
						Continue For
					' Strings and Int32 values come back as stored. A saved directory that has
					' since been deleted fails its setter's Directory.Exists check, and the catch
					' leaves that field at its current value.
					Case Else
						'Load string value
						objValue = rkey.GetValue(pi.Name, Nothing)
						Try
							'Is data loaded from registry not nothing?
							If Not objValue Is Nothing Then
								'It's something set new value
								pi.SetValue(Me, objValue, Nothing)
							End If
						Catch
							'On any exception skip the value
						End Try
				End Select
			Next

			rkey.Close()
			' Saving is allowed again only after the key is closed and every property has been
			' applied.
			DoSave = True

			RaiseEvent SettingChanged()
		End If
	End Sub

End Class
