''' <summary>
''' Hosts an invoice-totals grid of three columns (caption, percent, amount) whose rows are
''' addressed by Enum_TotalRow and whose columns are addressed by Enum_SelectGridCol. The grid never
''' computes totals itself: every edit is reported through the Bill_Calculation event, live while
''' typing and again once a cell is committed or cleared, and the handler of that event fills in the
''' figures. On entering a row, OnCellEnter locks or unlocks cells so that only one side of each
''' percent/amount pair or each paired row can hold a value. Key presses in the editor are filtered
''' per row through ModKeyPress.ChkNumericValue, and OnSelectionChanged keeps the caret off the
''' caption column.
''' </summary>
Public Class Bp_dataGridViewTotal
    Inherits DataGridView
    ''' <summary>
    ''' Colour source for the grid. The constructor reads it before Theme can be set, so the three
    ''' columns start with this object's initial colours; SetThemes does not touch the column styles
    ''' afterwards.
    ''' </summary>
    Private MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' Re-entry guard for OnSelectionChanged. Assigning CurrentCell there raises SelectionChanged
    ''' again, and this flag makes that nested call return at once.
    ''' </summary>
    Private Allow_GridCol_Change As Boolean = True
    ''' <summary>
    ''' EditMode is True only from edtctrlOnTextChanged, which passes the live editor text; the
    ''' Delete key and OnCellEndEdit raise it with EditMode False and an empty string, so a handler
    ''' must read the cell value itself in those cases.
    ''' </summary>
    Event Bill_Calculation(ByVal sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal EditMode As Boolean)

#Region "Property"
    ''' <summary>
    ''' Setting the theme re-applies border, header, selection, background and grid-line colours
    ''' through SetThemes. The per-column cell colours set in New are not re-applied.
    ''' </summary>
    Public Property Theme() As Cls_ColorTheme.Color_Theme
        Get
            Return MyTheme.UserColourTheme
        End Get
        Set(ByVal value As Cls_ColorTheme.Color_Theme)
            MyTheme.UserColourTheme = value
            SetThemes()
        End Set
    End Property
#End Region

#Region "New"
    ''' <summary>
    ''' The layout is fixed: 3 columns and 113 rows, with no headers, no scroll bars and no user row
    ''' edits. Every Enum_TotalRow value must be below 113, or indexing a row by it fails.
    ''' StandardTab makes Tab leave the grid rather than step between cells, which the Enter
    ''' handling in OnKeyDown relies on.
    ''' </summary>
    Public Sub New()
        With Me
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .StandardTab = True
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .ColumnCount = 3
            .RowCount = 113
            .ScrollBars = ScrollBars.None

            With .Columns(0)
                .Name = "InvTot_Caption"
                .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Regular)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.BackColor = MyTheme.UserColourBackColor
                .DefaultCellStyle.ForeColor = MyTheme.UserColourLabelForeColor
                ' Captions are never edited; OnSelectionChanged also moves the current cell away
                ' from this column.
                .ReadOnly = True
            End With

            With .Columns(1)
                .Name = "InvTot_Perc"
                .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.BackColor = MyTheme.UserColourBackColor
                .DefaultCellStyle.ForeColor = MyTheme.UserColourLabelForeColor
            End With

            With .Columns(2)
                .Name = "InvTot_Amount"
                .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.BackColor = MyTheme.UserColourBackColor
                .DefaultCellStyle.ForeColor = MyTheme.UserColourLabelForeColor
            End With
        End With
    End Sub
#End Region

