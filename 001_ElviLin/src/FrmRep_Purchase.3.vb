' Builds a per-till temporary SQL Server table for the purchase-side report chosen in
' Prop_Tran_Type, using a drop-then-SELECT ... INTO pattern. It first reads the variant
' configuration, only for hypermarket and apparel installs, and sets the Is_Var_* flags that
' decide which variant name columns the item-wise and statistics queries add. It then drops the
' table named in TmpSqlTable by the previous run and derives a new name from Till_Name and the
' report type. It builds the query from the date pickers, the cancelled-bill check box, the
' company filter from Get_MCL_Filt and, for some report types, a filter from
' Get_Distributor_Filter or Get_Default_Filter. When every statement succeeds, the report tree is
' enabled and focus moves on with a Tab keystroke; any exception goes to ShowErrorMsg instead.
Imports System.Data.SqlClient
Imports Bp_Panel
Imports RawPrint
Imports Relax_Dll

Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

#Region " SQL  DELETE TMP Table"

    ''' <summary>
    ''' Click handler that only prepares data: each branch runs SQL through Con.Execute and reads
    ''' nothing back, so building the report from TmpSqlTable is left to the enabled report tree.
    ''' The If/ElseIf chain on Prop_Tran_Type runs at most one branch. A report type that matches
    ''' none of them still drops the previous table, leaves TmpSqlTable unchanged and enables the
    ''' tree.
    ''' </summary>
    Private Sub CmdBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Holds a SQL boolean expression. Branches that use it wrap it in parentheses after And or
        ' Where.
        Dim Filter As String
        ' Used only to read the single aggregate row of the variant configuration query.
        Dim DView As New DataView
        ' Despite its name, holds the text of the variant configuration query, not an item id.
        Dim Tmp_Item_Id As String = ""
        Filter = String.Empty

        ' The distributor filter is the default. The Bill_Wise and PRet_Bill_Wise branches use
        ' this value as it stands. The item-wise branches replace it with Get_Default_Filter, and
        ' PurRn_Bill_Wise calls Get_Distributor_Filter again.
        Filter = Get_Distributor_Filter()

        Try
            'Variant

            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Max over the whole table with no GROUP BY collapses it into one row. A non-zero
                ' maximum means at least one variant head has that attribute switched on. For
                ' example, Var_Colour_Conf values 0, 0 and 1 give a maximum of 1, so Is_Var_Colour
                ' becomes True.
                Tmp_Item_Id = "Select Max(Var_Brand_Conf) as Var_Brand_Conf"
                Tmp_Item_Id = Tmp_Item_Id & ", Max(Var_Style_Conf) as Var_Style_Conf"
                Tmp_Item_Id = Tmp_Item_Id & ", Max(Var_Design_Conf) as Var_Design_Conf"
                Tmp_Item_Id = Tmp_Item_Id & ", Max(Var_Colour_Conf) as Var_Colour_Conf"
                Tmp_Item_Id = Tmp_Item_Id & ", Max(Var_Size_Conf) as Var_Size_Conf"
                Tmp_Item_Id = Tmp_Item_Id & " from Mast_Item_Variant_Head with (nolock)"
                Con.Remove_DataTable("Mast_Assign_Variant_Type", False)
                ' Loads the one-row result into Con's data set under the name
                ' Mast_Assign_Variant_Type. The view below looks up that same name, so the
                ' Remove_DataTable and Fill_DataSet calls must use it too.
                Con.Fill_DataSet(Tmp_Item_Id, "Mast_Assign_Variant_Type", False)
                ' Empty filter and empty sort with CurrentRows, so the view exposes the table as
                ' loaded and row 0 is the aggregate row.
                DView = New DataView(Con.Con_DataSet.Tables("Mast_Assign_Variant_Type"), "", "", DataViewRowState.CurrentRows)
                ' An aggregate query without GROUP BY returns one row even from an empty table,
                ' with nulls in every column. Concatenating with "" turns DBNull into an empty
                ' string, and Val of an empty string is 0, so an empty variant table leaves every
                ' flag unset.
                If DView.Count > 0 Then
                    ' The flags are only ever set to True in this method, never back to False. A
                    ' flag set on an earlier click stays set even if a later read returns 0.
                    If Val(DView.Item(0)("Var_Brand_Conf") & "") <> 0 Then
                        Is_Var_Brand = True
                    End If
                    If Val(DView.Item(0)("Var_Style_Conf") & "") <> 0 Then
                        Is_Var_Style = True
                    End If
                    If Val(DView.Item(0)("Var_Design_Conf") & "") <> 0 Then
                        Is_Var_Design = True
                    End If
                    If Val(DView.Item(0)("Var_Colour_Conf") & "") <> 0 Then
                        Is_Var_Colour = True
                    End If
                    If Val(DView.Item(0)("Var_Size_Conf") & "") <> 0 Then
                        Is_Var_Size = True
                    End If
                    ' Is_Var_Avail is True when any single attribute flag is on. This method sets
                    ' it but does not read it.
                    If Is_Var_Brand Or Is_Var_Style Or Is_Var_Design Or Is_Var_Colour Or Is_Var_Size Then
                        Is_Var_Avail = True
                    End If
                End If
            End If

            ' Drops the table built by the previous click before a new name is chosen. Because the
            ' name depends on the report type, switching report types would otherwise leave the
            ' earlier table in the database. The check is skipped when no table has been built
            ' yet.
            If TmpSqlTable <> String.Empty Then
                ' sysobjects with Type 'U' finds a user table under dbo. The if exists guard keeps
                ' DROP TABLE from raising an error when the table is already gone.
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
            End If

            ' Bill-wise purchases produce one row per purchase head, with detail lines summed into
            ' taxable purchase and sales values.
            If Prop_Tran_Type = Report_Purchase.Bill_Wise Then
                ' Putting Till_Name in the name keeps each till's report table apart when several
                ' tills share one database.
                TmpSqlTable = "TmpRep_" & Till_Name & "_Pur"
                ' SELECT ... INTO fails if the target table already exists, so any table already
                ' under the new name is dropped first.
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select"
                Sql &= " Purc_No, Purc_Ref_No, Purc_Date"
                Sql &= ", Purc_Dist_Code, Dist_Id, Dist_Name"
                Sql &= ", Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"
                Sql &= ", Purc_Net_Amt, Purc_Basic_Amt"
                Sql &= ", Purc_Item_Disc_Amt, Purc_Item_Disc2_Amt, Purc_Cash_Disc1_Perc, Purc_Cash_Disc1_Amt"
                Sql &= ", Purc_Cash_Disc2_Perc, Purc_Cash_Disc2_Amt"
                Sql &= ", Purc_Vat_Amt, Purc_Freight_Amt, Purc_Packing_Amt"
                Sql &= ", Purc_Round_Off_Amt"
                ' Each manual deduction or addition column is selected only when its configuration
                ' value is non-empty. The temp table's columns therefore change with
                ' configuration, and whatever reads the table must follow the same settings.
                If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                    Sql &= ", Purc_Manual_Disc1_Amt"
                End If
                If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                    Sql &= ", Purc_Manual_Disc2_Amt"
                End If
                If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                    Sql &= ", Purc_Manual_Disc3_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                    Sql &= ", Purc_Manual_Add1_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                    Sql &= ", Purc_Manual_Add2_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                    Sql &= ", Purc_Manual_Add3_Amt"
                End If
                ' Taxable_Sales_Value and Taxable_Purc_Value come from the grouped Dtl derived
                ' table joined below.
                Sql &= ", Taxable_Sales_Value"
                Sql &= ", Taxable_Purc_Value"
                ' Profit_Amt is sales taxable value minus purchase taxable value. For example,
                ' 1200 - 1000 = 200.
                Sql &= ", Taxable_Sales_Value - Taxable_Purc_Value as Profit_Amt"
                ' ROI is profit over purchase value, as a percentage. For example, (1200 - 1000) *
                ' 100 / 1000 = 20. When purchase value is 0 the divisor becomes 100, which avoids
                ' division by zero and makes the result equal the profit amount: sales 50 and
                ' purchase 0 give 50 * 100 / 100 = 50.
                Sql &= ", ((Taxable_Sales_Value - Taxable_Purc_Value) * 100) / case when Taxable_Purc_Value = 0 then 100 else Taxable_Purc_Value end as ROI_Perc"
                ' Profit percentage is taken on sales value instead. For example, 200 * 100 / 1200
                ' is about 16.67. A zero sales value is replaced by 100 in the same way as in the
                ' ROI column.
                Sql &= ", ((Taxable_Sales_Value - Taxable_Purc_Value) * 100) / case when Taxable_Sales_Value = 0 then 100 else Taxable_Sales_Value end as Profit_Perc"
                Sql &= ", User_Id, Ctr_Code"
                Sql &= ", Purc_Book_Type"
                ' SELECT ... INTO creates TmpSqlTable with exactly the columns listed above, named
                ' by their aliases.
                Sql &= " into " & TmpSqlTable
                Sql &= " from tran_purc_head with (nolock)"
                ' This is an inner join, so a bill with no detail lines, or whose lines all fail
                ' the batch join, is left out of the report.
                Sql &= " Inner join ("
                ' Per bill, Taxable_Purc_Value sums net minus VAT over the lines.
                ' Taxable_Sales_Value sums received plus free quantity times the batch's taxable
                ' selling price. For example, 10 received and 2 free at 5 gives 12 * 5 = 60.
                Sql &= " Select Purc_No as DtlPurc_No, sum(Purc_Net_Amt - Purc_Vat_Amt) as Taxable_Purc_Value, sum((Purc_Recd_Qty + Purc_Free_Qty) * BatchDtl_Sal_Taxable) as Taxable_Sales_Value"
                Sql &= " from Tran_Purc_Dtl with (nolock) "
                ' A detail line whose batch detail code is missing from mast_item_batch_dtl drops
                ' out of both sums.
                Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Sal_Taxable from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = Purc_BatchDtl_Code"
                Sql &= " group by Purc_No"
                Sql &= ") Dtl On DtlPurc_No = Purc_No"
                ' Left join, so a bill whose distributor code has no master row is still listed,
                ' with null Dist_Id and Dist_Name.
                Sql &= " left outer join ("
                Sql &= " Select Dist_Code, Dist_Id, Dist_Name from Mast_Distributor"
                Sql &= " ) Dist on Dist_Code = Purc_Dist_Code"
                ' Between includes both end dates. When the pickers hold the same value, a plain
                ' equality on that date is used instead.
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where Purc_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where Purc_Date = '" & DtpFromDt.Value & "'"
                End If
                ' Get_MCL_Filt receives the connector "and", the column Purc_Comp and the selected
                ' company codes. Its result is appended right after the date condition.
                Sql &= Get_MCL_Filt("and", "Purc_Comp", Prop_Multiple_Company_Code)
                ' Status 0 rows are listed when the box is checked and status 1 rows otherwise. A
                ' single run never mixes the two.
                If ChkCancel.Checked Then
                    Sql &= " and Purc_Status = 0"
                Else
                    Sql &= " and Purc_Status = 1"
                End If
                ' The parentheses keep any OR inside Filter from binding with the date, company
                ' and status conditions.
                If Filter <> "" Then
                    Sql &= " And (" & Filter & ")"
                End If
                Con.Execute(Sql)
            ElseIf Prop_Tran_Type = Report_Purchase.Item_Wise Then

                ' The item-wise report uses the default filter. It goes into a WHERE after all
                ' joins, so it can refer to item, brand, category and floor columns as well as
                ' head columns.
                Filter = Get_Default_Filter()

                ' A distinct suffix keeps this table apart from the bill-wise one for the same
                ' till.
                TmpSqlTable = "TmpRep_" & Till_Name & "_ProdPur"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select "
                Sql &= " Dtl.Purc_No"
                Sql &= ", Head.Purc_Date"
                Sql &= ", Head.Purc_Ref_No"
                Sql &= ", Head.Purc_Book_Type"
                Sql &= ", Purc_inv_no"
                Sql &= ", Purc_inv_dt"
                Sql &= ", Purc_Sno"
                Sql &= ", Purc_Item_Code"
                ' For these business types, the item id shown is the variant id when the batch has
                ' a variant row, and otherwise the item id. The Var join this refers to is added
                ' under the same condition further down, so the column always exists when it is
                ' selected.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= ", isnull(Var_Id, Item_Id) as Item_Id"
                Else
                    Sql &= ", Item_Id"
                End If
                Sql &= ", Item_Name"
                Sql &= ", Mfr_Code"
                Sql &= ", Mfr_Id"
                Sql &= ", Mfr_Name"
                Sql &= ", Brand_Code"
                Sql &= ", Brand_Id"
                Sql &= ", Brand_Name"
                Sql &= ", Maj_Code"
                Sql &= ", Maj_Id"
                Sql &= ", Maj_Name"
                Sql &= ", Min_Code"
                Sql &= ", Min_Id"
                Sql &= ", Min_Name"
                Sql &= ", Int_Code"
                Sql &= ", Int_Id"
                Sql &= ", Int_Name"
                Sql &= ", Floor_code"
                Sql &= ", Floor_Id"
                Sql &= ", Floor_Name"
                Sql &= ", Purc_Billed_Qty"
                Sql &= ", Purc_Recd_Qty"
                Sql &= ", Purc_Free_Qty"
                Sql &= ", Purc_Cost"
                Sql &= ", Purc_Selling"
                Sql &= ", Purc_Mrp"
                Sql &= ", Purc_Taxable_Cost"
                Sql &= ", Purc_Basic_Amt"
                Sql &= ", Purc_Item_Disc_Perc"
                Sql &= ", Purc_Item_Disc_Amt"
                Sql &= ", Purc_Item_Disc2_Perc"
                Sql &= ", Purc_Item_Disc2_Amt"
                Sql &= ", Purc_Vat_Perc"
                Sql &= ", Purc_Vat_Amt"
                Sql &= ", Purc_Cash_Disc1_Amt"
                Sql &= ", Purc_Cash_Disc2_Amt"
                Sql &= ", Purc_Freight_Amt"
                Sql &= ", Purc_Packing_Amt"
                Sql &= ", Purc_Net_Amt"
                Sql &= ", Purc_BatchDtl_Code"
                Sql &= ", Purc_Prev_BatchDtl_Code"
                ' Per line, taxable purchase value is net minus VAT. For example, net 118 with VAT
                ' 18 gives 100.
                Sql &= ", (Purc_Net_Amt - Purc_Vat_Amt) as Taxable_Purc_Value"
                Sql &= ", (Purc_Recd_Qty + Purc_Free_Qty) * BatchDtl_Sal_Taxable as Taxable_Sales_Value"
                ' Per-line profit is taxable sales value minus taxable purchase value. Using the
                ' examples above, 60 - 100 = -40.
                Sql &= ", ((Purc_Recd_Qty + Purc_Free_Qty) * BatchDtl_Sal_Taxable) - (Purc_Net_Amt - Purc_Vat_Amt) as Profit_Amt"
                Sql &= ", BatchDtl_ROI"
                Sql &= ", BatchDtl_Profit"
                Sql &= ", Dist_id"
                Sql &= ", Dist_Name"
                Sql &= ", Batch_Selling"
                Sql &= ", Batch_Mrp"
                Sql &= ", BatchDtl_NetCost"
                Sql &= ", Batchdtl_Recd_qty"
                Sql &= ", Batchdtl_cur_Stock"
                Sql &= ", Batch_Cust_Off"
                ' Each variant name column is added only when its flag was set from the
                ' configuration read at the top. isnull turns a batch with no variant row into an
                ' empty string.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Is_Var_Brand Then
                        Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    End If
                    If Is_Var_Style Then
                        Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    End If
                    If Is_Var_Design Then
                        Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    End If
                    If Is_Var_Colour Then
                        Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    End If
                    If Is_Var_Size Then
                        Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                    End If
                End If
                Sql &= " into " & TmpSqlTable
                ' The Dtl alias is needed because Purc_No exists in both the detail table and the
                ' Head derived table.
                Sql &= " from Tran_purc_dtl Dtl with (nolock)"
                Sql &= " inner join ("
                ' The date, company and status conditions sit inside the Head derived table. The
                ' inner join then keeps only detail lines whose bill passed them.
                Sql &= " Select Purc_No, Purc_Date, Purc_Ref_No, Purc_Book_Type,Purc_inv_no,Purc_Inv_dt,Purc_dist_code from tran_purc_head with (nolock)"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where Purc_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where Purc_Date = '" & DtpFromDt.Value & "'"
                End If
                Sql &= Get_MCL_Filt("and", "Purc_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and Purc_Status = 0"
                Else
                    Sql &= " and Purc_Status = 1"
                End If
                Sql &= " ) Head on Head.Purc_No = Dtl.Purc_No"
                ' Inner joins to the item, batch detail and batch tables drop any purchase line
                ' whose item or batch row is missing.
                Sql &= " inner join (Select Item_Code, Item_ID, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter,Item_Type,Item_Floor From Mast_Item with (nolock)) Item on Item_Code = Purc_Item_Code"
                ' BatchDtl_NetCost is the batch's purchase taxable value plus purchase tax. For
                ' example, 100 + 12 = 112.
                Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code,BatchDtl_Sal_taxable, BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt as BatchDtl_NetCost, BatchDtl_ROI, BatchDtl_Profit,Batchdtl_Recd_qty,Batchdtl_cur_stock from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = Purc_BatchDtl_Code"
                Sql &= " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch with (nolock)) BatchSum on Batch_Code = BatchDtl_Batch_Code"
                ' The lookup masters are left-joined, so an item with no manufacturer, brand,
                ' category or floor is kept and those columns are null.
                Sql &= " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr) Mfr on Mfr_Code = Item_Mfr"
                Sql &= " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand) Brand on Brand_Code = Item_Brand"
                Sql &= " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major) Major on Maj_Code = Item_Cat_Major"
                Sql &= " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor) Minor on Min_Code = Item_Cat_Minor"
                Sql &= " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter) Inter on Int_Code = Item_Cat_Inter"
                Sql &= " Left outer join (Select Floor_Code, Floor_ID, Floor_Name from Mast_Floor) Floor on Floor_Code = Item_Floor"
                Sql &= " Left outer join (select dist_code,Dist_id,Dist_Name from Mast_distributor) Dist on Dist_code=Purc_dist_code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    ' Variants are matched on the batch code, not the batch detail code. Each
                    ' matching variant row gives its own output row.
                    Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = BatchDtl_Batch_Code"
                End If
                ' Where rather than And is used here because the head conditions live inside the
                ' derived table, so the outer query has no WHERE yet.
                If Filter <> "" Then
                    Sql &= " Where (" & Filter & ")"
                End If
                Con.Execute(Sql)

            ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Bill_Wise Then

                ' Purchase-return bill-wise reports filter on distributor, the same as bill-wise
                ' purchases.
                Filter = Get_Distributor_Filter()

                ' A separate suffix keeps this table apart from the other report tables of the
                ' same till.
                TmpSqlTable = "TmpRep_" & Till_Name & "_PurRn"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)

                Sql = "Select"
                Sql &= " PurRn_No, PurRn_Ref_No, PurRn_Date"
                Sql &= ", PurRn_Dist_Code, Dist_Id, Dist_Name"
                Sql &= ", PurRn_Doc_Dt, PurRn_Doc_no, PurRn_Doc_Amt"
                Sql &= ", PurRn_Net_Amt, PurRn_Basic_Amt"
                Sql &= ", PurRn_Item_Disc_Amt, PurRn_Item_Disc2_Amt, PurRn_Cash_Disc1_Perc, PurRn_Cash_Disc1_Amt"
                Sql &= ", PurRn_Cash_Disc2_Perc, PurRn_Cash_Disc2_Amt"
                Sql &= ", PurRn_Vat_Amt, PurRn_Freight_Amt"
                Sql &= ", PurRn_Round_Off_Amt"
                If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                    Sql &= ", PurRn_Manual_Disc1_Amt"
                End If
                If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                    Sql &= ", PurRn_Manual_Disc2_Amt"
                End If
                If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                    Sql &= ", PurRn_Manual_Disc3_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                    Sql &= ", PurRn_Manual_Add1_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                    Sql &= ", PurRn_Manual_Add2_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                    Sql &= ", PurRn_Manual_Add3_Amt"
                End If
                Sql &= ", Taxable_Sales_Value"
                Sql &= ", Taxable_PurRn_Value"
                Sql &= ", Taxable_Sales_Value - Taxable_PurRn_Value as Profit_Amt"
                ' The ROI and profit percentage formulas are the same as in the purchase bill-wise
                ' query, including the replacement of a zero divisor by 100.
                Sql &= ", ((Taxable_Sales_Value - Taxable_PurRn_Value) * 100) / case when Taxable_PurRn_Value = 0 then 100 else Taxable_PurRn_Value end as ROI_Perc"
                Sql &= ", ((Taxable_Sales_Value - Taxable_PurRn_Value) * 100) / case when Taxable_Sales_Value = 0 then 100 else Taxable_Sales_Value end as Profit_Perc"
                Sql &= ", User_Id, Ctr_Code"
                Sql &= ", PurRn_Book_Type"
                Sql &= " into " & TmpSqlTable
                Sql &= " from tran_purcrn_head with (nolock)"
                Sql &= " Inner join ("
                ' Per return, the sums are built the same way as for purchases: net minus VAT, and
                ' received plus free quantity times the batch's taxable selling price.
                Sql &= " Select PurRn_No as DtlPurRn_No, sum(PurRn_Net_Amt - PurRn_Vat_Amt) as Taxable_PurRn_Value, sum((PurRn_Recd_Qty + PurRn_Free_Qty) * BatchDtl_Sal_Taxable) as Taxable_Sales_Value"
                Sql &= " from tran_purcrn_Dtl with (nolock) "
                Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Sal_Taxable from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = PurRn_BatchDtl_Code"
                Sql &= " group by PurRn_No"
                Sql &= ") Dtl On DtlPurRn_No = PurRn_No"
                Sql &= " left outer join ("
                Sql &= " Select Dist_Code, Dist_Id, Dist_Name from Mast_Distributor"
                Sql &= " ) Dist on Dist_Code = PurRn_Dist_Code"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where PurRn_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where PurRn_Date = '" & DtpFromDt.Value & "'"
                End If
                ' The company filter applies to PurRn_Comp.
                Sql &= Get_MCL_Filt("and", "PurRn_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and PurRn_Status = 0"
                Else
                    Sql &= " and PurRn_Status = 1"
                End If
                If Filter <> "" Then
                    Sql &= " And (" & Filter & ")"
                End If
                Con.Execute(Sql)

            ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Item_Wise Then

                ' As in the purchase item-wise branch, the default filter is applied after all
                ' joins.
                Filter = Get_Default_Filter()

                TmpSqlTable = "TmpRep_" & Till_Name & "_ProdPurRn"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select "
                Sql &= " Dtl.PurRn_No"
                Sql &= ", Head.PurRn_Date"
                Sql &= ", Head.PurRn_Ref_No"
                Sql &= ", Head.PurRn_Book_Type"
                Sql &= ", PurRn_Sno"
                Sql &= ", PurRn_Item_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= ", isnull(Var_Id, Item_Id) as Item_Id"
                Else
                    Sql &= ", Item_Id"
                End If
                Sql &= ", Item_Name"
                Sql &= ", Mfr_Code"
                Sql &= ", Mfr_Id"
                Sql &= ", Mfr_Name"
                Sql &= ", Brand_Code"
                Sql &= ", Brand_Id"
                Sql &= ", Brand_Name"
                Sql &= ", Maj_Code"
                Sql &= ", Maj_Id"
                Sql &= ", Maj_Name"
                Sql &= ", Min_Code"
                Sql &= ", Min_Id"
                Sql &= ", Min_Name"
                Sql &= ", Int_Code"
                Sql &= ", Int_Id"
                Sql &= ", Int_Name"
                Sql &= ", PurRn_Billed_Qty"
                Sql &= ", PurRn_Recd_Qty"
                Sql &= ", PurRn_Free_Qty"
                Sql &= ", PurRn_Cost"
                Sql &= ", PurRn_Taxable_Cost"
                Sql &= ", PurRn_Basic_Amt"
                Sql &= ", PurRn_Item_Disc_Perc"
                Sql &= ", PurRn_Item_Disc_Amt"
                Sql &= ", PurRn_Item_Disc2_Perc"
                Sql &= ", PurRn_Item_Disc2_Amt"
                Sql &= ", PurRn_Vat_Perc"
                Sql &= ", PurRn_Vat_Amt"
                Sql &= ", PurRn_Cash_Disc1_Amt"
                Sql &= ", PurRn_Cash_Disc2_Amt"
                Sql &= ", PurRn_Freight_Amt"
                Sql &= ", PurRn_Net_Amt"
                Sql &= ", PurRn_BatchDtl_Code"
                Sql &= ", PurRn_Prev_BatchDtl_Code"
                Sql &= ", BatchDtl_ROI"
                Sql &= ", BatchDtl_Profit"
                Sql &= ", Batch_Selling"
                Sql &= ", Batch_Mrp"
                Sql &= ", BatchDtl_NetCost"
                Sql &= ", Batch_Cust_Off"
                Sql &= ", Dist_code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Is_Var_Brand Then
                        Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    End If
                    If Is_Var_Style Then
                        Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    End If
                    If Is_Var_Design Then
                        Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    End If
                    If Is_Var_Colour Then
                        Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    End If
                    If Is_Var_Size Then
                        Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                    End If
                End If
                Sql &= " into " & TmpSqlTable
                Sql &= " from tran_purcrn_dtl Dtl with (nolock)"
                Sql &= " inner join ("
                Sql &= " Select PurRn_No, PurRn_Date, PurRn_Ref_No, PurRn_Book_Type,PurRn_Dist_code from tran_purcrn_head with (nolock)"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where PurRn_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where PurRn_Date = '" & DtpFromDt.Value & "'"
                End If
                Sql &= Get_MCL_Filt("and", "PurRn_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and PurRn_Status = 0"
                Else
                    Sql &= " and PurRn_Status = 1"
                End If
                Sql &= " ) Head on Head.PurRn_No = Dtl.PurRn_No"
                ' The distributor master is joined, but only Dist_code is taken from it, so this
                ' table has no distributor id or name columns.
                Sql &= " Left outer join(select Dist_code From Mast_Distributor)Dist on Dist_code=PurRn_Dist_code "
                Sql &= " inner join (Select Item_Code, Item_ID, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter From Mast_Item with (nolock)) Item on Item_Code = PurRn_Item_Code"
                ' This batch detail subquery has no taxable selling column, so this report carries
                ' no taxable value or profit columns.
                Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt as BatchDtl_NetCost, BatchDtl_ROI, BatchDtl_Profit from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = PurRn_BatchDtl_Code"
                Sql &= " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch with (nolock)) BatchSum on Batch_Code = BatchDtl_Batch_Code"
                Sql &= " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr) Mfr on Mfr_Code = Item_Mfr"
                Sql &= " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand) Brand on Brand_Code = Item_Brand"
                Sql &= " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major) Major on Maj_Code = Item_Cat_Major"
                Sql &= " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor) Minor on Min_Code = Item_Cat_Minor"
                Sql &= " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter) Inter on Int_Code = Item_Cat_Inter"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = BatchDtl_Batch_Code"
                End If
                ' Lowercase where, but used for the same reason as in the purchase item-wise
                ' branch: the head conditions are inside the derived table.
                If Filter <> "" Then
                    Sql &= " where (" & Filter & ")"
                End If
                Con.Execute(Sql)

            ElseIf Prop_Tran_Type = Report_Purchase.PRet_Bill_Wise Then
                ' Bill-wise purchase returns read the head table alone, with no detail join and no
                ' taxable or profit columns.
                TmpSqlTable = "TmpRep_" & Till_Name & "_PurRet"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select"
                Sql &= " PurRet_No, PurRet_Ref_No, PurRet_Date"
                Sql &= ", PurRet_Dist_Code, Dist_Id, Dist_Name"
                Sql &= ", PurRet_Net_Amt, PurRet_Basic_Amt"
                Sql &= ", PurRet_Item_Disc_Amt, PurRet_Item_Disc2_Amt, PurRet_Cash_Disc1_Perc, PurRet_Cash_Disc1_Amt"
                Sql &= ", PurRet_Cash_Disc2_Perc, PurRet_Cash_Disc2_Amt"
                Sql &= ", PurRet_Vat_Amt, PurRet_Freight_Amt"
                Sql &= ", PurRet_Round_Off_Amt"
                If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                    Sql &= ", PurRet_Manual_Disc1_Amt"
                End If
                If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                    Sql &= ", PurRet_Manual_Disc2_Amt"
                End If
                If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                    Sql &= ", PurRet_Manual_Disc3_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                    Sql &= ", PurRet_Manual_Add1_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                    Sql &= ", PurRet_Manual_Add2_Amt"
                End If
                If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                    Sql &= ", PurRet_Manual_Add3_Amt"
                End If
                Sql &= ", User_Id, Ctr_Code"
                Sql &= ", PurRet_Book_Type"
                Sql &= " into " & TmpSqlTable
                ' Unlike the purchase and purchase-return queries, these tables are read without
                ' the nolock hint.
                Sql &= " from tran_PurcRet_head "
                Sql &= " left outer join ("
                Sql &= " Select Dist_Code, Dist_Id, Dist_Name from Mast_Distributor"
                Sql &= " ) Dist on Dist_Code = PurRet_Dist_Code"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where PurRet_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where PurRet_Date = '" & DtpFromDt.Value & "'"
                End If
                Sql &= Get_MCL_Filt("and", "PurRet_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and PurRet_Status = 0"
                Else
                    Sql &= " and PurRet_Status = 1"
                End If
                ' Filter still holds the distributor filter set at the top, because this branch
                ' does not reassign it.
                If Filter <> "" Then
                    Sql &= " And (" & Filter & ")"
                End If
                Con.Execute(Sql)
            ElseIf Prop_Tran_Type = Report_Purchase.PRet_Item_Wise Then

                ' Item-wise purchase returns use the default filter, applied after the joins.
                Filter = Get_Default_Filter()

                TmpSqlTable = "TmpRep_" & Till_Name & "_ProdPurRet"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select "
                Sql &= " Dtl.PurRet_No"
                Sql &= ", Head.PurRet_Date"
                Sql &= ", Head.PurRet_Ref_No"
                Sql &= ", Head.PurRet_Book_Type"
                Sql &= ", PurRet_Sno"
                ' The item code is aliased to Item_Code here, unlike the other item-wise tables,
                ' which keep their prefixed column name.
                Sql &= ", PurRet_Item_Code As Item_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= ", isnull(Var_Id, Item_Id) as Item_Id"
                Else
                    Sql &= ", Item_Id"
                End If
                Sql &= ", Item_Name"
                Sql &= ", PurRet_Qty"
                Sql &= ", PurRet_Cost"
                Sql &= ", PurRet_Taxable_Cost"
                Sql &= ", PurRet_Basic_Amt"
                Sql &= ", PurRet_Item_Disc_Perc"
                Sql &= ", PurRet_Item_Disc_Amt"
                Sql &= ", PurRet_Item_Disc2_Perc"
                Sql &= ", PurRet_Item_Disc2_Amt"
                Sql &= ", PurRet_Vat_Perc"
                Sql &= ", PurRet_Vat_Amt"
                Sql &= ", PurRet_Cash_Disc1_Amt"
                Sql &= ", PurRet_Cash_Disc2_Amt"
                Sql &= ", PurRet_Freight_Amt"
                Sql &= ", PurRet_Net_Amt"
                Sql &= ", Batch_Selling"
                Sql &= ", Batch_Mrp"
                Sql &= ", Batch_Cust_Off"
                Sql &= ", Dist_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Is_Var_Brand Then
                        Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    End If
                    If Is_Var_Style Then
                        Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    End If
                    If Is_Var_Design Then
                        Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    End If
                    If Is_Var_Colour Then
                        Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    End If
                    If Is_Var_Size Then
                        Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                    End If
                End If
                Sql &= " into " & TmpSqlTable
                Sql &= " from Tran_PurcRet_dtl Dtl"
                Sql &= " inner join ("
                Sql &= " Select PurRet_No, PurRet_Date, PurRet_Ref_No, PurRet_Book_Type,PurRet_Dist_code from tran_PurcRet_head"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where PurRet_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where PurRet_Date = '" & DtpFromDt.Value & "'"
                End If
                Sql &= Get_MCL_Filt("and", "PurRet_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and PurRet_Status = 0"
                Else
                    Sql &= " and PurRet_Status = 1"
                End If
                Sql &= " ) Head on Head.PurRet_No = Dtl.PurRet_No"
                ' Only Dist_Code is selected from this join. Dist_Name is read by the subquery but
                ' not by the outer select list.
                Sql &= " Left outer join (Select Dist_Code,Dist_Name from Mast_Distributor) Dist on Dist_code=PurRet_Dist_code "
                Sql &= " inner join (Select Item_Code, Item_ID, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter From Mast_Item) Item on Item_Code = PurRet_Item_Code"
                ' The batch is reached directly through PurRet_Batch_Code, without going through
                ' batch detail. The variant join below uses the same code.
                Sql &= " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch) BatchSum on Batch_Code = PurRet_Batch_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = PurRet_Batch_Code"
                End If
                If Filter <> "" Then
                    Sql &= " where (" & Filter & ")"
                End If
                Con.Execute(Sql)

            ElseIf Prop_Tran_Type = Report_Purchase.Sti_Bill_Wise Then

                ' Sti bill-wise rows are keyed by branch instead of distributor. No filter string
                ' is applied in this branch.
                TmpSqlTable = "TmpRep_" & Till_Name & "_Sti"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select"
                Sql &= " Sti_No, Sti_Ref_No, Sti_Date"
                Sql &= ", STI_Branch_Code, Branch_Id, Branch_Name"
                Sql &= ", STI_Sto_Dt, STI_Sto_no, STI_Sto_Amt"
                Sql &= ", Sti_Net_Amt"
                Sql &= ", User_Id, Ctr_Code"
                Sql &= " into " & TmpSqlTable
                Sql &= " from tran_sti_head "
                Sql &= " left outer join ("
                Sql &= " Select Branch_Code, Branch_Id, Branch_Name from Mast_Branch"
                ' The branch master is aliased Dist. The alias name plays no part beyond naming
                ' the derived table.
                Sql &= " ) Dist on Branch_Code = STI_Branch_Code"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where Sti_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where Sti_Date = '" & DtpFromDt.Value & "'"
                End If
                Sql &= Get_MCL_Filt("and", "Sti_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and Sti_Status = 0"
                Else
                    Sql &= " and Sti_Status = 1"
                End If
                ' Only the date, company and status conditions limit this table.
                Con.Execute(Sql)

            ElseIf Prop_Tran_Type = Report_Purchase.Sti_Item_Wise Then

                ' The Sti item-wise report takes branch columns from the Head derived table, which
                ' contains its own branch join.
                TmpSqlTable = "TmpRep_" & Till_Name & "_ProdSti"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select "
                Sql &= " Dtl.Sti_No"
                Sql &= ", Head.Sti_Date"
                Sql &= ", Head.Sti_Ref_No"
                Sql &= ", STI_Branch_Code, Branch_Id, Branch_Name"
                Sql &= ", Sti_Sno"
                Sql &= ", Sti_Item_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= ", isnull(Var_Id, Item_Id) as Item_Id"
                Else
                    Sql &= ", Item_Id"
                End If
                Sql &= ", Item_Name"
                Sql &= ", Sti_Qty"
                Sql &= ", Sti_Cost"
                Sql &= ", Sti_Taxable_Cost"
                Sql &= ", Sti_Net_Amt"
                Sql &= ", Batch_Selling"
                Sql &= ", Batch_Mrp"
                Sql &= ", Batch_Cust_Off"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Is_Var_Brand Then
                        Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    End If
                    If Is_Var_Style Then
                        Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    End If
                    If Is_Var_Design Then
                        Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    End If
                    If Is_Var_Colour Then
                        Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    End If
                    If Is_Var_Size Then
                        Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                    End If
                End If
                Sql &= " into " & TmpSqlTable
                Sql &= " from Tran_sti_dtl Dtl"
                Sql &= " inner join ("
                ' The branch left join sits inside the head derived table, so branch id and name
                ' pass through Head. The date, company and status conditions apply to that derived
                ' table.
                Sql &= " Select Branch_Code, Branch_Id, Branch_Name, STI_Branch_Code, Sti_No, Sti_Date, Sti_Ref_No from tran_sti_head"
                Sql &= " left outer join ("
                Sql &= " Select Branch_Code, Branch_Id, Branch_Name from Mast_Branch"
                Sql &= " ) Dist on Branch_Code = STI_Branch_Code"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where Sti_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where Sti_Date = '" & DtpFromDt.Value & "'"
                End If
                Sql &= Get_MCL_Filt("and", "Sti_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and Sti_Status = 0"
                Else
                    Sql &= " and Sti_Status = 1"
                End If
                Sql &= " ) Head on Head.Sti_No = Dtl.Sti_No"
                Sql &= " inner join (Select Item_Code, Item_ID, Item_Name From Mast_Item) Item on Item_Code = Sti_Item_Code"
                ' Batch detail is joined only to reach the batch through BatchDtl_Batch_Code. Its
                ' inner join still drops lines whose batch detail row is missing.
                Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_ROI, BatchDtl_Profit from mast_item_batch_dtl) BatchDtl on BatchDtl_Code = Sti_BatchDtl_Code"
                Sql &= " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch) BatchSum on Batch_Code = BatchDtl_Batch_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = BatchDtl_Batch_Code"
                End If
                ' No filter string is applied to the Sti or Sto tables.
                Con.Execute(Sql)

            ElseIf Prop_Tran_Type = Report_Purchase.Sto_Bill_Wise Then
                ' Sto bill-wise mirrors the Sti bill-wise query on the Sto tables, with the same
                ' branch join and conditions.
                TmpSqlTable = "TmpRep_" & Till_Name & "_Sto"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select"
                Sql &= " Sto_No, Sto_Ref_No, Sto_Date"
                Sql &= ", Sto_Branch_Code, Branch_Id, Branch_Name"
                Sql &= ", Sto_Net_Amt"
                Sql &= ", User_Id, Ctr_Code"
                Sql &= " into " & TmpSqlTable
                Sql &= " from tran_Sto_head "
                Sql &= " left outer join ("
                Sql &= " Select Branch_Code, Branch_Id, Branch_Name from Mast_Branch"
                Sql &= " ) Dist on Branch_Code = Sto_Branch_Code"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where Sto_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where Sto_Date = '" & DtpFromDt.Value & "'"
                End If
                Sql &= Get_MCL_Filt("and", "Sto_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and Sto_Status = 0"
                Else
                    Sql &= " and Sto_Status = 1"
                End If
                Con.Execute(Sql)

            ElseIf Prop_Tran_Type = Report_Purchase.Sto_Item_Wise Then

                ' Sto item-wise mirrors Sti item-wise, except that the batch is joined directly
                ' through Sto_Batch_Code, not through batch detail.
                TmpSqlTable = "TmpRep_" & Till_Name & "_ProdSto"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)
                Sql = "Select "
                Sql &= " Dtl.Sto_No"
                Sql &= ", Head.Sto_Date"
                Sql &= ", Head.Sto_Ref_No"
                Sql &= ", Sto_Branch_Code, Branch_Id, Branch_Name"
                Sql &= ", Sto_Sno"
                Sql &= ", Sto_Item_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= ", isnull(Var_Id, Item_Id) as Item_Id"
                Else
                    Sql &= ", Item_Id"
                End If
                Sql &= ", Item_Name"
                Sql &= ", Sto_Qty"
                Sql &= ", Sto_Cost"
                Sql &= ", Sto_Taxable_Cost"
                Sql &= ", Sto_Net_Amt"
                Sql &= ", Batch_Selling"
                Sql &= ", Batch_Mrp"
                Sql &= ", Batch_Cust_Off"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Is_Var_Brand Then
                        Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    End If
                    If Is_Var_Style Then
                        Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    End If
                    If Is_Var_Design Then
                        Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    End If
                    If Is_Var_Colour Then
                        Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    End If
                    If Is_Var_Size Then
                        Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                    End If
                End If
                Sql &= " into " & TmpSqlTable
                Sql &= " from Tran_Sto_dtl Dtl"
                Sql &= " inner join ("
                Sql &= " Select Branch_Code, Branch_Id, Branch_Name, Sto_Branch_Code, Sto_No, Sto_Date, Sto_Ref_No from tran_Sto_head"
                Sql &= " left outer join ("
                Sql &= " Select Branch_Code, Branch_Id, Branch_Name from Mast_Branch"
                Sql &= " ) Dist on Branch_Code = Sto_Branch_Code"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where Sto_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where Sto_Date = '" & DtpFromDt.Value & "'"
                End If
                Sql &= Get_MCL_Filt("and", "Sto_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and Sto_Status = 0"
                Else
                    Sql &= " and Sto_Status = 1"
                End If
                Sql &= " ) Head on Head.Sto_No = Dtl.Sto_No"
                Sql &= " inner join (Select Item_Code, Item_ID, Item_Name From Mast_Item) Item on Item_Code = Sto_Item_Code"
                ' Because the batch comes straight from the detail line, the variant join below
                ' also matches on Sto_Batch_Code.
                Sql &= " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch) BatchSum on Batch_Code = Sto_Batch_Code"
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = Sto_Batch_Code"
                End If
                Con.Execute(Sql)

            ElseIf Prop_Tran_Type = Report_Purchase.Audit Then
                ' The audit table is created in the Elvilin_Audit database, and its name carries a
                ' Purc prefix.
                TmpSqlTable = "TmpRep_Purc" & Till_Name & "_Audit"
                ' The existence check reads Elvilin_Audit's sysobjects by name, because the table
                ' lives in that database rather than the current one.
                Sql = "if exists (Select * FROM Elvilin_Audit..sysobjects (nolock) WHERE name=(N'" & TmpSqlTable & "') and [Type] = 'U') Drop table Elvilin_Audit.." & TmpSqlTable
                Con.Execute(Sql)
                ' Head and detail share many column names. The Head_ and Dtl_ aliases keep every
                ' column name unique, which SELECT ... INTO requires.
                Sql = "Select Mast.Aud_No as AudNo,Aud_Tran_Name,Aud_Date,Aud_Tran_No,Aud_Tran_Id,Aud_Tran_Action,"
                Sql &= "Aud_Ctr_Code,Aud_Login,Aud_Party_Name,Head.Aud_Net_Amt,Head.Aud_Basic_Amt,"
                Sql &= "Head.Aud_Item_Disc_Amt  As Head_Aud_Item_Disc_Amt,"
                Sql &= "Head.Aud_Item_Disc2_Amt As Head_Aud_Item_Disc2_Amt,"
                Sql &= "Head.Aud_Vat_Amt As Head_Aud_Vat_Amt,"
                Sql &= "Head.Aud_Cash_Disc1_Perc As Head_Aud_Cash_Disc1_Perc,"
                Sql &= "Head.Aud_Cash_Disc1_Amt As Head_Aud_Cash_Disc1_Amt,"
                Sql &= "Head.Aud_Cash_Disc2_Perc As Head_Aud_Cash_Disc2_Perc,"
                Sql &= "Head.Aud_Cash_Disc2_Amt As Head_Aud_Cash_Disc2_Amt,"
                Sql &= "Head.Aud_Manual_Disc1_Amt As Head_Aud_Manual_Disc1_Amt,"
                Sql &= "Head.Aud_Manual_Disc2_Amt As Head_Aud_Manual_Disc2_Amt,"
                Sql &= "Aud_Manual_Disc3_Amt,"
                Sql &= "Head.Aud_Manual_Add1_Amt As Head_Aud_Manual_Add1_Amt,"
                Sql &= "Head.Aud_Manual_Add2_Amt As Head_Aud_Manual_Add2_Amt,"
                Sql &= "Head.Aud_Manual_Add3_Amt As Head_Aud_Manual_Add3_Amt,"
                Sql &= "Head.Aud_Freight_Amt As Head_Aud_Freight_Amt,"
                Sql &= "Head.Aud_Packing_Amt As Head_Aud_Packing_Amt,"
                Sql &= "Head.Aud_Exchange_Amt As Head_Aud_Exchange_Amt,"
                ' Aud_Redeem_Dis_Amt, Aud_Total_Qty and Aud_Paym_Cash_Tender are unqualified, so
                ' each must exist in only one of the three joined tables.
                Sql &= "Aud_Redeem_Dis_Amt,Head.Aud_Round_Off_Amt As Head_Aud_Round_Off_Amt,Aud_Total_Qty,Aud_Paym_Cash_Tender"
                Sql &= ",Aud_Action,Aud_Item_Code,Aud_Qty,Aud_Void_Qty,Aud_Free_Qty,"
                Sql &= "Aud_Cost,Aud_Selling,Aud_MRP,Dtl.Aud_Basic_Amt As Dtl_Aud_Basic_Amt,"
                Sql &= "Aud_Item_Disc_Perc,Dtl.Aud_Item_Disc_Amt As Dtl_Aud_Item_Disc_Amt,Dtl.Aud_Item_Disc2_Perc As Dtl_Aud_Item_Disc2_Perc,"
                Sql &= "Dtl.Aud_Item_Disc2_Amt As Dtl_Aud_Item_Disc2_Amt ,Dtl.Aud_Vat_Perc As Dtl_Aud_Vat_Perc,"
                Sql &= "Dtl.Aud_Vat_Amt As Dtl_Aud_Vat_Amt,Dtl.Aud_Cash_Disc1_Amt As Dtl_Aud_Cash_Disc1_Amt,Dtl.Aud_Cash_Disc2_Amt As Dtl_Aud_Cash_Disc2_Amt,Dtl.Aud_Exchange_amt As Dtl_Aud_Exchange_amt,"
                Sql &= "Dtl.Aud_Freight_Amt As Dtl_Aud_Freight_Amt,Dtl.Aud_Packing_Amt As Dtl_Aud_Packing_Amt,"
                ' The Aud_Old_* columns sit next to the current values in the same row.
                Sql &= "Dtl.Aud_Net_Amt As Dtl_Aud_Net_Amt,Aud_Old_Qty,Aud_Old_Void_Qty,Aud_Old_Free_Qty,Aud_Old_Cost,"
                Sql &= "Aud_Old_Selling,Aud_Old_MRP,Aud_Old_Basic_Amt,Aud_Old_Item_Disc_Perc,Aud_Old_Item_Disc_Amt,"
                Sql &= "Aud_Old_Item_Disc2_Perc,Aud_Old_Item_Disc2_Amt,"
                Sql &= "Aud_Old_Vat_Perc,Aud_Old_Vat_Amt,Aud_Old_Cash_Disc1_Amt,Aud_Old_Cash_Disc2_Amt,"
                Sql &= "Aud_Old_Exchange_amt,Aud_Old_Freight_Amt,"
                Sql &= "Aud_Old_Packing_Amt,Aud_Old_Net_Amt "
                Sql &= " into Elvilin_Audit.." & TmpSqlTable
                ' All three audit tables are read from the Elvilin_Audit database by the two-dot
                ' name, and the result table is created there too.
                Sql &= " From Elvilin_Audit..Aud_Tran_Dtl Dtl"
                ' The master, head and detail rows are inner-joined on Aud_No, so an audit entry
                ' missing any of the three is left out.
                Sql &= " Inner Join Elvilin_Audit..Aud_Tran_Head Head On Head.Aud_No=Dtl.Aud_No"
                Sql &= " Inner join Elvilin_Audit..Aud_Master Mast On Mast.Aud_No=Head.Aud_No "
                ' Only audit entries for these three transaction names are copied.
                Sql &= " Where Aud_Tran_Name in ('Purchase Entry','Purchase Return','Receipt Note')"
                If DtpFromDt.Value <> DtpToDt.Value Then
                    ' Aud_Date is compared as a date from the start of the first day up to the
                    ' start of the day after the last, so the time part does not matter.
                    Sql &= " And Aud_Date >= '" & DtpFromDt.Value & "' and Aud_Date < '" & DtpToDt.Value.AddDays(1) & "'"
                Else
                    ' For a single day, the range runs from the chosen date up to, but not
                    ' including, the next day.
                    Sql &= " And Aud_Date >= '" & DtpFromDt.Value & "' and Aud_Date < '" & DtpFromDt.Value.AddDays(1) & "'"
                End If
                Con.Execute(Sql)
            ElseIf Prop_Tran_Type = Report_Purchase.Purchase_Statistics Then
                ' The statistics table name has no underscore before Stat, and the existence check
                ' below looks it up by name only.
                TmpSqlTable = "TmpRep_Purc" & Till_Name & "Stat"
                Sql = "if exists (Select * FROM .sysobjects (nolock) WHERE name=(N'" & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                Con.Execute(Sql)

                ' Produces one row per batch detail code, item code and book type. It combines the
                ' purchase details with stock-ledger movements for that batch detail.
                Sql = "Select"
                ' Everything not in the GROUP BY is wrapped in Max to give one value per group.
                ' When a batch detail appears on several purchase lines in the range, the number,
                ' dates and amounts come from the largest value in each column, not necessarily
                ' from one bill.
                Sql &= " Max(stkled_batchdtl_code) Batchdtl_Code"
                Sql &= ", Max(Purc_No) As Purc_No "
                Sql &= ", MAx(Purc_Ref_no)As Purc_Ref_No "
                Sql &= ", Max(Purc_Inv_Dt) as Invoice_Date "
                Sql &= ", MAx(Purc_Date) As Purchase_Date "
                Sql &= ", MAx(Purc_Inv_No) As Purc_Inv_No "
                Sql &= ", Max(Dist_Code) As Dist_code "
                Sql &= ", Max(Dist_Id) as Dist_Id "
                Sql &= ", Max(Dist_Name) As Dist_Name "
                Sql &= ", Max(Purc_Net_Amt) as Net_Amt "
                Sql &= ", Max(Cost) as Stock_cost "
                Sql &= ", Max(Item_code) As Item_code "
                Sql &= ", Max(Item_Id) as Item_Id "
                Sql &= ", Max(Item_Name) as Item_Name "
                Sql &= ", MAx(Brand_code) As Brand_code "
                Sql &= ", Max(Brand_NAme) As Brand_NAme "
                Sql &= ", MAx(Maj_code) As Maj_code "
                Sql &= ", Max(Maj_Name) As Maj_Name "
                Sql &= ", Max(Min_Code) As Min_code "
                Sql &= ", Max(Min_Name) As Min_Name "
                Sql &= ", Max(Int_Code) as Int_Code "
                Sql &= ", Max(Int_Name) As Int_Name "
                If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                    Sql &= ", MAx(Var_Brand_Name) As Var_Brand_Name "
                    Sql &= ", Max(Var_Style_Name) As Var_Style_Name "
                    Sql &= ", Max(Var_Design_Code) as Var_Design_Code "
                    Sql &= ", Max(Var_Colour_Name) As Var_Colour_Name "
                    Sql &= ", Max(Var_Size_Name) As Var_Size_Name "
                End If
                ' Closing stock and its value are the same on every row of a group, because they
                ' come from the batch detail, so Max just picks that value.
                Sql &= ", Max(Batchdtl_Cur_Stock) As Closing_Stock "
                ' The alias is spelled Closting_Stock_Values, and any report reading this column
                ' must use that exact name.
                Sql &= ", Max(Closing_Value) As Closting_Stock_Values"
                ' The stock and value columns are summed across the rows of a group. Each ledger
                ' transaction type row joined below adds its own amounts.
                Sql &= ",Sum(Purchase_Inn) as Purchase_stock,Sum(Purchase_Value) as Purchase_Value"
                Sql &= ", sum(Sold_stock) as Sold_stock,Sum(Sold_Value) As Sales_Value "
                Sql &= ",Sum(other_inn) as Others_Inn,Sum(other_inn_Value) as Otherinn_Values "
                Sql &= ",Sum(Others_Out) as Others_Out,Sum(other_out_Value) as OtherOut_Values "
                ' Purc_Book_Type appears without an aggregate because it is one of the GROUP BY
                ' columns.
                Sql &= ",Purc_Book_Type"
                Sql &= " Into " & TmpSqlTable
                Sql &= " from "
                Sql &= " ("
                ' The inner query works at purchase-line level. It joins head, distributor,
                ' detail, batch detail, item, brand and categories, and then left-joins the
                ' grouped stock ledger.
                Sql &= " SElect stkled_batchdtl_code, Head.Purc_No,Purc_Ref_no,Purc_Inv_Dt,Purc_Inv_No,Purc_Date,Dist_code,Dist_Id,Dist_Name,Head.Purc_Net_Amt,dtl.purc_net_amt as In_Purchase_value,Closing_Value,Cost,"
                Sql &= " Item_code,Item_Name,Brand_code,Brand_NAme,"
                Sql &= " Maj_code,Maj_Name,Min_code,Min_Name,Int_code,Int_Name"
                If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                    Sql &= ",Isnull(Var_Id,Item_Id) As Item_Id"
                    Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name "
                    Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name "
                Else
                    Sql &= ", Item_Id"
                End If
                Sql &= ",Batchdtl_recd_Qty,Batchdtl_Cur_Stock "
                ' Movement values are quantity times per-unit cost. For example, 12 units in at a
                ' cost of 55 give 660. isnull makes the value 0 when no ledger row matched the
                ' left join.
                Sql &= ",Purchase_Inn ,isnull((Purchase_Inn *Cost),0) as Purchase_Value "
                Sql &= ",Sold_Out as Sold_stock ,isnull((Sold_Out*Cost),0) as Sold_Value "
                Sql &= ", other_inn,Isnull((Other_Inn*Cost),0) other_inn_Value "
                Sql &= ", Others_Out,Isnull((Others_out*Cost),0) other_out_Value, "
                Sql &= " Head.Purc_Book_type as Purc_Book_type"
                Sql &= " From tran_purc_head head "
                ' Distributor, brand and category masters are inner-joined here, so a purchase
                ' line without any of them is left out of the statistics. The item-wise report
                ' keeps such lines through left joins.
                Sql &= " Inner join Mast_Distributor on dist_code=purc_dist_code"
                Sql &= " Inner join Tran_purc_dtl dtl on dtl.purc_no=head.purc_no"
                Sql &= " inner join (select batchdtl_code,Batchdtl_recd_Qty,Batchdtl_Cur_Stock,"
                ' Per-unit cost is purchase taxable value plus purchase tax for the batch detail.
                Sql &= " (batchdtl_pur_taxable+batchdtl_pur_tax_Amt) Cost,"
                ' Closing value is per-unit cost times current stock. For example, 112 * 8 = 896.
                Sql &= "  ((batchdtl_pur_taxable+batchdtl_pur_tax_Amt) * batchdtl_cur_Stock) as Closing_Value "
                Sql &= " From mast_item_batch_dtl) Batchdtl on purc_Batchdtl_code=batchdtl_code"
                Sql &= " Inner join mast_item on item_code=Purc_Item_code"
                Sql &= " Inner join Mast_Brand on Brand_code=Item_Brand"
                Sql &= " Inner join Mast_Category_Major on Maj_code=Item_cat_Major"
                Sql &= " Inner Join Mast_Category_Minor on Min_code=Item_cat_Minor"
                Sql &= " Inner join Mast_category_Inter on Int_code=Item_cat_inter"
                If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                    ' Here variants are matched on the batch detail code, not on the batch code as
                    ' in the item-wise reports.
                    Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_Batchdtl_Code "
                    Sql &= " from View_item_variant_Dtl) Var on Var_Batchdtl_Code = BatchDtl_Code"
                End If
                ' The ledger is grouped by item, batch detail and transaction type. Each group is
                ' classified by the sign of its smallest quantity and by its type code.
                Sql &= " left join ("
                Sql &= " Select  Stkled_Item_code,stkled_batchdtl_code,"
                ' Types 3 and 4 count as sold when the group has a negative quantity, and the sum
                ' is negated to give a positive figure. For example, rows of -2 and -3 give min -3
                ' and sold 5. stkled_tran_type may appear outside an aggregate here because it is
                ' grouped.
                Sql &= " case when stkled_tran_type in (3,4) and min(stkled_qty)<0 then sum(stkled_qty) *-1 else 0 end as Sold_Out,"
                Sql &= " Case When stkled_tran_type not in (3,4) and min(stkled_qty)<0 then sum(stkled_qty) *-1 else 0 end as Others_Out,"
                ' Types 1 and 2 count as purchase inflow when every quantity in the group is
                ' positive. For example, rows of 10 and 6 give 16. Any other type fills Others_Out
                ' or other_inn by the same sign test.
                Sql &= " Case When stkled_tran_type  in (1,2) and min(stkled_qty)>0 then sum(stkled_qty) else 0 end Purchase_Inn ,"
                Sql &= " Case When stkled_tran_type Not in (1,2) and min(stkled_qty)>0 then sum(stkled_qty) else 0 end as other_inn"
                Sql &= " From Tran_stock_Ledger "
                Sql &= " group by Stkled_item_code,Stkled_batchdtl_code,stkled_tran_type "
                ' The join is on both item and batch detail. A batch detail with ledger rows of
                ' several types therefore repeats the purchase line once per type, and the outer
                ' sums add those rows together.
                Sql &= "   )stock on stkled_item_code=Item_code and stkled_batchdtl_code=batchdtl_code"
                ' The date range applies to the purchase date, not to the dates of the ledger
                ' movements.
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql &= " where Purc_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql &= " where Purc_Date = '" & DtpFromDt.Value & "'"
                End If
                ' The company column is qualified with the head alias.
                Sql &= Get_MCL_Filt("and", "head.Purc_Comp", Prop_Multiple_Company_Code)
                If ChkCancel.Checked Then
                    Sql &= " and Purc_Status = 0"
                Else
                    Sql &= " and Purc_Status = 1"
                End If
                ' SQL Server requires an alias on a derived table in FROM, hence the alias a.
                Sql &= " ) a"
                Sql &= " group by stkled_batchdtl_code,Item_code,Purc_Book_type  "
                Con.Execute(Sql)

            End If

            ' The report tree is enabled only after the selected query has run. On an exception,
            ' control jumps to the Catch block and the tree is left as it was.
            Tv_RepBar.Enabled = True
            ' Sends a Tab keystroke to move focus to the next control on the form.
            SendKeys.Send("{Tab}")
        Catch ex As Exception
            ' Reports the failure with the form's name and this method's name. The temp table may
            ' then be missing, or may be left over from the previous run.
            ShowErrorMsg(Me.Name, "CmdBtn_Click", ex)
        End Try
    End Sub

#End Region 'SQL  DELETE TMP Table

End Class
