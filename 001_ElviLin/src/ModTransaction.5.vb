' Works out the next reference number for a voucher, keeping a counter row in Tran_Ref_Number per
' company, voucher code, optional invoice type and optional centre code. GetSeqNo reads the
' numbering rule from Tran_Ref_Master in the connection's dataset. It then loads the matching
' counter row, or filters Off_Tran_Ref_Number when ChkOffline is true, and decides whether to
' continue that counter or restart it. A restart follows the master's Tran_Ref_Gen_Seq period (D
' same date, M month, Y year, F April to March). Online, a restart is seeded from the highest
' number already saved for that period in the caller's transaction table. On the way the counter
' row is inserted or has its date rewritten, and the value returned is one above the number
' chosen.
Imports Relax_Dll.ClsMain
Imports Relax_Dll.ClsConnection
Imports Relax_Dll.ClsSysParameter
Partial Module ModTransaction

    ''' <summary>
    ''' The GetSeq* strings are column and table names in the caller's transaction table, used to
    ''' build the period filter; the Seq* values are the keys they are compared with. The result is
    ''' the Integer 0 when no master row exists, otherwise the next number as a trimmed string.
    ''' </summary>
    Function GetSeqNo(ByVal Con As Relax_Dll.ClsConnection, ByVal GetSeqTableName As String, _
                      ByVal GetSeqInvType As String, ByVal GetSeqComp As String, _
                      ByVal GetSeqInvoiceType As String, ByVal GetSeqCtrCode As String, _
                      ByVal GetSeqSeqFieldName As String, ByVal GetSeqDateFieldName As String, _
                      ByVal SeqVoucherCode As Integer, _
                      ByVal SeqBookType As Integer, ByVal SeqComp As Integer, _
                      ByVal SeqInvoiceType As Integer, _
                      Optional ByVal SeqCtrCode As String = "", _
                      Optional ByVal TranDt As Date = #00:00:00#, _
                      Optional ByVal TranType As String = "", _
                      Optional ByVal GetSeqTranTypeFieldName As String = "") As Object
        'GetSeqTranTypeFieldName For Voucher Code within Book Type
        Dim Com As String = ""
        Dim CondStr As String
        Dim CurDt As Date
        Dim Seq As Object
        Dim TempStr As String = ""
        ' Both views start as empty instances, so the Dispose calls near the end never act on
        ' Nothing.
        Dim CodeView, RefNoView As New DataView
        RefNoView = New DataView

        ' A TranDt left at its default or equal to 01/01/1900 is replaced by the server date; any
        ' other value is used as passed.
        If TranDt = #00:00:00# Or TranDt = "01/01/1900" Then TranDt = GetSqlDate()

        '===========
        'Get Tran_Ref_Master data
        '===========
        CodeView = New DataView(Con.Con_DataSet.Tables("Tran_Ref_Master"), "Tran_Ref_Book_Type = " & SeqBookType & " And Tran_Ref_Tran_Id = " & SeqVoucherCode, "", DataViewRowState.CurrentRows)
        ' With no master row for this book type and voucher code, 0 is returned as is: the final
        ' +1 and the disposals are skipped.
        If CodeView.Count = 0 Then
            Seq = 0
        Else
            ' Com filters the counter table and later drives both the online query and the offline
            ' row filter, so every key added to it also narrows the offline view.
            Com = " where Tran_Comp = " & SeqComp & " and Tran_Ref_Id = " & SeqVoucherCode

            If SeqInvoiceType > 0 Then
                Com = Com & " and Tran_Invoice_Type = " & SeqInvoiceType
            End If

            'Condition From Invoice Type  
            If Trim(GetSeqInvType) <> "" Then
                ' Each condition is passed through ConditionString before its column test is
                ' appended. The result is the WHERE part of the max-number query against
                ' GetSeqTableName.
                TempStr = ConditionString(TempStr)
                TempStr = TempStr & GetSeqInvType & " = " & SeqBookType
            End If

            'Condition From Company
            If Trim(GetSeqComp) <> "" Then
                TempStr = ConditionString(TempStr)
                TempStr = TempStr & GetSeqComp & " = " & SeqComp
            End If

            'Condition From Invoice Type  
            If Trim(GetSeqInvoiceType) <> "" Then
                TempStr = ConditionString(TempStr)
                TempStr = TempStr & GetSeqInvoiceType & " = " & SeqInvoiceType
            End If


            'Condition From Transaction Type Field (Feb 28, 06)
            If Trim(GetSeqTranTypeFieldName) <> "" Then
                TempStr = ConditionString(TempStr)
                TempStr = TempStr & GetSeqTranTypeFieldName & " = " & SeqVoucherCode
            End If

            ' A Tran_Ref_Ctr_Seq of 1 keys the counter by centre code in both filters. A value of
            ' 0 blanks the code, so the inserted row stores an empty code. Any other value leaves
            ' the code out of both filters but still writes it on insert.
            If Val(CodeView.Item(0)("Tran_Ref_Ctr_Seq").ToString & "") = 1 Then
                TempStr = ConditionString(TempStr)
                TempStr = TempStr & GetSeqCtrCode & " = '" & Replace(SeqCtrCode, "'", "''") & "'"
                Com = Com & " and Tran_Ref_Ctr_Code = '" & Replace(SeqCtrCode, "'", "''") & "'"
            ElseIf Val(CodeView.Item(0)("Tran_Ref_Ctr_Seq").ToString & "") = 0 Then
                SeqCtrCode = ""
            End If

            ' The period clauses added later always start with " and ", so an empty condition
            ' becomes " where 1=1" to keep the query valid.
            If Trim(TempStr) = String.Empty Then TempStr = " where 1=1"
            Sql = "select Tran_Ref_Date,Tran_Ref_No from Tran_Ref_Number" & Com
            ' The table is dropped and refilled so the view below sees only the row for the
            ' current key, not rows left from an earlier call.
            Con.Remove_DataTable("Tran_Ref_Number", False)
            Con.Fill_DataSet(Sql, "Tran_Ref_Number", False)

            If ChkOffline() Then
                ' Offline, Com is upper-cased and its WHERE keyword removed so the same text works
                ' as a DataView RowFilter.
                RefNoView = New DataView(Con.Con_DataSet.Tables("Off_Tran_Ref_Number"), Replace(Com.ToUpper, "where".ToUpper, ""), "", DataViewRowState.CurrentRows)
            Else
                ' Online, no filter is needed because the SELECT already applied Com.
                RefNoView = New DataView(Con.Con_DataSet.Tables("Tran_Ref_Number"), "", "", DataViewRowState.CurrentRows)
            End If


            ' No counter row yet: online, the starting value is the period's highest saved number;
            ' offline, it is 0.
            If RefNoView.Count = 0 Then
                If ChkOffline() Then
                    Seq = 0
                Else
                    If Trim(GetSeqTableName) <> "" Then
                        If CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "D" Then
                            TempStr = TempStr & " and " & GetSeqDateFieldName & " = '" & TranDt & "'"
                            ' isnull(...,0) makes an empty period give 0, so the first number
                            ' handed out is 1. The date is embedded using its default string
                            ' conversion.
                            Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                        ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "M" Then
                            TempStr = TempStr & " and month(" & GetSeqDateFieldName & ")=" & Month(TranDt) & " and " & "year(" & GetSeqDateFieldName & ")=" & Year(TranDt)
                            Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                        ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "Y" Then
                            TempStr = TempStr & " and year(" & GetSeqDateFieldName & ")=" & Year(TranDt)
                            Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                        ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "F" Then
                            ' Months January to March belong to the financial year that began the
                            ' previous April. For month 2 of year Y the range is 01-APR-(Y-1) to
                            ' 31-MAR-Y; for month 6 it is 01-APR-Y to 31-MAR-(Y+1).
                            If Month(TranDt) < 4 Then
                                CondStr = " Between '01-APR-" & Year(TranDt) - 1 & "' AND '31-MAR-" & Year(TranDt) & "'"
                            Else
                                CondStr = " Between '01-APR-" & Year(TranDt) & "' AND '31-MAR-" & Year(TranDt) + 1 & "'"
                            End If
                            TempStr = TempStr & " and " & GetSeqDateFieldName & CondStr
                            Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                        End If

                    Else
                        Seq = 0
                    End If
                End If

                'Starting from 1
                Con.Execute("Insert into Tran_Ref_Number (Tran_Ref_Id, Tran_Ref_Ctr_Code, Tran_Ref_Date, Tran_Ref_No, Tran_Comp, Tran_Invoice_Type) values (" & SeqVoucherCode & ",'" & Replace(SeqCtrCode, "'", "''") & "','" & TranDt & "'," & Seq & "," & SeqComp & "," & SeqInvoiceType & ")")
            Else
                ' A counter row exists: its stored number is the default, kept unless the date
                ' logic below resets it.
                Seq = Val(RefNoView.Item(0)("Tran_Ref_No").ToString & "")

                ' The dates are compared as strings, so any difference in text, including a time
                ' part, counts as a new date.
                If RefNoView.Item(0)("Tran_Ref_Date").ToString & "" <> TranDt.ToString Then
                    ' For D, a different date always restarts: online from that date's highest
                    ' saved number, offline from 0.
                    If CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "D" Then
                        If ChkOffline() Then
                            Seq = 0
                        Else
                            If Trim(GetSeqTableName) <> "" Then
                                TempStr = TempStr & " and " & GetSeqDateFieldName & " = '" & TranDt & "'"
                                Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                            Else
                                Seq = 0
                            End If
                        End If
                    ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "M" Then
                        If ChkOffline() Then
                            ' The month and the year are both compared here.
                            If Month(RefNoView.Item(0)("Tran_Ref_Date").ToString & "") <> Month(TranDt) Or Year(RefNoView.Item(0)("Tran_Ref_Date").ToString & "") <> Year(TranDt) Then
                                Seq = 0
                            Else
                                Seq = Val(RefNoView.Item(0)("Tran_Ref_No").ToString & "")
                            End If
                        Else
                            ' Within the same month and year the stored number carries on;
                            ' otherwise the month is reseeded online.
                            If Month(RefNoView.Item(0)("Tran_Ref_Date").ToString & "") <> Month(TranDt) Or Year(RefNoView.Item(0)("Tran_Ref_Date").ToString & "") <> Year(TranDt) Then
                                If Trim(GetSeqTableName) <> "" Then
                                    TempStr = TempStr & " and month(" & GetSeqDateFieldName & ")=" & Month(TranDt) & " and " & "year(" & GetSeqDateFieldName & ")=" & Year(TranDt)
                                    Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                                Else
                                    Seq = 0
                                End If
                            Else
                                Seq = Val(RefNoView.Item(0)("Tran_Ref_No").ToString & "")
                            End If
                        End If
                    ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "Y" Then
                        If ChkOffline() Then
                            If Year(RefNoView.Item(0)("Tran_Ref_Date").ToString & "") <> Year(TranDt) Then
                                Seq = 0
                            Else
                                Seq = Val(RefNoView.Item(0)("Tran_Ref_No").ToString & "")
                            End If
                        Else
                            ' Only the year is compared, so the counter carries on across months
                            ' of the same year.
                            If Year(RefNoView.Item(0)("Tran_Ref_Date").ToString & "") <> Year(TranDt) Then
                                If Trim(GetSeqTableName) <> "" Then
                                    TempStr = TempStr & " and year(" & GetSeqDateFieldName & ")=" & Year(TranDt)
                                    Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                                Else
                                    Seq = 0
                                End If
                            Else
                                Seq = Val(RefNoView.Item(0)("Tran_Ref_No").ToString & "")
                            End If
                        End If
                    ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "F" Then

                        If ChkOffline() Then
                            If Month(TranDt) < 4 Then
                                ' CurDt is the 1 April that opens TranDt's financial year. A
                                ' stored date earlier than that means the year has rolled over and
                                ' the count restarts at 0.
                                CurDt = "01-APR-" & Year(TranDt) - 1
                            Else
                                CurDt = "1-APR-" & Year(TranDt)
                            End If
                            If RefNoView.Item(0)("Tran_Ref_Date") < CurDt Then
                                Seq = 0
                            Else
                                Seq = Val(RefNoView.Item(0)("Tran_Ref_No").ToString & "")
                            End If
                        Else
                            If Month(TranDt) < 4 Then
                                CondStr = " Between '01-APR-" & Year(TranDt) - 1 & "' AND '31-MAR-" & Year(TranDt) & "'"
                                CurDt = "01-APR-" & Year(TranDt) - 1
                            Else
                                CondStr = " Between '01-APR-" & Year(TranDt) & "' AND '31-MAR-" & Year(TranDt) + 1 & "'"
                                CurDt = "1-APR-" & Year(TranDt)
                            End If
                            ' Online F does the same date check as offline and restarts at 0,
                            ' without querying the transaction table.
                            If RefNoView.Item(0)("Tran_Ref_Date") < CurDt Then
                                Seq = 0
                            Else
                                Seq = Val(RefNoView.Item(0)("Tran_Ref_No").ToString & "")
                            End If
                        End If

                    End If
                    ' After a date change the row's date is rewritten to TranDt, but Tran_Ref_No
                    ' is left as it was.
                    Con.Execute("update Tran_Ref_Number set Tran_Ref_Date = '" & TranDt & "'" & Com)
                ElseIf CDate(RefNoView.Item(0)("Tran_Ref_Date").ToString & "") = TranDt And Val(RefNoView.Item(0)("Tran_Ref_No").ToString & "") = 0 Then
                    If ChkOffline() Then
                        Seq = 0
                    Else
                        If CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "D" Then
                            If Trim(GetSeqTableName) <> "" Then
                                TempStr = TempStr & " and " & GetSeqDateFieldName & " = '" & TranDt & "'"
                                Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                            Else
                                Seq = 0
                            End If
                        ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "M" Then
                            If Trim(GetSeqTableName) <> "" Then
                                TempStr = TempStr & " and month(" & GetSeqDateFieldName & ")=" & Month(TranDt) & " and " & "year(" & GetSeqDateFieldName & ")=" & Year(TranDt)
                                Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                            Else
                                Seq = 0
                            End If
                        ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "Y" Then
                            If Trim(GetSeqTableName) <> "" Then
                                TempStr = TempStr & " and year(" & GetSeqDateFieldName & ")=" & Year(TranDt)
                                Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                            Else
                                Seq = 0
                            End If
                        ElseIf CodeView.Item(0)("Tran_Ref_Gen_Seq").ToString & "" = "F" Then
                            If Month(TranDt) < 4 Then
                                CondStr = " Between '01-APR-" & Year(TranDt) - 1 & "' AND '31-MAR-" & Year(TranDt) & "'"
                            Else
                                CondStr = " Between '01-APR-" & Year(TranDt) & "' AND '31-MAR-" & Year(TranDt) + 1 & "'"
                            End If
                            If Trim(GetSeqTableName) <> "" Then
                                TempStr = TempStr & " and " & GetSeqDateFieldName & CondStr
                                Seq = Val(Con.GetValue("select isnull(Max(" & GetSeqSeqFieldName & "),0) FROM " & GetSeqTableName & TempStr))
                            Else
                                Seq = 0
                            End If
                        End If
                    End If
                End If
            End If

            ' The +1 turns the chosen value into the next number, e.g. a stored 41 gives "42".
            ' Trim makes the result a string.
            Seq = Trim(Seq + 1)

            CodeView.Dispose()
            RefNoView.Dispose()
        End If

        Return Seq

    End Function

End Module
