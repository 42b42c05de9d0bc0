''' <summary>
''' The visible line of one ticket item, for row RowIndex of the ticket's hidden item grid: quantity,
''' name and amount, with the status line "BatchNo" (NEW or SUBMITTED, then the void, compliment and
''' note marks) below them. The child controls carry the grid's column names, so the ticket copies
''' each changed cell into the control of the same name. A tap anywhere on the line toggles its
''' selection.
''' </summary>
Public Class Cls_ItemPanel
    Inherits Panel

#Region "Variable Declaration"
    Private MyTheme As New Cls_ColorTheme
    Private Prop_RowIndex As Integer
    Private Prop_IsSelected As Boolean = False
    Private Prop_IsSumbitted As Boolean = False

    Private Lbl_Qty As Label
    Private Lbl_Name As Label
    Private Lbl_Amount As Label
    Private Lbl_Status As Label
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised whenever the selection changes, by a tap or through IsSelected.
    ''' </summary>
    Public Event Item_Selected(ByVal Name As String, ByVal RowIdex As Integer, ByVal Is_Selected As Boolean)
#End Region

#Region "Properties"
    Public Property IsSelected() As Boolean
        Get
            Return Prop_IsSelected
        End Get
        Set(ByVal value As Boolean)
            If Prop_IsSelected = value Then Exit Property
            Prop_IsSelected = value
            Show_Colour()
            RaiseEvent Item_Selected(Me.Name, Prop_RowIndex, Prop_IsSelected)
        End Set
    End Property

    ''' <summary>
    ''' True for a line loaded from a saved ticket.
    ''' </summary>
    Public Property IsSumbitted() As Boolean
        Get
            Return Prop_IsSumbitted
        End Get
        Set(ByVal value As Boolean)
            Prop_IsSumbitted = value
            If Lbl_Status IsNot Nothing Then Lbl_Status.ForeColor = Get_Forecolour
        End Set
    End Property

    ''' <summary>
    ''' Colour of the status line when it carries no mark: gray for a saved line, blue for a new one.
    ''' </summary>
    Public ReadOnly Property Get_Forecolour() As Color
        Get
            If Prop_IsSumbitted Then Return Color.Gray
            Return Color.FromArgb(0, 0, 175)
        End Get
    End Property
#End Region

#Region "Create Controls"
    ''' <summary>
    ''' Builds the line for grid row RowIndex. The panel must already have its parent and height.
    ''' </summary>
    Public Sub Obj_NewRow(ByVal RowIndex As Integer)
        Try
            Prop_RowIndex = RowIndex
            MyTheme.UserColourTheme = Def_MyColour
            Me.BorderStyle = BorderStyle.None
            Me.Padding = New Padding(2, 1, 2, 1)

            ' Added bottom first: the status line docks at the bottom, the amount and quantity take
            ' the sides of the top row and the name fills what is left.
            Lbl_Status = _Label("BatchNo", DockStyle.Bottom, 0, New Font("Verdana", 7, FontStyle.Italic), ContentAlignment.MiddleLeft)
            Lbl_Status.Height = 16
            Lbl_Status.ForeColor = Get_Forecolour
            Lbl_Amount = _Label("Amount", DockStyle.Right, 80, New Font("Verdana", 10, FontStyle.Regular), ContentAlignment.MiddleRight)
            Lbl_Qty = _Label("Qty", DockStyle.Left, 45, New Font("Verdana", 10, FontStyle.Bold), ContentAlignment.MiddleLeft)
            Lbl_Name = _Label("Name", DockStyle.Fill, 0, New Font("Verdana", 10, FontStyle.Regular), ContentAlignment.MiddleLeft)
            Lbl_Name.AutoEllipsis = True

            AddHandler Me.Click, AddressOf Obj_Click
            Show_Colour()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_NewRow", ex)
        End Try
    End Sub

    Private Function _Label(ByVal _Name As String, ByVal _Dock As DockStyle, ByVal _Width As Integer, ByVal _Font As Font, ByVal _Align As ContentAlignment) As Label
        Dim Lbl As New Label
        With Lbl
            .Name = _Name
            .AutoSize = False
            .Dock = _Dock
            If _Width > 0 Then .Width = _Width
            .Font = _Font
            .TextAlign = _Align
            .BackColor = Color.Transparent
            .Text = ""
            AddHandler .Click, AddressOf Obj_Click
        End With
        Me.Controls.Add(Lbl)
        Lbl.BringToFront()
        Return Lbl
    End Function
#End Region

#Region "Display"
    Private Sub Show_Colour()
        If Prop_IsSelected Then
            Me.BackColor = MyTheme.UserColourGridBackSelectColor
            Me.ForeColor = MyTheme.UserColourGridForeSelectColor
        Else
            Me.BackColor = MyTheme.UserColourTextBackColor
            Me.ForeColor = MyTheme.UserColourTextForeColor
        End If
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As EventArgs)
        IsSelected = Not IsSelected
    End Sub
#End Region

End Class
