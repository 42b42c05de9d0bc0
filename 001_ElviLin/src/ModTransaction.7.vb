Partial Module ModTransaction

    Public Function Insert_Payment(ByVal Paym_RefNo As Long _
                                        , ByVal Tran_Type As Integer _
                                        , ByVal Tran_no As Integer _
                                        , ByVal Session_Code As Long _
                                        , ByVal Ctr_Code As String _
                                        , ByVal Login_Id As String) As Object
        ' Delimiters that split the packed payment string into tender records and each record into
        ' fields, matching the separators described on Card_Type.
        Const AddText = "@$^*"
        Const AddText1 = "!#%&"

        Dim Paym_List As Object
        Dim Paym_Dtl As Object
        Dim Paym_Amount As Double
        Dim Paym_Payment As Double
        Dim MC_Amount As Double
        Dim MC_Code As Long
        Dim MC_Set_Base_Amount As Double
        Dim MC_Convert As Integer
        Dim Paym_Base_Amount As Double
        Dim i As Integer

        Try
            ' A reference number of zero inserts nothing and returns the same empty string as a
            ' successful run.
            If Paym_RefNo = 0 Then Return ""

            ' Records come from the module-level Paym_Result, not from the parameters; each record
            ' yields one Tran_Paym_Dtl row, executed on its own as the loop goes.
            Paym_List = Split(Paym_Result, AddText)
            For i = 0 To UBound(Paym_List)
                Paym_Dtl = Split(Paym_List(i), AddText1)
                ' This field is converted to Double implicitly, so non-numeric text throws and the
                ' catch returns its message; the other numeric fields go through Val, which yields
                ' 0 instead.
                Paym_Amount = Paym_Dtl(Card_Type.Card_Paym_Amount)
                Paym_Payment = 0
                Paym_Base_Amount = 0
                MC_Convert = 0
                ' For cash, the stored amount is net of change and the tendered sum goes to
                ' Bill_Paym_Tender: amount 100 with change due 20 stores 80.
                If Paym_Dtl(Card_Type.Card_Paym_TenderType) = TenderType.Cash Then
                    Paym_Amount = Paym_Amount - Val(Paym_Dtl(Card_Type.Card_Change_Due))
                    Paym_Payment = Paym_Dtl(Card_Type.Card_Payment)
                End If

                ' Card tenders add their service charge to the amount, e.g. 100 plus 2.5 stores
                ' 102.5.
                If Paym_Dtl(Card_Type.Card_Paym_TenderType) = TenderType.CreditCard Then Paym_Amount = Paym_Amount + Val(Paym_Dtl(Card_Type.Card_Srv_Chg_Amt))
                If Paym_Dtl(Card_Type.Card_Paym_TenderType) = TenderType.EFPTPOS Then Paym_Amount = Paym_Amount + Val(Paym_Dtl(Card_Type.Card_Srv_Chg_Amt))
                ' For multi-currency, the raw amount becomes the tendered sum, and change is
                ' subtracted only when the local-conversion flag is exactly 1.
                If Paym_Dtl(Card_Type.Card_Paym_TenderType) = TenderType.MultiCurrency Then
                    Paym_Payment = Paym_Dtl(Card_Type.Card_Paym_Amount)
                    MC_Convert = Val(Paym_Dtl(Card_Type.Card_Conv_Local))
                    If MC_Convert = 1 Then Paym_Amount = Paym_Amount - Val(Paym_Dtl(Card_Type.Card_Change_Due))
                    MC_Code = Val(Paym_Dtl(Card_Type.Card_Currency_Code))
                    Paym_Base_Amount = Val(Paym_Dtl(Card_Type.Card_Base_Amount))
                End If
                ' Change due is taken for every tender type and is written into Bill_Paym_Balance.
                MC_Set_Base_Amount = Val(Paym_Dtl(Card_Type.Card_Change_Due))
                Sql = SqlPayment()
                ' Values must follow the column order built by SqlPayment, 18 in all, ending with
                ' the server timestamp.
                Sql = Sql + " values (" & Paym_RefNo
                Sql = Sql + ", " & Val(Session_Code)
                Sql = Sql + ", " & Val(Tran_Type)
                Sql = Sql + ", " & Val(Tran_no)
                Sql = Sql + ", " & Val(Paym_Dtl(Card_Type.Card_Paym_TenderType))
                Sql = Sql + ", " & Val(Paym_Dtl(Card_Type.Card_Paym_TenderCode))
                ' Invariant culture keeps a dot as the decimal separator in the SQL text whatever
                ' the regional settings are.
                Sql = Sql + ", " & Paym_Amount.ToString(System.Globalization.CultureInfo.InvariantCulture)
                Sql = Sql + ", " & Paym_Payment.ToString(System.Globalization.CultureInfo.InvariantCulture)
                Sql = Sql + ", " & MC_Set_Base_Amount.ToString(System.Globalization.CultureInfo.InvariantCulture)
                Sql = Sql + ", " & Val(Paym_Dtl(Card_Type.Card_Paym_Ledger)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Sql = Sql + ", " & Val(Paym_Dtl(Card_Type.Card_Srv_Chg_Percent)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Sql = Sql + ", " & Val(Paym_Dtl(Card_Type.Card_Srv_Chg_Amt)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                ' Text fields are trimmed and single quotes are doubled so the value stays inside
                ' its quoted SQL literal.
                Sql = Sql + ", '" & Replace(Trim(Paym_Dtl(Card_Type.Card_Name_On_Card)), "'", "''") & "'"
                Sql = Sql + ", '" & Replace(Trim(Paym_Dtl(Card_Type.Card_Expire_Date)), "'", "''") & "'"
                Sql = Sql + ", '" & Replace(Trim(Paym_Dtl(Card_Type.Card_Reference_No)), "'", "''") & "'"
                Sql = Sql + ", '" & Replace(Login_Id, "'", "''") & "'"
                Sql = Sql + ", '" & Replace(Ctr_Code, "'", "''") & "'"
                ' The timestamp comes from the database server's clock, not the client's.
                Sql = Sql + ", " & "getdate()"
                Sql = Sql + ")"
                Con.Execute(Sql)
            Next

            Return ""
        Catch ex As Exception
            ' Failures are reported as the returned message text rather than thrown, so callers
            ' treat an empty string as success.
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Builds only the insert statement and its column list; Insert_Payment appends the matching
    ''' values clause.
    ''' </summary>
    Private Function SqlPayment() As String
        Dim Sql_Str As String
        Sql_Str = "Insert into Tran_Paym_Dtl "
        Sql_Str = Sql_Str & "("
        Sql_Str = Sql_Str & " Bill_Paym_No, Bill_Paym_Sess_Code, Bill_Paym_Tran_Type, Bill_Paym_Tran_No"
        Sql_Str = Sql_Str & ", Bill_Paym_TenderType, Bill_Paym_TenderCode, Bill_Paym_Amount"
        Sql_Str = Sql_Str & ", Bill_Paym_Tender, Bill_Paym_Balance, Bill_Paym_Ledger"
        Sql_Str = Sql_Str & ", Bill_Paym_SrvPerc, Bill_Paym_SrvAmt, Bill_Paym_Ref_Name"
        Sql_Str = Sql_Str & ", Bill_Paym_Ref_Date, Bill_Paym_Ref_Number"
        Sql_Str = Sql_Str & ", User_Id, Ctr_Code"
        Sql_Str = Sql_Str & ", Ts)"
        Return Sql_Str
    End Function
End Module

''' <summary>
''' Field positions of one tender record in the packed payment result (fields joined by "!#%&",
''' records by "@$^*"), as Cls_Tender.Set_TenderData writes its grid columns and ModTender reads
''' them through the FlexTender_* numbers. Members follow the field order.
''' </summary>
Public Enum Card_Type
    Card_Payment = FlexTender_Amount
    Card_Paym_TenderType = FlexTender_Type
    Card_Paym_Ledger = FlexTender_AcctLedger
    Card_Currency_Code = FlexTender_RefCode
    Card_Expire_Date = FlexTender_RefDt
    Card_Reference_No = FlexTender_RefNo
    Card_Base_Amount = FlexTender_RefAmt
    Card_Srv_Chg_Percent = FlexTender_RefSerPer
    Card_Srv_Chg_Amt = FlexTender_RefSerAmt
    Card_Paym_Amount = FlexTender_RefBasicAmt
    Card_Paym_TenderCode = FlexTender_Code
    Card_Conv_Local = FlexTender_RefAutNo
    Card_Name_On_Card = FlexTender_RefCustName
    Card_Change_Due = FlexTender_Excess_Recd
End Enum
