' Builds four grid reports on the sales report form: three sales-return listings (every return,
' returns with a credit amount, returns with a credit-note amount) and a product sales summary
' grouped by item. Each method assembles a SELECT over the table named by TmpSqlTable, refills a
' named DataTable in Con's shared DataSet, wraps it in a sorted DataView, then creates a new
' Bp_Report docked in Pan_Rep, sets its query, title, period and columns, executes it and hooks
' its Drill_Down event to Drill_Down_Report. The form-level Sql, MyRep and Drill_Down_Report_Query
' are read or overwritten by all four methods, so the report built last is the one MyRep holds.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

#Region "Sales Return Details Report"

    Private Sub Report_SretDetail()
        Dim DvReturn As New DataView
        Try
            ' Sql is a form-level field, so this overwrites whatever query the previous report
            ' left there; the finished text is also handed to the report below.
            Sql = "Select"
            Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Net_Amt, SalRet_Cust_Code, SalRet_Paym_Type"
            Sql += ", Cash, Credit, CreditNote"
            Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, SalRet_Vat_Amt"
            Sql += ", SalRet_Round_Off_Amt"
            Sql += ", Cust_Id, Cust_Name"
            Sql += ", SalRet_Total_Qty, SalRet_Time"
            Sql += ", User_Id, Ctr_Code"
            Sql += " from " & TmpSqlTable
            ' Only a positive book type narrows the rows; zero or a negative value lists returns
            ' from all books. For example, a book type of 3 appends " where SalRet_Book_Type = 3".
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If

            ' Any table of this name left from an earlier run is dropped before the same name is
            ' filled again, so the view below is built on this query's result.
            Con.Remove_DataTable("SalesRet_Dtl_Report", False)
            Con.Fill_DataSet(Sql, "SalesRet_Dtl_Report", False)

            ' No row filter is applied; the rows are ordered by SalRet_No, and only current rows
            ' are shown, so rows marked deleted are left out.
            DvReturn = New DataView(Con.Con_DataSet.Tables("SalesRet_Dtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

            ' The old report control is disposed only for a normal run. During a drill-down it is
            ' kept, and the new control is placed over it in Pan_Rep by the BringToFront call
            ' further down.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The literal book-type condition is swapped for the @Book@ placeholder, and the
            ' column it refers to is given to the report on the next line. With book type 3,
            ' "SalRet_Book_Type = 3" becomes "SalRet_Book_Type = @Book@". With book type 0 the
            ' search text never occurs in Sql, so the query passes through unchanged.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_View = DvReturn
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Detail Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ' The arguments to Add follow a fixed order: field name, caption, width, a flag,
            ' display format, an aggregate ("Sum" on amount columns), and an alignment code of L,
            ' R or C. SalRet_No, the view's sort key, is given width 0.
            MyRep.Add("SalRet_No", "SR Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' Only the Date column passes True in the eighth position; every other column here
            ' passes False.
            MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Paym_Type", "Payment Type", 70, False, "", "", "C", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Cash Disc% is the only numeric column without "Sum", because adding percentages
            ' across returns gives no meaningful total.
            MyRep.Add("SalRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("SalRet_Total_Qty", "Total Qty", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' The customer code is added last with width 0. This keeps it among the report's
            ' columns without giving it any visible width.
            MyRep.Add("SalRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            ' Execute runs only after the query, view, title, period and every column have been
            ' set, so all of them are in place when the report is built.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to the instance that was just created. Each call builds a
            ' new Bp_Report, so the handler is wired anew on every run.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Errors are reported with the form and method name and are not rethrown. A failure
            ' after the new control was created leaves MyRep pointing at a partly configured
            ' report.
            ShowErrorMsg(Me.Name, "Report_SretDetail", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists only returns that have a Credit amount. It uses the same column layout as the detail
    ''' report but without the Cash and CreditNote split and the payment type.
    ''' </summary>
    Private Sub Report_SretCredit()
        Dim DvReturn As New DataView
        Try
            Sql = "Select"
            Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Net_Amt, SalRet_Cust_Code"
            Sql += ", Credit"
            Sql += ", Cust_Id, Cust_Name"
            Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, SalRet_Vat_Amt"
            Sql += ", SalRet_Round_Off_Amt"
            Sql += ", SalRet_Total_Qty, SalRet_Time"
            Sql += ", User_Id, Ctr_Code"
            Sql += " from " & TmpSqlTable
            ' Rows whose Credit is zero or negative are excluded. Because a where clause already
            ' exists, the book filter below is joined with "and"; book type 2 gives " where Credit
            ' > 0 and SalRet_Book_Type = 2".
            Sql += " where Credit > 0"
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If

            ' A separate table name keeps this result from replacing the SalesRet_Dtl_Report table
            ' in the shared DataSet.
            Con.Remove_DataTable("SalesRet_CreditDtl_Report", False)
            Con.Fill_DataSet(Sql, "SalesRet_CreditDtl_Report", False)

            DvReturn = New DataView(Con.Con_DataSet.Tables("SalesRet_CreditDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Only the book-type term is turned into the @Book@ placeholder; "Credit > 0" stays
            ' fixed in the stored query.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_View = DvReturn
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Credit Note Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Add("SalRet_No", "SR Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Credit is the only payment split shown, matching the single amount column selected
            ' in the query.
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("SalRet_Total_Qty", "Total Qty", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretCredit", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the credit report but keeps only returns that have a CreditNote amount, using its
    ''' own table name and title.
    ''' </summary>
    Private Sub Report_SretCreditNote()
        Dim DvReturn As New DataView
        Try
            Sql = "Select"
            Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Net_Amt, SalRet_Cust_Code"
            Sql += ", CreditNote"
            Sql += ", Cust_Id, Cust_Name"
            Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, SalRet_Vat_Amt"
            Sql += ", SalRet_Round_Off_Amt"
            Sql += ", SalRet_Total_Qty, SalRet_Time"
            Sql += ", User_Id, Ctr_Code"
            Sql += " from " & TmpSqlTable
            ' Rows without a positive CreditNote are left out, so any book filter is appended with
            ' "and" rather than "where".
            Sql += " where CreditNote > 0"
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If

            Con.Remove_DataTable("SalesRet_CreditNoteDtl_Report", False)
            Con.Fill_DataSet(Sql, "SalesRet_CreditNoteDtl_Report", False)

            DvReturn = New DataView(Con.Con_DataSet.Tables("SalesRet_CreditNoteDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' As in the other return reports, a zero book type leaves the query unchanged, because
            ' "SalRet_Book_Type = 0" never appears in it.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_View = DvReturn
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "CreditNote Adjustment Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Add("SalRet_No", "SR Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("SalRet_Total_Qty", "Total Qty", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretCreditNote", ex)
        End Try

    End Sub

#End Region

#Region "Prod Summary Reports"

    ''' <summary>
    ''' Sums bill lines per item across the rows in TmpSqlTable, narrowed by the default filter and
    ''' by any drill-down condition.
    ''' </summary>
    Private Sub Report_ProdSum()
        Dim DvSales As New DataView
        Dim DefaultFilter As String
        Dim ANDStr As String
        ANDStr = ""
        DefaultFilter = ""
        Try
            ' The default filter is fetched first, so the where clause below can be built from it.
            DefaultFilter = Get_Default_Filter()

            Sql = "Select "
            Sql += " Bill_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            Sql += ", Sum(Bill_Qty) as Bill_Qty"
            Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
            Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt"
            Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
            Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
            Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
            ' The void amount is computed on each row before summing. For example, rows with 2
            ' voids at 15.50 and 1 void at 10.00 give 31.00 + 10.00 = 41.00 for that item.
            Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
            Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
            Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
            Sql += " from " & TmpSqlTable

            ' ANDStr starts as " where " and becomes " and " once a drill-down condition has
            ' opened the clause. A drill-down X and default filter Y give " where X and Y". Y
            ' alone gives " where Y". With both empty, no where clause is added.
            ANDStr = " where "
            If Drill_Down_Report_Query <> String.Empty Then
                Sql += " where " & Drill_Down_Report_Query
                ANDStr = " and "
            End If
            If DefaultFilter <> "" Then Sql += ANDStr & DefaultFilter
            ' Group by must come after the whole where clause. It lists exactly the three columns
            ' that are not aggregated, which the SELECT needs for the query to be valid.
            Sql += " Group by "
            Sql += " Bill_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            Con.Remove_DataTable("Sales_ProdSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_ProdSum_Report", False)

            ' Items are ordered by name rather than by code.
            DvSales = New DataView(Con.Con_DataSet.Tables("Sales_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Unlike the return reports, the query is stored as is, with no @Book@ placeholder and
            ' no book-type column set.
            MyRep.Report_Query = Sql
            MyRep.Report_View = DvSales
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The drill-down pattern's {0} slot pairs with the column named in
            ' Report_Drill_Down_Param. For item code A12 it reads "Bill_Item_Code = 'A12'".
            ' Report_Drill_Down_Report_Type names the report to open for that drill-down.
            MyRep.Report_Drill_Down_Query = "Bill_Item_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Bill_Item_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdDetail"

            ' The item code has width 0 but stays among the report's columns, because it is the
            ' drill-down parameter column named above.
            MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Void_Amt", "Void Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Selling and purchase amounts pass True in the fourth position, the same flag given
            ' to the zero-width key column, even though their width is 80.
            MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' The drill-down handler is wired to the new report instance, as in the return
            ' reports.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Errors are shown with this method's name and the method then ends; nothing is
            ' retried or rethrown.
            ShowErrorMsg(Me.Name, "Report_ProdSum", ex)
        End Try
    End Sub

#End Region

End Class
