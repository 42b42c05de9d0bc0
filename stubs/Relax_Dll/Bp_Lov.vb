' Stand-in for Relax_Dll.Bp_Lov (outside library). PLACEHOLDER: filled by the masters work.
Namespace Relax_Dll

    Public Class Bp_Lov
        Inherits UserControl

        Public Event Selected(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Scrolling(ByVal sender As Object, ByVal e As ScrollEventArgs)

        Public ReadOnly Property Mast_Lov As New DataGridView
        Public ReadOnly Property TxtSearch As New TextBox
        Public ReadOnly Property Pan_Top As New Panel

        Public Sub New()
        End Sub
        Public Sub New(ByVal Theme As Relax_MsgBox.Cls_ColorTheme.Color_Theme)
        End Sub

        Public Property Allow_Ctrl_Enter As Boolean
        Public Property Allow_Delete As Boolean
        Public Property ChildLOV_AlignLeft As Boolean
        Public Property Column_Caption As String
        Public Property Column_MultiSelect As String
        Public Property Column_Sort As String
        Public Property Column_Sort_Order As String
        Public Property Column_Width As String
        Public Property DataTableName As String
        Public Property Default_Filter As String
        Public Property Display_SearchFilter As Boolean
        Public Property DisplayFormat As Boolean
        Public Property Regional_FieldName As String
        Public Property Regional_Language As String
        Public Property Regional_Language_FontSize As Integer
        Public Property Return_By_Rows As Boolean
        Public Property Selected_Rows As String
        Public Property Show_Data_not_Found As Boolean
        Public Property Show_Search As Boolean
        Public Property Show_SortingColumn As Boolean
        Public Property Sql_DataView As DataView
        Public Property Sql_Query As String
        Public Property Touch_Screen As Boolean
        Public Shadows Property Height As Long
        Public Shadows Property Width As Long
        Public ReadOnly Property Get_DataView As DataView

        Public Sub Display()
        End Sub
        Public Sub SetTheme()
        End Sub
    End Class

End Namespace
