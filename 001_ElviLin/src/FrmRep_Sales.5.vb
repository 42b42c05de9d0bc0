Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Relax_Dll
Imports System.Net.Mail


Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"

#End Region

#Region "Report View"


    ''' <summary>
    ''' Totals every payment and amount column per Bill_Date and counts bills per day, giving one
    ''' row per date; with Drill_Down_Report_Query set, only the matching rows of the temporary
    ''' table are summed.
    ''' </summary>
    Private Sub Report_DailySum()
        Dim Dv As New DataView
        Try

            ' Each appended fragment begins with a space or a comma, so the pieces join into one
            ' statement; dropping a leading space would run two words of the SQL together.
            Sql = "Select"
            Sql += " Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(Credit) as Credit, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon, Sum(DueBill) as DueBill, Sum(CreditNote) as CreditNote, Sum(Coupon_Excess) as Coupon_Excess"
            Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt"
            Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
            Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt, Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt"
            ' Count(Bill_No) skips rows whose Bill_No is NULL, so Total_Bills counts only bills
            ' that have a number.
            Sql += ", Count(Bill_No) as Total_Bills"
            Sql += " from " & Me.TmpSqlTable
            ' An empty Drill_Down_Report_Query means no filter; any other value is pasted in
            ' verbatim as the whole where condition, so it must be valid SQL against the temporary
            ' table's columns.
            If Me.Drill_Down_Report_Query <> String.Empty Then
                Sql += " where " & Me.Drill_Down_Report_Query
            End If
            Sql += " Group by Bill_Date"

            ' The table left under this name by an earlier run is dropped before the fill, so
            ' earlier results under that name are not left in the DataSet; Report_CtrUserSum uses
            ' the same name, so the two summaries replace each other's data.
            Con.Remove_DataTable("Sales_DailySum_Report")
            Con.Fill_DataSet(Sql, "Sales_DailySum_Report")

            ' Empty row filter, ascending sort on Bill_Date, current rows only; the sort follows
            ' the column's data type, so a date column orders chronologically while a text column
            ' would order character by character.
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_DailySum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            ' The previous control is disposed only on a run without a drill-down filter; when a
            ' filter is active, the old control stays in Pan_Rep beneath the new one, which
            ' BringToFront below puts on top.
            If Me.Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New Bp_Report
            MyRep.Parent = Me.Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql ' View the SQL query
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False ' Set it to true if you want to view alternate color
            MyRep.Report_Title = "Sales Daily Summary" ' Report Title
            ' The period caption comes from the two date pickers, but the query adds no date
            ' condition of its own, so the rows reported are whatever Me.TmpSqlTable holds.
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            MyRep.Report_Graph_Field = "Bill_Date"
            ' The template, its parameter column and the report type Detail are set together; {0}
            ' marks where a value goes, and the resulting condition on Bill_Date has the shape
            ' Report_Detail accepts in Drill_Down_Report_Query.
            MyRep.Report_Drill_Down_Query = "Bill_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "Detail"

            ' Add takes the field, caption, width, a flag, display format, an aggregate name and
            ' alignment; here Bill_Date is the column given an extra True after alignment.
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", , True)
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon_Excess", "Excess Coupon", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            ' Total_Bills gets the Sum aggregate like the money columns, so its total adds up the
            ' daily counts: 12 bills on one day and 8 on the next give 20.
            MyRep.Add("Total_Bills", "Total Bills", 80, False, "#0.00", "Sum", "R")
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to each newly created control, so every report instance
            ' raises Drill_Down into Drill_Down_Report; a covered previous control keeps the
            ' handler it was given.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure from building the query through hooking the event goes to ShowErrorMsg
            ' with the form name and this method's name and is not re-thrown, so a control created
            ' before the failure may remain partly configured in Pan_Rep.
            ShowErrorMsg(Name, "Report_DailySum", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Gives the same totals as Report_DailySum but one row per date, counter and user, so two
    ''' users on one counter on one day give two rows. It never adds Drill_Down_Report_Query to its
    ''' SQL, yet still uses it to decide whether the old control is disposed.
    ''' </summary>
    Private Sub Report_CtrUserSum()
        Dim Dv As New DataView
        Try

            Sql = "Select"
            Sql += " Bill_Date, Ctr_Code, User_Id, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(Credit) as Credit, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon, Sum(DueBill) as DueBill, Sum(CreditNote) as CreditNote, Sum(Coupon_Excess) as Coupon_Excess"
            Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt"
            Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
            Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt, Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt"
            Sql += ", Count(Bill_No) as Total_Bills"
            Sql += " from " & Me.TmpSqlTable
            ' The grouping lists exactly the plain columns of the select; a non-aggregated column
            ' added to the select without being grouped would make the query fail.
            Sql += " Group by Bill_Date, Ctr_Code, User_Id"

            ' Shares the Sales_DailySum_Report table name with Report_DailySum, so running either
            ' one replaces the other's rows.
            Con.Remove_DataTable("Sales_DailySum_Report")
            Con.Fill_DataSet(Sql, "Sales_DailySum_Report")

            ' Sorted by date, then counter, then user, matching the grouping so each day's
            ' counters and users sit together.
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_DailySum_Report"), "", "Bill_Date, Ctr_Code, User_Id", DataViewRowState.CurrentRows)

            If Me.Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New Bp_Report
            MyRep.Parent = Me.Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql ' View the SQL query
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False ' Set it to true if you want to view alternate color
            ' The title matches the daily summary's, and unlike that method no Name or drill-down
            ' template is set on this control.
            MyRep.Report_Title = "Sales Daily Summary" ' Report Title
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Graph_Field = "Bill_Date"

            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L")
            MyRep.Add("Ctr_Code", "Counter", 80, False, "", "", "L")
            ' User_Id, the last grouping column, carries the extra True that Report_DailySum gives
            ' to Bill_Date.
            MyRep.Add("User_Id", "User", 80, False, "", "", "L", True)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", , True)
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon_Excess", "Excess Coupon", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            MyRep.Add("Total_Bills", "Total Bills", 80, False, "#0.00", "Sum", "R")
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Errors are shown and swallowed here the same way as in Report_DailySum.
            ShowErrorMsg(Name, "Report_CtrUserSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists one row per bill with its payment split, discounts, customer, time, user and counter;
    ''' when Drill_Down_Report_Query holds a condition such as one on Bill_Date, only those bills
    ''' are listed.
    ''' </summary>
    Private Sub Report_Detail()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code, Bill_Order_Type"
            Sql += ", Cash, Cheque, Credit, CreditCard, Coupon, DueBill, CreditNote, Coupon_Excess"
            Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt"
            Sql += ", Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt"
            Sql += ", Bill_Vat_Amt, Bill_Round_Off_Amt, Cust_Id, Cust_Name"
            Sql += ", Bill_Total_Qty, Bill_Time"
            Sql += ", User_Id, Ctr_Code"

            Sql += " from " & Me.TmpSqlTable
            ' There is no Group by here, so the optional where clause is the only filter, and an
            ' empty query returns every row of the temporary table.
            If Me.Drill_Down_Report_Query <> String.Empty Then
                Sql += " where " & Me.Drill_Down_Report_Query
            End If
            Con.Remove_DataTable("Sales_Dtl_Report")
            Con.Fill_DataSet(Sql, "Sales_Dtl_Report")

            ' Rows are ordered by Bill_No, a column that is fetched but given no display width.
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_Dtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)

            If Me.Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Me.Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql ' View the SQL query
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False ' Set it to true if you want to view alternate color
            MyRep.Report_Title = "Bill No wise Detail Report" ' Report Title
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title

            ' Bill_No and Bill_Cust_Code are added with zero width and the flag True, so they stay
            ' in the report's data without taking display width while Bill_Ref_No supplies the
            ' visible number.
            MyRep.Add("Bill_No", "Bill Number", 0, True)
            MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L")
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Order_Type", "Payment Type", 70, False, "", "", "C")
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon_Excess", "Excess Coupon", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            ' The percentage has no aggregate because adding percentages across bills means
            ' nothing: two bills at 5 give 10; the amount column next to it carries the Sum
            ' instead.
            MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L")
            MyRep.Add("Bill_Total_Qty", "Total Qty", 80, False, "#0.00", "Sum", "R")
            ' Bill_Time is formatted with the date and a 24-hour time, so bills on the same date
            ' can be told apart by time.
            MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L")
            MyRep.Add("User_Id", "User", 70, False, "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L")
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Name, "Report_Detail", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists only bills paid at least partly by cheque, adding the bank name, cheque date and
    ''' cheque number to the usual bill columns.
    ''' </summary>
    Private Sub Report_Cheque()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
            Sql += ", Cheque, ChqBankName, ChqDate, ChqNo"
            Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Vat_Amt"
            Sql += ", Bill_Round_Off_Amt"
            Sql += ", Cust_Id, Cust_Name"
            Sql += ", Bill_Total_Qty, Bill_Time"
            Sql += ", User_Id, Ctr_Code"

            Sql += " from " & Me.TmpSqlTable
            ' This fixed condition is the whole filter; Drill_Down_Report_Query is never read into
            ' this SQL, and rows with Cheque zero, negative or NULL are left out because NULL > 0
            ' is not true.
            Sql += " where Cheque > 0"

            Con.Remove_DataTable("Sales_ChequeDtl_Report")
            Con.Fill_DataSet(Sql, "Sales_ChequeDtl_Report")

            Dv = New DataView(Con.Con_DataSet.Tables("Sales_ChequeDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)

            If Me.Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Me.Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql ' View the SQL query
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False ' Set it to true if you want to view alternate color
            MyRep.Report_Title = "Cheque Sales Report" ' Report Title
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Add("Bill_No", "Bill Number", 0, True)
            MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L")
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            ' Only the cheque part of each bill is shown here, so a bill split between cash and
            ' cheque shows its full Bill Amount beside a smaller Cheque Amount, such as 500.00
            ' against 300.00.
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("ChqBankName", "Bank Name", 100, False, "", "", "L")
            MyRep.Add("ChqDate", "Cheque Date", 80, False, "", "", "L")
            MyRep.Add("ChqNo", "Cheque No", 70, False, "", "", "L")
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L")
            MyRep.Add("Bill_Total_Qty", "Total Qty", 80, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L")
            MyRep.Add("User_Id", "User", 70, False, "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L")
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Name, "Report_Cheque", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists only bills with a credit portion, placing Cust_Id and Cust_Name right after the Credit
    ''' column.
    ''' </summary>
    Private Sub Report_Credit()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
            Sql += ", Credit"
            Sql += ", Cust_Id, Cust_Name"
            Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Vat_Amt"
            Sql += ", Bill_Round_Off_Amt"
            Sql += ", Bill_Total_Qty, Bill_Time"
            Sql += ", User_Id, Ctr_Code"

            Sql += " from " & Me.TmpSqlTable
            ' As in Report_Cheque, Credit > 0 is the whole filter and Drill_Down_Report_Query is
            ' not added, though it still decides below whether the old control is disposed.
            Sql += " where Credit > 0"

            Con.Remove_DataTable("Sales_CreditDtl_Report")
            Con.Fill_DataSet(Sql, "Sales_CreditDtl_Report")

            Dv = New DataView(Con.Con_DataSet.Tables("Sales_CreditDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)

            If Me.Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Me.Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql ' View the SQL query
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False ' Set it to true if you want to view alternate color
            MyRep.Report_Title = "Credit Party Sales Report" ' Report Title
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Add("Bill_No", "Bill Number", 0, True)
            MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L")
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            ' Only the credit part of each bill is summed here, while Bill Amount still totals the
            ' full bills, so the two totals differ whenever a bill was paid partly in another way.
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L")
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Total_Qty", "Total Qty", 80, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L")
            MyRep.Add("User_Id", "User", 70, False, "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L")
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Name, "Report_Credit", ex)
        End Try
    End Sub

#End Region


End Class
