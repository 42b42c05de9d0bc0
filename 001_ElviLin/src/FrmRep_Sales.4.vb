' Lets the user pick sales and sales-return reports from a tree and shows the chosen one in a
' report control. The Fill_Nodes_ methods build the tree on Tv_RepBar: group nodes first, then
' report nodes under them, keyed by names that Show_Report uses as its Case labels. Show_Report
' upper-cases the key it is given and calls the matching Report_ method. Report_MonSum builds the
' monthly query, loads it into Con's DataSet, and hands the query and a sorted view to a new
' Relax_Dll.Bp_Report docked in Pan_Rep. That report is set to drill down to the "DailySum"
' report. Get_Time_Filed turns a query's comma-separated column list into SQL Sum expressions.
Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

#Region "Dec"

#End Region

#Region " Create Nodes "
    'Order Type, Product Summary, Group Summary, Detail
    Private Sub Fill_Nodes_Itemwise()
        Try
            Dim MyNode As TreeNode

            MyNode = New TreeNode
            With MyNode
                .Text = "Order Type Qty"
                .Name = "OrderTypeSalQty"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor

            End With
            ' Adding with the Name set makes "OrderTypeSalQty" the key that the lookups further
            ' down use to find this node.
            Tv_RepBar.Nodes.Add(MyNode)

            MyNode = New TreeNode
            With MyNode
                .Text = "Order Type Sales"
                .Name = "OrderTypeSalAmt"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor

            End With
            Tv_RepBar.Nodes.Add(MyNode)


            MyNode = New TreeNode
            With MyNode
                .Text = "Summary"
                .Name = "ProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)

            MyNode = New TreeNode
            With MyNode
                .Text = "Group Summary"
                .Name = "ProdGrpSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor

            End With
            Tv_RepBar.Nodes.Add(MyNode)

            MyNode = New TreeNode
            With MyNode
                .Text = "Detail"
                .Name = "ProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)

            '''  Add Submenu
            With Tv_RepBar
                ' Tv_RepBar.Nodes("ProdSum") searches only the top-level collection, so it finds
                ' the group node. The child given the same key "ProdSum" lives one level down and
                ' does not collide with it. Each child key matches a Case label in Show_Report,
                ' for example "MajorSum" leads to Report_MajorSum.
                .Nodes("ProdSum").Nodes.Add("ProdSum", "Product Summary")
                .Nodes("ProdSum").Nodes.Add("MajorSum", "Major Summary")
                .Nodes("ProdSum").Nodes.Add("MinorSum", "Minor Summary")
                .Nodes("ProdSum").Nodes.Add("InterSum", "Inter Summary")

                .Nodes("ProdGrpSum").Nodes.Add("MajorGrpSum", "Major Summary")
                .Nodes("ProdGrpSum").Nodes.Add("MinorGrpSum", "Minor Summary")
                .Nodes("ProdGrpSum").Nodes.Add("InterGrpSum", "Inter Summary")

                .Nodes("ProdDtl").Nodes.Add("ProdDetail", "Product Detail")


                'Order Type SalQty 
                .Nodes("OrderTypeSalQty").Nodes.Add("OTQProdSum", "Product Summary")
                .Nodes("OrderTypeSalQty").Nodes.Add("OTQMajorSum", "Major Summary")
                .Nodes("OrderTypeSalQty").Nodes.Add("OTQMajorGrpSum", "Major Group Summary")

                'Order Type Sales 
                .Nodes("OrderTypeSalAmt").Nodes.Add("OTAProdSum", "Product Summary")
                .Nodes("OrderTypeSalAmt").Nodes.Add("OTAMajorSum", "Major Summary")
                .Nodes("OrderTypeSalAmt").Nodes.Add("OTAMajorGrpSum", "Major Group Summary")


                ' ExpandAll runs only after every child is added, so the whole tree opens. The
                ' tree-wide Verdana 9 font applies to the children, and the group nodes keep the
                ' bold NodeFont set above.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Itemwise", ex)
        End Try
    End Sub

    'SRet Billwise
    Private Sub Fill_Nodes_SRet_Billwise()
        Try
            Dim MyNode As TreeNode

            MyNode = New TreeNode
            With MyNode
                .Text = "Summary"
                .Name = "SRetSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)

            MyNode = New TreeNode
            With MyNode
                .Text = "Detail"
                .Name = "SRetDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)


            With Tv_RepBar
                ' The parents were named "SRetSum" and "SRetDtl". Key lookup in a
                ' TreeNodeCollection ignores case, so "SretSum" still finds them. The child keys
                ' match the Sret Case labels in Show_Report.
                .Nodes("SretSum").Nodes.Add("SretMonSum", "Monthly Summary")
                .Nodes("SretSum").Nodes.Add("SretDailySum", "Daily Summary")

                'Detail
                .Nodes("SretDtl").Nodes.Add("SretDetail", "Bill wise Sales Return")
                .Nodes("SretDtl").Nodes.Add("SretCredit", "Credit Note")
                .Nodes("SretDtl").Nodes.Add("SretCreditNote", "Credit Note Adjustment")

                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_SRet_Billwise", ex)
        End Try
    End Sub

    'SRet Itemwise
    Private Sub Fill_Nodes_SRet_Itemwise()
        Try

            Dim MyNode As TreeNode

            MyNode = New TreeNode
            With MyNode
                .Text = "Summary"
                .Name = "SretProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)

            MyNode = New TreeNode
            With MyNode
                .Text = "Detail"
                .Name = "SretProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)

            MyNode = New TreeNode
            With MyNode
                .Text = "Tax"
                .Name = "SretTax"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)


            With Tv_RepBar
                .Nodes("SretProdSum").Nodes.Add("SretProdSum", "Product Summary")
                .Nodes("SretProdDtl").Nodes.Add("SretProdDetail", "Product Detail")
                .Nodes("SretTax").Nodes.Add("SretTaxSum", "Tax Summary")
                .Nodes("SretTax").Nodes.Add("SretTaxDet", "Tax Detail")

                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Itemwise", ex)
        End Try
    End Sub

#End Region

#Region " Report Function "
    ''' <summary>
    ''' Dispatches on a report key, usually a tree node key. Both the key and every Case literal are
    ''' upper-cased, so the match ignores case: "prodsum", "ProdSum" and "PRODSUM" all reach
    ''' Report_ProdSum. A key with no matching Case runs no report, but the filter panel is still
    ''' hidden and the Tab is still sent. A Nothing key makes ToUpper throw, and the Catch reports
    ''' that through ShowErrorMsg.
    ''' </summary>
    Private Sub Show_Report(ByVal Rep_Type As String)
        Try
            ' Hides the filter panel before any report is built so the report area is not covered.
            If Panel_Filter.Visible = True Then Panel_Filter.Visible = False

            Select Case Rep_Type.ToUpper()
                Case "MonSum".ToUpper()
                    Call Report_MonSum()

                Case "DailySum".ToUpper()
                    Call Report_DailySum()


                Case "CtrUserSum".ToUpper()
                    Call Report_CtrUserSum()

                Case "Detail".ToUpper()
                    Call Report_Detail()

                Case "Cheque".ToUpper()
                    Call Report_Cheque()

                Case "Credit".ToUpper()
                    Call Report_Credit()

                Case "CreditCard".ToUpper()
                    Call Report_Card()

                Case "Coupon".ToUpper()
                    Call Report_Coupon()

                Case "Due".ToUpper()
                    Call Report_Due()

                Case "CreditNote".ToUpper()
                    Call Report_CreditNote()

                Case "CustNew".ToUpper()
                    Call Report_CustNew()

                Case "CustMis".ToUpper()
                    Call Report_CustMis()

                Case "CustSum".ToUpper()
                    Call Report_CustSum()

                Case "CustLoyRedem".ToUpper()
                    Call Report_CustLoyRedem()

                Case "CustBillWise".ToUpper()
                    Call Report_CustBillWise()

                Case "TimeMonSum".ToUpper()
                    Call Report_TimeMonSum()

                Case "TimeDailySum".ToUpper()
                    Call Report_TimeDailySum()

                Case "ProfitMonSum".ToUpper()
                    Call Report_ProfitMonSum()

                Case "ProfitDailySum".ToUpper()
                    Call Report_ProfitDailySum()

                Case "ProfitDetail".ToUpper()
                    Call Report_ProfitDetail()

                    'ProdReport 
                Case "ProdSum".ToUpper()
                    Call Report_ProdSum()

                Case "MajorSum".ToUpper()
                    Call Report_MajorSum()

                Case "MinorSum".ToUpper()
                    Call Report_MinorSum()

                Case "InterSum".ToUpper()
                    Call Report_InterSum()

                    'Product Group
                Case "MajorGrpSum".ToUpper()
                    Call Report_MajorGrpSum()

                Case "MinorGrpSum".ToUpper()
                    Call Report_MinorGrpSum()

                Case "InterGrpSum".ToUpper()
                    Call Report_InterGrpSum()

                    'Order Type sales qty wise
                Case "OTQProdSum".ToUpper()
                    Call Report_OTQProdSum()

                Case "OTQMajorSum".ToUpper()
                    Call Report_OTQMajorSum()

                Case "OTQMajorGrpSum".ToUpper()
                    Call Report_OTQMajorGrpSum()

                    'Order Type Amount
                Case "OTAProdSum".ToUpper()
                    Call Report_OTAProdSum()

                Case "OTAMajorSum".ToUpper()
                    Call Report_OTAMajorSum()

                Case "OTAMajorGrpSum".ToUpper()
                    Call Report_OTAMajorGrpSum()

                Case "DistSum".ToUpper()
                    Call Report_DistSum()

                Case "DistProdSum".ToUpper()
                    Call Report_DistProdSum()

                Case "DistInvSum".ToUpper()
                    Call Report_DistInvSum()

                Case "DistInvProdSum".ToUpper()
                    Call Report_DistInvProdSum()

                ' The key "ProdDetail" calls Report_ProdDtl, so the key and the method name differ
                ' here. Keep this Case in step with the tree child added under "ProdDtl".
                Case "ProdDetail".ToUpper()
                    Call Report_ProdDtl() ' Product Detail 

                Case "ProfitProdSum".ToUpper()
                    Call Report_ProfitProdSum()

                Case "ProfitProdDetail".ToUpper()
                    Call Report_ProfitProdDtl()

                Case "TaxSum".ToUpper()
                    Call Report_TaxSum() ''Bill Tax  Sum

                Case "TaxDtl".ToUpper()
                    Call Report_TaxDtl() '' BillTax Detail


                    'Return Report 

                Case "SretMonSum".ToUpper()
                    Call Report_SretMonSum()

                Case "SretDailySum".ToUpper()
                    Call Report_SretDailySum()

                Case "SretDetail".ToUpper()
                    Call Report_SretDetail()

                Case "SretCredit".ToUpper()
                    Call Report_SretCredit()

                Case "SretCreditNote".ToUpper()
                    Call Report_SretCreditNote()

                Case "SretProdSum".ToUpper()
                    Call Report_SretProdSum()

                Case "SretProdDetail".ToUpper()
                    Call Report_SretProdDtl()

                Case "SretTaxSum".ToUpper()
                    Call Report_SretTaxSum()

                Case "SretTaxDet".ToUpper()
                    Call Report_SretTaxDtl()

            End Select
            ' Sends a Tab keystroke to the active control after the report call, which moves focus
            ' on from where it was.
            SendKeys.Send("{Tab}")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Report", ex)
        End Try

    End Sub

    ' Time Filed Sql Query 
    Private Function Get_Time_Filed(ByVal Query As String, ByVal Field_List As Boolean) As String
        Dim Sql_Field_List As String = String.Empty
        Dim Sql As String = String.Empty
        Try

            ' A period with no bill has no band: the list is then empty.
            Sql = Con.GetValue(Query) & ""
            Sql_Field_List = Sql
            If Field_List = True Then
                Sql_Field_List = String.Empty
                ' The list is split on commas only, so any spaces around an item stay part of that
                ' item in both the expression and the alias.
                For i As Integer = 0 To Sql.Split(",").ToArray.Count - 1
                    ' A separator goes in only before the second and later items, so the output
                    ' has no leading or trailing comma.
                    If Sql_Field_List <> String.Empty Then Sql_Field_List = Sql_Field_List & ", "
                    Sql_Field_List = Sql_Field_List & "Sum("
                    Sql_Field_List = Sql_Field_List & "isnull(" & Sql.Split(",").ToArray(i) & ", 0)"
                    Sql_Field_List = Sql_Field_List & ")"
                    Sql_Field_List = Sql_Field_List & " as '" & "Hrs_" & Sql.Split(",").ToArray(i).Replace("[", "").Replace("]", "") & "'"
                Next
            End If
            Get_Time_Filed = Sql_Field_List
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Time_Filed", ex)
            Get_Time_Filed = ""
        End Try
    End Function
