''' <summary>PLACEHOLDER: filled by the rights work.</summary>
Public Class Bp_Dgv
    Inherits DataGridView

    Public Property Sno_Name As String
    Public Property First_Column As String
    Public Property Restrict_New_Rows As Boolean
    Public Property Track_Current_Row As Boolean
    Public Property Allow_AlternateColour As Boolean
    Public Property Redraw As Boolean

    Public Sub Clear_Rows(ByVal From_Row As Integer, ByVal Column_Name As String)
    End Sub
End Class
