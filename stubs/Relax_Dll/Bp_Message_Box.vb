' Stand-in for Relax_Dll.Bp_Message_Box (outside library). PLACEHOLDER: filled by the start-up work.
Namespace Relax_Dll

    Public Class Bp_Message_Box
        Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, Optional ByVal DefaultButton As Integer = 1, Optional ByVal Button1_Text As String = "OK", Optional ByVal Button2_Text As String = "", Optional ByVal Button3_Text As String = "", Optional ByVal Auto_Close As Integer = 0) As MsgBoxResult
            Return MsgBoxResult.Ok
        End Function
        Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
            Return Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, "", "", Auto_Close)
        End Function
        Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
            Return Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, "", Auto_Close)
        End Function
        Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon, Optional ByVal Title As String = "", Optional ByVal Default_Value As String = "", Optional ByVal Text_Format As Integer = 0) As String
            Return ""
        End Function
        Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal IsPassword As Boolean) As String
            Return ""
        End Function
    End Class

End Namespace
