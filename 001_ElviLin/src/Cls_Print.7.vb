' Prints one sales bill, or a kitchen order per kitchen printer. Print_Bill first sets the table
' names for the ticket tables and falls back to the sales tables when no header row is found. It
' then fills shared DataView fields (Dv_Head, Dv_Dtl, Dv_Paym and others) through the
' Get_Sales_Print_* functions. Each of these functions runs a SQL query into the shared dataset
' con, or reads a locally held Off_ table when ChkOffline is true. The print jobs take the bill
' from those shared views and render it either as plain text or through a PrintDocument. The order
' of loading matters: the table names must be set before the header query, the header must load
' before the payment view, which reads its bill range, and the detail view must load before the
' tax summary.
Imports System.Drawing.Printing
Imports System.Math
Imports System.Drawing.Text


Partial Public Class Cls_Print

#Region "Declaration"


#End Region

#Region "Properties"




#End Region

#Region "Main_Function"
    ''' <summary>
    ''' Loads every view a print job reads, runs the chosen job once for each target printer, then
    ''' drops the temporary tables and views. The print jobs take their data from class fields, not
    ''' parameters, so each field must be set before the loop starts.
    ''' </summary>
    Sub Print_Bill()
        Dim Cust_Code As Long

        Dim Print_KitChen As String = ""
        Dim Print_KitChen_Name As String = "", Print_KitChen_Dataview_slection_string As String

        Print_KitChen_Dataview_slection_string = ""

        ' The Get_Sales_Print_* queries build their SQL from these four name fields, so the names
        ' must be set before the first query runs.
        Kot_Head_Name = "Tran_Ticket_Head"
        Kot_Dtl_Name = "Tran_Ticket_Dtl"
        Kot_Head_Note_Name = "Tran_Ticket_Head_Note"
        Kot_Dtl_Note_Name = "Tran_Ticket_Dtl_Note"

        Dv_Head = Get_Sales_Print_Head_Dv()

        ' No header row under the ticket tables means the bill is in the sales tables. All four
        ' names switch together, so the detail and note queries that follow read the same source
        ' as the header.
        If Dv_Head.Count = 0 Then
            Kot_Head_Name = "Tran_Sales_Head"
            Kot_Dtl_Name = "Tran_Sales_Dtl"
            Kot_Head_Note_Name = "Tran_Sales_Head_Note"
            Kot_Dtl_Note_Name = "Tran_Sales_Dtl_Note"
            Dv_Head = Get_Sales_Print_Head_Dv()
        End If

        Dv_Dtl = Get_Sales_Print_Dtl_Dv()

        If Prop_Print_Multiple_Kitchen = True Then
            Dv_ItemKitchen_Mast = Get_ItemKitchen_Master_Print_Dv()
            Print_KitChen = Get_Multiple_Kitchen_Printer_Name()
            ' The printer string has two parts joined by "@$^*": a comma list of printer names,
            ' then row filters joined by "!#%&", in the same order. For example, "A,B@$^*f1!#%&f2"
            ' gives printer A with filter f1 and printer B with filter f2.
            Print_KitChen_Name = Split(Print_KitChen, "@$^*")(0)
            Print_KitChen_Dataview_slection_string = Split(Print_KitChen, "@$^*")(1)
        End If

        If Prop_Print_Tax_Summary = 1 Then
            ' The summary groups the rows of Dv_Dtl, so it must follow the detail load. No kitchen
            ' RowFilter has been applied yet, so it covers the whole bill.
            Dv_TaxSum = Get_Sales_Print_TaxSum_Dv()
        End If


        Dv_Item = Get_Item_Master_Print_Dv()
        ' Every later step reads Dv_Head.Item(0), so at least one header row is needed. If neither
        ' query found one, this line raises an error.
        Dv_Cust = Get_Cust_Master_Print_Dv(Dv_Head.Item(0).Item("Bill_Cust_Code").ToString)
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_Paym = Get_Sales_Print_paym_Dv()
        Dv_Steward_Mast = Get_Steward_Master_Print_Dv()
        Dv_Order_Type = Get_Order_Type_Print_Dv()
        Dv_Table_Mast = Get_Table_Master_Print_Dv()


        ' The note queries use whichever table names were settled above, ticket or sales.
        Dv_Note = Get_Sales_Print_Note_Dv()
        Dv_Dtl_Note = Get_Sales_Print_Detail_Note_Dv()

        Cust_Code = Val(Dv_Head.Item(0).Item("Bill_Cust_Code").ToString)
        ' A bill with zero net amount whose only detail line carries a voided quantity is not
        ' printed. The method exits here, before any printing and before the temporary tables are
        ' removed.
        If Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString & "") = 0 And _
            Dv_Dtl.Count = 1 Then
            If Val(Dv_Dtl.Item(0).Item("Bill_Void_Qty").ToString & "") <> 0 Then Exit Sub
        End If

        ' PrintNo is how many times the job repeats for each printer; every path here leaves it at
        ' 1.
        Dim PrintNo As Integer = 1
        If Print_Duplicate = True Then
            PrintNo = 1
        Else

        End If

        Prop_TaxInvoice = False

        ' When there is no preview and collection management is on, PrintNo becomes 0, so the copy
        ' loop never runs. The cleanup at the end still runs.
        If Prop_Preview = False And Prop_Collection_Management = True Then PrintNo = 0

        ' When multiple-kitchen printing is off, Print_KitChen_Name is empty and Split returns one
        ' empty element. The loop then runs once with no kitchen printer set, and each job uses
        ' its configured printer.
        Dim PrintersSplit() As String = Split(Print_KitChen_Name, ",")
        Dim CurrentText As String = ""

        Dim Ok_to_print As Boolean
        Dim I, J As Integer

        Ok_to_print = True
        For J = 0 To PrintersSplit.Count - 1
            CurrentText = PrintersSplit(J)

            ' "." marks an empty entry. An empty Prop_Kitchen_Printer_Name makes the jobs keep the
            ' printer named in their print configuration.
            If CurrentText = "." Then CurrentText = ""
            Prop_Kitchen_Printer_Name = CurrentText

            Ok_to_print = True
            If Prop_Print_Multiple_Kitchen = True Then
                ' Filter J goes with printer J, and each job reads the filtered Dv_Dtl. A printer
                ' whose filter matches no rows is skipped. The last filter stays on Dv_Dtl after
                ' the loop ends.
                Dv_Dtl.RowFilter = Split(Print_KitChen_Dataview_slection_string, "!#%&")(J)
                If Dv_Dtl.Count = 0 Then Ok_to_print = False

            End If


            If Ok_to_print = True Then
                For I = 1 To PrintNo
                    ' Text mode always runs the text job. In window mode, Prop_Print_Job_Id 2
                    ' selects layout 02 and any other value selects layout 01.
                    If Prop_DosMode_Print = True Then
                        If Prop_Print_Job_Id = 1 Then
                            Sales_DosPrint_Job_01()
                        Else
                            Sales_DosPrint_Job_01()
                        End If
                    Else
                        If Prop_Print_Job_Id = 1 Then
                            ' The returned document already has its PrintPage handler attached, so
                            ' Print renders the bill at once.
                            Dim Doc As PrintDocument = Sales_WinPrint_Job_01()

                            If Prop_Preview = False Then
                                Doc.Print()
                            Else
                                Dim View As New PrintPreviewDialog
                                ' A dialog supplied by the caller, if set, replaces the new one,
                                ' so the preview can appear in that object.
                                If Prop_Print_Display_Object Is Nothing = False Then View = Prop_Print_Display_Object
                                View.Document = Sales_WinPrint_Job_01()
                                View.WindowState = FormWindowState.Maximized
                                View.ShowDialog()
                            End If

                        ElseIf Prop_Print_Job_Id = 2 Then

                            Dim Doc As PrintDocument = Sales_WinPrint_Job_02()

                            If Prop_Preview = False Then
                                Doc.Print()
                            Else
                                Dim View As New PrintPreviewDialog
                                If Prop_Print_Display_Object Is Nothing = False Then View = Prop_Print_Display_Object
                                View.Document = Sales_WinPrint_Job_02()
                                View.WindowState = FormWindowState.Maximized
                                View.ShowDialog()
                            End If


                        Else
                            Dim Doc As PrintDocument = Sales_WinPrint_Job_01()

                            If Prop_Preview = False Then
                                Doc.Print()
                            Else
                                Dim View As New PrintPreviewDialog
                                If Prop_Print_Display_Object Is Nothing = False Then View = Prop_Print_Display_Object
                                View.Document = Sales_WinPrint_Job_01()
                                View.WindowState = FormWindowState.Maximized
                                View.ShowDialog()
                            End If
                        End If
                    End If
                Next I
            End If

        Next J

        ' Clears the temporary tables filled for this bill from the shared dataset, so the next
        ' print starts from fresh queries.
        con.Remove_DataTable("Sales_Print_Head", False)
        con.Remove_DataTable("Sales_Print_Dtl", False)
        con.Remove_DataTable("MastCust_Print", False)
        con.Remove_DataTable("Sales_Print_Paym", False)
        con.Remove_DataTable("Sales_Print_CouponDenom", False)
        con.Remove_DataTable("MastItem_Print", False)
        con.Remove_DataTable("MastDeliveryBoy_Print", False)
        con.Remove_DataTable("MastSalesMan_Print", False)
        con.Remove_DataTable("Sales_Print_Note", False)
        con.Remove_DataTable("Sales_Print_Deliv", False)
        con.Remove_DataTable("Sales_Print_DelivDtl", False)
        con.Remove_DataTable("Sales_Print_SalesManDtl", False)
        con.Remove_DataTable("Sales_Print_LoyPrg_Dtl", False)
        con.Remove_DataTable("Sales_Print_LoyPrg_Head", False)
        con.Remove_DataTable("Sales_Print_CustOut", False)
        con.Remove_DataTable("Sales_Print_CustDue", False)
        con.Remove_DataTable("Sales_Print_BillOnCost", False)
        con.Remove_DataTable("Sales_Print_Batch", False)
        con.Remove_DataTable("MastCrateQty_Print", False)
        con.Remove_DataTable("Sales_Print_CustOut_Ledger", False)

        ' Dv_Head, Dv_Dtl and Dv_Item are disposed without a check because every path that reaches
        ' this point has assigned them. The other views are checked for Nothing first.
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Item.Dispose()
        If Dv_Cust Is Nothing = False Then Dv_Cust.Dispose()
        If Dv_Paym Is Nothing = False Then Dv_Paym.Dispose()
        If Dv_Steward_Mast Is Nothing = False Then Dv_Steward_Mast.Dispose()
        If Dv_Crate Is Nothing = False Then Dv_Crate.Dispose()

        If Dv_Note Is Nothing = False Then Dv_Note.Dispose()
        If Dv_Dtl_Note Is Nothing = False Then Dv_Dtl_Note.Dispose()

    End Sub

    ''' -------------------------------------------
    ''' <summary>
    ''' Get No of Bill Dyplicate Convy to print
    ''' </summary>
    ''' <returns>No of Bill Dyplicate Convy to print</returns>
    Function GetNoofBillCopiestoPrint(ByVal PrintCopy_Dv As DataView) As Integer
        ' Assigning False to the Integer result gives 0, the starting value for the search for the
        ' highest copy count.
        GetNoofBillCopiestoPrint = False

        Dim ConfirmToPrint As Boolean = False

        With PrintCopy_Dv
            For I As Integer = 0 To .Count - 1
                ' DataView.Find searches the view's sort key, so Dv_Tender must be sorted by
                ' tender code for this lookup to return the matching row.
                Dim TenderRowNum As Integer = Dv_Tender.Find(Dv_Paym(I).Item("Bill_Paym_TenderCode").ToString)
                ' Keeps the largest Print_Duplicate_Copy among the tenders paid. The confirm flag
                ' is set only when a tender raises that maximum. For example, tenders asking for 1
                ' and 2 copies give 2 here, and 3 after the original is added.
                If GetNoofBillCopiestoPrint < Val(Dv_Tender(TenderRowNum).Item("Print_Duplicate_Copy") & "") Then
                    GetNoofBillCopiestoPrint = Val(Dv_Tender(TenderRowNum).Item("Print_Duplicate_Copy") & "")
                    If Val(Dv_Tender(TenderRowNum).Item("Confirm_Duplicate_Copy") & "") > 0 Then ConfirmToPrint = True
                End If
            Next
        End With

        If ConfirmToPrint = True Then
            ' The typed value replaces the computed count, and the original is still added after
            ' it. A blank answer (Cancel) keeps the computed count; other input that is not a
            ' number fails on conversion.
            Dim CopiesText As String = InputBox("Enter no of duplicate copies to print", "Duplicate Print", GetNoofBillCopiestoPrint)
            If CopiesText <> "" Then GetNoofBillCopiestoPrint = CopiesText
        End If
        ' Adds one for the original bill on top of the duplicates.
        GetNoofBillCopiestoPrint += 1


    End Function
    ''' <summary>
    ''' Returns the payment rows of type 15 for the bill, sorted by tender type. In split mode the
    ''' bill range comes from the Min_Bill_No and Max_Bill_No columns, which only the grouped header
    ''' row carries, so Get_Sales_Print_Head_Dv must run first.
    ''' </summary>
    Private Function Get_Sales_Print_paym_Dv() As DataView

        SqlQuery = "select * from Tran_Paym_Dtl with (nolock)"
        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery & " where Bill_Paym_Tran_No >= " & Val(Dv_Head.Item(0).Item("Min_Bill_No") & "") &
                 " and Bill_Paym_Tran_No <= " & Val(Dv_Head.Item(0).Item("Max_Bill_No") & "") &
                 " and Bill_Paym_Tran_Type = 15"
        Else
            SqlQuery += " where Bill_Paym_Tran_No = " & Val(Prop_Print_RefNo) & " and Bill_Paym_Tran_Type = 15"
        End If

        con.Remove_DataTable("Sales_Print_Paym", False)
        con.Fill_DataSet(SqlQuery, "Sales_Print_Paym", False)

        Dim Dv_Paym_Temp As DataView

        ' Offline, the view applies the same filter as the SQL to the locally held payment table.
        ' Online, the filled table is already filtered, so the view only sorts.
        If ChkOffline() = True Then
            If Prop_Print_SplitNo <> 0 Then
                Dv_Paym_Temp = New DataView(con.Con_DataSet.Tables("Off_Tran_Paym_Dtl"), _
                                        "Bill_Paym_Tran_No >= " & Val(Dv_Head.Item(0).Item("Min_Bill_No") & "") & _
                                         " and Bill_Paym_Tran_No <= " & Val(Dv_Head.Item(0).Item("Max_Bill_No") & "") & _
                                         " and Bill_Paym_Tran_Type = 15", _
                                           "Bill_Paym_TenderType", _
                                           DataViewRowState.CurrentRows)
            Else
                Dv_Paym_Temp = New DataView(con.Con_DataSet.Tables("Off_Tran_Paym_Dtl"), _
                                            "Bill_Paym_Tran_No = " & Val(Prop_Print_RefNo) & " and Bill_Paym_Tran_Type = 15", _
                                               "Bill_Paym_TenderType", _
                                               DataViewRowState.CurrentRows)
            End If
        Else
            Dv_Paym_Temp = New DataView(con.Con_DataSet.Tables("Sales_Print_Paym"), _
                                       "", _
                                       "Bill_Paym_TenderType", _
                                       DataViewRowState.CurrentRows)
        End If

        ' In split mode the payments of all bills in the range collapse to one row per tender
        ' type, with amounts and service amounts summed. For example, cash of 100 on one bill and
        ' 50 on another print as a single cash row of 150.
        If Prop_Print_SplitNo <> 0 Then
            Field_List = ""
            Field_List = "Bill_Paym_No, Bill_Paym_Tran_Type, Bill_Paym_Tran_No"
            Field_List = Field_List + ", Bill_Paym_TenderType, Bill_Paym_TenderCode, sum(Bill_Paym_Amount) Bill_Paym_Amount"
            Field_List = Field_List + ", Bill_Paym_Tender, Bill_Paym_Balance, Bill_Paym_Ledger, Bill_Paym_SrvPerc"
            Field_List = Field_List + ", sum(Bill_Paym_SrvAmt) Bill_Paym_SrvAmt, Bill_Paym_Ref_Name, Bill_Paym_Ref_Date"
            Field_List = Field_List + ", Bill_Paym_Ref_Number, User_Id, Ctr_Code, Ts, Bill_Paym_Sess_Code"


            con.Remove_DataTable("Sales_Print_Paym_Summary", True)
            Ds_GroupBy.SelectGroupByInto("Sales_Print_Paym_Summary", Dv_Paym_Temp.ToTable, Field_List, "", "Bill_Paym_TenderType", False)
            Dv_Paym_Temp = New DataView(con.Con_DataSet.Tables("Sales_Print_Paym_Summary"), _
                                    "", _
                                    "", _
                                    DataViewRowState.CurrentRows)

        End If

        Get_Sales_Print_paym_Dv = Dv_Paym_Temp

    End Function


    ''' <summary>
    ''' The header query uses Kot_Head_Name, so Print_Bill can call this once for the ticket tables
    ''' and again for the sales tables. In split mode it selects every bill of the split; otherwise
    ''' it selects the single bill number.
    ''' </summary>
    Private Function Get_Sales_Print_Head_Dv() As DataView

        SqlQuery = "Select * from " & Kot_Head_Name & " with (nolock)"
        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery & " where Bill_split_bno_pk = " & Val(Prop_Print_SplitNo)
        Else
            SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)
        End If

        con.Remove_DataTable("Sales_Print_Head", False)
        con.Fill_DataSet(SqlQuery, "Sales_Print_Head", False)

        Dim Dv_Head As DataView

        ' Offline, the view reads the locally held ticket head table with the same filter the SQL
        ' uses.
        If ChkOffline() = True Then
            If Prop_Print_SplitNo <> 0 Then
                Dv_Head = New DataView(con.Con_DataSet.Tables("Off_Tran_Ticket_Head"), _
                                        "Bill_split_bno_pk = " & Val(Prop_Print_SplitNo), _
                                        "", _
                                        DataViewRowState.CurrentRows)
            Else
                Dv_Head = New DataView(con.Con_DataSet.Tables("Off_Tran_Ticket_Head"), _
                                        "Bill_No = " & Val(Prop_Print_RefNo), _
                                        "", _
                                        DataViewRowState.CurrentRows)
            End If
        Else
            Dv_Head = New DataView(con.Con_DataSet.Tables("Sales_Print_Head"), _
                                        "", _
                                        "", _
                                        DataViewRowState.CurrentRows)
        End If


        ' In split mode all bills of the split collapse into one row grouped by Bill_split_bno_pk.
        ' Amounts are summed, and Min_Bill_No and Max_Bill_No record the bill range. For example,
        ' bills 101, 102 and 103 give one row with a range of 101 to 103 and the sum of their net
        ' amounts.
        If Prop_Print_SplitNo <> 0 Then
            Field_List = ""
            Field_List = "First(Bill_No) Bill_No, First(Bill_Ref_No) Bill_Ref_No, Bill_Date, Bill_Cust_Code"
            Field_List = Field_List + ", min(Bill_No) Min_Bill_No, max(Bill_No) Max_Bill_No"
            Field_List = Field_List + ", sum(Bill_Net_Amt) Bill_Net_Amt, Sum(Bill_Basic_Amt) Bill_Basic_Amt"
            Field_List = Field_List + ", sum(Bill_Item_Disc_Amt) Bill_Item_Disc_Amt, sum(Bill_Vat_Amt) Bill_Vat_Amt"
            Field_List = Field_List + ", Bill_Cash_Disc1_Perc, sum(Bill_Cash_Disc1_Amt) Bill_Cash_Disc1_Amt"
            Field_List = Field_List + ", Bill_SrvTax_Perc, sum(Bill_SrvTax_Amt) Bill_SrvTax_Amt"
            Field_List = Field_List + ", Bill_SrvChrg_Perc, sum(Bill_SrvChrg_Amt) Bill_SrvChrg_Amt"
            Field_List = Field_List + ", Sum(Bill_Round_Off_Amt) Bill_Round_Off_Amt"
            Field_List = Field_List + ", Sum(Bill_Total_Qty) Bill_Total_Qty, min(Bill_is_Compliment)"
            Field_List = Field_List + ", Bill_Time, Bill_Status"
            Field_List = Field_List + ", User_Id, Ctr_Code, Ts"
            Field_List = Field_List + ", Bill_Comp, Bill_Loca"

            con.Remove_DataTable("Sales_Print_Head_Summary", True)
            Ds_GroupBy.SelectGroupByInto("Sales_Print_Head_Summary", Dv_Head.ToTable, Field_List, "", "Bill_split_bno_pk", False)
            Dv_Head = New DataView(con.Con_DataSet.Tables("Sales_Print_Head_Summary"), _
                                    "", _
                                    "", _
                                    DataViewRowState.CurrentRows)

        End If
        Get_Sales_Print_Head_Dv = Dv_Head

    End Function

    ''' <summary>
    ''' Returns the bill's detail lines from Kot_Dtl_Name, filtered the same way as the header.
    ''' </summary>
    Private Function Get_Sales_Print_Dtl_Dv() As DataView

        Dim Sort_str As String = ""

        If Val(Config_Var_Print_Sort_Item_Name_Value) = 0 Then Sort_str = ""

        ' The Int_Name column always exists. It comes from the joined category table when the
        ' group summary is on, and is a blank literal otherwise, so sorting by it works in both
        ' cases.
        If Prop_Print_Inter_GroupSummary = True Then
            SqlQuery = " Select Int_Name, "
        Else
            SqlQuery = " Select '' Int_Name, "
        End If

        SqlQuery = SqlQuery & " * from " & Kot_Dtl_Name & " with (nolock)"

        If Prop_Print_Inter_GroupSummary = True Then
            ' The joins reach the category through the item master. A detail line whose item or
            ' category has no match is left out by the inner join.
            SqlQuery = SqlQuery + " Inner Join Mast_Item with (nolock) on Bill_Item_Code = Item_Code"
            SqlQuery = SqlQuery + " Inner Join Mast_Category_Inter with (nolock) on Int_Code = Item_Cat_Inter"
        End If


        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery & " where Bill_split_bno_pk = " & Val(Prop_Print_SplitNo)
        Else
            SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)
        End If

        con.Remove_DataTable("Sales_Print_Dtl", False)
        con.Fill_DataSet(SqlQuery, "Sales_Print_Dtl", False)

        Dim Dv_Dtl_Temp As DataView

        If ChkOffline() = True Then
            If Prop_Print_SplitNo <> 0 Then
                Dv_Dtl_Temp = New DataView(con.Con_DataSet.Tables("Off_Tran_Ticket_Dtl"), _
                                        "Bill_split_bno_pk = " & Val(Prop_Print_SplitNo), _
                                        Sort_str, _
                                        DataViewRowState.CurrentRows)
            Else
                Dv_Dtl_Temp = New DataView(con.Con_DataSet.Tables("Off_Tran_Ticket_Dtl"), _
                                        "Bill_No = " & Val(Prop_Print_RefNo), _
                                        Sort_str, _
                                        DataViewRowState.CurrentRows)
            End If
        Else
            ' Online, the sort always begins with Int_Name so that lines of one group print
            ' together. With Sort_str empty, as every path above leaves it, the sort is just
            ' "Int_Name".
            If Sort_str <> "" Then Sort_str = ", " & Sort_str
            Sort_str = "Int_Name" & Sort_str

            Dv_Dtl_Temp = New DataView(con.Con_DataSet.Tables("Sales_Print_Dtl"), _
                                        "", _
                                        Sort_str, _
                                        DataViewRowState.CurrentRows)
        End If

        Get_Sales_Print_Dtl_Dv = Dv_Dtl_Temp

    End Function


    ''' <summary>
    ''' Groups the current Dv_Dtl rows by VAT rate, summing net, VAT, SGST and CGST amounts. For
    ''' example, two lines at 5 with nets of 100 and 200 give one row of 5 with a net of 300.
    ''' </summary>
    Private Function Get_Sales_Print_TaxSum_Dv() As DataView

        Field_List = ""
        Field_List = "Bill_Vat_Perc, sum(Bill_Net_Amt) Bill_Net_Amt, sum(Bill_Vat_Amt) Bill_Vat_Amt, sum(bill_sgst_amt) bill_sgst_amt, sum(bill_cgst_amt) bill_cgst_amt"

        con.Remove_DataTable("Sales_Print_Tax_Summary", True)
        Ds_GroupBy.SelectGroupByInto("Sales_Print_Tax_Summary", Dv_Dtl.ToTable, Field_List, "", "Bill_Vat_Perc", False)

        Dim Dv_TaxSum As DataView
        Dv_TaxSum = New DataView(con.Con_DataSet.Tables("Sales_Print_Tax_Summary"), _
                                "", _
                                "", _
                                DataViewRowState.CurrentRows)

        Get_Sales_Print_TaxSum_Dv = Dv_TaxSum
    End Function


    ''' <summary>
    ''' Returns the bill-level notes from Kot_Head_Note_Name, matched on the reference bill number.
    ''' </summary>
    Private Function Get_Sales_Print_Note_Dv() As DataView

        SqlQuery = " Select Bill_note from " & Kot_Head_Note_Name & " with (nolock)"

        SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)

        con.Remove_DataTable("Sales_Print_Note", False)
        con.Fill_DataSet(SqlQuery, "Sales_Print_Note", False)


        If ChkOffline() = True Then
            Get_Sales_Print_Note_Dv = New DataView(con.Con_DataSet.Tables("Off_Tran_Ticket_Head_Note"), _
                                "Bill_No = " & Val(Prop_Print_RefNo), _
                                "", _
                                DataViewRowState.CurrentRows)
        Else
            Get_Sales_Print_Note_Dv = New DataView(con.Con_DataSet.Tables("Sales_Print_Note"), _
                                "", _
                                "", _
                                DataViewRowState.CurrentRows)
        End If
    End Function

    ''' <summary>
    ''' Returns the line notes sorted by Bill_Sno, so they come out in the same order as the detail
    ''' line serial numbers.
    ''' </summary>
    Private Function Get_Sales_Print_Detail_Note_Dv() As DataView

        SqlQuery = " Select Bill_Sno, Bill_note from " & Kot_Dtl_Note_Name & " with (nolock)"

        SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)

        con.Remove_DataTable("Sales_Print_Dtl_Note", False)
        con.Fill_DataSet(SqlQuery, "Sales_Print_Dtl_Note", False)


        If ChkOffline() = True Then
            Get_Sales_Print_Detail_Note_Dv = New DataView(con.Con_DataSet.Tables("Off_Tran_Ticket_Dtl_Note"), _
                                "Bill_No = " & Val(Prop_Print_RefNo), _
                                "Bill_Sno", _
                                DataViewRowState.CurrentRows)
        Else
            Get_Sales_Print_Detail_Note_Dv = New DataView(con.Con_DataSet.Tables("Sales_Print_Dtl_Note"), _
                                "", _
                                "Bill_Sno", _
                                DataViewRowState.CurrentRows)

        End If


    End Function