#Region "Set Themes"
    ''' <summary>
    ''' Only called from the Theme setter, so none of these styles exist until a theme is assigned.
    ''' </summary>
    Private Sub SetThemes()
        With Me
            'Border
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single

            'Column Header
            .ColumnHeadersDefaultCellStyle.BackColor = MyTheme.UserColourGridBackFixedColor
            .ColumnHeadersDefaultCellStyle.ForeColor = MyTheme.UserColourGridForeFixedColor

            'Row Header
            .RowHeadersDefaultCellStyle.BackColor = MyTheme.UserColourLabelBackColor
            .RowHeadersDefaultCellStyle.ForeColor = MyTheme.UserColourLabelForeColor
            .RowHeadersDefaultCellStyle.SelectionBackColor = MyTheme.UserColourLabelBackColor
            .RowHeadersDefaultCellStyle.SelectionForeColor = MyTheme.UserColourLabelForeColor

            'Highlight Color
            .RowsDefaultCellStyle.SelectionBackColor = MyTheme.UserColourGridBackSelectColor
            .RowsDefaultCellStyle.SelectionForeColor = MyTheme.UserColourGridForeSelectColor

            'Background Color
            .BackgroundColor = MyTheme.UserColourGridBackGroundColor

            '- Line color under each line
            .GridColor = MyTheme.UserColourGridLineColor

        End With
    End Sub
#End Region

#Region "Grid Events"
    ''' <summary>
    ''' Exceptions here, such as pressing Delete while there is no current cell, are caught and
    ''' passed to ShowErrorMsg instead of escaping the control.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then
                ' Enter drops the current cell and then sends a Tab. Because StandardTab is on,
                ' that Tab moves focus to the next control, so Enter acts as "leave the totals
                ' grid".
                CurrentCell = Nothing
                SendKeys.Send("{tab}")
            ElseIf e.KeyCode = Keys.Delete Then
                With Me
                    ' Delete clears the cell and reports the change at once as a committed empty
                    ' value (EditMode False). It then opens the editor without selecting its text,
                    ' so the user can type a new value straight away.
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = ""
                    RaiseEvent Bill_Calculation(Me, .CurrentCell.ColumnIndex, .CurrentRow.Index, "", False)
                    If .IsCurrentCellInEditMode = False Then .BeginEdit(False)
                End With
            ElseIf e.KeyCode = Keys.Back Then
                With Me
                    ' Backspace opens the editor first so the key reaches the text box. It does
                    ' not clear the cell the way Delete does.
                    If .IsCurrentCellInEditMode = False Then .BeginEdit(False)
                End With
            End If
            MyBase.OnKeyDown(e)
        Catch ex As Exception
            ShowErrorMsg(Name, "DataGridView_RowLeave", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each time a row is entered, read-only flags are recomputed from the values present at that
    ''' moment, and they stay as set until the row is entered again. Val turns text such as "%" or
    ''' an empty cell into 0, so a placeholder counts as no value.
    ''' </summary>
    Protected Overrides Sub OnCellEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            With Me
                ' The percent and amount of a row exclude each other. For example, Perc "5" with
                ' Amount "12.50" gives Val 5 ≠ 0, so the percent stays editable and the amount is
                ' locked. Perc "%" with Amount "12.50" locks the percent instead. When both are 0,
                ' both are open.
                If e.RowIndex = Enum_TotalRow.DISC_PERC Then
                    If Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = False
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = True
                    ElseIf Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = True
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    ElseIf Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = False
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    End If
                End If

                If e.RowIndex = Enum_TotalRow.LESS Then
                    ' LESS is only the passive half of this pair: its amount locks while AGENCY
                    ' holds a non-zero amount. The full two-way rule is applied when AGENCY is
                    ' entered.
                    If Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.AGENCY).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = True
                    Else
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    End If
                End If

                If e.RowIndex = Enum_TotalRow.AGENCY Then
                    If Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) <> 0 Then
                        ' These lines lock whole rows rather than single cells. While AGENCY has
                        ' an amount, the whole LESS row is read-only; while only LESS has one, the
                        ' whole AGENCY row is locked.
                        .Rows(Enum_TotalRow.AGENCY).ReadOnly = False
                        .Rows(Enum_TotalRow.LESS).ReadOnly = True
                    ElseIf Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.LESS).Value) <> 0 Then
                        .Rows(Enum_TotalRow.AGENCY).ReadOnly = True
                        .Rows(Enum_TotalRow.LESS).ReadOnly = False
                    ElseIf Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.LESS).Value) = 0 Then
                        .Rows(Enum_TotalRow.AGENCY).ReadOnly = False
                        .Rows(Enum_TotalRow.LESS).ReadOnly = False
                    End If
                End If

                If e.RowIndex = Enum_TotalRow.SERVICE Then
                    ' The same one-way lock as LESS/AGENCY: SERVICE's amount locks while
                    ' EXTRA_SERVICE holds a non-zero amount.
                    If Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.EXTRA_SERVICE).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = True
                    Else
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    End If
                End If

                If e.RowIndex = Enum_TotalRow.EXTRA_SERVICE Then
                    If Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) <> 0 Then
                        ' The same whole-row exclusion as AGENCY/LESS, here between EXTRA_SERVICE
                        ' and SERVICE.
                        .Rows(Enum_TotalRow.EXTRA_SERVICE).ReadOnly = False
                        .Rows(Enum_TotalRow.SERVICE).ReadOnly = True
                    ElseIf Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.SERVICE).Value) <> 0 Then
                        .Rows(Enum_TotalRow.EXTRA_SERVICE).ReadOnly = True
                        .Rows(Enum_TotalRow.SERVICE).ReadOnly = False
                    ElseIf Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.SERVICE).Value) = 0 Then
                        .Rows(Enum_TotalRow.EXTRA_SERVICE).ReadOnly = False
                        .Rows(Enum_TotalRow.SERVICE).ReadOnly = False
                    End If
                End If

                If e.RowIndex = Enum_TotalRow.RATES Then
                    ' The same one-way lock: RATES' amount locks while EXTRA_RATES holds a
                    ' non-zero amount.
                    If Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.EXTRA_RATES).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = True
                    Else
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    End If
                End If

                If e.RowIndex = Enum_TotalRow.EXTRA_RATES Then
                    If Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) <> 0 Then
                        ' The same whole-row exclusion, here between EXTRA_RATES and RATES.
                        .Rows(Enum_TotalRow.EXTRA_RATES).ReadOnly = False
                        .Rows(Enum_TotalRow.RATES).ReadOnly = True
                    ElseIf Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.RATES).Value) <> 0 Then
                        .Rows(Enum_TotalRow.EXTRA_RATES).ReadOnly = True
                        .Rows(Enum_TotalRow.RATES).ReadOnly = False
                    ElseIf Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.RATES).Value) = 0 Then
                        .Rows(Enum_TotalRow.EXTRA_RATES).ReadOnly = False
                        .Rows(Enum_TotalRow.RATES).ReadOnly = False
                    End If
                End If

                ' The same percent-versus-amount rule as DISC_PERC, applied to this row's own two
                ' cells.
                If e.RowIndex = Enum_TotalRow.VAT_AFTER_DISC_PERC Then
                    If Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = False
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = True
                    ElseIf Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = True
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    ElseIf Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = False
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    End If
                End If

                ' The same percent-versus-amount rule again, for the extra VAT percent row.
                If e.RowIndex = Enum_TotalRow.EXTRA_VAT_PRECENT Then
                    If Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = False
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = True
                    ElseIf Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) <> 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = True
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    ElseIf Val(.Item(Enum_SelectGridCol.Perc, e.RowIndex).Value) = 0 And Val(.Item(Enum_SelectGridCol.Amount, e.RowIndex).Value) = 0 Then
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Perc).ReadOnly = False
                        .Rows(e.RowIndex).Cells(Enum_SelectGridCol.Amount).ReadOnly = False
                    End If
                End If

            End With

            MyBase.OnCellEnter(e)
        Catch ex As Exception
            ShowErrorMsg(Name, "DataGridView_CellEnter", ex)
        End Try
    End Sub

    Protected Overrides Sub OnCellEndEdit(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            ' If the current cell has already been cleared, this exits before the base handler and
            ' before Bill_Calculation is raised.
            If CurrentCell Is Nothing Then Exit Sub
            If e.ColumnIndex = Enum_SelectGridCol.Perc AndAlso Me.Item(e.ColumnIndex, e.RowIndex).Value = String.Empty Then
                ' An emptied percent cell gets "%" back as a placeholder. Val("%") is 0, so
                ' OnCellEnter still treats the cell as holding no value.
                Me.Item(e.ColumnIndex, e.RowIndex).Value = "%"
            End If
            ' Raised after the value is committed, with empty text and EditMode False, so the
            ' receiver should read the stored cell value.
            RaiseEvent Bill_Calculation(Me, e.ColumnIndex, e.RowIndex, "", False)
            MyBase.OnCellEndEdit(e)
        Catch ex As Exception
            ShowErrorMsg(Name, "DataGridView_CellEndEdit", ex)
        End Try
    End Sub

    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        Try
            If Not Allow_GridCol_Change Then Exit Sub
            With Me
                If CurrentCell Is Nothing Then Exit Sub
                If .RowCount < 1 Then Exit Sub
                Allow_GridCol_Change = False
                ' A current cell in the caption or percent column is redirected. On the three
                ' percent rows it moves to the percent cell; on every other row it moves to the
                ' amount cell. On other rows, therefore, only the amount column can be current.
                ' ColumnCount >= 3 makes sure the amount column exists before it is addressed.
                If .CurrentCell.ColumnIndex <= 1 And .ColumnCount >= 3 Then
                    If .CurrentRow.Index = Enum_TotalRow.DISC_PERC Then
                        .CurrentCell = .Item(Enum_SelectGridCol.Perc, .CurrentRow.Index)
                    ElseIf .CurrentRow.Index = Enum_TotalRow.VAT_AFTER_DISC_PERC Then
                        .CurrentCell = .Item(Enum_SelectGridCol.Perc, .CurrentRow.Index)
                    ElseIf .CurrentRow.Index = Enum_TotalRow.EXTRA_VAT_PRECENT Then
                        .CurrentCell = .Item(Enum_SelectGridCol.Perc, .CurrentRow.Index)
                    Else
                        .CurrentCell = .Item(Enum_SelectGridCol.Amount, .CurrentRow.Index)
                    End If
                End If
                ' This must be restored at the end, because the assignments above re-enter this
                ' method while the flag is False.
                Allow_GridCol_Change = True
            End With
            MyBase.OnSelectionChanged(e)
        Catch ex As Exception
            ShowErrorMsg(Name, "DataGridView_SelectionChanged", ex)
        End Try
    End Sub
#End Region

#Region "EditBox Event"
    Protected Overrides Sub OnEditingControlShowing(ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        Try
            ' The grid reuses one editing control across cells, so each handler is removed before
            ' it is added. Without that, every edit would add another subscription, and
            ' Bill_Calculation and the key filter would run several times per keystroke.
            If e.Control.GetType.ToString = "System.Windows.Forms.DataGridViewTextBoxEditingControl" Then
                Dim EditText As DataGridViewTextBoxEditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)
                ' While a cell is being edited, its editor takes the theme's selection colours.
                e.CellStyle.BackColor = MyTheme.UserColourGridBackSelectColor
                e.CellStyle.ForeColor = MyTheme.UserColourGridForeSelectColor
                RemoveHandler EditText.KeyPress, AddressOf edtctrlOnTextKeypress
                AddHandler EditText.KeyPress, AddressOf edtctrlOnTextKeypress
                RemoveHandler EditText.TextChanged, AddressOf edtctrlOnTextChanged
                AddHandler EditText.TextChanged, AddressOf edtctrlOnTextChanged
            End If
            MyBase.OnEditingControlShowing(e)
        Catch ex As Exception
            ShowErrorMsg(Name, "DataGridView_EditingControlShowing", ex)
        End Try
    End Sub

    Private Sub edtctrlOnTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If CurrentCell Is Nothing Then Exit Sub
            ' Fires on every text change inside the editor, before anything is committed, and
            ' passes the uncommitted text with EditMode True.
            RaiseEvent Bill_Calculation(Me, CurrentCell.ColumnIndex, CurrentRow.Index, sender.text, True)
        Catch ex As Exception
            ShowErrorMsg(Name, "DataGridView_TextChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The row and column decide which numeric check applies. When ModKeyPress.ChkNumericValue
    ''' returns False, setting Handled swallows the key so it never reaches the text. Rows outside
    ''' all four groups get no filtering.
    ''' </summary>
    Private Sub edtctrlOnTextKeypress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Try
            If CurrentCell Is Nothing Then Exit Sub
            Dim _InvoiceTotal As Double
            With Me
                ' DISC_PERC is matched here only in the percent column. The same row in any other
                ' column falls through to the next group, because the checks run in order.
                If (.CurrentRow.Index = Enum_TotalRow.DISC_PERC And .CurrentCell.ColumnIndex = Enum_SelectGridCol.Perc) Or _
                   (.CurrentRow.Index = Enum_TotalRow.DISC) Or _
                   (.CurrentRow.Index = Enum_TotalRow.AGENCY) Or _
                   (.CurrentRow.Index = Enum_TotalRow.EXTRA_SERVICE) Or _
                   (.CurrentRow.Index = Enum_TotalRow.EXTRA_RATES) Or _
                   (.CurrentRow.Index = Enum_TotalRow.LESS_INVOICDE) Or _
                   (.CurrentRow.Index = Enum_TotalRow.AGENCY_INVOICDE) Then

                    ' Every row in this group is checked with the same arguments, with 100 as the
                    ' numeric argument.
                    If Not ModKeyPress.ChkNumericValue(ModKeyPress.Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 2, 1, False, 100, "", "") Then
                        e.Handled = True
                    End If

                ElseIf (.CurrentRow.Index = Enum_TotalRow.DISC_PERC) Or _
                       (.CurrentRow.Index = Enum_TotalRow.LESS) Or _
                       (.CurrentRow.Index = Enum_TotalRow.SERVICE) Or _
                       (.CurrentRow.Index = Enum_TotalRow.RATES) Or _
                       (.CurrentRow.Index = Enum_TotalRow.SERVICE_PERC) Or _
                       (.CurrentRow.Index = Enum_TotalRow.RATES_PERC) Or _
                       (.CurrentRow.Index = Enum_TotalRow.EXTRA_SERVICE_PERC) Then
                    ' The numeric argument here is the invoice total's amount plus the value
                    ' already typed. For example, a total of "1000" with the editor holding "50"
                    ' gives 1050.
                    _InvoiceTotal = Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.INVOICE_TOTAL).Value) + Val(sender.text)
                    If Not ModKeyPress.ChkNumericValue(ModKeyPress.Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 2, 1, False, _InvoiceTotal, "", "") Then
                        e.Handled = True
                    End If

                ElseIf (.CurrentRow.Index = Enum_TotalRow.LESS_INVOICDE_PERC) Or _
                       (.CurrentRow.Index = Enum_TotalRow.AGENCY_INVOICDE_PERC) Or _
                       (.CurrentRow.Index = Enum_TotalRow.SERVICE_INVOICDE_PERC) Or _
                       (.CurrentRow.Index = Enum_TotalRow.RATES_INVOICDE_PERC) Or _
                       (.CurrentRow.Index = Enum_TotalRow.EXTRA_SERVICE_INVOICDE_PERC) Or _
                       (.CurrentRow.Index = Enum_TotalRow.EXTRA_RATES_INVOICDE_PERC) Then
                    ' When the invoice total's amount is 0, this group skips the check completely
                    ' and every key is accepted.
                    If Val(.Item(Enum_SelectGridCol.Amount, Enum_TotalRow.INVOICE_TOTAL).Value) <> 0.0 Then
                        If Not ModKeyPress.ChkNumericValue(ModKeyPress.Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 2, 1, False, 99999999, "", "") Then
                            e.Handled = True
                        End If
                    End If


                ElseIf (.CurrentRow.Index = Enum_TotalRow.EXTRA_VAT) Then
                    ' Only EXTRA_VAT passes True for the flag argument, together with 10 as the
                    ' numeric argument.
                    If Not ModKeyPress.ChkNumericValue(ModKeyPress.Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 2, 1, True, 10, "", "") Then
                        e.Handled = True
                    End If

                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Name, "DataGridView_TextKeypress", ex)
        End Try
    End Sub
