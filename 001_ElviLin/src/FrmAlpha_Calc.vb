''' <summary>
''' Lets the user enter rows of a value and a count, and shows each row's amount and the running
''' total. There are two modes, chosen by Is_Denomination before the form loads. In alpha mode the
''' value column takes letters, which Convert_Aplha_Numeric turns into digits by their position in a
''' configured word. In denomination mode the value column is prefilled from the mast_denomination
''' table, duplicate values are refused and an Update button appears. Ending a cell edit runs
''' Validate_Column, which moves focus or appends a row, and then CalcDenomTotal recomputes every
''' amount. UpdateData packs the rows with a nonzero amount into Denomination_Result and closes the
''' form.
''' </summary>
Public Class FrmAlpha_Calc

    ''' <summary>
    ''' Loaded in Designform from configuration and read only by Convert_Aplha_Numeric, where a
    ''' character's 1-based position in this word gives its digit and position 10 gives 0.
    ''' </summary>
    Private Cfg_Ten_Digit_Word As String = ""

    Private Prop_Is_Denomination As Boolean = False
    ''' <summary>
    ''' Must be set before the form loads, because Designform reads it once to choose headers,
    ''' prefilled rows, the duplicate check and the Update button; setting it later only changes
    ''' Convert_Aplha_Numeric and Validate_Column.
    ''' </summary>
    Public Property Is_Denomination() As Boolean
        Get
            Is_Denomination = Prop_Is_Denomination
        End Get
        Set(ByVal value As Boolean)
            Prop_Is_Denomination = value
        End Set
    End Property

    Private Prop_Denomination_result As String = String.Empty
    ''' <summary>
    ''' Empty until UpdateData runs; it then holds each kept row's Sno, value, count and amount,
    ''' with cells joined by columnSplitter and rows by rowSplitter.
    ''' </summary>
    Public ReadOnly Property Denomination_Result() As String
        Get
            Denomination_Result = Prop_Denomination_result
        End Get
    End Property


    ''' <summary>
    ''' Always created, but placed on the form only in denomination mode, where Validate_Column
    ''' moves focus to it when the last row is left blank.
    ''' </summary>
    Private BtnUpdate As New Button
    Private MyTheme As New Cls_ColorTheme
    Private Sub FrmAlpha_Calc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape asks for confirmation before closing, whereas the Update path closes without a
        ' second prompt.
        If e.KeyCode = Keys.Escape Then ExitScreen(True)
    End Sub

    Private Sub FrmAlpha_Calc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyTheme.UserColourTheme = Def_MyColour
        Me.Icon = My.Resources.Relax
        Designform()
    End Sub

    Public Sub Designform()
        MyTheme.SetThemes(Me, True, False)
        Cfg_Ten_Digit_Word = Get_Config_Value(17, 1)

        With Dgv_Total
            .ScrollBars = ScrollBars.Vertical
            .StandardTab = True
            .RowHeadersVisible = False
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = 36
            .RowTemplate.Height = 26
            .Font = New Font("Verdana", 9)
            ' In denomination mode the rows come from the table and from Create_New_Row, so the
            ' grid's own new-row line is turned off.
            If Prop_Is_Denomination Then
                .AllowUserToAddRows = False
                .Restrict_New_Rows = True
                Me.Text = "Denomination"
            End If

            .ColumnCount = 4
            With .Columns(0)
                .Tag = "DISABLED"
                .Name = "Sno"
                .HeaderText = "Sno"
                ' The four widths are 10, 30, 25 and 35 percent of the grid, filling it exactly; a
                ' 400-pixel grid gives 40, 120, 100 and 140.
                .Width = CInt(Dgv_Total.Width * 0.1)
            End With

            With .Columns(1)
                .Tag = "TABSTOPALPHA"
                .Name = "Denom"
                .HeaderText = "Alpha"

                ' The column keeps the Name "Denom" in both modes and all code looks it up by that
                ' name, so only its header and tag differ.
                If Prop_Is_Denomination Then
                    .Tag = "TABSTOPMONEY"
                    .HeaderText = "Denomination"
                End If
                .Width = CInt(Dgv_Total.Width * 0.3)
            End With

            With .Columns(2)
                .Tag = "TABSTOPMONEY"
                .Name = "Count"
                .HeaderText = "Count"
                .Width = CInt(Dgv_Total.Width * 0.25)
            End With

            With .Columns(3)
                .Tag = "DISABLED"
                .Name = "Amount"
                .HeaderText = "Amount"
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Width = CInt(Dgv_Total.Width * 0.35)
            End With

            .Sno_Name = "Sno"
            .First_Column = "Denom"
            ' Numbering starts at 1, and Create_New_Row continues it with the row count.
            .Item("Sno", 0).Value = 1
            .CurrentCell = .Item(.First_Column, 0)

            If Prop_Is_Denomination Then
                Fill_Denomination()
            End If

            ' Handlers are attached after any prefill, and the duplicate check is wired only in
            ' denomination mode.
            AddHandler .CellEndEdit, AddressOf Dgv_CellEndEdit
            AddHandler .KeyDown, AddressOf Dgv_KeyDown
            If Prop_Is_Denomination Then AddHandler .CellValidating, AddressOf Dgv_CellValidating
        End With

        If Prop_Is_Denomination Then
            With BtnUpdate
                .Parent = Me
                .Name = "BtnUpdate"
                .Top = Lbl_total_Lbl.Top
                .Left = 10
                .Width = 100
                .Height = Lbl_total_Lbl.Height
                .Text = "&Update"
                .BackColor = MyTheme.UserColourTextBackColor
                .ForeColor = MyTheme.UserColourTextForeColor
                AddHandler .Click, AddressOf Obj_Click
            End With
        End If
    End Sub

    ''' <summary>
    ''' UpdateData passes False because the user has already confirmed there; answering No here
    ''' leaves the form open.
    ''' </summary>
    Public Sub ExitScreen(ByVal ConfirmExit As Boolean)
        If ConfirmExit Then
            If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Dgv_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            Dim Dgv As DataGridView = CType(sender, DataGridView)
            ' Validation may move the current cell or append a row before the totals are rebuilt
            ' from every row.
            Validate_Column(sender)
            CalcDenomTotal()
            Dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellEndEdit", ex)
        End Try
    End Sub

    Private Sub Dgv_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        Try
            Dim Dgv As DataGridView = CType(sender, DataGridView)
            With Dgv
                ' Only edits to the value column are checked, and a blank value skips the check so
                ' a value can be cleared.
                If .Columns("Denom").Visible And .Columns("Denom").Index = e.ColumnIndex Then
                    If e.FormattedValue <> String.Empty And Duplicate_Exist(sender, e.RowIndex, e.ColumnIndex, Val(e.FormattedValue)) Then
                        Bp_Confirm("<SIZE=10>Denomination <B><COLOR=Red>(" & Val(e.FormattedValue) & ")</COLOR></B> already found, Please check</SIZE>", "Duplicate", MessageBoxIcon.Information)
                        ' Cancelling both the edit and the validation puts back the previous value
                        ' and keeps focus in the cell.
                        .CancelEdit()
                        e.Cancel = True
                    End If
                End If
            End With
            Dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellValidating", ex)
        End Try
    End Sub

    Private Sub Dgv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Dim Dgv As DataGridView = CType(sender, DataGridView)
            If e.KeyCode = Keys.Delete Then
                Dgv.Rows.RemoveAt(Dgv.CurrentRow.Index)
                ' If the delete leaves one row or none, RowCount is raised to 2 so the grid still
                ' has rows to type into.
                If Dgv.RowCount <= 1 Then Dgv.RowCount = 2
                Reset_DataGrid_View_Sno(sender, "Sno", 0)
                CalcDenomTotal()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Enter runs the same validation as ending an edit, but does not recompute the
                ' totals.
                Validate_Column(sender)
            End If
            Dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_KeyDown", ex)
        End Try
    End Sub


    Private Sub Obj_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            UpdateData()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_Click", ex)
        End Try
    End Sub

    Private Sub Fill_Denomination()
        Dim Amt As String
        Dim DV As New DataView
        Try
            With Dgv_Total
                Sql = "Select * from mast_denomination"
                Con.Remove_DataTable("Cash_Denom_Session", False)
                Con.Fill_DataSet(Sql, "Cash_Denom_Session", False)
                ' Rows are ordered by Denom_Amt from highest to lowest, so 500, 100 and 10 fill
                ' rows 0, 1 and 2.
                DV = New DataView(Con.Con_DataSet.Tables("Cash_Denom_Session"), "", "Denom_Amt Desc", DataViewRowState.CurrentRows)

                Dim i As Integer
                For i = 0 To DV.Count - 1
                    ' The grid grows one row at a time whenever the table has more entries than
                    ' the grid has rows.
                    If i > .RowCount - 1 Then Create_New_Row(Dgv_Total)
                    Amt = Format(Val(DV.Item(i)("Denom_Amt") & ""), "#0")
                    ' A value that comes out below 1 as a whole number is shown again with two
                    ' decimals, so "0" becomes "0.00".
                    If Val(Amt) < 1 Then Amt = Format(Val(Amt), "#0.00")
                    .Item("Sno", i).Value = i + 1
                    .Item("Denom", i).Value = Amt
                    .Item("Denom", i).Tag = "DISABLED"
                    .Item("Count", i).Value = ""
                    .Item("Amount", i).Value = ""
                Next i
                ' An extra empty row follows the table rows for a value the table lacks, and the
                ' cursor starts on the first count.
                Create_New_Row(Dgv_Total)
                .Item("Sno", .RowCount - 1).Value = .RowCount
                .CurrentCell = .Item("Count", 0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Denomination", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds every amount and the total from scratch; for example, value 500 with count 3 gives
    ''' 1500.00, then 100 with count 2 brings the total to 1700.00, and a blank count counts as 0.
    ''' </summary>
    Private Sub CalcDenomTotal()
        Dim Intloop As Integer
        Try
            With Dgv_Total
                Lbl_total_Txt.Text = ""
                For Intloop = 0 To .RowCount - 1
                    ' Rows skipped here keep whatever Amount they had before.
                    If Val(.Item("Sno", Intloop).Value) > 0 And Trim(.Item("Denom", Intloop).Value) <> "" Then

                        If Convert_Aplha_Numeric(Cfg_Ten_Digit_Word, .Item("Denom", Intloop).Value) <> "" Then
                            .Item("Amount", Intloop).Value = Format(Val(Convert_Aplha_Numeric(Cfg_Ten_Digit_Word, .Item("Denom", Intloop).Value)) * Val(.Item("Count", Intloop).Value), "#0.00")
                            Lbl_total_Txt.Text = Format(Val(Lbl_total_Txt.Text) + Val(.Item("Amount", Intloop).Value), "#0.00")
                            .Rows(Intloop).DefaultCellStyle.BackColor = Color.Empty
                        ElseIf Trim(.Item("Denom", Intloop).Value) <> "" Then
                            ' Reached only in alpha mode when a character is not in the word; the
                            ' row turns red and later rows are not totalled, so the total covers
                            ' only the rows above it.
                            .Rows(Intloop).DefaultCellStyle.BackColor = Color.Red
                            Exit For
                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CalcDenomTotal", ex)
        End Try
    End Sub
    ''' <summary>
    ''' In denomination mode the value comes back unchanged. Otherwise digits are kept and every
    ''' other character becomes its position in Aplha_Chr, ignoring case: if C is the third
    ''' character, C5 becomes 35. An unknown character shows a message and returns an empty string,
    ''' which callers treat as invalid.
    ''' </summary>
    Public Function Convert_Aplha_Numeric(ByVal Aplha_Chr As String, ByVal Value As String)
        Dim Str, Chr, CTC_Chr As String
        Dim i As Integer
        If Prop_Is_Denomination Then Return Value
        Str = ""
        CTC_Chr = ""
        Str = Value
        For i = 1 To Str.Length
            Chr = Mid(Str, i, 1)
            If Not IsNumeric(Chr) Then
                CTC_Chr = InStr(Aplha_Chr.ToUpper, Chr.ToUpper)
                If CTC_Chr = 0 Then
                    MsgBox("Invalid Characters ...", MsgBoxStyle.Critical)
                    Return ""
                ElseIf CTC_Chr = 10 Then
                    CTC_Chr = 0
                End If
                ' Replace swaps every copy of this character at once, so a repeated letter is done
                ' in one pass; it matches case exactly, so the other case of the same letter is
                ' handled when the loop reaches it.
                Str = Replace(Str, Chr, CTC_Chr)
            End If
        Next
        Return Str
    End Function

    ''' <summary>
    ''' Does nothing in alpha mode. On a row above the last, it sends focus back to the value cell
    ''' if the value is 0 or blank, otherwise to the count cell if the count is 0.
    ''' </summary>
    Public Sub Validate_Column(ByVal Sender As Object)
        Try
            If Not Prop_Is_Denomination Then Exit Sub
            Dim Dgv As Bp_Dgv = Dgv_Total
            If Dgv.CurrentCell.RowIndex < Dgv.RowCount - 1 Then
                If Dgv.Columns("Denom").Visible Then
                    If Val(Dgv.Item("Denom", Dgv.CurrentCell.RowIndex).Value) = 0 Then
                        Dgv.CurrentCell = Dgv.Item("Denom", Dgv.CurrentCell.RowIndex)
                        Exit Sub
                    End If
                End If

                If Dgv.Columns("Count").Visible Then
                    If Val(Dgv.Item("Count", Dgv.CurrentCell.RowIndex).Value) = 0 Then
                        Dgv.CurrentCell = Dgv.Item("Count", Dgv.CurrentCell.RowIndex)
                    End If
                End If
            End If

            If Dgv.CurrentCell.RowIndex = Dgv.RowCount - 1 Then
                If Dgv.Columns("Denom").Visible Then
                    ' A last row left wholly blank, and not being edited, means entry is finished,
                    ' so focus moves to the Update button.
                    If Not Dgv.IsCurrentCellInEditMode Then
                        If Trim(Dgv.Item("Denom", Dgv.CurrentCell.RowIndex).Value) = String.Empty And Trim(Dgv.Item("Count", Dgv.CurrentCell.RowIndex).Value) = String.Empty Then
                            BtnUpdate.Focus()
                            Exit Sub
                        End If
                    End If
                    If Val(Dgv.Item("Denom", Dgv.CurrentCell.RowIndex).Value) = 0 Then
                        Dgv.CurrentCell = Dgv.Item("Denom", Dgv.CurrentCell.RowIndex)
                        Dgv.CurrentCell.Selected = True
                        Exit Sub
                    End If
                End If

                If Dgv.Columns("Count").Visible Then
                    If Val(Dgv.Item("Count", Dgv.CurrentCell.RowIndex).Value) = 0 Then
                        Dgv.CurrentCell = Dgv.Item("Count", Dgv.CurrentCell.RowIndex)
                        Dgv.CurrentCell.Selected = True
                    End If
                End If

                If Dgv.Columns("Denom").Visible Then
                    ' A new row is appended only once both the value and the count of the last row
                    ' are nonzero.
                    If Val(Dgv.Item("Denom", Dgv.CurrentCell.RowIndex).Value) <> 0 And Val(Dgv.Item("Count", Dgv.CurrentCell.RowIndex).Value) <> 0 Then
                        Create_New_Row(Sender)
                    End If
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Column", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Appends a row, numbers it with the new row count (the fifth row gets 5) and puts the cursor
    ''' on its value cell when that column is visible.
    ''' </summary>
    Public Sub Create_New_Row(ByVal Coup_Dgv As DataGridView)
        With Coup_Dgv
            .Rows.Add()
            .Item(.Columns("Sno").Index, .RowCount - 1).Value = .RowCount
            If .Columns("Denom").Visible Then
                .CurrentCell = .Item("Denom", .RowCount - 1)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Compares CheckString with the value cell of every other row, first as case-insensitive text
    ''' and then as numbers when both are numeric, so 10 matches 10.00. An exception counts as a
    ''' duplicate, which makes the validating handler refuse the edit.
    ''' </summary>
    Public Function Duplicate_Exist(ByVal Coup_Dgv As DataGridView, ByVal RowIndex As Integer, ByVal ColIndex As Integer, ByVal CheckString As String) As Boolean
        Dim i As Integer
        Try
            Duplicate_Exist = False
            With Coup_Dgv
                For i = 0 To .RowCount - 1
                    If i = RowIndex Then Continue For
                    If UCase(CheckString) = UCase(Trim(.Item("Denom", i).Value)) OrElse (IsNumeric(CheckString) AndAlso IsNumeric(Trim(.Item("Denom", i).Value)) AndAlso Val(CheckString) = Val(Trim(.Item("Denom", i).Value))) Then
                        Return True
                    End If
                Next
            End With
        Catch ex As Exception
            Duplicate_Exist = True
            ShowErrorMsg(Me.Name, "Duplicate_Exist", ex)
        End Try
    End Function

    ''' <summary>
    ''' After the user confirms, collects every row with a nonzero Amount, all cells trimmed and in
    ''' column order, then closes the form; rows with a blank or zero count are left out. Answering
    ''' No returns focus to the grid and leaves the result unchanged.
    ''' </summary>
    Private Sub UpdateData()
        Dim TmpStr As String
        Dim i, j As Integer
        Try
            If Bp_Confirm("Do you want to update the opening cash ?", "Opening Cash", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then
                Dgv_Total.Focus()
                Exit Sub
            End If
            Prop_Denomination_result = ""
            With Dgv_Total
                For i = 0 To .RowCount - 1
                    If Val(.Item("Amount", i).Value) <> 0 Then
                        TmpStr = String.Empty
                        For j = 0 To .ColumnCount - 1
                            ' Separators go only between items, so three cells give a, sep, b,
                            ' sep, c with none at either end.
                            If TmpStr <> String.Empty Then TmpStr += New String(columnSplitter)
                            TmpStr += Trim(.Item(j, i).Value)
                        Next
                        If Prop_Denomination_result <> String.Empty Then Prop_Denomination_result += New String(rowSplitter)
                        Prop_Denomination_result += TmpStr
                    End If
                Next i
                ExitScreen(False)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData", ex)
        End Try
    End Sub
End Class
