' Builds four purchase-statistics grid reports from the table named by TmpSqlTable: a distributor
' invoice summary, an invoice product detail, a brand summary and a major-category summary. Each
' method builds an aggregate SQL string in the shared Sql field and narrows it by the form's book
' type and drill-down filter. It loads the result into a named table of Con's dataset and gives a
' sorted DataView to a new Bp_Report docked in Pan_Rep. The three summaries set a drill-down
' template that points to the invoice product detail, and the detail sets none. A report built
' while Drill_Down_Report_Query is empty replaces the previous control, while one built with a
' filter leaves the previous control in the panel beneath it.
Partial Public Class FrmRep_Purchase
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Lists each purchase with its invoice and distributor, summing the stock and value movement
	''' columns per purchase.
	''' </summary>
	Private Sub Report_PurcStatDistInvSum()
		' This empty view is replaced once the query result has been loaded.
		Dim Rview As DataView = New DataView
		Try
			' Sql is a form-level field, so the text built here is also what the later Replace
			' turns into Report_Query.
			Sql = "Select"
			Sql &= " Purc_No"
			Sql &= ", Purc_Ref_No"
			Sql &= ", Purchase_Date"
			Sql &= ", Purc_Inv_No"
			Sql &= ", Invoice_Date"
			Sql &= ", Dist_code,Dist_Id, Dist_Name"
			' Isnull around each Sum turns the NULL that Sum returns for a group with no non-null
			' values into 0, so the grid receives numbers rather than DBNull.
			Sql &= ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
			Sql &= ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
			Sql &= ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
			Sql &= ", Isnull(Sum(sales_value),0) as Sales_Value"
			Sql &= ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
			Sql &= ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
			Sql &= ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
			Sql &= ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
			Sql &= ", Isnull(Sum(closing_Stock),0) as Closing_stock"
			Sql &= ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
			' The table name is joined straight into the text, so it must name an existing table
			' with every column used below.
			Sql &= " From " & TmpSqlTable
			' Where 1=1 is always true, so each optional filter below can begin with "and" whether
			' or not another filter came first.
			Sql &= " Where 1=1"
			' A book type of 0 or less adds no book filter and reports across all book types; for
			' example, a book type of 2 appends "and Purc_Book_Type = 2".
			If Drill_Down_Report_Book_Type > 0 Then
				Sql &= " and Purc_Book_Type = " & Drill_Down_Report_Book_Type
			End If
			' The drill-down filter from a parent report is appended as raw SQL text, shaped like
			' the Report_Drill_Down_Query templates set in this file.
			If Drill_Down_Report_Query <> String.Empty Then
				Sql &= " and " & Drill_Down_Report_Query
			End If
			' Every column selected without an aggregate must appear here, and adding one to the
			' select list without listing it here makes SQL Server reject the query.
			Sql &= " Group by Dist_code,Dist_Name,Dist_Id,Purc_No,Purc_Ref_No,Purchase_Date,Purc_Inv_No,Invoice_Date"
			' The named table is removed before it is filled, so rows from an earlier run of this
			' report do not remain under the same name.
			Con.Remove_DataTable("PurcStat_DistributorInvSum_Report", False)
			Con.Fill_DataSet(Sql, "PurcStat_DistributorInvSum_Report", False)
			' Sorted by Purc_No with no row filter and only current rows, this view is the
			' report's data source.
			Rview = New DataView(Con.Con_DataSet.Tables("PurcStat_DistributorInvSum_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
			' Only a top-level run, with no drill-down filter, disposes the previous report.
			' Because disposal comes after the fill, a failing query leaves the old report on
			' screen.
			If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
				MyRep.Dispose()
			End If
			MyRep = New Relax_Dll.Bp_Report
			MyRep.Parent = Pan_Rep
			MyRep.Dock = DockStyle.Fill
			' The stored query swaps the book type value for the @Book@ marker. With book type 3,
			' "Purc_Book_Type = 3" becomes "Purc_Book_Type = @Book@". With book type 0 that text
			' is absent, so the query is stored unchanged.
			MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
			' These two settings give the report the column and the current value that the @Book@
			' marker stands for.
			MyRep.Report_Book_Type_Column = "Purc_Book_Type"
			MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
			MyRep.Report_View = Rview
			MyRep.Report_Show_AlternateColor = False
			MyRep.Report_Title = "Statistics Distributor Invoice Wise Summary"
			' These three settings describe the next level: a Purc_No condition template, the
			' column whose value goes into it, and PurcStatDistInvProdDtl as the report to open.
			MyRep.Report_Drill_Down_Query = "Purc_No={0}"
			MyRep.Report_Drill_Down_Param = "Purc_no"
			MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"
			' Add takes the result column name, caption and width first. Key columns such as
			' Purc_No and Dist_code get width 0 with the fourth argument True, so they stay in the
			' view without taking visible space.
			MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purc_Ref_No", "Grn No", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purchase_Date", "Grn Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purc_Inv_No", "Invoice No", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Invoice_Date", "Invoice Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			' Quantity and value columns pass Sum and right alignment. In the format argument,
			' #0.00 shows two decimals, #0 shows none, and an empty string gives no pattern.
			MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purchase_Value", "Purchase Value", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
			MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Sales_Value", "Sales Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Closing_Value", "Closing Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			' Execute runs only after the view and all columns are set. The control is then raised
			' above any report kept from a drill-down and given focus.
			MyRep.Execute()
			MyRep.BringToFront()
			MyRep.Focus()
			' The handler is attached to each newly built control, so a drill-down on this report
			' reaches Drill_Down_Report.
			AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
		Catch ex As Exception
			' Errors are shown with the form and method name and are not rethrown, so the caller
			' continues after the message.
			ShowErrorMsg(Me.Name, "Report_PurcStatDistInvSum", ex)
		End Try
	End Sub
	''' <summary>
	''' Lists each item of each purchase with its distributor and is the report that all three
	''' summaries drill into.
	''' </summary>
	Private Sub Report_PurcStatDistInvProdDtl()
		Dim Rview As DataView = New DataView
		Try
			Sql = "Select"
			Sql &= " Purc_No"
			Sql &= ", Purc_Ref_No"
			Sql &= ", Purchase_Date"
			Sql &= ", Purc_Inv_No"
			Sql &= ", Invoice_Date"
			Sql &= ", Brand_Code"
			Sql &= ", Maj_code"
			Sql &= ", Min_code"
			Sql &= ", Int_Code"
			Sql &= ", Item_code,Item_id,Item_Name"
			' Apparel and hypermarket installs also get variant descriptions. Wrapping them in Max
			' keeps them out of the Group by and gives one value per group. The same condition
			' guards the matching grid columns below, so both checks must change together.
			If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
				Sql &= ", Max(Var_Brand_Name) As Var_Brand_Name"
				Sql &= ", MAx(Var_Style_Name) As Var_Style_Name"
				Sql &= ", Max(Var_Design_Code) As Var_Design_Code"
				Sql &= ", Max(Var_Colour_Name) As Var_Colour_Name"
				Sql &= ", Max(Var_Size_Name) As Var_Size_Name"
			End If
			Sql &= ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
			Sql &= ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
			Sql &= ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
			Sql &= ", Isnull(Sum(sales_value),0) as Sales_Value"
			Sql &= ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
			Sql &= ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
			Sql &= ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
			Sql &= ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
			Sql &= ", Isnull(Sum(closing_Stock),0) as Closing_stock"
			Sql &= ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
			' The distributor columns come after the totals here, and their grid columns are added
			' in the same position below.
			Sql &= ", Dist_code,Dist_Id, Dist_Name"
			Sql &= " From " & TmpSqlTable
			Sql &= " Where 1=1"
			If Drill_Down_Report_Book_Type > 0 Then
				Sql &= " and Purc_Book_Type = " & Drill_Down_Report_Book_Type
			End If
			If Drill_Down_Report_Query <> String.Empty Then
				Sql &= " and " & Drill_Down_Report_Query
			End If
			' Grouping by item as well as by purchase and distributor gives one row per item per
			' purchase. Under the same filters, an invoice with three items yields three rows
			' whose totals add up to that invoice's row in the summary.
			Sql &= " Group by Dist_code,Dist_Name,Dist_Id,Purc_No,Purc_Ref_No,Purchase_Date,Purc_Inv_No,Invoice_Date,Brand_code,Maj_code,Min_code,Int_code,Item_code,Item_id,Item_Name"
			Con.Remove_DataTable("PurcStat_DistributorProdDtl_Report", False)
			Con.Fill_DataSet(Sql, "PurcStat_DistributorProdDtl_Report", False)
			' Sorting by Purc_No keeps each purchase's item rows together.
			Rview = New DataView(Con.Con_DataSet.Tables("PurcStat_DistributorProdDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
			If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
				MyRep.Dispose()
			End If
			MyRep = New Relax_Dll.Bp_Report
			MyRep.Parent = Pan_Rep
			MyRep.Dock = DockStyle.Fill
			' As in the summaries, the book type value is replaced by the @Book@ marker in the
			' stored query.
			MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
			MyRep.Report_Book_Type_Column = "Purc_Book_Type"
			MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
			MyRep.Report_View = Rview
			MyRep.Report_Show_AlternateColor = False
			' Unlike the three summaries, this report sets no drill-down template.
			MyRep.Report_Title = "Statistics Distributor Invoice Product Wise Detail"
			MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purc_Ref_No", "Grn No", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purchase_Date", "Grn Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purc_Inv_No", "Invoice No", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Invoice_Date", "Invoice Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			' The brand, category and item codes are width-0 columns, so each row keeps its keys
			' while only Item Id and Item Name are visible.
			MyRep.Add("Brand_code", "Brand_code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Maj_code", "Maj Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Min_code", "Min code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Int_code", "Int code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Item_code", "Item_code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Item_id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			' These columns are added only when the select list included the Var_ fields;
			' otherwise the grid would refer to fields the result lacks.
			If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
				MyRep.Add("Var_Brand_Name", "Var Brand", 110, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
				MyRep.Add("Var_Style_Name", "Var Style", 110, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
				MyRep.Add("Var_Design_Code", "Var Design", 110, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
				MyRep.Add("Var_Colour_Name", "Var Colour", 110, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
				MyRep.Add("Var_Size_Name", "Var Size", 110, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			End If
			MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purchase_Value", "Purchase Value", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
			MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Sales_Value", "Sales Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Closing_Value", "Closing Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			' The hidden Dist_code and the visible distributor columns sit last, matching their
			' position in the select list.
			MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
			MyRep.Execute()
			MyRep.BringToFront()
			MyRep.Focus()
			AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
		Catch ex As Exception
			ShowErrorMsg(Me.Name, "Report_PurcStatDistInvProdDtl", ex)
		End Try
	End Sub
	''' <summary>
	''' Totals the same movement columns per brand, sorted by brand name; a brand row drills into
	''' the product detail filtered by Brand_code.
	''' </summary>
	Private Sub Report_PurcStatBrandSum()
		Dim Rview As DataView = New DataView
		Try
			Sql = "Select"
			Sql &= " Brand_code, Brand_Name"
			Sql &= ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
			Sql &= ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
			Sql &= ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
			Sql &= ", Isnull(Sum(sales_value),0) as Sales_Value"
			Sql &= ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
			Sql &= ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
			Sql &= ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
			Sql &= ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
			Sql &= ", Isnull(Sum(closing_Stock),0) as Closing_stock"
			Sql &= ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
			Sql &= " From " & TmpSqlTable
			Sql &= " Where 1=1"
			If Drill_Down_Report_Book_Type > 0 Then
				Sql &= " and Purc_Book_Type = " & Drill_Down_Report_Book_Type
			End If
			If Drill_Down_Report_Query <> String.Empty Then
				Sql &= " and " & Drill_Down_Report_Query
			End If
			' Both brand columns are grouped because both are selected without an aggregate.
			Sql &= " Group by Brand_code,Brand_Name"
			Con.Remove_DataTable("PurcStat_BrandSum_Report", False)
			Con.Fill_DataSet(Sql, "PurcStat_BrandSum_Report", False)
			' Rows are sorted by name for display, while the drill-down uses the hidden
			' Brand_code.
			Rview = New DataView(Con.Con_DataSet.Tables("PurcStat_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)
			If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
				MyRep.Dispose()
			End If
			MyRep = New Relax_Dll.Bp_Report
			MyRep.Parent = Pan_Rep
			MyRep.Dock = DockStyle.Fill
			MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
			MyRep.Report_Book_Type_Column = "Purc_Book_Type"
			MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
			MyRep.Report_View = Rview
			MyRep.Report_Show_AlternateColor = False
			MyRep.Report_Title = "Statistics Brand Wise Summary"
			' Brand_code is a column of the same temporary table, so the detail query can apply
			' this condition in its Where clause.
			MyRep.Report_Drill_Down_Query = "Brand_code={0}"
			MyRep.Report_Drill_Down_Param = "Brand_code"
			MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"
			MyRep.Add("Brand_code", "Brand_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Brand_Name", "Brand Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			' Unlike the invoice summary, this report's quantity columns pass an empty format
			' string.
			MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purchase_Value", "Purchase Value", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
			MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Sales_Value", "Sales Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Closing_Value", "Closing Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Execute()
			MyRep.BringToFront()
			MyRep.Focus()
			AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
		Catch ex As Exception
			ShowErrorMsg(Me.Name, "Report_PurcStatBrandSum", ex)
		End Try
	End Sub
	''' <summary>
	''' Has the same shape as the brand summary, but totals are grouped by major category code and
	''' name.
	''' </summary>
	Private Sub Report_PurcStatMajorSum()
		Dim Rview As DataView = New DataView
		Try
			Sql = "Select"
			Sql &= " Maj_code, Maj_Name"
			Sql &= ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
			Sql &= ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
			Sql &= ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
			Sql &= ", Isnull(Sum(sales_value),0) as Sales_Value"
			Sql &= ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
			Sql &= ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
			Sql &= ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
			Sql &= ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
			Sql &= ", Isnull(Sum(closing_Stock),0) as Closing_stock"
			Sql &= ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
			Sql &= " From " & TmpSqlTable
			Sql &= " Where 1=1"
			If Drill_Down_Report_Book_Type > 0 Then
				Sql &= " and Purc_Book_Type = " & Drill_Down_Report_Book_Type
			End If
			If Drill_Down_Report_Query <> String.Empty Then
				Sql &= " and " & Drill_Down_Report_Query
			End If
			' Maj_Name is grouped alongside Maj_code because both are selected without an
			' aggregate.
			Sql &= " Group by Maj_code,Maj_Name"
			Con.Remove_DataTable("PurcStat_MajorSum_Report", False)
			Con.Fill_DataSet(Sql, "PurcStat_MajorSum_Report", False)
			' Rows are sorted by category name for display.
			Rview = New DataView(Con.Con_DataSet.Tables("PurcStat_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
			If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
				MyRep.Dispose()
			End If
			MyRep = New Relax_Dll.Bp_Report
			MyRep.Parent = Pan_Rep
			MyRep.Dock = DockStyle.Fill
			MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
			MyRep.Report_Book_Type_Column = "Purc_Book_Type"
			MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
			MyRep.Report_View = Rview
			MyRep.Report_Show_AlternateColor = False
			MyRep.Report_Title = "Statistics Major Category Wise Summary"
			' The drill-down passes Maj_code to the same product detail report, which can filter
			' on it because Maj_code is in its source table.
			MyRep.Report_Drill_Down_Query = "Maj_code={0}"
			MyRep.Report_Drill_Down_Param = "Maj_code"
			MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvProdDtl"
			MyRep.Add("Maj_code", "Maj_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Maj_Name", "Major Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Purchase_Value", "Purchase Value", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
			MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Sales_Value", "Sales Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			MyRep.Add("Closing_Value", "Closing Value", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
			' As in the other reports, Execute runs after all columns are added, and the handler
			' is attached last.
			MyRep.Execute()
			MyRep.BringToFront()
			MyRep.Focus()
			AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
		Catch ex As Exception
			' Errors are shown and not rethrown, as in the other three reports.
			ShowErrorMsg(Me.Name, "PurcStat_MajorSum_Report", ex)
		End Try
	End Sub

End Class
