' Stand-in for the outside control library CButtonLib: a button drawn with a colour blend, used by
' the program as a gradient caption label (LabelType = True).
Imports System.Drawing.Drawing2D

Namespace CButtonLib

    Public Class CButton
        Inherits Button

        Private Prop_Blend As New cBlendItems
        Private ReadOnly Prop_Corners As New CornersProperty

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property ColorFillBlend As cBlendItems
            Get
                Return Prop_Blend
            End Get
            Set(value As cBlendItems)
                Prop_Blend = value
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Corners As CornersProperty
            Get
                Return Prop_Corners
            End Get
        End Property

        Public Property CenterPtTracker As DesignerRectTracker
        Public Property FocusPtTracker As DesignerRectTracker
        ''' <summary>Drawn as a caption: no focus cue and no pressed look.</summary>
        Public Property LabelType As Boolean
        Public Property TextShadowShow As Boolean

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim Rect As Rectangle = ClientRectangle
            If Rect.Width <= 0 Or Rect.Height <= 0 Then Exit Sub
            ' The fill always covers the whole client rectangle, and the radii kept in Corners are
            ' never used. CButtonLib instead rounds each corner of the button by its Corners
            ' value.
            Using Brush As New LinearGradientBrush(Rect, Color.White, Color.Black, LinearGradientMode.Vertical)
                Brush.InterpolationColors = Prop_Blend.ToColorBlend(BackColor)
                e.Graphics.FillRectangle(Brush, Rect)
            End Using
            ' The text is drawn once, in ForeColor, whatever TextShadowShow holds. CButtonLib also
            ' draws a shadow under the text when TextShadowShow is set.
            TextRenderer.DrawText(e.Graphics, Text, Font, Rect, ForeColor, ToTextFormat(TextAlign))
        End Sub

        Private Shared Function ToTextFormat(Align As ContentAlignment) As TextFormatFlags
            Dim Flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            Select Case Align
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    Flags = Flags Or TextFormatFlags.Left
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    Flags = Flags Or TextFormatFlags.Right
                Case Else
                    Flags = Flags Or TextFormatFlags.HorizontalCenter
            End Select
            Return Flags Or TextFormatFlags.VerticalCenter
        End Function
    End Class

    ''' <summary>Corner radii of a CButton.</summary>
    Public Class CornersProperty
        Public Property UpperLeft As Short
        Public Property UpperRight As Short
        Public Property LowerLeft As Short
        Public Property LowerRight As Short

        Public Property All As Short
            Get
                Return UpperLeft
            End Get
            Set(value As Short)
                UpperLeft = value : UpperRight = value : LowerLeft = value : LowerRight = value
            End Set
        End Property
    End Class

    ''' <summary>The colours of a CButton's fill and where each stands (0 = top, 1 = bottom).</summary>
    Public Class cBlendItems
        Private Prop_Color As Color() = {Color.White, Color.White}
        Private Prop_Point As Single() = {0.0!, 1.0!}

        Public Property iColor As Color()
            Get
                Return Prop_Color
            End Get
            Set(value As Color())
                Prop_Color = value
            End Set
        End Property

        Public Property iPoint As Single()
            Get
                Return Prop_Point
            End Get
            Set(value As Single())
                Prop_Point = value
            End Set
        End Property

        ''' <summary>The position of colour Index; the program sets it as iPoint(Index, n) = value.</summary>
        Public Property iPoint(Index As Integer, Unused As Integer) As Single
            Get
                Return Prop_Point(Index)
            End Get
            Set(value As Single)
                If Index >= Prop_Point.Length Then ReDim Preserve Prop_Point(Index)
                Prop_Point(Index) = value
            End Set
        End Property

        Friend Function ToColorBlend(Fallback As Color) As ColorBlend
            Dim Count As Integer = Math.Min(Prop_Color.Length, Prop_Point.Length)
            Dim Blend As New ColorBlend(Math.Max(Count, 2))
            If Count < 2 Then
                Blend.Colors = {Fallback, Fallback}
                Blend.Positions = {0.0!, 1.0!}
                Return Blend
            End If
            Dim Points(Count - 1) As Single
            Dim Colors(Count - 1) As Color
            For i As Integer = 0 To Count - 1
                Colors(i) = Prop_Color(i)
                Points(i) = Math.Max(If(i = 0, 0.0!, Points(i - 1)), Math.Min(1.0!, Prop_Point(i)))
            Next
            Points(0) = 0.0! : Points(Count - 1) = 1.0!
            Blend.Colors = Colors
            Blend.Positions = Points
            Return Blend
        End Function
    End Class

    ''' <summary>Design-time handle of a CButton's blend centre or focus point; kept as set.</summary>
    Public Class DesignerRectTracker
        Public Property IsActive As Boolean
        Public Property TrackerRectangle As RectangleF
    End Class

End Namespace
