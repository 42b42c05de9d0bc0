' Drives the item master screen: switching between the General and search tabs, loading a chosen
' item from the search list, dispatching function-key programs, clearing the fields, filling the
' kitchen and tax combos, and validating and saving. Picking a row in Item_Lov runs
' Fill_Item_Control, which sets ActionType to "Edit" and copies the row into the controls;
' ClearAll sets it back to "" and restores the defaults. UpdateData reads ActionType to choose
' between inserting with the next number from Ref_Number and updating by Item_Code, inside one
' transaction, once Validateall_ItemMast has rejected empty and duplicate entries.
' Select_Combo_Code and Get_Combo_Code translate in opposite directions between stored codes and
' combo entries, so the load and save paths agree.
Partial Class FrmItem

#Region "TAB EVENTS"
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ts_Tab_General.Click, Ts_Tab_Search.Click
        ' Both buttons share this handler and are told apart by their upper-cased control name; a
        ' click on the tab already showing returns at once and changes nothing.
        If UCase(sender.name) = UCase("Ts_Tab_Search") And Panel_Tab_Lov.Visible Then Exit Sub
        If UCase(sender.name) = UCase("Ts_Tab_General") And Panel_Tab_General.Visible Then Exit Sub
        ' Both panels are hidden and both buttons unchecked first, so exactly one tab is visible
        ' and checked after the Select.
        Panel_Tab_General.Visible = False : Panel_Tab_Lov.Visible = False
        Ts_Tab_General.Checked = False : Ts_Tab_Search.Checked = False
        Select Case UCase(sender.name)
            Case UCase("Ts_Tab_General")
                Ts_Tab_General.Checked = True
                Panel_Tab_General.Visible = True
                If TxtItemId.Visible And TxtItemId.Enabled Then TxtItemId.Focus()
            Case UCase("Ts_Tab_Search")
                Ts_Tab_Search.Checked = True
                Panel_Tab_Lov.Visible = True
                If Item_Lov.Visible Then Item_Lov.Focus()
        End Select
    End Sub
#End Region

