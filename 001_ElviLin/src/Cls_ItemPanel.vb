''' <summary>PLACEHOLDER: filled by the POS work.</summary>
Public Class Cls_ItemPanel
    Inherits Panel

    Public Event Item_Selected(ByVal Name As String, ByVal RowIdex As Integer, ByVal Is_Selected As Boolean)

    Public Property IsSelected As Boolean
    Public Property IsSumbitted As Boolean
    Public ReadOnly Property Get_Forecolour As Color = Color.Black

    Public Sub Obj_NewRow(ByVal RowIndex As Integer)
    End Sub
End Class