#End Region

#Region "Dos_print"
    ''' <summary>
    ''' Writes the bill, or for a KOT or a kitchen token the kitchen order, as 40-column text to
    ''' BillPrint.txt or KotPrint.txt and, unless previewing, sends it raw to the printer (RawPrint=1)
    ''' or runs the batch file of the same name.
    ''' </summary>
    Private Sub Sales_DosPrint_Job_01()
        ' Starts from the bill print configuration and switches to the KOT configuration for a
        ' KOT. The kitchen-token output uses the KotPrint file name but keeps the bill
        ' configuration.
        Dim Print_Ini As Print_Configuration = Sales_Print_Ini
        Dim File_Name As String = "BillPrint"
        Dim dp As New PrintDialog
        Dim ScriptStr As String = ""
        Dim I As Integer

        Try
            If Prop_Kot_Print = True Then Print_Ini = KOT_Print_Ini
            If Prop_Kot_Print = True Or Prop_Print_Multiple_Kitchen = True Then File_Name = "KotPrint"

            dp.PrinterSettings = New PrinterSettings
            If Print_Ini.Printer_Name <> String.Empty Then dp.PrinterSettings.PrinterName = Print_Ini.Printer_Name
            ' The kitchen printer set by Print_Bill overrides the configured printer name.
            If Prop_Kitchen_Printer_Name <> String.Empty Then dp.PrinterSettings.PrinterName = Prop_Kitchen_Printer_Name

            For I = 1 To Print_Ini.Top_Skip
                ScriptStr &= vbNewLine
            Next
            ' The argument 40 is the line width in characters used to lay out the text.
            ScriptStr &= Get_Sales_Print_Text(40)
            ' This loop starts at 0, so it adds Bottom_Skip + 1 line breaks. For example, a
            ' Bottom_Skip of 3 adds 4.
            For I = 0 To Print_Ini.Bottom_Skip
                ScriptStr &= vbNewLine
            Next
            ' The cut sequence goes on its own line after the bottom padding.
            If Print_Ini.Auto_Cut <> String.Empty Then ScriptStr &= vbNewLine & Print_Ini.Auto_Cut

            ' Each print overwrites the file of the previous one.
            Dim Fpath As String = MyappPath & "\" & File_Name & ".txt"
            Dim sw As IO.StreamWriter = IO.File.CreateText(Fpath)
            sw.WriteLine(ScriptStr)
            sw.Close()
            sw.Dispose()

            ' During preview only the text file is written; nothing is sent to the printer.
            If Prop_Preview = False Then
                If Print_Ini.RawPrint = True Then
                    DosPrint.SendFileToPrinter(dp.PrinterSettings.PrinterName, Fpath)
                Else
                    Print_BatchFile(MyappPath & "\" & File_Name & ".bat")
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg("Printing", "Sales_DosPrint_Job_01", ex)
        Finally
            dp.Dispose()
        End Try
    End Sub
#End Region

#Region "Win_Print_Main"

#Region "win_Sales_Print"
    ''' <summary>
    ''' Builds a PrintDocument for the sales layout. For a roll sheet it first draws the bill once
    ''' onto an off-screen bitmap, then sizes the paper to that content before returning the
    ''' document for printing or preview.
    ''' </summary>
    Private Function Sales_WinPrint_Job_01() As PrintDocument


        Dim Doc As New System.Drawing.Printing.PrintDocument
        If Sales_Print_Ini.Printer_Name <> String.Empty Then Doc.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        If Prop_Kitchen_Printer_Name <> String.Empty Then Doc.PrinterSettings.PrinterName = Prop_Kitchen_Printer_Name
        Dim pagearea As RectangleF
        pagearea = Doc.DefaultPageSettings.PrintableArea
        ' Mono reports no printable area for a CUPS queue; the page bounds stand in for it.
        If pagearea.IsEmpty Then pagearea = Doc.DefaultPageSettings.Bounds

        ' The bitmap matches the printable area and only serves the measuring pass. It is disposed
        ' before the document is returned.
        Dim bi As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(pagearea.Width)), Convert.ToInt32(Math.Floor(pagearea.Height)))
        Dim GrfBuff As Graphics = Graphics.FromImage(bi)
        Dim GrfBuffRectangle As Rectangle = New Rectangle(pagearea.X, pagearea.Y, pagearea.Width, pagearea.Height)
        Dim bUBuffRectangle As Rectangle = New Rectangle(pagearea.X, pagearea.Y, pagearea.Width, pagearea.Height)
        Dim setup As PageSettings = New PageSettings

        Doc.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Doc.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Doc.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without showing a progress dialog. OriginAtMargins makes
        ' drawing coordinates start at the configured margins.
        Doc.PrintController = New StandardPrintController
        Doc.OriginAtMargins = True


        If Sales_Print_Ini.RollSheet = True Then
            ' A zero width takes the paper's width and stores it in Sales_Print_Ini, so later
            ' calls reuse that value.
            If Sales_Print_Ini.Document_Width = 0 Then Sales_Print_Ini.Document_Width = Doc.DefaultPageSettings.PaperSize.Width
            ' The measuring pass runs before the paper size is set, because the custom size takes
            ' its height from PC_Height.
            Print_PrintPage_Sales_WinPrint_Job_01(Doc, New PrintPageEventArgs(GrfBuff, GrfBuffRectangle, bUBuffRectangle, setup))
            Doc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If
        GrfBuff.Dispose()
        bi.Dispose()


        ' A kitchen print attaches the kitchen-token page handler. The measuring pass above always
        ' uses the sales handler.
        If Prop_Print_Multiple_Kitchen = True Then
            AddHandler Doc.PrintPage, AddressOf Print_PrintPage_Kitchen_Token_WinPrint_Job_01
        Else
            AddHandler Doc.PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_01
        End If
        Return Doc

    End Function

#End Region


#End Region

End Class