#Region "LOV EVENTS"
    Private Sub Item_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Item_Lov.Selected
        Fill_Item_Control(sender)
        ' Switching to the General tab shows the item just loaded from the list.
        Ts_Tab_General.PerformClick()
    End Sub

    ' Nothing follows the list while it scrolls, as in the customer and distributor masters.
    Private Sub Item_Lov_Scrolling() Handles Item_Lov.Scrolling
    End Sub

    ''' <summary>
    ''' Sender is the list's grid; its columns are those of GetSqlItem. The combos are matched by
    ''' code, so a renamed category or tax still finds its entry.
    ''' </summary>
    Private Sub Fill_Item_Control(ByVal sender As Object)
        Try
            With sender
                ' The three guards cover an empty grid, a grid with no current row, and a negative
                ' row index; in each case the fields keep their values and ActionType is not
                ' changed.
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub
                If Val(.CurrentRow.Index) < 0 Then Exit Sub
                ' "Edit" makes the next save an update rather than an insert, and makes
                ' TextBox_KeyDown lock the Id box.
                ActionType = "Edit"
                Set_FormHead_Text(Lblformhead, ActionType, 1, ModCommon.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)

                ' Appending "" turns a DBNull cell into an empty string, so a NULL code becomes
                ' Val("") = 0 instead of raising an error.
                TxtItemCode.Text = Val(.Item(.Columns("Item_Code").Index, .CurrentRow.Index).Value & "")
                TxtItemId.Text = .Item(.Columns("Item_Id").Index, .CurrentRow.Index).Value & ""
                TxtItemName.Text = .Item(.Columns("Item_Name").Index, .CurrentRow.Index).Value & ""
                TxtItemPrintName.Text = .Item(.Columns("Item_Short_Name").Index, .CurrentRow.Index).Value & ""
                TxtItemLngPrintName.Text = .Item(.Columns("Item_LngShort_Name").Index, .CurrentRow.Index).Value & ""
                TxtItemAliasCode.Text = .Item(.Columns("Item_Alias").Index, .CurrentRow.Index).Value & ""
                ' Select_Combo_Code leaves the combo empty when the stored code has no entry, for
                ' example a kitchen removed from the active list.
                Select_Combo_Code(CmbItemType, .Item(.Columns("Item_Type").Index, .CurrentRow.Index).Value & "")
                ' Any non-zero status counts as active, and NULL reads as 0, which is inactive.
                ChkItemStatus.Checked = Not (Val(.Item(.Columns("Item_Status").Index, .CurrentRow.Index).Value & "") = 0)
                Select_Combo_Code(CmbItemMajor, .Item(.Columns("Item_Cat_Major").Index, .CurrentRow.Index).Value & "")
                Select_Combo_Code(CmbItemMinor, .Item(.Columns("Item_Cat_Minor").Index, .CurrentRow.Index).Value & "")
                Select_Combo_Code(CmbItemInter, .Item(.Columns("Item_Cat_Inter").Index, .CurrentRow.Index).Value & "")
                Select_Combo_Code(CmbKitchen, .Item(.Columns("Item_Kitchen").Index, .CurrentRow.Index).Value & "")
                TxtItemDecimal.Text = .Item(.Columns("Item_Decimal").Index, .CurrentRow.Index).Value & ""
                TxtItemBasicCost.Text = .Item(.Columns("Item_Cost").Index, .CurrentRow.Index).Value & ""
                TxtItemSelling.Text = .Item(.Columns("Item_Selling").Index, .CurrentRow.Index).Value & ""
                TxtItemWs_1.Text = .Item(.Columns("Item_Ws_1").Index, .CurrentRow.Index).Value & ""
                TxtItemWs_2.Text = .Item(.Columns("Item_Ws_2").Index, .CurrentRow.Index).Value & ""
                TxtItemStock.Text = .Item(.Columns("Item_Stock").Index, .CurrentRow.Index).Value & ""
                ' Taxable is the opposite of the stored exemption flag.
                ChkItemTaxable.Checked = (Val(.Item(.Columns("Item_Tax_Excempted").Index, .CurrentRow.Index).Value & "") = 0)
                ChkItemTaxInclusive.Checked = Not (Val(.Item(.Columns("Item_Tax_IE").Index, .CurrentRow.Index).Value & "") = 0)
                Select_Combo_Code(CmbItemPurTax, .Item(.Columns("Item_Pur_TaxCode").Index, .CurrentRow.Index).Value & "")
                Select_Combo_Code(CmbItemSalTax, .Item(.Columns("Item_Sal_TaxCode").Index, .CurrentRow.Index).Value & "")
                ' Veg is checked only for exactly 1; the save path stores the check box's
                ' CheckState, which is 1 when checked.
                ChkItemVeg.Checked = (Val(.Item(.Columns("Item_Veg").Index, .CurrentRow.Index).Value & "") = 1)
                TxtItemReceipes.Text = .Item(.Columns("Item_Receipes").Index, .CurrentRow.Index).Value & ""
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Item_Control", ex)
        End Try
    End Sub
#End Region

