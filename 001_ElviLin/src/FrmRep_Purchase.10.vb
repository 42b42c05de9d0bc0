' Builds four purchase reports on this form, each shown in a new Relax_Dll.Bp_Report docked in
' Pan_Rep. Every method builds SQL in the shared Sql field, refills a named table in Con's
' dataset, and wraps that table in a DataView sorted by purchase or order number. It then declares
' the report columns and calls Execute. The first two reports read TmpSqlTable, the Purchase-vs-PO
' report runs a stored procedure before reading Tmp_Purchase_Po_Status, and the PO detail report
' joins the order tables directly. Drill_Down_Report_Query and Drill_Down_Report_Book_Type narrow
' the query when set. The previous MyRep is disposed only when no drill-down query is active, and
' each new report's Drill_Down event is wired to Drill_Down_Report.
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists each purchase line from TmpSqlTable with its batch cost, selling price, MRP, received
    ''' quantity and current stock.
    ''' </summary>
    Private Sub Report_Purc_Inv_Dtl()
        Dim Str_Cond_common As String
        Dim Withtax As String
        Dim DView As New DataView
        Withtax = ""
        Str_Cond_common = ""
        Try
            Sql = "Select Purc_No "
            Sql += ", Purc_ref_No"
            Sql += ", Dist_id"
            Sql += ", Dist_Name"
            Sql += ", Purc_inv_no"
            Sql += ", Purc_inv_dt"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            ' Variant columns are selected only for hypermarket or apparel installs and only for
            ' enabled flags; this test must stay identical to the MyRep.Add block below so every
            ' declared report column exists in the result.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then Sql += ", Var_Brand_Name"
                If Is_Var_Style Then Sql += ", Var_Style_Name"
                If Is_Var_Design Then Sql += ", Var_Design_Code"
                If Is_Var_Colour Then Sql += ", Var_Colour_Name"
                If Is_Var_Size Then Sql += ", Var_Size_Name"
            End If

            Sql += ", Batchdtl_netcost"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"
            Sql += ", Batchdtl_Recd_qty"
            Sql += ", Batchdtl_cur_Stock"
            Sql += " from " & TmpSqlTable
            ' Withtax is the connector for the next condition: it starts as " where " and becomes
            ' " and " once a clause is appended. Example: drill-down "Dist_Code = 5" with book
            ' type 2 yields "... where Dist_Code = 5 and  Purc_Book_Type = 2".
            Withtax = " where "
            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql & " where " & Drill_Down_Report_Query
                Withtax = " and "
            End If
            ' A book type of zero or less adds no filter.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql = Sql & Withtax & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
                Withtax = " and "
            End If
            If Str_Cond_common <> "" Then
                Sql = Sql & Withtax & Str_Cond_common
            End If
            ' Clears any earlier table under this name so the fill that follows holds only this
            ' query's rows.
            Con.Remove_DataTable("Purchase_Purc_inv_Dtl_Report")
            Con.Fill_DataSet(Sql, "Purchase_Purc_inv_Dtl_Report")

            ' No row filter is applied; rows are ordered by Purc_No and only current rows are
            ' included.
            DView = New DataView(Con.Con_DataSet.Tables("Purchase_Purc_inv_Dtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

            ' During a drill-down the existing report is not disposed and stays in Pan_Rep beneath
            ' the new one; otherwise it is released before being replaced.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The literal book-type clause is swapped for the @Book@ placeholder and stored with
            ' the column name and current value. Example: book type 3 turns "Purc_Book_Type = 3"
            ' into "Purc_Book_Type = @Book@"; with book type 0 there is no such clause and the
            ' text is stored unchanged.
            MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = DView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase Invoice Wise Stock Report"

            ' Purc_No is declared with width 0 and the True flag, so it is carried in the view
            ' without taking visible space.
            MyRep.Add("Purc_No", "Purc_No", 0, True)
            MyRep.Add("Purc_ref_No", "Purc No", 70)
            MyRep.Add("Dist_id", "Dist Id", 80)
            MyRep.Add("Dist_Name", "Distributor", 250, , , , , True)
            MyRep.Add("Purc_inv_no", "Invoice No", 70)
            MyRep.Add("Purc_inv_dt", "Invoice Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            ' Mirrors the selection condition above, so the report declares exactly the variant
            ' columns the query returned.
            If (Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel) Then
                If Is_Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100)
                If Is_Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100)
                If Is_Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100)
                If Is_Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100)
                If Is_Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100)
            End If
            MyRep.Add("Batchdtl_netcost", "Cost", 80, , "#0.0000", , "R")
            MyRep.Add("Batch_Selling", "Selling", 80, , "#0.00", , "R")
            MyRep.Add("Batch_Mrp", "MRP", 80, , "#0.00", , "R")
            ' Only the two quantity columns pass "Sum"; the cost and price columns above are
            ' formatted and right-aligned without it.
            MyRep.Add("Batchdtl_Recd_qty", "Received Qty", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Batchdtl_cur_Stock", "Invoice Cur Stock", 150, , "#0.00", "Sum", "R")

            MyRep.Execute()
            MyRep.BringToFront()

            MyRep.Focus()


            ' The handler is added to a freshly created MyRep, so each report object receives it
            ' once.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Purchase_Purc_inv_Dtl_Report", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists purchase lines whose cost, net cost, selling price or MRP differs from the values of
    ''' the batch recorded as the line's previous batch.
    ''' </summary>
    Private Sub Report_CostVarDtl()
        Dim Str_Cond_common As String
        Dim Withtax As String
        Dim DView As New DataView
        Withtax = ""
        Str_Cond_common = ""
        Try
            Sql = "Select "
            Sql += " Purc_No"
            Sql += ", Purc_Date"
            Sql += ", Purc_Ref_No"
            Sql += ", Purc_Sno"
            Sql += ", Purc_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            Sql += ", Purc_Billed_Qty"
            Sql += ", Purc_Recd_Qty"
            ' isnull turns missing previous values into 0, so a line with no previous batch shows
            ' zeros rather than nulls.
            Sql += ", isnull(Prev_Purc_Recd_Qty, 0) Prev_Purc_Recd_Qty"
            Sql += ", Purc_Free_Qty"
            Sql += ", isnull(Prev_Purc_Free_Qty, 0) Prev_Purc_Free_Qty"
            Sql += ", Purc_Cost"
            Sql += ", isnull(Prev_Purc_Cost, 0) Prev_Purc_Cost"
            Sql += ", BatchDtl_NetCost"
            Sql += ", isnull(Prev_BatchDtl_NetCost, 0) Prev_BatchDtl_NetCost"
            Sql += ", Batch_Selling"
            Sql += ", isnull(Prev_Batch_Selling, 0) Prev_Batch_Selling"
            Sql += ", Batch_Mrp"
            Sql += ", isnull(Prev_Batch_Mrp, 0) Prev_Batch_Mrp"
            ' The current rows are aliased cur; the three joins below all hang off
            ' cur.Purc_Prev_BatchDtl_Code.
            Sql += " from " & TmpSqlTable & " cur"
            Sql += " left outer Join ("
            Sql += " Select Purc_BatchDtl_Code"
            Sql += ", Purc_Recd_Qty as Prev_Purc_Recd_Qty"
            Sql += ", Purc_Free_Qty as Prev_Purc_Free_Qty"
            Sql += ", Purc_Cost as Prev_Purc_Cost"
            Sql += ", Purc_Taxable_Cost as Prev_Purc_Taxable_Cost"
            Sql += " from Tran_Purc_Dtl"
            ' Prv supplies the previous purchase line's quantities and cost by matching its
            ' batch-detail code to the current line's previous code.
            Sql += " ) Prv on Prv.Purc_BatchDtl_Code = Cur.Purc_Prev_BatchDtl_Code"
            ' The previous net cost is computed here as taxable cost plus tax amount, and the
            ' previous batch code is carried out for the next join.
            Sql += " left outer join (Select BatchDtl_Code as Prev_BatchDtl_Code, BatchDtl_Batch_Code as Prev_BatchDtl_Batch_Code, BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt as Prev_BatchDtl_NetCost from mast_item_batch_dtl) BatchDtl on Prev_BatchDtl_Code = Cur.Purc_Prev_BatchDtl_Code"
            ' BatchSum uses that carried batch code to fetch the previous batch's MRP and selling
            ' price.
            Sql += " left outer join (Select Batch_Code as Prev_Batch_Code, Batch_Mrp as Prev_Batch_Mrp, Batch_Selling as Prev_Batch_Selling from mast_item_batch) BatchSum on Prev_Batch_Code = Prev_BatchDtl_Batch_Code"
            Sql += " where "
            Sql += " ("
            ' A row is kept when any one of the four values differs. With no previous batch every
            ' previous value is 0, so a current cost of 12.5 gives 12.5 <> 0 and the row is
            ' included.
            Sql += " Purc_Cost <> isnull(Prev_Purc_Cost, 0)"
            Sql += " or Batch_Selling <> isnull(Prev_Batch_Selling, 0)"
            Sql += " or Batch_Mrp <> isnull(Prev_Batch_Mrp, 0)"
            Sql += " or BatchDtl_NetCost <> isnull(Prev_BatchDtl_NetCost, 0)"
            Sql += " )"
            ' The WHERE clause already exists, so every later condition, including the drill-down
            ' one, is joined with " and ".
            Withtax = " and "
            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql & " and " & Drill_Down_Report_Query
            End If
            If Drill_Down_Report_Book_Type > 0 Then
                Sql = Sql & Withtax & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            If Str_Cond_common <> "" Then
                Sql = Sql & Withtax & Str_Cond_common
            End If
            Con.Remove_DataTable("Purchase_CostVarDtl_Report")
            Con.Fill_DataSet(Sql, "Purchase_CostVarDtl_Report")

            DView = New DataView(Con.Con_DataSet.Tables("Purchase_CostVarDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' Same placeholder substitution as in the invoice report, so the stored query holds
            ' @Book@ wherever a book-type filter was applied.
            MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = DView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product wise Cost Variance Detail Report"

            MyRep.Add("Purc_No", "Purc_No", 0, True)
            MyRep.Add("Purc_Date", "Purc Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Purc_Ref_No", "Purc No", 70)
            ' The item code is kept as a zero-width column next to the visible Item Id.
            MyRep.Add("Purc_Item_Code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , , "R")
            MyRep.Add("Prev_Purc_Recd_Qty", "Prev Qty", 100, , , , "R")
            MyRep.Add("Purc_Free_Qty", "Free Qty", 100, , , , "R")
            MyRep.Add("Prev_Purc_Free_Qty", "Prev Free_Qty", 100, , , , "R")
            MyRep.Add("Purc_Cost", "Cost", 80, , "#0.0000", , "R")
            MyRep.Add("Prev_Purc_Cost", "Prev Cost", 80, , "#0.0000", , "R")
            MyRep.Add("BatchDtl_NetCost", "Net Cost", 80, , "#0.0000", , "R")
            MyRep.Add("Prev_BatchDtl_NetCost", "Prev Net_Cost", 80, , "#0.0000", , "R")
            MyRep.Add("Batch_Selling", "Selling", 80, , "#0.00", , "R")
            MyRep.Add("Prev_Batch_Selling", "Prev Selling", 80, , "#0.00", , "R")
            MyRep.Add("Batch_Mrp", "MRP", 80, , "#0.00", , "R")
            MyRep.Add("Prev_Batch_Mrp", "Prev MRP", 80, , "#0.00", , "R")

            MyRep.Execute()
            MyRep.BringToFront()

            MyRep.Focus()


            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_CostVarDtl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compares received purchase quantities with purchase order quantities per item, using rows
    ''' read from Tmp_Purchase_Po_Status.
    ''' </summary>
    Private Sub Report_PurcvsPO()
        Dim Str_Cond_common As String
        Dim Withtax As String
        Dim DView As New DataView
        Withtax = ""
        Str_Cond_common = ""
        Try
            ' The procedure receives the picker dates as quoted MM/dd/yyyy literals, and it runs
            ' before the select on Tmp_Purchase_Po_Status.
            Sql = "Sp_Pruchase_PO_Status '" & Format(DtpFromDt.Value, "MM/dd/yyyy") & "', '" & Format(DtpToDt.Value, "MM/dd/yyyy") & "'"
            Con.Execute(Sql)
            ' Get_Default_Filter is the only filter source here; Drill_Down_Report_Query and the
            ' book type are not added to this query.
            Str_Cond_common = Get_Default_Filter()
            Sql = "Select "
            Sql += " Purc_No"
            Sql += ", Purc_Date"
            Sql += ", Purc_Ref_No"
            Sql += ", Purc_Sno"
            Sql += ", Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            Sql += ", Purc_Recd_Qty"
            Sql += ", PurOrd_Qty"
            Sql += ", PO_Status"
            Sql += ", Dist_Code"
            Sql += ", Dist_Name"
            Sql += ", Purc_Inv_No"
            Sql += ", Purc_Inv_Dt"
            Sql += ", PurOrd_No"
            Sql += ", PurOrd_Ref_No"
            Sql += ", PurOrd_Date"
            Sql += " from Tmp_Purchase_Po_Status"
            ' If the default filter is empty, no WHERE clause is added and every row of the status
            ' table is read.
            Withtax = " where "
            If Str_Cond_common <> "" Then
                Sql = Sql & Withtax & Str_Cond_common
            End If
            Con.Remove_DataTable("Purchase_Vs_PO_Report")
            Con.Fill_DataSet(Sql, "Purchase_Vs_PO_Report")
            DView = New DataView(Con.Con_DataSet.Tables("Purchase_Vs_PO_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' Unlike the first two reports, no Report_Query or book-type settings are passed, so
            ' the report holds only the view.
            MyRep.Report_View = DView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product wise Purchase Vs PO Detail Report"

            MyRep.Add("Purc_No", "Purc_No", 0, True)
            MyRep.Add("Purc_Date", "Purc Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Purc_Ref_No", "Purc No", 70)
            MyRep.Add("Purc_Sno", "Purc_Sno", 0, True)
            MyRep.Add("Item_Code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , , "R")
            MyRep.Add("PurOrd_Qty", "PO Qty", 100, , , , "R")
            ' The columns from here on pass False in the argument where the name columns elsewhere
            ' pass True.
            MyRep.Add("PO_Status", "Status", 120, , , , , False)
            MyRep.Add("Dist_Code", "Dist Code", 0, True)
            MyRep.Add("Dist_Name", "Dist Name", 250, , , , , False)
            MyRep.Add("Purc_Inv_No", "Inv No", 80, , , , , False)
            MyRep.Add("Purc_Inv_Dt", "Inv Date", 80, , "dd/MM/yyyy", , , False)
            MyRep.Add("PurOrd_No", "Po No", 0, True, , , , False)
            MyRep.Add("PurOrd_Ref_No", "Po No", 80, , , , , False)
            MyRep.Add("PurOrd_Date", "Po Date", 80, , "dd/MM/yyyy", , , False)

            MyRep.Execute()
            MyRep.BringToFront()

            MyRep.Focus()


            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_PurcvsPO", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists purchase order lines in the picker date range with distributor, item, ordered quantity
    ''' and MRP.
    ''' </summary>
    Private Sub Report_PoDtl()
        Dim Str_Cond_common As String
        Dim Withtax As String
        Dim DView As New DataView
        Withtax = ""
        Str_Cond_common = ""
        Try
            Str_Cond_common = Get_Default_Filter()
            Sql = "Select "
            Sql += " Head.Purord_no"
            Sql += ", PurOrd_Ref_No"
            Sql += ", PurOrd_Date"
            Sql += ", Dist_id"
            Sql += ", Dist_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            Sql += ", PurOrd_Qty"
            Sql += ", PurOrd_Mrp"

            ' The header-detail join is inner, so only detail rows with a matching header appear;
            ' the remaining joins are outer and keep lines whose distributor or item is absent.
            Sql += " From Tran_PurcOrd_Dtl Dtl With (nolock)"
            Sql += " Inner join Tran_PurcOrd_Head Head With (nolock) on  Head.Purord_no=Dtl.Purord_No"
            Sql += " Left Outer Join Mast_Distributor With (nolock) on Dist_code=PurOrd_dist_code"
            Sql += " Left Outer Join Mast_Item With (nolock) On Item_code=dtl.Purord_Item_code"
            ' The brand, category and manufacturer joins add no selected columns; they make those
            ' tables' columns available to the conditions appended below.
            Sql += " Left Outer Join Mast_Brand with (nolock) on Item_brand=Brand_code"
            Sql += " Left Outer Join Mast_Category_Major with (nolock) On Item_cat_Major=Maj_code"
            Sql += " Left Outer Join Mast_Category_Minor with (nolock) on Item_cat_Minor=Min_code"
            Sql += " Left Outer Join Mast_Category_Inter with (nolock) on Item_cat_Inter=Int_code"
            Sql += " Left Outer Join Mast_Mfr with (nolock) on Item_Mfr=Mfr_code"

            ' Both bounds are inclusive, and the picker values are inserted through implicit
            ' string conversion.
            Sql += " Where Purord_date >='" & DtpFromDt.Value & "' and PurOrd_Date<='" & DtpToDt.Value & "'"
            If Drill_Down_Report_Query <> String.Empty Then
                ' The "Head." prefix qualifies the drill-down's first column to the header table,
                ' so "Purord_no = 10" becomes "Head.Purord_no = 10", which avoids ambiguity with
                ' the detail table's Purord_No.
                Sql = Sql & " And Head." & Drill_Down_Report_Query
            End If
            If Str_Cond_common <> "" Then
                Sql += " And "
                ' The default filter names the purchase distributor column, which this query
                ' lacks; for example "Purc_Dist_Code = 7" becomes "Dist_Code = 7" and matches
                ' Mast_Distributor.
                Sql += Str_Cond_common.ToString.Replace("Purc_Dist_Code", "Dist_Code")
            End If
            Con.Remove_DataTable("Purchase_PoDtl")
            Con.Fill_DataSet(Sql, "Purchase_PoDtl")

            ' The view sorts on PurOrd_No even though the query selects Head.Purord_no, which
            ' returns a column named Purord_no.
            DView = New DataView(Con.Con_DataSet.Tables("Purchase_PoDtl"), "", "PurOrd_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = DView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase Order Detail Report"

            MyRep.Add("PurOrd_No", "Po No", 0, True)
            MyRep.Add("PurOrd_Ref_No", "Po No", 80)
            MyRep.Add("PurOrd_Date", "Po Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Dist_id", "Dist Id", 100)
            MyRep.Add("Dist_Name", "Distributor", 250, , , , , True)
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            MyRep.Add("PurOrd_Qty", "PO Qty", 100, , , , "R")
            MyRep.Add("PurOrd_Mrp", "Item Mrp", 120, , "#0.00", , "R")

            MyRep.Execute()
            MyRep.BringToFront()

            MyRep.Focus()

            ' As in the other reports, the handler is added after Execute to the newly created
            ' report object.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Purchase_PoDtl", ex)
        End Try
    End Sub
End Class