#End Region

End Class

''' <summary>
''' Row indexes of the totals grid: the FlexInv_ rows of ModItemGrid_Const that each row stands for.
''' A row taking a percent or an amount (the OnCellEnter pairs) is the percent row of its FlexInv_
''' pair; a LESS/AGENCY-style deduction or addition is a manual deduction or addition row; the
''' invoice total is the payable amount. Every member has its own row.
''' </summary>
Public Enum Enum_TotalRow
    DISC_PERC = ModItemGrid_Const.FlexInv_CashDiscPer
    DISC = ModItemGrid_Const.FlexInv_CashDiscAmt
    LESS = ModItemGrid_Const.FlexInv_Manual_Ded1
    LESS_INVOICDE = ModItemGrid_Const.FlexInv_Manual_Ded2
    LESS_INVOICDE_PERC = ModItemGrid_Const.FlexInv_Manual_Ded3
    AGENCY = ModItemGrid_Const.FlexInv_Manual_Add1
    AGENCY_INVOICDE = ModItemGrid_Const.FlexInv_Manual_Add2
    AGENCY_INVOICDE_PERC = ModItemGrid_Const.FlexInv_Manual_Add3
    SERVICE = ModItemGrid_Const.FlexInv_ServiceCharge_Amt
    SERVICE_PERC = ModItemGrid_Const.FlexInv_ServiceCharge
    SERVICE_INVOICDE_PERC = ModItemGrid_Const.FlexInv_Addln_Disc1_Per
    EXTRA_SERVICE = ModItemGrid_Const.FlexInv_ServiceTaxAmt
    EXTRA_SERVICE_PERC = ModItemGrid_Const.FlexInv_ServiceTax
    EXTRA_SERVICE_INVOICDE_PERC = ModItemGrid_Const.FlexInv_Addln_Disc2_Per
    RATES = ModItemGrid_Const.FlexInv_RateDeducationAmt
    RATES_PERC = ModItemGrid_Const.FlexInv_Addln_Disc3_Per
    RATES_INVOICDE_PERC = ModItemGrid_Const.FlexInv_Tcs_Perc
    EXTRA_RATES = ModItemGrid_Const.FlexInv_ShapechargeAmt
    EXTRA_RATES_INVOICDE_PERC = ModItemGrid_Const.FlexInv_CashDisc2_Per
    VAT_AFTER_DISC_PERC = ModItemGrid_Const.FlexInv_Cess_Per
    EXTRA_VAT = ModItemGrid_Const.FlexInv_AddlCess_Amt
    EXTRA_VAT_PRECENT = ModItemGrid_Const.FlexInv_AddlCess_Perc
    ''' <summary>
    ''' The key-press filter reads this row's amount cell as the reference value for the percent and
    ''' deduction rows.
    ''' </summary>
    INVOICE_TOTAL = ModItemGrid_Const.FlexInv_PayableAmt
End Enum

''' <summary>Column indexes of the totals grid.</summary>
Public Enum Enum_SelectGridCol
    ''' <summary>
    ''' Column 0 holds read-only captions. OnSelectionChanged's test "ColumnIndex &lt;= 1" depends
    ''' on Caption and Perc being the two lowest indexes.
    ''' </summary>
    Caption = 0
    Perc = 1
    Amount = 2
End Enum
