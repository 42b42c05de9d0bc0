' Stand-in for Relax_Dll.Bp_Message_Box (outside library): the program's modal message and input
' box. Show_Msg shows a message with a title, an icon and up to three buttons, and returns the
' MsgBoxResult of the button pressed: one button gives Ok, two give Yes and No, three give Yes, No
' and Cancel (the program's callers ask "Yes"/"No" and compare with MsgBoxResult.Yes/No). The
' <B>, <COLOR=..>, <SIZE=..> and <FONT=..> markup of the message is shown plainly, tags removed.
' Closing the box without a button gives the last button's result; Auto_Close seconds press the
' default button. User_Input asks for a line of text or a password and returns "" when cancelled.
' The buttons are named Button1..Button3 with the caption as AccessibleName, the input box
' Txt_Input, and the dialog "Bp_Message_Box" with the title as AccessibleName.
Imports System.Text.RegularExpressions

Namespace Relax_Dll

    Public Class Bp_Message_Box

        Public Const Dialog_Name As String = "Bp_Message_Box"

        Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, Optional ByVal DefaultButton As Integer = 1, Optional ByVal Button1_Text As String = "OK", Optional ByVal Button2_Text As String = "", Optional ByVal Button3_Text As String = "", Optional ByVal Auto_Close As Integer = 0) As MsgBoxResult
            Dim Captions As New List(Of String)
            For Each Caption As String In New String() {Button1_Text, Button2_Text, Button3_Text}
                If Caption & "" <> "" Then Captions.Add(Caption)
            Next
            If Captions.Count = 0 Then Captions.Add("OK")
            Dim Results() As MsgBoxResult
            If Captions.Count = 1 Then
                Results = New MsgBoxResult() {MsgBoxResult.Ok}
            ElseIf Captions.Count = 2 Then
                Results = New MsgBoxResult() {MsgBoxResult.Yes, MsgBoxResult.No}
            Else
                Results = New MsgBoxResult() {MsgBoxResult.Yes, MsgBoxResult.No, MsgBoxResult.Cancel}
            End If
            Using Frm As New Frm_Message(Title, Icon)
                Frm.Add_Message(Strip_Markup(Message))
                Return Frm.Ask(Captions, Results, DefaultButton, Auto_Close)
            End Using
        End Function

        Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
            Return Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, "", "", Auto_Close)
        End Function

        Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
            Return Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, "", Auto_Close)
        End Function

        Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon, Optional ByVal Title As String = "", Optional ByVal Default_Value As String = "", Optional ByVal Text_Format As Integer = 0) As String
            Return Ask_Text(Caption, Icon, Title, Default_Value, Text_Format, False)
        End Function

        Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal IsPassword As Boolean) As String
            Return Ask_Text(Caption, Icon, Title, "", 0, IsPassword)
        End Function

        Private Function Ask_Text(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String, ByVal Text_Format As Integer, ByVal IsPassword As Boolean) As String
            Using Frm As New Frm_Message(Title, Icon)
                Frm.Add_Message(Strip_Markup(Caption))
                Dim Txt As New Bp_TextBox
                With Txt
                    .Name = "Txt_Input"
                    .AccessibleName = "Input"
                    .Format = CType(Text_Format, Bp_TextBox.Bp_Text_Format)
                    .Text = Default_Value & ""
                    If IsPassword Then .PasswordChar = "*"c
                End With
                Frm.Add_Input(Txt)
                If Frm.Ask(New List(Of String) From {"&OK", "&Cancel"}, New MsgBoxResult() {MsgBoxResult.Ok, MsgBoxResult.Cancel}, 1, 0) = MsgBoxResult.Ok Then
                    Return Txt.Text
                End If
                Return ""
            End Using
        End Function

        ''' <summary>Removes the message markup tags, keeping the text between them.</summary>
        Public Shared Function Strip_Markup(ByVal Message As String) As String
            Return Regex.Replace(Message & "", "</?(B|COLOR|SIZE|FONT)(=[^>]*)?>", "", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>The dialog itself, laid out from the top: icon and message, input, buttons.</summary>
        Private Class Frm_Message
            Inherits Form

            Private ReadOnly Pic_Icon As New PictureBox
            Private ReadOnly Lbl_Message As New Label
            Private Txt_Input As Control
            Private ReadOnly Btn_Timer As New Timer
            Private Next_Top As Integer = 16
            Private Has_Icon As Boolean

            Public Sub New(ByVal Title As String, ByVal Icon As MessageBoxIcon)
                Name = Dialog_Name
                Text = Title & ""
                AccessibleName = Text
                FormBorderStyle = FormBorderStyle.FixedDialog
                StartPosition = FormStartPosition.CenterScreen
                MaximizeBox = False
                MinimizeBox = False
                ShowInTaskbar = False
                TopMost = True
                KeyPreview = True
                Font = New Font("Verdana", 9)
                Dim Img As Icon = Nothing
                Select Case Icon
                    Case MessageBoxIcon.Error : Img = SystemIcons.Error
                    Case MessageBoxIcon.Warning : Img = SystemIcons.Warning
                    Case MessageBoxIcon.Question : Img = SystemIcons.Question
                    Case MessageBoxIcon.Information : Img = SystemIcons.Information
                End Select
                With Pic_Icon
                    .Name = "Pic_Icon"
                    .SetBounds(16, 16, 32, 32)
                    .SizeMode = PictureBoxSizeMode.StretchImage
                    If Img IsNot Nothing Then .Image = Img.ToBitmap
                    .Visible = Img IsNot Nothing
                    Has_Icon = Img IsNot Nothing
                End With
                Controls.Add(Pic_Icon)
            End Sub

            Public Sub Add_Message(ByVal Message As String)
                With Lbl_Message
                    .Name = "Lbl_Message"
                    .AutoSize = True
                    .MaximumSize = New Size(560, 0)
                    .Left = If(Has_Icon, 64, 16)
                    .Top = Next_Top
                    .Text = Message.Replace(vbCrLf, vbLf)
                    .AccessibleName = .Text
                End With
                Controls.Add(Lbl_Message)
                Next_Top = Math.Max(Lbl_Message.Bottom, If(Has_Icon, Pic_Icon.Bottom, 0)) + 16
            End Sub

            Public Sub Add_Input(ByVal Txt As Control)
                Txt_Input = Txt
                Txt.SetBounds(Lbl_Message.Left, Next_Top, 300, Txt.Height)
                Controls.Add(Txt)
                Next_Top = Txt.Bottom + 16
            End Sub

            ''' <summary>
            ''' Shows the dialog with one button per caption and returns the matching result. The
            ''' default button (1-based) has the focus, Enter presses it and Auto_Close seconds press
            ''' it too; Escape or the title-bar X give the last button's result.
            ''' </summary>
            Public Function Ask(ByVal Captions As List(Of String), ByVal Results() As MsgBoxResult, ByVal DefaultButton As Integer, ByVal Auto_Close As Integer) As MsgBoxResult
                Dim Btn As Button = Nothing, Default_Btn As Button = Nothing
                Dim Btn_Left As Integer = Lbl_Message.Left
                For I As Integer = 0 To Captions.Count - 1
                    Btn = New Button
                    With Btn
                        .Name = "Button" & (I + 1)
                        .Text = Captions(I)
                        .AccessibleName = Captions(I).Replace("&", "")
                        .DialogResult = CType(Results(I), DialogResult)
                        .SetBounds(Btn_Left, Next_Top, 90, 30)
                    End With
                    Controls.Add(Btn)
                    Btn_Left = Btn.Right + 8
                    If I + 1 = DefaultButton Then Default_Btn = Btn
                Next
                If Default_Btn Is Nothing Then Default_Btn = CType(Controls("Button1"), Button)
                AcceptButton = Default_Btn
                CancelButton = Btn
                ClientSize = New Size(Math.Max(Math.Max(Lbl_Message.Right, Btn_Left), 260) + 16, Next_Top + 30 + 16)
                If Txt_Input Is Nothing Then ActiveControl = Default_Btn Else ActiveControl = Txt_Input
                If Auto_Close > 0 Then
                    Btn_Timer.Interval = Auto_Close * 1000
                    AddHandler Btn_Timer.Tick, Sub() Default_Btn.PerformClick()
                    Btn_Timer.Start()
                End If
                Dim Result As DialogResult = ShowDialog()
                Btn_Timer.Stop()
                If Result = DialogResult.None Or Result = DialogResult.Cancel And Not Results.Contains(MsgBoxResult.Cancel) Then
                    Return Results(Results.Length - 1)
                End If
                Return CType(Result, MsgBoxResult)
            End Function

            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                If disposing Then Btn_Timer.Dispose()
                MyBase.Dispose(disposing)
            End Sub
        End Class
    End Class

End Namespace