#End Region

#Region " Report Sales Month Wise  "
    ''' <summary>
    ''' Builds the monthly sales summary from the rows in TmpSqlTable and shows it in a new report
    ''' control. Sql is not declared in this method, so the text built here goes into a variable
    ''' outside it and is also passed on as Report_Query.
    ''' </summary>
    Private Sub Report_MonSum()
        Dim Mview As DataView = New DataView
        Try

            Sql = "Select"
            ' Grouping by both month and year keeps the same month of different years apart.
            ' min(Bill_Date) gives each group a real date, which the view sorts on and the report
            ' formats as "MMMM yyyy".
            Sql = Sql & " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql = Sql & ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(Credit) as Credit, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon, Sum(DueBill) as DueBill, Sum(CreditNote) as CreditNote, Sum(Coupon_Excess) as Coupon_Excess"
            Sql = Sql & ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt"
            Sql = Sql & ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
            Sql = Sql & ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
            Sql = Sql & ", Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt"
            ' Count(Bill_No) counts only rows whose Bill_No is not null, giving the number of
            ' bills in each month.
            Sql = Sql & ", Count(Bill_No) as Total_Bills"
            Sql = Sql & " from " & TmpSqlTable
            Sql = Sql & " Group by month(Bill_Date), year(Bill_Date)"

            ' The named table is removed and then refilled under the same name, and the DataView
            ' below reads it back by that name.
            Con.Remove_DataTable("Sales_MonSum_Report")
            Con.Fill_DataSet(Sql, "Sales_MonSum_Report")

            ' Sorting on each month's earliest Bill_Date puts the months in calendar order across
            ' years. Sorting on the month number alone would mix the years.
            Mview = New DataView(Con.Con_DataSet.Tables("Sales_MonSum_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)

            ' Report Call 
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Sql
            MyRep.Report_View = Mview
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Monthly Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            MyRep.Report_Graph_Field = "Bill_Date"

            ' On drill-down, the values of the columns listed in Report_Drill_Down_Param fill {0}
            ' and {1} in order. A row with Month_Bill_Date 3 therefore gives "month(Bill_Date) = 3
            ' and year(Bill_Date) = " followed by that row's year. The resulting filter is used
            ' with "DailySum", which Show_Report routes to Report_DailySum. The query must keep
            ' returning Month_Bill_Date and Year_Bill_Date for these parameters to resolve.
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "DailySum"

            ' Add Field Details Report
            MyRep.Add("Month_Bill_Date", "Month", 0, True, , , "L", True)
            MyRep.Add("Year_Bill_Date", "Year", 0, True, , , "L", True)
            MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", , "L", True)
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", , True)

            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R", , True)
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Coupon_Excess", "Excess Coupon", 100, False, "#0.00", "Sum", "R")

            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")

            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")

            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            MyRep.Add("Total_Bills", "Total Bills", 80, False, "#0.00", "Sum", "R")


            ' The columns and settings are all assigned before Execute, and the control is shown
            ' only after it has run.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to the new MyRep instance created in this call, so each
            ' report control gets its own Drill_Down subscription leading to Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MonSum", ex)
        End Try
    End Sub
#End Region

End Class
