' Builds two purchase summary reports on this form, a monthly summary and a daily summary, each
' totalling the amount columns of the table named by TmpSqlTable. Each method composes a SQL
' string, fills a named table in Con's dataset, wraps it in a DataView sorted by Purc_Date and
' hands that view to a new Bp_Report docked in Pan_Rep. The monthly report sets a month-and-year
' drill-down with report type "DailySum", and the daily report sets a per-date drill-down with
' report type "Detail". Both attach Drill_Down_Report to the report's Drill_Down event. The shared
' fields Drill_Down_Report_Query and Drill_Down_Report_Book_Type decide the filters and whether
' the previous report control is disposed.
Imports System.Data.SqlClient
Imports Bp_Panel.Bp_Panel
Imports RawPrint
Imports System.Drawing.Printing
Imports Relax_Dll.Relax_Support
Imports Relax_Dll

Partial Public Class FrmRep_Purchase
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Produces one row per calendar month. min(Purc_Date) gives each group a real date to sort and
   ''' display by: purchases dated 3 and 20 March 2023 collapse into one row with Month 3, Year 2023
   ''' and the 3 March date.
   ''' </summary>
   Private Sub Report_MonSum()
      Dim Vw1 as New DataView

      Try
         Sql = "Select"
         ' Month and year are both selected and grouped, because grouping by month alone would
         ' merge the same month of different years.
         Sql += " month(Purc_Date) Month_Purc_Date, year(Purc_Date) Year_Purc_Date, min(Purc_Date) Purc_Date, Sum(Purc_Net_Amt) as Purc_Net_Amt"
         Sql += ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt, Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt, Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt, Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt, Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt, Sum(Purc_Vat_Amt) as Purc_Vat_Amt"
         Sql += ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt, Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
         ' Each optional column is selected only when its configured label is non-empty. The
         ' matching checks further down add the display columns, so both sets of checks must
         ' change together or a report column would name a field the query never returned.
         if Config_Var_FlexInv_Manual_Ded1_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Disc1_Amt) as Purc_Manual_Disc1_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Ded2_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Disc2_Amt) as Purc_Manual_Disc2_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Ded3_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Disc3_Amt) as Purc_Manual_Disc3_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Add1_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Add1_Amt) as Purc_Manual_Add1_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Add2_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Add2_Amt) as Purc_Manual_Add2_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Add3_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Add3_Amt) as Purc_Manual_Add3_Amt"
         End if      
         Sql += ", Sum(Purc_Round_Off_Amt) as Purc_Round_Off_Amt"
         Sql += " from " & TmpSqlTable 

         ' Only the book type filter is applied here; a value of zero or less leaves the query
         ' unfiltered, so all book types are summed together.
         if Drill_Down_Report_Book_Type > 0 ' from select book date is fixed so addin this filter
            Sql += " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
         End if

         Sql += " Group by month(Purc_Date), year(Purc_Date)"
         ' The earlier table of this name is removed first, so the fill builds the report from a
         ' fresh table rather than one left over from a previous run.
         Con.Remove_DataTable("Purchase_MonSum_Report", False)
         Con.Fill_DataSet(Sql, "Purchase_MonSum_Report", False)
         ' The empty row filter keeps every row, and sorting on the per-month minimum date puts
         ' months in calendar order.
         Vw1 = New DataView(Con.Con_DataSet.Tables("Purchase_MonSum_Report"), "", "Purc_Date", DataViewRowState.CurrentRows)

         ' The old report is disposed only for a top-level run with no drill-down query; during a
         ' drill-down it is left in the panel, and BringToFront later puts the new report above
         ' it.
         If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
         MyRep = New Bp_Report
         MyRep.Parent = Pan_Rep
         MyRep.Dock = DockStyle.Fill
         
         ' The literal book type is swapped for the @Book@ placeholder in the stored query: book
         ' type 2 turns "Purc_Book_Type = 2" into "Purc_Book_Type = @Book@". With book type 0 no
         ' such text exists, so the query is stored unchanged.
         MyRep.Report_Query = Replace(sql,"Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
         MyRep.Report_Book_Type_Column = "Purc_Book_Type"
         MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
         MyRep.Report_View = Vw1
         MyRep.Report_Show_AlternateColor = False
         MyRep.Report_Title = "Purchase Monthly Summary"
         MyRep.Report_Graph_Field = "Purc_Date"
         ' The {0} and {1} slots take the fields named in Report_Drill_Down_Param, in that order.
         ' A row with Month 3 and Year 2023 yields "month(Purc_Date) = 3 and year(Purc_Date) =
         ' 2023", the same shape of condition that Report_DailySum appends after "where" when it
         ' finds it in Drill_Down_Report_Query.
         MyRep.Report_Drill_Down_Query = "month(Purc_Date) = {0} and year(Purc_Date) = {1}"
         MyRep.Report_Drill_Down_Param = "Month_Purc_Date, Year_Purc_Date"
         MyRep.Report_Drill_Down_Report_Type = "DailySum"

         ' Month and Year have width 0 but must stay in the column list, because they are the
         ' fields the drill-down parameters read.
         MyRep.Add("Month_Purc_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Year_Purc_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
         ' The "MMMM yyyy" format shows the month's first purchase date as a month name and year,
         ' hiding the day.
         MyRep.Add("Purc_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Net_Amt", "Purchase Amount", 100, False, "#0.00", "Sum", "R", False, true, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Freight_Amt", "Freight Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Packing_Amt", "Packing Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

         if Config_Var_FlexInv_Manual_Ded1_Value <> string.Empty
            MyRep.Add("Purc_Manual_Disc1_Amt", config_var_flexinv_manual_ded1_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Ded2_Value <> string.Empty
            MyRep.Add("Purc_Manual_Disc2_Amt", config_var_flexinv_manual_ded2_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Ded3_Value <> string.Empty
            MyRep.Add("Purc_Manual_Disc3_Amt", config_var_flexinv_manual_ded3_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Add1_Value <> string.Empty
            MyRep.Add("Purc_Manual_Add1_Amt", config_var_flexinv_manual_add1_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Add2_Value <> string.Empty
            MyRep.Add("Purc_Manual_Add2_Amt", config_var_flexinv_manual_add2_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Add3_Value <> string.Empty
            MyRep.Add("Purc_Manual_Add3_Amt", config_var_flexinv_manual_add3_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         ' Round off is added last for every configuration, after whichever manual columns are
         ' enabled.
         MyRep.Add("Purc_Round_Off_Amt", "Round Off", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

         ' Execute runs only after the query, view, drill-down settings and every column are set,
         ' so any new column must be added above this call.
         MyRep.Execute()

         MyRep.BringToFront()
         MyRep.Focus()
         ' The handler is attached to each newly created report, so drill-down clicks on this
         ' report reach Drill_Down_Report.
         AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

      Catch Ex As Exception
         ' Any failure goes to ShowErrorMsg with the form and method names, and the report may be
         ' left partly configured.
         ShowErrorMsg(me.name, "Report_MonSum", ex)
      End Try
   End Sub

   ''' <summary>
   ''' Produces one row per distinct Purc_Date, optionally narrowed by the drill-down condition
   ''' passed in through Drill_Down_Report_Query.
   ''' </summary>
   Private Sub Report_DailySum()
      Dim Vw1 as New DataView

      Try
         Sql = "Select"
         Sql += " Purc_Date, Sum(Purc_Net_Amt) as Purc_Net_Amt"
         Sql += ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt, Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt, Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt, Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt, Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt, Sum(Purc_Vat_Amt) as Purc_Vat_Amt"
         Sql += ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt, Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
         if Config_Var_FlexInv_Manual_Ded1_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Disc1_Amt) as Purc_Manual_Disc1_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Ded2_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Disc2_Amt) as Purc_Manual_Disc2_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Ded3_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Disc3_Amt) as Purc_Manual_Disc3_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Add1_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Add1_Amt) as Purc_Manual_Add1_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Add2_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Add2_Amt) as Purc_Manual_Add2_Amt"
         End if      
         if Config_Var_FlexInv_Manual_Add3_Value <> string.Empty
            Sql += ", Sum(Purc_Manual_Add3_Amt) as Purc_Manual_Add3_Amt"
         End if      
         Sql += ", Sum(Purc_Round_Off_Amt) as Purc_Round_Off_Amt"
         Sql += " from " & TmpSqlTable 
         ' The drill-down condition is appended as raw SQL text, so it must already be a valid
         ' predicate on this table's columns.
         if Drill_Down_Report_Query <> String.Empty
            Sql += " where " & Drill_Down_Report_Query
         End if
         If Drill_Down_Report_Book_Type > 0
            ' The keyword depends on whether a where clause already exists. With a drill-down for
            ' March 2023 and book type 2 the clause becomes "where month(Purc_Date) = 3 and
            ' year(Purc_Date) = 2023 and Purc_Book_Type = 2"; with no drill-down it is just "where
            ' Purc_Book_Type = 2".
            If Drill_Down_Report_Query = String.Empty  Then sql += " where "  Else   sql += " and "
            Sql += " Purc_Book_Type = " & Drill_Down_Report_Book_Type
         End If
         ' Grouping is on the full Purc_Date value, so any rows whose dates differ by time of day
         ' form separate rows.
         Sql += " Group by Purc_Date"
         Con.Remove_DataTable("Purchase_DailySum_Report", False)
         Con.Fill_DataSet(Sql, "Purchase_DailySum_Report", False)

         Vw1 = New DataView(Con.Con_DataSet.Tables("Purchase_DailySum_Report"), "", "Purc_Date", DataViewRowState.CurrentRows)
         ' The dispose rule matches the monthly report: a drilled-down daily report leaves its
         ' parent report in place underneath.
         If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
         MyRep = New Bp_Report
         MyRep.Parent = Pan_Rep
         MyRep.Dock = DockStyle.Fill
         ' The stored query keeps the drill-down condition and replaces only the book type value
         ' with @Book@.
         MyRep.Report_Query = Replace(sql,"Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
         MyRep.Report_Book_Type_Column = "Purc_Book_Type"
         MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
         MyRep.Report_View = Vw1
         MyRep.Report_Show_AlternateColor = False
         MyRep.Report_Title = "Purchase Daily Summary"
         MyRep.Report_Graph_Field = "Purc_Date"
         ' The date is quoted because it is substituted into SQL as text; a row for a given date
         ' yields a condition such as "Purc_Date = '…'" built from that row's Purc_Date value.
         MyRep.Report_Drill_Down_Query = "Purc_Date = '{0}'"
         MyRep.Report_Drill_Down_Param = "Purc_Date"
         MyRep.Report_Drill_Down_Report_Type = "Detail"
         ' Here the date column is formatted "dd/MM/yyyy" because each row is a single day rather
         ' than a month.
         MyRep.Add("Purc_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Net_Amt", "Purchase Amount", 100, False, "#0.00", "Sum", "R", False, true, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Freight_Amt", "Freight Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         MyRep.Add("Purc_Packing_Amt", "Packing Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

         if Config_Var_FlexInv_Manual_Ded1_Value <> string.Empty
            MyRep.Add("Purc_Manual_Disc1_Amt", config_var_flexinv_manual_ded1_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Ded2_Value <> string.Empty
            MyRep.Add("Purc_Manual_Disc2_Amt", config_var_flexinv_manual_ded2_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Ded3_Value <> string.Empty
            MyRep.Add("Purc_Manual_Disc3_Amt", config_var_flexinv_manual_ded3_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Add1_Value <> string.Empty
            MyRep.Add("Purc_Manual_Add1_Amt", config_var_flexinv_manual_add1_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Add2_Value <> string.Empty
            MyRep.Add("Purc_Manual_Add2_Amt", config_var_flexinv_manual_add2_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         if Config_Var_FlexInv_Manual_Add3_Value <> string.Empty
            MyRep.Add("Purc_Manual_Add3_Amt", config_var_flexinv_manual_add3_value, 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
         End if      
         MyRep.Add("Purc_Round_Off_Amt", "Round Off", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

         ' As in the monthly report, Execute must come after every setting and column above it.
         MyRep.Execute()

         MyRep.BringToFront()
         MyRep.Focus()
         AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

      Catch Ex As Exception
         ' Errors are reported under this method's name so they can be told apart from failures in
         ' the monthly report.
         ShowErrorMsg(me.name, "Report_DailySum", ex)
      End Try
   End Sub

End Class
