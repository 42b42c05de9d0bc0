' Checks grid quantities against item stock and handles small session, purchase and item-master
' updates for transaction screens. Check_Stock_Exist reads the item grid row by row. It builds
' inline SQL unions of quantities and compares them with Mast_Item.Item_Stock, adding what the
' ledger already holds for the transaction being edited. It returns a marked-up message naming the
' failing items, or an empty string when none fail. The other members run single statements or
' stored procedures through Con and report success as an empty string or an "Error=" /
' "SessionID=" text.
Imports System.Data.SqlClient
Imports System.Math
Imports Bp_Panel.Bp_dataGridView
Imports System.Convert


Partial Module ModTransaction

    ''' <summary>
    ''' Returns "" when every checked row passes, otherwise a message with SIZE/B/COLOR tags, and
    ''' colours the failing grid rows red. Batch_Sum_Qry is ByRef, so callers receive the OR-joined
    ''' item filter it builds. An empty ActionType is treated as a new entry with nothing billed
    ''' yet.
    ''' </summary>
    Public Function Check_Stock_Exist(Prop_From_Tran_Type As ClsTransaction.FromTransaction, ByVal Bp_Item As Bp_dataGridView _
                                           , ByVal ActionType As String, ByVal Prop_Voucher_Code As Integer _
                                           , ByVal Tran_No As Long, ByRef Batch_Sum_Qry As String _
                                           , Optional ByVal Split_Tran_No As Long = 0) As String
        '--------------------------------
        '   08.11.2010
        '   RETURN QTY FOR EDIT ROW
        '*** FROM DELIVERY NOTE TRANSACTION

        Dim Row As Integer
        ' An empty result is the success signal, so every failure path below must put text into
        ' the return value before leaving.
        Check_Stock_Exist = ""
        ' Each "_Comma" or FreeDelNote string is an OR-joined Item_Code filter. Each matching
        ' "Sql_" string is a UNION ALL of one literal select per grid row, so the two grow in
        ' step.
        Dim Batch_Code As String = String.Empty, Allow_Neg_Stock_Comma As String = String.Empty
        Dim Sql_Allow_Neg_Stock As String = String.Empty
        Dim Sql_Proc_Item As String = String.Empty
        Dim Sql_Sp As String = String.Empty
        Dim FreeDelNote As String = String.Empty

        Dim Dv As New DataView, DelNote_No As Long
        '*** Return Bill Qty
        '*** That is we would set the Stock Against BillQty during Return 
        '*** We should not Check the stock in 1.12 in Delivery Note
        Dim Return_Qty As Double = 0.0, Item_Type As Integer = 0
        Try
            ' The scan stops at the first row with Sno 0 or a blank Name. Any filled rows after
            ' such a row are never checked.
            For Row = 0 To Bp_Item.RowCount - 1
                If Val(Bp_Item.Item("Sno", Row).Value) = 0 Or Trim(Bp_Item.Item("Name", Row).Value) = String.Empty Then Exit For

                ' These are reset for each row so a skipped row's values cannot leak into the next
                ' one.
                DelNote_No = 0
                Return_Qty = 0.0
                ' These columns are optional. When a column is absent its value stays 0 and the
                ' row is checked as an ordinary item.
                If Bp_Item.Get_Column_Index("RefNo") >= 0 Then DelNote_No = Val(Bp_Item.Item("RefNo", Row).Value)
                If Bp_Item.Get_Column_Index("Return_Qty") >= 0 Then Return_Qty = Val(Bp_Item.Item("Return_Qty", Row).Value)
                If Bp_Item.Get_Column_Index("Item_Type") >= 0 Then Item_Type = Val(Bp_Item.Item("Item_Type", Row).Value)

                '*** For Edit Return Transaction
                '*** We should not Check the stock in 1.12 in Delivery Note
                If Return_Qty <> 0 Then GoTo Next_Row

                '********************************
                '*** Note : 11.01.2006
                '*** Remember if No DelNote No Then it would treated as Bill Qty
                '*** If Tran_Delivry_Dtl If No record then the BillNo would treated 

                If Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromDeliveryNote And Val(DelNote_No) <> 0 Then GoTo Next_Row


                ' Rows with Item_Type 9 go to the parent/child weight check further down. All
                ' other rows go to the direct stock check.
                If Item_Type = 9 Then
                    '*** If Free Delivery Then Don't Show Available Qty
                    If FreeDelNote <> String.Empty Then
                        ' Separators are added only before the second and later entries, so the
                        ' first entry never starts with " or " or " union all ".
                        FreeDelNote += " or "
                        Sql_Proc_Item += " union all "
                    End If

                    FreeDelNote += "Item_Code = " & Val(Bp_Item.Item("Code", Row).Value)
                    ' The grid row index travels as Sno so result rows can be mapped back to the
                    ' grid. For example, code 101, quantity 2, name O'Neil on row 0 gives "Select
                    ' 101 as Proc_Item_Code, 2 as Proc_Qty, 'O''Neil' as ProductName, 0 as Sno".
                    Sql_Proc_Item += "Select " & Val(Bp_Item.Item("Code", Row).Value) & " as Proc_Item_Code, " & Val(GetQty_wtih_Free(Bp_Item, Row)) & " as Proc_Qty, '" & Trim(Bp_Item.Item("Name", Row).Value).Replace("'", "''") & "' as ProductName, " & Row & " as Sno"
                Else
                    Batch_Code += "<<" & Val(Bp_Item.Item("BatchSumId", Row).Value) & ">>"

                    ' Every non-type-9 row adds its item to the caller's filter, whether or not
                    ' the item allows negative stock.
                    If Batch_Sum_Qry <> String.Empty Then Batch_Sum_Qry += " or "
                    Batch_Sum_Qry += "Item_Code = " & Val(Bp_Item.Item("Code", Row).Value)

                    ' Only items whose Allow_Neg_Stock is 0 are compared with stock.
                    If Val(Bp_Item.Item("Allow_Neg_Stock", Row).Value) = 0 Then
                        If Allow_Neg_Stock_Comma <> String.Empty Then
                            Allow_Neg_Stock_Comma += " or "
                            Sql_Allow_Neg_Stock += " union all "
                        End If

                        Allow_Neg_Stock_Comma += "Item_Code = " & Val(Bp_Item.Item("Code", Row).Value)
                        Sql_Allow_Neg_Stock += "Select " & Val(Bp_Item.Item("Code", Row).Value) & " as ItemCode, " & Val(GetQty_wtih_Free(Bp_Item, Row)) & " as Qty, '" & Trim(Bp_Item.Item("Name", Row).Value).Replace("'", "''") & "' as ProductName, " & Row & " as Sno"
                    End If
                End If

