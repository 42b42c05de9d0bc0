' Copies rows of a Bp_dataGridView into a table of Con.Con_DataSet and saves that table as XML,
' and writes audit records by building SQL INSERT text. WriteData walks a range of grid rows,
' copies chosen cell values into the DataTable named TableName, can also pack every cell of the
' row into one delimited string, and then writes the whole table to disk. The two audit functions
' build their statements with single quotes doubled and run them through Con.Execute. They return
' an empty string on success or the exception message on failure. Insert_Audit_Tran_Head reads its
' amounts from fixed row indexes in column 1 of the totals grid.
Imports System.Data.SqlClient
Imports Mitavio_Industrial_Park.Bp_Class
Partial Module ModTransaction
    Public Sub WriteData(ByVal Bp_Item As Bp_dataGridView, ByVal XmlDir As String, ByVal XmlFileName As String, ByVal TableName As String, _
                         Optional ByVal Deleted As Boolean = False, Optional ByVal Del_Row As Integer = 0, _
                         Optional ByVal Screen_Code As Integer = 0, Optional ByVal Rewrite_All As Boolean = False, _
                         Optional ByVal Recall_Temp_Data As Boolean = True, Optional ByVal RowIndex As Integer = -1)
        Dim Lv_Tab As New DataTable

        Try
            Dim Last_Row As Integer, First_Row As Integer, RowIdx As Integer

            With Bp_Item
                ' Despite the names, the loop runs from Last_Row up to First_Row, so Last_Row is
                ' the start. The range defaults to the current row, RowIndex overrides it, and
                ' Rewrite_All widens it to every grid row. For example, with RowCount 5,
                ' Rewrite_All covers rows 0 to 4.
                Last_Row = .CurrentRow.Index
                First_Row = .CurrentRow.Index
                If RowIndex >= 0 Then
                    Last_Row = RowIndex
                    First_Row = RowIndex
                End If
                If Rewrite_All Then
                    Last_Row = 0
                    First_Row = .RowCount - 1
                End If

                Lv_Tab = Con.Con_DataSet.Tables(TableName)
                ' After deleting the table row at the start index, the loop runs from that index
                ' to the last grid row so that each later row's Tran_Proc_Sno is refreshed from
                ' the grid.
                If Deleted Then
                    Lv_Tab.Rows(Last_Row).Delete()
                    First_Row = .RowCount - 1
                End If

                For RowIdx = Last_Row To First_Row

                    Dim Lv_Sno As Integer = Val(.Item("Sno", RowIdx).Value)

                    ' Processing stops at the first row whose Sno is zero or not numeric, such as
                    ' an empty trailing row, and no later rows are written.
                    If Lv_Sno = 0 Then Exit For

                    Dim Lv_RowData As DataRow

                    If Not Deleted Then
                        Dim Lv_Rowstring As String = ""
                        Dim Lv_Columnstring As String = ""
                        Dim Lv_Prod_Code As Integer = 0
                        Dim Lv_Qty As Double = 0
                        Dim Lv_Rate As Double = 0
                        Dim Lv_Amt As Double = 0
                        Dim Lv_Vol As Double = 0
                        Dim Lv_Selling As Double = 0

                        Dim Lv_BatchName, Lv_Offer_Name, Lv_Exp_Date, Lv_Pkd_Date As String
                        Lv_Offer_Name = ""
                        Lv_BatchName = "" : Lv_Exp_Date = "" : Lv_Pkd_Date = ""
                        Dim Lv_BatchSumId As Integer = 0

                        Lv_Prod_Code = Val(.Item("Code", RowIdx).Value)
                        Lv_Qty = Val(.Item("Qty", RowIdx).Value)
                        Lv_Rate = Val(.Item("Rate", RowIdx).Value)
                        Lv_Selling = Val(.Item("Selling", RowIdx).Value)
                        ' Columns checked with Get_Column_Index are optional; when the grid lacks
                        ' one, its value keeps the default of 0 or an empty string.
                        If .Get_Column_Index("Net_Amt") >= 0 Then Lv_Amt = Val(.Item("Net_Amt", RowIdx).Value)
                        ' Item_Weight is divided by 1000 and multiplied by quantity. For example,
                        ' weight 250 with Qty 4 gives 0.25 * 4 = 1.
                        If .Get_Column_Index("Item_Weight") >= 0 Then Lv_Vol = Val(Val(.Item("Item_Weight", RowIdx).Value) / 1000) * Val(Lv_Qty)

                        If .Get_Column_Index("BatchSumId") >= 0 Then Lv_BatchSumId = Val(.Item("BatchSumId", RowIdx).Value)
                        If .Get_Column_Index("Cust_Offer_Name") >= 0 Then Lv_Offer_Name = Trim(.Item("Cust_Offer_Name", RowIdx).Value)

                        If .Get_Column_Index("BatchNo") >= 0 Then Lv_BatchName = Trim(.Item("BatchNo", RowIdx).Value)
                        If .Get_Column_Index("Exp_Date") >= 0 Then Lv_Exp_Date = Trim(.Item("Exp_Date", RowIdx).Value)
                        If .Get_Column_Index("Pkd_Date") >= 0 Then Lv_Pkd_Date = Trim(.Item("Pkd_Date", RowIdx).Value)

                        ' When Recall_Temp_Data is set, Tran_Proc_Grid_Data gets this row's cell
                        ' values in column order, joined by columnSplitter; otherwise it stays
                        ' empty.
                        If Recall_Temp_Data Then
                            If Lv_Rowstring <> String.Empty Then
                                Lv_Rowstring += New String(rowSplitter)
                            End If

                            For columnIndex As Integer = 0 To .ColumnCount - 1

                                If Lv_Columnstring <> String.Empty Then
                                    Lv_Columnstring += New String(columnSplitter)
                                End If

                                Lv_Columnstring += .Item(columnIndex, RowIdx).Value
                            Next

                            Lv_Rowstring += Lv_Columnstring
                        End If

                        ' Grid row index and table row index must line up. An existing table row
                        ' at the same index is overwritten in place, while a missing one is
                        ' created here and only appended after its fields are set.
                        If Lv_Tab.Rows.Count <= RowIdx Then
                            Lv_RowData = Lv_Tab.NewRow
                        Else
                            Lv_RowData = Lv_Tab.Rows(RowIdx)
                        End If
                        Lv_RowData.BeginEdit()
                        Lv_RowData("Tran_Proc_Screen_Code") = Screen_Code
                        Lv_RowData("Tran_Proc_Sno") = Lv_Sno
                        Lv_RowData("Tran_Proc_Code") = Lv_Prod_Code
                        Lv_RowData("Tran_Proc_Rate") = Lv_Rate
                        Lv_RowData("Tran_Proc_Qty") = Lv_Qty
                        Lv_RowData("Tran_Proc_Amt") = Lv_Amt
                        Lv_RowData("Tran_Proc_Vol") = Lv_Vol
                        Lv_RowData("Tran_Proc_Batch_Code") = Lv_BatchSumId
                        Lv_RowData("Tran_Proc_Grid_Data") = Lv_Rowstring
                        ' Ts records the local time of this write, so rewriting a row refreshes
                        ' it.
                        Lv_RowData("Ts") = Now
                        Lv_RowData.EndEdit()

                        If Lv_Tab.Rows.Count <= RowIdx Then Lv_Tab.Rows.Add(Lv_RowData)
                    Else
                        ' In delete mode, only rows that already exist in the table are
                        ' renumbered; grid rows beyond the table's length are skipped.
                        If Lv_Tab.Rows.Count >= RowIdx + 1 Then
                            Lv_RowData = Lv_Tab.Rows(RowIdx)
                            Lv_RowData.BeginEdit()
                            Lv_RowData("Tran_Proc_Sno") = Lv_Sno
                            Lv_RowData.EndEdit()
                        End If
                    End If
                Next

                ' The whole table is serialized each time, not just the rows touched, so the file
                ' always mirrors the full table.
                Lv_Tab.WriteXml(XmlDir & IO.Path.DirectorySeparatorChar & XmlFileName)

            End With

        Catch ex As Exception
            ' Errors are shown through ShowErrorMsg and not rethrown, so the caller cannot tell
            ' that the save failed.
            ShowErrorMsg("ModTransaction", "WriteData", ex)
        Finally
            Lv_Tab.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The row gets its date from the server's getdate(), and its counter and user from the
    ''' module-level Till_Name and Login_Id. The return value is an empty string on success or the
    ''' exception text on failure.
    ''' </summary>
    Public Function Insert_Audit_Master(ByVal _Aud_No As Long, ByVal _Aud_Tran_No As Long, ByVal _Aud_Tran_Id As String, _
                                        ByVal _Aud_Tran_Type As String, ByVal _Aud_Tran_Name As String, ByVal _Aud_Tran_Action As String)
        Dim strSQL As String = "", msg As String = ""

        Try
            strSQL = "Insert into Elvilin_Audit..Aud_Master "

            strSQL += "(Aud_No, Aud_Date, Aud_Tran_No, Aud_Tran_Id"
            strSQL += ", Aud_Tran_Type, Aud_Tran_Name, Aud_Tran_Action"
            strSQL += ", Aud_Ctr_Code, Aud_Login)"
            strSQL += " values "

            strSQL += "(" & _Aud_No
            strSQL += ", getdate()"
            ' Numeric values are placed in the SQL unquoted, and only text values are wrapped in
            ' quotes.
            strSQL += ", " & Val(_Aud_Tran_No)
            ' Doubling each single quote keeps an apostrophe in the text from ending the SQL
            ' string literal.
            strSQL += ", '" & Replace(_Aud_Tran_Id, "'", "''") & "'"
            strSQL += ", '" & Replace(_Aud_Tran_Type, "'", "''") & "'"
            strSQL += ", '" & Replace(_Aud_Tran_Name, "'", "''") & "'"
            strSQL += ", '" & Replace(_Aud_Tran_Action, "'", "''") & "'"
            strSQL += ", '" & Replace(Till_Name, "'", "''") & "'"
            strSQL += ", '" & Replace(Login_Id, "'", "''") & "'"
            strSQL += ")"

            Con.Execute(strSQL)

            Insert_Audit_Master = msg
        Catch ex As Exception
            Insert_Audit_Master = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Every amount except Tender_Amt comes from column 1 of Bp_Inv at a hard-coded row index. The
    ''' values must stay in the same order as the column list. For example, Aud_Vat_Amt is the
    ''' seventh column and takes row 54, while Aud_Cash_Disc1_Perc follows with row 43.
    ''' </summary>
    Public Function Insert_Audit_Tran_Head(ByVal _Aud_No As Long,
                                        ByVal _Aud_Party_Name As String,
                                        ByVal Tender_Amt As Double,
                                        ByVal Bp_Inv As Bp_dataGridViewTotal)

        Dim strSQL As String = "", msg As String = ""

        Try
            With Bp_Inv

                strSQL = "Insert into Elvilin_Audit..Aud_Tran_Head "

                strSQL += "(Aud_No, Aud_Party_Name, Aud_Net_Amt, Aud_Basic_Amt"
                strSQL += ", Aud_Item_Disc_Amt, Aud_Item_Disc2_Amt"
                strSQL += ", Aud_Vat_Amt, Aud_Cash_Disc1_Perc, Aud_Cash_Disc1_Amt"
                strSQL += ", Aud_Cash_Disc2_Perc, Aud_Cash_Disc2_Amt"
                strSQL += ", Aud_Manual_Disc1_Amt, Aud_Manual_Disc2_Amt, Aud_Manual_Disc3_Amt"
                strSQL += ", Aud_Manual_Add1_Amt, Aud_Manual_Add2_Amt, Aud_Manual_Add3_Amt"
                strSQL += ", Aud_Freight_Amt, Aud_Packing_Amt, Aud_Exchange_amt, Aud_Redeem_Dis_amt"
                strSQL += ", Aud_Round_Off_Amt, Aud_Total_Qty, Aud_Paym_Cash_Tender)"
                strSQL += " values "

                strSQL += "(" & _Aud_No
                strSQL += ", '" & Replace(_Aud_Party_Name, "'", "''") & "'"
                ' Each value here lines up with the column list above: 91 is the net amount, 40
                ' the basic amount, and 41 and 42 the two item discounts.
                strSQL += ", " & Val(.Item(1, 91).Value)
                strSQL += ", " & Val(.Item(1, 40).Value)
                strSQL += ", " & Val(.Item(1, 41).Value)
                strSQL += ", " & Val(.Item(1, 42).Value)
                strSQL += ", " & Val(.Item(1, 54).Value)
                strSQL += ", " & Val(.Item(1, 43).Value)
                strSQL += ", " & Val(.Item(1, 44).Value)
                strSQL += ", " & Val(.Item(1, 51).Value)
                strSQL += ", " & Val(.Item(1, 52).Value)
                strSQL += ", " & Val(.Item(1, 82).Value)
                strSQL += ", " & Val(.Item(1, 83).Value)
                strSQL += ", " & Val(.Item(1, 84).Value)
                strSQL += ", " & Val(.Item(1, 85).Value)
                strSQL += ", " & Val(.Item(1, 86).Value)
                strSQL += ", " & Val(.Item(1, 87).Value)
                strSQL += ", " & Val(.Item(1, 63).Value)
                strSQL += ", " & Val(.Item(1, 64).Value)
                strSQL += ", " & Val(.Item(1, 53).Value)
                strSQL += ", " & Val(.Item(1, 81).Value)
                strSQL += ", " & Val(.Item(1, 90).Value)
                ' Row 109 supplies Aud_Total_Qty, the second-to-last column, and the cash tender
                ' follows from the parameter rather than the grid.
                strSQL += ", " & Val(.Item(1, 109).Value)
                strSQL += ", " & Val(Tender_Amt)


                strSQL += ")"

                Con.Execute(strSQL)
            End With
            ' This uses the same return convention as Insert_Audit_Master, so callers can treat
            ' any non-empty result as an error message.
            Insert_Audit_Tran_Head = msg
        Catch ex As Exception
            Insert_Audit_Tran_Head = ex.Message
        End Try
    End Function
End Module
