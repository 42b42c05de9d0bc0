' Stand-in for Relax_Dll.Bp_Report (outside library). PLACEHOLDER: filled by the reports work.
Namespace Relax_Dll

    Public Class Bp_Report
        Inherits UserControl

        Public Enum SortOrder
            Ascending
            Descending
        End Enum
        Public Enum TextAlign
            Left
            Right
            Center
        End Enum
        Public Enum Aggregate
            None
            Sum
        End Enum

        Public Event Drill_Down(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)

        Public ReadOnly Property Dgv_Body As New DataGridView
        Public Property Report_View As DataView
        Public Property Report_Title As String
        Public Property Report_Period As String
        Public Property Report_Query As String
        Public Property Report_Show_AlternateColor As Boolean
        Public Property Report_Graph_Field As String
        Public Property Report_Book_Type As Integer
        Public Property Report_Book_Type_Column As String
        Public Property Report_Drill_Down_Query As String
        Public Property Report_Drill_Down_Param As String
        Public Property Report_Drill_Down_Report_Type As String
        Public Property Report_Export_FileName As String
        Public Property Report_Excel_SheetName As String
        Public Property Report_Serial_Number_Caption As String

        Public Sub Add(ByVal Field_Name As String, Optional ByVal Caption As String = "", Optional ByVal Width As Integer = 100, Optional ByVal Hidden As Boolean = False, Optional ByVal Format As String = "", Optional ByVal Aggregate As String = "", Optional ByVal Align As String = "", Optional ByVal P8 As Boolean = False, Optional ByVal P9 As Boolean = False, Optional ByVal P10 As String = "", Optional ByVal P11 As Integer = 0, Optional ByVal P12 As Boolean = False, Optional ByVal P13 As Double = 0, Optional ByVal P14 As Boolean = False, Optional ByVal P15 As String = "", Optional ByVal P16 As Boolean = False)
        End Sub
        Public Sub Execute()
        End Sub
    End Class

End Namespace
