' Builds three purchase reports on a shared report control: a summary grouped by the Int_ columns,
' a summary grouped by the Floor_ columns, and a line-level detail listing. Each method builds a
' SQL string over TmpSqlTable and may restrict it by Drill_Down_Report_Book_Type. It loads the
' result into a named DataTable in Con's dataset, wraps that table in a sorted DataView and hands
' the view to a new Bp_Report docked in Pan_Rep. The two summaries give their control a drill-down
' template, a parameter column and the report type "ProdSum", and wire its Drill_Down event to
' Drill_Down_Report. The detail method adds Drill_Down_Report_Query to its where clause when that
' query is set. The methods share the form-level Sql, MyRep, TmpSqlTable and Drill_Down_Report_*
' values, so whatever those hold when a method runs decides what it shows.
Imports Bp_Panel.Bp_Panel
Imports Relax_Dll.Bp_Report
Imports Relax_Dll.Bp_Report.SortOrder
Imports Relax_Dll.Bp_Report.TextAlign
Imports ElviLin.ModConnect
Imports ElviLin.Mod_DreamText
Imports Relax_Dll.Bp_Report.Aggregate
Imports ElviLin.Mod_Build_Setup
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

	'----9) Purchase Module----

    Private Sub Report_InterSum()
        ' Gives one row per distinct Int_Code, Int_Id and Int_Name, with quantity and amount
        ' columns summed across the matching purchase lines and sorted by Int_Name.
        Dim FilterStr As String
        Dim MstView As New DataView
        Dim And_Word As String

        And_Word = ""
        FilterStr = ""
        Try
            Sql = "Select "
            Sql &= " Int_Code"
            Sql &= ", Int_Id"
            Sql &= ", Int_Name"
            Sql &= ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
            Sql &= ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
            Sql &= ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
            Sql &= ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
            Sql &= ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
            Sql &= ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
            Sql &= ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
            Sql &= ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
            Sql &= ", Sum(Purc_Vat_Amt) as Purc_Vat_Amt"
            Sql &= ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
            Sql &= ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
            Sql &= " from " & TmpSqlTable

            ' And_Word records whether a where clause has started: it stays " where " until a
            ' condition is appended and then becomes " and ". For example, book type 3 gives "from
            ' T where Purc_Book_Type = 3", and any later condition is joined with " and ".
            And_Word = " where "
            ' A book type of zero or less adds no condition, so purchases of every book type are
            ' summed together.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql &= " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
                And_Word = " and "
            End If
            If FilterStr <> "" Then Sql &= And_Word & FilterStr

            ' Every selected column that is not inside Sum must appear here too; a plain column
            ' added to the select list without a matching group-by entry makes the query fail.
            Sql &= " Group by "
            Sql &= " Int_Code"
            Sql &= ", Int_Id"
            Sql &= ", Int_Name"

            ' The table of this name from an earlier run is removed before filling, so the view
            ' below is built from this run's rows under a known table name.
            Con.Remove_DataTable("Purchase_InterSum_Report", False)
            Con.Fill_DataSet(Sql, "Purchase_InterSum_Report", False)
            ' Uses no row filter, sorts by Int_Name and shows only current rows.
            MstView = New DataView(Con.Con_DataSet.Tables("Purchase_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)

            ' The previous control is disposed only on a top-level run. When
            ' Drill_Down_Report_Query is set, the earlier control stays in Pan_Rep, and the new
            ' one covers it through BringToFront below.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Relax_Dll.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The stored query gets an @Book@ marker in place of the literal book-type value and
            ' is passed along with the column name and current value. With book type 2,
            ' "Purc_Book_Type = 2" becomes "Purc_Book_Type = @Book@". With 0 the condition was
            ' never appended, so the query is stored unchanged.
            MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MstView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Inter Category Purchase Summary"
            ' The '{0}' slot in the drill-down template is paired with Report_Drill_Down_Param,
            ' which names Int_Code as the column that supplies the value. "ProdSum" is the report
            ' type passed on for the drill-down.
            MyRep.Report_Drill_Down_Query = "Int_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Int_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"

            ' Int_Code has width 0, so its value is available as the drill-down parameter without
            ' taking visible space. Int_Id and Int_Name are the visible labels.
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Int_Name", "Inter Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

            ' Quantities have no format string. Money columns use "#0.00" to show two decimals,
            ' and the "Sum" argument asks for a column total.
            MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            ' Runs only after the view, the properties and every column are set, so the control
            ' has its full layout when it renders.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' Each call creates a fresh MyRep, so the handler is attached once per control
            ' instance rather than piling up on one object.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure in building the SQL, loading data or configuring the control is reported
            ' with the form and method name and is not rethrown; steps that already ran stay in
            ' effect.
            ShowErrorMsg(Me.Name, "Report_InterSum", ex)
        End Try
    End Sub

    Private Sub Report_FloorSum()
        ' Works the same way as the Int_ summary, grouping by Floor_Code, Floor_Id and Floor_Name
        ' instead. Changes to the summed columns must be made in both methods to keep the two
        ' reports alike.
        Dim FilterStr As String
        Dim MstView As New DataView
        Dim And_Word As String

        And_Word = ""
        FilterStr = ""
        Try
            Sql = "Select "
            Sql &= " Floor_Code"
            Sql &= ", Floor_Id"
            Sql &= ", Floor_Name"
            Sql &= ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
            Sql &= ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
            Sql &= ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
            Sql &= ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
            Sql &= ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
            Sql &= ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
            Sql &= ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
            Sql &= ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
            Sql &= ", Sum(Purc_Vat_Amt) as Purc_Vat_Amt"
            Sql &= ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
            Sql &= ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
            Sql &= " from " & TmpSqlTable

            ' Same where/and bookkeeping as above; only the book-type condition can start the
            ' where clause here.
            And_Word = " where "
            If Drill_Down_Report_Book_Type > 0 Then
                Sql &= " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
                And_Word = " and "
            End If
            If FilterStr <> "" Then Sql &= And_Word & FilterStr

            ' The group-by list matches the three Floor_ columns in the select list.
            Sql &= " Group by "
            Sql &= " Floor_Code"
            Sql &= ", Floor_Id"
            Sql &= ", Floor_Name"

            Con.Remove_DataTable("Purchase_FloorSum_Report", False)
            Con.Fill_DataSet(Sql, "Purchase_FloorSum_Report", False)
            MstView = New DataView(Con.Con_DataSet.Tables("Purchase_FloorSum_Report"), "", "Floor_Name", DataViewRowState.CurrentRows)

            ' Disposes only when no drill-down query is pending, mirroring the Int_ summary.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Relax_Dll.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' With book type 5, "Purc_Book_Type = 5" is swapped for the @Book@ marker before the
            ' query is stored.
            MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MstView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Floor Wise Purchase Summary"
            ' Drill-down from this report uses Floor_Code as the value for the '{0}' slot and
            ' passes the same "ProdSum" type as the Int_ summary.
            MyRep.Report_Drill_Down_Query = "Floor_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Floor_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"

            ' Floor_Code has width 0, so the parameter column is present in the report without
            ' taking visible space.
            MyRep.Add("Floor_Code", "FloorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Floor_Id", "Floor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Floor_Name", "Floor Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

            MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' Attached to this newly created control only, the same as in the other summary.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_FloorSum", ex)
        End Try
    End Sub

    Private Sub Report_ProdDtl()
        ' Lists individual purchase lines with no grouping, sorted by Purc_No. It sets no
        ' drill-down properties, so nothing further opens from its rows.
        Dim FilterStr As String
        Dim MstView As New DataView
        Dim And_Word As String

        And_Word = ""
        FilterStr = ""
        Try
            Sql = "Select "
            Sql &= " Purc_No"
            Sql &= ", Purc_Date"
            Sql &= ", Purc_Ref_No"
            Sql &= ", Purc_Sno"
            Sql &= ", Purc_Item_Code"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"
            ' Variant columns are selected only for HyperMarket or Apparel installs, each one
            ' behind its own Is_Var_* flag. The column block below uses the same conditions, and
            ' the two blocks must stay in step so every added column exists in the view.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then
                    Sql &= ", Var_Brand_Name"
                End If
                If Is_Var_Style Then
                    Sql &= ", Var_Style_Name"
                End If
                If Is_Var_Design Then
                    Sql &= ", Var_Design_Code"
                End If
                If Is_Var_Colour Then
                    Sql &= ", Var_Colour_Name"
                End If
                If Is_Var_Size Then
                    Sql &= ", Var_Size_Name"
                End If
            End If
            Sql &= ", Purc_Billed_Qty"
            Sql &= ", Purc_Recd_Qty"
            Sql &= ", Purc_Free_Qty"
            Sql &= ", Purc_Cost"
            Sql &= ", Purc_Selling"
            Sql &= ", Purc_Mrp"
            Sql &= ", Purc_Taxable_Cost"
            Sql &= ", Purc_Net_Amt"
            Sql &= ", Purc_Basic_Amt"
            Sql &= ", Purc_Item_Disc_Perc"
            Sql &= ", Purc_Item_Disc_Amt"
            Sql &= ", Purc_Item_Disc2_Perc"
            Sql &= ", Purc_Item_Disc2_Amt"
            Sql &= ", Purc_Cash_Disc1_Amt"
            Sql &= ", Purc_Cash_Disc2_Amt"
            Sql &= ", Purc_Vat_Perc"
            Sql &= ", Purc_Vat_Amt"
            Sql &= ", Purc_Freight_Amt"
            Sql &= ", Purc_Packing_Amt"
            Sql &= ", Batch_Cust_Off"
            Sql &= ", Batchdtl_ROI"
            Sql &= ", Batchdtl_Profit"
            Sql &= " from " & TmpSqlTable

            And_Word = " where "
            ' The drill-down condition goes first and starts the where clause. If it held
            ' "Floor_Code = '5'" and the book type were 2, the tail would read " where Floor_Code
            ' = '5' and  Purc_Book_Type = 2".
            If Drill_Down_Report_Query <> String.Empty Then
                Sql &= " where " & Drill_Down_Report_Query
                And_Word = " and "
            End If
            ' Joins with " and " when a drill-down condition is already present, and otherwise
            ' opens the where clause itself.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql &= And_Word & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
                And_Word = " and "
            End If
            If FilterStr <> "" Then Sql &= And_Word & FilterStr

            ' Uses its own table name, so the detail rows do not overwrite either summary's table
            ' in the shared dataset.
            Con.Remove_DataTable("Purchase_ProdDtl_Report", False)
            Con.Fill_DataSet(Sql, "Purchase_ProdDtl_Report", False)
            MstView = New DataView(Con.Con_DataSet.Tables("Purchase_ProdDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

            ' This check matters most here: when the detail is opened from a summary, the query is
            ' set, so the summary control is kept under the new one.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Relax_Dll.Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The replacement also matches the book-type text inside the combined where clause, so
            ' only that value becomes the @Book@ marker and the drill-down condition is left as it
            ' is.
            MyRep.Report_Query = Replace(Sql, "Purc_Book_Type = " & Drill_Down_Report_Book_Type, "Purc_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Purc_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MstView
            MyRep.Report_Show_AlternateColor = False
            ' No drill-down template, parameter or type is assigned here, unlike the two
            ' summaries.
            MyRep.Report_Title = "Product wise Detail Report"

            ' Purc_No and Purc_Item_Code have width 0, so their values are carried in the report
            ' without being shown. Purc_Ref_No is shown under the caption "Purc No".
            MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' The date is shown day first with the "dd/MM/yyyy" format.
            MyRep.Add("Purc_Date", "Purc Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Ref_No", "Purc No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' Matches the select block above, condition for condition, so each column added here
            ' is present in the loaded table.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then
                    MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Style Then
                    MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Design Then
                    MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Colour Then
                    MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Size Then
                    MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
            End If
            ' Quantities and amounts are totalled. Per-unit prices and percentages have no
            ' aggregate, because adding rates across lines gives no meaningful figure.
            MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Cost is shown to four decimals, while selling price and MRP use two.
            MyRep.Add("Purc_Cost", "Cost", 80, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Selling", "Selling", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Mrp", "MRP", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Disc_Perc", "Item Disc %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Disc2_Perc", "Scheme Disc %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Vat_Perc", "Vat %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' The customer offer, ROI and profit values come from the batch columns in the select
            ' list. Only ROI and profit get a two-decimal format.
            MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Batchdtl_ROI", "R.O.I %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Batchdtl_Profit", "Profit %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

            ' Executes after the conditional variant columns are added, so the column set depends
            ' on the install type and flags at the time of the call.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' Attached to this control as in the summaries, although no drill-down properties were
            ' set for it.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Errors go to ShowErrorMsg tagged with this method's name and are not rethrown.
            ShowErrorMsg(Me.Name, "Report_ProdDtl", ex)
        End Try
    End Sub

End Class
