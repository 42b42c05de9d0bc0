' Builds two purchase-statistics summary reports, one grouped by minor category and one by inter
' category, from the temporary table named in TmpSqlTable. Each method builds its SQL in the
' shared Sql field and loads the result into a named table in Con's dataset. It then sorts the
' rows through a DataView and shows them in a new Bp_Report docked in Pan_Rep. Both methods read
' the shared Drill_Down_Report_Book_Type and Drill_Down_Report_Query filters and replace MyRep.
' Both send drill-downs to Drill_Down_Report with the "PurcStatDistInvProdDtl" report type.
Imports Relax_Dll

Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

#Region "Report Purchase Stati"
    ''' <summary>
    ''' Totals each stock and value column per Min_code and Min_Name pair, then shows them with a
    ''' drill-down keyed on Min_code.
    ''' </summary>
    Private Sub Report_PurcStatMinorSum()
        Dim View_Report As New DataView
        Try

            Sql = "Select"
            Sql += " Min_code, Min_Name"
            ' SQL Sum skips nulls and gives NULL only when every value in the group is null, so
            ' Isnull turns that case into 0.
            Sql += ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
            Sql += ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
            Sql += ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
            Sql += ", Isnull(Sum(sales_value),0) as Sales_Value"
            Sql += ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
            Sql += ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
            Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
            Sql += ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
            Sql += ", Isnull(Sum(closing_Stock),0) as Closing_stock"
            Sql += ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
            Sql += " From " & TmpSqlTable
            ' "1=1" lets each optional filter below start with " and " whether or not the other
            ' one is present.
            Sql += " Where 1=1"
            ' A book type of 0 or less adds no book filter. For example, 3 appends " and
            ' Purc_Book_Type = 3".
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " and Purc_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            ' The drill-down condition is appended as written, so it must be a complete SQL
            ' condition on this table's columns.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql += " and " & Drill_Down_Report_Query
            End If
            Sql += " Group by Min_code,Min_Name"

            ' The named table is dropped before it is refilled, and the DataView below looks it up
            ' by that same name.
            Con.Remove_DataTable("PurcStat_MinorSum_Report")
            Con.Fill_DataSet(Sql, "PurcStat_MinorSum_Report")
            View_Report = New DataView(Con.Con_DataSet.Tables("PurcStat_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)

            ' The old report is disposed only on a top-level call. On a drill-down the previous
            ' MyRep stays, and the new one is brought in front of it.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Me.Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' Swaps the literal book type for the @Book@ placeholder. For example, with type 2,
            ' "Purc_Book_Type = 2" becomes "Purc_Book_Type = @Book@". With type 0 there is no such
            ' clause, so nothing changes.
            MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = View_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Minor Category Wise Summary"
            ' The {0} slot in this template pairs with the Min_code column named as the parameter
            ' on the next line.
            MyRep.Report_Drill_Down_Query = "Min_code={0}"
            MyRep.Report_Drill_Down_Param = "Min_code"
            MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"

            ' Min_code gets width 0, so it stays in the report for the drill-down parameter
            ' without taking visible space.
            MyRep.Add("Min_code", "Min_code", 0, True, "", "", "L", True)
            MyRep.Add("Min_Name", "Minor Name", 150, , , , "L", True)
            MyRep.Add("Purchase_Stock", "Purchase Qty", 100, , , "sum", , True)
            MyRep.Add("Purchase_Value", "Purchase Value", 100, , "#0.00", "Sum", , , True)
            MyRep.Add("Sold_Stock", "Sales Qty", 100, , , "Sum")
            MyRep.Add("Sales_Value", "Sales Value", 100, , "#0.00", "Sum")
            MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, , , "Sum")
            MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, , "#0.00", "Sum")
            MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, , , "Sum")
            MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, , "#0.00", "Sum")
            MyRep.Add("Closing_stock", "Closing Stock", 100, , , "Sum")
            MyRep.Add("Closing_Value", "Closing Value", 100, , "#0.00", "Sum")
            ' Execute runs only after every column has been added.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' Each call adds the handler to the newly created MyRep, so each report instance gets
            ' exactly one subscription.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PurcStat_MinorSum_Report", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the minor summary, but grouped and sorted by Int_code and Int_Name, with
    ''' drill-down on Int_code.
    ''' </summary>
    Private Sub Report_PurcStatInterSum()
        Dim View_Report As New DataView
        Try

            Sql = "Select"
            Sql += " Int_code, Int_Name"
            Sql += ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
            Sql += ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
            Sql += ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
            Sql += ", Isnull(Sum(sales_value),0) as Sales_Value"
            Sql += ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
            Sql += ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
            Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
            Sql += ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
            Sql += ", Isnull(Sum(closing_Stock),0) as Closing_stock"
            Sql += ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
            Sql += " From " & TmpSqlTable
            Sql += " Where 1=1"
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " and Purc_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            If Drill_Down_Report_Query <> String.Empty Then
                Sql += " and " & Drill_Down_Report_Query
            End If
            Sql += " Group by Int_code,Int_Name"

            Con.Remove_DataTable("PurcStat_InterSum_Report")
            Con.Fill_DataSet(Sql, "PurcStat_InterSum_Report")
            View_Report = New DataView(Con.Con_DataSet.Tables("PurcStat_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Me.Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' Same placeholder swap as the minor summary, so Report_Query keeps @Book@ rather than
            ' a fixed type.
            MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = View_Report
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Statistics Inter Category Wise Summary"
            MyRep.Report_Drill_Down_Query = "Int_code={0}"
            MyRep.Report_Drill_Down_Param = "Int_code"
            MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"

            ' The hidden-width code column carries Int_code for the drill-down.
            MyRep.Add("Int_code", "Int_code", 0, True, "", "", "L", True)
            MyRep.Add("Int_Name", "Inter Name", 150, , , , "L", True)
            MyRep.Add("Purchase_Stock", "Purchase Qty", 100, , , "sum", , True)
            MyRep.Add("Purchase_Value", "Purchase Value", 100, , "#0.00", "Sum", , , True)
            MyRep.Add("Sold_Stock", "Sales Qty", 100, , , "Sum")
            MyRep.Add("Sales_Value", "Sales Value", 100, , "#0.00", "Sum")
            MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, , , "Sum")
            MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, , "#0.00", "Sum")
            MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, , , "Sum")
            MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, , "#0.00", "Sum")
            MyRep.Add("Closing_stock", "Closing Stock", 100, , , "Sum")
            MyRep.Add("Closing_Value", "Closing Value", 100, , "#0.00", "Sum")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PurcStat_InterSum_Report", ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The members take the values 0 to 4 in the order listed.
    ''' </summary>
    Private Enum Report_Period
        Today_Date
        Yesterday_Date
        This_Month
        This_Year
        Custom
    End Enum
    ''' <summary>
    ''' The fourteen members run from 0 (Bill_Wise) to 13 (Purchase_Statistics), so inserting or
    ''' reordering members shifts every later value.
    ''' </summary>
    Public Enum Report_Purchase
        Bill_Wise
        Item_Wise
        PRet_Bill_Wise
        PRet_Item_Wise
        Annexure
        Sti_Bill_Wise
        Sti_Item_Wise
        Sto_Bill_Wise
        Sto_Item_Wise
        SalesFrequency
        PurRn_Bill_Wise
        PurRn_Item_Wise
        Audit
        Purchase_Statistics
    End Enum
End Class
