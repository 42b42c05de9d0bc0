#Region " Imports "

Imports System.Data.SqlClient
Imports System.Math

#End Region

Partial Module ModTransaction

#Region " Insert Audit Tran Dtl [GRN_Items] "

    ''' <summary>
    ''' Writes one row to the Elvilin_Audit Aud_Tran_Dtl table for each item line, then returns an
    ''' empty string, or the exception message if anything fails. Lines come from the Bp_Item grid
    ''' when _Aud_Old_Details is empty. Otherwise they come from that string, whose segments are
    ''' split on "&lt;&lt;AUDROW&gt;&gt;" and whose fields are "Name&lt;&lt;AUD=&gt;&gt;value" pairs
    ''' joined by "&lt;&lt;AUDCOL&gt;&gt;". Each line's action name comes from _Aud_Operation or,
    ''' when that is blank, from ActionType and the line's saved details. In grid mode an EDIT line
    ''' is compared with its Old_Details cell and skipped if nothing changed, and each written row
    ''' is its own literal INSERT run through Con.
    ''' </summary>
    Public Function Insert_Audit_Tran_Dtl(ByVal _Aud_No As Long, ByVal _Aud_Tran_No As Long _
                                        , ByVal _Aud_Operation As String, ByVal _Aud_Old_Details As String _
                                        , ByVal Bp_Item As Bp_dataGridView, ByVal ActionType As String) As Object
        Dim qry As String = ""
        ' Aud_old_col_values is filled only in string mode, where it holds one segment per item
        ' line; grid mode never reads it.
        Dim Aud_error_id As String = "", Aud_old_col_values As Array

        Try
            With Bp_Item
                ' In grid mode the loop runs over indexes 0 to RowCount - 1. An empty grid gives
                ' U_loop = -1, so the body never runs and the function returns an empty string
                ' without writing anything.
                Dim R As Integer = 0, U_loop As Integer = .RowCount - 1
                ' In string mode the grid's row count no longer sets the loop bounds. An empty
                ' segment, such as the one after a trailing "<<AUDROW>>", still gives a row, and
                ' every value in it is zero.
                If _Aud_Old_Details <> "" Then
                    ' For example
                    ' "Code<<AUD=>>5<<AUDCOL>>Qty<<AUD=>>2<<AUDROW>>Code<<AUD=>>6<<AUDCOL>>Qty<<AUD=>>1"
                    ' splits into two segments, so U_loop becomes 1 and two rows are audited: the
                    ' first with Code 5 and Qty 2, the second with Code 6 and Qty 1.
                    Aud_old_col_values = Split(_Aud_Old_Details, "<<AUDROW>>")
                    R = 0
                    U_loop = Aud_old_col_values.Length - 1
                End If

                For I As Integer = R To U_loop
                    '------------------------------------- ACTION ------------------
                    Dim Col_arry As Array, old_det_tp As Object
                    ' In grid mode Col_arry holds the pairs saved in the row's Old_Details cell,
                    ' which are the values before this edit; in string mode it holds the segment's
                    ' current values. In string mode old_det_tp is the whole _Aud_Old_Details,
                    ' which is never blank there, so with a blank operation and a non-blank
                    ' ActionType every string-mode line is named EDIT.
                    If _Aud_Old_Details = "" Then
                        ' The first row with a blank Name ends the whole loop, so filled rows
                        ' after a blank one are never audited.
                        If Trim(Bp_Item.Item("Name", I).Value) = "" Then Exit For
                        Col_arry = Split(Bp_Item.Item("Old_Details", I).Value, "<<AUDCOL>>")
                        ' old_det_tp decides ADD versus EDIT below, and when it is blank the line
                        ' stays out of the unchanged-line filter and is always written.
                        old_det_tp = Trim(Bp_Item.Item("Old_Details", I).Value)
                    Else
                        Col_arry = Split(Aud_old_col_values(I), "<<AUDCOL>>")
                        old_det_tp = _Aud_Old_Details
                    End If

                    Dim Aud_No As Long = _Aud_No _
                        , Aud_Trn_No As Long = _Aud_Tran_No, Aud_date As Date = GetSqlDate _
                        , ActionName As String
                    '------------------------------------- COLUMN ------------------
                    Dim Aud_Item_Code As Long _
                        , Aud_Qty As Double _
                        , Aud_Return_Qty As Double _
                        , Aud_Free_Qty As Double _
                        , Aud_Cost As Double _
                        , Aud_Selling As Double _
                        , Aud_MRP As Double _
                        , Aud_Basic_Amt As Double _
                        , Aud_Net_Amt As Double _
                        , Aud_Item_Disc_Perc_1 As Double _
                        , Aud_Item_Disc_Amt_1 As Double _
                        , Aud_Item_Disc_Perc_2 As Double _
                        , Aud_Item_Disc_Amt_2 As Double _
                        , Aud_Tax_Perc As Double _
                        , Aud_Tax_Amt As Double _
                        , Aud_Cash_Discount_Amt_1 As Double _
                        , Aud_Cash_Discount_Amt_2 As Double _
                        , Aud_Exchange_Disc_Amt As Double _
                        , Aud_Freight_Amt As Double _
                        , Aud_Packing_Amt As Double
                    If _Aud_Old_Details = "" Then
                        ' Code and Qty are read without a column check, so the grid must have
                        ' both. Every other column is optional, and a missing one leaves its value
                        ' at 0.
                        Aud_Item_Code = Val(Bp_Item.Item("Code", I).Value)
                        Aud_Qty = Val(Bp_Item.Item("Qty", I).Value)
                        If Bp_Item.Get_Column_Index("Return_Qty") >= 0 Then Aud_Return_Qty = Val(Bp_Item.Item("Return_Qty", I).Value)
                        If Bp_Item.Get_Column_Index("FreeQty") >= 0 Then Aud_Free_Qty = Val(Bp_Item.Item("FreeQty", I).Value)
                        If Bp_Item.Get_Column_Index("Rate") >= 0 Then Aud_Cost = Val(Bp_Item.Item("Rate", I).Value)
                        If Bp_Item.Get_Column_Index("Selling") >= 0 Then Aud_Selling = Val(Bp_Item.Item("Selling", I).Value)
                        If Bp_Item.Get_Column_Index("Mrp") >= 0 Then Aud_MRP = Val(Bp_Item.Item("Mrp", I).Value)
                        If Bp_Item.Get_Column_Index("Amount") >= 0 Then Aud_Basic_Amt = Val(Bp_Item.Item("Amount", I).Value)
                        If Bp_Item.Get_Column_Index("Net_Amt") >= 0 Then Aud_Net_Amt = Val(Bp_Item.Item("Net_Amt", I).Value)
                        If Bp_Item.Get_Column_Index("Item_Discount_Perc_1") >= 0 Then Aud_Item_Disc_Perc_1 = Val(Bp_Item.Item("Item_Discount_Perc_1", I).Value)
                        If Bp_Item.Get_Column_Index("Item_Discount_Amt_1") >= 0 Then Aud_Item_Disc_Amt_1 = Val(Bp_Item.Item("Item_Discount_Amt_1", I).Value)
                        If Bp_Item.Get_Column_Index("Item_Discount_Perc_2") >= 0 Then Aud_Item_Disc_Perc_2 = Val(Bp_Item.Item("Item_Discount_Perc_2", I).Value)
                        If Bp_Item.Get_Column_Index("Item_Discount_Amt_2") >= 0 Then Aud_Item_Disc_Amt_2 = Val(Bp_Item.Item("Item_Discount_Amt_2", I).Value)
                        If Bp_Item.Get_Column_Index("Tax_Perc") >= 0 Then Aud_Tax_Perc = Val(Bp_Item.Item("Tax_Perc", I).Value)
                        If Bp_Item.Get_Column_Index("Tax_Amt") >= 0 Then Aud_Tax_Amt = Val(Bp_Item.Item("Tax_Amt", I).Value)
                        If Bp_Item.Get_Column_Index("Cash_Discount_Amt_1") >= 0 Then Aud_Cash_Discount_Amt_1 = Val(Bp_Item.Item("Cash_Discount_Amt_1", I).Value)
                        If Bp_Item.Get_Column_Index("Cash_Discount_Amt_2") >= 0 Then Aud_Cash_Discount_Amt_2 = Val(Bp_Item.Item("Cash_Discount_Amt_2", I).Value)
                        If Bp_Item.Get_Column_Index("Exchange_Disc_Amt") >= 0 Then Aud_Exchange_Disc_Amt = Val(Bp_Item.Item("Exchange_Disc_Amt", I).Value)
                        If Bp_Item.Get_Column_Index("Freight") >= 0 Then Aud_Freight_Amt = Val(Bp_Item.Item("Freight", I).Value)
                        If Bp_Item.Get_Column_Index("Packing_Amt") >= 0 Then Aud_Packing_Amt = Val(Bp_Item.Item("Packing_Amt", I).Value)
                    Else
                        ' Pair names must equal the grid column names used in grid mode. Unknown
                        ' names are ignored, but a known name without "<<AUD=>>" fails at
                        ' col_values(1).
                        For C As Integer = 0 To Col_arry.Length - 1
                            ' A pair such as "Qty<<AUD=>>2" splits into ("Qty", "2"). Only index 1
                            ' is read, so a value that itself contains "<<AUD=>>" is cut at that
                            ' marker.
                            Dim col_values As Array = Split(Col_arry(C), "<<AUD=>>")
                            ' If a name appears twice in one segment, both pairs are applied in
                            ' order, so the later value wins.
                            Select Case col_values(0)
                                Case "Code" : Aud_Item_Code = Val(col_values(1))
                                ' Unlike Val on Code, the implicit conversion here throws on text
                                ' that is not a number. That stops the loop, and the message is
                                ' returned.
                                Case "Qty" : Aud_Qty = col_values(1)
                                Case "Return_Qty" : Aud_Return_Qty = col_values(1)
                                Case "FreeQty" : Aud_Free_Qty = col_values(1)
                                Case "Rate" : Aud_Cost = col_values(1)
                                Case "Selling" : Aud_Selling = col_values(1)
                                Case "Mrp" : Aud_MRP = col_values(1)
                                Case "Amount" : Aud_Basic_Amt = col_values(1)
                                Case "Net_Amt" : Aud_Net_Amt = col_values(1)
                                Case "Item_Discount_Perc_1" : Aud_Item_Disc_Perc_1 = col_values(1)
                                Case "Item_Discount_Amt_1" : Aud_Item_Disc_Amt_1 = col_values(1)
                                Case "Item_Discount_Perc_2" : Aud_Item_Disc_Perc_2 = col_values(1)
                                Case "Item_Discount_Amt_2" : Aud_Item_Disc_Amt_2 = col_values(1)
                                Case "Tax_Perc" : Aud_Tax_Perc = col_values(1)
                                Case "Tax_Amt" : Aud_Tax_Amt = col_values(1)
                                Case "Cash_Discount_Amt_1" : Aud_Cash_Discount_Amt_1 = col_values(1)
                                Case "Cash_Discount_Amt_2" : Aud_Cash_Discount_Amt_2 = col_values(1)
                                Case "Exchange_Disc_Amt" : Aud_Exchange_Disc_Amt = col_values(1)
                                Case "Freight" : Aud_Freight_Amt = col_values(1)
                                Case "Packing_Amt" : Aud_Packing_Amt = col_values(1)
                            End Select
                        Next
                    End If
                    '------------------------------------- OLD COLUMN ------------------
                    Dim Aud_old_Qty As Double = 0, Aud_old_Return_Qty As Double = 0, Aud_old_Free_Qty As Double = 0 _
                        , Aud_old_Cost As Double = 0, Aud_old_Selling As Double = 0, Aud_old_MRP As Double = 0 _
                        , Aud_old_Basic_Amt As Double = 0, Aud_old_Net_Amt As Double = 0 _
                        , Aud_old_Item_Disc_Perc_1 As Double = 0, Aud_old_Item_Disc_Amt_1 As Double = 0 _
                        , Aud_old_Item_Disc_Perc_2 As Double = 0, Aud_old_Item_Disc_Amt_2 As Double = 0 _
                        , Aud_old_Tax_Perc As Double = 0, Aud_old_Tax_Amt As Double = 0 _
                        , Aud_old_Cash_Discount_Amt_1 As Double = 0, Aud_old_Cash_Discount_Amt_2 As Double = 0 _
                        , Aud_old_Exchange_Disc_Amt As Double = 0, Aud_old_Freight_Amt As Double = 0 _
                        , Aud_old_Packing_Amt As Double = 0
                    '------------------------------------- OLD OPERATION ------------------
                    If _Aud_Operation = "" Then
                        ' With ActionType blank every line is NEW. Otherwise a line with no
                        ' Old_Details was never saved (ADD), and one with Old_Details is EDIT.
                        ActionName = "NEW"
                        If ActionType <> "" And Trim(old_det_tp) = "" Then
                            ActionName = "ADD"
                        ElseIf ActionType <> "" And Trim(old_det_tp) <> "" Then
                            ActionName = "EDIT"
                        End If
                    Else
                        ' A caller-given operation such as "delete" is upper-cased to DELETE and
                        ' used for every line in place of NEW, ADD and EDIT.
                        ActionName = UCase(_Aud_Operation)
                    End If
                    '------------------------------------- Old ------------------
                    Dim Is_New_Aud As Boolean = True
                    ' Only a grid-mode EDIT with no operation and saved details is filtered. Any other line
                    ' gets a row, and its old values stay 0.
                    If ActionType.ToUpper = "EDIT" And _Aud_Operation = "" And _Aud_Old_Details = "" And old_det_tp <> "" Then
                        ' Starting from False means the line is written only if a check below
                        ' finds a difference. The old values parsed here are also what fill the
                        ' Aud_Old_ columns.
                        Is_New_Aud = False
                        ' These pairs use the same format as string mode. Converting a non-numeric
                        ' value to Double throws, so a corrupt Old_Details cell ends the call and
                        ' its message is returned.
                        For oidv As Integer = 0 To Col_arry.Length - 1
                            Dim ole_col_arry As Array = Split(Col_arry(oidv), "<<AUD=>>")
                            ' There is no "Code" case, so the old item code is neither read nor
                            ' compared, and a line whose only change is its code is not written.
                            Select Case ole_col_arry(0)
                                Case "Qty" : Aud_old_Qty = ole_col_arry(1)
                                Case "Return_Qty" : Aud_old_Return_Qty = ole_col_arry(1)
                                Case "FreeQty" : Aud_old_Free_Qty = ole_col_arry(1)
                                Case "Rate" : Aud_old_Cost = ole_col_arry(1)
                                Case "Selling" : Aud_old_Selling = ole_col_arry(1)
                                Case "Mrp" : Aud_old_MRP = ole_col_arry(1)
                                Case "Amount" : Aud_old_Basic_Amt = ole_col_arry(1)
                                Case "Net_Amt" : Aud_old_Net_Amt = ole_col_arry(1)
                                Case "Item_Discount_Perc_1" : Aud_old_Item_Disc_Perc_1 = ole_col_arry(1)
                                Case "Item_Discount_Amt_1" : Aud_old_Item_Disc_Amt_1 = ole_col_arry(1)
                                Case "Item_Discount_Perc_2" : Aud_old_Item_Disc_Perc_2 = ole_col_arry(1)
                                Case "Item_Discount_Amt_2" : Aud_old_Item_Disc_Amt_2 = ole_col_arry(1)
                                Case "Tax_Perc" : Aud_old_Tax_Perc = ole_col_arry(1)
                                Case "Tax_Amt" : Aud_old_Tax_Amt = ole_col_arry(1)
                                Case "Cash_Discount_Amt_1" : Aud_old_Cash_Discount_Amt_1 = ole_col_arry(1)
                                Case "Cash_Discount_Amt_2" : Aud_old_Cash_Discount_Amt_2 = ole_col_arry(1)
                                Case "Exchange_Disc_Amt" : Aud_old_Exchange_Disc_Amt = ole_col_arry(1)
                                Case "Freight" : Aud_old_Freight_Amt = ole_col_arry(1)
                                Case "Packing_Amt" : Aud_old_Packing_Amt = ole_col_arry(1)
                            End Select
                        Next
                        ' The checks stop at the first field that differs, using exact equality on
                        ' parsed numbers. A grid Qty of 5 against a saved "Qty<<AUD=>>5.0" counts
                        ' as equal; if Rate is then 10 against a saved 12, the line is written.
                        If ActionName.ToUpper = "DELETE" Then
                            Is_New_Aud = True
                        ElseIf Aud_Qty <> Aud_old_Qty Then
                            Is_New_Aud = True
                        ElseIf Aud_Return_Qty <> Aud_old_Return_Qty Then
                            Is_New_Aud = True
                        ElseIf Aud_Free_Qty <> Aud_old_Free_Qty Then
                            Is_New_Aud = True
                        ElseIf Aud_Cost <> Aud_old_Cost Then
                            Is_New_Aud = True
                        ElseIf Aud_Selling <> Aud_old_Selling Then
                            Is_New_Aud = True
                        ElseIf Aud_MRP <> Aud_old_MRP Then
                            Is_New_Aud = True
                        ElseIf Aud_Basic_Amt <> Aud_old_Basic_Amt Then
                            Is_New_Aud = True
                        ElseIf Aud_Net_Amt <> Aud_old_Net_Amt Then
                            Is_New_Aud = True
                        ElseIf Aud_Item_Disc_Perc_1 <> Aud_old_Item_Disc_Perc_1 Then
                            Is_New_Aud = True
                        ElseIf Aud_Item_Disc_Amt_1 <> Aud_old_Item_Disc_Amt_1 Then
                            Is_New_Aud = True
                        ElseIf Aud_Item_Disc_Perc_2 <> Aud_old_Item_Disc_Perc_2 Then
                            Is_New_Aud = True
                        ElseIf Aud_Item_Disc_Amt_2 <> Aud_old_Item_Disc_Amt_2 Then
                            Is_New_Aud = True
                        ElseIf Aud_Tax_Perc <> Aud_old_Tax_Perc Then
                            Is_New_Aud = True
                        ElseIf Aud_Tax_Amt <> Aud_old_Tax_Amt Then
                            Is_New_Aud = True
                        ElseIf Aud_Cash_Discount_Amt_1 <> Aud_old_Cash_Discount_Amt_1 Then
                            Is_New_Aud = True
                        ElseIf Aud_Cash_Discount_Amt_2 <> Aud_old_Cash_Discount_Amt_2 Then
                            Is_New_Aud = True
                        ElseIf Aud_Exchange_Disc_Amt <> Aud_old_Exchange_Disc_Amt Then
                            Is_New_Aud = True
                        ElseIf Aud_Freight_Amt <> Aud_old_Freight_Amt Then
                            Is_New_Aud = True
                        ElseIf Aud_Packing_Amt <> Aud_old_Packing_Amt Then
                            Is_New_Aud = True
                        End If
                    End If

                    ' Outside the grid EDIT case Is_New_Aud keeps its starting True, so NEW, ADD,
                    ' string-mode and operation-given lines are always written.
                    If Is_New_Aud Then
                        ' The column list and the values list must stay in the same order.
                        ' Return_Qty is stored as Aud_Void_Qty, the tax fields as Aud_Vat_ and
                        ' Exchange_Disc_Amt as Aud_Exchange_amt, and each field has an Aud_Old_
                        ' twin later in the list.
                        qry = "Insert into Elvilin_Audit..Aud_Tran_Dtl "
                        qry += "(Aud_No, Aud_Action, Aud_Item_Code, Aud_Qty, Aud_Void_Qty, Aud_Free_Qty"
                        qry += ", Aud_Cost, Aud_Selling, Aud_MRP, Aud_Basic_Amt, Aud_Net_Amt"
                        qry += ", Aud_Item_Disc_Perc, Aud_Item_Disc_Amt, Aud_Item_Disc2_Perc, Aud_Item_Disc2_Amt"
                        qry += ", Aud_Vat_Perc, Aud_Vat_Amt, Aud_Cash_Disc1_Amt, Aud_Cash_Disc2_Amt"
                        qry += ", Aud_Exchange_amt, Aud_Freight_Amt, Aud_Packing_Amt"
                        qry += ", Aud_Old_Qty, Aud_Old_Void_Qty, Aud_Old_Free_Qty"
                        qry += ", Aud_Old_Cost, Aud_Old_Selling, Aud_Old_MRP, Aud_Old_Basic_Amt, Aud_Old_Net_Amt"
                        qry += ", Aud_Old_Item_Disc_Perc, Aud_Old_Item_Disc_Amt, Aud_Old_Item_Disc2_Perc, Aud_Old_Item_Disc2_Amt"
                        qry += ", Aud_Old_Vat_Perc, Aud_Old_Vat_Amt, Aud_Old_Cash_Disc1_Amt, Aud_Old_Cash_Disc2_Amt"
                        qry += ", Aud_Old_Exchange_amt, Aud_Old_Freight_Amt, Aud_Old_Packing_Amt)"
                        qry += " values "
                        ' Every row written by this call carries the same _Aud_No, unquoted, so
                        ' all lines of one call share that number.
                        qry += "(" & _Aud_No
                        ' Doubling the single quotes keeps the action name inside the SQL string
                        ' literal.
                        qry += ", '" & Replace(ActionName, "'", "''") & "'"
                        ' Each number goes into the SQL as an unquoted literal in its string form,
                        ' so the values must keep exactly one entry per column, in the order
                        ' listed above.
                        qry += ", " & Val(Aud_Item_Code)
                        qry += ", " & Val(Aud_Qty)
                        qry += ", " & Val(Aud_Return_Qty)
                        qry += ", " & Val(Aud_Free_Qty)
                        qry += ", " & Val(Aud_Cost)
                        qry += ", " & Val(Aud_Selling)
                        qry += ", " & Val(Aud_MRP)
                        qry += ", " & Val(Aud_Basic_Amt)
                        qry += ", " & Val(Aud_Net_Amt)
                        qry += ", " & Val(Aud_Item_Disc_Perc_1)
                        qry += ", " & Val(Aud_Item_Disc_Amt_1)
                        qry += ", " & Val(Aud_Item_Disc_Perc_2)
                        qry += ", " & Val(Aud_Item_Disc_Amt_2)
                        qry += ", " & Val(Aud_Tax_Perc)
                        qry += ", " & Val(Aud_Tax_Amt)
                        qry += ", " & Val(Aud_Cash_Discount_Amt_1)
                        qry += ", " & Val(Aud_Cash_Discount_Amt_2)
                        qry += ", " & Val(Aud_Exchange_Disc_Amt)
                        qry += ", " & Val(Aud_Freight_Amt)
                        qry += ", " & Val(Aud_Packing_Amt)

                        '------------------------------------- OLD COLUMN ------------------
                        qry += ", " & Val(Aud_old_Qty)
                        qry += ", " & Val(Aud_old_Return_Qty)
                        qry += ", " & Val(Aud_old_Free_Qty)
                        qry += ", " & Val(Aud_old_Cost)
                        qry += ", " & Val(Aud_old_Selling)
                        qry += ", " & Val(Aud_old_MRP)
                        qry += ", " & Val(Aud_old_Basic_Amt)
                        qry += ", " & Val(Aud_old_Net_Amt)
                        qry += ", " & Val(Aud_old_Item_Disc_Perc_1)
                        qry += ", " & Val(Aud_old_Item_Disc_Amt_1)
                        qry += ", " & Val(Aud_old_Item_Disc_Perc_2)
                        qry += ", " & Val(Aud_old_Item_Disc_Amt_2)
                        qry += ", " & Val(Aud_old_Tax_Perc)
                        qry += ", " & Val(Aud_old_Tax_Amt)
                        qry += ", " & Val(Aud_old_Cash_Discount_Amt_1)
                        qry += ", " & Val(Aud_old_Cash_Discount_Amt_2)
                        qry += ", " & Val(Aud_old_Exchange_Disc_Amt)
                        qry += ", " & Val(Aud_old_Freight_Amt)
                        qry += ", " & Val(Aud_old_Packing_Amt)
                        qry += ")"

                        ' Each line is executed as soon as its statement is built. If a later line
                        ' fails, the rows for earlier lines stay written, because this function
                        ' opens no transaction around them.
                        Con.Execute(qry)
                    End If
                Next
            End With
            ' Aud_error_id is never set, so the success result is always an empty string.
            Insert_Audit_Tran_Dtl = Aud_error_id
        Catch ex As Exception
            ' The loop ends at the first failure, and lines after it are not written by this call.
            Insert_Audit_Tran_Dtl = ex.Message
        End Try
    End Function

#End Region

End Module
