' Builds three VAT annexure grids for the date range picked on the form. The first covers taxed
' sales bills, the second taxed sales returns, and the third zero-rated sales and returns
' together, each limited to buyers whose TIN is longer than six characters. Each method builds a
' SQL string in the shared Sql member, reloads a named table through Con, wraps it in a sorted
' DataView and hands it to a new Relax_Dll.Bp_Report docked in Pan_Rep. The old report control is
' disposed first unless Drill_Down_Report_Query holds text, and each new control's Drill_Down
' event is wired to Drill_Down_Report. Any error is passed to ShowErrorMsg under the method's
' name.
Imports Relax_Dll.ModConnect
Imports Relax_Dll.ModCommon
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each report method reads this field. While it is empty, the current MyRep is disposed before
    ''' a new one replaces it. When it holds text, the old control stays in Pan_Rep underneath the
    ''' new one.
    ''' </summary>
    Private Drill_Down_Report_Query$
#Region "Rep-Annexure_15"
    ''' <summary>
    ''' Lists taxed sales bills per buyer, VAT rate and commodity for the picked dates, then shows
    ''' them in a new report control.
    ''' </summary>
    Private Sub Report_Annexure_15()
        Dim V_1 As New DataView
        Try
            ' The select sums detail amounts and groups by customer, formula, bill, reference,
            ' date, rate and commodity, so it gives one row per bill, rate and commodity. For
            ' example, a bill with items at two VAT rates yields two rows.
            Sql = "select Cust_Tin_Number"
            Sql += ", isnull(Cust_Name, '') as Cust_Name"
            Sql += ", Dtl.Bill_No "
            Sql += ", Bill_Ref_No"
            Sql += ", Head.Bill_Date"
            Sql += ", Item_Commodity"
            Sql += ", sum(Dtl.Bill_Basic_Amt)"
            ' Amount starts from the basic total. Item discount is subtracted when the formula
            ' text contains '<<2>>', cash discount when it contains '<<3>>', and VAT when
            ' Calc_PartOfRate is non-zero. Example: basic 1000, item discount 50, cash discount 20
            ' and VAT 47.5, with all three set, gives 1000-50-20-47.5 = 882.5. With no matching
            ' config row both columns are null, each CASE falls to 0, and Amount is the plain
            ' basic sum.
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
            Sql += ", Bill_Vat_Perc"
            Sql += ", sum(Dtl.Bill_Vat_Amt) tax"
            ' Total_Amount repeats the Amount expression and adds the VAT back. In the example
            ' that is 882.5 + 47.5 = 930; with Calc_PartOfRate zero it would be 930 + 47.5 =
            ' 977.5.
            Sql += ",((sum(Dtl.Bill_Basic_Amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end )+ (Sum(Dtl.Bill_Vat_Amt))) as Total_Amount"
            Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
            Sql += " Inner join Mast_item on Item_code=Bill_Item_code"
            Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
            Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.Bill_Cust_Code"
            ' The left join keeps bills with no matching formula. Calc_formula and Calc_PartOfRate
            ' must stay in the GROUP BY because the CASE expressions use them outside an
            ' aggregate.
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
            ' Equal pickers give an exact-date match; otherwise BETWEEN includes both end dates.
            ' Only rows with a positive VAT rate and a customer TIN longer than six characters
            ' pass. A bill with no matching customer has a null TIN, len returns null, and the row
            ' drops out.
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Bill_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "' and Dtl.Bill_Vat_Perc >0 and len(cust_tin_number)>6"
            Else
                Sql += " where Bill_Date = '" & DtpFromDt.Value & "' and Dtl.Bill_Vat_Perc >0 and len(cust_tin_number)>6"
            End If
            ' Only status 1, book type 1 bills are kept. The clause Get_MCL_Filt builds from
            ' Prop_Multiple_Company_Code for Head.Bill_Comp is then appended before GROUP BY.
            Sql += " and Bill_Status = 1 and Bill_Book_Type = 1"
            Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code)
            Sql += " group by"
            Sql += " isnull(Cust_Name, '')"
            Sql += ", Calc_formula"
            Sql += ", Calc_PartOfRate"
            Sql += ", Dtl.Bill_No"
            Sql += ", Head.Bill_Ref_No"
            Sql += ", Head.Bill_Date"
            Sql += ", Bill_Vat_Perc"
            Sql += ", Item_commodity"
            Sql += ", Cust_Tin_Number"

            ' Any table left under this name by an earlier run is removed before the query refills
            ' it. The view has no row filter and sorts by date, then bill number.
            Con.Remove_DataTable("Annexure_15")
            Con.Fill_DataSet(Sql, "Annexure_15")
            V_1 = New DataView(Con.Con_DataSet.Tables("Annexure_15"), "", "Bill_Date, Bill_No", DataViewRowState.CurrentRows)
            ' The old control is disposed only when no drill-down query text is set. The new
            ' control is parented to Pan_Rep and docked to fill it.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = V_1
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Annexure_15 Report"
            ' The export name is the company TIN, then the month and four-digit year of the from
            ' date, then the suffix A2.
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A2"
            MyRep.Report_Excel_SheetName = "Annex_15"
            MyRep.Report_Serial_Number_Caption = "serial_no"
            ' Columns bind to the field names produced by the query's aliases, so renaming an
            ' alias in the SQL means changing the matching Add call. Only the three money columns
            ' get the Sum argument; the rate column gets the format and R but no Sum.
            MyRep.Add("Cust_Tin_Number", "Buyer Taxpayer Identification Number", 250)
            MyRep.Add("Cust_Name", "Name Of Buyer", 250)
            MyRep.Add("Bill_Ref_No", "Invoice No", 120)
            MyRep.Add("Bill_Date", "Invoice Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Item_Commodity", "Commodity Code", 80)
            MyRep.Add("Amount", "Sale Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Perc", "Rate Of Tax", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Charged", 80, , "#0.00", "Sum", "R")
            MyRep.Add("Total_Amount", "Total Value", 120, , "#0.00", "Sum", "R")
            ' Execute runs after all columns are added. The Drill_Down handler is attached to the
            ' new control on every build.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Any failure while querying or building the grid goes to ShowErrorMsg with the form
            ' name and this method's name, and is not rethrown.
            ShowErrorMsg(Me.Name, "Report_Annexure_15", ex)
        End Try
    End Sub
#End Region
#Region "Rep-Annexure_19"
    ''' <summary>
    ''' Uses the same columns, arithmetic and grouping as the taxed sales report, but reads the
    ''' sales return tables and their SalRet columns.
    ''' </summary>
    Private Sub Report_Annexure_19()
        Dim V_1 As New DataView
        Try
            Sql = "select Cust_Tin_Number"
            Sql += ", isnull(Cust_Name, '') as Cust_Name"
            Sql += ", Dtl.SalRet_No "
            Sql += ", Salret_Ref_No"
            ' The return date is aliased Bill_Date so the view sort and the Invoice Date column
            ' use the same field name as the sales report. GROUP BY still names Head.Salret_Date.
            Sql += ", Head.SalRet_Date Bill_Date"
            Sql += ", Item_Commodity"
            Sql += ", sum(Dtl.SalRet_Basic_Amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Salret_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.salret_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.salret_Vat_Amt) else 0 end Amount"
            Sql += ", Salret_Vat_Perc"
            Sql += ", sum(Dtl.Salret_Vat_Amt) tax"
            Sql += ",((sum(Dtl.salret_Basic_Amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.salret_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.salret_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.salret_Vat_Amt) else 0 end )+ (Sum(Dtl.salret_Vat_Amt))) as Total_Amount"
            Sql += " From Tran_Salesret_Dtl Dtl with (nolock)"
            Sql += " Inner join Mast_item on Item_code=salret_Item_code"
            Sql += " inner join Tran_Salesret_Head Head with (nolock) on Head.Salret_No = Dtl.Salret_No"
            Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.SalRet_Cust_Code"
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = salret_formula_id and Calc_No = 4"

            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Salret_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "' and Dtl.Salret_Vat_Perc >0 and len(cust_tin_number)>6"
            Else
                Sql += " where Salret_Date = '" & DtpFromDt.Value & "' and Dtl.Salret_Vat_Perc >0 and len(cust_tin_number)>6"
            End If
            ' There is no status filter here; only book type 1 and the company clause apply.
            Sql += " and SalRet_Book_Type = 1"
            Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code)
            Sql += " group by"
            Sql += " isnull(Cust_Name, '')"
            Sql += ", Calc_formula"
            Sql += ", Calc_PartOfRate"
            Sql += ", Dtl.SalRet_No"
            Sql += ", Head.Salret_Ref_No"
            Sql += ", Head.Salret_Date"
            Sql += ", Salret_Vat_Perc"
            Sql += ", Item_commodity"
            Sql += ", Cust_Tin_Number"

            Con.Remove_DataTable("Annexure_19")
            Con.Fill_DataSet(Sql, "Annexure_19")
            ' Sorted by the aliased Bill_Date, then by return number.
            V_1 = New DataView(Con.Con_DataSet.Tables("Annexure_19"), "", "Bill_Date, Salret_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = V_1
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Annexure_19 Report"
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A2"
            MyRep.Report_Excel_SheetName = "Annex_19"
            MyRep.Report_Serial_Number_Caption = "serial_no"
            MyRep.Add("Cust_Tin_Number", "Buyer Taxpayer Identification Number", 250)
            MyRep.Add("Cust_Name", "Name Of Buyer", 250)
            ' Invoice No and Rate Of Tax bind to the return's own columns Salret_Ref_No and
            ' Salret_Vat_Perc, which the query leaves unaliased.
            MyRep.Add("Salret_Ref_No", "Invoice No", 120)
            MyRep.Add("Bill_Date", "Invoice Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Item_Commodity", "Commodity Code", 80)
            MyRep.Add("Amount", "Sale Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Salret_Vat_Perc", "Rate Of Tax", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Charged", 80, , "#0.00", "Sum", "R")
            MyRep.Add("Total_Amount", "Total Value", 120, , "#0.00", "Sum", "R")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_Annexure_19", ex)
        End Try
    End Sub
#End Region
#Region "Rep-Annexure_21"
    ''' <summary>
    ''' Lists zero-rated sales and sales returns together for the picked dates, for buyers whose TIN
    ''' is longer than six characters.
    ''' </summary>
    Private Sub Report_Annexure_21()
        Dim V_1 As New DataView
        Try
            Sql = "select Cust_Tin_Number"
            Sql += ", isnull(Cust_Name, '') as Cust_Name"
            ' Both halves of the UNION ALL alias their columns to the same names in the same
            ' order. The union matches columns by position, and the report binds by the first
            ' half's names. Amount here is the basic total only, with no discount or VAT
            ' adjustment.
            Sql += ", Dtl.Bill_No Bill_no"
            Sql += ", Bill_Ref_No Invoice_No"
            Sql += ", Head.Bill_Date Invoice_Date"
            Sql += ", Item_Commodity"
            Sql += ", sum(Dtl.Bill_Basic_Amt) Amount"
            ' Literal text columns tag each row's source, so sales and returns can be told apart
            ' after the union. UNION ALL keeps every row, including identical rows from the two
            ' halves.
            Sql += ", 'Sales' as TypeOfTrans"
            Sql += ", 'Notification for seller' as ExcemptionType"
            Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
            Sql += " Inner join Mast_item on Item_code=Bill_Item_code"
            Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
            Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.Bill_Cust_Code"
            ' Uses the same date rule as the other reports, but the VAT rate must equal 0.
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Bill_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "' and Dtl.Bill_Vat_Perc=0 and len(cust_tin_number)>6"
            Else
                Sql += " where Bill_Date = '" & DtpFromDt.Value & "' and Dtl.Bill_Vat_Perc =0 and len(cust_tin_number)>6"
            End If
            Sql += " and Bill_Status = 1 and Bill_Book_Type = 1"
            Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code)
            Sql += " group by"
            Sql += " isnull(Cust_Name, '')"
            Sql += ", Dtl.Bill_No"
            Sql += ", Head.Bill_Ref_No"
            Sql += ", Head.Bill_Date"
            Sql += ", Item_commodity"
            Sql += ", Cust_Tin_Number"
            Sql += " Union All "
            ' The return half reads the sales return tables but keeps the sales half's column
            ' order and aliases.
            Sql += " select Cust_Tin_Number"
            Sql += ", isnull(Cust_Name, '') as Cust_Name"
            Sql += ", Dtl.Salret_No Bill_No"
            Sql += ", Head.Salret_REf_No Invoice_No"
            Sql += ", Head.Salret_Date Invoice_Date"
            Sql += ", Item_Commodity"
            Sql += ", sum(Dtl.salret_Basic_Amt) as Amount"
            Sql += ", 'Sales Return' as TypeOfTrans"
            Sql += ", 'Notification for seller' as ExcemptionType"
            Sql += " From Tran_Salesret_Dtl Dtl with (nolock) Inner join Mast_item on Item_code=salret_Item_code "
            Sql += " inner join Tran_Salesret_Head Head with (nolock) on Head.Salret_No = Dtl.salret_No"
            Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.salret_Cust_Code "
            ' The same date, zero-rate and TIN rules are repeated for the return date.
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Salret_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "' and Dtl.Salret_Vat_Perc=0 and len(cust_tin_number)>6"
            Else
                Sql += " where salret_Date = '" & DtpFromDt.Value & "' and Dtl.Salret_Vat_Perc =0 and len(cust_tin_number)>6"
            End If
            Sql += " and Salret_Book_Type=1 "
            Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code)
            ' The return half groups by the same keys as the sales half, so each zero-rated return
            ' gives one row per commodity.
            Sql += " group by isnull(Cust_Name, ''), Dtl.salret_no, "
            Sql += " Head.salret_Ref_No, Head.salret_Date, Item_commodity,cust_tin_number"
            Con.Remove_DataTable("Annexure_21")
            Con.Fill_DataSet(Sql, "Annexure_21")
            ' Sorted by Invoice_Date, then by Bill_No, which after the union holds either a sales
            ' bill number or a return number.
            V_1 = New DataView(Con.Con_DataSet.Tables("Annexure_21"), "", "Invoice_Date, Bill_No", DataViewRowState.CurrentRows)
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = V_1
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Annexure_21 Report"
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A2"
            MyRep.Report_Excel_SheetName = "Annex_21"
            MyRep.Report_Serial_Number_Caption = "serial_no"
            MyRep.Add("Cust_Tin_Number", "Buyer Taxpayer Identification Number", 250)
            MyRep.Add("Cust_Name", "Name Of Buyer", 250)
            MyRep.Add("Invoice_No", "Invoice No", 120)
            MyRep.Add("Invoice_Date", "Invoice Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Item_Commodity", "Commodity Code", 80)
            MyRep.Add("Amount", "Sale Value", 100, , "#0.00", "Sum", "R")
            ' The two text columns get no format or Sum argument.
            MyRep.Add("TypeOfTrans", "Type Of Transaction", 200)
            MyRep.Add("ExcemptionType", "Excemption Type", 200)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Errors are reported under this method's name, like the other reports.
            ShowErrorMsg(Me.Name, "Report_Annexure_21", ex)
        End Try
    End Sub
#End Region
End Class
