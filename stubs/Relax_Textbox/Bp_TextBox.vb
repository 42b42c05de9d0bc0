' Stand-in for the outside library Relax_Textbox: the text box whose colours Relax_MsgBox's
' Cls_ColorTheme.SetThemes sets. It shows TextBackColor/TextForeColor and, while it has the focus,
' TextFocusbackColor/TextFocusForeColor.
Namespace Relax_Textbox

    Public Class Bp_TextBox
        Inherits System.Windows.Forms.TextBox

        Private Prop_BackColor As Color = SystemColors.Window
        Private Prop_ForeColor As Color = SystemColors.WindowText
        Private Prop_FocusBackColor As Color = SystemColors.Window
        Private Prop_FocusForeColor As Color = SystemColors.WindowText

        Public Property TextBackColor As Color
            Get
                Return Prop_BackColor
            End Get
            Set(value As Color)
                Prop_BackColor = value
                If Not Focused Then BackColor = value
            End Set
        End Property

        Public Property TextForeColor As Color
            Get
                Return Prop_ForeColor
            End Get
            Set(value As Color)
                Prop_ForeColor = value
                If Not Focused Then ForeColor = value
            End Set
        End Property

        Public Property TextFocusbackColor As Color
            Get
                Return Prop_FocusBackColor
            End Get
            Set(value As Color)
                Prop_FocusBackColor = value
                If Focused Then BackColor = value
            End Set
        End Property

        Public Property TextFocusForeColor As Color
            Get
                Return Prop_FocusForeColor
            End Get
            Set(value As Color)
                Prop_FocusForeColor = value
                If Focused Then ForeColor = value
            End Set
        End Property

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            BackColor = Prop_FocusBackColor
            ForeColor = Prop_FocusForeColor
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            BackColor = Prop_BackColor
            ForeColor = Prop_ForeColor
            MyBase.OnLostFocus(e)
        End Sub
    End Class

End Namespace
