' Builds an on-screen keyboard of Cls_Button controls inside a flow panel and keeps it in step
' with the physical keyboard. On_CreateControl sizes each key from the panel's client area and
' adds buttons named after Keys values, in one of three layouts chosen by KeypadType. Clicking a
' button goes through Obj_Button_Selected, which raises Keypad_Text with the text to apply and
' drives Caps Lock or Shift through keybd_event. Keys from the global hook go through
' Trigger_Button_Click, which finds the button with the same name and mirrors the press. Both
' paths share the Caps and Shift flags, so KeypadType and Key_MarginSpace must be set before
' On_CreateControl runs.
Imports Relax_Library
Imports CButtonLib
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Public Class Cls_KeyPad
    Inherits FlowLayoutPanel
    ''' <summary>
    ''' Injects a key press or release into the system input stream; it is used below to tap Caps
    ''' Lock and to hold down or release a Shift key, so the real keyboard state follows the
    ''' on-screen keys.
    ''' </summary>
    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Sub keybd_event(ByVal bVk As Byte, ByVal bScan As Byte, _
    ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    End Sub
#Region " Keyboard CapsLock - NumLock Status "
    Private Const VK_CAPITAL = &H14
    Private Const VK_SCROLL = &H91
    Private Const VK_NUMLOCK = &H90
    ''' <summary>
    ''' The flags are combined with Or: EXTENDEDKEY alone sends a press, and EXTENDEDKEY Or KEYUP (1
    ''' Or 2 = 3) sends the matching release.
    ''' </summary>
    Private Const KEYEVENTF_EXTENDEDKEY = 1
    Private Const KEYEVENTF_KEYUP = 2

#End Region
    ''' <summary>
    ''' The handlers below subscribe to Cls_KeyboardHook's shared KeyDown and KeyUp events through
    ''' the class name, not through this instance.
    ''' </summary>
    Private kbHook As New Cls_KeyboardHook
#Region " Class Enumerations "
    ''' <summary>
    ''' Selects the layout that On_CreateControl builds. Number is a 3x4 numeric pad ending in
    ''' decimal point and delete. Pin is a 3x4 pad in 1-2-3 order with delete and escape beside
    ''' zero. Alpha is a 15-column, 5-row full keyboard.
    ''' </summary>
    Public Enum Enum_KeyPad_Type
        [Number] = 1
        [Alpha] = 2
        [Pin] = 3
    End Enum
