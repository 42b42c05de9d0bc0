' Builds three sales-return reports on this form: a product-wise detail listing, a tax summary by
' tax rate, and a tax detail by return and rate. Each method writes its SQL into the shared Sql
' field and reloads a named table in Con's dataset from it. It then wraps that table in a sorted
' DataView and gives the view to a new Bp_Report docked in Pan_Rep. Columns are declared on the
' report before Execute, and Drill_Down_Report is attached to the new report's Drill_Down event.
' The product report reads whatever table TmpSqlTable names, while both tax reports query the
' return head and detail tables directly for the picked date range.
Imports Bp_Panel.Panel_Manipulation
Imports Relax_Dll.Text_Command

Imports <xmlns:ns="http://tempuri.org/DataSet1.xsd">

Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declaration order sets the underlying values, so Today_Date is 0 and Custom is 4.
    ''' </summary>
    Private Enum Report_Period
        Today_Date
        Yesterday_Date
        This_Month
        This_Year
        Custom
    End Enum


    Private Sub Report_SretProdDtl()
        Dim Dv As New DataView
        Try

            Sql = "Select "
            Sql += " SalRet_No"
            Sql += ", SalRet_Date"
            Sql += ", SalRet_Ref_No"
            Sql += ", SalRet_Sno"
            Sql += ", SalRet_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' This business-type and flag test must stay identical to the one before the MyRep.Add
            ' calls below, so that each variant column added to the report exists in the selected
            ' data.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand = True Then
                    Sql += ", Var_Brand_Name"
                End If
                If Is_Var_Style = True Then
                    Sql += ", Var_Style_Name"
                End If
                If Is_Var_Design = True Then
                    Sql += ", Var_Design_Code"
                End If
                If Is_Var_Colour = True Then
                    Sql += ", Var_Colour_Name"
                End If
                If Is_Var_Size = True Then
                    Sql += ", Var_Size_Name"
                End If
            End If
            Sql += ", SalRet_Qty"
            Sql += ", SalRet_Selling"
            Sql += ", SalRet_Net_Amt"
            Sql += ", SalRet_Basic_Amt"
            Sql += ", SalRet_Item_Disc_Perc"
            Sql += ", SalRet_Item_Disc_Amt"
            Sql += ", SalRet_Cash_Disc1_Amt"
            Sql += ", SalRet_Vat_Perc"
            Sql += ", SalRet_Vat_Amt"
            Sql += ", Ctr_Code"

            ' No date condition is applied here; the row set is whatever TmpSqlTable holds when
            ' this runs.
            Sql += " from " & TmpSqlTable
            ' A book type of zero or less adds no filter, so every book type is listed.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            ' The named table is removed before the fill, so the view built next reads this
            ' query's result under that name.
            Con.Remove_DataTable("SalesRet_ProdDtl_Report")
            Con.Fill_DataSet(Sql, "SalesRet_ProdDtl_Report")

            Dv = New DataView(Con.Con_DataSet.Tables("SalesRet_ProdDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

            ' VB's And evaluates both sides. The previous report is disposed only outside
            ' drill-down; during a drill-down it is left in place while MyRep is pointed at the
            ' new one.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' For book type 3 the text "SalRet_Book_Type = 3" becomes "SalRet_Book_Type = @Book@".
            ' With book type 0 the SQL has no such condition, so the stored query is unchanged.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_View = Dv

            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product wise Sales Return Detail Report"

            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Add("SalRet_No", "SR No", 0, True)
            MyRep.Add("SalRet_Date", "SR Date", 80, , "dd/MM/yyyy")
            MyRep.Add("SalRet_Ref_No", "SR No", 70)
            MyRep.Add("SalRet_Item_Code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            ' This has the same gate as the select list above; changing one without the other
            ' leaves a column with no data or data with no column.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand = True Then
                    MyRep.Add("Var_Brand_Name", "Brand", 100)
                End If
                If Is_Var_Style = True Then
                    MyRep.Add("Var_Style_Name", "Style", 100)
                End If
                If Is_Var_Design = True Then
                    MyRep.Add("Var_Design_Code", "Design", 100)
                End If
                If Is_Var_Colour = True Then
                    MyRep.Add("Var_Colour_Name", "Colour", 100)
                End If
                If Is_Var_Size = True Then
                    MyRep.Add("Var_Size_Name", "Size", 100)
                End If
            End If
            MyRep.Add("SalRet_Qty", "Qty", 100, , , "Sum", "R")
            MyRep.Add("SalRet_Selling", "Selling", 80, , "#0.00", , "R")
            MyRep.Add("SalRet_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Basic_Amt", "Basic Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Item_Disc_Perc", "Item Disc %", 80, , "#0.00", , "R")
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Perc", "Vat %", 80, , "#0.00", , "R")
            MyRep.Add("SalRet_Vat_Amt", "Vat Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Ctr_Code", "Ctr", 60)

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to the freshly created instance, so each report object gets
            ' it once.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretProdDtl", ex)
        End Try

    End Sub

    Private Sub Report_SretTaxSum()
        Dim Dv As New DataView
        Try

            ' Taxable value is the basic sum, less item discount when the formula contains <<2>>,
            ' less cash discount when it contains <<3>>, and less VAT when Calc_PartOfRate is
            ' non-zero. For example, basic 1000, item discount 50, cash discount 20 and VAT 46.5
            ' with only <<2>> present gives 950.
            Sql = "select "
            Sql += " sum(Dtl.SalRet_Basic_Amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.SalRet_Vat_Amt) else 0 end Amount"
            Sql += ", SalRet_Vat_Perc"
            Sql += ", sum((Dtl.SalRet_Vat_Amt)) tax"
            Sql += " From Tran_SalesRet_Dtl Dtl with (nolock)"
            Sql += " inner join Tran_SalesRet_Head Head with (nolock) on Head.SalRet_No = Dtl.SalRet_No"
            ' Calc_No = 4 sits in the join condition, so returns with no matching config row still
            ' appear. Their Calc_formula and Calc_PartOfRate are null, both CASE tests fall to 0,
            ' and Amount equals the basic sum.
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = SalRet_formula_id and Calc_No = 4"

            ' Different dates give an inclusive BETWEEN; equal dates give an exact match. Each
            ' DateTime is turned into text by VB string concatenation.
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where SalRet_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
            Else
                Sql += " where SalRet_Date = '" & DtpFromDt.Value & "'"
            End If
            ' CStr(3) gives the same "SalRet_Book_Type = 3" text that the later Replace looks for,
            ' so the @Book@ placeholder still lands.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " and SalRet_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
            End If
            ' Only returns with status 1 are counted.
            Sql += " and SalRet_Status = 1"
            Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code)

            ' Calc_formula and Calc_PartOfRate are grouped so the CASE tests see a single value
            ' per group. One tax rate can therefore yield several rows when returns use different
            ' formulas.
            Sql += " group by"
            Sql += " SalRet_Vat_Perc"
            Sql += ", Calc_formula"
            Sql += ", Calc_PartOfRate"


            Con.Remove_DataTable("SalesRet_TaxSum_Report")
            Con.Fill_DataSet(Sql, "SalesRet_TaxSum_Report")

            ' The rows are ordered by tax rate.
            Dv = New DataView(Con.Con_DataSet.Tables("SalesRet_TaxSum_Report"), "", "SalRet_Vat_Perc", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The drill-down query keeps the date and company filters fixed and leaves only the
            ' book type open.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_View = Dv

            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Tax Summary Report"

            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ''---- Export Settings
            ''---------------------------------------------------------
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A3"
            ''---------------------------------------------------------

            MyRep.Add("Amount", "Taxable Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Perc", "Tax Rate", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Amount", 80, , "#0.00", "Sum", "R")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' As with the product report, the handler goes onto the new instance just created.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretTaxSum", ex)
        End Try

    End Sub

    Private Sub Report_SretTaxDtl()
        Dim Dv As New DataView
        Try

            ' This uses the same taxable-value expression as the summary, but it is evaluated per
            ' return rather than per rate.
            Sql = "select "
            Sql += " Dtl.SalRet_No"
            Sql += ", Head.SalRet_Ref_No"
            Sql += ", Head.SalRet_Date"
            Sql += ", sum(Dtl.SalRet_Basic_Amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.SalRet_Vat_Amt) else 0 end Amount"
            Sql += ", SalRet_Vat_Perc"
            Sql += ", sum((Dtl.SalRet_Vat_Amt)) tax"
            Sql += " From Tran_SalesRet_Dtl Dtl with (nolock)"
            Sql += " inner join Tran_SalesRet_Head Head with (nolock) on Head.SalRet_No = Dtl.SalRet_No"
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = SalRet_formula_id and Calc_No = 4"

            ' The date test mirrors the summary's, so both tax reports cover the same returns for
            ' the same range.
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where SalRet_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
            Else
                Sql += " where SalRet_Date = '" & DtpFromDt.Value & "'"
            End If
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " and SalRet_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
            End If
            Sql += " and SalRet_Status = 1"
            Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code)

            ' The grouping gives one row per return, tax rate and formula combination. A return
            ' with items at two rates therefore shows twice.
            Sql += " group by Dtl.SalRet_No"
            Sql += ", Head.SalRet_Ref_No"
            Sql += ", Head.SalRet_Date"
            Sql += ", SalRet_Vat_Perc"
            Sql += ", Calc_formula"
            Sql += ", Calc_PartOfRate"


            Con.Remove_DataTable("SalesRet_TaxDtl_Report")
            Con.Fill_DataSet(Sql, "SalesRet_TaxDtl_Report")

            ' Sorting by return number keeps the rows of each return together.
            Dv = New DataView(Con.Con_DataSet.Tables("SalesRet_TaxDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The placeholder substitution matches the other reports, so drill-down can rerun this
            ' query for another book type.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_View = Dv

            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Tax Detail Report"

            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            ''---- Export Settings
            ''---------------------------------------------------------
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A3"
            ''---------------------------------------------------------

            MyRep.Add("SalRet_No", "SalRet No", 0, True)
            MyRep.Add("SalRet_Date", "Ret Date", 80, , "dd/MM/yyyy")
            MyRep.Add("SalRet_Ref_No", "Ret No", 60)
            MyRep.Add("Amount", "Taxable Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Perc", "Tax Rate", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Amount", 80, , "#0.00", "Sum", "R")

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' Each new report instance gets one Drill_Down handler.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretTaxDtl", ex)
        End Try

    End Sub

End Class
