''' <summary>
''' Builds grouped tables inside a DataSet, in the manner of a SQL "select ... group by" run over a
''' DataTable already in memory. The print routines use it to fold split bills, payments and tax
''' lines before drawing them.
''' </summary>
Public Class Cls_GroupBy
    Private ReadOnly Ds As DataSet

    Public Sub New(ByVal Data_Set As DataSet)
        Ds = Data_Set
    End Sub

    ''' <summary>
    ''' Groups the rows of Source that pass Row_Filter by the comma-separated Group_By columns and
    ''' adds the result to the DataSet as Table_Name, one row per group. Field_List is a
    ''' comma-separated list of "Column [Alias]" or "Aggregate(Column) [Alias]" with the aggregates
    ''' First, Last, Min, Max, Sum and Count; a plain column takes the value of the group's first row,
    ''' and a field without an alias keeps the column name. With Append set, the rows are added to an
    ''' existing Table_Name instead of a new table.
    ''' </summary>
    Public Sub SelectGroupByInto(ByVal Table_Name As String, ByVal Source As DataTable, ByVal Field_List As String, ByVal Row_Filter As String, ByVal Group_By As String, Optional ByVal Append As Boolean = False)
        Dim Fields As New List(Of String())
        Dim Dt As DataTable
        Dim Keys() As String = Split(Group_By, ",")
        Dim Field_Text As String
        Dim Func_Name As String
        Dim Col_Name As String
        Dim Alias_Name As String
        Dim Part() As String
        Dim Group_Key As String
        Dim Last_Key As String = Nothing
        Dim New_Row As DataRow = Nothing
        Dim Value As Object
        Dim I As Integer

        For I = 0 To Keys.Length - 1
            Keys(I) = Keys(I).Trim
        Next

        ' Each field becomes {aggregate, source column, result column}.
        For Each Field_Text In Split(Field_List, ",")
            Field_Text = Field_Text.Trim
            If Field_Text = "" Then Continue For
            Func_Name = ""
            If Field_Text.Contains("(") Then
                Func_Name = Field_Text.Substring(0, Field_Text.IndexOf("(")).Trim.ToUpper
                Col_Name = Field_Text.Substring(Field_Text.IndexOf("(") + 1, Field_Text.IndexOf(")") - Field_Text.IndexOf("(") - 1).Trim
                Alias_Name = Field_Text.Substring(Field_Text.IndexOf(")") + 1).Trim
            Else
                Part = Field_Text.Split(New Char() {" "c}, 2, StringSplitOptions.RemoveEmptyEntries)
                Col_Name = Part(0)
                Alias_Name = If(Part.Length > 1, Part(1).Trim, "")
            End If
            If Alias_Name = "" Then Alias_Name = Col_Name
            Fields.Add(New String() {Func_Name, Col_Name, Alias_Name})
        Next

        If Append = True And Ds.Tables.Contains(Table_Name) Then
            Dt = Ds.Tables(Table_Name)
        Else
            If Ds.Tables.Contains(Table_Name) Then Ds.Tables.Remove(Table_Name)
            Dt = New DataTable(Table_Name)
            For Each Field As String() In Fields
                If Field(0) = "COUNT" Then
                    Dt.Columns.Add(Field(2), GetType(Integer))
                Else
                    Dt.Columns.Add(Field(2), Source.Columns(Field(1)).DataType)
                End If
            Next
            Ds.Tables.Add(Dt)
        End If

        ' Sorting on the group columns brings each group's rows together.
        For Each Src_Row As DataRowView In New DataView(Source, Row_Filter, Group_By, DataViewRowState.CurrentRows)
            Group_Key = ""
            For Each Key As String In Keys
                Group_Key &= Src_Row(Key).ToString & ChrW(1)
            Next

            If New_Row Is Nothing OrElse Group_Key <> Last_Key Then
                New_Row = Dt.NewRow
                Dt.Rows.Add(New_Row)
                Last_Key = Group_Key
                For Each Field As String() In Fields
                    If Field(0) = "COUNT" Then
                        New_Row(Field(2)) = 0
                    ElseIf Field(0) <> "SUM" Then
                        New_Row(Field(2)) = Src_Row(Field(1))
                    End If
                Next
            End If

            For Each Field As String() In Fields
                Value = Src_Row(Field(1))
                Select Case Field(0)
                    Case "COUNT"
                        If Not IsDBNull(Value) Then New_Row(Field(2)) += 1
                    Case "SUM"
                        If Not IsDBNull(Value) Then
                            If IsDBNull(New_Row(Field(2))) Then New_Row(Field(2)) = Value Else New_Row(Field(2)) += Value
                        End If
                    Case "LAST"
                        New_Row(Field(2)) = Value
                    Case "MIN"
                        If Not IsDBNull(Value) AndAlso (IsDBNull(New_Row(Field(2))) OrElse Value < New_Row(Field(2))) Then New_Row(Field(2)) = Value
                    Case "MAX"
                        If Not IsDBNull(Value) AndAlso (IsDBNull(New_Row(Field(2))) OrElse Value > New_Row(Field(2))) Then New_Row(Field(2)) = Value
                End Select
            Next
        Next
    End Sub
End Class