#End Region
#Region " Receive Keys From Global Keyboard Hook "
    ''' <summary>
    ''' When True, both hook handlers return at once and physical keys are not mirrored.
    ''' </summary>
    Private _IsLockManual As Boolean = False
    ''' <summary>
    ''' Read from the real Caps Lock at construction. Later code overwrites it with the effective
    ''' letter case: the real Caps Lock, inverted while either Shift is down.
    ''' </summary>
    Private _IsCapsOn As Boolean = Control.IsKeyLocked(Keys.CapsLock)
    ''' <summary>
    ''' The KeyboardOn flags follow a physically held Shift key and are set from hook key-down and
    ''' key-up. The plain On flags below also cover a Shift latched by clicking the on-screen
    ''' button.
    ''' </summary>
    Private _IsLShiftKeyboardOn As Boolean = False
    Private _IsRShiftKeyboardOn As Boolean = False
    Private _IsLShiftOn As Boolean = False
    Private _IsRShiftOn As Boolean = False
    Private MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' Holds the button most recently built by _Button. Each layout line relies on it to call
    ''' On_CreateControl on the button it just added.
    ''' </summary>
    Private Btn_Key As Cls_Button
    ''' <summary>
    ''' Captured from the panel's Margin.All at construction and replaced by Key_MarginSpace in
    ''' On_CreateControl. It serves both as each button's margin and as the margin term in every
    ''' size formula.
    ''' </summary>
    Private _MarginSpace As Integer = Me.Margin.All
    ''' <summary>
    ''' Grid used to divide the client area. It stays 3x4 for the Number and Pin layouts and becomes
    ''' 15x5 for Alpha.
    ''' </summary>
    Private _Columns_Count As Integer = 3
    Private _Rows_Count As Integer = 4
    Private _width As Integer
    Private _Height As Integer
    Private MyKeys As System.Windows.Forms.Keys
    Private Prop_Keypad As Enum_KeyPad_Type = Enum_KeyPad_Type.Number
    ''' <summary>
    ''' Defaults to the captured panel margin, so keys keep the panel's own margin if
    ''' Key_MarginSpace is never set.
    ''' </summary>
    Private Prop_Key_MarginSpace As Integer = _MarginSpace

    ''' <summary>
    ''' Name is the button's Keys name. Data is the label text for printable keys, Chr(13), Chr(27)
    ''' or Chr(8) for Enter, Escape and Back, a space for Space, and an empty string for Delete,
    ''' which subscribers can tell apart only by Name.
    ''' </summary>
    Public Event Keypad_Text(ByVal Name As String, ByVal Data As String)
    ''' <summary>
    ''' Read only in On_CreateControl, so changing it after the keys are built does not move them.
    ''' </summary>
    Public Property Key_MarginSpace() As Integer
        Get
            Return Prop_Key_MarginSpace
        End Get
        Set(ByVal value As Integer)
            Prop_Key_MarginSpace = value
        End Set
    End Property
    ''' <summary>
    ''' Read only in On_CreateControl; changing it afterwards does not rebuild the keys.
    ''' </summary>
    Public Property KeypadType() As Enum_KeyPad_Type
        Get
            Return Prop_Keypad
        End Get
        Set(ByVal value As Enum_KeyPad_Type)
            Prop_Keypad = value
        End Set
    End Property
    ''' <summary>
    ''' Zero until Calculate_Height_Width runs; after that it is the height of a standard key.
    ''' </summary>
    ReadOnly Property Key_Height() As Integer
        Get
            Return Me._Height
        End Get
    End Property
    ReadOnly Property Key_Width() As Integer
        Get
            Return Me._width
        End Get
    End Property

    ''' <summary>
    ''' A factory disguised as a property: every read creates a new Cls_Button, stores it in Btn_Key
    ''' and wires its Button_Selected to Obj_Button_Selected. The button's Name is the Keys value's
    ''' text, which is how hook keys and the Reset methods later find it through Controls(name).
    ''' </summary>
    Private ReadOnly Property _Button(ByVal [_Name] As Keys, _
    ByVal [_Text] As String, _
    ByVal [_Height] As Integer, _
    ByVal [_Width] As Integer)
        Get
            Btn_Key = New Cls_Button
            With Btn_Key
                .Name = [_Name].ToString
                .Height = [_Height]
                .Width = [_Width]
                .Margin = New Padding(_MarginSpace)
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .Label_Text = [_Text]
                .BackColour_1 = Me.MyTheme.UserColourKeyNumBackColor1
                .BackColour_2 = Me.MyTheme.UserColourKeyNumBackColor2
                .ForeColour = Me.MyTheme.UserColourKeyNumForeColor
                .IsGradient = True
                .IsAutoShrink = True
                ' Delete, Enter and Escape switch to a symbol font only when given the glyph text
                ' used on the numeric pads. The same keys labelled with words on the Alpha pad
                ' keep the default font, while Back always gets Wingdings.
                If [_Name].ToString = Keys.Delete.ToString Then
                    If [_Text] = "r" Then
                        .Font = New Font("webdings", 10, FontStyle.Regular)
                    End If
                ElseIf [_Name].ToString = Keys.Back.ToString Then
                    .Font = New Font("Wingdings", 10, FontStyle.Regular)
                ElseIf [_Name].ToString = Keys.Enter.ToString Then
                    If [_Text] = "è" Then
                        .Font = New Font("Wingdings", 10, FontStyle.Regular)
                    End If
                ElseIf [_Name].ToString = Keys.Escape.ToString Then
                    If [_Text] = "Ö" Then
                        .Font = New Font("Wingdings", 10, FontStyle.Regular)
                    End If
                End If
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Key
        End Get
    End Property

