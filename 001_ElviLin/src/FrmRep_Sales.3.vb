' Builds a per-till SQL Server work table holding sales or sales-return data for the chosen date
' range, then lets the user pick a report layout from a tree. CmdBtn_Click first reads variant
' settings (HyperMarket and Apparel only) to set the Is_Var_* flags. It then drops whatever table
' TmpSqlTable last named and runs one of four SELECT ... INTO statements chosen by Prop_Tran_Type,
' storing the new name back in TmpSqlTable. The Is_Var_* flags decide which variant columns the
' item-wise statements add. Fill_Nodes_Billwise fills Tv_RepBar with bill-wise report choices, and
' CmdBtn_Click enables that tree only after the work table has been built.
Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each branch drops and rebuilds its own table, so every click replaces the previous data
    ''' rather than adding to it.
    ''' </summary>
    Private Sub CmdBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SqlStr As String
        ' Replaced below by a view over the one-row aggregate result; the empty view created here
        ' is never read.
        Dim VarLoc_Tbl As New DataView
        SqlStr = ""

        Try
            ' Other business types skip this block, so their Is_Var_* flags keep whatever value
            ' they already had. Nothing in this method resets a flag to False, so a True from an
            ' earlier call carries over.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Max over all variant headers means a flag counts as on when any header row has a
                ' non-zero setting. For example, size settings of 0, 0 and 1 give Max 1, which
                ' sets Is_Var_Size.
                SqlStr = "Select Max(Var_Brand_Conf) as Var_Brand_Conf"
                SqlStr += ", Max(Var_Style_Conf) as Var_Style_Conf"
                SqlStr += ", Max(Var_Design_Conf) as Var_Design_Conf"
                SqlStr += ", Max(Var_Colour_Conf) as Var_Colour_Conf"
                SqlStr += ", Max(Var_Size_Conf) as Var_Size_Conf"
                SqlStr += " from Mast_Item_Variant_Head with (nolock)"
                ' Clears the cached table of this name before filling it, so the view below reads
                ' only this query's result.
                Con.Remove_DataTable("Mast_Assign_Variant_Type")
                Con.Fill_DataSet(SqlStr, "Mast_Assign_Variant_Type")

                VarLoc_Tbl = New DataView(Con.Con_DataSet.Tables("Mast_Assign_Variant_Type"), "", "", DataViewRowState.CurrentRows)

                ' An aggregate without GROUP BY returns one row even when the table is empty, with
                ' NULLs in it. Appending "" turns a DBNull into an empty string, and Val("") is 0,
                ' so no flag is set in that case.
                If VarLoc_Tbl.Count > 0 Then
                    If Val(VarLoc_Tbl.Item(0)("Var_Brand_Conf") & "") <> 0 Then Is_Var_Brand = True
                    If Val(VarLoc_Tbl.Item(0)("Var_Style_Conf") & "") <> 0 Then Is_Var_Style = True
                    If Val(VarLoc_Tbl.Item(0)("Var_Design_Conf") & "") <> 0 Then Is_Var_Design = True
                    If Val(VarLoc_Tbl.Item(0)("Var_Colour_Conf") & "") <> 0 Then Is_Var_Colour = True
                    If Val(VarLoc_Tbl.Item(0)("Var_Size_Conf") & "") <> 0 Then Is_Var_Size = True
                    ' Is_Var_Avail becomes True when at least one of the five variant flags is on.
                    If Is_Var_Brand = True Or Is_Var_Style = True Or Is_Var_Design = True Or Is_Var_Colour = True Or Is_Var_Size = True Then Is_Var_Avail = True
                End If
            End If

            ' Removes the table from the previous run first. Its name may differ from the one
            ' about to be built, for example after switching from Bill_Wise to Item_Wise, and it
            ' would otherwise be left behind.
            If TmpSqlTable <> String.Empty Then
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
            End If

            If Prop_Tran_Type = Report_Sales.Bill_Wise Then
                ' The till name is part of the table name, so different tills build separate
                ' tables. For example, till "T1" gives TmpRep_T1_Sal.
                TmpSqlTable = "TmpRep_" & Till_Name & "_Sal"

                ' SELECT ... INTO fails if the target already exists, so any table of this name,
                ' for example one left by an earlier session, is dropped first.
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)

                ' Produces one row per bill header. The inner join to View_Bill_Payment drops
                ' bills that have no payment row. The customer join is outer, so bills with no
                ' customer match stay in, with Cust_Id and Cust_Name set to ''.
                Sql = "Select"
                Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Cust_Code, isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name, Bill_Order_Type"
                Sql += ", Cash, Cheque, Credit, CreditCard, Coupon, DueBill, CreditNote, Coupon_Excess"
                Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt"
                Sql += ", Bill_Vat_Amt, Bill_Round_Off_Amt, Bill_Net_Amt"
                Sql += ", Bill_Total_Qty, Bill_Time"
                Sql += ", User_Id, Ctr_Code"
                Sql += ", ChqBankName, ChqDate, ChqNo, CardNo"
                Sql += ", Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_Mobile"
                Sql += " into " & TmpSqlTable
                Sql += " from tran_sales_head with (nolock) "
                Sql += " inner join View_Bill_Payment on Bill_Paym_Tran_no = Bill_no"
                Sql += " left outer join (Select Cust_Code, Cust_Id, Cust_Name, Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_Mobile from Mast_Customer with (nolock)) Cust on Cust_Code = Bill_Cust_Code"

                ' When both pickers hold the same value the filter is an equality test; otherwise
                ' BETWEEN includes both end dates.
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql += " where bill_date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql += " where bill_date = '" & DtpFromDt.Value & "'"
                End If

                ' Only bills with Bill_Status 1 are copied.
                Sql += " and Bill_Status = 1"

                ' Adds a further condition on Bill_Comp, built from Prop_Multiple_Company_Code and
                ' joined with "and".
                Sql += Get_MCL_Filt("and", "Bill_Comp", Prop_Multiple_Company_Code)

                Con.Execute(Sql)
            ElseIf Prop_Tran_Type = Report_Sales.Item_Wise Then
                ' Item-wise data uses a separate table name per till, so it never collides with
                ' the bill-wise table.
                TmpSqlTable = "TmpRep_" & Till_Name & "_ProdSal"

                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)

                Sql = "Select "
                Sql += " Dtl.Bill_No"
                Sql += ", Head.Bill_Date"
                Sql += ", Head.Bill_Ref_No"
                Sql += ", Head.Ctr_Code"
                Sql += ", Bill_Sno"
                Sql += ", Bill_Item_Code"
                ' The variant Id is used when the line's batch matched a variant row; otherwise
                ' the plain item Id is used.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
                Else
                    Sql += ", Item_Id"
                End If
                ' The regional short name is used only when the box is ticked and a regional
                ' language is configured. A row with an empty short name falls back to Item_Name.
                If ChkRegional.Checked = True And Config_Var_Regional_Language_Value <> String.Empty Then
                    Sql += ", case when Item_LngShort_Name <> '' then Item_LngShort_Name else Item_Name end Item_Name"
                Else
                    Sql += ", Item_Name"
                End If
                Sql += ", Item_Type"
                Sql += ", Maj_Code"
                Sql += ", Maj_Id"
                Sql += ", Maj_Name"
                Sql += ", Min_Code"
                Sql += ", Min_Id"
                Sql += ", Min_Name"
                Sql += ", Int_Code"
                Sql += ", Int_Id"
                Sql += ", Int_Name"
                Sql += ", Bill_Qty"
                Sql += ", Bill_Void_Qty"
                Sql += ", Bill_Selling"
                Sql += ", Bill_Taxable_Selling"
                Sql += ", Bill_Taxable_PurcAmt"
                Sql += ", Bill_Mast_Selling"
                Sql += ", Bill_MRP"
                Sql += ", Bill_Basic_Amt"
                Sql += ", Bill_Item_Disc_Perc"
                Sql += ", Bill_Item_Disc_Amt"
                Sql += ", Bill_Vat_Perc"
                Sql += ", Bill_Vat_Amt"
                Sql += ", Bill_Cash_Disc1_Amt"
                Sql += ", Bill_Net_Amt"
                ' The void amount is priced at the line's selling price. For example, 2 voided at
                ' 50 gives 100.
                Sql += ", (Bill_Void_Qty * Bill_Selling) Void_Amt"
                ' Each line adds its quantity to exactly one of the three order-type columns,
                ' according to Bill_Order_Type 1, 2 or 3. For example, type 2 with Bill_Qty 3
                ' gives DeliveryQty 3 and 0 in the other two. Any other type gives 0 in all three.
                ' The amount and void columns below follow the same split.
                Sql += ", Case when Bill_Order_Type = " & 1 & " then Bill_Qty else 0 end DineInQty"
                Sql += ", Case when Bill_Order_Type = " & 2 & " then Bill_Qty else 0 end DeliveryQty"
                Sql += ", Case when Bill_Order_Type = " & 3 & " then Bill_Qty else 0 end TakeAwayQty"
                Sql += ", Case when Bill_Order_Type = " & 1 & " then Bill_Net_Amt else 0 end DineInAmt"
                Sql += ", Case when Bill_Order_Type = " & 2 & " then Bill_Net_Amt else 0 end DeliveryAmt"
                Sql += ", Case when Bill_Order_Type = " & 3 & " then Bill_Net_Amt else 0 end TakeAwayAmt"
                Sql += ", Case when Bill_Order_Type = " & 1 & " then Bill_Void_Qty else 0 end DineInVoidQty"
                Sql += ", Case when Bill_Order_Type = " & 2 & " then Bill_Void_Qty else 0 end DeliveryVoidQty"
                Sql += ", Case when Bill_Order_Type = " & 3 & " then Bill_Void_Qty else 0 end TakeAwayVoidQty"
                Sql += ", Case when Bill_Order_Type = " & 1 & " then (Bill_Void_Qty * Bill_Selling) else 0 end DineInVoidAmt"
                Sql += ", Case when Bill_Order_Type = " & 2 & " then (Bill_Void_Qty * Bill_Selling) else 0 end DeliveryVoidAmt"
                Sql += ", Case when Bill_Order_Type = " & 3 & " then (Bill_Void_Qty * Bill_Selling) else 0 end TakeAwayVoidAmt"

                ' This uses the same business-type test as the Var join below, because these
                ' columns exist only when that join is present. The flags set above decide which
                ' variant columns are added, so the table's columns change with configuration.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Is_Var_Brand = True Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    If Is_Var_Style = True Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    If Is_Var_Design = True Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    If Is_Var_Colour = True Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    If Is_Var_Size = True Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                End If

                Sql += " into " & TmpSqlTable
                Sql += " from Tran_sales_dtl Dtl with (nolock)"
                ' The header subquery applies the date, status and company filters. The inner join
                ' then keeps only detail lines whose bill passes them.
                Sql += " inner join ("
                Sql += " Select Bill_no, Bill_date, Ctr_Code, Bill_Ref_no, Bill_Order_Type from tran_sales_head with (nolock)"

                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql += " where bill_date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql += " where bill_date = '" & DtpFromDt.Value & "'"
                End If
                Sql += " and Bill_Status = 1"
                Sql += Get_MCL_Filt("and", "Bill_Comp", Prop_Multiple_Company_Code)

                Sql += " ) Head on Head.Bill_No = Dtl.Bill_no"

                ' Lines whose item code is missing from Mast_Item are dropped. The three category
                ' joins are outer, so an item without a category keeps its row, with NULL category
                ' fields.
                Sql += " inner join (Select Item_Code, Item_ID, Item_Name, Item_LngShort_Name, Item_Type, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter From Mast_Item with (nolock)) Item on Item_Code = Bill_Item_code"
                Sql += " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
                Sql += " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
                Sql += " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"

                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    ' Variants are matched by batch code. A line whose batch is not a variant
                    ' keeps its row, with NULL variant fields; the isnull calls above turn those
                    ' into Item_Id or ''.
                    Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = Bill_Batch_Code"
                End If

                Con.Execute(Sql)
            ElseIf Prop_Tran_Type = Report_Sales.SRet_Bill_Wise Then
                ' Sales-return headers have no status filter here, unlike the sales branches, so
                ' every return in the date range and company filter is copied.
                TmpSqlTable = "TmpRep_" & Till_Name & "_SalRet"

                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)

                Sql = "Select"
                Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Cust_Code, isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name, SalRet_Paym_Type"
                Sql += ", Cash, Credit, CreditNote"
                Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, SalRet_Vat_Amt"
                Sql += ", SalRet_Round_Off_Amt, SalRet_Paym_SrvChrg_Amt, SalRet_Net_Amt"
                Sql += ", SalRet_Profit_Amt, SalRet_Total_Qty, SalRet_Time"
                Sql += ", SalRet_Book_Type"
                Sql += ", User_Id, Ctr_Code"
                Sql += " into " & TmpSqlTable
                Sql += " from tran_salesret_head with (nolock) "
                ' Returns without a row in View_SalRet_Payment are dropped. Customer data is
                ' joined as outer, with '' when the customer is not found.
                Sql += " inner join View_SalRet_Payment on SalRet_Paym_Tran_no = SalRet_no"
                Sql += " left outer join (Select Cust_Code, Cust_Id, Cust_Name from Mast_Customer with (nolock)) Cust on Cust_Code = SalRet_Cust_Code"

                ' This uses the same date rule as the sales branches, applied to SalRet_date.
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql += " where SalRet_date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql += " where SalRet_date = '" & DtpFromDt.Value & "'"
                End If

                ' The company condition is applied to SalRet_Comp.
                Sql += Get_MCL_Filt("and", "SalRet_Comp", Prop_Multiple_Company_Code)

                Con.Execute(Sql)
            ElseIf Prop_Tran_Type = Report_Sales.SRet_Item_Wise Then
                ' Item-wise returns follow the sales item-wise layout, but without order-type
                ' splits, category columns or regional names.
                TmpSqlTable = "TmpRep_" & Till_Name & "_ProdSalRet"

                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)

                Sql = "Select "
                Sql += " Dtl.SalRet_No"
                Sql += ", Head.SalRet_Date"
                Sql += ", Head.SalRet_Ref_No"
                Sql += ", Head.Ctr_Code"
                ' Book type is taken from the header subquery, because only the header carries it.
                Sql += ", Head.SalRet_Book_Type"
                Sql += ", SalRet_Sno"
                Sql += ", SalRet_Item_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    ' As in the sales item-wise branch, the variant Id is used when the batch
                    ' matched a variant row, falling back to Item_Id.
                    Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
                Else
                    Sql += ", Item_Id"
                End If
                Sql += ", Item_Name"
                Sql += ", SalRet_Qty"
                Sql += ", SalRet_Selling"
                Sql += ", SalRet_Mast_Selling"
                Sql += ", SalRet_MRP"
                Sql += ", SalRet_Cust_Offer"
                Sql += ", SalRet_Basic_Amt"
                Sql += ", SalRet_Item_Disc_Perc"
                Sql += ", SalRet_Item_Disc_Amt"
                Sql += ", SalRet_Vat_Perc"
                Sql += ", SalRet_Vat_Amt"
                Sql += ", SalRet_Cash_Disc1_Amt"
                Sql += ", SalRet_Net_Amt"
                ' The variant columns follow the Is_Var_* flags, so they line up with the Var join
                ' added further down under the same business-type test.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Is_Var_Brand = True Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    If Is_Var_Style = True Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    If Is_Var_Design = True Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    If Is_Var_Colour = True Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    If Is_Var_Size = True Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                End If
                Sql += " into " & TmpSqlTable
                Sql += " from Tran_salesret_dtl Dtl with (nolock)"
                Sql += " inner join ("
                Sql += " Select SalRet_no, SalRet_date, Ctr_Code, SalRet_Ref_no, SalRet_Book_Type from tran_salesret_head with (nolock)"

                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql += " where SalRet_date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql += " where SalRet_date = '" & DtpFromDt.Value & "'"
                End If
                Sql += Get_MCL_Filt("and", "SalRet_Comp", Prop_Multiple_Company_Code)

                ' The inner join keeps only return lines whose header passed the date and company
                ' filters.
                Sql += " ) Head on Head.SalRet_No = Dtl.SalRet_no"

                ' Return lines whose item is missing from Mast_Item are dropped.
                Sql += " inner join (Select Item_Code, Item_ID, Item_Name From Mast_Item) Item on Item_Code = SalRet_Item_code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    ' The variant join matches on SalRet_Batch_Code, the same way the sales branch
                    ' matches on Bill_Batch_Code.
                    Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = SalRet_Batch_Code"
                End If
                Con.Execute(Sql)
            End If

            ' Reached only when the table was built without an exception; on failure control goes
            ' to Catch and the tree keeps its previous Enabled state.
            Tv_RepBar.Enabled = True
            ' Sends a Tab key press so focus moves to the next control in tab order.
            SendKeys.Send("{Tab}")
        Catch ex As Exception
            ' Reports the exception with the form and method name. The statements already
            ' executed, including the drops, are not undone.
            ShowErrorMsg(Me.Name, "CmdBtn_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds three bold root nodes with report choices beneath them. Each root's Name is the key the
    ''' lines below use to find it, so those strings must match exactly.
    ''' </summary>
    Private Sub Fill_Nodes_Billwise()
        Dim Root As TreeNode

        Try
            Root = New TreeNode
            With Root
                .Text = "Summary"
                .Name = "BillSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                ' Root nodes take the theme's grid selection colours, which set them apart from
                ' the child nodes.
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Root)

            Root = New TreeNode
            With Root
                .Text = "Detail"
                .Name = "BillDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Root)

            Root = New TreeNode
            With Root
                .Text = "Hourly Summary"
                .Name = "TimeBillSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Root)


            With Tv_RepBar
                ' Nodes.Add(key, text) sets the child's Name to the key, such as "MonSum", and its
                ' visible text to the caption. Both hourly children reuse the Monthly and Daily
                ' captions, but with distinct keys.
                .Nodes.Item("BillSum").Nodes.Add("MonSum", "Monthly Summary")
                .Nodes.Item("BillSum").Nodes.Add("DailySum", "Daily Summary")
                .Nodes.Item("BillSum").Nodes.Add("CtrUserSum", "Counter & User wise Summary")
                .Nodes.Item("BillDtl").Nodes.Add("Detail", "Bill wise Sales")
                .Nodes.Item("BillDtl").Nodes.Add("CreditCard", "Credit Card Sales")
                .Nodes.Item("BillDtl").Nodes.Add("Coupon", "Coupon Sales")
                .Nodes.Item("TimeBillSum").Nodes.Add("TimeMonSum", "Monthly Summary")
                .Nodes.Item("TimeBillSum").Nodes.Add("TimeDailySum", "Daily Summary")

                ' ExpandAll runs after every child has been added, so all choices are visible. The
                ' 9pt font set on the tree applies only to nodes without their own NodeFont, so
                ' the roots stay 10pt bold.
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Billwise", ex)
        End Try
    End Sub


End Class
