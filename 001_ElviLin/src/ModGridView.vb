''' <summary>
''' Searches and numbers rows shown in grids. Get_RowIndex searches a DataView on the column it is
''' sorted by and returns a row index or -1. For text columns it narrows the view through its
''' RowFilter, escaping LIKE text with Escape_Like_Text; for numeric columns it scans the rows
''' instead. Reset_DataGrid_View_Sno rewrites a serial-number column from a given row to the end.
''' </summary>
Module ModGridView

    Public Function Get_RowIndex(ByVal Dv As DataView, ByVal SearchStr As String, Optional ByVal Show_Data_not_Found As Boolean = True, Optional ByVal Default_Filter As String = "", Optional ByVal Get_Exact_Filter As Boolean = False) As Integer
        Dim Default_Filter_Str As String
        If Default_Filter <> "" Then Default_Filter_Str = Default_Filter & " and "
        Dim MultiSearch As Boolean

        Dim I As Integer
        I = -1

        Dim OS As String
        Dim Search_Arr As Array
        Try
            ' The search column is the view's sort key with any " desc" removed. An empty sort
            ' compares equal to Nothing in VB, so it returns -1 at once.
            OS = Replace(LCase(Dv.Sort), LCase(" Desc"), "")
            If OS = Nothing Then Return I


            Dim FieldDataType As String
            FieldDataType = Dv.Table.Columns(Trim(OS)).DataType.Name
            If FieldDataType = "String" Then
                SearchStr = Replace(SearchStr, "'", "''")
                ' LIKE patterns also need wildcard and bracket characters taken literally.
                If Get_Exact_Filter = False Then SearchStr = Escape_Like_Text(SearchStr)
                If Get_Exact_Filter = True Then
                    ' The filter stays on the view after the function returns, so the caller sees
                    ' only the matching rows, and index 0 is the first of them.
                    Dv.RowFilter = Default_Filter_Str & OS & " = '" & SearchStr & "'"
                Else
                    Dv.RowFilter = Default_Filter_Str & OS & " like '" & SearchStr & "%'"
                End If

                ' This branch runs when a prefix match finds nothing or the text has several
                ' words. Each word must then match either the start of the value or the start of
                ' any later word. For "ab cd" on column name this gives (name like 'ab%' or name
                ' like '% ab%') and (name like 'cd%' or name like '% cd%').
                If Get_Exact_Filter = False And (Dv.Count = 0 Or Split(SearchStr.Trim, " ").Count > 1) Then
                    MultiSearch = True
                    Search_Arr = Split(SearchStr.Trim, " ")
                    SearchStr = ""
                    For I = 1 To UBound(Search_Arr)
                        If SearchStr <> "" Then SearchStr &= " and "
                        SearchStr &= "(" & OS & " like '" & Search_Arr(I) & "%' or " & OS & " like '% " & Search_Arr(I) & "%')"
                    Next
                    If SearchStr <> "" Then SearchStr = " and " & SearchStr
                    SearchStr = "(" & OS & " like '" & Search_Arr(0) & "%' or " & OS & " like '% " & Search_Arr(0) & "%')" & SearchStr

                    Dv.RowFilter = Default_Filter_Str & SearchStr
                End If

            ElseIf FieldDataType = "Int32" Or FieldDataType = "Decimal" Then
                ' Numeric columns leave the filter untouched and return the first row whose text
                ' begins with the search text, so 12 matches 125.
                For I = 0 To Dv.Count - 1
                    If SearchStr = Mid(Dv.Item(I).Item(Trim(OS)).ToString, 1, SearchStr.Length) Then
                        Return I
                    End If
                Next
            End If

            'default first record
            I = -1
            ' Otherwise the result is 0 when the view has rows, or -1 when it is empty.
            If Dv.Count > 0 Then
                SearchStr = Dv.Item(0).Item(Trim(OS)).ToString
                I = 0
            Else
                If Show_Data_not_Found = True Then Bp_Confirm("Data not found for the search text", "Search failed", MessageBoxIcon.Error)
            End If

            Return I
        Catch ex As Exception
            ShowErrorMsg("ModGridView", "Get_RowIndex", ex)
            Return -1
        End Try
    End Function

    Friend Function Escape_Like_Text(ByVal Text As String) As String
        Dim Sb As New System.Text.StringBuilder
        ' Appending "" turns Nothing into an empty string. Each LIKE wildcard or bracket is
        ' wrapped in brackets, so "50%" becomes "50[%]".
        For Each C As Char In Text & ""
            If C = "["c Or C = "]"c Or C = "*"c Or C = "%"c Then
                Sb.Append("[").Append(C).Append("]")
            Else
                Sb.Append(C)
            End If
        Next
        Return Sb.ToString
    End Function

    Public Sub Reset_DataGrid_View_Sno(ByVal Sender As Object, ByVal Sno_Column As String, ByVal RowIndex As Integer)
        Try
            With CType(Sender, DataGridView)
                ' Rows from RowIndex onward get their 1-based position, so row 3 gets 4, while
                ' rows above it keep their numbers.
                For Loopval As Integer = RowIndex To .RowCount - 1
                    .Item(Sno_Column, Loopval).Value = Loopval + 1
                Next
            End With
            Exit Sub
        Catch ex As Exception
            ShowErrorMsg("ModGridView", "Reset_DataGrid_View_Sno", ex)
            Exit Sub
        End Try
    End Sub
End Module
