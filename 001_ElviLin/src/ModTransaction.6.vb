' Resolves scanned codes to items and prepares transaction data through a connection object and
' the Sql string, which is not local to these routines. SetSeqNo saves a new running number for a
' voucher in Tran_Ref_Number, but only when a matching reference setup and number row exist.
' Set_Stock_Update_Batch_Detail builds an item filter and loads the batches of those items that
' still have positive remaining stock into Stock_Update_Batch_Detail. The Check_ functions each
' test one code format: stored internal barcode, EAN code, weighing-scale weight label or unit
' label. Each fills the scan fields of the passed Cls_Variable and returns the item code, or -1
' when the code does not fit. When ChkOffline is true, the filled tables are filtered again in
' memory.
Partial Module ModTransaction
    ''' <summary>
    ''' Saves SeqNo as the latest number for the voucher and returns it, or returns 0 without
    ''' writing when either lookup finds nothing. Con.Con_DataSet must already hold a
    ''' Tran_Ref_Master table, because it is read from memory rather than queried here. No return
    ''' type is declared, so callers receive the number as an Object.
    ''' </summary>
    Public Function SetSeqNo(ByVal Con As Relax_Dll.ClsConnection, ByVal SeqVoucherCode As Integer, ByVal SeqBookType As Integer, ByVal SeqComp As Integer, ByVal SeqInvoiceType As Integer, ByVal SeqNo As Long, ByVal TranDt As Date, Optional ByVal SeqCtrCode As String = "", Optional ByVal TranType As String = "")
        Dim Condition As String
        Dim DateView1 As New DataView()
        Dim DateView2 As New DataView()

        ' The reference setup row for this book type and voucher decides whether numbering is kept
        ' per counter; with no row, nothing is updated.
        DateView1 = New DataView(Con.Con_DataSet.Tables("Tran_Ref_Master"), "Tran_Ref_Book_Type = " & SeqBookType & " And Tran_Ref_Tran_Id = " & SeqVoucherCode, "", DataViewRowState.CurrentRows)
        If DateView1.Count = 0 Then
            Return 0
        End If

        ' The same Condition text drives the select, the offline filter and the update, so all
        ' three address the same rows.
        Condition = " where Tran_Ref_Id = " & SeqVoucherCode & " and Tran_Comp = " & SeqComp
        If SeqInvoiceType > 0 Then
            Condition = Condition & " and Tran_Invoice_Type = " & SeqInvoiceType
        End If
        ' A Tran_Ref_Ctr_Seq of 1 means numbers run separately per counter code, so the counter
        ' code joins the filter, with quotes doubled to keep a valid SQL literal. Any other value
        ' leaves the counter column out of the filter.
        If Val(DateView1(0)("Tran_Ref_Ctr_Seq").ToString & "") = 1 Then
            Condition = Condition & " and Tran_Ref_Ctr_Code = '" & Replace(SeqCtrCode, "'", "''") & "'"
        ElseIf Val(DateView1(0)("Tran_Ref_Ctr_Seq").ToString & "") = 0 Then
            SeqCtrCode = ""
        End If

        Sql = "select Tran_Ref_Date,Tran_Ref_No from Tran_Ref_Number" & Condition
        Con.Remove_DataTable("Tran_Ref_Number")
        Con.Fill_DataSet(Sql, "Tran_Ref_Number")
        ' Offline, rows come from Off_Tran_Ref_Number instead, and the SQL condition is reused as
        ' a RowFilter by stripping WHERE, e.g. " WHERE TRAN_REF_ID = 4 AND TRAN_COMP = 1" becomes
        ' " TRAN_REF_ID = 4 AND TRAN_COMP = 1".
        If ChkOffline() Then
            DateView2 = New DataView(Con.Con_DataSet.Tables("Off_Tran_Ref_Number"), Replace(Condition.ToUpper, "where".ToUpper, ""), "", DataViewRowState.CurrentRows)
        Else
            ' Online, the select has already applied the condition, so every filled row counts.
            DateView2 = New DataView(Con.Con_DataSet.Tables("Tran_Ref_Number"), "", "", DataViewRowState.CurrentRows)
        End If
        ' Only an existing number row is updated; no row is inserted when none matches.
        If DateView2.Count = 0 Then
            Return 0
        End If
        ' The date is embedded in its default string form inside quotes, so the text sent depends
        ' on the current culture settings.
        Con.Execute("update Tran_Ref_Number set Tran_Ref_No = " & SeqNo & ", Tran_Ref_Date = '" & TranDt & "' " & Condition)
        Return SeqNo
    End Function

    ''' <summary>
    ''' Extends Batch_Sum_Qry, passed ByRef so the caller sees the result, with the parent items
    ''' listed in Stock_Update_Parent_Child_Batch_Detail. It then loads their batch details into the
    ''' Stock_Update_Batch_Detail table.
    ''' </summary>
    Public Sub Set_Stock_Update_Batch_Detail(ByVal ActionType As String, ByVal Prop_Voucher_Code As Integer, ByVal Tran_No As Long, ByRef Batch_Sum_Qry As String)
        Dim DR As Integer
        Dim Dv_Desp_Batch_Tot As New DataView()

        Try
            ' Offline, the item list is not extended, and only the Batch_Sum_Qry the caller passed
            ' is used.
            If ChkOffline() Then
            Else
                If Con.Con_DataSet.Tables.Contains("Stock_Update_Parent_Child_Batch_Detail") Then
                    Dv_Desp_Batch_Tot = New DataView(Con.Con_DataSet.Tables("Stock_Update_Parent_Child_Batch_Detail"), "", "", DataViewRowState.CurrentRows)
                    For DR = 0 To Dv_Desp_Batch_Tot.Count - 1
                        ' The seed 1=-1 is always false, so the OR terms alone decide the match.
                        ' For parent items 5 and 9 the filter becomes "1=-1 or Item_Code = 5 or
                        ' Item_Code = 9"; a non-empty incoming value is kept and extended.
                        If Batch_Sum_Qry = "" Then Batch_Sum_Qry = "1=-1"
                        If Batch_Sum_Qry <> String.Empty Then Batch_Sum_Qry = Batch_Sum_Qry & " or "
                        Batch_Sum_Qry = Batch_Sum_Qry & "Item_Code = " & Val(Dv_Desp_Batch_Tot(DR)("Parent_Item_Code") & "")
                    Next
                End If
            End If

            ' Each stock column is the batch's current stock minus the quantity already posted by
            ' this transaction, exposed under two names.
            Sql = "Select Item_Code, BatchDtl_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, (BatchDtl_Cur_Stock - isnull(BilledQty,0)) as BatchDtl_Cur_Stock, (BatchDtl_Cur_Stock - isnull(BilledQty,0)) as BatchDtl_Batch_Cur_Stock"
            Sql = Sql & " from Mast_Item_Batch_Dtl"
            Sql = Sql & " inner join ("
            Sql = Sql & " Select Item_Code, Item_Stock"
            Sql = Sql & " from Mast_Item with (nolock)"
            Sql = Sql & " where (" & Batch_Sum_Qry & ")"
            Sql = Sql & " ) batch on Item_Code = BatchDtl_Item_Code"
            ' An empty ActionType joins a one-row dummy with item code -1 that matches no item, so
            ' BilledQty is null and the full stock is kept.
            If ActionType.ToUpper = "" Then
                Sql = Sql & " left outer join ("
                Sql = Sql & " Select -1 as StkLed_Item_Code, 0 as BilledQty "
                Sql = Sql & " ) edit on StkLed_Item_Code= Item_Code"
            Else
                ' Otherwise BilledQty totals the stock ledger quantities posted per batch detail
                ' under this transaction number and voucher type, e.g. a batch stock of 10 with 4
                ' posted gives 6.
                Sql = Sql & " left outer join ("
                Sql = Sql & " Select StkLed_BatchDtl_Code, Sum(StkLed_Qty) as BilledQty "
                Sql = Sql & " from Tran_Stock_Ledger with (nolock)"
                Sql = Sql & " where StkLed_Tran_No = " & Val(Tran_No) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)
                Sql = Sql & " group by StkLed_BatchDtl_Code"
                Sql = Sql & " ) edit on StkLed_BatchDtl_Code = Batchdtl_Code"
            End If
            Sql = Sql & " where (" & Batch_Sum_Qry & ")"
            ' Batches left at zero or less are dropped, so a stock of 4 with 4 posted yields no
            ' row.
            Sql = Sql & " and (Batchdtl_Cur_Stock - isnull(BilledQty,0)) > 0"

            Con.Remove_DataTable("Stock_Update_Batch_Detail")
            Con.Fill_DataSet(Sql, "Stock_Update_Batch_Detail")
        Catch Excep As Exception
            ShowErrorMsg("ModTransaction", "Set_Stock_Update_Batch_Detail", Excep)
        End Try
    End Sub

    ''' <summary>
    ''' Looks the scanned text up as a stored barcode. On a hit, the first row's item, selling
    ''' value, batch code and batch detail code are copied into ClsVar and the item code is
    ''' returned; otherwise it returns -1.
    ''' </summary>
    Private Function Check_iBarCode(ByVal Cell_Data As String, ByVal ClsVar As Cls_Variable) As Long
        Dim Dr_IBarCode As New DataView()

        Try
            'Get the item having Barcode
            Sql = "Select ibar_barcode_value, ibar_Item_Code, ibar_Selling, ibar_Batch_Code, ibar_BatchDtl_code "
            Sql = Sql & " from Mast_iBarCode with (nolock)"
            Sql = Sql & " where ibar_barcode_value = '" & Replace(Cell_Data, "'", "''") & "'"
            Con.Remove_DataTable("Mast_iBarCode")
            Con.Fill_DataSet(Sql, "Mast_iBarCode")

            ' Offline, the filled table is filtered again by the barcode value; online, the select
            ' has already restricted it.
            If ChkOffline() Then
                Dr_IBarCode = New DataView(Con.Con_DataSet.Tables("Mast_iBarCode"), "ibar_barcode_value = '" & Replace(Cell_Data, "'", "''") & "'", "", DataViewRowState.CurrentRows)
            Else
                Dr_IBarCode = New DataView(Con.Con_DataSet.Tables("Mast_iBarCode"), "", "", DataViewRowState.CurrentRows)
            End If

            If Dr_IBarCode.Count > 0 Then
                ClsVar.Var_Scanned_ItemCode = Val(Dr_IBarCode(0)("ibar_Item_Code"))
                ClsVar.Var_Scanned_Selling = Val(Dr_IBarCode(0)("ibar_Selling"))
                ClsVar.Var_Scanned_BatchSum = Val(Dr_IBarCode(0)("ibar_Batch_Code"))
                ClsVar.Var_Scanned_BatchDtl = Val(Dr_IBarCode(0)("ibar_BatchDtl_code"))
                Return ClsVar.Var_Scanned_ItemCode
            Else
                Return -1
            End If
        Catch Excep As Exception
            ' An exception yields -1 after the error message is shown.
            Check_iBarCode = -1
            ShowErrorMsg("ModTransaction", "Check_iBarCode", Excep)
        Finally
            ' The lookup table is removed on every path, including after an error.
            Con.Remove_DataTable("Mast_iBarCode")
            Dr_IBarCode.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Uses the same lookup pattern as Check_iBarCode but for EAN codes. Only the item code and
    ''' batch code are set in ClsVar; the selling value and batch detail fields keep their previous
    ''' values.
    ''' </summary>
    Public Function Check_Eancode(ByVal Cell_Data As String, ByVal ClsVar As Cls_Variable, Optional ByVal Def_Filt_and As String = "") As Long
        Dim Dr_Eancode As New DataView()

        Try
            'Get the item having EanCode
            Sql = "Select b.Item_Code, Item_BatchCode"
            Sql = Sql & " from mast_item_eancode b with (nolock)"
            Sql = Sql & " inner join (Select Item_Code as I_Item_Code, Item_Comp from mast_item) a on a.I_Item_Code = b.item_code"
            ' Def_Filt_and is placed straight after WHERE, so a non-empty value must be a complete
            ' predicate ending in "and", e.g. "Item_Comp = 2 and ". Item_Comp is available from
            ' the joined item subquery.
            Sql = Sql & " where " & Def_Filt_and & " Item_Eancode = '" & Replace(Cell_Data, "'", "''") & "'"
            Con.Remove_DataTable("Item_EanCode")
            Con.Fill_DataSet(Sql, "Item_EanCode")
            If ChkOffline() Then
                Dr_Eancode = New DataView(Con.Con_DataSet.Tables("Item_EanCode"), "Item_Eancode = '" & Replace(Cell_Data, "'", "''") & "'", "", DataViewRowState.CurrentRows)
            Else
                Dr_Eancode = New DataView(Con.Con_DataSet.Tables("Item_EanCode"), "", "", DataViewRowState.CurrentRows)
            End If

            If Dr_Eancode.Count > 0 Then
                ClsVar.Var_Scanned_ItemCode = Val(Dr_Eancode(0)("Item_Code"))
                ClsVar.Var_Scanned_BatchSum = Val(Dr_Eancode(0)("Item_BatchCode"))
                Return ClsVar.Var_Scanned_ItemCode
            Else
                Return -1
            End If
        Catch Excep As Exception
            Check_Eancode = -1
            ShowErrorMsg("ModTransaction", "Check_Eancode", Excep)
        Finally
            Con.Remove_DataTable("Item_EanCode")
            Dr_Eancode.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Decodes a fixed-width weighing-scale label whose layout comes from the Config_Var_Weight_
    ''' settings. It returns the item code, or -1 when the length or prefix does not match or an
    ''' exception occurs, with no message shown.
    ''' </summary>
    Public Function Check_WeighingScale_Weight(ByVal Cell_Data As String, ByVal ClsVar As Cls_Variable) As Long
        Try
            ' Both checks always run because And does not short-circuit; the length is compared
            ' after trimming.
            If (Cell_Data.Trim.Length = Config_Var_Weight_Total_Width) And Mid(Cell_Data, Config_Var_Weight_Prefix_Position, Config_Var_Weight_Prefix_Width) = Config_Var_Weight_Prefix Then 'It is a weighing scale barcode
                ClsVar.Var_Scanned_ItemCode = Mid(Cell_Data, Config_Var_Weight_ItemCode_Position, Config_Var_Weight_ItemCode_Width)
                ' A nonzero setting treats the extracted digits as an Item_Id and replaces them
                ' with the Item_Code found in Mast_Item.
                If Val(Config_Var_Weight_ItemId_as_Code) <> 0 Then
                    ClsVar.Var_Scanned_ItemCode = Con.GetValue("Select Item_Code from Mast_Item where Item_Id = '" & ClsVar.Var_Scanned_ItemCode & "'")
                End If
                If Val(Config_Var_Weight_Weight_Position) > 0 Then
                    If Val(Config_Var_Weight_Weight_Precision) <> 0 Then
                        ' The last Precision digits of the field become decimals. For example,
                        ' width 5, precision 3 and position 8 on "2100123012345" give "01" & "." &
                        ' "234", which is read as 1.234.
                        ClsVar.Var_Scanned_Weighing_Scale = Mid(Cell_Data, Config_Var_Weight_Weight_Position, Config_Var_Weight_Weight_Width - Config_Var_Weight_Weight_Precision) & "." & Mid(Cell_Data, Config_Var_Weight_Weight_Position + (Config_Var_Weight_Weight_Width - Config_Var_Weight_Weight_Precision), Config_Var_Weight_Weight_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale = Mid(Cell_Data, Config_Var_Weight_Weight_Position, Config_Var_Weight_Weight_Width)
                    End If
                    ClsVar.Var_Scanned_Weighing_Scale = Val(ClsVar.Var_Scanned_Weighing_Scale)
                End If
                If Val(Config_Var_Weight_Amount_Position) > 0 Then
                    If Val(Config_Var_Weight_Amount_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Weight_Amount_Position, Config_Var_Weight_Amount_Width - Config_Var_Weight_Amount_Precision) & "." & Mid(Cell_Data, Config_Var_Weight_Amount_Position + (Config_Var_Weight_Amount_Width - Config_Var_Weight_Amount_Precision), Config_Var_Weight_Amount_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Weight_Amount_Position, Config_Var_Weight_Amount_Width)
                    End If
                    ' A printed amount becomes a per-unit rate by dividing it by the weight just
                    ' read, e.g. 24.68 / 1.234 = 20, so this step relies on the weight field being
                    ' configured.
                    ClsVar.Var_Scanned_Weighing_Scale_Rate = Val(ClsVar.Var_Scanned_Weighing_Scale_Rate) / Val(ClsVar.Var_Scanned_Weighing_Scale)
                End If
                ' When a rate field is also configured, it overwrites the rate computed from the
                ' amount.
                If Val(Config_Var_Weight_Rate_Position) > 0 Then
                    If Val(Config_Var_Weight_Rate_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Weight_Rate_Position, Config_Var_Weight_Rate_Width - Config_Var_Weight_Rate_Precision) & "." & Mid(Cell_Data, Config_Var_Weight_Rate_Position + (Config_Var_Weight_Rate_Width - Config_Var_Weight_Rate_Precision), Config_Var_Weight_Rate_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Weight_Rate_Position, Config_Var_Weight_Rate_Width)
                    End If
                    ClsVar.Var_Scanned_Weighing_Scale_Rate = Val(ClsVar.Var_Scanned_Weighing_Scale_Rate)
                End If
                Return ClsVar.Var_Scanned_ItemCode
            Else
                Return -1
            End If
        Catch Excep As Exception
            Check_WeighingScale_Weight = -1
        End Try
    End Function

    ''' <summary>
    ''' Works like Check_WeighingScale_Weight but uses the Config_Var_Unit_ layout, reading a
    ''' quantity instead of a weight into Var_Scanned_Weighing_Scale.
    ''' </summary>
    Public Function Check_WeighingScale_Unit(ByVal Cell_Data As String, ByVal ClsVar As Cls_Variable) As Long
        Try
            If (Cell_Data.Trim.Length = Config_Var_Unit_Total_Width) And Mid(Cell_Data, Config_Var_Unit_Prefix_Position, Config_Var_Unit_Prefix_Width) = Config_Var_Unit_Prefix Then 'It is a weighing scale barcode
                ClsVar.Var_Scanned_ItemCode = Mid(Cell_Data, Config_Var_Unit_ItemCode_Position, Config_Var_Unit_ItemCode_Width)
                If Val(Config_Var_Unit_ItemId_as_Code) <> 0 Then
                    ClsVar.Var_Scanned_ItemCode = Con.GetValue("Select Item_Code from Mast_Item where Item_Id = '" & ClsVar.Var_Scanned_ItemCode & "'")
                End If
                If Val(Config_Var_Unit_Qty_Position) > 0 Then
                    If Val(Config_Var_Unit_Qty_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale = Mid(Cell_Data, Config_Var_Unit_Qty_Position, Config_Var_Unit_Qty_Width - Config_Var_Unit_Qty_Precision) & "." & Mid(Cell_Data, Config_Var_Unit_Qty_Position + (Config_Var_Unit_Qty_Width - Config_Var_Unit_Qty_Precision), Config_Var_Unit_Qty_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale = Mid(Cell_Data, Config_Var_Unit_Qty_Position, Config_Var_Unit_Qty_Width)
                    End If
                    ClsVar.Var_Scanned_Weighing_Scale = Val(ClsVar.Var_Scanned_Weighing_Scale)
                End If
                If Val(Config_Var_Unit_Amount_Position) > 0 Then
                    If Val(Config_Var_Unit_Amount_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Unit_Amount_Position, Config_Var_Unit_Amount_Width - Config_Var_Unit_Amount_Precision) & "." & Mid(Cell_Data, Config_Var_Unit_Amount_Position + (Config_Var_Unit_Amount_Width - Config_Var_Unit_Amount_Precision), Config_Var_Unit_Amount_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Unit_Amount_Position, Config_Var_Unit_Amount_Width)
                    End If
                    ' The amount divided by the scanned quantity gives the unit rate, e.g. 30 over
                    ' a quantity of 3 gives 10.
                    ClsVar.Var_Scanned_Weighing_Scale_Rate = Val(ClsVar.Var_Scanned_Weighing_Scale_Rate) / Val(ClsVar.Var_Scanned_Weighing_Scale)
                End If
                If Val(Config_Var_Unit_Rate_Position) > 0 Then
                    If Val(Config_Var_Unit_Rate_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Unit_Rate_Position, Config_Var_Unit_Rate_Width - Config_Var_Unit_Rate_Precision) & "." & Mid(Cell_Data, Config_Var_Unit_Rate_Position + (Config_Var_Unit_Rate_Width - Config_Var_Unit_Rate_Precision), Config_Var_Unit_Rate_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Unit_Rate_Position, Config_Var_Unit_Rate_Width)
                    End If
                    ClsVar.Var_Scanned_Weighing_Scale_Rate = Val(ClsVar.Var_Scanned_Weighing_Scale_Rate)
                End If
                Return ClsVar.Var_Scanned_ItemCode
            Else
                Return -1
            End If
        Catch Excep As Exception
            ' Any exception, such as a failed item lookup, returns -1 without a message.
            Check_WeighingScale_Unit = -1
        End Try
    End Function

End Module
