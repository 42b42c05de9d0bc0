' Builds audit reports for receipt notes and purchase returns from an audit table in the
' Elvilin_Audit database and shows each one in a Bp_Report control docked in Pan_Rep. Each method
' writes its query into the shared Sql field, loads the result into a named table of Con's
' dataset, wraps that table in a DataView and hands the view to a new report control. The summary
' reports register a drill-down keyed by AudNo, and the receipt note detail report adds
' Drill_Down_Report_Query to its Where clause when that field is set. TmpSqlTable,
' Drill_Down_Report_Query and MyRep are shared form state that carries the source table, the
' drill-down filter and the current report between these calls. Any exception is caught and passed
' to ShowErrorMsg with the method's label.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Relax_Dll
Imports Bp_Panel
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

#Region "Report_Aud_RNSum"
    ''' <summary>
    ''' Shows the receipt note audit summary. Distinct merges audit rows that have identical values
    ''' in all nine selected columns, so each remaining row stands for one audit entry that can be
    ''' drilled into.
    ''' </summary>
    Private Sub Report_Aud_RNSum()
        Dim view As New DataView
        Try
            Sql = "Select Distinct AudNo"
            Sql += " ,Aud_Tran_No"
            Sql += " ,Aud_Date"
            Sql += " ,Aud_Tran_Id"
            Sql += " ,Aud_Tran_Action"
            Sql += " ,Aud_Party_Name "
            Sql += " ,Aud_Net_Amt"
            Sql += " ,Aud_Ctr_Code"
            Sql += " ,Aud_Login"
            ' TmpSqlTable must name a table in the Elvilin_Audit database before this runs. It is
            ' joined into the SQL text as-is and resolved under the default schema.
            Sql += " From Elvilin_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Receipt Note'"
            ' The same table name is removed and then filled, so the view built below reads only
            ' this query's rows under Aud_RN_Summary.
            Con.Remove_DataTable("Aud_RN_Summary")
            Con.Fill_DataSet(Sql, "Aud_RN_Summary")
            ' An empty filter and sort with CurrentRows gives a view of every current row in the
            ' order they were fetched.
            view = New DataView(Con.Con_DataSet.Tables("Aud_RN_Summary"), "", _
            "", DataViewRowState.CurrentRows)

            ' The old control is disposed only on a top-level run, when no drill-down filter is
            ' set. During a drill-down the earlier report is kept, and the new control is created
            ' over it in Pan_Rep.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = view
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = ("Receipt Note Audit Summary")
            ' The template holds a {0} slot for an AudNo value and has the same form as the text
            ' the detail report appends after And. For example, AudNo 12 would give AudNo= '12'.
            MyRep.Report_Drill_Down_Query = "AudNo= '{0}'"
            MyRep.Report_Drill_Down_Param = "AudNo"
            MyRep.Report_Drill_Down_Report_Type = "RnAuditDtl"
            ' AudNo is added first with width 0 and True as the fourth argument. It stays in the
            ' view, where the drill-down parameter names it, without taking visible width.
            MyRep.Add("AudNo", "AudNo", 0I, True)
            MyRep.Add("Aud_Tran_No", "Rn No", 100I, , , , "L")
            MyRep.Add("Aud_Date", "Audit Date", 100I, , "dd/MM/yyyy", , "L" _
                    , True, )
            MyRep.Add("Aud_Tran_Id", "Tran Id", 0I, , , , "R")
            MyRep.Add("Aud_Tran_Action", "Action Type", 100I, , , , "L")
            MyRep.Add("Aud_Party_Name", "Party Name", 350I, , , , "L")
            MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100I, , , , "R")
            MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100I, , , , "L")
            MyRep.Add("Aud_Login", "User", 100I, , , , "L")


            ' Execute runs only after every column has been added. BringToFront then puts this
            ' control above any report left under it by a drill-down, and Focus moves input to it.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to each newly created control, so Drill_Down_Report receives
            ' drill-down events from whichever report is current.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_Aud_RNSum", ex)
        End Try
    End Sub
#End Region

#Region "Report_Aud_RNDtl"
    ''' <summary>
    ''' Shows the receipt note audit detail, with each changed value beside its old value:
    ''' quantities, prices, discounts, VAT, charges and net amount.
    ''' </summary>
    Private Sub Report_Aud_RNDtl()
        Dim view As New DataView
        Try
            Sql = "Select AudNo"
            Sql += ",Aud_Tran_No"
            Sql += ",Aud_Tran_Id"
            Sql += ",Aud_Tran_Action"
            Sql += ",Aud_Action"
            Sql += ",Item_Id"
            Sql += ",Item_Name"
            Sql += ",Aud_Qty"
            Sql += ",Aud_Old_Qty"
            Sql += ",Aud_Void_Qty"
            Sql += ",Aud_Old_Void_Qty"
            Sql += ",Aud_Free_Qty"
            Sql += ",Aud_Old_Free_Qty "
            Sql += ",Aud_Cost"
            Sql += ",Aud_Old_Cost"
            Sql += ",Aud_Selling"
            Sql += ",Aud_Old_Selling "
            Sql += ",Aud_Mrp"
            Sql += ",Aud_Old_Mrp"
            Sql += ",Aud_Basic_Amt"
            Sql += ",Aud_Old_Basic_Amt "
            Sql += ",Aud_Item_Disc_Perc"
            Sql += ",Aud_Old_Item_Disc_Perc"
            Sql += ",Dtl_Aud_Item_Disc_Amt"
            Sql += ",Aud_Old_Item_Disc_Amt "
            Sql += ",Dtl_Aud_Item_Disc2_Perc"
            Sql += ",Aud_Old_Item_Disc2_Perc"
            Sql += ",Dtl_Aud_Item_Disc2_Amt "
            Sql += ",Aud_Old_Item_Disc2_Amt "
            Sql += ",Dtl_Aud_Vat_Perc"
            Sql += ",Aud_Old_Vat_Perc"
            Sql += ",Dtl_Aud_Vat_Amt"
            Sql += ",Aud_Old_Vat_Amt "
            Sql += ",Dtl_Aud_Cash_Disc1_Amt"
            Sql += ",Aud_Old_Cash_Disc1_Amt "
            Sql += ",Dtl_Aud_Cash_Disc2_Amt"
            Sql += ",Aud_Old_Cash_Disc2_Amt"
            Sql += ",Dtl_Aud_Exchange_Amt"
            Sql += ",Aud_Old_Exchange_Amt"
            Sql += ",Dtl_Aud_Freight_Amt"
            Sql += ",Aud_Old_Freight_Amt "
            Sql += ",Dtl_Aud_Packing_Amt"
            Sql += ",Aud_Old_Packing_Amt"
            Sql += ",Dtl_Aud_Net_Amt"
            Sql += ",Aud_Old_Net_Amt "
            Sql += ",Aud_Ctr_Code"
            Sql += ",Aud_Login"
            Sql += " From Elvilin_Audit.." & TmpSqlTable & ""
            ' Because this is an inner join, audit rows whose Aud_Item_code has no match in
            ' Mast_Item are left out. With (nolock) reads Mast_Item without taking shared locks,
            ' so rows that other transactions are still changing can appear.
            Sql += " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
            Sql += " Where Aud_Tran_Name='Receipt Note'"
            ' When the detail is reached by drill-down, the summary's condition narrows it to one
            ' audit entry, as in Where Aud_Tran_Name='Receipt Note' And AudNo= '12'. An empty
            ' filter lists every receipt note audit row.
            If Drill_Down_Report_Query <> String.Empty Then Sql += " And " & Drill_Down_Report_Query

            Con.Remove_DataTable("Aud_RN_Detail")
            Con.Fill_DataSet(Sql, "Aud_RN_Detail")

            view = New DataView(Con.Con_DataSet.Tables("Aud_RN_Detail"), "", "", DataViewRowState.CurrentRows)
            ' On a drill-down the summary control is not disposed, so it stays beneath this detail
            ' report in Pan_Rep.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = view
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Receipt Note Audit Detailed"


            MyRep.Add("AudNo", "AudNo", 0, True)
            MyRep.Add("Aud_Tran_No", "Rn No", 100I, , , , "L")
            MyRep.Add("Aud_Tran_Id", "Tran Id", 100I, , , , "L")
            MyRep.Add("Aud_Tran_Action", "Action Type", 100I, , , , "L")
            MyRep.Add("Aud_Action", "Action", 100I, , , , "L")
            MyRep.Add("Item_Id", "Item Id", 100I, , , , "L")
            MyRep.Add("Item_Name", "Item Name", 250I, , , , "L")
            MyRep.Add("Aud_Qty", "Qty", 100I, , , , "R")
            MyRep.Add("Aud_Old_Qty", "Old Qty", 100I, , , , "R")
            ' The void quantity columns are added with width 0 and True, the same pattern used for
            ' AudNo, so they remain in the view but take no width.
            MyRep.Add("Aud_Void_Qty", "Void", 0I, True, , , "R")
            MyRep.Add("Aud_Old_Void_Qty", "Old void", 0I, True, , , "R")
            MyRep.Add("Aud_Free_Qty", "Free Qty", 100I, , , , "R")
            MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100I, , , , "R")
            ' The #0.00 format shows two decimals and at least one integer digit. For example, 5
            ' is shown as 5.00 and 0.5 as 0.50.
            MyRep.Add("Aud_Cost", "Cost", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Cost", "Old Cost", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Selling", "Selling", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Selling", "Old Selling", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Mrp", "Mrp", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Basic_Amt", "Basic Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Item_Disc2_Perc", "Scheme Disc%", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc2_Perc", "Old Scheme Disc% Perc", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Item_Disc2_Amt", "Scheme Disc Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc2_Amt", "Old Scheme Disc Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Cash_Disc1_Amt", "Cash Disc1 Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Cash_Disc1_Amt", "Old Cash Disc1 Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Cash_Disc2_Amt", "Cash Disc2 Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Cash_Disc2_Amt", "Old Cash Disc2 Amt", 100I, , "#0.00", , "R")
            ' The exchange amount columns follow the same zero-width pattern as the void
            ' quantities.
            MyRep.Add("Dtl_Aud_Exchange_Amt", "Exchange Amt", 0I, True, "#0.00", , "R")
            MyRep.Add("Aud_Old_Exchange_Amt", "old Exchange Amt", 0I, True, "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Freight_Amt", "Freight Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Freight_Amt", "Old Freight Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Packing_Amt", "Packing Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Packing_Amt", "Old Packing Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100I, , "#0.00", , "R")
            MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100I, , , , "L")
            MyRep.Add("Aud_Login", "User", 100I, , , , "L")


            ' As in the summary, every column is defined before Execute, and then the control is
            ' raised and focused.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' The label passed here is how ShowErrorMsg identifies which report failed.
            ShowErrorMsg(Name, "Report_Aud_RnDtl", ex)
        End Try

    End Sub

#End Region

#Region "Report_Aud_PrSum"

    ''' <summary>
    ''' Shows the purchase return audit summary. It follows the same steps as the receipt note
    ''' summary, except for the transaction filter, the title, the column caption and the drill-down
    ''' report type.
    ''' </summary>
    Private Sub Report_Aud_PrSum()
        Dim view As New DataView
        Try
            Sql = "Select Distinct AudNo"
            Sql += " ,Aud_Tran_No"
            Sql += " ,Aud_Date"
            Sql += " ,Aud_Tran_Id"
            Sql += " ,Aud_Tran_Action"
            Sql += " ,Aud_Party_Name "
            Sql += " ,Aud_Net_Amt"
            Sql += " ,Aud_Ctr_Code"
            Sql += " ,Aud_Login"
            ' Only audit rows tagged 'Purchase Return' are kept. The shared TmpSqlTable source
            ' must already be set here, just as in the receipt note reports.
            Sql += " From Elvilin_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Purchase Return'"
            ' This uses its own table name, Aud_Pr_Summary, so refilling it does not touch the
            ' receipt note tables held in the same dataset.
            Con.Remove_DataTable("Aud_Pr_Summary")
            Con.Fill_DataSet(Sql, "Aud_Pr_Summary")
            view = New DataView(Con.Con_DataSet.Tables("Aud_Pr_Summary"), "", _
            "", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = view
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = ("Purchase Return Audit Summary")
            MyRep.Report_Drill_Down_Query = "AudNo= '{0}'"
            MyRep.Report_Drill_Down_Param = "AudNo"
            ' The query template and parameter are the same as in the receipt note summary. Only
            ' this report type, PrAuditDtl rather than RnAuditDtl, differs in the drill-down
            ' settings.
            MyRep.Report_Drill_Down_Report_Type = "PrAuditDtl"
            MyRep.Add("AudNo", "AudNo", 0I, True)
            MyRep.Add("Aud_Tran_No", "Pr No", 100I, , , , "L")
            MyRep.Add("Aud_Date", "Audit Date", 100I, , "dd/MM/yyyy", , "L" _
                    , True, )
            MyRep.Add("Aud_Tran_Id", "Tran Id", 0I, , , , "R")
            MyRep.Add("Aud_Tran_Action", "Action Type", 100I, , , , "L")
            MyRep.Add("Aud_Party_Name", "Party Name", 350I, , , , "L")
            MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100I, , , , "R")
            MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100I, , , , "L")
            MyRep.Add("Aud_Login", "User", 100I, , , , "L")


            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' Each new purchase return report control routes its drill-down events to the same
            ' Drill_Down_Report handler.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_Aud_PrSum", ex)
        End Try
    End Sub

#End Region

End Class
