''' <summary>
''' Shows a panel image and turns mouse activity over it into key presses or data writes through the
''' ELDADEX object, using an ordered list of visual controls. MouseMove asks each control for a
''' cursor, and the first one that returns a non-default cursor sets the picture's cursor and
''' reports its name. MouseDown stores the point and button, and Click reads them back because its
''' own arguments carry no position, so MouseDown must run first. The ELDADEX property must be set
''' before any click, since it supplies the command list, SendKey and WriteVal. Every result is
''' reported through the Notify event.
''' </summary>
Public Class WndPanelELDADEXPanel
    Inherits WndPanel

    Enum enumNotifyType
        Notify_Position
        Notify_Status
        Notify_Panel
    End Enum


    ''' <summary>
    ''' Handlers receive the panel, a kind of message and its text; Notify_Panel carries a control
    ''' name or an empty string to clear it.
    ''' </summary>
    Delegate Sub NotifyEventHandler(ByRef Pnl As WndPanel, ByVal NotifyType As enumNotifyType, ByVal Text As String)
    Public Event Notify As NotifyEventHandler

    Private mDataPrefix As String = ""
    ''' <summary>
    ''' Order matters: mouse moves and clicks go to the first control in this array that responds at
    ''' the point.
    ''' </summary>
    Private VCs() As VisualControlMouse

    Private PM As ELDADEX_Data
    Private CmdList() As ELDADEX_Data.KBDCommand

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.pnl_Content.Controls.Add(Me.pic)

        ' Brings the picture to the front so it sits above anything else in pnl_Content and
        ' receives the mouse events handled below.
        Me.pic.BringToFront()
    End Sub


    Public Property PanelImage() As Image
        Get
            Return Me.pic.Image
        End Get
        Set(ByVal value As Image)
            Me.pic.Image = value
        End Set
    End Property

    Public Property DataPrefix() As String
        Get
            Return mDataPrefix
        End Get
        Set(ByVal value As String)
            mDataPrefix = value
        End Set
    End Property

    Public Property VisualControls() As VisualControlMouse()
        Get
            Return VCs
        End Get
        Set(ByVal value As VisualControlMouse())
            VCs = value
        End Set
    End Property

    Public Property ELDADEX() As ELDADEX_Data
        Get
            Return PM
        End Get
        Set(ByVal value As ELDADEX_Data)
            PM = value
            ' The command list is read from the shared ELDADEX_Data.CommandList, not from the
            ' assigned instance. Set this property before the first click, or keyboard commands
            ' have no list to index.
            CmdList = ELDADEX_Data.CommandList
        End Set
    End Property

    Private Sub pic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic.MouseMove
        Dim nCursor As Cursor

        If VCs Is Nothing Then Exit Sub

        For I As Integer = 0 To VCs.Length - 1
            nCursor = VCs(I).GetCursor(DataPrefix, e.X, e.Y)
            ' A control that returns a non-default cursor owns the point, and later controls are
            ' not asked.
            If nCursor IsNot Cursors.Default Then
                Me.pic.Cursor = nCursor

                RaiseEvent Notify(Me, enumNotifyType.Notify_Panel, VCs(I).Name)

                Exit For
            End If
        Next

        ' Reached when no control matched, so the cursor is reset and the panel name is cleared.
        If (nCursor Is Cursors.Default) Then
            Me.pic.Cursor = nCursor
            RaiseEvent Notify(Me, enumNotifyType.Notify_Panel, "")
        End If


        ' The position is reported on every move once VCs is set, whether or not a control
        ' matched.
        RaiseEvent Notify(Me, enumNotifyType.Notify_Position, e.X & ", " & e.Y)
    End Sub

    Private Sub pic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic.MouseLeave
        RaiseEvent Notify(Me, enumNotifyType.Notify_Panel, "")
        RaiseEvent Notify(Me, enumNotifyType.Notify_Status, "")
    End Sub

    ''' <summary>
    ''' Filled by pic_MouseDown and read by pic_Click.
    ''' </summary>
    Dim lastMouseX, lastMouseY As Long
    Dim lastMouseBttn As MouseButtons

    Private Sub pic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic.Click
        Dim Cmd As Integer
        Dim Attr As Reflection.FieldInfo
        Dim FSUIPC_Address As Long
        Dim WAt As AttrType
        Dim ClickAction As MouseClickActionType

        If VCs Is Nothing Then Exit Sub

        For I As Integer = 0 To VCs.Length - 1
            ' Cmd and FSUIPC_Address are read after this call as what the control reports for the
            ' stored point and button.
            ClickAction = VCs(I).GetClickAction(DataPrefix, lastMouseX, lastMouseY, lastMouseBttn, Cmd, FSUIPC_Address)

            ' A zero Cmd means the control has nothing to do at this point.
            If ClickAction <> MouseClickActionType.None And Cmd <> 0 Then
                ' With no address, Cmd is an index into CmdList rather than a value to write.
                If FSUIPC_Address = 0 Then              'this is a KBD command

                    ' An entry whose Cmd is zero sends nothing, but the loop still ends below.
                    If CmdList(Cmd).Cmd <> 0 Then
                        Dim shift, ctrl, alt As Boolean
                        ' Modifier is a bit set: 4 is shift, 2 is ctrl and 1 is alt, so a Modifier
                        ' of 6 holds shift and ctrl.
                        shift = (CmdList(Cmd).Modifier And 4) > 0
                        ctrl = (CmdList(Cmd).Modifier And 2) > 0
                        alt = (CmdList(Cmd).Modifier And 1) > 0

                        ' Modifiers go down before the key and come up after it, so the key is
                        ' sent while they are held.
                        If shift Then PM.SendKey(16, True)
                        If ctrl Then PM.SendKey(17, True)
                        If alt Then PM.SendKey(9, True)

                        PM.SendKey(CmdList(Cmd).KeyCode, True)
                        PM.SendKey(CmdList(Cmd).KeyCode, False)

                        If shift Then PM.SendKey(16, False)
                        If ctrl Then PM.SendKey(17, False)
                        If alt Then PM.SendKey(9, False)


                        RaiseEvent Notify(Me, enumNotifyType.Notify_Status, Now.ToString & " Key Command Sent: #" & CStr(CmdList(Cmd).Cmd) & " - " & CmdList(Cmd).Name)
                    End If

                    Exit For
                End If

                ' From here on Cmd is the step to add or the value to write.
                If Cmd <> 0 Then
                    ' Attr is a field read by reflection from the ELDADEX instance to get the
                    ' current value before stepping it.
                    Attr = VCs(I).WriteAttribute            'For BCD
                    WAt = VCs(I).WriteType
                    If ClickAction = MouseClickActionType.Minus Or ClickAction = MouseClickActionType.Plus Then
                        If Attr IsNot Nothing Then
                            ' A right click scales the step; a step of 1 with a multiplier of 10
                            ' becomes 10.
                            If lastMouseBttn = MouseButtons.Right Then
                                Cmd *= VCs(I).RightButtonMulti
                            End If

                            Dim sBCD As String
                            Dim InVal As Long

                            Select Case WAt
                                Case AttrType.TypeBCD, AttrType.TypeBCD_COM
                                    sBCD = CStr(Attr.GetValue(Me.ELDADEX))
                                    If sBCD Is Nothing Then Exit Select

                                    Dim sVal As String = ""
                                    InVal = 0

                                    Dim BCD(3) As Byte
                                    Dim J As Integer = sBCD.Length
                                    Dim I2 As Integer = 3
                                    ' Scans from the right and keeps at most four digits, skipping
                                    ' any other character, so "118.25" gives "1825". With no
                                    ' digit, sVal stays empty and CLng raises an exception.
                                    Do While J > 0 And I2 > -1
                                        Dim ch As String = sBCD.Substring(J - 1, 1)
                                        If Asc(ch) >= 48 And Asc(ch) <= 57 Then
                                            sVal = CByte(ch) & sVal
                                            I2 -= 1
                                        End If
                                        J -= 1
                                    Loop

                                    InVal = CLng(sVal)

                                    ' On a left click the value works in tenths: from "1820" with
                                    ' Cmd 25, 18200 + 25 = 18225, the original string ends in 0,
                                    ' so 5 is taken off, giving 18220, and 1822 is written. A
                                    ' right click skips both five-point adjustments.
                                    If WAt = AttrType.TypeBCD_COM Then
                                        InVal *= 10

                                        If (sBCD.EndsWith("2") Or sBCD.EndsWith("7")) And lastMouseBttn = MouseButtons.Left Then InVal += 5

                                        InVal += Cmd

                                        If (sBCD.EndsWith("0") Or sBCD.EndsWith("5")) And lastMouseBttn = MouseButtons.Left Then InVal -= 5

                                        ' CInt rounds a .5 result to the nearest even number.
                                        InVal = CInt(InVal / 10)

                                    Else
                                        InVal += Cmd
                                    End If

                                    ' Four digits, right-aligned: 805 is written as 0805, and a
                                    ' carry past 9999 is dropped.
                                    sVal = Strings.Right("000" & CStr(InVal), 4)

                                    BCD(0) = 0
                                    BCD(1) = 0
                                    BCD(2) = 0
                                    BCD(3) = 0

                                    ' Places the four digits in BCD(0) to BCD(3), with the most
                                    ' significant digit in BCD(0).
                                    J = sVal.Length - 1
                                    Do While J > -1
                                        BCD(J) = CByte(sVal.Substring(J, 1))
                                        J -= 1
                                    Loop

                                    ' Packs two digits per byte, with the low pair in BCD2(0):
                                    ' "0805" gives BCD2(0) = &H05 and BCD2(1) = &H08.
                                    Dim BCD2(1) As Byte
                                    BCD2(1) = CByte(BCD(0) * 16 + BCD(1))
                                    BCD2(0) = CByte(BCD(2) * 16 + BCD(3))

                                    ELDADEX.WriteVal(BCD2, CInt(FSUIPC_Address))

                                    ' A nonzero WritePostOffset adds a one-byte write of
                                    ' WritePostValue after the main value.
                                    If VCs(I).WritePostOffset <> 0 Then
                                        Dim mData(0) As Byte
                                        mData(0) = VCs(I).WritePostValue
                                        ELDADEX.WriteVal(mData, CInt(VCs(I).WritePostOffset))
                                    End If

                                    RaiseEvent Notify(Me, enumNotifyType.Notify_Status, Now.ToString & " FSUIPC Command Sent: 0x" & Hex(FSUIPC_Address) & " - " & CStr(InVal) & " (" & VCs(I).Name & ")")
                                Case AttrType.TypeByte
                                    ' For byte fields Cmd can be negative, so a step down
                                    ' subtracts from the current value.
                                    Dim b1 As Byte = CByte(Attr.GetValue(Me.ELDADEX))

                                    ' A sum outside 0 to 255 writes nothing.
                                    If b1 + Cmd < 0 Or b1 + Cmd > 255 Then Exit Select
                                    b1 = CByte(b1 + Cmd)

                                    Dim BCD(0) As Byte : BCD(0) = b1

                                    ELDADEX.WriteVal(BCD, CInt(FSUIPC_Address))
                                    RaiseEvent Notify(Me, enumNotifyType.Notify_Status, Now.ToString & " FSUIPC Command Sent: 0x" & Hex(FSUIPC_Address) & " - " & CStr(b1) & " (" & VCs(I).Name & ")")
                            End Select

                        End If
                    End If
                    ' A plain click writes Cmd as one byte, so it must be between 0 and 255, or
                    ' CByte raises an OverflowException.
                    If ClickAction = MouseClickActionType.Click Then
                        Dim val(0) As Byte
                        val(0) = CByte(Cmd)
                        ELDADEX.WriteVal(val, CInt(FSUIPC_Address))
                        RaiseEvent Notify(Me, enumNotifyType.Notify_Status, Now.ToString & " FSUIPC Command Sent: 0x" & Hex(FSUIPC_Address) & " - " & CStr(Cmd) & "(" & VCs(I).Name & ")")
                    End If
                End If


                ' Only the first control with an action and a nonzero Cmd handles the click.
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs before Click, so the stored point and button belong to the press that starts the click.
    ''' </summary>
    Private Sub pic_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic.MouseDown
        Me.lastMouseX = e.X
        Me.lastMouseY = e.Y
        Me.lastMouseBttn = e.Button
    End Sub


End Class