#Region "FUNCTION KEY AND FUNCTION KEY ACTION"
    Private Sub FuncKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FuncKey_Type.Click, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        Try
            ' FuncKey_Type carries no key number, so it is skipped.
            If sender.Name = "FuncKey_Type" Then Exit Sub
            Dim Result As Integer
            ' The key number comes from the control's name, so "FuncKey_7" gives 7; functkeypost
            ' supplies the modifier combination currently held.
            Result = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
            If Result <> 0 Then FunctionKey_Action(functkeypost, Result)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The item screen's programs: 111 Search, 112 Save, 113 Clear, 114 Exit (screen code 11, the
    ''' same pattern as the other masters).
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal Funct_Key As Object, ByVal Function_Key_Program_Code As Object)
        Try
            ' Both statements after Then belong to the single-line If, so the label is cleared and
            ' the plain key set restored only when a modifier was involved.
            If Funct_Key <> 0 Then FuncKey_Type.Text = "" : Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            Select Case Function_Key_Program_Code
                Case 111
                    Item_Lov.Enabled = True
                    ' The list is enabled here because ClearAll leaves it disabled until a search
                    ' is asked for.
                    Ts_Tab_Search.PerformClick()
                Case 112
                    ' A failed save keeps the entered data.
                    If UpdateData() Then ClearAll()
                Case 113
                    ' Passing Confirmed makes ClearAll ask the user before it wipes the fields.
                    ClearAll(, True)
                Case 114
                    ExitScreen()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try
    End Sub
#End Region

#Region "CLEAR ALL"
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False, Optional ByVal Confirmed As Boolean = False)
        Try
            ' When the screen was opened from another master, clearing closes it instead, so a
            ' successful save there also ends the screen; during Load the clear still runs.
            If Prop_FromMaster And Not From_Form_Load Then
                ExitScreen()
                Exit Sub
            End If
            If Confirmed = True Then
                ' The dialog has two buttons, and No leaves every field as it is.
                If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.No Then Exit Sub
            End If
            ' Display reloads the list, so an item saved a moment ago can be found.
            Item_Lov.Display()
            ' The list stays disabled until the Search program (111) enables it.
            Item_Lov.Enabled = False
            ' An empty ActionType makes the next save an insert and lifts the Id box's edit lock
            ' in TextBox_KeyDown.
            ActionType = "" : Set_FormHead_Text(Lblformhead, ActionType, 1, ModCommon.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)
            TxtItemCode.Text = ""
            TxtItemId.Text = ""
            TxtItemName.Text = ""
            TxtItemPrintName.Text = ""
            TxtItemLngPrintName.Text = ""
            TxtItemAliasCode.Text = ""
            ChkItemStatus.Checked = True
            ' Type, major category and taxes start on their first entry; the optional groupings
            ' start empty.
            For Each Combo As ComboBox In New ComboBox() {CmbItemType, CmbItemMajor, CmbItemPurTax, CmbItemSalTax}
                ' The count check avoids setting index 0 on a combo whose list came back empty.
                If Combo.Items.Count > 0 Then Combo.SelectedIndex = 0
            Next
            ' Select_Combo_Code with an empty code sets index -1 and also blanks the text of an
            ' editable combo.
            Select_Combo_Code(CmbItemMinor, "")
            Select_Combo_Code(CmbItemInter, "")
            Select_Combo_Code(CmbKitchen, "")
            TxtItemDecimal.Text = ""
            TxtItemBasicCost.Text = ""
            TxtItemSelling.Text = ""
            TxtItemWs_1.Text = ""
            TxtItemWs_2.Text = ""
            TxtItemStock.Text = ""
            ' A new item starts as taxable, tax-exclusive and vegetarian.
            ChkItemTaxable.Checked = True
            ChkItemTaxInclusive.Checked = False
            ChkItemVeg.Checked = True
            TxtItemReceipes.Text = ""
            ' The General panel may already be showing, in which case the tab handler exits early
            ' without setting focus, so TxtItemId is focused again below.
            Ts_Tab_General.Checked = True
            Ts_Tab_General.PerformClick()
            If TxtItemId.Visible And TxtItemId.Enabled Then TxtItemId.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex)
        End Try
    End Sub
#End Region

#Region "LISTS"
    Private Sub Set_Kitchen()
        Try
            ' The same load-and-restore pattern as the categories, for active kitchens.
            Sql = "Select Kn_Name, Kn_Code from Mast_Kitchen where Kn_Status = 1 Order by Kn_Name"
            Dim Display_Index As Integer, Combo_Text As String
            ' Any table left under this name is removed before the fill, and the table is removed
            ' again once the combo holds the kitchens.
            Con.Remove_DataTable("Item_Kitchen_Mast", False)
            Con.Fill_DataSet(Sql, "Item_Kitchen_Mast", False)
            ' The view has no filter or sort, so the kitchens keep the query's order by Kn_Name.
            Temp_DataView = New DataView(Con.Con_DataSet.Tables.Item("Item_Kitchen_Mast"), "", "", DataViewRowState.CurrentRows)
            With CmbKitchen
                ' The text shown before the reload is kept, so the user's choice survives the list
                ' being rebuilt.
                Combo_Text = .Text
                .Items.Clear()
                For Display_Index = 0 To Temp_DataView.Count - 1
                    .Items.Add(New ItemData(Temp_DataView.Item(Display_Index)("Kn_Name").ToString, Temp_DataView.Item(Display_Index)("Kn_Code").ToString))
                Next
                If Combo_Text.Trim <> "" Then
                    .Text = Combo_Text
                    ' If assigning Text leaves it empty, the old name is no longer in the list
                    ' (for example, a kitchen made inactive), and the first entry is chosen
                    ' instead.
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            Con.Remove_DataTable("Item_Kitchen_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Kitchen", ex)
        End Try
    End Sub

    ''' <summary>
    ''' One list of taxes feeds both the purchase and the sales tax combos.
    ''' </summary>
    Private Sub Set_Item_Tax()
        Try
            Sql = "Select Tax_Name, Tax_Code from Mast_Tax Order by Tax_Name"
            Dim Display_Index As Integer, Combo_Text As String
            Con.Remove_DataTable("Item_Tax_Mast", False)
            Con.Fill_DataSet(Sql, "Item_Tax_Mast", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables.Item("Item_Tax_Mast"), "", "", DataViewRowState.CurrentRows)
            ' Each combo remembers and restores its own text, so the purchase and sales choices
            ' stay independent even though they share one list.
            For Each Combo As ComboBox In New ComboBox() {CmbItemPurTax, CmbItemSalTax}
                With Combo
                    Combo_Text = .Text
                    .Items.Clear()
                    For Display_Index = 0 To Temp_DataView.Count - 1
                        .Items.Add(New ItemData(Temp_DataView.Item(Display_Index)("Tax_Name").ToString, Temp_DataView.Item(Display_Index)("Tax_Code").ToString))
                    Next
                    If Combo_Text.Trim <> "" Then
                        .Text = Combo_Text
                        If .Text = String.Empty Then .SelectedIndex = 0
                    End If
                End With
            Next
            Con.Remove_DataTable("Item_Tax_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Item_Tax", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the entry whose code is Code; with no such entry the combo is left empty.
    ''' </summary>
    Private Sub Select_Combo_Code(ByVal Combo As ComboBox, ByVal Code As String)
        Combo.SelectedIndex = -1
        ' SelectedIndex -1 does not blank the text the user typed into an editable combo, so that
        ' text is cleared as well.
        If Combo.DropDownStyle <> ComboBoxStyle.DropDownList Then Combo.Text = ""
        If Code = String.Empty Then Exit Sub
        For Index As Integer = 0 To Combo.Items.Count - 1
            ' Codes are compared as numbers through Val, so an item id "05" matches code "5"; the
            ' first match wins.
            If Val(Combo.Items(Index).ItemData_Id) = Val(Code) Then
                Combo.SelectedIndex = Index
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The code of the entry shown; a typed name that matches no entry gives 0.
    ''' </summary>
    Private Function Get_Combo_Code(ByVal Combo As ComboBox) As Long
        Dim Index As Integer = Combo.SelectedIndex
        ' In an editable combo a typed name has no selected index, so it is looked up as an exact,
        ' case-insensitive match of an entry's text.
        If Index < 0 Then Index = Combo.FindStringExact(Combo.Text)
        If Index < 0 Then Return 0
        ' The entry's id is turned into a number, for example "12" gives 12; UpdateData writes
        ' this number straight into the SQL.
        Return Val(Combo.Items(Index).ItemData_Id)
    End Function
#End Region

#Region "CONTROL EVENTS"
    ' The combos and check boxes show the theme's focus colours while they have focus, as the
    ' Bp_TextBox boxes do, and Enter moves on to the next field.
    Private Sub Control_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkItemStatus.GotFocus, ChkItemTaxInclusive.GotFocus, ChkItemTaxable.GotFocus, ChkItemVeg.GotFocus, CmbItemInter.GotFocus, CmbItemMajor.GotFocus, CmbItemMinor.GotFocus, CmbItemPurTax.GotFocus, CmbItemSalTax.GotFocus, CmbItemType.GotFocus, CmbKitchen.GotFocus
        Try
            ' The sender is late-bound, so the same handler serves check boxes and combos alike.
            sender.BackColor = MyTheme.UserColourTextFocusBackColor
            sender.ForeColor = MyTheme.UserColourTextFocusForeColor
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Control_GotFocus", ex)
        End Try
    End Sub

    Private Sub Control_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkItemStatus.LostFocus, ChkItemTaxInclusive.LostFocus, ChkItemTaxable.LostFocus, ChkItemVeg.LostFocus, CmbItemInter.LostFocus, CmbItemMajor.LostFocus, CmbItemMinor.LostFocus, CmbItemPurTax.LostFocus, CmbItemSalTax.LostFocus, CmbItemType.LostFocus, CmbKitchen.LostFocus
        Try
            If TypeOf sender Is ComboBox Then
                sender.BackColor = MyTheme.UserColourTextBackColor
                sender.ForeColor = MyTheme.UserColourTextForeColor
            Else
                ' Check boxes take no colour of their own; they show their panel's again.
                sender.ResetBackColor()
                sender.ResetForeColor()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Control_LostFocus", ex)
        End Try
    End Sub

    Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkItemStatus.KeyDown, ChkItemTaxInclusive.KeyDown, ChkItemTaxable.KeyDown, ChkItemVeg.KeyDown, CmbItemInter.KeyDown, CmbItemMajor.KeyDown, CmbItemMinor.KeyDown, CmbItemPurTax.KeyDown, CmbItemSalTax.KeyDown, CmbItemType.KeyDown, CmbKitchen.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' The arguments are forward, tab stops only, nested controls and wrap, so Enter on
                ' the last field goes back to the first.
                Me.SelectNextControl(sender, True, True, True, True)
                ' Marking the key handled keeps the combo or check box from acting on Enter
                ' itself.
                e.Handled = True
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Control_KeyDown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The print name starts as the item name, cut to the print name's length.
    ''' </summary>
    Private Sub TxtItemPrintName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtItemPrintName.GotFocus
        ' This only fills an empty box, so a print name the user typed is kept; with a MaxLength
        ' of 20, a 30-character name gives its first 20 characters.
        If TxtItemPrintName.Text = String.Empty Then TxtItemPrintName.Text = Mid(TxtItemName.Text, 1, TxtItemPrintName.MaxLength)
    End Sub

    ''' <summary>
    ''' Part of the editing restriction on the Id box (DesignForm): a saved item keeps its Id, so
    ''' while one is loaded (Edit) keys that would change the box are swallowed; Enter, Tab, the
    ''' arrows and the function keys still work.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' New items pass straight through, so the Id can be typed freely until the item is
            ' loaded for editing.
            If ActionType <> "Edit" Then Exit Sub
            Select Case e.KeyCode
                ' The empty Case lets navigation keys, function keys and modifiers through
                ' unchanged.
                Case Keys.Enter, Keys.Tab, Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Escape, Keys.F1 To Keys.F12, Keys.ShiftKey, Keys.ControlKey, Keys.Menu
                Case Else
                    ' SuppressKeyPress also stops the KeyPress, so letters, Backspace and Delete
                    ' all leave the text untouched.
                    e.SuppressKeyPress = True
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_KeyDown", ex)
        End Try
    End Sub
#End Region

#Region "SAVE"
    Public Function Validateall_ItemMast() As Boolean
        Try
            ' Saving is refused unless the General tab is showing, because that is where the
            ' fields being checked are.
            If Panel_Tab_General.Visible = False Then
                MsgBox("Please open General Tab to proceed ...", MsgBoxStyle.Critical)
                Return False
            End If
            If TxtItemName.Text = String.Empty Then
                MsgBox("Item Name cannot be empty", MsgBoxStyle.Critical)
                If TxtItemName.Enabled = True And TxtItemName.Visible = True Then TxtItemName.Focus()
                Return False
            End If
            ' An ID is required only when editing an existing item; a new item with a blank ID
            ' gets one made from the new code in UpdateData.
            If Val(TxtItemCode.Text) <> 0 And TxtItemId.Text = String.Empty Then
                MsgBox("Item ID cannot be empty", MsgBoxStyle.Critical)
                If TxtItemId.Enabled = True And TxtItemId.Visible = True Then TxtItemId.Focus()
                Return False
            End If
            If TxtItemPrintName.Text = String.Empty Then
                MsgBox("Item Print Name cannot be empty", MsgBoxStyle.Critical)
                If TxtItemPrintName.Enabled = True And TxtItemPrintName.Visible = True Then TxtItemPrintName.Focus()
                Return False
            End If
            ' Only the item type is required; the other combos may be saved as code 0.
            If CmbItemType.SelectedIndex < 0 Then
                MsgBox("Item Type cannot be empty", MsgBoxStyle.Critical)
                If CmbItemType.Enabled = True And CmbItemType.Visible = True Then CmbItemType.Focus()
                Return False
            End If

            Sql = "Select Item_Code"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"
            Sql &= " from Mast_Item"
            ' A single query finds any other row that has either the same Id or the same name;
            ' doubling single quotes keeps a value such as Tea 'Special' inside its SQL string.
            Sql &= " where (Item_Id = '" & Replace(TxtItemId.Text, "'", "''") & "' or Item_Name = '" & Replace(TxtItemName.Text, "'", "''") & "')"
            ' Leaves out the item's own row so an edit does not clash with itself; a new item has
            ' code 0, so no row is left out.
            Sql &= " and Item_Code <> " & Val(TxtItemCode.Text)
            Con.Remove_DataTable("ValidateItem", False)
            Con.Fill_DataSet(Sql, "ValidateItem", False)
            ' The view is sorted by Item_Id and only its first row is examined; it keeps its rows
            ' after the table is removed from the dataset on the next line.
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateItem"), "", "Item_Id", DataViewRowState.CurrentRows)
            Con.Remove_DataTable("ValidateItem", False)
            If Temp_DataView.Count > 0 Then
                ' An ID clash is reported before a name clash; both compare without regard to case.
                If UCase(Temp_DataView(0)("Item_Id").ToString) = UCase(TxtItemId.Text) Then
                    MsgBox("Item ID already found with" & vbNewLine & "Item Name :" & UCase(Temp_DataView(0)("Item_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
                If UCase(Temp_DataView(0)("Item_Name").ToString) = UCase(TxtItemName.Text) Then
                    MsgBox("Item Name already found with" & vbNewLine & "Item Id :" & UCase(Temp_DataView(0)("Item_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Any exception counts as failed validation, so UpdateData does not go on to write.
            ShowErrorMsg(Me.Name, "Validateall_ItemMast", ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Inserts a new item when ActionType is empty, otherwise updates the row for Item_Code. The
    ''' columns are those GetSqlItem reads back.
    ''' </summary>
    Private Function UpdateData() As Boolean
        ' When validation fails, the method returns before any connection or transaction is
        ' opened.
        If Validateall_ItemMast() = False Then Return False
        Dim Item_Code As Long
        Try
            Con.Open()
            ' The counter read, the insert and the counter write all happen in this one
            ' transaction.
            Con.BeginTransaction()
            If ActionType = "" Then
                ' This no-op update locks the counter row inside the transaction, so a second save
                ' waits here instead of reading the same next number.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Item Master'")
                ' isnull makes an empty counter start at 1; a counter of 41 gives code 42.
                Item_Code = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Item Master'")
                ' The new code goes into the box because the insert and the counter update both
                ' read it from there.
                TxtItemCode.Text = Val(Item_Code)
                ' A blank ID is made from the code: code 7 gives "I007".
                If Trim(TxtItemId.Text) = String.Empty Then TxtItemId.Text = "I" & Format(Item_Code, "000")

                Sql = "Insert into Mast_Item "
                Sql &= " (Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_LngShort_Name, Item_Alias, Item_Type"
                Sql &= ", Item_Veg, Item_Receipes, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter, Item_Kitchen"
                Sql &= ", Item_Cost, Item_Selling, Item_Stock, Item_Ws_1, Item_Ws_2, Item_Tax_Excempted, Item_Tax_IE"
                Sql &= ", Item_Pur_TaxCode, Item_Sal_TaxCode, Item_Decimal, Item_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtItemCode.Text)
                Sql &= ", '" & Replace(TxtItemId.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(TxtItemName.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(TxtItemPrintName.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(TxtItemLngPrintName.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(TxtItemAliasCode.Text, "'", "''") & "'"
                Sql &= ", " & Get_Combo_Code(CmbItemType)
                ' Concatenating a CheckState writes its number, 1 for checked and 0 for unchecked,
                ' which is what Fill_Item_Control reads back.
                Sql &= ", " & ChkItemVeg.CheckState
                Sql &= ", '" & Replace(TxtItemReceipes.Text, "'", "''") & "'"
                Sql &= ", " & Get_Combo_Code(CmbItemMajor)
                Sql &= ", " & Get_Combo_Code(CmbItemMinor)
                Sql &= ", " & Get_Combo_Code(CmbItemInter)
                Sql &= ", " & Get_Combo_Code(CmbKitchen)
                Sql &= ", " & Val(TxtItemBasicCost.Text)
                Sql &= ", " & Val(TxtItemSelling.Text)
                Sql &= ", " & Val(TxtItemStock.Text)
                Sql &= ", " & Val(TxtItemWs_1.Text)
                Sql &= ", " & Val(TxtItemWs_2.Text)
                ' Taxable is written inverted, 0 when checked, to match the exemption column that
                ' Fill_Item_Control reads.
                Sql &= ", " & IIf(ChkItemTaxable.Checked, 0, 1)
                Sql &= ", " & ChkItemTaxInclusive.CheckState
                Sql &= ", " & Get_Combo_Code(CmbItemPurTax)
                Sql &= ", " & Get_Combo_Code(CmbItemSalTax)
                Sql &= ", " & Val(TxtItemDecimal.Text)
                Sql &= ", " & ChkItemStatus.CheckState
                ' getdate() stamps Ts with the database server's time, not the client's.
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                ' The counter is set to the code just used, and the lock taken earlier holds until
                ' the commit.
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtItemCode.Text) & " where Ref_Type = 'Item Master'")
            Else
                Sql = "Update Mast_Item set"
                Sql &= " Item_Id = '" & Replace(TxtItemId.Text, "'", "''") & "'"
                Sql &= ", Item_Name = '" & Replace(TxtItemName.Text, "'", "''") & "'"
                Sql &= ", Item_Short_Name = '" & Replace(TxtItemPrintName.Text, "'", "''") & "'"
                Sql &= ", Item_LngShort_Name = '" & Replace(TxtItemLngPrintName.Text, "'", "''") & "'"
                Sql &= ", Item_Alias = '" & Replace(TxtItemAliasCode.Text, "'", "''") & "'"
                Sql &= ", Item_Type = " & Get_Combo_Code(CmbItemType)
                Sql &= ", Item_Veg = " & ChkItemVeg.CheckState
                Sql &= ", Item_Receipes = '" & Replace(TxtItemReceipes.Text, "'", "''") & "'"
                Sql &= ", Item_Cat_Major = " & Get_Combo_Code(CmbItemMajor)
                Sql &= ", Item_Cat_Minor = " & Get_Combo_Code(CmbItemMinor)
                Sql &= ", Item_Cat_Inter = " & Get_Combo_Code(CmbItemInter)
                Sql &= ", Item_Kitchen = " & Get_Combo_Code(CmbKitchen)
                Sql &= ", Item_Cost = " & Val(TxtItemBasicCost.Text)
                Sql &= ", Item_Selling = " & Val(TxtItemSelling.Text)
                Sql &= ", Item_Stock = " & Val(TxtItemStock.Text)
                Sql &= ", Item_Ws_1 = " & Val(TxtItemWs_1.Text)
                Sql &= ", Item_Ws_2 = " & Val(TxtItemWs_2.Text)
                Sql &= ", Item_Tax_Excempted = " & IIf(ChkItemTaxable.Checked, 0, 1)
                Sql &= ", Item_Tax_IE = " & ChkItemTaxInclusive.CheckState
                Sql &= ", Item_Pur_TaxCode = " & Get_Combo_Code(CmbItemPurTax)
                Sql &= ", Item_Sal_TaxCode = " & Get_Combo_Code(CmbItemSalTax)
                Sql &= ", Item_Decimal = " & Val(TxtItemDecimal.Text)
                Sql &= ", Item_Status = " & ChkItemStatus.CheckState
                Sql &= ", Ts = Getdate()"
                ' The update targets the code that Fill_Item_Control loaded, and the Id may change
                ' with it.
                Sql &= " where Item_Code = " & Val(TxtItemCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            ' A rollback undoes both the insert and the counter change, so a failed save leaves no
            ' gap in the numbering.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex)
            ' Returning False makes FunctionKey_Action skip ClearAll, so the user's entries stay
            ' on screen.
            Return False
        Finally
            ' The Finally block closes the connection on both the success path and the failure
            ' path.
            Con.Close()
        End Try
        Return True
    End Function
#End Region

End Class
