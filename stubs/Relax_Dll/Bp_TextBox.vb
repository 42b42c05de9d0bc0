' Stand-in for Relax_Dll.Bp_TextBox (outside library): the program's text box. It derives from
' Relax_Textbox.Bp_TextBox, so Relax_MsgBox's Cls_ColorTheme.SetThemes colours it. What the
' program's designers and code set and this box acts on: Enter, Up and Down move to the next or
' previous control when EnterKey_/UpKey_/DownKey_Move_NextControl say so; Format filters typed
' characters (Numeric: digits; NEGATIVE_NUMERIC: digits and a leading minus; DECIMAL and
' Amount_Format: digits, one point and at most DecimalPlace decimals; Alpha_Numeric: letters, digits
' and spaces; Alpha_Numeric_Format: these and punctuation and symbols (@ . - _ , / ...); the others
' take anything), Allow_Minus lets a number start with a minus, Allow_UpperCase types letters as
' capitals, MaimumValue (when above 0) refuses a key that would make the number larger;
' WaterMark_Text is drawn in grey while the box is empty and not focused; KeyPressed feeds one key
' press as if it were typed. The other properties are only stored.
Namespace Relax_Dll

    Public Class Bp_TextBox
        Inherits Relax_Textbox.Bp_TextBox

        Public Enum Bp_Text_Format
            Others_Format
            Numeric
            [DECIMAL]
            Alpha_Numeric
            NEGATIVE_NUMERIC
            Amount_Format
            Title_Case
            Alpha_Numeric_Format
            Masked_Number_Format
            Text
        End Enum
        Public Enum Bp_Text_HourFormat
            None
            _24Hrs
            Format_24Hour
        End Enum
        Public Enum Bp_Text_YearFormat
            None
            Full
            Format_4Year
        End Enum

        Private Const WM_PAINT As Integer = &HF
        Private Prop_WaterMark_Text As String = ""

        Public Property Format As Bp_Text_Format
        Public Property Format_Hour As Bp_Text_HourFormat
        Public Property Format_Year As Bp_Text_YearFormat
        Public Property After_Date As Date
        Public Property After_Days As Integer
        Public Property Before_Date As Date
        Public Property Before_Days As Integer
        Public Property Allow_Minus As Boolean
        Public Property Allow_UpperCase As Boolean
        Public Property AllowDouble_Quote As Boolean
        Public Property AllowSingle_Quote As Boolean
        Public Property Contol_IsEditing As Boolean
        Public Property Date_Validation_Error_Msg As String
        Public Property Date_Validation_Error_Msg_Title As String
        Public Property DecimalPlace As Integer
        Public Property DecimalRoundOff As Integer
        Public Property DownKey_Move_NextControl As Boolean
        Public Property EnterKey_Move_NextControl As Boolean
        Public Property UpKey_Move_NextControl As Boolean
        Public Property Help_Message_Text As String
        Public Property MaimumValue As Double
        Public Property Regional_Language As String
        Public Property Restrict_Background_Color As Boolean

        Public Property WaterMark_Text As String
            Get
                Return Prop_WaterMark_Text
            End Get
            Set(value As String)
                Prop_WaterMark_Text = value & ""
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Feeds one key press as if typed: a character goes through the format filter and is typed
        ''' over the selection; Backspace removes the selection or the character before the caret;
        ''' Enter and Escape arrive as a KeyDown of that key; Chr(0) does nothing.
        ''' </summary>
        Public WriteOnly Property KeyPressed As KeyPressEventArgs
            Set(value As KeyPressEventArgs)
                Select Case value.KeyChar
                    Case ChrW(0)
                    Case ChrW(13)
                        OnKeyDown(New KeyEventArgs(Keys.Enter))
                    Case ChrW(27)
                        OnKeyDown(New KeyEventArgs(Keys.Escape))
                    Case ChrW(8)
                        OnKeyPress(value)
                        If value.Handled Then Exit Property
                        If SelectionLength = 0 And SelectionStart > 0 Then
                            SelectionStart -= 1
                            SelectionLength = 1
                        End If
                        SelectedText = ""
                    Case Else
                        OnKeyPress(value)
                        If value.Handled Then Exit Property
                        If MaxLength > 0 And TextLength - SelectionLength >= MaxLength Then Exit Property
                        SelectedText = value.KeyChar
                End Select
            End Set
        End Property

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Exit Sub
            Dim Forward As Boolean
            If e.KeyCode = Keys.Enter And EnterKey_Move_NextControl Then
                Forward = True
            ElseIf e.KeyCode = Keys.Down And DownKey_Move_NextControl Then
                Forward = True
            ElseIf e.KeyCode = Keys.Up And UpKey_Move_NextControl Then
                Forward = False
            Else
                Exit Sub
            End If
            e.Handled = True
            e.SuppressKeyPress = True
            If Parent IsNot Nothing Then Parent.SelectNextControl(Me, Forward, True, True, True)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled Or Char.IsControl(e.KeyChar) Then Exit Sub
            If Allow_UpperCase Then e.KeyChar = Char.ToUpper(e.KeyChar)
            Dim C As Char = e.KeyChar
            ' The text as it would be after this key replaces the selection.
            Dim New_Text As String = Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, C)
            Dim Minus_Ok As Boolean = C = "-"c And SelectionStart = 0 And Not Text.Remove(SelectionStart, SelectionLength).Contains("-")
            Dim Is_Number As Boolean = True
            Select Case Format
                Case Bp_Text_Format.Numeric
                    e.Handled = Not (Char.IsDigit(C) Or (Minus_Ok And Allow_Minus))
                Case Bp_Text_Format.NEGATIVE_NUMERIC
                    e.Handled = Not (Char.IsDigit(C) Or Minus_Ok)
                Case Bp_Text_Format.DECIMAL, Bp_Text_Format.Amount_Format
                    Dim Point As Integer = New_Text.IndexOf("."c)
                    If C = "."c Then
                        e.Handled = Point <> New_Text.LastIndexOf("."c)
                    ElseIf Char.IsDigit(C) Then
                        e.Handled = Point >= 0 And DecimalPlace > 0 And New_Text.Length - Point - 1 > DecimalPlace
                    Else
                        e.Handled = Not (Minus_Ok And Allow_Minus)
                    End If
                Case Bp_Text_Format.Alpha_Numeric, Bp_Text_Format.Alpha_Numeric_Format
                    e.Handled = Not (Char.IsLetterOrDigit(C) Or C = " "c Or (Format = Bp_Text_Format.Alpha_Numeric_Format And (Char.IsPunctuation(C) Or Char.IsSymbol(C))))
                    Is_Number = False
                Case Else
                    Is_Number = False
            End Select
            If Not e.Handled And Is_Number And MaimumValue > 0 Then
                e.Handled = Val(New_Text) > MaimumValue
            End If
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Prop_WaterMark_Text <> "" Then Invalidate()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If Prop_WaterMark_Text <> "" Then Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            If Prop_WaterMark_Text <> "" Then Invalidate()
        End Sub

        ''' <summary>Draws the watermark over the empty box after the box has painted itself.</summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            MyBase.WndProc(m)
            If m.Msg = WM_PAINT And Prop_WaterMark_Text <> "" And TextLength = 0 And Not Focused Then
                Using G As Graphics = CreateGraphics()
                    TextRenderer.DrawText(G, Prop_WaterMark_Text, Font, ClientRectangle, Color.Gray, BackColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
                End Using
            End If
        End Sub
    End Class

End Namespace
