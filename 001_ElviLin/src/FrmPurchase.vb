''' <summary>
''' Purchase entry (menu 6001, screen Nt_Purchase): a distributor's invoice taken into stock. The
''' header takes the distributor (typed Id, GST number or name, else picked from its list), the
''' invoice number and date and the purchase date; the item grid (Bp_dataGridView of the purchase
''' columns) takes a line per item, found by code, alias or name, with quantity, free quantity,
''' rate, discount %, tax %, MRP and selling price; ModItemGrid_Const.Calc_Total works out the lines
''' and the totals grid (Bp_dataGridViewTotal, values in column 1, rows FlexInv_*) through the
''' purchase formula of the distributor. Save writes, in one transaction, the purchase
''' (Cls_Tran_Purchase) and for each line a new batch with its stock (Cls_Tran_Batch), then prints
''' it (Cls_Print.Print_Purchase) when ConfigVar.ini's Print_Purchase is 1.
''' </summary>
Partial Public Class FrmPurchase
    Inherits System.Windows.Forms.Form

#Region "Class Variable"
    ''' <summary>
    ''' Set in DesignForm from Transaction_Type. The function keys, the voucher code lookup, the
    ''' item grid and every Calc_Total call all use this screen code.
    ''' </summary>
    Dim ScreenCode As ClsTransaction.Transaction
    Dim MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' The same object carries the header fields for Insert_Purchase_Header and then, line after
    ''' line, the detail fields for Insert_Purchase_Detail. Each save overwrites what the previous
    ''' one left.
    ''' </summary>
    Dim Purchase_Tran As New Cls_Tran_Purchase
    ''' <summary>
    ''' Reused for every line: Insert_Batch sets each header and detail field again before each
    ''' insert.
    ''' </summary>
    Dim Batch_Tran As New Cls_Tran_Batch
    Dim Purchase_PrintCls As New Cls_Print
    Dim ClsVar As New Cls_Variable
    ''' <summary>
    ''' DesignForm copies this into ScreenCode. A caller that changes Transaction_Type must do it
    ''' before the form loads, or the change has no effect on the layout or keys.
    ''' </summary>
    Dim Prop_Transaction_Type As ClsTransaction.Transaction = ClsTransaction.Transaction.Nt_Purchase
    ''' <summary>
    ''' Filled by Get_voucher_code in DesignForm. It is used as the batch detail's transaction type
    ''' and in both GetSeqNo and SetSeqNo for the GRN number.
    ''' </summary>
    Dim Prop_Voucher_Code As Integer
    ''' <summary>
    ''' Book type 1 is passed to the voucher lookup, the heading, both sequence calls and the
    ''' purchase header.
    ''' </summary>
    Dim Prop_BookTypeCode As Integer = 1
    ''' <summary>The distributor's formula (Dist_Formula) and purchase type (Dist_Purc_Type).</summary>
    Dim Prop_Formula_Id As Integer
    ''' <summary>
    ''' ClearAll sets this back to PT_Local. Fill_Distributor replaces it with the distributor's
    ''' Dist_Purc_Type.
    ''' </summary>
    Dim Prop_Purchase_Type As Integer = ModCommon.Enum_Purchase_Type.PT_Local
    ''' <summary>
    ''' This screen only ever sets it to "". It goes to Set_FormHead_Text and, through
    ''' ModTransaction.Recall_TmpData, into every Calc_Total call.
    ''' </summary>
    Dim ActionType As String = ""
    ''' <summary>
    ''' Passed with XmlFileName to Check_Temp_Data_XML_Dir in DesignForm, then to every Calc_Total
    ''' call.
    ''' </summary>
    Dim XmlDir As String
    Dim XmlFileName As String
    ''' <summary>
    ''' Name of the DataSet table that DesignForm creates empty and ClearAll empties. It is handed
    ''' to Calc_Total as the work table for the lines.
    ''' </summary>
    Dim Tmp_Tran_Table_Name As String = "Purchase_Tran_Process"
    ''' <summary>The grid row whose item is being picked from Item_Lov.</summary>
    Dim Lov_Item_Row As Integer
    ''' <summary>Formula category of the purchase calculation (Mast_Formula_Cat_Dtl).</summary>
    Const Formula_Cat_Code As Integer = 1
    ''' <summary>The totals rows shown: gross, item discount, cash discount % and amount, tax, round-off, payable.</summary>
    Private ReadOnly Total_Rows() As Integer = {FlexInv_BasicAmt, FlexInv_ItemDiscAmt, FlexInv_CashDiscPer, FlexInv_CashDiscAmt, FlexInv_TaxAmt, FlexInv_RoundoffAmt, FlexInv_PayableAmt}
#End Region

#Region "Class Constructors"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

#Region "Property"
    ''' <summary>
    ''' Read once, when DesignForm runs during Load.
    ''' </summary>
    Public Property Transaction_Type() As ClsTransaction.Transaction
        Get
            Return Prop_Transaction_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Transaction_Type = value
        End Set
    End Property
#End Region

#Region "Form Events"
    Private Sub FrmPurchase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters here. DesignForm creates the work table, the lists and the grid columns,
        ' and ClearAll then clears those same objects.
        Try
            ' Def_MyColour is applied before SetThemes so the controls take this colour set.
            MyTheme.UserColourTheme = Def_MyColour
            MyTheme.SetThemes(Me, True, False)
            ' Mono gives a maximized MDI child its maximized size only after Load; the layout in
            ' DesignForm needs it now, as Windows gives it.
            If Me.WindowState = FormWindowState.Maximized And Me.IsMdiChild Then Me.ClientSize = Me.Parent.ClientSize
            DesignForm()
            ' ClearAll also clears the rows of Tmp_Tran_Table_Name, which DesignForm has just
            ' created. Calling it first would fail inside its own Try.
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmPurchase_Load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes an open list, else the screen. F1 to F12, alone or with Shift/Ctrl/Alt, run the
    ''' program bound to the key for this screen, as on the masters.
    ''' </summary>
    Private Sub FrmPurchase_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' The distributor list is checked first, then the item list. Only when neither is open
            ' does Escape leave the screen.
            If e.KeyCode = Keys.Escape Then
                If Dist_Lov.Visible Then
                    Hide_Lov(Dist_Lov, TxtDistId)
                ElseIf Item_Lov.Visible Then
                    ' Closing the item list returns focus to the grid, so the line being entered
                    ' stays current.
                    Hide_Lov(Item_Lov, Bp_Item)
                Else
                    ExitScreen()
                End If
                e.Handled = True
                Exit Sub
            End If
            ' Key codes 112 to 123 are F1 to F12. A held Shift, Ctrl or Alt also enters this
            ' block, so the key captions can follow the modifiers as they are pressed.
            If (CInt(e.KeyCode) >= 112 And CInt(e.KeyCode) <= 123) Or e.Control = True Or e.Shift = True Or e.Alt = True Then
                ' A bit per modifier: Shift 1, Ctrl 2, Alt 4. For example, Ctrl+Shift gives 3 and
                ' Ctrl+Alt gives 6.
                Dim funct_key As Integer = 0
                If e.Shift = True Then funct_key = funct_key + 1
                If e.Control = True Then funct_key = funct_key + 2
                If e.Alt = True Then funct_key = funct_key + 4
                ' Alt alone (4) gets no caption or key set. Comparing with functkeypost redraws
                ' the keys only when the combination changes, not on every repeat of a held key.
                If funct_key <= 7 And funct_key <> 4 And functkeypost <> funct_key Then
                    Select Case funct_key
                        Case 1 : FuncKey_Type.Text = "Shift"
                        Case 2 : FuncKey_Type.Text = "Ctrl"
                        Case 3 : FuncKey_Type.Text = "Ctr Shf"
                        Case 5 : FuncKey_Type.Text = "Shf Alt"
                        Case 6 : FuncKey_Type.Text = "Ctr Alt"
                        Case 7 : FuncKey_Type.Text = "C+S Alt"
                    End Select
                    ' The combination goes to Set_Function_Key for GrpFuncKey. functkeypost then
                    ' records it for FuncKey_Click and the next KeyDown.
                    Set_Function_Key(GrpFuncKey, ScreenCode, funct_key)
                    functkeypost = funct_key
                End If
                ' Subtracting 111 turns F1 to F12 into key numbers 1 to 12. For example, F3 (114)
                ' gives 3, which Get_Function_Prg_Code looks up in GrpFuncKey for this screen.
                Dim Function_Key_Program_Code As Integer = Get_Function_Prg_Code(GrpFuncKey, CInt(e.KeyCode) - 111, ScreenCode)
                ' A program code of 0 means nothing is bound. The key is then not marked handled
                ' and goes on to the focused control.
                If Function_Key_Program_Code <> 0 Then
                    FunctionKey_Action(funct_key, Function_Key_Program_Code)
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmPurchase_KeyDown", ex)
        End Try
    End Sub

    Private Sub FrmPurchase_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Letting go of any one modifier returns to the plain key set, even if another
            ' modifier is still held.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmPurchase_KeyUp", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the item grid ends the edit and goes to the next entry column, then to the next
    ''' line; it stays while the item list is open for a choice.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Try
            ' Enter is caught before the grid's own handling, which would move down a row instead
            ' of across the line.
            If keyData = Keys.Enter And Bp_Item.ContainsFocus And Bp_Item.CurrentCell IsNot Nothing Then
                ' Ending the edit raises CellEndEdit, which runs Check_Item on the code column or
                ' CalcTotal on the others. That may open the item list.
                GridCheckandEndEdit(Bp_Item)
                ' While the item list is open the cell stays put, so Item_Lov_Selected can move to
                ' Qty itself.
                If Not Item_Lov.Visible Then Move_Next_Cell()
                ' True swallows the Enter so the grid does not also act on it.
                Return True
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ProcessCmdKey", ex)
        End Try
        ' Every other key, and Enter outside the grid, gets the normal form handling.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
#End Region

#Region "Design"
    Public Sub DesignForm()
        Try
            ScreenCode = Prop_Transaction_Type
            ' Needs ScreenCode, so it follows the line above.
            Prop_Voucher_Code = Get_voucher_code(ScreenCode, Prop_BookTypeCode)
            Set_FormHead_Label(Lblformhead, Me.Width, "Purchase Entry", MyTheme)
            Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)

            ' The work file and the empty work table Calc_Total writes the lines to, as the POS
            ' ticket sets them up.
            Check_Temp_Data_XML_Dir(XmlDir, XmlFileName, ScreenCode)
            ' Removing the table first means a reopened screen does not reuse a table left from a
            ' previous one.
            Con.Remove_DataTable(Tmp_Tran_Table_Name, False)
            ' The condition 1=-1 matches no row. The result is an empty table with the columns of
            ' Mast_Tran_Process for the calculation to fill.
            Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Tmp_Tran_Table_Name, False)
            Assign_Formula_Content()

            ' The header panel spans the client width just under the heading. The totals grid and
            ' item grid are placed below its bottom edge.
            Panel1.Width = Me.ClientSize.Width
            Panel1.Top = Lblformhead.Bottom + 2

            With Dgv_Total
                .Theme = Def_MyColour
                Set_TotalDgv_Caption(Dgv_Total)
                For i As Integer = 0 To .RowCount - 1
                    ' Rows not listed in Total_Rows stay in the grid but are hidden.
                    ' Insert_Purchase_Head still reads some of them, such as the cess and freight
                    ' rows.
                    .Rows(i).Visible = Array.IndexOf(Total_Rows, i) >= 0
                    ' Every row except Enum_TotalRow.DISC_PERC is read-only. That row is where a
                    ' value is typed that Dgv_Total_Bill_Calculation spreads over the lines.
                    .Rows(i).ReadOnly = Not (i = Enum_TotalRow.DISC_PERC)
                Next
                .Columns(Enum_SelectGridCol.Caption).Width = 140
                .Columns(Enum_SelectGridCol.Perc).Width = 90
                ' An 8-pixel width leaves the Amount column all but hidden.
                .Columns(Enum_SelectGridCol.Amount).Width = 8
                .Width = 240
                ' Sized to the seven listed rows plus 2 pixels of border. With a 22-pixel row
                ' template this gives 7 × 22 + 2 = 156.
                .Height = Total_Rows.Length * .RowTemplate.Height + 2
                ' Keeps the totals grid on the right edge with a 4-pixel margin. The item grid
                ' then fills the space to its left.
                .Left = Me.ClientSize.Width - .Width - 4
                .Top = Panel1.Bottom + 4
            End With

            With Bp_Item
                .Transaction_type = ScreenCode
                .Left = 4
                .Top = Panel1.Bottom + 4
                .Width = Dgv_Total.Left - 8
                ' The grid runs down to 4 pixels above the function key group.
                .Height = GrpFuncKey.Top - .Top - 4
                .AllowUserToResizeColumns = True
                ' Every column starts hidden and read-only. Work columns such as the item code,
                ' formula, batch ids and tax flags can then hold values without being shown or
                ' typed into, and Show_Column reveals only the listed ones.
                For Each Col As DataGridViewColumn In .Columns
                    Col.Visible = False
                    Col.ReadOnly = True
                    ' With sorting off, lines stay in entry order. The loops that stop at the
                    ' first line without an item code rely on that order.
                    Col.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                ' In the calls below, False marks an entry column. Code, Qty, Free, Rate, Disc %,
                ' Tax %, MRP, Selling and ROI % can be typed into; the rest are worked out.
                Show_Column(ModItemGrid_Const.Flex_SNo, "Sno", 35, True)
                Show_Column(ModItemGrid_Const.Flex_UD_Id, "Code", 70, False)
                Show_Column(ModItemGrid_Const.Flex_Desc, "Description", 150, True)
                Show_Column(ModItemGrid_Const.Flex_qty, "Qty", 50, False)
                Show_Column(ModItemGrid_Const.Flex_FreeQty, "Free", 45, False)
                Show_Column(ModItemGrid_Const.Flex_rate, "Rate", 60, False)
                Show_Column(ModItemGrid_Const.Flex_Amount, "Amount", 70, True)
                Show_Column(ModItemGrid_Const.Flex_Item_DisPer1, "Disc %", 50, False)
                Show_Column(ModItemGrid_Const.Flex_Item_DisAmt1, "Disc Amt", 60, True)
                Show_Column(ModItemGrid_Const.Flex_Tax, "Tax %", 45, False)
                Show_Column(ModItemGrid_Const.Flex_TaxAmt, "Tax Amt", 60, True)
                Show_Column(ModItemGrid_Const.Flex_NetAmount, "Net Amount", 75, True)
                Show_Column(ModItemGrid_Const.Flex_NetCost, "Net Cost", 65, True)
                Show_Column(ModItemGrid_Const.Flex_Mrp, "MRP", 60, False)
                Show_Column(ModItemGrid_Const.Flex_Selling, "Selling", 60, False)
                Show_Column(ModItemGrid_Const.Flex_ROI, "ROI %", 50, False)
            End With

            Dim Lov_Left As Integer = Bp_Item.Left + 40
            With Dist_Lov
                .SetTheme()
                .Show_SortingColumn = True
                ' Dist_Code, Dist_Formula and Dist_Purc_Type are loaded for Fill_Distributor.
                ' Their zero widths below keep them out of sight.
                Sql = "Select Dist_Code, Dist_Id, Dist_Name, Dist_GST_Number, Dist_City, Dist_Formula, Dist_Purc_Type"
                Sql += " from Mast_Distributor where Dist_Status = 1"
                .DataTableName = "Purchase_Dist_Lov"
                .Column_Caption = ", Id, Name, GST Number, City, , "
                ' The widths of the shown columns add up to 1: 0.15 + 0.4 + 0.25 + 0.2.
                .Column_Width = "0,0.15,0.4,0.25,0.2,0,0"
                .Sql_Query = Sql
                .Column_Sort = "Dist_Name"
                .Left = Lov_Left
                .Top = Panel1.Bottom
                ' Loading the list now fills the Purchase_Dist_Lov table. TxtDistId_KeyDown
                ' searches it and Fill_Distributor filters it, before the list is ever opened.
                .Display()
            End With
            ' The item list is only set up here. Check_Item loads it the first time it has no data
            ' view, and program 161 reloads it before showing it.
            With Item_Lov
                .SetTheme()
                .Show_SortingColumn = True
                .DataTableName = "Purchase_Item_Lov"
                .Column_Caption = Item_Lov_Column_Caption()
                .Column_Width = Item_Lov_Column_Width()
                .Sql_Query = Item_Lov_Sql_Query(1, 1)
                .Column_Sort = "Item_Name"
                .Left = Lov_Left
                .Top = Bp_Item.Top + 40
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub

    ''' <summary>Shows a grid column with its caption and width; entry columns stay editable.</summary>
    Private Sub Show_Column(ByVal Col_Name As String, ByVal Caption As String, ByVal Width As Integer, ByVal Is_ReadOnly As Boolean)
        ' Only the columns listed in DesignForm pass through here. Any other column keeps the
        ' hidden, read-only state set just before.
        With Bp_Item.Columns(Col_Name)
            .Visible = True
            .HeaderText = Caption
            .Width = Width
            .ReadOnly = Is_ReadOnly
            ' Code and description are text and keep the default alignment. Every other shown
            ' column holds a number and is right-aligned.
            If Col_Name <> ModItemGrid_Const.Flex_UD_Id And Col_Name <> ModItemGrid_Const.Flex_Desc Then
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        End With
    End Sub
#End Region

#Region "Distributor"
    ''' <summary>
    ''' Enter on the distributor: an Id, GST number or name that finds one distributor takes it and
    ''' moves on; otherwise the list opens on the nearest one.
    ''' </summary>
    Private Sub TxtDistId_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDistId.KeyDown
        Try
            ' Only Enter triggers a lookup. Other keys type into the box as usual.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            ' Lookup_DistCode searches the data already loaded into Dist_Lov, so a distributor
            ' added after the list was loaded is not found until it is reloaded.
            Dim Dist_Code As Integer = Lookup_DistCode(Trim(TxtDistId.Text), Dist_Lov, Dist_Lov.Get_DataView)
            If Dist_Code > 0 Then
                Fill_Distributor(Dist_Code)
            Else
                ' The row to open on comes from the Tag of the list's search box. An empty Tag
                ' gives Val("") = 0, the first row.
                Show_Lov(Dist_Lov, Val(Dist_Lov.TxtSearch.Tag & ""))
                e.Handled = True
                ' Suppressing the key press keeps this Enter from also acting on the box or the
                ' list that is opening.
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TxtDistId_KeyDown", ex)
        End Try
    End Sub

    Private Sub Dist_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Dist_Lov.Selected
        Try
            With Dist_Lov.Mast_Lov
                ' With no current row, for example an empty list, nothing is taken and the list
                ' stays open.
                If .CurrentRow Is Nothing Then Exit Sub
                Fill_Distributor(Val(.CurrentRow.Cells("Dist_Code").Value & ""))
            End With
            ' Focus moves on to the invoice number, the next header field.
            Hide_Lov(Dist_Lov, TxtInvNo)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dist_Lov_Selected", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the distributor: its name, its formula for every line (the lines are worked out again)
    ''' and its purchase type in the heading.
    ''' </summary>
    Private Sub Fill_Distributor(ByVal Dist_Code As Integer)
        ' Filtering the list's own table means a code not in it, such as one for an inactive
        ' distributor, returns here with nothing changed.
        Dim Dv As New DataView(Con.Con_DataSet.Tables(Dist_Lov.DataTableName), "Dist_Code = " & Dist_Code, "", DataViewRowState.CurrentRows)
        If Dv.Count = 0 Then Exit Sub
        TxtDistCode.Text = Dist_Code
        TxtDistId.Text = Dv(0)("Dist_Id") & ""
        LblDistName.Text = Dv(0)("Dist_Name") & ""
        ' An empty Dist_Formula gives 0.
        Prop_Formula_Id = Val(Dv(0)("Dist_Formula") & "")
        Prop_Purchase_Type = Val(Dv(0)("Dist_Purc_Type") & "")
        Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode, Prop_Purchase_Type)
        With Bp_Item
            For i As Integer = 0 To .RowCount - 1
                ' Only lines holding an item take the new formula. The trailing empty line is left
                ' blank.
                If Val(.Item(ModItemGrid_Const.Flex_code, i).Value) <> 0 Then .Item(ModItemGrid_Const.Flex_FormulaID, i).Value = Prop_Formula_Id
            Next
        End With
        ' RefreshTotal True works every line out again from row 0 under the new formula and
        ' updates the totals.
        CalcTotal(Bp_Item.Get_Column_Index(ModItemGrid_Const.Flex_qty), 0, True)
    End Sub
#End Region

#Region "Item Grid"
    Private Sub Bp_Item_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Bp_Item.CellEndEdit
        Try
            ' A code entry goes to the item lookup. On a line that already holds an item, any
            ' other edit recalculates from the edited column. Edits on a line without an item are
            ' ignored.
            If Bp_Item.Columns(e.ColumnIndex).Name = ModItemGrid_Const.Flex_UD_Id Then
                Check_Item(e.RowIndex)
            ElseIf Val(Bp_Item.Item(ModItemGrid_Const.Flex_code, e.RowIndex).Value) <> 0 Then
                CalcTotal(e.ColumnIndex, e.RowIndex)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Bp_Item_CellEndEdit", ex)
        End Try
    End Sub

    ''' <summary>Quantities, prices and percents take digits and one decimal point only.</summary>
    Private Sub Bp_Item_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Bp_Item.EditingControlShowing
        ' The grid reuses its editing control from cell to cell. Removing first keeps the handler
        ' from being attached twice and leaves the Code column free to take letters.
        RemoveHandler e.Control.KeyPress, AddressOf Grid_Text_KeyPress
        If Bp_Item.Columns(Bp_Item.CurrentCell.ColumnIndex).Name <> ModItemGrid_Const.Flex_UD_Id Then
            AddHandler e.Control.KeyPress, AddressOf Grid_Text_KeyPress
        End If
    End Sub

    Private Sub Grid_Text_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Control characters such as Backspace always pass, so a value can still be corrected.
        If Char.IsControl(e.KeyChar) Then Exit Sub
        ' ChkNumericValue is given the key, the current text and the caret position. A False
        ' result drops the character.
        If Not ModKeyPress.ChkNumericValue(ModKeyPress.Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 3, 1, False, 0, "", "") Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The code typed on a line: one item found by barcode, alias, Id or name fills the line;
    ''' otherwise the item list opens on the matches.
    ''' </summary>
    Private Sub Check_Item(ByVal Row As Integer)
        ' An empty code cell leaves the line as it was.
        Dim Cell_Data As String = Trim(Bp_Item.Item(ModItemGrid_Const.Flex_UD_Id, Row).Value & "")
        If Cell_Data = "" Then Exit Sub
        ' The line's own item, not changed.
        If Val(Bp_Item.Item(ModItemGrid_Const.Flex_code, Row).Value) <> 0 And Cell_Data = Bp_Item.Item(ModItemGrid_Const.Flex_UD_Id, Row).Tag & "" Then Exit Sub
        ' The first lookup loads the item list, since DesignForm does not.
        If Item_Lov.Get_DataView Is Nothing Then Item_Lov.Display()
        Dim Item_Code As Integer = Lookup_ItemCode(Cell_Data, Item_Lov, Item_Lov.Get_DataView, ClsVar)
        If Item_Code > 0 Then
            Fill_Item_Row(Row, Item_Code)
        Else
            ' The row is remembered because the choice arrives later, in Item_Lov_Selected, when
            ' the grid's current cell may differ.
            Lov_Item_Row = Row
            Show_Lov(Item_Lov, 0)
        End If
    End Sub

    Private Sub Item_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Item_Lov.Selected
        Try
            With Item_Lov.Mast_Lov
                If .CurrentRow Is Nothing Then Exit Sub
                ' The chosen item goes on the row that opened the list, not necessarily the grid's
                ' current row.
                Fill_Item_Row(Lov_Item_Row, Val(.CurrentRow.Cells("Item_Code").Value & ""))
            End With
            Hide_Lov(Item_Lov, Bp_Item)
            ' After a pick, entry continues at the quantity of the filled line.
            Bp_Item.CurrentCell = Bp_Item.Item(ModItemGrid_Const.Flex_qty, Lov_Item_Row)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Item_Lov_Selected", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a line from the item master: the purchase tax, the selling price and tax for the
    ''' margin, the distributor's formula and the item's latest batch (the previous batch of this
    ''' purchase). Rate, discount, tax, MRP and selling price come from the item's last purchase
    ''' when it has one. A new empty line follows the last one.
    ''' </summary>
    Private Sub Fill_Item_Row(ByVal Row As Integer, ByVal Item_Code As Integer)
        Dim Dv As DataView
        Sql = "Select Item_Code, Item_Id, Item_Name, Item_Cost, Item_Selling, Item_Tax_IE, Item_Type, Item_BatchDtl_Code"
        ' The left joins keep an item with no purchase or sales tax code. isnull then gives it a
        ' 0% rate instead of losing the row.
        Sql += ", isnull(Pur.Tax_Perc, 0) as Pur_Tax_Perc, isnull(Sal.Tax_Perc, 0) as Sal_Tax_Perc"
        Sql += " from Mast_Item"
        Sql += " left outer join Mast_Tax Pur on Pur.Tax_Code = Item_Pur_TaxCode"
        Sql += " left outer join Mast_Tax Sal on Sal.Tax_Code = Item_Sal_TaxCode"
        Sql += " where Item_Code = " & Item_Code
        Con.Remove_DataTable("Purchase_Item", False)
        Con.Fill_DataSet(Sql, "Purchase_Item", False)
        Dv = New DataView(Con.Con_DataSet.Tables("Purchase_Item"), "", "", DataViewRowState.CurrentRows)
        ' An item code not found leaves the line untouched.
        If Dv.Count = 0 Then Exit Sub

        With Bp_Item
            ' The serial number is the row position plus one; row 0 shows 1. UpdateData numbers
            ' the lines again on save.
            .Item(ModItemGrid_Const.Flex_SNo, Row).Value = Row + 1
            .Item(ModItemGrid_Const.Flex_code, Row).Value = Item_Code
            .Item(ModItemGrid_Const.Flex_UD_Id, Row).Value = Dv(0)("Item_Id") & ""
            ' The Tag keeps the Id as filled, so Check_Item can tell an unchanged code from a new
            ' one.
            .Item(ModItemGrid_Const.Flex_UD_Id, Row).Tag = Dv(0)("Item_Id") & ""
            .Item(ModItemGrid_Const.Flex_Desc, Row).Value = Dv(0)("Item_Name") & ""
            ' The master's cost and purchase tax are the starting values. A previous purchase
            ' below replaces them.
            .Item(ModItemGrid_Const.Flex_rate, Row).Value = Format(Val(Dv(0)("Item_Cost") & ""), "#0.00")
            .Item(ModItemGrid_Const.Flex_Tax, Row).Value = Format(Val(Dv(0)("Pur_Tax_Perc") & ""), "#0.00")
            .Item(ModItemGrid_Const.Flex_Item_DisPer1, Row).Value = ""
            .Item(ModItemGrid_Const.Flex_Selling, Row).Value = Format(Val(Dv(0)("Item_Selling") & ""), "#0.00")
            ' MRP starts as the master selling price until a previous batch gives its own.
            .Item(ModItemGrid_Const.Flex_Mrp, Row).Value = Format(Val(Dv(0)("Item_Selling") & ""), "#0.00")
            .Item(ModItemGrid_Const.Flex_Stax, Row).Value = Val(Dv(0)("Sal_Tax_Perc") & "")
            .Item(ModItemGrid_Const.Flex_TaxIE, Row).Value = Val(Dv(0)("Item_Tax_IE") & "")
            .Item(ModItemGrid_Const.Flex_ItemType, Row).Value = Val(Dv(0)("Item_Type") & "")
            .Item(ModItemGrid_Const.Flex_FormulaID, Row).Value = Prop_Formula_Id
            ' Kept as the line's previous transaction and written by Insert_Purchase_Dtl as
            ' Purc_Dtl_Prev_Tran_Id.
            .Item(ModItemGrid_Const.Flex_Prv_TranId, Row).Value = Val(Dv(0)("Item_BatchDtl_Code") & "")

            Con.Remove_DataTable("Purchase_Item_History", False)
            ' Sorting by Purc_No descending puts the newest purchase first, so Dv(0) is the last
            ' one made.
            Con.Fill_DataSet(Get_Query_Previous_Purc_History(Item_Code, False, 0) & " Order by Dtl.Purc_No desc", "Purchase_Item_History", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Purchase_Item_History"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count > 0 Then
                .Item(ModItemGrid_Const.Flex_rate, Row).Value = Format(Val(Dv(0)("Purc_Cost") & ""), "#0.00")
                .Item(ModItemGrid_Const.Flex_Tax, Row).Value = Format(Val(Dv(0)("Purc_Vat_Perc") & ""), "#0.00")
                ' A zero discount on the last purchase leaves the discount cell blank rather than
                ' showing 0.00.
                If Val(Dv(0)("Purc_Item_Disc_Perc") & "") <> 0 Then .Item(ModItemGrid_Const.Flex_Item_DisPer1, Row).Value = Format(Val(Dv(0)("Purc_Item_Disc_Perc") & ""), "#0.00")
                .Item(ModItemGrid_Const.Flex_Selling, Row).Value = Format(Val(Dv(0)("Batch_Selling") & ""), "#0.00")
                .Item(ModItemGrid_Const.Flex_Mrp, Row).Value = Format(Val(Dv(0)("Batch_Mrp") & ""), "#0.00")
            End If

            ' A new empty line is added only when the last line is filled. Refilling an earlier
            ' line adds none, so one empty line stays at the end.
            If Row = .RowCount - 1 Then .RowCount = .RowCount + 1
        End With
        ' Works the filled line out from its Qty column so its amounts and the totals reflect the
        ' new rate and tax.
        CalcTotal(Bp_Item.Get_Column_Index(ModItemGrid_Const.Flex_qty), Row)
    End Sub

    ''' <summary>
    ''' The next visible entry column of the line, else the code of the next line; a line without an
    ''' item goes no further.
    ''' </summary>
    Private Sub Move_Next_Cell()
        With Bp_Item
            Dim Row As Integer = .CurrentCell.RowIndex
            ' A line without an item stops here, so Enter does not move through an empty line.
            If Val(.Item(ModItemGrid_Const.Flex_code, Row).Value) = 0 Then Exit Sub
            Dim Display_Index As Integer = .Columns(.CurrentCell.ColumnIndex).DisplayIndex
            ' Walking in display order follows what is on screen even if columns were reordered.
            ' From Qty, for example, the next shown entry column is Free.
            For Each Col As DataGridViewColumn In .Columns.Cast(Of DataGridViewColumn).OrderBy(Function(C) C.DisplayIndex)
                If Col.DisplayIndex > Display_Index And Col.Visible And Not Col.ReadOnly Then
                    .CurrentCell = .Item(Col.Index, Row)
                    Exit Sub
                End If
            Next
            ' After the last entry column (ROI %), focus goes to the code of the next line. This
            ' is usually the empty line Fill_Item_Row keeps at the end.
            If Row + 1 < .RowCount Then .CurrentCell = .Item(ModItemGrid_Const.Flex_UD_Id, Row + 1)
        End With
    End Sub

    ''' <summary>
    ''' Works out the lines and the totals (ModItemGrid_Const.Calc_Total); a line's net amount is
    ''' shown with two decimals.
    ''' </summary>
    Private Sub CalcTotal(ByVal ColIndex As Integer, ByVal RowIndex As Integer, Optional ByVal RefreshTotal As Boolean = False, Optional ByVal HeaderCalculation As Boolean = False)
        ' Calc_Total reads the grid, the totals grid and the work table together. The formula
        ' category and the ActionType result decide how the figures are worked out.
        ModItemGrid_Const.Calc_Total(Bp_Item, ColIndex, RowIndex, "", Dgv_Total, ScreenCode, XmlDir, XmlFileName, Tmp_Tran_Table_Name, RefreshTotal, HeaderCalculation, Formula_Cat_Code, ModTransaction.Recall_TmpData(ActionType))
        With Bp_Item
            For i As Integer = 0 To .RowCount - 1
                ' Lines end at the first one without an item code.
                If Val(.Item(ModItemGrid_Const.Flex_code, i).Value) = 0 Then Exit For
                ' For example, a net amount of 123.456 is shown as 123.46.
                .Item(ModItemGrid_Const.Flex_NetAmount, i).Value = Format(Val(.Item(ModItemGrid_Const.Flex_NetAmount, i).Value), "#0.00")
            Next
        End With
    End Sub

    ''' <summary>A cash discount % committed in the totals spreads over every line.</summary>
    Private Sub Dgv_Total_Bill_Calculation(ByVal sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal EditMode As Boolean) Handles Dgv_Total.Bill_Calculation
        Try
            ' While the value is still being typed nothing is worked out. The calculation runs
            ' once the edit is committed.
            If EditMode Then Exit Sub
            ' Both flags set: every line from row 0 is worked out again with the header value
            ' spread across them.
            CalcTotal(Bp_Item.Get_Column_Index(ModItemGrid_Const.Flex_qty), 0, True, True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_Total_Bill_Calculation", ex)
        End Try
    End Sub
#End Region

#Region "Lists"
    ''' <summary>
    ''' Opens a list over the screen on the row at Position. It takes the focus once the key or the
    ''' edit that opened it is done (a grid ending its edit keeps the focus till then).
    ''' </summary>
    Private Sub Show_Lov(ByVal Lov As Bp_Lov, ByVal Position As Integer)
        With Lov
            .Visible = True
            .BringToFront()
            ' An out-of-range position, including any position on an empty list, leaves the
            ' current row as it is.
            If Position >= 0 And Position < .Mast_Lov.RowCount Then
                For Each Col As DataGridViewColumn In .Mast_Lov.Columns
                    ' The cell is set in the first visible column, because a DataGridView does not
                    ' accept an invisible cell as its current cell.
                    If Col.Visible Then .Mast_Lov.CurrentCell = .Mast_Lov.Item(Col.Index, Position) : Exit For
                Next
            End If
            ' BeginInvoke posts the focus change until the current key or edit event has finished.
            ' The Visible check skips it if the list was closed in the meantime.
            .BeginInvoke(New MethodInvoker(Sub() If Lov.Visible Then Lov.Focus()))
        End With
    End Sub

    Private Sub Hide_Lov(ByVal Lov As Bp_Lov, ByVal Next_Control As Control)
        Lov.Visible = False
        ' Focus goes back only to a control that can take it.
        If Next_Control.Visible And Next_Control.Enabled Then Next_Control.Focus()
    End Sub
#End Region

#Region "Function Keys"
    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FuncKey_Type.Click, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        Dim Index As Integer
        Try
            ' The type button shows the modifier in use and runs nothing.
            If sender.name = "FuncKey_Type" Then Exit Sub
            ' The key number comes from the button name: FuncKey_5 gives 5. The program comes from
            ' the combination held in functkeypost, so a click matches the key set on screen.
            Index = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
            If Index = 0 Then Exit Sub
            FunctionKey_Action(functkeypost, Index)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Programs of screen Nt_Purchase (16): 161 opens the list of the distributor or of the item
    ''' line in hand, 162 saves, 163 clears and 164 exits.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' After a program run from a Shift, Ctrl or Alt set, the keys return to the plain set.
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
            Select Case keyvalue
                Case 161
                    ' Inside the grid, the item list opens for the current line. Its edit is ended
                    ' first so the typed text is committed.
                    If Bp_Item.ContainsFocus And Bp_Item.CurrentCell IsNot Nothing Then
                        GridCheckandEndEdit(Bp_Item)
                        Lov_Item_Row = Bp_Item.CurrentCell.RowIndex
                        ' Display reloads the list, so items added since it was last loaded can be
                        ' picked.
                        Item_Lov.Display()
                        Show_Lov(Item_Lov, 0)
                    ElseIf Not Item_Lov.ContainsFocus Then
                        Dist_Lov.Display()
                        Show_Lov(Dist_Lov, 0)
                    End If
                Case 162
                    ' A failed save keeps everything entered so it can be corrected.
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 163
                    ' The screen is cleared at once, with no confirmation.
                    Call ClearAll()
                Case 164
                    Call ExitScreen()
            End Select
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try
    End Sub
#End Region

#Region "Clear, Validate, Update"
    Private Sub ClearAll()
        Try
            ActionType = ""
            ' No distributor means no formula. Lines entered before one is chosen take 0 until
            ' Fill_Distributor sets it on them.
            Prop_Formula_Id = 0
            Prop_Purchase_Type = ModCommon.Enum_Purchase_Type.PT_Local
            Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode, Prop_Purchase_Type)
            Dist_Lov.Visible = False
            Item_Lov.Visible = False
            TxtDistCode.Text = ""
            TxtDistId.Text = ""
            LblDistName.Text = ""
            TxtInvNo.Text = ""
            DtpInvDate.Value = GetSqlDate()
            ' The purchase date starts the same as the invoice date.
            DtpPurcDate.Value = DtpInvDate.Value
            With Bp_Item
                ' Setting 0 and then 1 removes every line and leaves a single empty one to start
                ' entry on.
                .RowCount = 0
                .RowCount = 1
                .CurrentCell = .Item(ModItemGrid_Const.Flex_UD_Id, 0)
            End With
            With Dgv_Total
                ' Only the shown totals rows are blanked. The work table below is emptied too, so
                ' the next calculation does not carry over lines from the previous purchase.
                For Each Row As Integer In Total_Rows
                    .Item(Enum_SelectGridCol.Perc, Row).Value = ""
                Next
            End With
            Con.Con_DataSet.Tables(Tmp_Tran_Table_Name).Rows.Clear()
            ' Entry begins at the distributor.
            If TxtDistId.Visible = True And TxtDistId.Enabled = True Then TxtDistId.Focus()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "ClearAll", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A distributor and at least one line are required, and every line needs a quantity and a
    ''' rate.
    ''' </summary>
    Function Validateall_Purchase() As Boolean
        Try
            ' A distributor typed but never taken leaves TxtDistCode empty, which counts as no
            ' distributor.
            If Val(TxtDistCode.Text) = 0 Then
                Bp_Confirm("Distributor cannot be empty", "Purchase Entry", MessageBoxIcon.Error)
                If TxtDistId.Enabled = True And TxtDistId.Visible = True Then TxtDistId.Focus()
                Return False
            End If
            With Bp_Item
                ' OrElse keeps row 0 from being read when the grid has no rows.
                If .RowCount = 0 OrElse Val(.Item(ModItemGrid_Const.Flex_code, 0).Value) = 0 Then
                    Bp_Confirm("Item details cannot be empty", "Purchase Entry", MessageBoxIcon.Error)
                    Return False
                End If
                For i As Integer = 0 To .RowCount - 1
                    ' Checking stops at the first line without an item, as saving does. Lines
                    ' below an empty one are neither checked nor saved.
                    If Val(.Item(ModItemGrid_Const.Flex_code, i).Value) = 0 Then Exit For
                    ' A line with only a free quantity and no billed quantity is refused.
                    If Val(.Item(ModItemGrid_Const.Flex_qty, i).Value) <= 0 Then
                        Bp_Confirm("Quantity cannot be empty" & vbNewLine & "Item Name :" & .Item(ModItemGrid_Const.Flex_Desc, i).Value, "Purchase Entry", MessageBoxIcon.Error)
                        ' Moving to the failing cell lets the user correct it directly.
                        .CurrentCell = .Item(ModItemGrid_Const.Flex_qty, i)
                        Return False
                    End If
                    If Val(.Item(ModItemGrid_Const.Flex_rate, i).Value) <= 0 Then
                        Bp_Confirm("Rate cannot be empty" & vbNewLine & "Item Name :" & .Item(ModItemGrid_Const.Flex_Desc, i).Value, "Purchase Entry", MessageBoxIcon.Error)
                        .CurrentCell = .Item(ModItemGrid_Const.Flex_rate, i)
                        Return False
                    End If
                Next
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validateall_Purchase", ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Saves the purchase in one transaction: the next 'Purchase Transaction' number and GRN
    ''' number (GetSeqNo), the header, and for each line its batch and stock, then the line. The
    ''' numbers are stored only when everything went in; any failure rolls all of it back.
    ''' </summary>
    Private Function UpdateData() As Boolean
        Dim Purc_No As Long
        Dim Purc_RefNo As Long
        Dim str_res As String
        Dim Pos As Integer = 0
        Try
            ' Pending cell edits in both grids are committed first, so the typed values, not the
            ' last ones shown, are validated and saved.
            GridCheckandEndEdit(Bp_Item)
            GridCheckandEndEdit(Dgv_Total)
            If Validateall_Purchase() = False Then Return False
            ' The figures are worked out again just before saving, so the header totals and the
            ' line amounts agree.
            CalcTotal(Bp_Item.Get_Column_Index(ModItemGrid_Const.Flex_qty), 0, True)

            Con.Open()
            Con.BeginTransaction()
            Purc_No = Get_RefNum("Purchase Transaction", True)
            ' GetSeqNo gives the GRN number for this voucher, book and purchase date. A 0 result
            ' is raised as an exception, so the catch rolls back.
            Purc_RefNo = Val(GetSeqNo(Con, "Tran_Purc_Head", "", "Purc_Comp", "", "Ctr_Code", "Purc_Ref_No", "Purc_Date", Prop_Voucher_Code, Prop_BookTypeCode, 1, 0, Till_Name, DtpPurcDate.Value.Date, "", "") & "")
            If Purc_RefNo = 0 Then
                Throw New Exception("No Master settings for this Transaction")
            End If

            ' An empty string means the header went in. Any text is the error and is raised so the
            ' catch rolls back.
            str_res = Insert_Purchase_Head(Purc_No, Purc_RefNo)
            If str_res <> String.Empty Then Throw New Exception(str_res)

            With Bp_Item
                For i As Integer = 0 To .RowCount - 1
                    If Val(.Item(ModItemGrid_Const.Flex_code, i).Value) = 0 Then Exit For
                    Pos = Pos + 1
                    ' Lines are numbered 1, 2, 3… again as they are saved. The batch and the
                    ' purchase line then carry the same serial.
                    .Item(ModItemGrid_Const.Flex_SNo, i).Value = Pos
                    ' The batch comes first because it writes the batch detail id and the taxable
                    ' cost into the grid, and Insert_Purchase_Dtl reads both.
                    str_res = Insert_Batch(i, Purc_No, Purc_RefNo)
                    If str_res <> String.Empty Then
                        ' On failure the failing line is made current, so the user sees which item
                        ' stopped the save.
                        .CurrentCell = .Item(ModItemGrid_Const.Flex_UD_Id, i)
                        Throw New Exception(str_res)
                    End If
                    str_res = Insert_Purchase_Dtl(i, Purc_No)
                    If str_res <> String.Empty Then
                        .CurrentCell = .Item(ModItemGrid_Const.Flex_UD_Id, i)
                        Throw New Exception(str_res)
                    End If
                Next
            End With

            ' Both numbers are stored only after every line is in, within the same transaction. A
            ' failure leaves them where they were.
            Set_RefNum("Purchase Transaction", Purc_No)
            If SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, 1, 0, Purc_RefNo, DtpPurcDate.Value.Date, Till_Name, "") = 0 Then
                Throw New Exception("No Master settings for this Transaction")
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData", ex)
            Con.RollBack()
            Con.Close()
            Return False
        Finally
            Con.Close()
        End Try

        ' This runs only after a commit, outside the Try, so the GRN message and the print follow
        ' a successful save only.
        Show_RefNo("Purchase saved. Please note the G.R.N No : ", Purc_RefNo)
        ' PrintBill handles its own errors. A failed print still leaves the save reported as
        ' successful.
        If Config_Var_Print_Purchase_Value = 1 Then PrintBill(Purc_No)
        Return True
    End Function

    ''' <summary>The header from the distributor, the invoice and the totals grid (column 1).</summary>
    Private Function Insert_Purchase_Head(ByVal Purc_No As Long, ByVal Purc_RefNo As Long) As String
        With Purchase_Tran
            .Purc_Head_No = Purc_No
            .Purc_Head_RefNo = Purc_RefNo
            .Purc_Head_BookType = Prop_BookTypeCode
            .Purc_Head_Purchase_Type = Prop_Purchase_Type
            .Purc_Head_Date = DtpPurcDate.Value.Date
            .Purc_Head_Dist_Code = Val(TxtDistCode.Text)
            .Purc_Head_Inv_Dt = DtpInvDate.Value.Date
            .Purc_Head_Inv_no = Trim(TxtInvNo.Text)
            ' Invoice amount and net amount both take the payable total.
            .Purc_Head_Inv_Amt = Val(Dgv_Total.Item(1, FlexInv_PayableAmt).Value)
            .Purc_Head_Net_Amt = Val(Dgv_Total.Item(1, FlexInv_PayableAmt).Value)
            .Purc_Head_Basic_Amt = Val(Dgv_Total.Item(1, FlexInv_BasicAmt).Value)
            .Purc_Head_Item_Disc_Amt = Val(Dgv_Total.Item(1, FlexInv_ItemDiscAmt).Value)
            ' Column 1 of the totals grid is read for every row, including rows hidden in
            ' DesignForm, which then give whatever the calculation left there.
            .Purc_Head_Item_Disc2_Amt = Val(Dgv_Total.Item(1, FlexInv_ItemDisc2_Amt).Value)
            .Purc_Head_Vat_Amt = Val(Dgv_Total.Item(1, FlexInv_TaxAmt).Value)
            .Purc_Head_Cash_Disc1_Perc = Val(Dgv_Total.Item(1, FlexInv_CashDiscPer).Value)
            .Purc_Head_Cash_Disc1_Amt = Val(Dgv_Total.Item(1, FlexInv_CashDiscAmt).Value)
            .Purc_Head_Cash_Disc2_Perc = Val(Dgv_Total.Item(1, FlexInv_CashDisc2_Per).Value)
            .Purc_Head_Cash_Disc2_Amt = Val(Dgv_Total.Item(1, FlexInv_CashDisc2_Amt).Value)
            .Purc_Head_Cess_Perc = Val(Dgv_Total.Item(1, FlexInv_Cess_Per).Value)
            .Purc_Head_Cess_Amt = Val(Dgv_Total.Item(1, FlexInv_Cess_Amt).Value)
            .Purc_Head_AddlCess_Perc = Val(Dgv_Total.Item(1, FlexInv_AddlCess_Perc).Value)
            .Purc_Head_AddlCess_Amt = Val(Dgv_Total.Item(1, FlexInv_AddlCess_Amt).Value)
            .Purc_Head_Freight_Amt = Val(Dgv_Total.Item(1, FlexInv_Freight).Value)
            .Purc_Head_Packing_Amt = Val(Dgv_Total.Item(1, FlexInv_PackingCharge).Value)
            .Purc_Head_Manual_Disc1_Amt = Val(Dgv_Total.Item(1, FlexInv_Manual_Ded1).Value)
            .Purc_Head_Manual_Disc2_Amt = Val(Dgv_Total.Item(1, FlexInv_Manual_Ded2).Value)
            .Purc_Head_Manual_Disc3_Amt = Val(Dgv_Total.Item(1, FlexInv_Manual_Ded3).Value)
            .Purc_Head_Manual_Add1_Amt = Val(Dgv_Total.Item(1, FlexInv_Manual_Add1).Value)
            .Purc_Head_Manual_Add2_Amt = Val(Dgv_Total.Item(1, FlexInv_Manual_Add2).Value)
            .Purc_Head_Manual_Add3_Amt = Val(Dgv_Total.Item(1, FlexInv_Manual_Add3).Value)
            .Purc_Head_Round_Off_Amt = Val(Dgv_Total.Item(1, FlexInv_RoundoffAmt).Value)
            .Purc_Head_Remarks = ""
            .Purc_Head_User_ID = Login_Id
            .Purc_Head_Ctr_Code = Till_Name
            ' The result is an empty string on success. Otherwise it is the message UpdateData
            ' raises.
            Insert_Purchase_Head = .Insert_Purchase_Header(Con)
        End With
    End Function

    ''' <summary>
    ''' The line's stock comes in as a new batch: the item's stock rises by quantity and free
    ''' quantity, the batch header keeps MRP and selling price, the batch detail (the next 'Batch
    ''' Dtl' number) the costs per unit, and a stock ledger row is written. Net cost per unit is
    ''' the calculation's; its tax part is the line's tax over the units.
    ''' </summary>
    Private Function Insert_Batch(ByVal RowCount As Integer, ByVal Purc_No As Long, ByVal Purc_RefNo As Long) As String
        Dim Qty, Free_Qty, Units, Net_Cost, Selling, Sal_Tax_Perc As Double
        With Bp_Item
            Qty = Val(.Item(ModItemGrid_Const.Flex_qty, RowCount).Value)
            Free_Qty = Val(.Item(ModItemGrid_Const.Flex_FreeQty, RowCount).Value)
            ' GetQty_wtih_Free gives the units received on the line. Both the batch header and the
            ' batch detail take it as stock.
            Units = GetQty_wtih_Free(Bp_Item, RowCount)
            Net_Cost = Val(.Item(ModItemGrid_Const.Flex_NetCost, RowCount).Value)
            Selling = Val(.Item(ModItemGrid_Const.Flex_Selling, RowCount).Value)
            Sal_Tax_Perc = Val(.Item(ModItemGrid_Const.Flex_Stax, RowCount).Value)
        End With
        With Batch_Tran
            ' The code starts at 0 and is read back after Find_Batch_Summary_Code, which leaves
            ' the batch header's code in it.
            .Batch_Head_Code = 0
            .Batch_Head_Item_Code = Val(Bp_Item.Item(ModItemGrid_Const.Flex_code, RowCount).Value)
            .Batch_Head_ItemType = Val(Bp_Item.Item(ModItemGrid_Const.Flex_ItemType, RowCount).Value)
            .Batch_Head_Mrp = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Mrp, RowCount).Value)
            .Batch_Head_Selling = Selling
            .Batch_Head_Cur_Stock = Units
            ' A value of 1 marks the stock movement as an increase.
            .Batch_Head_StockPlusMinus = 1
            Insert_Batch = .Find_Batch_Summary_Code(Con)
            ' An error string ends the line at once. UpdateData raises it and rolls back
            ' everything written so far.
            If Insert_Batch <> String.Empty Then Exit Function
            Bp_Item.Item(ModItemGrid_Const.Flex_Batch_Sum_Id, RowCount).Value = .Batch_Head_Code

            ' The number is stored by Set_RefNum only after the detail row is inserted, in the
            ' same transaction.
            .Batch_Dtl_Code = Get_RefNum("Batch Dtl", True)
            .Batch_Dtl_Batch_Code = .Batch_Head_Code
            .Batch_Dtl_Item_Code = .Batch_Head_Item_Code
            .Batch_Dtl_ItemType = Val(Bp_Item.Item(ModItemGrid_Const.Flex_ItemType, RowCount).Value)
            .Batch_Dtl_Recd_Qty = Qty
            .Batch_Dtl_Free_Qty = Free_Qty
            .Batch_Dtl_Cur_Stock = Units
            .Batch_Dtl_Tran_Type = Prop_Voucher_Code
            .Batch_Dtl_Tran_Dt = DtpPurcDate.Value.Date
            .Batch_Dtl_Tran_No = Purc_No
            .Batch_Dtl_Tran_RefNo = Purc_RefNo
            .Batch_Dtl_Tran_Sno = Val(Bp_Item.Item(ModItemGrid_Const.Flex_SNo, RowCount).Value)
            .Batch_Dtl_Pur_Cost = Net_Cost
            ' Tax per unit is the line's tax over the units, to 4 places. For example, a tax of 36
            ' over 12 units gives 3. Zero units divide by 1 to avoid a division by zero.
            .Batch_Dtl_Pur_Tax_Amt = Math.Round(Val(Bp_Item.Item(ModItemGrid_Const.Flex_TaxAmt, RowCount).Value) / IIf(Units = 0, 1, Units), 4)
            ' Taxable cost is net cost minus the tax per unit. With a net cost of 33 and tax of 3,
            ' that gives 30.
            .Batch_Dtl_Pur_Taxable = Net_Cost - .Batch_Dtl_Pur_Tax_Amt
            .Batch_Dtl_Selling = Selling
            ' Tax_IE 0: the selling price is before tax; otherwise the tax is inside it.
            If Val(Bp_Item.Item(ModItemGrid_Const.Flex_TaxIE, RowCount).Value) = 0 Then
                .Batch_Dtl_Sal_Taxable = Selling
                ' Tax is added on top. For example, a selling price of 100 at 5% gives a tax of 5
                ' and a taxable value of 100.
                .Batch_Dtl_Sal_Tax_Amt = Math.Round(Selling * Sal_Tax_Perc / 100, 4)
            Else
                ' Tax is taken out of the price. For example, 105 at 5% gives 105 × 5 / 105 = 5
                ' tax and 100 taxable.
                .Batch_Dtl_Sal_Tax_Amt = Math.Round(Selling * Sal_Tax_Perc / (100 + Sal_Tax_Perc), 4)
                .Batch_Dtl_Sal_Taxable = Selling - .Batch_Dtl_Sal_Tax_Amt
            End If
            .Batch_Dtl_ROI = Val(Bp_Item.Item(ModItemGrid_Const.Flex_ROI, RowCount).Value)
            .Batch_Dtl_Profit = Val(Bp_Item.Item(ModItemGrid_Const.Flex_profit, RowCount).Value)
            .Batch_Dtl_StockPlusMinus = 1
            Insert_Batch = .Insert_Batch_Detail(Con)
            If Insert_Batch <> String.Empty Then Exit Function
            Set_RefNum("Batch Dtl", .Batch_Dtl_Code)
            ' These two values go into the grid for Insert_Purchase_Dtl, which reads them next.
            Bp_Item.Item(ModItemGrid_Const.Flex_Batch_Dtl_Id, RowCount).Value = .Batch_Dtl_Code
            Bp_Item.Item(ModItemGrid_Const.Flex_TaxableCost, RowCount).Value = .Batch_Dtl_Pur_Taxable
        End With
    End Function

    ''' <summary>The line, on the batch detail just written.</summary>
    Private Function Insert_Purchase_Dtl(ByVal RowCount As Integer, ByVal Purc_No As Long) As String
        With Purchase_Tran
            ' Links the line to the batch detail that Insert_Batch has just written.
            .Purc_Dtl_Tran_Id = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Batch_Dtl_Id, RowCount).Value)
            .Purc_Dtl_No = Purc_No
            .Purc_Dtl_Sno = Val(Bp_Item.Item(ModItemGrid_Const.Flex_SNo, RowCount).Value)
            .Purc_Dtl_Item_Code = Val(Bp_Item.Item(ModItemGrid_Const.Flex_code, RowCount).Value)
            ' Billed and received quantities are both the line's Qty.
            .Purc_Dtl_Billed_Qty = Val(Bp_Item.Item(ModItemGrid_Const.Flex_qty, RowCount).Value)
            .Purc_Dtl_Recd_Qty = Val(Bp_Item.Item(ModItemGrid_Const.Flex_qty, RowCount).Value)
            .Purc_Dtl_Free_Qty = Val(Bp_Item.Item(ModItemGrid_Const.Flex_FreeQty, RowCount).Value)
            ' The cost stored is the rate as typed. The taxable cost is the per-unit value
            ' Insert_Batch worked out.
            .Purc_Dtl_Cost = Val(Bp_Item.Item(ModItemGrid_Const.Flex_rate, RowCount).Value)
            .Purc_Dtl_Taxable_Cost = Val(Bp_Item.Item(ModItemGrid_Const.Flex_TaxableCost, RowCount).Value)
            .Purc_Dtl_Selling = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Selling, RowCount).Value)
            .Purc_Dtl_Mrp = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Mrp, RowCount).Value)
            .Purc_Dtl_ROI = Val(Bp_Item.Item(ModItemGrid_Const.Flex_ROI, RowCount).Value)
            .Purc_Dtl_Formula_Id = Val(Bp_Item.Item(ModItemGrid_Const.Flex_FormulaID, RowCount).Value)
            .Purc_Dtl_Prev_Tran_Id = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Prv_TranId, RowCount).Value)
            .Purc_Dtl_Net_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_NetAmount, RowCount).Value)
            .Purc_Dtl_BasicAmt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Amount, RowCount).Value)
            .Purc_Dtl_Item_Disc_Perc = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Item_DisPer1, RowCount).Value)
            .Purc_Dtl_Item_Disc_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Item_DisAmt1, RowCount).Value)
            .Purc_Dtl_Item_Disc2_Perc = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Item_DisPer2, RowCount).Value)
            .Purc_Dtl_Item_Disc2_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Item_DisAmt2, RowCount).Value)
            .Purc_Dtl_Vat_Perc = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Tax, RowCount).Value)
            .Purc_Dtl_Vat_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_TaxAmt, RowCount).Value)
            .Purc_Dtl_Cash_Disc1_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Cash_DisAmt1, RowCount).Value)
            .Purc_Dtl_Cash_Disc2_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_Cash_DisAmt2, RowCount).Value)
            .Purc_Dtl_AddlCess_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_AddlCess_Amt, RowCount).Value)
            .Purc_Dtl_Freight_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_FreightAmt, RowCount).Value)
            .Purc_Dtl_Packing_Amt = Val(Bp_Item.Item(ModItemGrid_Const.Flex_PackingChargeAmt, RowCount).Value)
            Insert_Purchase_Dtl = .Insert_Purchase_Detail(Con)
        End With
    End Function

    ''' <summary>Prints the saved purchase with the layout of PurchasePrint.Ini.</summary>
    Private Sub PrintBill(ByVal Purc_No As Long)
        Try
            With Purchase_PrintCls
                ' The print is keyed on the internal purchase number, not the GRN number shown to
                ' the user.
                .Print_RefNo = Purc_No
                .Print_CompName = InstComp_Name
                .Print_CompAddr1 = InstComp_Address_Print
                .Print_CompAddr = InstComp_Address
                .Print_CompPlace = InstComp_Place
                .Print_CompCity = InstComp_City
                .Print_CompPin = InstComp_Pin
                .Print_CompPhone = InstComp_Phone
                .Print_CompTin = InstComp_Tin
                ' Title, job profile and DOS mode come from the purchase print settings.
                .Print_CompTitle = Purchase_Print_Ini.CompTitle
                .Print_Job_Id = Purchase_Print_Ini.Profile_Id
                .Print_Duplicate = False
                ' Prints directly as an original, not as a duplicate and not as a preview.
                .Print_Preview = False
                .DosMode_Print = Purchase_Print_Ini.Dos_Mode
                .Print_Purchase()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PrintBill", ex)
        End Try
    End Sub

    Private Sub ExitScreen()
        Try
            ' The form is closed, then disposed, so its controls and data objects are released.
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ExitScreen", ex)
        End Try
    End Sub
#End Region

End Class
