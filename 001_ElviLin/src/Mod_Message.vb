''' <summary>
''' Routes every message and prompt in the module to Relax_Dll.Bp_Message_Box, creating a new
''' instance for each call. The calling helpers at the top build a title and always end in
''' Bp_Confirm with an icon. Bp_UserInput overloads return the text the user enters. Bp_Confirm
''' overloads return the MsgBoxResult and differ in how many button captions they forward and
''' whether they forward an auto-close value.
''' </summary>
Module Mod_Message

#Region "Calling"
    ''' <summary>
    ''' The title becomes "Form - Title" when a form name is given; only ex.Message is shown, not
    ''' the stack trace.
    ''' </summary>
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Title As String, ByVal ex As Exception)
        If Form_Name <> "" Then Title = Form_Name + " - " + Title
        Bp_Confirm(ex.Message, Title, MessageBoxIcon.Error)
    End Sub

    Public Sub ShowErrorMsg(ByVal Message As String, ByVal Title As String)
        Bp_Confirm(Message, Title, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' The title is "Form - Sub", either part alone, or Application.ProductName when both are
    ''' empty. MYButtons is a MsgBoxStyle passed where a MessageBoxIcon is expected, so its numeric
    ''' value carries over; the Critical default equals MessageBoxIcon.Error.
    ''' </summary>
    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String _
                         , Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        Dim MsgTitle As String = Form_Name
        If Sub_Name <> String.Empty Then
            If MsgTitle <> String.Empty Then MsgTitle += " - "
            MsgTitle += Sub_Name
        End If
        If MsgTitle = String.Empty Then MsgTitle = Application.ProductName

        Bp_Confirm(Msg, MsgTitle, MYButtons)
    End Sub
#End Region

    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon) As String
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.User_Input(Caption, Icon)
    End Function

    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String) As String
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.User_Input(Caption, Icon, Title)
    End Function

    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, _
                           ByVal IsPassword As Boolean) As String
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.User_Input(Caption, Icon, Title, IsPassword)
    End Function

    ''' <summary>
    ''' Differs from the previous overload only by a String fourth argument: a Boolean there picks
    ''' the password form and a String picks the default-value form.
    ''' </summary>
    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, _
                               ByVal Default_Value As String) As String
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.User_Input(Caption, Icon, Title, Default_Value)
    End Function

    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, _
                               ByVal Default_Value As String, ByVal Text_Format As Integer) As String
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.User_Input(Caption, Icon, Title, Default_Value, Text_Format)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon) As MsgBoxResult
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.Show_Msg(Message, Title, Icon)
    End Function

    ''' <summary>
    ''' Here the sixth argument is an Integer auto-close value; the next overload takes a String
    ''' second button caption in that position instead.
    ''' </summary>
    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, _
                               ByVal DefaultButton As Integer, ByVal Button1_Text As String) As MsgBoxResult
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, _
                                ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Auto_Close)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, _
                        ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String) As MsgBoxResult
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, _
                        ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Auto_Close)
    End Function

    ''' <summary>
    ''' Takes three button captions; with seven arguments, a String seventh selects this overload
    ''' and an Integer one selects the auto-close overload above.
    ''' </summary>
    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, _
                        ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String) As MsgBoxResult
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, _
                            ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim oDll As New Relax_Dll.Bp_Message_Box
        Return oDll.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text, Auto_Close)
    End Function

    ''' <summary>
    ''' With no title given it uses the company name, or "Ref#" when the message contains "Please
    ''' note the" in any letter case. The message is wrapped in SIZE=10 tags, and the reference
    ''' number in SIZE=14 and B tags.
    ''' </summary>
    Public Sub Show_RefNo(ByVal Msg As String, ByVal Ref_Num As String, Optional ByVal MsgTitle As String = "")
        If MsgTitle = "" Then
            MsgTitle = "MibeVan Solutions"
            If InStr(Msg.ToUpper, "Please note the ".ToUpper) <> 0 Then MsgTitle = "Ref#"
        End If
        Bp_Confirm("<SIZE=10>" + Msg + "</SIZE><SIZE=14><B>" + Ref_Num + "</B></SIZE>", MsgTitle, MessageBoxIcon.Information)

    End Sub

End Module
