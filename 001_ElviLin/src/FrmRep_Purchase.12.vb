' Builds the stock transfer in and out reports for the purchase report form, each from a query
' over the working table named by TmpSqlTable. Every Report_ method follows the same path: it
' writes a SELECT into the shared Sql field, optionally adds the Drill_Down_Report_Query filter,
' and fills a named table in Con's dataset. It then wraps that table in a sorted DataView and
' hosts it in a new Bp_Report placed in Pan_Rep. The summary reports set drill-down settings that
' name the next report type, giving these chains: StoMonSum to StoDailySum to StoDetail,
' StiDailySum to StiDetail, and StiProdSum to StiProdDetail. Row clicks are routed to
' Drill_Down_Report through the Drill_Down event.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports Relax_Dll

Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

#Region "Data Variable"

#End Region


#Region "Report"

    ''' <summary>
    ''' Totals Sti_Net_Amt for each Sti_Date. With an empty drill-down filter, every date in the
    ''' working table gets one row. Otherwise only the dates that match the filter are totalled.
    ''' </summary>
    Private Sub Report_StiDailySum()
        Dim Table As New DataView

        Try
            Sql = "Select"
            Sql = Sql & " Sti_Date, Sum(Sti_Net_Amt) as Sti_Net_Amt"

            Sql = Sql & " from " & TmpSqlTable

            ' The filter text is appended as-is after " where ", so it must already be a complete
            ' SQL condition. It must also come before the Group by clause that follows.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql + " where " + Drill_Down_Report_Query
            End If

            Sql = Sql & " Group by Sti_Date"

            ' Drops any earlier table of this name from the shared dataset before refilling it, so
            ' the same name can be reused each time the report runs.
            Con.Remove_DataTable("Sti_DailySum_Report")
            Con.Fill_DataSet(Sql, "Sti_DailySum_Report")

            ' The empty row filter keeps every row, and the sort puts the days in date order for
            ' the grid and the graph.
            Table = New DataView(Con.Con_DataSet.Tables("Sti_DailySum_Report"), "", "Sti_Date", DataViewRowState.CurrentRows)

            ' The old report is disposed only on a top-level run. When a drill-down filter is set,
            ' the earlier report stays in Pan_Rep, and the new one is created over it and brought
            ' to the front.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Table
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Stock Transfer In Daily Summary"
            ' Sets which field the report's graph is based on, here one point per day.
            MyRep.Report_Graph_Field = "Sti_Date"

            ' For a clicked row, the value of the parameter field goes into {0}. That gives a
            ' condition such as Sti_Date = '<clicked date>', which the detail report then uses as
            ' its where clause.
            MyRep.Report_Drill_Down_Query = "Sti_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Sti_Date"
            MyRep.Report_Drill_Down_Report_Type = "StiDetail"

            ' The date column uses the dd/MM/yyyy format, and the amount column carries a Sum
            ' aggregate for the report total.
            MyRep.Add("Sti_Date", "Date", 110, , "dd/MM/yyyy", , "L", True)
            MyRep.Add("Sti_Net_Amt", "Sti Amount", 100, , "#0.00", "Sum", "R", , True)

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to each newly created report instance, because the previous
            ' instance is replaced on every run.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure while building the query, filling or drawing is passed to ShowErrorMsg
            ' with the form and method names. In that case MyRep may already have been replaced or
            ' left as it was, depending on where the failure occurred.
            ShowErrorMsg(Me.Name, "Report_StiDailySum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists each transfer-in record with its branch, the linked transfer-out reference, date and
    ''' amount, and the user and counter. No grouping is done here, so one row appears per row of
    ''' the working table that passes the filter.
    ''' </summary>
    Private Sub Report_StiDetail()
        Dim Table As New DataView

        Try
            Sql = "Select"
            Sql = Sql & " Sti_No, Sti_Ref_No, Sti_Date"
            Sql = Sql & ", Sti_Branch_Code, Branch_Id, Branch_Name"
            Sql = Sql & ", STI_Sto_Dt, STI_Sto_no, STI_Sto_Amt"
            Sql = Sql & ", Sti_Net_Amt"
            Sql = Sql & ", User_Id, Ctr_Code"

            Sql = Sql & " from " & TmpSqlTable

            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql + " where " + Drill_Down_Report_Query
            End If

            Con.Remove_DataTable("Sti_Dtl_Report")
            Con.Fill_DataSet(Sql, "Sti_Dtl_Report")

            ' Sorting by Sti_No keeps the records in transfer-number order, whatever order the
            ' query returns them in.
            Table = New DataView(Con.Con_DataSet.Tables("Sti_Dtl_Report"), "", "Sti_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Table
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Stock Transfer In Detail Report"

            ' Sti_No is added with zero width, so it stays part of the report's columns without
            ' taking up visible space.
            MyRep.Add("Sti_No", "Sti Number", 0, True, , , "")
            MyRep.Add("Sti_Ref_No", "Sti No", 70, , , , "L")
            MyRep.Add("Sti_Date", "Sti Date", 80, , "dd/MM/yyyy", , "L", True)
            MyRep.Add("Branch_Id", "Branch Id", 70, , , , "L")
            MyRep.Add("Branch_Name", "Branch Name", 250, , , , "L")
            MyRep.Add("STI_Sto_Dt", "Sto Date", 80, , "dd/MM/yyyy", , "L")
            MyRep.Add("STI_Sto_no", "Sto No", 80, , , , "L")
            MyRep.Add("STI_Sto_Amt", "Sto Amount", 100, , "#0.00", , "R")
            MyRep.Add("Sti_Net_Amt", "Sti Amount", 100, , "#0.00", "Sum", "R")

            MyRep.Add("User_Id", "User", 70, , , , "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, , , , "L")

            ' Sti_Branch_Code is carried in the same way at zero width and is not shown.
            MyRep.Add("Sti_Branch_Code", "Branch_Code", 0, True)

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_StiDetail", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Totals Sto_Net_Amt per calendar month. The month and year numbers are returned as separate
    ''' columns so that a clicked row can be turned into a month filter.
    ''' </summary>
    Private Sub Report_StoMonSum()
        Dim Table As New DataView

        Try
            Sql = "Select"
            ' min(Sto_Date) gives one real date inside each month. That date is shown with the
            ' MMMM yyyy format and used as the sort key, so the months appear in calendar order.
            Sql = Sql & " month(Sto_Date) as month_Sto_Date, year(Sto_Date) as year_Sto_Date, min(Sto_Date) Sto_Date, Sum(Sto_Net_Amt) as Sto_Net_Amt"

            Sql = Sql & " from " & TmpSqlTable

            ' Unlike the other reports, this query adds no where clause, so the whole working
            ' table is summarised. Drill_Down_Report_Query only decides below whether the old
            ' report is disposed.
            Sql = Sql & " Group by month(Sto_Date), year(Sto_Date)"

            Con.Remove_DataTable("Sto_MonSum_Report")
            Con.Fill_DataSet(Sql, "Sto_MonSum_Report")

            ' The view is sorted by the per-month minimum date rather than by the month number, so
            ' months from different years do not interleave.
            Table = New DataView(Con.Con_DataSet.Tables("Sto_MonSum_Report"), "", "Sto_Date", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Table

            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Stock Trnsfer Out Monthly Summary"
            MyRep.Report_Graph_Field = "Sto_Date"

            ' The two placeholders follow the order of the two fields listed in
            ' Report_Drill_Down_Param. For a row with month_Sto_Date 3, the condition starts with
            ' month(Sto_Date) = 3 and is followed by the matching year. The condition is unquoted
            ' because both values are numbers.
            MyRep.Report_Drill_Down_Query = "month(Sto_Date) = {0} and year(Sto_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "month_Sto_Date, year_Sto_Date"
            MyRep.Report_Drill_Down_Report_Type = "StoDailySum"

            ' The month and year columns have no width given, but they are still added so that
            ' their values are available as drill-down parameters.
            MyRep.Add("month_Sto_Date", "Month", , True, , , , True)
            MyRep.Add("year_Sto_Date", "Year", , True, , , , True)

            MyRep.Add("Sto_Date", "Date", 110, , "MMMM yyyy", , "L", True)
            MyRep.Add("Sto_Net_Amt", "Sto Amount", 100, , "#0.00", "Sum", "R", , True)

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_StoMonSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Totals Sto_Net_Amt per Sto_Date. Reached from the monthly summary, its where clause is the
    ''' month and year condition, so it lists only the days of that month.
    ''' </summary>
    Private Sub Report_StoDailySum()
        Dim Table As New DataView

        Try
            Sql = "Select"
            Sql = Sql & " Sto_Date, Sum(Sto_Net_Amt) as Sto_Net_Amt"

            Sql = Sql & " from " & TmpSqlTable

            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql + " where " + Drill_Down_Report_Query
            End If

            Sql = Sql & " Group by Sto_Date"

            Con.Remove_DataTable("Sto_DailySum_Report")
            Con.Fill_DataSet(Sql, "Sto_DailySum_Report")

            Table = New DataView(Con.Con_DataSet.Tables("Sto_DailySum_Report"), "", "Sto_Date", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Table
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Stock Transfer Out Daily Summary"
            MyRep.Report_Graph_Field = "Sto_Date"

            ' A clicked day becomes Sto_Date = '<that date>', which is then used to filter the
            ' transfer-out detail.
            MyRep.Report_Drill_Down_Query = "Sto_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Sto_Date"
            MyRep.Report_Drill_Down_Report_Type = "StoDetail"

            MyRep.Add("Sto_Date", "Date", 110, , "dd/MM/yyyy", , "L", True)
            MyRep.Add("Sto_Net_Amt", "Sto Amount", 100, , "#0.00", "Sum", "R", , True)

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_StoDailySum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists each transfer-out record with its branch, amount, user and counter, one row per row of
    ''' the working table that passes the filter.
    ''' </summary>
    Private Sub Report_StoDetail()
        Dim Table As New DataView

        Try
            Sql = "Select"
            Sql = Sql & " Sto_No, Sto_Ref_No, Sto_Date"
            Sql = Sql & ", Sto_Branch_Code, Branch_Id, Branch_Name"
            Sql = Sql & ", Sto_Net_Amt"
            Sql = Sql & ", User_Id, Ctr_Code"

            Sql = Sql & " from " & TmpSqlTable

            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql + " where " + Drill_Down_Report_Query
            End If

            Con.Remove_DataTable("Sto_Dtl_Report")
            Con.Fill_DataSet(Sql, "Sto_Dtl_Report")

            ' Sorted by transfer number, like the transfer-in detail.
            Table = New DataView(Con.Con_DataSet.Tables("Sto_Dtl_Report"), "", "Sto_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Table
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Stock Transfer Out Detail Report"

            MyRep.Add("Sto_No", "Sto Number", 0, True, , , "")
            MyRep.Add("Sto_Ref_No", "Sto No", 70, , , , "L")
            MyRep.Add("Sto_Date", "Sto Date", 80, , "dd/MM/yyyy", , "L", True)
            MyRep.Add("Branch_Id", "Branch Id", 70, , , , "L")
            MyRep.Add("Branch_Name", "Branch Name", 250, , , , "L")
            MyRep.Add("Sto_Net_Amt", "Sto Amount", 100, , "#0.00", "Sum", "R")

            MyRep.Add("User_Id", "User", 70, , , , "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, , , , "L")

            MyRep.Add("Sto_Branch_Code", "Branch_Code", 0, True)

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_StoDetail", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Totals quantity and amount per branch and item. Every non-aggregated column in the select
    ''' list is repeated in the Group by, as SQL requires, so the two lists must be kept the same.
    ''' </summary>
    Private Sub Report_StiProdSum()
        Dim Table As New DataView

        Try
            Sql = "Select "

            Sql = Sql & " Sti_Branch_Code, Branch_Id, Branch_Name"
            Sql = Sql & ", Sti_Item_Code"
            Sql = Sql & ", Item_Id"
            Sql = Sql & ", Item_Name"

            Sql = Sql & ", Sum(Sti_Qty) as Sti_Qty"

            Sql = Sql & ", Sum(Sti_Net_Amt) as Sti_Net_Amt"

            Sql = Sql & " from " & TmpSqlTable

            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql + " where " + Drill_Down_Report_Query
            End If

            ' This Group by list must match the branch and item columns selected above. If a
            ' column is added to one list and not the other, the query fails.
            Sql = Sql & " Group by "

            Sql = Sql & " Sti_Branch_Code, Branch_Id, Branch_Name"
            Sql = Sql & ", Sti_Item_Code"
            Sql = Sql & ", Item_Id"
            Sql = Sql & ", Item_Name"

            Con.Remove_DataTable("Sti_ProdSum_Report")
            Con.Fill_DataSet(Sql, "Sti_ProdSum_Report")

            ' Rows are ordered by branch first, then alphabetically by item name within each
            ' branch.
            Table = New DataView(Con.Con_DataSet.Tables("Sti_ProdSum_Report"), "", "Sti_Branch_Code, Item_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Table
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Stock Transfer In Summary"

            ' The drill-down key is the item code alone, so the detail report receives every row
            ' for that item that is in the working table.
            MyRep.Report_Drill_Down_Query = "Sti_Item_Code = '{0}'"              'Drill Condition
            MyRep.Report_Drill_Down_Param = "Sti_Item_Code"                  'Primary Field
            MyRep.Report_Drill_Down_Report_Type = "StiProdDetail"                  'Drill Report

            MyRep.Add("Branch_Id", "Branch Id", 100, , , , "L")
            ' Sti_Item_Code is kept at zero width, but it is the field whose value fills {0} in
            ' the drill-down condition.
            MyRep.Add("Sti_Item_Code", "ItemCode", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
            MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

            MyRep.Add("Sti_Qty", "Qty", 100, , , "Sum", "R")

            MyRep.Add("Sti_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_StiProdSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists transfer-in lines at item level with cost, selling price, MRP and the customer offer.
    ''' The variant columns depend on the installed business type and the Is_Var_ settings.
    ''' </summary>
    Private Sub Report_StiProdDtl()
        Dim Table As New DataView

        Try
            Sql = "Select "
            Sql = Sql & " Sti_Branch_Code, Branch_Id, Branch_Name"
            Sql = Sql & ", Sti_No"
            Sql = Sql & ", Sti_Date"
            Sql = Sql & ", Sti_Ref_No"
            Sql = Sql & ", Sti_Sno"
            Sql = Sql & ", Sti_Item_Code"
            Sql = Sql & ", Item_Id"
            Sql = Sql & ", Item_Name"

            ' The variant columns are selected only for the HyperMarket and Apparel business
            ' types, and only those whose Is_Var_ flag is True.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand = True Then Sql = Sql & ", Var_Brand_Name"
                If Is_Var_Style = True Then Sql = Sql & ", Var_Style_Name"
                If Is_Var_Design = True Then Sql = Sql & ", Var_Design_Code"
                If Is_Var_Colour = True Then Sql = Sql & ", Var_Colour_Name"
                If Is_Var_Size = True Then Sql = Sql & ", Var_Size_Name"
            End If

            Sql = Sql & ", Sti_Qty"
            Sql = Sql & ", Sti_Cost"
            Sql = Sql & ", Batch_Selling"
            Sql = Sql & ", Batch_Mrp"
            Sql = Sql & ", Sti_Taxable_Cost"
            Sql = Sql & ", Sti_Net_Amt"
            Sql = Sql & ", Batch_Cust_Off"

            Sql = Sql & " from " & TmpSqlTable

            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql + " where " + Drill_Down_Report_Query
            End If
            Con.Remove_DataTable("Sti_ProdDtl_Report")
            Con.Fill_DataSet(Sql, "Sti_ProdDtl_Report")

            ' The lines are sorted by transfer number, so the lines of one transfer sit together.
            Table = New DataView(Con.Con_DataSet.Tables("Sti_ProdDtl_Report"), "", "Sti_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_View = Table
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Stock Transfer in Product wise Detail Report"

            MyRep.Add("Branch_Id", "Branch Id", 100, , , , "L")
            MyRep.Add("Sti_No", "Sti_No", 0, True)
            MyRep.Add("Sti_Date", "Sti Date", 80, , "dd/MM/yyyy", , "L")
            MyRep.Add("Sti_Ref_No", "Sti No", 70, , , , "L")
            MyRep.Add("Sti_Item_Code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
            MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

            ' These checks repeat the ones used to build the select list, so each variant column
            ' is added to the report only when it was queried. The two blocks must be changed
            ' together.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then

                If Is_Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, , , , "L")
                If Is_Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, , , , "L")
                If Is_Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, , , , "L")
                If Is_Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, , , , "L")
                If Is_Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, , , , "L")

            End If

            MyRep.Add("Sti_Qty", "Qty", 100, , , "Sum", "R")
            ' Cost is shown to four decimal places, while the selling and amount columns use two.
            MyRep.Add("Sti_Cost", "Cost", 80, , "#0.0000", , "R")
            MyRep.Add("Batch_Selling", "Selling", 80, , "#0.00", , "R")
            MyRep.Add("Batch_Mrp", "MRP", 80, , "#0.00", , "R")
            MyRep.Add("Sti_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, , , , "R")
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_StiProdDtl", ex)
        End Try
    End Sub

#End Region

End Class
