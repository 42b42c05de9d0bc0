' Stand-in for Relax_Dll.Bp_TextBox (outside library). PLACEHOLDER: filled by the start-up work.
Namespace Relax_Dll

    Public Class Bp_TextBox
        Inherits Relax_Textbox.Bp_TextBox

        Public Enum Bp_Text_Format
            Others_Format
            Alpha_Numeric
            Numeric
            [DECIMAL]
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
        Public WriteOnly Property KeyPressed As KeyPressEventArgs
            Set(value As KeyPressEventArgs)
            End Set
        End Property
    End Class

End Namespace
