' Builds two purchase reports over the rows in TmpSqlTable and shows them in the form's report
' panel. One is a line-per-receipt-note detail, and the other is a month-by-month summary of
' purchase returns. Each method follows the same path. It builds a SQL string, loads the result
' into a named table of the shared Con dataset, and wraps that table in a sorted DataView. It then
' replaces the shared MyRep control with a freshly configured Bp_Report and wires its Drill_Down
' event back to Drill_Down_Report. Both methods read the shared Drill_Down_Report_Query and
' Drill_Down_Report_Book_Type values and the optional manual deduction and addition captions, so
' these must be set before either method runs.
Imports Relax_Dll
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"
#End Region
#Region "Reports"
    ''' <summary>
    ''' Lists every receipt note individually, optionally narrowed by the current drill-down filter
    ''' and book type, and registers one report column per selected field.
    ''' </summary>
    Private Sub Report_PurRnDetail()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            Sql = Sql & " PurRn_No, PurRn_Ref_No, PurRn_Date"
            Sql = Sql & ", PurRn_Dist_Code, Dist_Id, Dist_Name"
            Sql = Sql & ", PurRn_Doc_Dt, PurRn_Doc_no, PurRn_Doc_Amt"
            Sql = Sql & ", PurRn_Net_Amt, PurRn_Basic_Amt"
            Sql = Sql & ", PurRn_Net_Amt, PurRn_Basic_Amt"
            Sql = Sql & ", PurRn_Item_Disc_Amt, PurRn_Item_Disc2_Amt, PurRn_Cash_Disc1_Perc, PurRn_Cash_Disc1_Amt"
            Sql = Sql & ", PurRn_Cash_Disc2_Perc, PurRn_Cash_Disc2_Amt"
            Sql = Sql & ", PurRn_Vat_Amt, PurRn_Freight_Amt"
            ' Each of the six optional manual amounts is selected only when its configured caption
            ' is non-empty. The same six tests are repeated before the Add calls below, so a
            ' column is registered exactly when the query returns it. Change both places together.
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                Sql = Sql & ", PurRn_Manual_Disc1_Amt"
            End If
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                Sql = Sql & ", PurRn_Manual_Disc2_Amt"
            End If
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                Sql = Sql & ", PurRn_Manual_Disc3_Amt"
            End If
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                Sql = Sql & ", PurRn_Manual_Add1_Amt"
            End If
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                Sql = Sql & ", PurRn_Manual_Add2_Amt"
            End If
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                Sql = Sql & ", PurRn_Manual_Add3_Amt"
            End If
            Sql = Sql & ", PurRn_Round_Off_Amt"
            Sql = Sql & ", Taxable_Sales_Value"
            Sql = Sql & ", Profit_Amt"
            Sql = Sql & ", Profit_Perc"
            Sql = Sql & ", ROI_Perc"
            Sql = Sql & ", User_Id, Ctr_Code"
            ' TmpSqlTable is the source for both reports, so it must already hold the rows to be
            ' reported when this runs.
            Sql = Sql & " from " & TmpSqlTable
            ' An empty Drill_Down_Report_Query means a top-level run with no WHERE from the
            ' drill-down. Otherwise its text is used verbatim as the first condition.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql & " where " & Drill_Down_Report_Query
            End If
            ' The book-type condition is joined with "where" or "and" depending on whether a
            ' drill-down condition already opened the WHERE clause. For example, with a query of
            ' Dist_Id = 5 and book type 2, the tail becomes " where Dist_Id = 5 and
            ' PurRn_Book_Type = 2". With no query and book type 2, it becomes " where
            ' PurRn_Book_Type = 2". A book type of zero or less adds nothing.
            If Drill_Down_Report_Book_Type > 0 Then
                If Drill_Down_Report_Query = String.Empty Then
                    Sql = Sql & " where "
                Else
                    Sql = Sql & " and "
                End If

                Sql = Sql & " PurRn_Book_Type = " & Drill_Down_Report_Book_Type
            End If

            ' Remove_DataTable, Fill_DataSet and the DataView below all use the same table name.
            ' If one is renamed, the others must be renamed with it.
            Con.Remove_DataTable("PurchaseRn_Dtl_Report", False)
            Con.Fill_DataSet(Sql, "PurchaseRn_Dtl_Report", False)
            ' The empty row filter keeps all current rows, and sorting on PurRn_No lists the notes
            ' in receipt-note order.
            Dv = New DataView(Con.Con_DataSet.Tables("PurchaseRn_Dtl_Report"), "", "PurRn_No", DataViewRowState.CurrentRows)

            ' Only a top-level run disposes the previous report control. During a drill-down the
            ' old control is left in the panel, and the new one is docked over it and brought to
            ' the front below.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The literal book-type clause is swapped for the @Book@ placeholder before the query
            ' is handed to the report. With book type 4, "PurRn_Book_Type = 4" becomes
            ' "PurRn_Book_Type = @Book@". When the type is zero, no such clause was appended, so
            ' the text is passed unchanged.
            MyRep.Report_Query = Replace(Sql, "PurRn_Book_Type = " & Drill_Down_Report_Book_Type, "PurRn_Book_Type = @Book@")
            ' The column name given here must match the one used in the WHERE clause and in the
            ' Replace above.
            MyRep.Report_Book_Type_Column = "PurRn_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Receipt Note No wise Detail Report"
            ' Every Add names a column from the SELECT list above. The name must match exactly, or
            ' the report is asked for a field the DataView does not contain.
            MyRep.Add("PurRn_No", "Purchase Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Ref_No", "Rn No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Dist_Id", "Dist Id", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("PurRn_Doc_Dt", "Doc Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Doc_no", "Doc No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Doc_Amt", "Doc Amount", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Net_Amt", "Rn Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("PurRn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("PurRn_Cash_Disc1_Perc", "Cash1 Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Cash_Disc2_Perc", "Cash2 Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRn_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("PurRn_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("PurRn_Freight_Amt", "Freight Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                ' For the optional amounts, the column header is the configured caption itself
                ' rather than a fixed label.
                MyRep.Add("PurRn_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                MyRep.Add("PurRn_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                MyRep.Add("PurRn_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                MyRep.Add("PurRn_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                MyRep.Add("PurRn_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                MyRep.Add("PurRn_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            MyRep.Add("PurRn_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("Taxable_Sales_Value", "SalesAmt WO-Tax", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Profit_Amt", "Profit Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("ROI_Perc", "R.O.I %", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Profit_Perc", "Profit %", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            ' PurRn_Dist_Code is selected in the query and registered here last, with the same
            ' width 0 and True arguments as PurRn_No.
            MyRep.Add("PurRn_Dist_Code", "Dist_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            ' Execute runs only after all properties and columns are set, so any change to columns
            ' must be made above this call.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the newly created control on every run. A drill-down from
            ' this report therefore calls Drill_Down_Report again.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure while building, loading or configuring is reported with the form name
            ' and this method's name, and the report is left as it was when the error occurred.
            ShowErrorMsg(Name, "Report_PurRnDetail", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Totals purchase returns per calendar month, with one row for each month and year pair found
    ''' in TmpSqlTable, optionally limited to one book type.
    ''' </summary>
    Private Sub Report_PRetMonSum()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            ' Grouping is by month and year together, so the same month in different years stays
            ' separate. min(PurRet_Date) gives each group a real date to sort and display. For
            ' example, returns on the 5th and the 20th of one month collapse into one row whose
            ' PurRet_Date is the 5th, with their amounts summed.
            Sql = Sql & " month(PurRet_Date), year(PurRet_Date), min(PurRet_Date) PurRet_Date, Sum(PurRet_Net_Amt) as PurRet_Net_Amt"
            Sql = Sql & ", Sum(PurRet_Basic_Amt) as PurRet_Basic_Amt, Sum(PurRet_Item_Disc_Amt) as PurRet_Item_Disc_Amt, Sum(PurRet_Item_Disc2_Amt) as PurRet_Item_Disc2_Amt, Sum(PurRet_Cash_Disc1_Amt) as PurRet_Cash_Disc1_Amt, Sum(PurRet_Cash_Disc2_Amt) as PurRet_Cash_Disc2_Amt, Sum(PurRet_Vat_Amt) as PurRet_Vat_Amt"
            Sql = Sql & ", Sum(PurRet_Freight_Amt) as PurRet_Freight_Amt"
            ' As in the detail report, each optional manual amount is summed only when its caption
            ' is configured, and the matching Add calls below use the same tests.
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                Sql = Sql & ", Sum(PurRet_Manual_Disc1_Amt) as PurRet_Manual_Disc1_Amt"
            End If
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                Sql = Sql & ", Sum(PurRet_Manual_Disc2_Amt) as PurRet_Manual_Disc2_Amt"
            End If
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                Sql = Sql & ", Sum(PurRet_Manual_Disc3_Amt) as PurRet_Manual_Disc3_Amt"
            End If
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                Sql = Sql & ", Sum(PurRet_Manual_Add1_Amt) as PurRet_Manual_Add1_Amt"
            End If
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                Sql = Sql & ", Sum(PurRet_Manual_Add2_Amt) as PurRet_Manual_Add2_Amt"
            End If
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                Sql = Sql & ", Sum(PurRet_Manual_Add3_Amt) as PurRet_Manual_Add3_Amt"
            End If
            Sql = Sql & ", Sum(PurRet_Round_Off_Amt) as PurRet_Round_Off_Amt"
            Sql = Sql & " from " & TmpSqlTable
            ' Only the book type filters this summary. Drill_Down_Report_Query is not added to the
            ' WHERE clause here, although it still decides below whether the old report is
            ' disposed.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql = Sql & " where PurRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            ' The GROUP BY has to follow the optional WHERE. Every selected column apart from
            ' month and year is an aggregate, which is what makes this grouping valid.
            Sql = Sql & " Group by month(PurRet_Date), year(PurRet_Date)"

            Con.Remove_DataTable("PurchaseRet_MonSum_Report", False)
            Con.Fill_DataSet(Sql, "PurchaseRet_MonSum_Report", False)
            ' Sorting on the per-month minimum date orders the rows chronologically across year
            ' boundaries. Sorting on the month number alone would not.
            Dv = New DataView(Con.Con_DataSet.Tables("PurchaseRet_MonSum_Report"), "", "PurRet_Date", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The book-type literal becomes the @Book@ placeholder in the same way as in the
            ' detail report. With no book type, the query is passed unchanged.
            MyRep.Report_Query = Replace(Sql, "PurRet_Book_Type = " & Drill_Down_Report_Book_Type, "PurRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "PurRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase Return Monthly Summary"
            ' The graph is keyed on the same date column that the view is sorted by.
            MyRep.Report_Graph_Field = "PurRet_Date"

            ' The "MMMM yyyy" format shows only the month name and year, so the day taken from
            ' min() does not appear in the report.
            MyRep.Add("PurRet_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' This Add passes True in the ninth argument, unlike the other amount columns here. It
            ' is the only column in either report set up that way.
            MyRep.Add("PurRet_Net_Amt", "Return Amount", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRet_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRet_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRet_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRet_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRet_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurRet_Freight_Amt", "Freight Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                MyRep.Add("PurRet_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                MyRep.Add("PurRet_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                MyRep.Add("PurRet_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                MyRep.Add("PurRet_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                MyRep.Add("PurRet_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                MyRep.Add("PurRet_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            MyRep.Add("PurRet_Round_Off_Amt", "Round Off", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            ' Execute comes after the title, graph field and every column are set.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()
            ' The new control's drill-down is routed to the same shared handler as the detail
            ' report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' Failures are reported under this method's name through the same error routine as the
            ' detail report.
            ShowErrorMsg(Name, "Report_PRetMonSum", ex)
        End Try
    End Sub
#End Region
End Class
