Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the product-wise stock transfer out summary from TmpSqlTable. It totals quantity and
    ''' net amount per branch and item, loads the result into the shared dataset and shows it in a
    ''' new Bp_Report docked in Pan_Rep. It also wires up drill-down so that picking an item opens
    ''' the detail report.
    ''' </summary>
    Private Sub Report_StoProdSum()
        Dim ViewRepo As New DataView
        Try
            Sql = "Select "
            Sql += " Sto_Branch_Code, Branch_Id, Branch_Name"
            Sql += ", Sto_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' Sto_Qty and Sto_Net_Amt are the only aggregated columns; every other selected column
            ' has to appear again in the Group by list below, or SQL Server rejects the query.
            Sql += ", Sum(Sto_Qty) as Sto_Qty"
            Sql += ", Sum(Sto_Net_Amt) as Sto_Net_Amt"
            Sql += " from " & TmpSqlTable
            ' Drill_Down_Report_Query is empty for a top-level run, so all rows are summarised;
            ' when it is set, its text is used as the whole where clause, unquoted and unchanged.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql += " where " & Drill_Down_Report_Query
            End If
            ' The grouping list mirrors the non-aggregated select list exactly. Adding a column to
            ' one without the other breaks the query.
            Sql += " Group by "
            Sql += " Sto_Branch_Code, Branch_Id, Branch_Name"
            Sql += ", Sto_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            ' Drops the table left by the previous run under the same name before filling it
            ' again, so the view below binds to the fresh result.
            Con.Remove_DataTable("Sto_ProdSum_Report")
            Con.Fill_DataSet(Sql, "Sto_ProdSum_Report")
            ' An empty row filter keeps all rows. The sort groups rows by branch code and then
            ' orders items by name within each branch.
            ViewRepo = New DataView(Con.Con_DataSet.Tables("Sto_ProdSum_Report"), "", "Sto_Branch_Code, Item_Name", DataViewRowState.CurrentRows)
            ' The old report control is disposed only on a top-level run. During a drill-down it
            ' is left in place and the new control is created and brought in front of it. VB's And
            ' evaluates both sides, which is harmless here.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = ViewRepo
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Stock Transfer Out Summary"
            ' The filter template, the parameter column and the report type are handed to the
            ' control together. The template has the same column = 'value' shape that
            ' Report_StoProdDtl appends after its where keyword.
            MyRep.Report_Drill_Down_Query = "Sto_Item_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Sto_Item_Code"
            MyRep.Report_Drill_Down_Report_Type = "StoProdDetail"
            MyRep.Add("Branch_Id", "Branch Id", 100)
            ' Sto_Item_Code gets zero width with the fourth argument True. It still has to be
            ' added because it is the drill-down parameter column named above.
            MyRep.Add("Sto_Item_Code", "ItemCode", 0, True, , , "L")
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            ' The two "Sum" columns are the report's totals. Both are right-aligned, and the
            ' amount is formatted to two decimals.
            MyRep.Add("Sto_Qty", "Qty", 100, , , "Sum", "R")
            MyRep.Add("Sto_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the control just created, so each new report instance
            ' carries its own single subscription.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Any failure in building the query, filling the table or setting up the control ends
            ' here. It is reported under this method's name and not rethrown.
            ShowErrorMsg(Me.Name, "Report_StoProdSum", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the individual stock transfer out lines from TmpSqlTable with no grouping. It is the
    ''' target of the summary's "StoProdDetail" drill-down, when the item filter arrives through
    ''' Drill_Down_Report_Query.
    ''' </summary>
    Private Sub Report_StoProdDtl()
        Dim ViewRepo As New DataView
        Try
            Sql = "Select "
            Sql += " Sto_Branch_Code, Branch_Id, Branch_Name"
            Sql += ", Sto_No"
            Sql += ", Sto_Date"
            Sql += ", Sto_Ref_No"
            Sql += ", Sto_Sno"
            Sql += ", Sto_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            ' Variant columns are selected only for HyperMarket or Apparel installs, and then one
            ' by one per Is_Var flag. The same conditions are repeated where the report columns
            ' are added, and both places must stay in step or the report names a column the table
            ' lacks.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then Sql += ", Var_Brand_Name"
                If Is_Var_Style Then Sql += ", Var_Style_Name"
                If Is_Var_Design Then Sql += ", Var_Design_Code"
                If Is_Var_Colour Then Sql += ", Var_Colour_Name"
                If Is_Var_Size Then Sql += ", Var_Size_Name"
            End If

            Sql += ", Sto_Qty"
            Sql += ", Sto_Cost"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"

            Sql += ", Sto_Taxable_Cost"
            Sql += ", Sto_Net_Amt"
            Sql += ", Batch_Cust_Off"
            Sql += " from " & TmpSqlTable
            ' On drill-down this appends the filter passed from the summary, for example
            ' Sto_Item_Code = '<code>', limiting the rows to one item.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql += " where " & Drill_Down_Report_Query
            End If
            Con.Remove_DataTable("Sto_ProdDtl_Report")
            Con.Fill_DataSet(Sql, "Sto_ProdDtl_Report")
            ' Rows are ordered by the internal Sto_No, which is hidden below, while the visible
            ' transfer number comes from Sto_Ref_No.
            ViewRepo = New DataView(Con.Con_DataSet.Tables("Sto_ProdDtl_Report"), "", "Sto_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = ViewRepo
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Stock transfer out Product wise Detail Report"
            MyRep.Add("Branch_Id", "Branch Id", 100)
            MyRep.Add("Sto_No", "Sto_No", 0, True)
            ' Dates display day-first, as dd/MM/yyyy.
            MyRep.Add("Sto_Date", "Sto Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Sto_Ref_No", "Sto No", 70)
            MyRep.Add("Sto_Item_Code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100)
                If Is_Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100)
                If Is_Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100)
                If Is_Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100)
                If Is_Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100)
            End If

            MyRep.Add("Sto_Qty", "Qty", 100, , , "Sum", "R")
            ' Cost keeps four decimals, while prices and amounts use two.
            MyRep.Add("Sto_Cost", "Cost", 80, , "#0.0000", , "R")
            MyRep.Add("Batch_Selling", "Selling", 80, , "#0.00", , "R")
            MyRep.Add("Batch_Mrp", "MRP", 80, , "#0.00", , "R")
            MyRep.Add("Sto_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
            ' Sto_Taxable_Cost is selected above but not added as a report column, so it is loaded
            ' but not displayed.
            MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, , , , "R")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_StoProdDtl", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the stored procedure Sp_SaleFrequency_Prod for the date picked in DtpFromDt and shows
    ''' its per-item sales frequency columns. There is no free-text SQL and no
    ''' Drill_Down_Report_Query filter.
    ''' </summary>
    Private Sub Report_SalFreProdSum()
        Dim ViewRepo As New DataView

        Try
            Sql = "Sp_SaleFrequency_Prod"
            Con.Remove_DataTable("SalFre_ProdDtl_Report")
            ' The date goes in month-first as MM/dd/yyyy text under the "date" type. A picker
            ' value of 7 on day and 3 on month is therefore sent as 03/07/yyyy, not day-first.
            Con.Fill_DataSet_Sp(Sql, "SalFre_ProdDtl_Report", "@Freq_Date", "date", Format(DtpFromDt.Value, "MM/dd/yyyy"))

            ' Empty filter and empty sort leave the rows in the order the procedure returns them.
            ViewRepo = New DataView(Con.Con_DataSet.Tables("SalFre_ProdDtl_Report"), "", "", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = ViewRepo
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product wise Sales Frequency Report"

            ' bill_item_code, Total_Sales_Days and Exp_Last_Sales_Date are zero-width with the
            ' fourth argument True. The procedure must still return them, along with every other
            ' named column.
            MyRep.Add("bill_item_code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 100)
            MyRep.Add("Item_Name", "Item Name", 350, , , , , True)
            MyRep.Add("Total_Sales_Days", "Total Sales Days", 0, True, , , "R")
            ' Frequency and days-since-last-sale are centre-aligned ("C"), unlike the
            ' right-aligned numbers elsewhere.
            MyRep.Add("Freq_Days", "Frequency Days", 100, , , , "C")
            MyRep.Add("Days_from_Last_Sales", "Days from Last Sales", 100, , , , "C")
            MyRep.Add("Last_Sales_Date", "Last Sales Date", 100, , "dd/MM/yyyy")
            MyRep.Add("Exp_Last_Sales_Date", "Expected Sales Date", 0, True, "dd/MM/yyyy")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SalFreProdSum", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists audit entries for purchase entries from TmpSqlTable in the Elvilin_Audit database, one
    ''' row per distinct audit header. Drill-down on AudNo opens the detailed audit report.
    ''' </summary>
    Private Sub Report_Aud_PurcSum()
        Dim ViewRepo As New DataView

        Try
            ' Distinct collapses rows that repeat the same header values, such as several item
            ' lines under one audit number, into a single summary row.
            Sql = "Select Distinct AudNo"
            Sql += " ,Aud_Tran_No"
            Sql += " ,Aud_Date"
            Sql += " ,Aud_Tran_Id"
            Sql += " ,Aud_Tran_Action"
            Sql += " ,Aud_Party_Name "
            Sql += " ,Aud_Net_Amt"
            Sql += " ,Aud_Ctr_Code"
            Sql += " ,Aud_Login"
            ' The two dots address the table in the Elvilin_Audit database under its default
            ' schema. This query ignores Drill_Down_Report_Query and always shows every purchase
            ' audit.
            Sql += " From Elvilin_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Purchase Entry'"
            Con.Remove_DataTable("Aud_Purc_Summary")
            Con.Fill_DataSet(Sql, "Aud_Purc_Summary")
            ViewRepo = New DataView(Con.Con_DataSet.Tables("Aud_Purc_Summary"), "", "", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = ViewRepo
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase Audit Summary"
            ' The filter template has no where keyword, because Report_Aud_PurcDtl already has a
            ' Where and joins this text with " And ".
            MyRep.Report_Drill_Down_Query = "AudNo= '{0}'"
            MyRep.Report_Drill_Down_Param = "AudNo"
            MyRep.Report_Drill_Down_Report_Type = "PurcAuditDtl"

            MyRep.Add("AudNo", "AudNo", 0, True)
            MyRep.Add("Aud_Tran_No", "Grn No", 100)
            ' The eighth argument is True here for Aud_Date, as it is for Item_Name in the other
            ' reports.
            MyRep.Add("Aud_Date", "Audit Date", 100, , "dd/MM/yyyy", , , True)
            MyRep.Add("Aud_Tran_Id", "Tran Id", 0, , , , "R")
            MyRep.Add("Aud_Tran_Action", "Action Type", 100)
            MyRep.Add("Aud_Party_Name", "Party Name", 350)
            MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100, , , , "R")
            MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100)
            MyRep.Add("Aud_Login", "User", 100)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_Aud_PurcSum", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shows each audited purchase line joined to its item master record. Every changed field is
    ''' listed as a current value next to its Old_ value, so edits can be compared side by side.
    ''' </summary>
    Private Sub Report_Aud_PurcDtl()
        Dim ViewRepo As New DataView
        Try
            Sql = "Select AudNo"
            Sql += ",Aud_Tran_No"
            Sql += ",Aud_Tran_Id"
            Sql += ",Aud_Tran_Action"
            Sql += ",Aud_Action"
            Sql += ",Item_Id"
            Sql += ",Item_Name"
            Sql += ",Aud_Qty"
            Sql += ",Aud_Old_Qty"
            Sql += ",Aud_Void_Qty"
            Sql += ",Aud_Old_Void_Qty"
            Sql += ",Aud_Free_Qty"
            Sql += ",Aud_Old_Free_Qty "
            Sql += ",Aud_Cost"
            Sql += ",Aud_Old_Cost"
            Sql += ",Aud_Selling"
            Sql += ",Aud_Old_Selling "
            Sql += ",Aud_Mrp"
            Sql += ",Aud_Old_Mrp"
            Sql += ",Aud_Basic_Amt"
            Sql += ",Aud_Old_Basic_Amt "
            Sql += ",Aud_Item_Disc_Perc"
            Sql += ",Aud_Old_Item_Disc_Perc"
            Sql += ",Dtl_Aud_Item_Disc_Amt"
            Sql += ",Aud_Old_Item_Disc_Amt "
            Sql += ",Dtl_Aud_Item_Disc2_Perc"
            Sql += ",Aud_Old_Item_Disc2_Perc"
            Sql += ",Dtl_Aud_Item_Disc2_Amt "
            Sql += ",Aud_Old_Item_Disc2_Amt "
            Sql += ",Dtl_Aud_Vat_Perc"
            Sql += ",Aud_Old_Vat_Perc"
            Sql += ",Dtl_Aud_Vat_Amt"
            Sql += ",Aud_Old_Vat_Amt "
            Sql += ",Dtl_Aud_Cash_Disc1_Amt"
            Sql += ",Aud_Old_Cash_Disc1_Amt "
            Sql += ",Dtl_Aud_Cash_Disc2_Amt"
            Sql += ",Aud_Old_Cash_Disc2_Amt"
            Sql += ",Dtl_Aud_Exchange_Amt"
            Sql += ",Aud_Old_Exchange_Amt"
            Sql += ",Dtl_Aud_Freight_Amt"
            Sql += ",Aud_Old_Freight_Amt "
            Sql += ",Dtl_Aud_Packing_Amt"
            Sql += ",Aud_Old_Packing_Amt"
            Sql += ",Dtl_Aud_Net_Amt"
            Sql += ",Aud_Old_Net_Amt "
            Sql += ",Aud_Ctr_Code"
            Sql += ",Aud_Login"
            ' The trailing empty string adds nothing to the text.
            Sql += " From Elvilin_Audit.." & TmpSqlTable & ""
            ' The inner join drops audit lines whose Aud_Item_code has no Mast_Item row. With
            ' (nolock) reads the item table without shared locks, so uncommitted item changes can
            ' show up.
            Sql += " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
            Sql += " Where Aud_Tran_Name='Purchase Entry'"
            ' The drill-down filter, such as AudNo= '<no>' from the summary, is joined with And,
            ' because the purchase-entry Where is always present.
            If Drill_Down_Report_Query <> String.Empty Then Sql += " And " & Drill_Down_Report_Query
            Con.Remove_DataTable("Aud_Purc_Detail")
            Con.Fill_DataSet(Sql, "Aud_Purc_Detail")
            ViewRepo = New DataView(Con.Con_DataSet.Tables("Aud_Purc_Detail"), "", "", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = ViewRepo
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase Audit Detailed"

            ' Columns are added in current/old pairs matching the select list. Void quantities and
            ' exchange amounts are zero-width with the fourth argument True, while the rest are
            ' right-aligned with two decimals.
            MyRep.Add("AudNo", "AudNo", 0, True)
            MyRep.Add("Aud_Tran_No", "Grn No", 100)
            MyRep.Add("Aud_Tran_Id", "Tran Id", 100)
            MyRep.Add("Aud_Tran_Action", "Action Type", 100)
            MyRep.Add("Aud_Action", "Action", 100)
            MyRep.Add("Item_Id", "Item Id", 100)
            MyRep.Add("Item_Name", "Item Name", 250)
            MyRep.Add("Aud_Qty", "Qty", 100, , , , "R")
            MyRep.Add("Aud_Old_Qty", "Old Qty", 100, , , , "R")
            MyRep.Add("Aud_Void_Qty", "Void", 0, True, , , "R")
            MyRep.Add("Aud_Old_Void_Qty", "Old void", 0, True, , , "R")
            MyRep.Add("Aud_Free_Qty", "Free Qty", 100, , , , "R")
            MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100, , , , "R")
            MyRep.Add("Aud_Cost", "Cost", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Cost", "Old Cost", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Selling", "Selling", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Selling", "Old Selling", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Mrp", "Mrp", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Basic_Amt", "Basic Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Item_Disc2_Perc", "Scheme Disc%", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc2_Perc", "Old Scheme Disc% Perc", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Item_Disc2_Amt", "Scheme Disc Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc2_Amt", "Old Scheme Disc Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Cash_Disc1_Amt", "Cash Disc1 Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Cash_Disc1_Amt", "Old Cash Disc1 Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Cash_Disc2_Amt", "Cash Disc2 Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Cash_Disc2_Amt", "Old Cash Disc2 Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Exchange_Amt", "Exchange Amt", 0, True, "#0.00", , "R")
            MyRep.Add("Aud_Old_Exchange_Amt", "old Exchange Amt", 0, True, "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Freight_Amt", "Freight Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Freight_Amt", "Old Freight Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Packing_Amt", "Packing Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Packing_Amt", "Old Packing Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100)
            MyRep.Add("Aud_Login", "User", 100)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Errors are reported under this method's name, and the form stays as it was before
            ' the failing step.
            ShowErrorMsg(Me.Name, "Report_Aud_PurcDtl", ex)
        End Try
    End Sub


End Class
