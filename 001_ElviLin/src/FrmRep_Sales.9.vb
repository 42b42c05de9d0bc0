Imports Relax_Dll
Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

#Region "Report Helpers"

    ''' <summary>
    ''' Replaces the open report with a new one over Dv, as every report of this form does. During a
    ''' drill-down the earlier report stays under the new one.
    ''' </summary>
    Private Sub New_Report(ByVal Dv As DataView, ByVal Title As String)
        ' During a drill-down, Drill_Down_Report_Query is not empty, so the old report is not
        ' disposed. The reference in MyRep is simply overwritten and the old control stays on
        ' Pan_Rep under the new one. `And` evaluates both sides, which does no harm here because
        ' the second side only compares with Nothing.
        If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
        MyRep = New Bp_Report
        MyRep.Parent = Pan_Rep
        MyRep.Dock = DockStyle.Fill
        ' The report keeps the form-level Sql, so every caller must finish building Sql before
        ' calling New_Report. Report_SretProdSum overwrites Report_Query afterwards for that
        ' reason.
        MyRep.Report_Query = Sql
        MyRep.Report_View = Dv
        MyRep.Report_Show_AlternateColor = False
        MyRep.Report_Title = Title
        ' The period shown on the report always comes from the two date pickers, even when a
        ' drill-down narrows the rows further.
        MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
        ' The control's Name is its title, so two reports of the same kind stacked by a drill-down
        ' carry the same Name.
        MyRep.Name = MyRep.Report_Title
    End Sub

    Private Sub Show_New_Report()
        ' Execute comes only after the caller has added every column and set the drill-down
        ' properties. Show_New_Report must therefore be the last call of each report routine.
        MyRep.Execute()
        MyRep.BringToFront()
        MyRep.Focus()
        ' The handler is attached to each new Bp_Report, so a click on any stacked report is
        ' routed to Drill_Down_Report.
        AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
    End Sub

    ''' <summary>
    ''' The where clause of the item-wise reports: the drill-down criterion and the filter panel's
    ''' selection, as Report_ProdSum joins them. Empty when both are empty.
    ''' </summary>
    Private Function Get_ItemWise_Where() As String
        ' Both parts carry a leading space so the result can be appended straight after the table
        ' name.
        Dim Where_Str As String = String.Empty
        Dim DefaultFilter As String = Get_Default_Filter()
        ' With a drill-down criterion of "Bill_Item_Code = '12'" and no filter, the result is "
        ' where Bill_Item_Code = '12'".
        If Drill_Down_Report_Query <> String.Empty Then Where_Str = " where " & Drill_Down_Report_Query
        ' The filter joins with " and " when a drill-down criterion is already there and opens the
        ' clause otherwise. For example, "A" and "B" give " where A and B", and an empty criterion
        ' with "B" gives " where B".
        If DefaultFilter <> "" Then Where_Str &= IIf(Where_Str = "", " where ", " and ") & DefaultFilter
        Return Where_Str
    End Function

    ''' <summary>
    ''' Select list, group list and grid columns of a product ("Item") or category ("Maj", "Min",
    ''' "Int") key. A line without a category groups under code 0.
    ''' </summary>
    Private Function Get_Group_Select(ByVal Group_Key As String) As String
        ' Products are keyed by Bill_Item_Code, so no isnull default is applied to them.
        If Group_Key = "Item" Then Return "Bill_Item_Code, Item_Id, Item_Name"
        ' For "Maj" this returns "isnull(Maj_Code, 0) as Maj_Code, Maj_Id, Maj_Name". The alias
        ' keeps the column name Maj_Code, which the grid columns and the drill-down parameter use.
        Return "isnull(" & Group_Key & "_Code, 0) as " & Group_Key & "_Code, " & Group_Key & "_Id, " & Group_Key & "_Name"
    End Function

    Private Function Get_Group_By(ByVal Group_Key As String) As String
        If Group_Key = "Item" Then Return "Bill_Item_Code, Item_Id, Item_Name"
        ' GROUP BY repeats the isnull expression instead of the alias, because SQL Server does not
        ' accept select-list aliases there. This list must stay in step with Get_Group_Select.
        Return "isnull(" & Group_Key & "_Code, 0), " & Group_Key & "_Id, " & Group_Key & "_Name"
    End Function

    Private Sub Add_Group_Columns(ByVal Group_Key As String)
        ' Any key other than the four handled ones keeps the "Item" caption while still using its
        ' own column names.
        Dim Caption As String = "Item"
        If Group_Key = "Item" Then
            ' The code column is added with width 0 and True, as the key columns of every report
            ' in this form are. The drill-down parameters name these code columns.
            MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, "", "", "L")
        Else
            If Group_Key = "Maj" Then Caption = "Major"
            If Group_Key = "Min" Then Caption = "Minor"
            If Group_Key = "Int" Then Caption = "Inter"
            ' For "Min" this adds column Min_Code with caption "MinorCode". The Id and Name
            ' columns then get "Minor Id" and "Minor Name".
            MyRep.Add(Group_Key & "_Code", Caption & "Code", 0, True, "", "", "L")
        End If
        MyRep.Add(Group_Key & "_Id", Caption & " Id", 80, False, "", "", "L")
        MyRep.Add(Group_Key & "_Name", Caption & " Name", 250, False, "", "", "L", True)
    End Sub

    ''' <summary>
    ''' Product or category summary of the item-wise table with the amounts of Report_ProdSum. With a
    ''' second key the rows list each product under its category (group summary).
    ''' </summary>
    Private Sub Report_Group_Sum(ByVal Group_Key As String, ByVal Item_Key As String, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim DvSales As New DataView
        Try
            ' Sql is shared by the whole form. It is rebuilt from scratch here and read again by
            ' New_Report.
            Sql = "Select " & Get_Group_Select(Group_Key)
            ' For a group summary the product's three columns follow the category's three. For
            ' example, "Maj" with "Item" selects isnull(Maj_Code, 0) as Maj_Code, Maj_Id,
            ' Maj_Name, Bill_Item_Code, Item_Id, Item_Name.
            If Item_Key <> "" Then Sql += ", " & Get_Group_Select(Item_Key)
            Sql += ", Sum(Bill_Qty) as Bill_Qty"
            Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
            Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt"
            Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
            Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
            Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
            ' The void amount is computed per line as void quantity times selling price before it
            ' is summed. For example, 2 voided at 45.00 adds 90.00.
            Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
            Sql += " from " & TmpSqlTable
            ' The where clause must come before Group by. Its leading space lets it follow the
            ' table name directly.
            Sql += Get_ItemWise_Where()
            Sql += " Group by " & Get_Group_By(Group_Key)
            ' Every non-aggregated select column must also appear in Group by. For that reason
            ' both keys go through Get_Group_By in the same order as the select list.
            If Item_Key <> "" Then Sql += ", " & Get_Group_By(Item_Key)

            ' Removing the table first lets the same report run again and replace its earlier rows
            ' in Con.Con_DataSet instead of adding to them.
            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            ' The view sorts by the category name, then by the product name when a second key is
            ' given. For example, "Maj" with "Item" sorts by "Maj_Name, Item_Name", and "Item"
            ' alone sorts by "Item_Name".
            DvSales = New DataView(Con.Con_DataSet.Tables(Table_Name), "", Group_Key & "_Name" & IIf(Item_Key <> "", ", Item_Name", ""), DataViewRowState.CurrentRows)

            New_Report(DvSales, Title)
            ' A category row opens the product summary of that category; a product row its detail.
            If Item_Key = "" Then
                ' The isnull here matches the 0 that Get_Group_Select gives to lines without a
                ' category. A row grouped under code 0 therefore finds its own lines when drilled
                ' into.
                MyRep.Report_Drill_Down_Query = "isnull(" & Group_Key & "_Code, 0) = {0}"
                MyRep.Report_Drill_Down_Param = Group_Key & "_Code"
                MyRep.Report_Drill_Down_Report_Type = "ProdSum"
            Else
                ' The product code is quoted because item codes are compared as text.
                MyRep.Report_Drill_Down_Query = "Bill_Item_Code = '{0}'"
                MyRep.Report_Drill_Down_Param = "Bill_Item_Code"
                MyRep.Report_Drill_Down_Report_Type = "ProdDetail"
            End If

            ' Columns are added in display order: category, then product, then the summed amounts.
            Add_Group_Columns(Group_Key)
            If Item_Key <> "" Then Add_Group_Columns(Item_Key)
            MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
            MyRep.Add("Void_Amt", "Void Amt", 100, False, "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Order type summary: the Dine In, Delivery and Take Away columns of the item-wise table for
    ''' quantities (Value_Kind "Qty") or amounts ("Amt"), per product or category.
    ''' </summary>
    Private Sub Report_OrderType_Sum(ByVal Value_Kind As String, ByVal Group_Key As String, ByVal Item_Key As String, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim DvSales As New DataView
        ' The kind is either "Qty" or anything else. Every value other than "Qty" takes the amount
        ' fields and the two-decimal format.
        Dim Total_Field As String = IIf(Value_Kind = "Qty", "Bill_Qty", "Bill_Net_Amt")
        ' For amounts, this sums a Void_Amt column read from TmpSqlTable itself, not the computed
        ' expression that Report_Group_Sum uses.
        Dim Void_Field As String = IIf(Value_Kind = "Qty", "Bill_Void_Qty", "Void_Amt")
        Dim Format_Str As String = IIf(Value_Kind = "Qty", "", "#0.00")
        Try
            Sql = "Select " & Get_Group_Select(Group_Key)
            If Item_Key <> "" Then Sql += ", " & Get_Group_Select(Item_Key)
            ' With Value_Kind "Amt" this appends ", Sum(DineInAmt) as DineInAmt". The other
            ' order-type and void columns follow the same pattern.
            Sql += ", Sum(DineIn" & Value_Kind & ") as DineIn" & Value_Kind
            Sql += ", Sum(Delivery" & Value_Kind & ") as Delivery" & Value_Kind
            Sql += ", Sum(TakeAway" & Value_Kind & ") as TakeAway" & Value_Kind
            ' The total column keeps the name of its source field, for example Bill_Net_Amt for
            ' amounts.
            Sql += ", Sum(" & Total_Field & ") as " & Total_Field
            Sql += ", Sum(DineInVoid" & Value_Kind & ") as DineInVoid" & Value_Kind
            Sql += ", Sum(DeliveryVoid" & Value_Kind & ") as DeliveryVoid" & Value_Kind
            Sql += ", Sum(TakeAwayVoid" & Value_Kind & ") as TakeAwayVoid" & Value_Kind
            Sql += ", Sum(" & Void_Field & ") as " & Void_Field
            Sql += " from " & TmpSqlTable
            Sql += Get_ItemWise_Where()
            Sql += " Group by " & Get_Group_By(Group_Key)
            If Item_Key <> "" Then Sql += ", " & Get_Group_By(Item_Key)

            ' The table names passed in are the same ones Report_Group_Sum and the product summary
            ' use. Running either report replaces the other's DataTable.
            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            DvSales = New DataView(Con.Con_DataSet.Tables(Table_Name), "", Group_Key & "_Name" & IIf(Item_Key <> "", ", Item_Name", ""), DataViewRowState.CurrentRows)

            ' No drill-down properties are set on these order-type reports.
            New_Report(DvSales, Title)
            Add_Group_Columns(Group_Key)
            If Item_Key <> "" Then Add_Group_Columns(Item_Key)
            ' Captions take the kind as written. For example, "Qty" gives "Dine In Qty" and "Amt"
            ' gives "Dine In Amt".
            MyRep.Add("DineIn" & Value_Kind, "Dine In " & Value_Kind, 100, False, Format_Str, "Sum", "R")
            MyRep.Add("Delivery" & Value_Kind, "Delivery " & Value_Kind, 100, False, Format_Str, "Sum", "R")
            MyRep.Add("TakeAway" & Value_Kind, "Take Away " & Value_Kind, 100, False, Format_Str, "Sum", "R")
            MyRep.Add(Total_Field, "Total " & Value_Kind, 100, False, Format_Str, "Sum", "R")
            MyRep.Add("DineInVoid" & Value_Kind, "Dine In Void " & Value_Kind, 100, False, Format_Str, "Sum", "R")
            MyRep.Add("DeliveryVoid" & Value_Kind, "Delivery Void " & Value_Kind, 100, False, Format_Str, "Sum", "R")
            MyRep.Add("TakeAwayVoid" & Value_Kind, "Take Away Void " & Value_Kind, 100, False, Format_Str, "Sum", "R")
            MyRep.Add(Void_Field, "Total Void " & Value_Kind, 100, False, Format_Str, "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bills of the bill-wise table with a part paid by one tender, as Report_Cheque and
    ''' Report_Credit list them.
    ''' </summary>
    Private Sub Report_Tender_Detail(ByVal Tender_Field As String, ByVal Tender_Caption As String, ByVal Ref_Field As String, ByVal Ref_Caption As String, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim Dv As New DataView
        Try
            Sql = "Select"
            ' TmpSqlTable here holds one row per bill, so every column is read as stored, without
            ' Sum or Group by.
            Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
            Sql += ", " & Tender_Field
            ' The reference column is selected only when one is given. The Add call further down
            ' applies the same test, so the grid never asks for a missing column.
            If Ref_Field <> "" Then Sql += ", " & Ref_Field
            Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Vat_Amt"
            Sql += ", Bill_Round_Off_Amt"
            Sql += ", Cust_Id, Cust_Name"
            Sql += ", Bill_Total_Qty, Bill_Time"
            Sql += ", User_Id, Ctr_Code"
            Sql += " from " & TmpSqlTable
            ' Only bills with a positive amount in this tender are listed. Neither the drill-down
            ' criterion nor the filter panel narrows these reports.
            Sql += " where " & Tender_Field & " > 0"

            Con.Remove_DataTable(Table_Name)
            Con.Fill_DataSet(Sql, Table_Name)
            ' Rows are ordered by the internal bill number, not by Bill_Ref_No.
            Dv = New DataView(Con.Con_DataSet.Tables(Table_Name), "", "Bill_No", DataViewRowState.CurrentRows)

            New_Report(Dv, Title)
            ' Bill_No is added as a key column with width 0 and True, like the code columns of the
            ' other reports.
            MyRep.Add("Bill_No", "Bill Number", 0, True)
            MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L")
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Tender_Field, Tender_Caption, 100, False, "#0.00", "Sum", "R")
            If Ref_Field <> "" Then MyRep.Add(Ref_Field, Ref_Caption, 100, False, "", "", "L")
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L")
            MyRep.Add("Bill_Total_Qty", "Total Qty", 80, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L")
            MyRep.Add("User_Id", "User", 70, False, "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L")
            ' The customer code is added last, after the visible columns, with width 0 and True.
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins each sold item to its latest purchase (distributor and invoice); items never
    ''' purchased are left out of the distributor reports.
    ''' </summary>
    Private Function Get_Dist_Join() As String
        Dim Join_Str As String
        ' The latest purchase of an item is taken to be the one with the highest Purc_No. Only
        ' items that appear in Tran_Purc_Dtl survive this inner join.
        Join_Str = " inner join (Select Purc_Item_Code, max(Purc_No) as Last_Purc_No from Tran_Purc_Dtl with (nolock) group by Purc_Item_Code) LastPurc on Purc_Item_Code = Bill_Item_Code"
        ' The head of that last purchase supplies its distributor code, invoice number and invoice
        ' date.
        Join_Str &= " inner join (Select Purc_No, Purc_Dist_Code, Purc_Inv_No, Purc_Inv_Dt from Tran_Purc_Head with (nolock)) PurcHead on Purc_No = Last_Purc_No"
        ' An inner join again, so a purchase whose distributor has no master row also drops its
        ' sales out of these reports.
        Join_Str &= " inner join (Select Dist_Code, Dist_Id, Dist_Name from Mast_Distributor with (nolock)) Dist on Dist_Code = Purc_Dist_Code"
        Return Join_Str
    End Function

    ''' <summary>Sales of the item-wise table per distributor (and invoice, and product).</summary>
    Private Sub Report_Dist_Sum(ByVal Group_Fields As String, ByVal Drill_Param As String, ByVal Drill_Report As String, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim DvSales As New DataView
        Dim Where_Str As String = Get_ItemWise_Where()
        Try
            ' Group_Fields must be plain column names without aliases, because the same text is
            ' reused for Group by.
            Sql = "Select " & Group_Fields
            Sql += ", Sum(Bill_Qty) as Bill_Qty"
            Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
            Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt"
            Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
            Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
            Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
            Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
            Sql += " from " & TmpSqlTable
            ' The joins have to sit between the table name and the where clause. Their columns can
            ' also be named in the drill-down criterion.
            Sql += Get_Dist_Join()
            Sql += Where_Str
            ' For Report_DistInvSum this groups by "Dist_Code, Dist_Id, Dist_Name, Last_Purc_No,
            ' Purc_Inv_No, Purc_Inv_Dt".
            Sql += " Group by " & Group_Fields

            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            ' Rows sort by distributor name only. Invoice and product rows of one distributor keep
            ' whatever order the view gives equal names.
            DvSales = New DataView(Con.Con_DataSet.Tables(Table_Name), "", "Dist_Name", DataViewRowState.CurrentRows)

            New_Report(DvSales, Title)
            ' Item codes are compared as text, as in Report_ProdSum; the others are numbers.
            MyRep.Report_Drill_Down_Query = Drill_Param & IIf(Drill_Param = "Bill_Item_Code", " = '{0}'", " = {0}")
            ' "Dist_Code" gives "Dist_Code = {0}", "Last_Purc_No" gives "Last_Purc_No = {0}", and
            ' "Bill_Item_Code" gives "Bill_Item_Code = '{0}'".
            MyRep.Report_Drill_Down_Param = Drill_Param
            MyRep.Report_Drill_Down_Report_Type = Drill_Report
            MyRep.Add("Dist_Code", "Dist Code", 0, True, "", "", "L")
            MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L")
            MyRep.Add("Dist_Name", "Distributor", 250, False, "", "", "L", True)
            ' The columns follow the field list. For example, the invoice reports contain
            ' Last_Purc_No and get the invoice columns, while Report_DistSum does not.
            If InStr(Group_Fields, "Last_Purc_No") > 0 Then
                MyRep.Add("Last_Purc_No", "Purc No", 0, True, "", "", "L")
                MyRep.Add("Purc_Inv_No", "Invoice No", 100, False, "", "", "L")
                MyRep.Add("Purc_Inv_Dt", "Invoice Date", 80, False, "dd/MM/yyyy", "", "L")
            End If
            ' Report_DistProdSum and Report_DistInvProdSum list Bill_Item_Code, so they get the
            ' product's code, id and name columns.
            If InStr(Group_Fields, "Bill_Item_Code") > 0 Then Add_Group_Columns("Item")
            MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 100, False, "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

#End Region

#Region "Bill wise Tender Reports"

    Private Sub Report_Card()
        ' Card sales show the card number beside the tender amount.
        Report_Tender_Detail("CreditCard", "CreditCard Amount", "CardNo", "Card No", "Sales_CreditCardDtl_Report", "Credit Card Sales Report", "Report_Card")
    End Sub

    Private Sub Report_Coupon()
        ' Coupon sales add the Coupon_Excess column as their reference.
        Report_Tender_Detail("Coupon", "Coupon Amount", "Coupon_Excess", "Excess Coupon", "Sales_CouponDtl_Report", "Coupon Sales Report", "Report_Coupon")
    End Sub

    Private Sub Report_Due()
        ' An empty reference field leaves both the select and the grid without an extra column.
        Report_Tender_Detail("DueBill", "DueBill Amount", "", "", "Sales_DueDtl_Report", "Due Bill Sales Report", "Report_Due")
    End Sub

    Private Sub Report_CreditNote()
        Report_Tender_Detail("CreditNote", "CreditNote Amount", "", "", "Sales_CrditNoteDtl_Report", "Credit Note Sales Report", "Report_CreditNote")
    End Sub

#End Region

#Region "Customer Reports"

    ''' <summary>
    ''' One row per customer with bills in the period, drilling down to the customer's bills.
    ''' </summary>
    Private Sub Report_CustSum()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            ' Count(Bill_No) counts the rows of TmpSqlTable for the customer. Each tender column
            ' is summed separately, so the tender totals of a customer can be compared with
            ' Bill_Net_Amt.
            Sql += " Bill_Cust_Code, Cust_Id, Cust_Name, Count(Bill_No) as Total_Bills, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(Credit) as Credit, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon, Sum(DueBill) as DueBill, Sum(CreditNote) as CreditNote"
            Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
            Sql += " from " & TmpSqlTable
            ' isnull turns a missing customer into 0, so bills without a customer are left out
            ' whether the code is null or zero.
            Sql += " where isnull(Bill_Cust_Code, 0) <> 0"
            ' The drill-down criterion joins with " and " because this query always has a where
            ' clause. The filter panel is not applied here.
            If Drill_Down_Report_Query <> String.Empty Then Sql += " and " & Drill_Down_Report_Query
            Sql += " Group by Bill_Cust_Code, Cust_Id, Cust_Name"

            Con.Remove_DataTable("Sales_CustSum_Report")
            Con.Fill_DataSet(Sql, "Sales_CustSum_Report")
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_CustSum_Report"), "", "Cust_Name", DataViewRowState.CurrentRows)

            New_Report(Dv, "Customer wise Sales Summary")
            ' Customer codes are numbers, so the placeholder is not quoted.
            MyRep.Report_Drill_Down_Query = "Bill_Cust_Code = {0}"
            MyRep.Report_Drill_Down_Param = "Bill_Cust_Code"
            MyRep.Report_Drill_Down_Report_Type = "CustBillWise"
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", True)
            MyRep.Add("Total_Bills", "Total Bills", 80, False, "", "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", , True)
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_CustSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The bills of customers, customer by customer; the target of the customer summary.
    ''' </summary>
    Private Sub Report_CustBillWise()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Bill_Net_Amt"
            Sql += ", Cash, Cheque, Credit, CreditCard, Coupon, DueBill, CreditNote"
            Sql += ", Bill_Item_Disc_Amt, Bill_Cash_Disc1_Amt, Bill_Time, User_Id, Ctr_Code"
            Sql += " from " & TmpSqlTable
            Sql += " where isnull(Bill_Cust_Code, 0) <> 0"
            ' With no drill-down criterion, the report lists the bills of every customer. The
            ' filter panel is not applied.
            If Drill_Down_Report_Query <> String.Empty Then Sql += " and " & Drill_Down_Report_Query

            Con.Remove_DataTable("Sales_CustBillWise_Report")
            Con.Fill_DataSet(Sql, "Sales_CustBillWise_Report")
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_CustBillWise_Report"), "", "Cust_Name, Bill_No", DataViewRowState.CurrentRows)

            ' No drill-down is set, so the customer reports stop here.
            New_Report(Dv, "Customer Bill wise Sales Report")
            MyRep.Add("Bill_No", "Bill Number", 0, True)
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", True)
            MyRep.Add("Cust_Mobile", "Mobile", 100, False, "", "", "L")
            MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L")
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L")
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L")
            MyRep.Add("User_Id", "User", 70, False, "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_CustBillWise", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Customers whose first settled bill falls in the period: no settled bill before the From
    ''' date.
    ''' </summary>
    Private Sub Report_CustNew()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            ' min(Bill_Date) gives the customer's first bill date inside the period.
            Sql += " Bill_Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Place, min(Bill_Date) as Bill_Date"
            Sql += ", Count(Bill_No) as Total_Bills, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += " from " & TmpSqlTable
            Sql += " where isnull(Bill_Cust_Code, 0) <> 0"
            ' The subquery reads settled bills (Bill_Status = 1) from Tran_Sales_Head, not from
            ' TmpSqlTable, and looks only before the From date. Its isnull keeps nulls out of the
            ' list, because a single null in a NOT IN list would make the test match no rows at
            ' all.
            Sql += " and Bill_Cust_Code not in (Select isnull(Bill_Cust_Code, 0) from tran_sales_head with (nolock) where Bill_Status = 1 and Bill_Date < '" & DtpFromDt.Value & "')"
            Sql += " Group by Bill_Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Place"

            Con.Remove_DataTable("Sales_CustNew_Report")
            Con.Fill_DataSet(Sql, "Sales_CustNew_Report")
            ' Customers are listed in the order of their first bill, with names breaking ties.
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_CustNew_Report"), "", "Bill_Date, Cust_Name", DataViewRowState.CurrentRows)

            New_Report(Dv, "New Customer Report")
            MyRep.Report_Drill_Down_Query = "Bill_Cust_Code = {0}"
            MyRep.Report_Drill_Down_Param = "Bill_Cust_Code"
            MyRep.Report_Drill_Down_Report_Type = "CustBillWise"
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", True)
            MyRep.Add("Cust_Mobile", "Mobile", 100, False, "", "", "L")
            MyRep.Add("Cust_Place", "Place", 100, False, "", "", "L")
            MyRep.Add("Bill_Date", "First Bill", 80, False, "dd/MM/yyyy", "", "L")
            MyRep.Add("Total_Bills", "Total Bills", 80, False, "", "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_CustNew", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Customer information: address and mobile of every customer billed in the period, with
    ''' the bills, amount and last bill date.
    ''' </summary>
    Private Sub Report_CustMis()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            Sql += " Bill_Cust_Code, Cust_Id, Cust_Name, Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_Mobile"
            ' max(Bill_Date) gives the last bill in the period, not the last bill ever.
            Sql += ", Count(Bill_No) as Total_Bills, Sum(Bill_Net_Amt) as Bill_Net_Amt, max(Bill_Date) as Bill_Date"
            Sql += " from " & TmpSqlTable
            Sql += " where isnull(Bill_Cust_Code, 0) <> 0"
            ' The address and mobile fields are grouped along with the code, so they must hold the
            ' same values on every row of one customer for that customer to stay on a single row.
            Sql += " Group by Bill_Cust_Code, Cust_Id, Cust_Name, Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_Mobile"

            Con.Remove_DataTable("Sales_CustMis_Report")
            Con.Fill_DataSet(Sql, "Sales_CustMis_Report")
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_CustMis_Report"), "", "Cust_Name", DataViewRowState.CurrentRows)

            New_Report(Dv, "Customer Information Report")
            MyRep.Report_Drill_Down_Query = "Bill_Cust_Code = {0}"
            MyRep.Report_Drill_Down_Param = "Bill_Cust_Code"
            MyRep.Report_Drill_Down_Report_Type = "CustBillWise"
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", True)
            MyRep.Add("Cust_Address_1", "Address 1", 150, False, "", "", "L")
            MyRep.Add("Cust_Address_2", "Address 2", 150, False, "", "", "L")
            MyRep.Add("Cust_Address_3", "Address 3", 150, False, "", "", "L")
            MyRep.Add("Cust_Place", "Place", 100, False, "", "", "L")
            MyRep.Add("Cust_Mobile", "Mobile", 100, False, "", "", "L")
            MyRep.Add("Total_Bills", "Total Bills", 80, False, "", "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Date", "Last Bill", 80, False, "dd/MM/yyyy", "", "L")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_CustMis", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Customer bills on which a cash discount was redeemed.
    ''' </summary>
    Private Sub Report_CustLoyRedem()
        Dim Dv As New DataView
        Try
            Sql = "Select"
            Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Cust_Code, Cust_Id, Cust_Name, Cust_Mobile"
            Sql += ", Bill_Net_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt"
            Sql += " from " & TmpSqlTable
            ' Only customer bills whose cash discount amount is above zero count as redemptions
            ' here.
            Sql += " where isnull(Bill_Cust_Code, 0) <> 0 and Bill_Cash_Disc1_Amt > 0"

            Con.Remove_DataTable("Sales_CustLoyRedem_Report")
            Con.Fill_DataSet(Sql, "Sales_CustLoyRedem_Report")
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_CustLoyRedem_Report"), "", "Cust_Name, Bill_No", DataViewRowState.CurrentRows)

            New_Report(Dv, "Customer Loyalty Redemption Report")
            MyRep.Add("Bill_No", "Bill Number", 0, True)
            MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")
            MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
            MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", True)
            MyRep.Add("Cust_Mobile", "Mobile", 100, False, "", "", "L")
            MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L")
            MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L")
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Perc", "Disc%", 70, False, "#0.00", "", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Redeemed Amt", 100, False, "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_CustLoyRedem", ex)
        End Try
    End Sub

#End Region

#Region "Report TimeMonSum"

    ''' <summary>
    ''' Hourly sales per month: Report_TimeDailySum grouped by month and year instead of date, with
    ''' the same hour bands; a month drills down to its hourly daily summary.
    ''' </summary>
    Private Sub Report_TimeMonSum()
        Dim Item_Array As String
        Dim Time As String
        Dim Field As String
        Dim Time_Sql As String
        Dim ReportView As New DataView

        Try
            ' This builds a query that returns one comma-separated text of bracketed hour bands.
            ' For a Bill_Time of 09:35, DATEPART gives 9 and the hour after gives 10, both padded
            ' to two digits, so the band is [09_10]. A time in hour 23 gives [23_00].
            Time_Sql = "select STUFF((SELECT  distinct ',' + " _
                & "'[' + RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)" & _
                " + ']'"
            Time_Sql &= " from " & TmpSqlTable
            If Drill_Down_Report_Query <> String.Empty Then
                Time_Sql &= " where " & Drill_Down_Report_Query
            End If
            ' Grouping by the full Bill_Time still leaves one row per distinct time. DISTINCT on
            ' the band text then collapses them to one entry per band.
            Time_Sql &= " group by Bill_Time"
            ' Ordering by the first column sorts the band text. The zero padding keeps this
            ' textual order equal to hour order, for example [09_10] before [10_11].
            Time_Sql &= " order by 1"
            ' FOR XML PATH('') with TYPE and .value(...) concatenates the rows into one string,
            ' such as ",[09_10],[10_11]".
            Time_Sql &= " FOR XML PATH(''), TYPE"
            Time_Sql &= " ).value('.', 'NVARCHAR(MAX)')"
            ' STUFF removes the first character, which is the leading comma, leaving
            ' "[09_10],[10_11]".
            Time_Sql &= " ,1,1,'')"

            Sql = "Select"
            Sql &= " Month_Bill_Date, Year_Bill_Date, min(Bill_Date) Bill_Date"
            ' Get_Time_Filed gets the band query twice. With True its result goes into the outer
            ' select list, and with False into the pivot's IN list. For the outer Group by to be
            ' valid, the True list has to consist of aggregates.
            Sql &= ", " & Get_Time_Filed(Time_Sql, True)
            Sql &= " From ("
            Sql &= " Select"
            ' The inner query sums Bill_Net_Amt per month, year and hour band. Its band expression
            ' is the same one used in Time_Sql, so its values match the pivot's column names.
            Sql &= " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date"
            Sql &= ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as bill_time"
            Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql &= " from " & TmpSqlTable
            If Drill_Down_Report_Query <> String.Empty Then
                Sql &= " where " & Drill_Down_Report_Query
            End If
            ' The band expression is repeated in Group by because its alias bill_time cannot be
            ' used there.
            Sql &= " Group by month(Bill_Date), year(Bill_Date)"
            Sql &= ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"
            Sql &= ") d"
            ' The pivot turns each band value into its own column holding that band's amount.
            Sql &= " pivot"
            Sql &= " ("
            Sql &= " sum(Bill_Net_Amt)"
            Sql &= " for bill_time in ("
            Sql &= Get_Time_Filed(Time_Sql, False)
            Sql &= " )"
            Sql &= " ) piv"
            ' The pivot groups on every column it does not rotate. Bill_Date is the earliest date
            ' per band, so one month can come out as several rows, and this outer Group by folds
            ' them back into one row per month and year.
            Sql &= " Group by Month_Bill_Date, Year_Bill_Date"

            ' When no bands are found, the pivot's IN list would be empty. The query is then
            ' replaced by one with the month, year and date columns that returns no rows, so the
            ' report still opens empty.
            If Get_Time_Filed(Time_Sql, False) = String.Empty Then Sql = "Select month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, Bill_Date from " & TmpSqlTable & " where 1 = 0"
            Con.Remove_DataTable("Sales_TimeMonSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_TimeMonSum_Report", False)
            ReportView = New DataView(Con.Con_DataSet.Tables("Sales_TimeMonSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            New_Report(ReportView, "Hourly Sales Monthly Summary")
            MyRep.Report_Graph_Field = "Bill_Date"
            ' The two placeholders are filled from the two parameters in the order listed. {0}
            ' takes Month_Bill_Date and {1} takes Year_Bill_Date.
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "TimeDailySum"
            MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' The earliest date of the month is shown formatted as month name and year, so one
            ' date stands for the whole month.
            MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)

            ' Field is the bracketed band list, for example "[09_10],[10_11]". One column is added
            ' for each band.
            Field = Get_Time_Filed(Time_Sql, False)
            If Field <> String.Empty Then
                For i As Integer = 0 To Field.Split(",").ToArray.Count - 1
                    Time = Field.Split(",").ToArray()(i)
                    ' "[09_10]" becomes the column name "Hrs_09_10". This holds only if the list
                    ' Get_Time_Filed returns with True names its columns that way.
                    Time = "Hrs_" & Time.Replace("[", "").Replace("]", "")
                    Item_Array = Field.Split(",").ToArray()(i)
                    ' The same band becomes the caption "Hrs 09-10".
                    Item_Array = "Hrs " & Item_Array.Replace("[", "").Replace("]", "").Replace("_", "-")
                    MyRep.Add(Time, Item_Array, 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
                Next i
            End If

            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_TimeMonSum", ex)
        End Try
    End Sub

#End Region

#Region "Item wise Summaries"

    Private Sub Report_MajorSum()
        ' No second key, so each row is one major category and drills down to the product summary
        ' of that category.
        Report_Group_Sum("Maj", "", "Sales_MajorSum_Report", "Major Category Sales Summary", "Report_MajorSum")
    End Sub

    Private Sub Report_MinorSum()
        Report_Group_Sum("Min", "", "Sales_MinorSum_Report", "Minor Category Sales Summary", "Report_MinorSum")
    End Sub

    Private Sub Report_InterSum()
        Report_Group_Sum("Int", "", "Sales_InterSum_Report", "Inter Category Sales Summary", "Report_InterSum")
    End Sub

    Private Sub Report_MajorGrpSum()
        ' "Item" as the second key lists each product under its major category. A product row
        ' drills down to its detail.
        Report_Group_Sum("Maj", "Item", "Sales_MajorGrpSum_Report", "Major Category Group Sales Summary", "Report_MajorGrpSum")
    End Sub

    Private Sub Report_MinorGrpSum()
        Report_Group_Sum("Min", "Item", "Sales_MinorGrpSum_Report", "Minor Category Group Sales Summary", "Report_MinorGrpSum")
    End Sub

    Private Sub Report_InterGrpSum()
        Report_Group_Sum("Int", "Item", "Sales_InterGrpSum_Report", "Inter Category Group Sales Summary", "Report_InterGrpSum")
    End Sub

    Private Sub Report_OTQProdSum()
        ' With "Item" as the group key, rows are products keyed by Bill_Item_Code. The DataTable
        ' name is shared with the product summary report.
        Report_OrderType_Sum("Qty", "Item", "", "Sales_ProdSum_Report", "Order Type Product Sales Qty Summary", "Report_OTQProdSum")
    End Sub

    Private Sub Report_OTQMajorSum()
        ' Uses the same DataTable name as Report_MajorSum, so running one report replaces the
        ' other's rows.
        Report_OrderType_Sum("Qty", "Maj", "", "Sales_MajorSum_Report", "Order Type Major Sales Qty Summary", "Report_OTQMajorSum")
    End Sub

    Private Sub Report_OTQMajorGrpSum()
        Report_OrderType_Sum("Qty", "Maj", "Item", "Sales_MajorGrpSum_Report", "Order Type Major Group Sales Qty Summary", "Report_OTQMajorGrpSum")
    End Sub

    Private Sub Report_OTAProdSum()
        ' The amount variant reads the DineInAmt, DeliveryAmt and TakeAwayAmt columns and formats
        ' them with two decimals.
        Report_OrderType_Sum("Amt", "Item", "", "Sales_ProdSum_Report", "Order Type Product Sales Summary", "Report_OTAProdSum")
    End Sub

    Private Sub Report_OTAMajorSum()
        Report_OrderType_Sum("Amt", "Maj", "", "Sales_MajorSum_Report", "Order Type Major Sales Summary", "Report_OTAMajorSum")
    End Sub

    Private Sub Report_OTAMajorGrpSum()
        Report_OrderType_Sum("Amt", "Maj", "Item", "Sales_MajorGrpSum_Report", "Order Type Major Group Sales Summary", "Report_OTAMajorGrpSum")
    End Sub

    Private Sub Report_DistSum()
        ' A distributor row drills by its numeric Dist_Code into the distributor product summary.
        Report_Dist_Sum("Dist_Code, Dist_Id, Dist_Name", "Dist_Code", "DistProdSum", "Sales_DistSum_Report", "Distributor wise Sales Summary", "Report_DistSum")
    End Sub

    Private Sub Report_DistProdSum()
        ' Product rows drill by quoted item code into the product detail.
        Report_Dist_Sum("Dist_Code, Dist_Id, Dist_Name, Bill_Item_Code, Item_Id, Item_Name", "Bill_Item_Code", "ProdDetail", "Sales_DistProdSum_Report", "Distributor Product wise Sales Summary", "Report_DistProdSum")
    End Sub

    Private Sub Report_DistInvSum()
        ' Invoice rows drill by the numeric purchase number into the invoice product summary.
        Report_Dist_Sum("Dist_Code, Dist_Id, Dist_Name, Last_Purc_No, Purc_Inv_No, Purc_Inv_Dt", "Last_Purc_No", "DistInvProdSum", "Sales_DistInvSum_Report", "Distributor Invoice wise Sales Summary", "Report_DistInvSum")
    End Sub

    Private Sub Report_DistInvProdSum()
        ' The full field list gives one row per distributor, invoice and product.
        Report_Dist_Sum("Dist_Code, Dist_Id, Dist_Name, Last_Purc_No, Purc_Inv_No, Purc_Inv_Dt, Bill_Item_Code, Item_Id, Item_Name", "Bill_Item_Code", "ProdDetail", "Sales_DistInvProdSum_Report", "Distributor Invoice Product wise Sales Summary", "Report_DistInvProdSum")
    End Sub

#End Region

#Region "Product Detail, Profit and Tax"

    ''' <summary>
    ''' One row per sale line, narrowed by the drill-down criterion and the filter panel.
    ''' </summary>
    Private Sub Report_ProdDtl()
        Dim Dv As New DataView
        Try
            Sql = "Select "
            Sql += " Bill_No, Bill_Date, Bill_Ref_No, Bill_Sno, Bill_Item_Code, Item_Id, Item_Name"
            ' Variant columns are selected only for the HyperMarket and Apparel business types,
            ' and only those whose Is_Var flag is on. The grid repeats the same tests so its
            ' columns match this select list.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand = True Then Sql += ", Var_Brand_Name"
                If Is_Var_Style = True Then Sql += ", Var_Style_Name"
                If Is_Var_Design = True Then Sql += ", Var_Design_Code"
                If Is_Var_Colour = True Then Sql += ", Var_Colour_Name"
                If Is_Var_Size = True Then Sql += ", Var_Size_Name"
            End If
            Sql += ", Bill_Qty, Bill_Void_Qty, Bill_Selling, Bill_Net_Amt, Bill_Basic_Amt"
            Sql += ", Bill_Item_Disc_Perc, Bill_Item_Disc_Amt, Bill_Cash_Disc1_Amt, Bill_Vat_Perc, Bill_Vat_Amt"
            Sql += ", Ctr_Code"
            Sql += " from " & TmpSqlTable
            ' The drill-down criterion from a summary, such as a product or category code, narrows
            ' these lines together with the filter panel.
            Sql += Get_ItemWise_Where()

            Con.Remove_DataTable("Sales_ProdDtl_Report")
            Con.Fill_DataSet(Sql, "Sales_ProdDtl_Report")
            ' Lines sort by bill and then by Bill_Sno, so each bill's lines stay together in their
            ' order on the bill.
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_ProdDtl_Report"), "", "Bill_No, Bill_Sno", DataViewRowState.CurrentRows)

            New_Report(Dv, "Product wise Sales Detail Report")
            MyRep.Add("Bill_No", "Bill No", 0, True)
            ' These Add calls leave optional arguments out instead of passing them as the summary
            ' reports do.
            MyRep.Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Bill_Ref_No", "Bill No", 70)
            MyRep.Add("Bill_Item_Code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            ' This must stay identical to the condition used when building the select list.
            ' Otherwise the grid would name a column the query never returned.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100)
                If Is_Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100)
                If Is_Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100)
                If Is_Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100)
                If Is_Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100)
            End If
            MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
            MyRep.Add("Bill_Selling", "Selling", 80, , "#0.00", , "R")
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Perc", "Item Disc %", 80, , "#0.00", , "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Perc", "Vat %", 80, , "#0.00", , "R")
            MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Ctr_Code", "Ctr", 60)
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProdDtl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Profit per product: taxable selling against taxable purchase amount of the lines sold.
    ''' </summary>
    Private Sub Report_ProfitProdSum()
        Dim Dv As New DataView
        Try
            Sql = "Select "
            Sql += " Bill_Item_Code, Item_Id, Item_Name"
            Sql += ", Sum(Bill_Qty) as Bill_Qty"
            Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
            Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
            ' Profit is taxable selling minus taxable purchase amount, summed over the lines. For
            ' example, selling 200.00 against purchase 150.00 gives 50.00, and a Profit_Perc of 50
            ' × 100 / 200 = 25.
            Sql += ", Sum(Bill_Taxable_Selling - Bill_Taxable_PurcAmt) as Profit_Amt"
            ' As in the purchase report, a zero divisor is replaced by 100.
            Sql += ", (Sum(Bill_Taxable_Selling - Bill_Taxable_PurcAmt) * 100) / case when Sum(Bill_Taxable_Selling) = 0 then 100 else Sum(Bill_Taxable_Selling) end as Profit_Perc"
            ' With the divisor rule, a product whose selling sums to 0 and whose purchase sums to
            ' 40 gets Profit_Perc of -40 × 100 / 100 = -40.
            Sql += " from " & TmpSqlTable
            Sql += Get_ItemWise_Where()
            Sql += " Group by Bill_Item_Code, Item_Id, Item_Name"

            Con.Remove_DataTable("Sales_ProfitProdSum_Report", False)
            Con.Fill_DataSet(Sql, "Sales_ProfitProdSum_Report", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_ProfitProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            New_Report(Dv, "Product wise Sales Profit Summary")
            ' The quoted item code of the clicked row narrows the profit detail to that product.
            MyRep.Report_Drill_Down_Query = "Bill_Item_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Bill_Item_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProfitProdDetail"
            Add_Group_Columns("Item")
            MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Profit_Amt", "Profit Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Profit_Perc", "Profit %", 70, False, "#0.00", "", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitProdSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists each sale line with its own profit. It is narrowed by the drill-down criterion and
    ''' filter panel in the same way as Report_ProdDtl.
    ''' </summary>
    Private Sub Report_ProfitProdDtl()
        Dim Dv As New DataView
        Try
            Sql = "Select "
            Sql += " Bill_No, Bill_Date, Bill_Ref_No, Bill_Sno, Bill_Item_Code, Item_Id, Item_Name"
            Sql += ", Bill_Qty, Bill_Selling, Bill_Net_Amt, Bill_Taxable_Selling, Bill_Taxable_PurcAmt"
            ' The profit here is per line, with no aggregation. The Sum columns of the grid add
            ' these values up.
            Sql += ", (Bill_Taxable_Selling - Bill_Taxable_PurcAmt) as Profit_Amt"
            Sql += " from " & TmpSqlTable
            Sql += Get_ItemWise_Where()

            Con.Remove_DataTable("Sales_ProfitProdDtl_Report", False)
            Con.Fill_DataSet(Sql, "Sales_ProfitProdDtl_Report", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_ProfitProdDtl_Report"), "", "Bill_No, Bill_Sno", DataViewRowState.CurrentRows)

            New_Report(Dv, "Product wise Sales Profit Detail")
            MyRep.Add("Bill_No", "Bill No", 0, True)
            MyRep.Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Bill_Ref_No", "Bill No", 70)
            MyRep.Add("Bill_Item_Code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
            MyRep.Add("Bill_Selling", "Selling", 80, , "#0.00", , "R")
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Profit_Amt", "Profit Amt", 100, , "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ProfitProdDtl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Taxable value and tax per tax rate of the settled bills, as Report_SretTaxSum for returns.
    ''' </summary>
    Private Sub Report_TaxSum()
        Dim Dv As New DataView
        Try
            Sql = "select "
            ' Taxable value is the basic amount minus the item discount when Calc_formula contains
            ' '<<2>>', minus the cash discount when it contains '<<3>>', and minus the tax when
            ' Calc_PartOfRate is not zero. For example, basic 1000.00 with item discount 50.00, a
            ' formula containing only '<<2>>' and Calc_PartOfRate 0 gives 950.00.
            Sql += " sum(Dtl.Bill_Basic_Amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
            Sql += ", Bill_Vat_Perc"
            Sql += ", sum((Dtl.Bill_Vat_Amt)) tax"
            ' This reads the sales tables directly, not TmpSqlTable, so neither the drill-down
            ' criterion nor the filter panel applies to the tax reports.
            Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
            Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
            ' The left join keeps bills that have no configuration row with Calc_No 4. For them
            ' Calc_formula and Calc_PartOfRate are null, every case falls to 0, and the taxable
            ' value is the basic amount alone.
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
            ' When both dates are equal the query uses plain equality. Otherwise between includes
            ' both ends.
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Bill_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
            Else
                Sql += " where Bill_Date = '" & DtpFromDt.Value & "'"
            End If
            ' Only bills with Bill_Status 1 are counted, the same status the new-customer report
            ' treats as settled.
            Sql += " and Bill_Status = 1"
            ' Get_MCL_Filt adds the company condition on Head.Bill_Comp from
            ' Prop_Multiple_Company_Code, joined with "and".
            Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code)
            Sql += " group by"
            Sql += " Bill_Vat_Perc"
            Sql += ", Calc_formula"
            ' Calc_formula and Calc_PartOfRate are grouped because the case expressions read them
            ' outside an aggregate. As a result, one tax rate can appear on several rows when
            ' bills used different formulas.
            Sql += ", Calc_PartOfRate"

            Con.Remove_DataTable("Sales_TaxSum_Report")
            Con.Fill_DataSet(Sql, "Sales_TaxSum_Report")
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_TaxSum_Report"), "", "Bill_Vat_Perc", DataViewRowState.CurrentRows)

            New_Report(Dv, "Sales Tax Summary Report")
            ' The export name is InstComp_Tin, then the From date's two-digit month and four-digit
            ' year, then "A2".
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A2"
            MyRep.Add("Amount", "Taxable Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Perc", "Tax Rate", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Amount", 80, , "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_TaxSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Per bill and tax rate, it computes the same taxable value and tax as Report_TaxSum, over the
    ''' same dates, status and company filter.
    ''' </summary>
    Private Sub Report_TaxDtl()
        Dim Dv As New DataView
        Try
            Sql = "select "
            Sql += " Dtl.Bill_No"
            Sql += ", Head.Bill_Ref_No"
            Sql += ", Head.Bill_Date"
            Sql += ", sum(Dtl.Bill_Basic_Amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
            Sql += ", Bill_Vat_Perc"
            Sql += ", sum((Dtl.Bill_Vat_Amt)) tax"
            Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
            Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Bill_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
            Else
                Sql += " where Bill_Date = '" & DtpFromDt.Value & "'"
            End If
            Sql += " and Bill_Status = 1"
            Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code)
            ' Grouping by bill as well as rate gives one row per rate used on each bill.
            Sql += " group by Dtl.Bill_No"
            Sql += ", Head.Bill_Ref_No"
            Sql += ", Head.Bill_Date"
            Sql += ", Bill_Vat_Perc"
            Sql += ", Calc_formula"
            Sql += ", Calc_PartOfRate"

            Con.Remove_DataTable("Sales_TaxDtl_Report")
            Con.Fill_DataSet(Sql, "Sales_TaxDtl_Report")
            Dv = New DataView(Con.Con_DataSet.Tables("Sales_TaxDtl_Report"), "", "Bill_No", DataViewRowState.CurrentRows)

            New_Report(Dv, "Sales Tax Detail Report")
            ' Uses the same export file name as the summary, built from the TIN and the From
            ' month.
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A2"
            MyRep.Add("Bill_No", "Bill No", 0, True)
            MyRep.Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Bill_Ref_No", "Bill No", 60)
            MyRep.Add("Amount", "Taxable Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Perc", "Tax Rate", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Amount", 80, , "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_TaxDtl", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sales return per product of the return item table, narrowed by book type as
    ''' Report_SretProdDtl is.
    ''' </summary>
    Private Sub Report_SretProdSum()
        Dim Dv As New DataView
        Try
            Sql = "Select "
            Sql += " SalRet_Item_Code, Item_Id, Item_Name"
            Sql += ", Sum(SalRet_Qty) as SalRet_Qty"
            Sql += ", Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
            Sql += ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt"
            Sql += ", Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt"
            Sql += ", Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt"
            Sql += ", Sum(SalRet_Vat_Amt) as SalRet_Vat_Amt"
            Sql += " from " & TmpSqlTable
            ' A book type of 0 or below leaves every book in the summary. Only a positive value
            ' adds the where clause.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            Sql += " Group by SalRet_Item_Code, Item_Id, Item_Name"

            Con.Remove_DataTable("SalesRet_ProdSum_Report")
            Con.Fill_DataSet(Sql, "SalesRet_ProdSum_Report")
            Dv = New DataView(Con.Con_DataSet.Tables("SalesRet_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            New_Report(Dv, "Product wise Sales Return Summary")
            ' This runs after New_Report, which has just stored Sql, and overwrites it. The book
            ' type literal is replaced by the @Book@ marker. When no book type was applied, the
            ' literal is not in the text and the query is kept as built.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            ' The report is told which column carries the book type.
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Add("SalRet_Item_Code", "Item Code", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80)
            MyRep.Add("Item_Name", "Item Name", 250, , , , , True)
            MyRep.Add("SalRet_Qty", "Qty", 100, , , "Sum", "R")
            MyRep.Add("SalRet_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Basic_Amt", "Basic Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Amt", "Vat Amt", 100, , "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretProdSum", ex)
        End Try
    End Sub

#End Region

End Class