Next_Row:
                ' This runs for skipped rows as well. While nothing has been added, it sets the
                ' filter to "1=-1", which matches no row, so the caller always gets a valid
                ' condition.
                If Batch_Sum_Qry = "" Then Batch_Sum_Qry = "1=-1"
            Next


            If Sql_Allow_Neg_Stock <> "" Then
                ' Grouping merges repeated items. If item 101 sits on rows 0 and 3 with quantities
                ' 2 and 5, the result is one row with qty 7 and sno 0, the first grid row.
                Sql_Allow_Neg_Stock = "Select ItemCode, sum(qty) as qty, ProductName, MIN(sno) sno from (" & Sql_Allow_Neg_Stock
                Sql_Allow_Neg_Stock += ") prodgrp group by ItemCode, ProductName"

            End If

            ' The stock queries run only when ChkOffline() returns False. Offline, both checks are
            ' skipped and the result stays "".
            If ChkOffline() = False Then

                If Allow_Neg_Stock_Comma <> "" Then

                    Sql = "Select Sno, ProductName, ItemCode, Qty + isnull(BilledQty,0) as Qty, Item_Stock from (" & Sql_Allow_Neg_Stock & ") prod"
                    Sql += " inner join ("
                    Sql += " Select Item_Code, Item_Stock"
                    Sql += " from Mast_Item with (nolock)"
                    Sql += " where (" & Allow_Neg_Stock_Comma & ")"
                    Sql += " ) batch on Item_Code = ItemCode"

                    ' With an empty ActionType, the dummy join on code -1 never matches, so
                    ' BilledQty is null and counts as 0. Otherwise the ledger total for this
                    ' Tran_No and voucher type is added to the grid quantity.
                    If ActionType.ToUpper = "" Then
                        Sql += " left outer join ("
                        Sql += " Select -1 as BatchDtl_Batch_Code, 0 as BilledQty "
                        Sql += " ) edit on BatchDtl_Batch_Code = ItemCode"
                    Else
                        Sql += " left outer join ("
                        Sql += " Select StkLed_Item_Code, Sum(StkLed_Qty) as BilledQty "
                        Sql += " from Tran_Stock_Ledger with (nolock)"
                        Sql += " where StkLed_Tran_No = " & Val(Tran_No) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)
                        Sql += " group by StkLed_Item_Code"
                        Sql += " ) edit on StkLed_Item_Code = Item_Code"
                    End If

                    ' Only positive demand above stock is reported. For example, Qty 7 with
                    ' BilledQty -5 compares 2 against Item_Stock 3 and passes.
                    Sql += " where Item_Stock < (Qty + isnull(BilledQty,0)) and (Qty + isnull(BilledQty,0)) > 0"
                    ' The old table is dropped before refilling so the view below sees only this
                    ' run's rows.
                    Con.Remove_DataTable("Stock_Update_Batch_Summary", False)
                    Con.Fill_DataSet(Sql, "Stock_Update_Batch_Summary", False)
                    Dv = New DataView(Con.Con_DataSet.Tables("Stock_Update_Batch_Summary"), "", "", DataViewRowState.CurrentRows)
                    If Dv.Count > 0 Then
                        Check_Stock_Exist = "<SIZE=10>Stock not available for the following list"
                        Check_Stock_Exist += ", <B>Total Count is <COLOR=Red>" & Dv.Count & "</B></COLOR>"
                        Check_Stock_Exist += vbLf & vbLf
                        ' At most six items are listed by name. Row index 6 adds "...". Later rows
                        ' are only coloured.
                        For Row = 0 To Dv.Count - 1
                            ' Sno holds the grid row index taken from the union, so this colours
                            ' the grid row that produced the shortfall.
                            Bp_Item.Rows(Dv(Row)("Sno").ToString).DefaultCellStyle.ForeColor = Color.Red
                            If Check_Stock_Exist <> "" Then Check_Stock_Exist += vbLf
                            If Row < 6 Then
                                Check_Stock_Exist += Dv(Row)("ProductName").ToString & " : Qty <B>" & Dv(Row)("Qty").ToString & "</B>" & "   Stock <B>" & Dv(Row)("Item_Stock").ToString & "</B>"
                            ElseIf Row = 6 Then
                                Check_Stock_Exist += "<B>...</B>"
                            End If

                        Next
                        Check_Stock_Exist += "</SIZE>"

                        ' Focus moves to the UD_Id cell of the first reported row.
                        If Check_Stock_Exist <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", CInt(Dv(0)("Sno")))

                        ' Leaving here means the type-9 check below is not run while direct-stock
                        ' failures exist.
                        Exit Function
                    End If
                End If
            End If

            ' This table is cleared even when there are no type-9 rows, so results from an earlier
            ' call do not remain.
            Con.Remove_DataTable("Stock_Update_Parent_Child_Batch_Detail", False)

            If Sql_Proc_Item <> "" Then

                ' For each type-9 item mapped to an Item_Type 5 bulk parent, this computes
                ' Parent_Qty as child weight divided by parent weight, with a null parent weight
                ' taken as 1. The result is stored under this table name; this function does not
                ' read it back.
                Sql_Sp = "Select Child_Item_Code, isnull(Parent_Item_Code, 0) as Parent_Item_Code, (Child_Item_Weight / cast(isnull(Parent_Item_Weight, 1) as money)) as Parent_Qty from (" & Sql_Proc_Item & ") BillProc"
                Sql_Sp += " inner join ("
                Sql_Sp += " Select Item_Code as Child_Item_Code, Item_Weight as Child_Item_Weight, Item_Bulk_Code as Child_Item_Bulk_Code"
                Sql_Sp += " from Mast_Item with (nolock)"
                Sql_Sp += " where (" & FreeDelNote & ")"
                Sql_Sp += " ) CI on Child_Item_Code = Proc_Item_Code"
                Sql_Sp += " left outer join ("
                Sql_Sp += " Select Item_Code as Parent_Item_Code, Item_Name, Item_Allow_Neg, Item_Weight as Parent_Item_Weight"
                Sql_Sp += " from Mast_Item with (nolock)"
                Sql_Sp += " where Item_Type = 5"
                Sql_Sp += " ) PI on Parent_Item_Code = isnull(Child_Item_Bulk_Code, 0)"
                Sql_Sp += " where isnull(Parent_Item_Code, 0) <> 0"

                Con.Remove_DataTable("Stock_Update_Parent_Child_Batch_Detail", False)
                Con.Fill_DataSet(Sql_Sp, "Stock_Update_Parent_Child_Batch_Detail", False)

                ' This rewrites the union into parent units grouped by parent. For example, 4
                ' units of a child weighing 250 with a parent weighing 1000 give 4*250/1000 = 1.
                ' Unmapped children keep their own code, with Parent_Item_Code 0 and
                ' Item_Allow_Neg 1. Unlike the query above, this parent join does not filter on
                ' Item_Type.
                Sql_Proc_Item = "Select isnull(Parent_Item_Code, Child_Item_Code) as Proc_Item_Code, isnull(Parent_Item_Code, 0) as Parent_Item_Code, isnull(Item_Allow_Neg, 1) as Item_Allow_Neg, sum((Proc_qty * Child_Item_Weight) / cast(isnull(Parent_Item_Weight, 1) as money)) as Qty, isnull(Item_Name, ProductName) as ProductName, MIN(sno) sno from (" & Sql_Proc_Item & ") BillProc"
                Sql_Proc_Item += " inner join ("
                Sql_Proc_Item += " Select Item_Code as Child_Item_Code, Item_Weight as Child_Item_Weight, Item_Bulk_Code as Child_Item_Bulk_Code"
                Sql_Proc_Item += " from Mast_Item with (nolock)"
                Sql_Proc_Item += " where (" & FreeDelNote & ")"
                Sql_Proc_Item += " ) CI on Child_Item_Code = Proc_Item_Code"
                Sql_Proc_Item += " left outer join ("
                Sql_Proc_Item += " Select Item_Code as Parent_Item_Code, Item_Name, Item_Allow_Neg, Item_Weight as Parent_Item_Weight"
                Sql_Proc_Item += " from Mast_Item with (nolock)"
                Sql_Proc_Item += " ) PI on Parent_Item_Code = isnull(Child_Item_Bulk_Code, 0)"
                Sql_Proc_Item += " group by isnull(Parent_Item_Code, Child_Item_Code), isnull(Parent_Item_Code, 0), isnull(Item_Name, ProductName), isnull(Item_Allow_Neg, 1)"

            End If

            If ChkOffline() = False Then

                If FreeDelNote <> "" Then

                    Sql = "Select Sno, ProductName, Proc_Item_Code, Parent_Item_Code, Item_Allow_Neg, Qty + isnull(BilledQty,0) as Qty, Item_Stock from (" & Sql_Proc_Item & ") prod"
                    Sql += " inner join ("
                    Sql += " Select Item_Code, Item_Stock"
                    Sql += " from Mast_Item with (nolock)"
                    ' The stock join takes both the listed children and their bulk parents, since
                    ' a grouped code can be either one.
                    Sql += " where (" & FreeDelNote & ") or Item_Code in (Select Item_Bulk_Code from Mast_Item with (nolock) where (" & FreeDelNote & "))"
                    Sql += " ) batch on Item_Code = Proc_Item_Code"

                    If ActionType.ToUpper = "" Then
                        Sql += " left outer join ("
                        Sql += " Select -1 as BatchDtl_Item_Code, 0 as BilledQty "
                        Sql += " ) edit on BatchDtl_Item_Code = Proc_Item_Code"
                    Else
                        ' In edit mode, ledger quantities are mapped to items through
                        ' Mast_Item_Batch_Dtl before summing, so they match the grouped item
                        ' codes.
                        Sql += " left outer join ("
                        Sql += " Select BatchDtl_Item_Code, Sum(StkLed_Qty) as BilledQty "
                        Sql += " from Tran_Stock_Ledger with (nolock)"
                        Sql += " inner join (Select BatchDtl_Code, BatchDtl_Item_Code from Mast_Item_Batch_Dtl with (nolock)) BatchDtl on BatchDtl_Code = StkLed_BatchDtl_Code"
                        Sql += " where StkLed_Tran_No = " & Val(Tran_No) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)
                        Sql += " group by BatchDtl_Item_Code"
                        Sql += " ) edit on BatchDtl_Item_Code = Proc_Item_Code"
                    End If

                    ' Rows are returned for two reasons: a shortfall on an item that disallows
                    ' negative stock, or no parent mapping at all regardless of stock.
                    Sql += " where (Item_Allow_Neg = 0 and Item_Stock < (Qty + isnull(BilledQty,0)) and (Qty + isnull(BilledQty,0)) > 0) or Parent_Item_Code = 0"
                    Con.Remove_DataTable("Stock_Update_Batch_Summary", False)
                    Con.Fill_DataSet(Sql, "Stock_Update_Batch_Summary", False)
                    ' Unmapped items are reported first. If any exist, the shortfall report below
                    ' is not produced.
                    Dv = New DataView(Con.Con_DataSet.Tables("Stock_Update_Batch_Summary"), "Parent_Item_Code = 0", "", DataViewRowState.CurrentRows)
                    If Dv.Count > 0 Then
                        Check_Stock_Exist = "<SIZE=10>Parent Item not mapped for the following list"
                        Check_Stock_Exist += ", <B>Total Count is <COLOR=Red>" & Dv.Count & "</B></COLOR>"
                        Check_Stock_Exist += vbLf & vbLf
                        For Row = 0 To Dv.Count - 1
                            Bp_Item.Rows(Dv(Row)("Sno").ToString).DefaultCellStyle.ForeColor = Color.Red
                            If Check_Stock_Exist <> "" Then Check_Stock_Exist += vbLf
                            If Row < 6 Then
                                Check_Stock_Exist += Dv(Row)("ProductName").ToString
                            ElseIf Row = 6 Then
                                Check_Stock_Exist += "<B>...</B>"
                            End If
                        Next
                        Check_Stock_Exist += "</SIZE>"

                        If Check_Stock_Exist <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", CInt(Dv(0)("Sno")))

                        Exit Function
                    End If

                    ' The remaining rows with a parent are stock shortfalls and are reported the
                    ' same way as the direct check.
                    Dv = New DataView(Con.Con_DataSet.Tables("Stock_Update_Batch_Summary"), "Parent_Item_Code <> 0", "", DataViewRowState.CurrentRows)
                    If Dv.Count > 0 Then
                        Check_Stock_Exist = "<SIZE=10>Stock not available for the following list"
                        Check_Stock_Exist += ", <B>Total Count is <COLOR=Red>" & Dv.Count & "</B></COLOR>"
                        Check_Stock_Exist += vbLf & vbLf
                        For Row = 0 To Dv.Count - 1
                            Bp_Item.Rows(Dv(Row)("Sno").ToString).DefaultCellStyle.ForeColor = Color.Red
                            If Check_Stock_Exist <> "" Then Check_Stock_Exist += vbLf
                            If Row < 6 Then
                                Check_Stock_Exist += Dv(Row)("ProductName").ToString & " : Qty <B>" & Dv(Row)("Qty").ToString & "</B>" & "   Stock <B>" & Dv(Row)("Item_Stock").ToString & "</B>"
                            ElseIf Row = 6 Then
                                Check_Stock_Exist += "<B>...</B>"
                            End If

                            ' Each short item is also appended to the caller's filter as a
                            ' BatchDtl_Item_Code condition. The "1=-1" guard only applies if the
                            ' grid loop never ran.
                            If Batch_Sum_Qry = "" Then Batch_Sum_Qry = "1=-1"
                            If Batch_Sum_Qry <> String.Empty Then Batch_Sum_Qry += " or "
                            Batch_Sum_Qry += "BatchDtl_Item_Code = " & Val(Dv(Row)("Proc_Item_Code") & "")

                        Next
                        Check_Stock_Exist += "</SIZE>"

                        If Check_Stock_Exist <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", CInt(Dv(0)("Sno")))

                        Exit Function
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception becomes a non-empty message, so the caller treats it like a failed
            ' check.
            Check_Stock_Exist = "Title : Check_Stock_Exist" & vbLf & "Error : " & ex.Message
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Fills Delivery_Bills_Cust from sp_DeliveryOrder_status for the given customer, after
    ''' dropping any earlier table of that name.
    ''' </summary>
    Public Sub CreateDelvieryTable(ByVal Code As Long, ByVal Name As String)


        Sql = "sp_DeliveryOrder_status"
        Con.Remove_DataTable("Delivery_Bills_Cust", False)
        Con.Fill_DataSet_Sp(Sql, "Delivery_Bills_Cust", "@Cust_Code,@Cust_Name", "int,Varchar", Code & "," & Name, False)

    End Sub
    ''' <summary>
    ''' Same as the delivery version, but uses sp_TakeAwayOrder_status and fills
    ''' TakeAway_Bills_Cust.
    ''' </summary>
    Public Sub CreateTakeAwayTable(ByVal Code As Long, ByVal Name As String)


        Sql = "sp_TakeAwayOrder_status"
        Con.Remove_DataTable("TakeAway_Bills_Cust", False)
        Con.Fill_DataSet_Sp(Sql, "TakeAway_Bills_Cust", "@Cust_Code,@Cust_Name", "int,Varchar", Code & "," & Name, False)

    End Sub
    ''' <summary>
    ''' Returns " where " for a blank or whitespace-only filter; otherwise it appends " and ". For
    ''' example, "x=1" becomes "x=1 and ", ready for the next condition.
    ''' </summary>
    Private Function ConditionString(ByVal FilterCond As String) As String

        If FilterCond.Trim = String.Empty Then
            FilterCond = " where "
        Else
            FilterCond += " and "
        End If

        Return FilterCond

    End Function
    ''' <summary>
    ''' Reuses the session row found by Check_Session_Exist or inserts a new one. It returns
    ''' "SessionID=&lt;code&gt;", or "Error=&lt;message&gt;" on failure.
    ''' </summary>
    Public Function Create_Session(ByVal Sess_Date As Date, ByVal Sess_Ctr_Code As String _
                            , ByVal Sess_Uer_ID As String) As String

        Dim Sess_Code As Long
        Dim Dv As New DataView
        Try
            Dv = Check_Session_Exist()

            ' A new row is inserted only when no existing session is found. Otherwise the first
            ' found row's code is returned unchanged.
            If Dv.Count = 0 Then
                Con.Open()
                Con.BeginTransaction()

                ' The session code comes from Get_RefNum and is passed back through Set_RefNum.
                ' Both calls and the insert happen between BeginTransaction and CommitTransaction.
                Sess_Code = Get_RefNum("Session Transaction", True)
                Dim Sess_Sqlstr = "Insert into Tran_Session_Head "
                Sess_Sqlstr += "(Sess_Code, Sess_Date, Sess_Ctr_Code, Sess_User_Id"
                Sess_Sqlstr += ", Sess_Start_Time, Sess_Handover_Time, Sess_Closing_Time"
                Sess_Sqlstr += ", Sess_Status, Sess_Dif_Amount, Sess_Dif_Tender, Ts)"
                Sess_Sqlstr += " values "
                Sess_Sqlstr += "( " & Sess_Code
                ' The date is written with VB's default Date-to-string conversion inside quotes.
                Sess_Sqlstr += ", '" & Sess_Date & "'"
                Sess_Sqlstr += ", '" & Replace(Sess_Ctr_Code, "'", "''") & "'"
                Sess_Sqlstr += ", '" & Replace(Sess_Uer_ID, "'", "''") & "'"
                Sess_Sqlstr += ", getdate()"
                ' Handover and closing times start at 01/01/1900, and status and both difference
                ' columns start at 0.
                Sess_Sqlstr += ", '01/01/1900'"
                Sess_Sqlstr += ", '01/01/1900'"
                Sess_Sqlstr += ", " & 0
                Sess_Sqlstr += ", " & 0
                Sess_Sqlstr += ", " & 0
                Sess_Sqlstr += ", getdate()"
                Sess_Sqlstr += ")"

                Con.Execute(Sess_Sqlstr)

                Set_RefNum("Session Transaction", Sess_Code)

                Con.CommitTransaction()
            Else
                Sess_Code = Val(Dv.Item(0).Item("Sess_Code") & "")
            End If

            Create_Session = "SessionID=" & Sess_Code
        Catch ex As Exception
            ' RollBack is called for every exception, including ones raised by Check_Session_Exist
            ' before any transaction was begun.
            Con.RollBack()
            Create_Session = "Error=" & ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Returns only the insert prefix with its seven columns. The caller must append a values or
    ''' select clause in the same column order.
    ''' </summary>
    Public Function Get_SqlSessionDtl() As String
        Dim strSql As String = "Insert into Tran_Session_Dtl"
        strSql += "(Sess_Code, Sess_Tender_Type, Sess_Tender_Code"
        strSql += ", Sess_Amount, Sess_Collection_Amount, Sess_Dif_Amount"
        strSql += ", Ts"
        strSql += ")"
        Get_SqlSessionDtl = strSql
    End Function
    ''' <summary>
    ''' Returns only the insert prefix for the ten denomination columns, ending with Ts. Values must
    ''' follow in this order.
    ''' </summary>
    Public Function Get_SqlSessionDenomDtl() As String
        Dim strSql As String = "Insert into Tran_Sess_Denom_Dtl"
        strSql += "(SesDen_Sess_Code, SesDen_Comp_Code, SesDen_Tender_Type"
        strSql += ", SesDen_Tender_Code, SesDen_Sno, SesDen_Denom, SesDen_Count"
        strSql += ", SesDen_Amount, SesDen_Ref, Ts"
        strSql += ")"
        Get_SqlSessionDenomDtl = strSql
    End Function
    ''' <summary>
    ''' Sets PurOrd_Status to 1 for a non-zero order number and does nothing for 0. It returns "" on
    ''' success or the exception message.
    ''' </summary>
    Public Function Update_Purchase_Order_Status(ByVal PurOrd_No As Long) As String

        Dim SqlStr As String
        Try
            If Val(PurOrd_No) <> 0 Then
                SqlStr = "Update Tran_PurcOrd_Head set PurOrd_Status = 1 where PurOrd_No = " & Val(PurOrd_No)
                Con.Execute(SqlStr)
            End If
            Update_Purchase_Order_Status = String.Empty
        Catch ex As Exception
            Update_Purchase_Order_Status = ex.Message
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Sets PurRn_Status to 2 for every receipt note number in a comma-separated list. It returns
    ''' "" on success or the exception message.
    ''' </summary>
    Public Function Update_Receipt_Note_Status(ByVal Rn_No As String) As String

        Dim SqlStr As String
        Try
            ' Val reads only the leading digits of the whole string, after any leading quotes.
            ' "15,'12'" passes this test, but a list that starts with 0 is skipped entirely.
            If Val(Trim(Rn_No).Trim("'"c)) <> 0 Then
                ' Each part is stripped of spaces and single quotes and kept only if it parses as
                ' a Long. For example, "'15', '12'" becomes "15,12", and non-numeric parts are
                ' dropped.
                Dim Rn_List As New System.Collections.Generic.List(Of String)
                For Each Rn_Part As String In Rn_No.Split(","c)
                    Dim Rn_Value As Long
                    If Long.TryParse(Rn_Part.Trim.Trim("'"c).Trim, Rn_Value) Then Rn_List.Add(Rn_Value.ToString)
                Next
                ' If no part parses, no statement is run and the result is still "".
                If Rn_List.Count > 0 Then
                    SqlStr = "Update Tran_PurcRn_Head set PurRn_Status = 2 where PurRn_No in (" & String.Join(",", Rn_List) & ")"
                    Con.Execute(SqlStr)
                End If
            End If
            Update_Receipt_Note_Status = String.Empty
        Catch ex As Exception
            Update_Receipt_Note_Status = ex.Message
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Writes a new HSN code and refreshes Ts only when the stored code differs. Re-saving the same
    ''' code leaves the row untouched.
    ''' </summary>
    Public Function Update_Item_HsnCode(ByVal Item_Code As Long, ByVal HSN_Code As String) As String

        Dim SqlStr As String

        Try
            SqlStr = "Update Mast_Item set "
            SqlStr += " Item_Gst_HSN = '" & Trim(HSN_Code).Replace("'", "''") & "'"
            SqlStr += ", Ts = getdate()"
            SqlStr += " where Item_Code = " & Val(Item_Code)
            SqlStr += " and Item_Gst_HSN <> '" & Trim(HSN_Code).Replace("'", "''") & "'"
            Con.Execute(SqlStr)

            Update_Item_HsnCode = String.Empty
        Catch ex As Exception
            Update_Item_HsnCode = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Adds an EAN mapping only if no row with that EAN already has a non-zero Item_Code. A
    ''' repeated EAN therefore keeps its first item and is skipped without error.
    ''' </summary>
    Public Function Insert_Item_Eancode(ByVal Item_Code As Long, ByVal Ean_Code As String _
                                        , ByVal Batch_Code As Long) As String

        Dim Max_Code As String, SqlStr As String

        Try
            SqlStr = "Select max(Item_Code) from Mast_Item_Eancode where Item_EanCode = '" & Trim(Ean_Code).Replace("'", "''") & "'"
            ' Appending "" turns a null max into an empty string, which Val then reads as 0.
            Max_Code = Con.GetValue(SqlStr) & ""

            If Val(Max_Code & "") = 0 Then
                SqlStr = "Insert into Mast_Item_Eancode (Item_Code, Item_EanCode, Item_BatchCode, Ts)"
                SqlStr += " values "
                SqlStr += "(" & Val(Item_Code)
                SqlStr += ", '" & Trim(Ean_Code).Replace("'", "''") & "'"
                SqlStr += ", " & Val(Batch_Code)
                SqlStr += ", getdate()"
                SqlStr += ")"
                Con.Execute(SqlStr)
            End If

            Insert_Item_Eancode = String.Empty
        Catch ex As Exception
            Insert_Item_Eancode = ex.Message
        End Try

    End Function

End Module
