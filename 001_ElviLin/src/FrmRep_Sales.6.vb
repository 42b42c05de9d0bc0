' Builds six sales reports from the working table named by TmpSqlTable: hourly takings per day,
' monthly, daily and per-bill profit, and monthly and daily sales returns. Each method loads its
' result into Con's DataSet and shows it in a new Bp_Report docked in Pan_Rep. Every method runs
' the same sequence: compose Sql, drop and refill a named DataTable, wrap it in a DataView sorted
' by date or bill number, configure MyRep's title, period and columns, then Execute and hook its
' Drill_Down event to Drill_Down_Report. The shared fields Sql, MyRep, Drill_Down_Report_Query and
' Drill_Down_Report_Book_Type carry state between levels. A drill filter is added as the next
' level's where clause, and the profit reports link month to day to bill through
' Report_Drill_Down_Report_Type names.
Imports Bp_Panel
Imports Relax_Dll
Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

#Region "Report TimeDailySum"
    ''' <summary>
    ''' Pivots net bill amounts into one column per one-hour band, with one row per bill date.
    ''' Time_Sql is query text whose result is one comma-joined list of the distinct bands, e.g.
    ''' "[09_10],[10_11]". Get_Time_Filed turns it into the pivot's column list (False) and the
    ''' outer select list (True), so the columns follow whichever hours occur in the filtered data.
    ''' </summary>
    Private Sub Report_TimeDailySum()
        Dim Item_Array As String
        Dim Time As String
        Dim Field As String
        Dim Time_Sql As String
        Dim ReportView As New DataView

        Try
            ' A band is the two-digit start hour joined to the hour after it. A Bill_Time of 09:35
            ' gives RIGHT('09',2)='09' and RIGHT('010',2)='10', so "[09_10]", and a time in hour
            ' 23 wraps to "[23_00]". The brackets let labels that start with a digit serve as
            ' column names.
            Time_Sql = "select STUFF((SELECT  distinct ',' + " _
                & "'[' + RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)" & _
                " + ']'"
            Time_Sql &= " from " & TmpSqlTable
            ' Time_Sql and the main query use the same filter, so the band list matches the rows
            ' being pivoted.
            If Drill_Down_Report_Query <> String.Empty Then
                Time_Sql &= " where " & Drill_Down_Report_Query
            End If
            Time_Sql &= " group by Bill_Time"
            ' Sorting the labels as strings gives chronological order because the hours are
            ' zero-padded.
            Time_Sql &= " order by 1"
            ' FOR XML PATH('') with TYPE joins the rows into one value, .value reads it as
            ' NVARCHAR(MAX), and STUFF(...,1,1,'') removes the leading comma from the first ',' +
            ' term.
            Time_Sql &= " FOR XML PATH(''), TYPE"
            Time_Sql &= " ).value('.', 'NVARCHAR(MAX)')"
            Time_Sql &= " ,1,1,'')"

            Sql = "Select"
            Sql &= " Bill_Date"
            Sql &= ", " & Get_Time_Filed(Time_Sql, True)
            Sql &= " From ("
            Sql &= " Select"
            Sql &= " Bill_Date"
            ' The band text here must be built exactly as in Time_Sql, because PIVOT only fills a
            ' column when bill_time equals one of the IN-list labels.
            Sql &= ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as bill_time"
            Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql &= " from " & TmpSqlTable
            If Drill_Down_Report_Query <> String.Empty Then
                Sql &= " where " & Drill_Down_Report_Query
            End If
            Sql &= " Group by Bill_Date"
            Sql &= ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"

            Sql &= ") d"
            Sql &= " pivot"
            Sql &= " ("
            Sql &= " sum(Bill_Net_Amt)"
            Sql &= " for bill_time in ("
            Sql &= Get_Time_Filed(Time_Sql, False)
            Sql &= " )"
            Sql &= " ) piv"
            ' Keeps one row per Bill_Date, so the select list from Get_Time_Filed(Time_Sql, True)
            ' has to be valid under this grouping.
            Sql &= " Group by Bill_Date"

            ' With no bill in the period there is no hour band to pivot on, and the report stays empty.
            If Get_Time_Filed(Time_Sql, False) = String.Empty Then Sql = "Select Bill_Date from " & TmpSqlTable & " where 1 = 0"
            ' Dropping the table first makes each run start from an empty table of that name.
            Con.Remove_DataTable("Sales_TimeDailySum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_TimeDailySum_Report", False)
            ' Rows are ordered by Bill_Date with no row filter and current rows only.
            ReportView = New DataView(Con.Con_DataSet.Tables("Sales_TimeDailySum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            ' At the top level the old report control is disposed. During a drill-down it stays in
            ' Pan_Rep, and the new report is brought in front of it.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql
            MyRep.Report_View = ReportView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Hourly Sales Daily Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            MyRep.Report_Graph_Field = "Bill_Date"
            ' Bill_Date is the only fixed column, and the loop below adds one column per hour
            ' band.
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)

            Field = Get_Time_Filed(Time_Sql, False)
            If Field <> String.Empty Then
            ' A list "[09_10],[10_11]" adds field "Hrs_09_10" titled "Hrs 09-10" and field
            ' "Hrs_10_11" titled "Hrs 10-11". These field names must match the column names that
            ' the True form of Get_Time_Filed puts in the select list.
            For i As Integer = 0 To Field.Split(",").ToArray.Count - 1
                Time = Field.Split(",").ToArray()(i)
                Time = "Hrs_" & Time.Replace("[", "").Replace("]", "")
                Item_Array = Field.Split(",").ToArray()(i)
                Item_Array = "Hrs " & Item_Array.Replace("[", "").Replace("]", "").Replace("_", "-")
                MyRep.Add(Time, Item_Array, 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            Next i
            End If

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' Each new MyRep instance gets its own handler, so drill clicks on it reach
            ' Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' A failure in building, filling or showing the report is passed to ShowErrorMsg,
            ' tagged with the method name.
            ShowErrorMsg(Me.Name, "Report_TimeDailySum", ex)
        End Try
    End Sub
#End Region


#Region "Report ProfitMonSum"
    ''' <summary>
    ''' Top of the profit chain: one row per calendar month over all of TmpSqlTable, ignoring
    ''' Drill_Down_Report_Query. min(Bill_Date) serves as the month's display date and sort key, so
    ''' bills on the 5th and 20th of a month show as that month through the "MMMM yyyy" format.
    ''' </summary>
    Private Sub Report_ProfitMonSum()
        Dim ReportView As New DataView
        Try
            Sql = "Select" _
                & " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql &= " from " & TmpSqlTable _
            & " Group by month(Bill_Date), year(Bill_Date)"
            Con.Remove_DataTable("Sales_Profit_MonSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_Profit_MonSum_Report", False)
            ReportView = New DataView(Con.Con_DataSet.Tables("Sales_Profit_MonSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql
            MyRep.Report_View = ReportView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Profit Monthly Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            MyRep.Report_Graph_Field = "Bill_Date"
            ' On a drill, {0} and {1} are filled from the columns named in
            ' Report_Drill_Down_Param, in that order. A month-3 row gives "month(Bill_Date) = 3
            ' and year(Bill_Date) = " followed by its year. The next level is named
            ' ProfitDailySum, whose method adds this text as its where clause.
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "ProfitDailySum"
            ' Month and year have width 0, so their values stay in the view as drill parameters
            ' without using display space.
            MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitMonSum", ex)
        End Try
    End Sub
#End Region

#Region "Report ProfitDailySum"

    ''' <summary>
    ''' Middle level: one row per Bill_Date, restricted by Drill_Down_Report_Query when reached from
    ''' a monthly drill. Without a filter it covers every date in TmpSqlTable.
    ''' </summary>
    Private Sub Report_ProfitDailySum()
        Dim ReportView As New DataView
        Try
            Sql = "Select" _
                & " Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql &= " from " & TmpSqlTable
            If Drill_Down_Report_Query <> String.Empty Then
                Sql &= " where " & Drill_Down_Report_Query
            End If
            Sql &= " Group by Bill_Date"
            Con.Remove_DataTable("Sales_Profit_DailySum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_Profit_DailySum_Report", False)
            ReportView = New DataView(Con.Con_DataSet.Tables("Sales_Profit_DailySum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql
            MyRep.Report_View = ReportView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Profit Daily Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            MyRep.Report_Graph_Field = "Bill_Date"
            ' The date is quoted because it goes into the SQL as text. A drill leads to the
            ' ProfitDetail level, filtered to that single date.
            MyRep.Report_Drill_Down_Query = "Bill_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "ProfitDetail"
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitDailySum", ex)
        End Try
    End Sub
#End Region

#Region "Report ProfitDetail"
    ''' <summary>
    ''' Bottom level: single bills without aggregation, filtered by the drill condition when one is
    ''' set and sorted by Bill_No. It sets no Report_Drill_Down_Query of its own.
    ''' </summary>
    Private Sub Report_ProfitDetail()
        Dim ReportView As New DataView
        Try
            Sql = "Select" _
                & " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt" _
                & ", Bill_Time, User_Id, Ctr_Code"
            Sql &= " from " & TmpSqlTable
            If Drill_Down_Report_Query <> String.Empty Then
                Sql &= " where " & Drill_Down_Report_Query
            End If
            Con.Remove_DataTable("Sales_Profit_Dtl_Report", False)
            Con.Fill_DataSet(Sql, "Sales_Profit_Dtl_Report", False)
            ReportView = New DataView(Con.Con_DataSet.Tables("Sales_Profit_Dtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql
            MyRep.Report_View = ReportView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Bill No wise Detail Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            ' Bill_No has width 0, so it stays as the view's sort key while Bill_Ref_No is the
            ' number on display.
            MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitDetail", ex)
        End Try
    End Sub
#End Region

#Region "Report SretMonSum"
    ''' <summary>
    ''' Sales returns per calendar month, with cash, credit, credit note, discount, VAT and
    ''' round-off totals. This level filters by Drill_Down_Report_Book_Type rather than
    ''' Drill_Down_Report_Query and sets no drill target.
    ''' </summary>
    Private Sub Report_SretMonSum()
        Dim ReportView As New DataView
        Try
            Sql = "Select" _
                & " month(SalRet_Date), year(SalRet_Date), min(SalRet_Date) SalRet_Date, Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
            Sql &= ", Sum(Cash) as Cash, Sum(Credit) as Credit, Sum(CreditNote) as CreditNote"
            Sql &= ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt, Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt, Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt, Sum(SalRet_Vat_Amt) as SalRet_Vat_Amt"
            Sql &= ", Sum(SalRet_Round_Off_Amt) as SalRet_Round_Off_Amt"
            Sql &= " from " & TmpSqlTable
            ' A book type of zero or less means all books, so no where clause is added.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql &= " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            Sql &= " Group by month(SalRet_Date), year(SalRet_Date)"
            Con.Remove_DataTable("SalesRet_MonSum_Report", False)
            Con.Fill_DataSet(Sql, "SalesRet_MonSum_Report", False)
            ReportView = New DataView(Con.Con_DataSet.Tables("SalesRet_MonSum_Report"), "", "SalRet_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The stored query replaces the literal book filter with the @Book@ token, and
            ' Report_Book_Type_Column names the column it applies to. Book type 3 gives "where
            ' SalRet_Book_Type = @Book@". With no filter, Replace finds nothing and the query is
            ' unchanged.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_View = ReportView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Monthly Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Graph_Field = "SalRet_Date"
            MyRep.Add("SalRet_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretMonSum", ex)
        End Try
    End Sub
#End Region

#Region "Report SretDailySum"
    ''' <summary>
    ''' Same return totals, grouped per SalRet_Date instead of per month, with the same book-type
    ''' filter.
    ''' </summary>
    Private Sub Report_SretDailySum()
        Dim ReportView As New DataView
        Try
            Sql = "Select" _
                & " SalRet_Date, Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
            Sql &= ", Sum(Cash) as Cash, Sum(Credit) as Credit, Sum(CreditNote) as CreditNote"
            Sql &= ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt, Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt, Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt, Sum(SalRet_Vat_Amt) as SalRet_Vat_Amt"
            Sql &= ", Sum(SalRet_Round_Off_Amt) as SalRet_Round_Off_Amt"
            Sql &= " from " & TmpSqlTable
            If Drill_Down_Report_Book_Type > 0 Then
                Sql &= " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            Sql &= " Group by SalRet_Date"
            Con.Remove_DataTable("SalesRet_DailySum_Report", False)
            Con.Fill_DataSet(Sql, "SalesRet_DailySum_Report", False)
            ReportView = New DataView(Con.Con_DataSet.Tables("SalesRet_DailySum_Report"), "", "SalRet_Date", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' Here too Report_Query differs from Sql only by the @Book@ token in place of the
            ' book-type number.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_View = ReportView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Daily Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Graph_Field = "SalRet_Date"
            MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretDailySum", ex)
        End Try
    End Sub
#End Region

End Class
