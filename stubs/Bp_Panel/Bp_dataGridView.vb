' Stand-in for Bp_Panel.Bp_dataGridView (outside library): the item-entry grid, whose cells hold
' text. Setting Transaction_type creates the named columns the program reads for that transaction
' type; each new row raises NewRow, and each change of a cell's text raises ValueChanged with the
' column name in upper case.
Namespace Bp_Panel

    Public Class Bp_dataGridView
        Inherits DataGridView

        Public Event NewRow(ByVal RowIndex As Integer)
        Public Event ValueChanged(ByVal ColNme As String, ByVal RowIndex As Integer, ByVal Value As String)

        ' Columns of the sales grid (transaction type 15), read by the ticket, the total and margin
        ' calculation (including every item column a calc formula can name), the work file and the
        ' stock check.
        Private Shared ReadOnly Sales_Columns() As String = {
            "Sno", "Code", "UD_Id", "Name", "Qty", "FreeQty", "Return_Qty", "Rate", "Selling", "Mrp", "Amount",
            "Rate_Discount", "Rate_Discount_Amt", "Item_Discount_Perc_1", "Item_Discount_Amt_1",
            "Item_Discount_Perc_2", "Item_Discount_Amt_2", "Cash_Discount_Perc_1", "Cash_Discount_Amt_1",
            "Cash_Discount_Perc_2", "Cash_Discount_Amt_2", "Tax_Perc", "Tax_Amt", "TaxSurCharge_Perc",
            "TaxSurCharge_Amt", "Add_Tax_Perc", "Add_Tax_Amt", "ServiceTax", "ServiceTaxAmt", "ServiceCharge",
            "ServiceChargeAmt", "Freight", "Packing_Amt", "Excise_Duty_Perc", "Excise_Duty_Amt", "Educ_Cess_Perc",
            "Educ_Cess_Amt", "Addl_Cess_Perc", "Addl_Cess_Amt", "Exchange_Disc_Amt", "Net_Amt", "NetCost",
            "TaxableCost", "ROI", "Profit", "Sal_Tax_Perc", "Tax_IE", "Formula_Id", "Item_Type", "Allow_Neg_Stock",
            "BatchSumId", "BatchNo", "Pkd_Date", "RefNo", "Mark_Deliv_Qty", "Cust_Offer_Name"}

        ' Columns of the purchase grid (transaction type 16), read by the purchase screen, the total
        ' and margin calculation (every item column a calc formula can name) and the work file: the
        ' entry columns first, in the order they are shown.
        Private Shared ReadOnly Purchase_Columns() As String = {
            "Sno", "UD_Id", "Name", "Qty", "FreeQty", "Rate", "Amount", "Item_Discount_Perc_1", "Item_Discount_Amt_1",
            "Tax_Perc", "Tax_Amt", "Net_Amt", "NetCost", "Mrp", "Selling", "ROI", "Profit",
            "Code", "Return_Qty", "Rate_Discount", "Rate_Discount_Amt", "Item_Discount_Perc_2", "Item_Discount_Amt_2",
            "Cash_Discount_Perc_1", "Cash_Discount_Amt_1", "Cash_Discount_Perc_2", "Cash_Discount_Amt_2",
            "TaxSurCharge_Perc", "TaxSurCharge_Amt", "Add_Tax_Perc", "Add_Tax_Amt", "ServiceTax", "ServiceTaxAmt",
            "ServiceCharge", "ServiceChargeAmt", "Freight", "Packing_Amt", "Excise_Duty_Perc", "Excise_Duty_Amt",
            "Educ_Cess_Perc", "Educ_Cess_Amt", "Addl_Cess_Perc", "Addl_Cess_Amt", "Exchange_Disc_Amt", "TaxableCost",
            "Sal_Tax_Perc", "Tax_IE", "Formula_Id", "Item_Type", "BatchSumId", "BatchDtlId", "PrvBatchDtlId"}

        Private Prop_Transaction_type As Integer
        ' The text last reported for each cell, so a value set again with the same text is not reported.
        Private Reported_Text As New Dictionary(Of DataGridViewCell, String)

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
        End Sub

        Public Property Transaction_type As Integer
            Get
                Return Prop_Transaction_type
            End Get
            Set(ByVal value As Integer)
                Prop_Transaction_type = value
                Rows.Clear()
                Columns.Clear()
                Dim Col_Names() As String = {}
                If value = 15 Then Col_Names = Sales_Columns
                If value = 16 Then Col_Names = Purchase_Columns
                For Each Col_Name As String In Col_Names
                    Columns.Add(New DataGridViewTextBoxColumn With {.Name = Col_Name, .HeaderText = Col_Name, .CellTemplate = New Text_Cell})
                Next
            End Set
        End Property

        ''' <summary>-1 when the grid has no such column.</summary>
        Public Function Get_Column_Index(ByVal Column_Name As String) As Integer
            If Not Columns.Contains(Column_Name) Then Return -1
            Return Columns(Column_Name).Index
        End Function

        Protected Overrides Sub OnRowsAdded(ByVal e As DataGridViewRowsAddedEventArgs)
            MyBase.OnRowsAdded(e)
            For Row As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
                RaiseEvent NewRow(Row)
            Next
        End Sub

        Protected Overrides Sub OnRowsRemoved(ByVal e As DataGridViewRowsRemovedEventArgs)
            MyBase.OnRowsRemoved(e)
            If RowCount = 0 Then Reported_Text.Clear()
        End Sub

        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
            Dim Cell As DataGridViewCell = Item(e.ColumnIndex, e.RowIndex)
            Dim Old_Text As String = ""
            Dim New_Text As String = Cell.Value & ""
            Reported_Text.TryGetValue(Cell, Old_Text)
            If New_Text = Old_Text Then Exit Sub
            Reported_Text(Cell) = New_Text
            RaiseEvent ValueChanged(Columns(e.ColumnIndex).Name.ToUpper, e.RowIndex, New_Text)
        End Sub

        ''' <summary>A cell keeps any value set into it as its text (a date or number as VB writes it).</summary>
        Private Class Text_Cell
            Inherits DataGridViewTextBoxCell

            Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
                If value IsNot Nothing Then value = value & ""
                Return MyBase.SetValue(rowIndex, value)
            End Function
        End Class
    End Class

End Namespace