#End Region
#Region " New/Init Sub Used To Handle KeyBoard Keys "
    ''' <summary>
    ''' Subscribes to the shared hook events at construction, before any button exists. Until
    ''' On_CreateControl adds buttons, Trigger_Button_Click finds no matching name and returns.
    ''' </summary>
    Public Sub New()
        AddHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
        AddHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
    End Sub
    ''' <summary>
    ''' The events are shared, so without removing the handlers the hook would keep a reference to
    ''' the disposed panel and keep calling into it.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            RemoveHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            RemoveHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region
#Region " OnCreateControl "
    ''' <summary>
    ''' Public, not an override, so the host must call it itself once KeypadType, Key_MarginSpace
    ''' and ClientSize are final. Calling it again appends another full set of keys with the same
    ''' names.
    ''' </summary>
    Public Sub On_CreateControl()
        MyBase.OnCreateControl()
        ' The theme is applied before any button reads its colours in _Button.
        MyTheme.UserColourTheme = Def_MyColour
        _MarginSpace = Key_MarginSpace
        ' Buttons are added in reading order and the FlowLayoutPanel wraps them. Rows come out
        ' three keys wide when the client width holds exactly three key widths plus their margins.
        If Prop_Keypad = Enum_KeyPad_Type.Number Then
            Call Calculate_Height_Width()
            Me.Controls.Add(Me._Button(Keys.NumPad7, "7", _Height, _width)) : Btn_Key.On_CreateControl() '0
            Me.Controls.Add(Me._Button(Keys.NumPad8, "8", _Height, _width)) : Btn_Key.On_CreateControl() '1
            Me.Controls.Add(Me._Button(Keys.NumPad9, "9", _Height, _width)) : Btn_Key.On_CreateControl() '2
            Me.Controls.Add(Me._Button(Keys.NumPad4, "4", _Height, _width)) : Btn_Key.On_CreateControl() '3
            Me.Controls.Add(Me._Button(Keys.NumPad5, "5", _Height, _width)) : Btn_Key.On_CreateControl() '4
            Me.Controls.Add(Me._Button(Keys.NumPad6, "6", _Height, _width)) : Btn_Key.On_CreateControl() '5
            Me.Controls.Add(Me._Button(Keys.NumPad1, "1", _Height, _width)) : Btn_Key.On_CreateControl() '6
            Me.Controls.Add(Me._Button(Keys.NumPad2, "2", _Height, _width)) : Btn_Key.On_CreateControl() '7
            Me.Controls.Add(Me._Button(Keys.NumPad3, "3", _Height, _width)) : Btn_Key.On_CreateControl() '8
            Me.Controls.Add(Me._Button(Keys.NumPad0, "0", _Height, _width)) : Btn_Key.On_CreateControl() '9
            Me.Controls.Add(Me._Button(Keys.Decimal, ".", _Height, _width)) : Btn_Key.On_CreateControl() '10
            Me.Controls.Add(Me._Button(Keys.Delete, "r", _Height, _width)) : Btn_Key.On_CreateControl() '11
        ElseIf Prop_Keypad = Enum_KeyPad_Type.Pin Then
            Call Calculate_Height_Width()
            Me.Controls.Add(Me._Button(Keys.NumPad1, "1", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad2, "2", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad3, "3", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad4, "4", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad5, "5", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad6, "6", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad7, "7", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad8, "8", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad9, "9", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Delete, "r", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.NumPad0, "0", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Escape, "Ö", _Height, _width)) : Btn_Key.On_CreateControl()

        ElseIf Prop_Keypad = Enum_KeyPad_Type.Alpha Then
            ' The grid is set before sizing, so a standard key gets one fifteenth of the usable
            ' width. For example, a 780x250 client area with margin 3 gives width (780 - 15*6)/15
            ' = 46 and height (250 - 5*6)/5 = 44.
            _Columns_Count = 15
            _Rows_Count = 5
            Call Calculate_Height_Width()
            Me.Controls.Add(Me._Button(Keys.Oemtilde, "`", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D1, "1", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D2, "2", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D3, "3", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D4, "4", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D5, "5", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D6, "6", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D7, "7", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D8, "8", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D9, "9", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D0, "0", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.OemMinus, "-", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Oemplus, "=", _Height, _width)) : Btn_Key.On_CreateControl()
            ' Wide keys span extra key widths plus the margins they cover. With width 46 and
            ' margin 3, Back is 46*2 + 3*2 = 98, and the row totals 13*(46+6) + (98+6) = 780,
            ' filling the panel so the next key wraps.
            Me.Controls.Add(Me._Button(Keys.Back, "ß", _Height, CInt((_width * 2) + (_MarginSpace * 2)))) : Btn_Key.On_CreateControl()

            ' Tab is CInt(55.2) = 55 and Delete is CInt(36.8) = 37 with the figures above. The row
            ' totals 61 + 13*52 + 43 = 780.
            Me.Controls.Add(Me._Button(Keys.Tab, "Tab", _Height, CInt(_width * 1.2))) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Q, "q", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.W, "w", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.E, "e", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.R, "r", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.T, "t", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Y, "y", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.U, "u", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.I, "i", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.O, "o", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.P, "p", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.OemOpenBrackets, "[", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.OemCloseBrackets, "]", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.OemPipe, "\", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Delete, "Delete", _Height, CInt(_width * 0.8))) : Btn_Key.On_CreateControl()

            ' CapsLock is CInt(82.8) = 83 and Enter is CInt(101.2 + 12) = 113. The row totals 89 +
            ' 11*52 + 119 = 780.
            Me.Controls.Add(Me._Button(Keys.Capital, "CapsLock", _Height, CInt(_width * 1.8))) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.A, "a", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.S, "s", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.D, "d", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.F, "f", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.G, "g", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.H, "h", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.J, "j", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.K, "k", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.L, "l", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.OemSemicolon, ";", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.OemQuotes, "'", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Enter, "Enter", _Height, CInt(_width * 2.2 + _MarginSpace * 4))) : Btn_Key.On_CreateControl()


            ' Each Shift is 46*2.5 + 9 = 124, so the row totals 130 + 10*52 + 130 = 780.
            Me.Controls.Add(Me._Button(Keys.LShiftKey, "Shift", _Height, CInt(_width * 2.5 + _MarginSpace * 3))) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Z, "z", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.X, "x", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.C, "c", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.V, "v", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.B, "b", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.N, "n", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.M, "m", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.Oemcomma, ",", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.OemPeriod, ".", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.OemQuestion, "/", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.RShiftKey, "Shift", _Height, CInt(_width * 2.5 + _MarginSpace * 3))) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.LControlKey, "Ctrl", _Height, CInt(_width * 2.5))) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.LMenu, "Alt", _Height, CInt(_width * 2.5))) : Btn_Key.On_CreateControl()
            ' The expression is already Integer arithmetic, so no CInt is needed: 46*5 + 12 = 242.
            Me.Controls.Add(Me._Button(Keys.Space, "Space", _Height, _width * 5 + (_MarginSpace * 4))) : Btn_Key.On_CreateControl()

            Me.Controls.Add(Me._Button(Keys.RMenu, "Alt", _Height, CInt(_width * 2.5))) : Btn_Key.On_CreateControl()
            Me.Controls.Add(Me._Button(Keys.RControlKey, "Ctrl", _Height, CInt(_width * 2.5))) : Btn_Key.On_CreateControl()
            ' Alpha letters are created with lowercase labels, so they are relabelled at once when
            ' Caps Lock was on at construction.
            If _IsCapsOn = True Then
                Call Reset_Char_Upper(_IsCapsOn)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes both margins of every column (or row) from the client size and divides the remainder
    ''' evenly. For a 3x4 pad in a 200x240 area with margin 5, width is (200 - 30)/3 ≈ 56.67 and
    ''' height is (240 - 40)/4 = 50, each passed through Get_Int_From_Double to become an integer.
    ''' </summary>
    Private Sub Calculate_Height_Width()
        _width = Me.ClientSize.Width - (_Columns_Count * (_MarginSpace * 2))
        _Height = Me.ClientSize.Height - (_Rows_Count * (_MarginSpace * 2))
        _Height = Get_Int_From_Double(_Height / _Rows_Count, False)
        _width = Get_Int_From_Double(_width / _Columns_Count, False)

    End Sub
#End Region
#Region " Control Events & Keys Handles "
    ''' <summary>
    ''' Handles clicks on the on-screen buttons. The sender is typed Object, so .name and
    ''' .label_text are resolved late, at run time.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal sender As Object, ByVal Dv As System.Data.DataView)
        Try
            ' While a physical Shift is held, clicking its on-screen twin only sets that button's
            ' IsOn and leaves the latch flags untouched.
            If _IsLShiftKeyboardOn = True And sender.name = Keys.LShiftKey.ToString Then
                CType(Me.Controls.Item(sender.name), Cls_Button).IsOn = True
                Exit Sub
            ElseIf _IsRShiftKeyboardOn = True And sender.name = Keys.RShiftKey.ToString Then
                CType(Me.Controls.Item(sender.name), Cls_Button).IsOn = True
                Exit Sub

            End If
            ' Hook handlers are detached while a click is handled and re-attached at the end, so
            ' hook events arriving in the meantime are not processed.
            RemoveHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            RemoveHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
            ' Both branches send the same press-release pair because one tap toggles the real lock
            ' either way. Only the flag and the relabelling differ.
            If sender.name = Keys.CapsLock.ToString Then
                If _IsCapsOn = False Then
                    _IsCapsOn = True
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY, 0)
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                Else
                    _IsCapsOn = False
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY, 0)
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                End If
                Call Reset_Char_Upper(_IsCapsOn)
            ElseIf sender.name = Keys.LShiftKey.ToString Then
                _IsLShiftKeyboardOn = False
                _IsLShiftOn = Not _IsLShiftOn
                _IsCapsOn = Control.IsKeyLocked(Keys.CapsLock)
                If _IsLShiftOn Or _IsRShiftOn Then _IsCapsOn = Not _IsCapsOn
                If _IsLShiftOn Then keybd_event(&HA0, VK_CAPITAL, KEYEVENTF_EXTENDEDKEY, 0)
                If Not _IsLShiftOn Then keybd_event(&HA0, VK_CAPITAL, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                Call Reset_Shift_Upper(_IsCapsOn)
            ElseIf sender.name = Keys.RShiftKey.ToString Then
                _IsRShiftKeyboardOn = False
                _IsRShiftOn = Not _IsRShiftOn
                _IsCapsOn = Control.IsKeyLocked(Keys.CapsLock)
                If _IsLShiftOn Or _IsRShiftOn Then _IsCapsOn = Not _IsCapsOn
                If _IsRShiftOn Then keybd_event(&HA1, VK_CAPITAL, KEYEVENTF_EXTENDEDKEY, 0)
                If Not _IsRShiftOn Then keybd_event(&HA1, VK_CAPITAL, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                Call Reset_Shift_Upper(_IsCapsOn)
            ElseIf sender.name = Keys.LControlKey.ToString Or sender.name = Keys.RControlKey.ToString Then

            ElseIf sender.name = Keys.LMenu.ToString Or sender.name = Keys.RMenu.ToString Then

            ElseIf sender.name = Keys.Enter.ToString Then
                RaiseEvent Keypad_Text(sender.Name, Chr(13))
            ElseIf sender.name = Keys.Escape.ToString Then
                RaiseEvent Keypad_Text(sender.Name, Chr(27))
            ElseIf sender.name = Keys.Back.ToString Then
                RaiseEvent Keypad_Text(sender.name, Chr(8))
            ElseIf sender.name = Keys.Space.ToString Then
                RaiseEvent Keypad_Text(sender.name, " ")
            ElseIf sender.name = Keys.Delete.ToString Then
                RaiseEvent Keypad_Text(sender.name, "")
            ElseIf _IsLShiftKeyboardOn = False And _IsRShiftKeyboardOn = False And _IsCapsOn Then
                RaiseEvent Keypad_Text(sender.name, sender.label_text.ToString.Replace("&&", "&").ToUpper)
            Else
                RaiseEvent Keypad_Text(sender.name, sender.label_text.ToString.Replace("&&", "&").ToLower)
            End If
            AddHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            AddHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
        Catch ex As Exception
            ' The Catch removes before adding, so the handlers end up attached exactly once
            ' whether the failure came before or after the normal re-attach.
            RemoveHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            RemoveHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
            AddHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            AddHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Button_Selected")
        End Try
    End Sub
    ''' <summary>
    ''' Key.ToString gives the same text a button was named with, so a physical key acts through the
    ''' button of the same key. True marks a press and False a release.
    ''' </summary>
    Private Sub kbHook_KeyDown(ByVal Key As Keys)
        ' In Order To Handle the Global Keyboard You Should Listen to "Cls_KeyboardHook.KeyDown" Event . . .
        Dim MyKey As String = Key.ToString
        If _IsLockManual = True Then Exit Sub
        Call Trigger_Button_Click(MyKey, True)
    End Sub

    Private Sub kbHook_Keyup(ByVal Key As Keys)
        ' In Order To Handle the Global Keyboard You Should Listen to "Cls_KeyboardHook.KeyDown" Event . . .
        Dim MyKey As String = Key.ToString

        If _IsLockManual = True Then Exit Sub
        Call Trigger_Button_Click(MyKey, False)

    End Sub
    ''' <summary>
    ''' Block_KeyDown is True for a press and False for a release.
    ''' </summary>
    Private Sub Trigger_Button_Click(ByVal Name As String, _
    ByVal Block_KeyDown As Boolean)
        Try

            ' Keys with no button on the current layout return at once, such as F1, or any letter
            ' on the numeric pad.
            If Me.Controls.IndexOfKey(Name) < 0 Then

                Exit Sub
            End If


            ' When Shift was latched by a click and is not physically held, physical Shift events
            ' are ignored so they cannot undo the latch.
            If _IsLShiftKeyboardOn = False And _IsRShiftKeyboardOn = False Then
                If _IsLShiftOn Or _IsRShiftOn Then
                    If Name = Keys.LShiftKey.ToString Or Name = Keys.RShiftKey.ToString Then
                        Exit Sub
                    End If
                End If
            End If
            ' Forwards the press or release to the button before the special keys below update the
            ' shared state.
            CType(Me.Controls(Name), Cls_Button).Trigger_Button_Click(Block_KeyDown)

            ' Only Enter and Delete raise Keypad_Text here, and only on key-down. Enter raises it
            ' with the hook handlers detached and swallows any exception thrown by a subscriber.
            If Name = Keys.Enter.ToString Then
                RemoveHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
                RemoveHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
                Try
                    If Block_KeyDown = True Then
                        RaiseEvent Keypad_Text(Name, Chr(13))
                    End If

                Catch ex As Exception

                End Try
                AddHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
                AddHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
            ElseIf Name = Keys.Delete.ToString Then
                If Block_KeyDown = True Then
                    RaiseEvent Keypad_Text(Name, "")
                End If
            ElseIf Name = Keys.CapsLock.ToString Then
                _IsCapsOn = Control.IsKeyLocked(Keys.CapsLock)
                Call Reset_Char_Upper(_IsCapsOn)
            ElseIf Name = Keys.LShiftKey.ToString Then
                _IsLShiftKeyboardOn = Block_KeyDown
                _IsLShiftOn = Block_KeyDown
                _IsCapsOn = Control.IsKeyLocked(Keys.CapsLock)
                If Block_KeyDown Or _IsLShiftOn Or _IsRShiftOn Then _IsCapsOn = Not _IsCapsOn
                Call Reset_Shift_Upper(_IsCapsOn)
            ElseIf Name = Keys.RShiftKey.ToString Then
                _IsRShiftKeyboardOn = Block_KeyDown
                _IsRShiftOn = Block_KeyDown
                _IsCapsOn = Control.IsKeyLocked(Keys.CapsLock)
                If Block_KeyDown Or _IsLShiftOn Or _IsRShiftOn Then _IsCapsOn = Not _IsCapsOn
                Call Reset_Shift_Upper(_IsCapsOn)
            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Trigger_Button_Click")

        End Try
    End Sub
    ''' <summary>
    ''' Walks codes 65 to 90, which are both 'A'..'Z' and Keys.A..Keys.Z, so each code finds its
    ''' button by Keys name and gets that letter. Adding &amp;H20 (32) gives lowercase, for example
    ''' 65 becomes 97, 'a'.
    ''' </summary>
    Private Sub Reset_Char_Upper(ByVal UpperCase As Boolean)
        Dim LowerCaseFirstChar As Integer = Asc("A")
        Dim LowerCaseLastChar As Integer = Asc("Z")
        Try
            For I As Integer = LowerCaseFirstChar To LowerCaseLastChar
                Dim NewChar As Integer = I
                If UpperCase = False Then
                    NewChar = I + &H20
                End If
                Dim MyKey As Keys = CType(I, Keys)

                CType(Me.Controls(MyKey.ToString), Cls_Button).Label_Text = Chr(NewChar)
            Next I
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Reset_Char_Upper")

        End Try
    End Sub
    ''' <summary>
    ''' Letters follow the case passed in, while digits and punctuation follow only the Shift flags,
    ''' so Caps Lock never changes their labels.
    ''' </summary>
    Private Sub Reset_Shift_Upper(ByVal UpperCase As Boolean)
        Try
            Call Reset_Char_Upper(UpperCase)
            If (_IsLShiftOn Or _IsRShiftOn) Then
                CType(Me.Controls(Keys.Oemtilde.ToString), Cls_Button).Label_Text = "~"
                CType(Me.Controls(Keys.D1.ToString), Cls_Button).Label_Text = "!"
                CType(Me.Controls(Keys.D2.ToString), Cls_Button).Label_Text = "@"
                CType(Me.Controls(Keys.D3.ToString), Cls_Button).Label_Text = "#"
                CType(Me.Controls(Keys.D4.ToString), Cls_Button).Label_Text = "$"
                CType(Me.Controls(Keys.D5.ToString), Cls_Button).Label_Text = "%"
                CType(Me.Controls(Keys.D6.ToString), Cls_Button).Label_Text = "^"
                ' Stored as "&&"; Obj_Button_Selected turns it back into a single "&" before
                ' raising Keypad_Text.
                CType(Me.Controls(Keys.D7.ToString), Cls_Button).Label_Text = "&&"
                CType(Me.Controls(Keys.D8.ToString), Cls_Button).Label_Text = "*"
                CType(Me.Controls(Keys.D9.ToString), Cls_Button).Label_Text = "("
                CType(Me.Controls(Keys.D0.ToString), Cls_Button).Label_Text = ")"
                CType(Me.Controls(Keys.OemMinus.ToString), Cls_Button).Label_Text = "_"
                CType(Me.Controls(Keys.Oemplus.ToString), Cls_Button).Label_Text = "+"
                CType(Me.Controls(Keys.OemOpenBrackets.ToString), Cls_Button).Label_Text = "{"
                CType(Me.Controls(Keys.OemCloseBrackets.ToString), Cls_Button).Label_Text = "}"
                CType(Me.Controls(Keys.OemPipe.ToString), Cls_Button).Label_Text = "|"
                CType(Me.Controls(Keys.OemSemicolon.ToString), Cls_Button).Label_Text = ":"
                ' Chr(34) supplies the double-quote character as the shifted label of the quote
                ' key.
                CType(Me.Controls(Keys.OemQuotes.ToString), Cls_Button).Label_Text = Chr(34)
                CType(Me.Controls(Keys.Oemcomma.ToString), Cls_Button).Label_Text = "<"
                ' The "." key is created as Keys.OemPeriod on the Alpha pad, so it is looked up
                ' under that name.
                CType(Me.Controls(Keys.OemPeriod.ToString), Cls_Button).Label_Text = ">"
                CType(Me.Controls(Keys.OemQuestion.ToString), Cls_Button).Label_Text = "?"
            Else
                CType(Me.Controls(Keys.Oemtilde.ToString), Cls_Button).Label_Text = "`"
                CType(Me.Controls(Keys.D1.ToString), Cls_Button).Label_Text = "1"
                CType(Me.Controls(Keys.D2.ToString), Cls_Button).Label_Text = "2"
                CType(Me.Controls(Keys.D3.ToString), Cls_Button).Label_Text = "3"
                CType(Me.Controls(Keys.D4.ToString), Cls_Button).Label_Text = "4"
                CType(Me.Controls(Keys.D5.ToString), Cls_Button).Label_Text = "5"
                CType(Me.Controls(Keys.D6.ToString), Cls_Button).Label_Text = "6"
                CType(Me.Controls(Keys.D7.ToString), Cls_Button).Label_Text = "7"
                CType(Me.Controls(Keys.D8.ToString), Cls_Button).Label_Text = "8"
                CType(Me.Controls(Keys.D9.ToString), Cls_Button).Label_Text = "9"
                CType(Me.Controls(Keys.D0.ToString), Cls_Button).Label_Text = "0"
                CType(Me.Controls(Keys.OemMinus.ToString), Cls_Button).Label_Text = "-"
                CType(Me.Controls(Keys.Oemplus.ToString), Cls_Button).Label_Text = "="
                CType(Me.Controls(Keys.OemOpenBrackets.ToString), Cls_Button).Label_Text = "["
                CType(Me.Controls(Keys.OemCloseBrackets.ToString), Cls_Button).Label_Text = "]"
                CType(Me.Controls(Keys.OemPipe.ToString), Cls_Button).Label_Text = "\"
                CType(Me.Controls(Keys.OemSemicolon.ToString), Cls_Button).Label_Text = ";"
                CType(Me.Controls(Keys.OemQuotes.ToString), Cls_Button).Label_Text = "'"
                CType(Me.Controls(Keys.Oemcomma.ToString), Cls_Button).Label_Text = ","
                CType(Me.Controls(Keys.OemPeriod.ToString), Cls_Button).Label_Text = "."
                CType(Me.Controls(Keys.OemQuestion.ToString), Cls_Button).Label_Text = "/"
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Reset_Shift_Upper")
        End Try
    End Sub

#End Region

End Class
