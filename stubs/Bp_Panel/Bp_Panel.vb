' Stand-in for the outside library Bp_Panel: a panel painted with a two-colour linear gradient.
' It draws its own border: under Mono, changing a panel's window border recreates its window, and
' Cls_Button does that on every press, which lost the press's mouse-up (no click) and the caption.
Imports System.Drawing.Drawing2D

Namespace Bp_Panel

    Public Class Bp_Panel
        Inherits Panel

        Private Prop_BackColour1 As Color = SystemColors.Control
        Private Prop_BackColour2 As Color = SystemColors.Control
        Private Prop_GradientMode As LinearGradientMode = LinearGradientMode.Vertical
        Private Prop_BorderStyle As BorderStyle = BorderStyle.None

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property BackColour1 As Color
            Get
                Return Prop_BackColour1
            End Get
            Set(value As Color)
                Prop_BackColour1 = value
                Invalidate()
            End Set
        End Property

        Public Property BackColour2 As Color
            Get
                Return Prop_BackColour2
            End Get
            Set(value As Color)
                Prop_BackColour2 = value
                Invalidate()
            End Set
        End Property

        Public Property GradientMode As LinearGradientMode
            Get
                Return Prop_GradientMode
            End Get
            Set(value As LinearGradientMode)
                Prop_GradientMode = value
                Invalidate()
            End Set
        End Property

        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return Prop_BorderStyle
            End Get
            Set(value As BorderStyle)
                Prop_BorderStyle = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            If ClientRectangle.Width <= 0 Or ClientRectangle.Height <= 0 Then Exit Sub
            Using Brush As New LinearGradientBrush(ClientRectangle, Prop_BackColour1, Prop_BackColour2, Prop_GradientMode)
                e.Graphics.FillRectangle(Brush, ClientRectangle)
            End Using
            If Prop_BorderStyle = BorderStyle.FixedSingle Then
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.Black, ButtonBorderStyle.Solid)
            ElseIf Prop_BorderStyle = BorderStyle.Fixed3D Then
                ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.Sunken)
            End If
        End Sub
    End Class

End Namespace
