' Stand-in for Bp_Panel.Bp_dataGridView (outside library). PLACEHOLDER: filled by the POS work.
Namespace Bp_Panel

    Public Class Bp_dataGridView
        Inherits DataGridView

        Public Event NewRow(ByVal RowIndex As Integer)
        Public Event ValueChanged(ByVal ColNme As String, ByVal RowIndex As Integer, ByVal Value As String)

        Public Property Transaction_type As Integer

        Public Function Get_Column_Index(ByVal Column_Name As String) As Integer
            Return Columns(Column_Name).Index
        End Function
    End Class

End Namespace
