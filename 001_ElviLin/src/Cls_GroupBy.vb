''' <summary>PLACEHOLDER: filled by the bill-print work.</summary>
Public Class Cls_GroupBy
    Private ReadOnly Ds As DataSet

    Public Sub New(ByVal Data_Set As DataSet)
        Ds = Data_Set
    End Sub

    Public Sub SelectGroupByInto(ByVal Table_Name As String, ByVal Source As DataTable, ByVal Field_List As String, ByVal Row_Filter As String, ByVal Group_By As String, Optional ByVal Keep_Existing As Boolean = False)
    End Sub
End Class
