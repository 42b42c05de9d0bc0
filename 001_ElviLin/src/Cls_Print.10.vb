' Builds a 40-column text session settlement report from several data views, writes it to a text
' file in the application folder and sends it to a printer, and also loads category and item
' summaries for a session item report. The settlement job reads Dv_Head, Dv_Tender, Dv_Sales,
' Dv_Dtl and Dv_Paym, which must all be assigned before it runs, and adds a section only for each
' view that has rows. Print_Session_Item_Report fills Dv_Head and Dv_Dtl through two query
' functions that build the same session-or-date filter. It then runs the item report job, drops
' the filled tables and disposes the views. Unless preview is set, output goes raw to the printer
' or through a batch file.
Imports System.Drawing.Printing
Imports System.IO
Partial Public Class Cls_Print

    ''' <summary>
    ''' Most rows are a 25-column left-padded label followed by a value right-aligned in the
    ''' remaining 15 columns. LSet and RSet pad short text and cut long text to the given width, so
    ''' "Sales" plus "1250.00" becomes one line of exactly 40 characters.
    ''' </summary>
    Private Sub SessSettlement_DosPrint_Job_01()

        Dim PageWidth As Integer = 40
        Dim Line As String = String.Empty
        Dim Temp_Line As String = String.Empty
        Dim ji As Integer = 0
        ' The dialog is never shown. It only carries the PrinterSettings whose printer name is
        ' used for raw printing.
        Dim PrintDocument1 As New PrintDialog
        Dim ssd As Double = 0
        Dim q1 As Double = 0
        Dim net As Double = 0
        Dim qty As Double = 0

        Try

            PrintDocument1.PrinterSettings = New Printing.PrinterSettings

            ' A new PrinterSettings starts on the system default printer, so an empty configured
            ' name leaves the default in place.
            If Session_Print_Ini.Printer_Name <> String.Empty Then PrintDocument1.PrinterSettings.PrinterName = Session_Print_Ini.Printer_Name

            PrintDocument1.AllowSelection = True

            PageWidth = 40

            Line = String.Empty

            ' Top_Skip blank lines feed paper before the heading; zero or less adds none.
            For i As Integer = 1 To Session_Print_Ini.Top_Skip
                Line &= vbNewLine
            Next

            ' Centring takes half the free width. VB "/" yields a Double and Space rounds it, e.g.
            ' (40 - 14) / 2 = 13 spaces for "Session Report". A name or period longer than 40 gets
            ' no spaces.
            Line &= vbNewLine & Space(Math.Max(0, PageWidth / 2 - Len(Prop_CompName) / 2)) & Prop_CompName

            Temp_Line = "Session Report"
            Temp_Line = Space((PageWidth - Len(Temp_Line)) / 2) & Temp_Line
            Line &= vbNewLine & Temp_Line

            Temp_Line = Prop_Print_Period_Title
            Temp_Line = Space(Math.Max(0, (PageWidth - Len(Temp_Line)) / 2)) & Temp_Line
            Line &= vbNewLine & Temp_Line

            If Dv_Head.Count > 0 Then

                Line &= vbNewLine
                Line &= vbNewLine
                Temp_Line = "SALES"
                ' Space takes an Integer, so half-widths round to even: "SALES" gives (40 - 5) / 2
                ' = 17.5, which becomes 18 spaces.
                Temp_Line = Space((PageWidth - Len(Temp_Line)) / 2) & Temp_Line
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)

                ' The Sales line and the dashed rule below the adjustments appear only when basic
                ' and net amounts differ. When they are equal, the section shows just Total Sales.
                If Val(Dv_Head.Item(0).Item("Bill_Basic_Amt")) <> Val(Dv_Head.Item(0).Item("Bill_Net_Amt")) Then
                    Temp_Line = LSet("Sales", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Bill_Basic_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If


                ' Each adjustment line is printed only when its amount is non-zero, so a section
                ' with no discounts, tax, charge or round-off has no adjustment lines.
                If Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt")) <> 0 Then
                    Temp_Line = LSet("   (-) Discount ", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                If Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt")) <> 0 Then
                    Temp_Line = LSet("   (-) Cash Discount ", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                If Val(Dv_Head.Item(0).Item("Bill_SrvTax_Amt")) <> 0 Then
                    Temp_Line = LSet("   (+) Service Tax ", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Bill_SrvTax_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                If Val(Dv_Head.Item(0).Item("Bill_SrvChrg_Amt")) <> 0 Then
                    Temp_Line = LSet("   (+) Service Charge ", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Bill_SrvChrg_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                If Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt")) <> 0 Then
                    Temp_Line = LSet("   RoundOff ", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                If Val(Dv_Head.Item(0).Item("Bill_Basic_Amt")) <> Val(Dv_Head.Item(0).Item("Bill_Net_Amt")) Then
                    Line &= vbNewLine & New String("-"c, PageWidth)
                End If

                Temp_Line = LSet("Total Sales", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Bill_Net_Amt")), "#0.00"), PageWidth - 25)
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)

            End If

            If Dv_Tender.Count > 0 Then

                Line &= vbNewLine
                Line &= vbNewLine
                Temp_Line = "Tender"
                Temp_Line = Space((PageWidth - Len(Temp_Line)) / 2) & Temp_Line
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)

                Dim amt As Double = 0

                For Stfl As Integer = 0 To Dv_Tender.Count - 1

                    ' The row is split 15 + 10 + 15 columns: the name is cut to 15 characters, and
                    ' the percentage, e.g. "%12.50", is right-aligned in 10. Appending "" turns a
                    ' DBNull into an empty string, which Val reads as 0.
                    Temp_Line = LSet(Mid(Dv_Tender.Item(Stfl).Item("Print_Name") & "", 1, 15), 15) + RSet("%" + Format(Val(Dv_Tender.Item(Stfl).Item("ContPerc") & ""), "#0.00"), 10) + RSet(Format(Val(Dv_Tender.Item(Stfl).Item("Bill_Paym_Amount")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line

                    ' The running sum of payment amounts feeds the Total line below, so the total
                    ' matches the printed rows and not any stored figure.
                    amt = Val(amt) + Val(Dv_Tender.Item(Stfl).Item("Bill_Paym_Amount"))
                Next

                Line &= vbNewLine & New String("-"c, PageWidth)
                Temp_Line = LSet("Total", 25) + RSet(Format(Val(amt), "#0.00"), PageWidth - 25)
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)

            End If

            If Dv_Sales.Count > 0 Then

                Line &= vbNewLine
                Line &= vbNewLine
                Temp_Line = "User"
                Temp_Line = Space((PageWidth - Len(Temp_Line)) / 2) & Temp_Line
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)

                For Stfl As Integer = 0 To Dv_Sales.Count - 1
                    ' User names longer than 25 characters are cut so that the amount keeps its
                    ' column.
                    Temp_Line = LSet(Mid(Dv_Sales.Item(Stfl).Item("User_Name") & "", 1, 25), 25) + RSet(Format(Val(Dv_Sales.Item(Stfl).Item("Bill_Net_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                Next

                Line &= vbNewLine & New String("="c, PageWidth)

            End If

            If Dv_Dtl.Count > 0 Then

                Line &= vbNewLine
                Line &= vbNewLine
                Temp_Line = "Orders & Tickets"
                Temp_Line = Space((PageWidth - Len(Temp_Line)) / 2) & Temp_Line
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)

                Temp_Line = "Orders"
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("-"c, Len(Temp_Line))

                ' The count is printed without a format string, so 12 appears as "12", not
                ' "12.00".
                Temp_Line = LSet("Order Count", 25) + RSet(Val(Dv_Dtl.Item(0).Item("Order_Count") & ""), PageWidth - 25)
                Line &= vbNewLine & Temp_Line

                If Val(Dv_Dtl.Item(0).Item("Submitted")) <> 0 Then
                    ' The count sits inside the label, e.g. "   Submitted (4)". A label longer
                    ' than 25 characters is cut by LSet.
                    Temp_Line = LSet("   Submitted (" & Val(Dv_Dtl.Item(0).Item("Submitted_Count")) & ")", 25) + RSet(Format(Val(Dv_Dtl.Item(0).Item("Submitted")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                If Val(Dv_Dtl.Item(0).Item("Void")) <> 0 Then
                    Temp_Line = LSet("   Void (" & Val(Dv_Dtl.Item(0).Item("Void_count")) & ")", 25) + RSet(Format(Val(Dv_Dtl.Item(0).Item("Void")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                If Val(Dv_Dtl.Item(0).Item("Compl")) <> 0 Then
                    Temp_Line = LSet("   Complement (" & Val(Dv_Dtl.Item(0).Item("Compl_Count")) & ")", 25) + RSet(Format(Val(Dv_Dtl.Item(0).Item("Compl")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                Line &= vbNewLine
                Temp_Line = "KOT"
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("-"c, Len(Temp_Line))

                ' The KOT figures come from the first row of Dv_Head, even though this section is
                ' guarded by Dv_Dtl. It therefore relies on Dv_Head having a row whenever Dv_Dtl
                ' does.
                Temp_Line = LSet("KOT Count", 25) + RSet(Val(Dv_Head.Item(0).Item("Ticket_Count") & ""), PageWidth - 25)
                Line &= vbNewLine & Temp_Line

                If Val(Dv_Head.Item(0).Item("Paid_amt")) <> 0 Then
                    Temp_Line = LSet("   paid (" & Val(Dv_Head.Item(0).Item("Paid_Count")) & ")", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Paid_amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                If Val(Dv_Head.Item(0).Item("UnPaid_Amt")) <> 0 Then
                    Temp_Line = LSet("   Unpaid (" & Val(Dv_Head.Item(0).Item("UnPaid_Count")) & ")", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("UnPaid_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line
                End If

                ' Avg_Amt is printed as supplied by the view; no division happens here.
                Temp_Line = LSet("Sales Total/KOT Count", 25) + RSet(Format(Val(Dv_Head.Item(0).Item("Avg_Amt") & ""), "#0.00"), PageWidth - 25)
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)

            End If

            If Dv_Paym.Count > 0 Then

                Line &= vbNewLine
                Line &= vbNewLine
                Temp_Line = "Category Sales"
                Temp_Line = Space((PageWidth - Len(Temp_Line)) / 2) & Temp_Line
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)
                Dim amt As Double = 0

                For Stfl As Integer = 0 To Dv_Paym.Count - 1

                    ' Uses the same 15 + 10 + 15 layout as the tender rows, with the category
                    ' name, its percentage and its net amount.
                    Temp_Line = LSet(Mid(Dv_Paym.Item(Stfl).Item("Maj_Name") & "", 1, 15), 15) + RSet("%" + Format(Val(Dv_Paym.Item(Stfl).Item("ContPerc") & ""), "#0.00"), 10) + RSet(Format(Val(Dv_Paym.Item(Stfl).Item("Bill_Net_Amt")), "#0.00"), PageWidth - 25)
                    Line &= vbNewLine & Temp_Line

                    amt = Val(amt) + Val(Dv_Paym.Item(Stfl).Item("Bill_Net_Amt"))
                Next

                Line &= vbNewLine & New String("-"c, PageWidth)
                Temp_Line = LSet("Total", 25) + RSet(Format(Val(amt), "#0.00"), PageWidth - 25)
                Line &= vbNewLine & Temp_Line
                Line &= vbNewLine & New String("="c, PageWidth)

            End If

            Line &= vbNewLine
            Temp_Line = "*** Session Report ***"
            ' The 22-character footer gives (40 - 22) / 2 = 9 leading spaces.
            Line &= vbNewLine & Space((PageWidth - Temp_Line.Length) / 2) & Temp_Line

            ' The loop runs from 0, so it adds Bottom_Skip + 1 newlines; for example, 3 gives 4.
            For Stfl As Integer = 0 To Session_Print_Ini.Bottom_Skip
                Line &= vbNewLine
            Next

            ' The configured cut text is appended as-is after the feed lines, so it reaches the
            ' printer last.
            If Session_Print_Ini.Auto_Cut <> String.Empty Then
                Line &= vbNewLine & Session_Print_Ini.Auto_Cut
            End If

            Dim Fpath As String = MyappPath & "\SesSettlement.txt"


            ' CreateText creates the file or overwrites it, so each run replaces the previous
            ' report.
            Dim sw As StreamWriter = File.CreateText(Fpath)
            sw.WriteLine(Line)

            ' The writer is closed before printing starts, so the file is complete when the
            ' printer or the batch file reads it.
            sw.Close()
            sw.Dispose()
            ' In preview mode the file is written but nothing is sent to a printer.
            If Prop_Preview = False Then

                If Session_Print_Ini.RawPrint = True Then
                    DosPrint.SendFileToPrinter(PrintDocument1.PrinterSettings.PrinterName, Fpath)
                Else
                    ' The quotes keep an application path that contains spaces as one file name.
                    ' Close only releases the process handle; it does not wait for the batch file
                    ' to finish.
                    CmdPromopt_Process.StartInfo.FileName = Chr(34) & MyappPath & "\SesSettlement.bat" & Chr(34)
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If

        Catch EX As Exception
            ' Any failure while building, writing or printing is reported here, and the dialog is
            ' still disposed in Finally.
            ShowErrorMsg("Printing", "SessSettlement_DosPrint_Job_01", EX)

        Finally
            PrintDocument1.Dispose()

        End Try

    End Sub
    ''' <summary>
    ''' Both branches run the same job. After printing, the views are disposed; Dv_Tender, Dv_Sales
    ''' and Dv_Paym only when a settlement print has assigned them.
    ''' </summary>
    Public Sub Print_Session_Item_Report()

        ' Both views are refilled on every call, so the report reflects the current session or
        ' date properties.
        Dv_Head = Get_SessSettle_ItemRep_Print_Categ_Dv()
        Dv_Dtl = Get_SessSettle_ItemRep_Print_Item_Dv()


        ' When DOS mode is off, no printing happens, but the tables and views are still released
        ' below.
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                SessSettlement_ItemReport_DosPrint_Job_01()
            Else
                SessSettlement_ItemReport_DosPrint_Job_01()
            End If
        Else
        End If


        ' The named tables are removed from the shared dataset, so the next fill starts from an
        ' empty table.
        Con.Remove_DataTable("SessSettle_Print_Head", False)
        Con.Remove_DataTable("SessSettle_Print_Dtl", False)
        Dv_Head.Dispose()
        If Dv_Tender Is Nothing = False Then Dv_Tender.Dispose()
        Dv_Dtl.Dispose()
        If Dv_Sales Is Nothing = False Then Dv_Sales.Dispose()
        If Dv_Paym Is Nothing = False Then Dv_Paym.Dispose()

    End Sub
    Private Function Get_SessSettle_ItemRep_Print_Categ_Dv() As DataView

        Dim Date_Qur As String = String.Empty
        ' A non-zero reference number selects one session. Bills with no payment row have a null
        ' session code, which isnull turns into 0.
        Date_Qur = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Prop_Print_RefNo)

        ' A zero reference number switches the filter to bill dates: one date gives an equality
        ' test, and a range gives BETWEEN, which includes both ends. Dates are written as
        ' MM/dd/yyyy text.
        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                Date_Qur = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                Date_Qur = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If

        End If

        If Print_Pending_Due = True Then

            ' The parentheses keep the session or date test as one unit, so rows with Pending = 0
            ' are added regardless of session or date.
            Date_Qur = "(" & Date_Qur & ")" & " or d.Pending = 0"

        End If

        SqlQuery = "select Maj_Name"
        SqlQuery &= ", Sum(d.Bill_Qty) as Bill_Qty"
        SqlQuery &= ", Sum(d.Bill_Net_Amt) as Bill_Net_Amt"
        ' The OVER() window sums the grouped totals across all categories, so each row gets its
        ' share: 30 of 120 gives 25.00. The 100.00 factor forces decimal arithmetic, so integer
        ' quantities are not truncated.
        SqlQuery &= ", round((Sum(d.Bill_Qty) * 100.00) / (Sum(Sum(d.Bill_Qty)) over()), 2) as QtyContPerc"
        SqlQuery &= ", round((Sum(d.Bill_Net_Amt) * 100.00) / (Sum(Sum(d.Bill_Net_Amt)) over()), 2) as AmtContPerc"
        SqlQuery &= " from View_Ticket_Dtl d"
        SqlQuery &= " inner join Mast_Item on Item_Code = Bill_Item_Code"
        SqlQuery &= " inner join Mast_Category_Major on Maj_Code = Item_Cat_Major"
        SqlQuery &= " inner join View_Ticket_Head h on h.Bill_No = d.Bill_No"
        ' The outer join keeps tickets that have no payment rows, so they can still match the date
        ' filter.
        SqlQuery &= " left outer join View_Bill_Payment on Bill_Paym_Tran_no = h.Bill_No"
        SqlQuery &= " where " & Date_Qur

        SqlQuery &= " group by Maj_Name"

        ' Any table of this name left from an earlier run is dropped before the table is filled
        ' again.
        Con.Remove_DataTable("SessSettle_Print_Head", False)

        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Head", False)

        ' The view has no row filter and no sort, so rows keep the order the query returned.
        Get_SessSettle_ItemRep_Print_Categ_Dv = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Head"), "", "", DataViewRowState.CurrentRows)

    End Function

    Private Function Get_SessSettle_ItemRep_Print_Item_Dv() As DataView

        Dim Date_Qur As String = String.Empty


        Date_Qur = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Prop_Print_RefNo)

        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                Date_Qur = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                Date_Qur = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If

        End If

        If Print_Pending_Due = True Then

            Date_Qur = "(" & Date_Qur & ")" & " or d.Pending = 0"

        End If

        SqlQuery = "select Item_Short_Name"
        SqlQuery &= ", isnull(Sum(d.Bill_Qty), 0) as Bill_Qty"
        SqlQuery &= ", isnull(Sum(d.Bill_Net_Amt), 0) as Bill_Net_Amt"
        ' User_Id is kept only for voided or fully discounted lines. Ordinary sales group under an
        ' empty user, so each item gets one normal row plus one row for each user who voided or
        ' comped it.
        SqlQuery &= ", isnull(case when (Bill_Void_qty <> 0 or Bill_Item_Disc_Perc = 100) then User_Id else '' end, '') as User_Id"
        ' The void value is the void quantity times the selling price; 2 voided at 50 adds 100.
        SqlQuery &= ", isnull(Sum(case when Bill_Void_qty = 0 then 0 else Bill_Void_qty * d.Bill_Selling end), 0) as Void"
        ' A 100% item discount counts as a complement, valued at the basic amount before the
        ' discount.
        SqlQuery &= ", isnull(Sum(case when Bill_Item_Disc_Perc = 100 then d.Bill_Basic_Amt else 0 end), 0) as Compl"
        SqlQuery &= " from View_Ticket_Dtl d"
        SqlQuery &= " inner join Mast_Item on Item_Code = Bill_Item_Code"
        SqlQuery &= " inner join View_Ticket_Head h on h.Bill_No = d.Bill_No"
        SqlQuery &= " left outer join View_Bill_Payment on Bill_Paym_Tran_no = h.Bill_No"
        SqlQuery &= " where " & Date_Qur

        SqlQuery &= " group by Item_Short_Name"
        ' The SQL grouping must repeat the computed User_Id expression exactly, or the query fails
        ' on the ungrouped column.
        SqlQuery &= ", isnull(case when (Bill_Void_qty <> 0 or Bill_Item_Disc_Perc = 100) then User_Id else '' end, '')"

        Con.Remove_DataTable("SessSettle_Print_Dtl", False)

        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Dtl", False)

        Get_SessSettle_ItemRep_Print_Item_Dv = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function

End Class
