''' <summary>
''' Holds the shared state for a sale's tender (payment) split, turns it into per-type amounts, and
''' writes it to the database. Callers put the packed tender grid in Paym_Result. In that string,
''' rows are separated by "@$^*" and the fields within a row by "!#%&amp;". Each field sits at the
''' index named by a FlexTender_ constant, and a row's kind is the TenderType number in its type
''' field. Get_Tender_Details parses the string into the module's PaymType and paym_ fields, while
''' Insert_Payment_Details parses it again on its own and writes one Tran_Paym_Dtl row per tender,
''' using the column list from GetSql_Payment. Two string helpers map numbers to letters.
''' </summary>
Module ModTender
#Region "Variable"
    Public Disable_CrCard_Integration As Boolean
    ''' <summary>
    ''' Per-type totals like these are cleared to zero at the start of Get_Tender_Details and then
    ''' filled from Paym_Result; a type with no matching row stays at zero.
    ''' </summary>
    Public PaymTypeCash As Double
    Public PaymTypeCheque As Double
    Public PaymTypeCoupon As Double
    Public PaymTypeCard As Double
    Public PaymTypeCredit As Double

    Public PaymTypeCompliment As Double
    Public PaymTypeGiftVoucher As Double
    Public PaymTypePrepaid As Double
    Public PaymTypeOnline As Double
    Public PaymTypeeftPOS As Double
    Public PaymTypeDue As Double
    Public PaymTypeCurrecny As Double
    Public PaymTypeRTGS As Double
    Public PaymTypeNEFT As Double
    Public PaymTypeCreditNote As Double
    Public PaymTypeCouponSrv As Double
    Public PaymTypeCouponSrvAmt As Double
    Public PaymTypeCardSrv As Double
    Public PaymTypeCardSrvAmt As Double
    Public PaymTypeeftPOSSrv As Double
    Public PaymTypeeftPOSSrvAmt As Double


    ''' <summary>
    ''' Set only from a cash row: PaymTenderAmt is the basic amount handed over and PaymTenderBal is
    ''' the excess returned as change.
    ''' </summary>
    Public PaymTenderAmt As Double
    Public PaymTenderBal As Double
    Public PaymTenderCurrecny As Double

    ''' <summary>
    ''' Two-letter code of the first recognised tender (CA, CH, CR, CC, CO, DU, RT, NF or CN),
    ''' replaced by SP as soon as a second recognised row is met.
    ''' </summary>
    Public Paym_Type_Name As String
    ''' <summary>
    ''' Becomes True when any row's pop-cash-drawer field evaluates to 1, whatever that row's tender
    ''' type.
    ''' </summary>
    Public Paym_POPup_CashDraw As Boolean
    Public paym_cheque_name As String
    Public paym_cheque_code As Long
    Public paym_cheque_number As String
    Public paym_cheque_date As String

    Public paym_coup_name As String
    Public paym_coup_code As Long
    Public paym_card_name As String
    Public paym_card_code As Long
    Public paym_card_type As Integer
    Public paym_card_holdname As String
    Public paym_card_number As String
    Public paym_card_expdt As String
    Public paym_card_AuthCode As String
    Public paym_card_SlipNo As String

    Public paym_eftPOS_number As String
    Public paym_eftPOS_expdt As String
    Public paym_eftPOS_name As String
    Public paym_eftPOS_AuthCode As String
    Public paym_eftPOS_SlipNo As String
    Public paym_eftPOS_holdname As String

    ''' <summary>
    ''' Packed tender grid read by both Get_Tender_Details and Insert_Payment_Details: rows joined
    ''' by "@$^*", fields within a row joined by "!#%&amp;".
    ''' </summary>
    Public Paym_Result As String
    Public Split_Paym_Result() As String
    Public PaymTotalAmt As Double
    Public PaymAdvanceAmt As Double
    Public PaymCreditAllowed As Boolean
    Public PaymCreditCustCode As Long
    Public PaymCreditLimit As Double
    Public PaymCreditBalance As Double
    Public PaymAutoCreditLimitMonths As Integer
    Public PaymAutoCreditLimitEnable As Integer
    Public PaymCreditCardDontAllowed As Boolean
    Public PaymShowCheque As Boolean
    Public Tender_Balance As Double
    Public PaymIsCreditUnlimit As Integer
    Public PaymSaleReturn As Boolean
    Public Paym_online_AuthCode As String
    Public PaymDueAllowed As Boolean

    ''' <summary>
    ''' Field positions inside one "!#%&amp;"-separated tender row; each row must hold at least as
    ''' many fields as the highest index read for its type, or indexing the split array fails.
    ''' </summary>
    Public Const FlexTender_Amount As Integer = 1
    Public Const FlexTender_Type As Integer = 2
    Public Const FlexTender_AcctLedger As Integer = 3
    Public Const FlexTender_PopCashDraw As Integer = 4
    Public Const FlexTender_MaxAmount As Integer = 5
    Public Const FlexTender_ServiceChrg As Integer = 6
    Public Const FlexTender_PrevExcess As Integer = 7
    Public Const FlexTender_DenReq As Integer = 8
    Public Const FlexTender_DetMust As Integer = 9
    Public Const FlexTender_RefCode As Integer = 10
    Public Const FlexTender_RefName As Integer = 11
    Public Const FlexTender_RefDt As Integer = 12
    Public Const FlexTender_RefNo As Integer = 13
    Public Const FlexTender_RefAmt As Integer = 14
    Public Const FlexTender_RefSerPer As Integer = 15
    Public Const FlexTender_RefSerAmt As Integer = 16
    Public Const FlexTender_RefBasicAmt As Integer = 17
    Public Const FlexTender_RefDen As Integer = 18
    Public Const FlexTender_Code As Integer = 19
    Public Const FlexTender_SurcEdit As Integer = 20
    Public Const FlexTender_SelectAcctLed As Integer = 21
    Public Const FlexTender_AcctLedgerName As Integer = 22
    Public Const FlexTender_RefAutNo As Integer = 23
    Public Const FlexTender_RefSlipNo As Integer = 24
    Public Const FlexTender_RefCustName As Integer = 25
    Public Const FlexTender_CcBankNameHide As Integer = 26
    Public Const FlexTender_CcCustomerNameHide As Integer = 27
    Public Const FlexTender_CcExpDate As Integer = 28
    Public Const FlexTender_CcAuthNo As Integer = 29
    Public Const FlexTender_CcSlipNo As Integer = 30
    Public Const FlexTender_CoupBank_name As Integer = 31
    Public Const FlexTender_CoupDenom_Valid As Integer = 32
    Public Const FlexTender_Excess_Recd As Integer = 33
    Public Const FlexTender_PostDated_Days As Integer = 34
    ''' <summary>
    ''' Set to 35, one past the last field index 34.
    ''' </summary>
    Public Const gridcol As Integer = 35
    ''' <summary>
    ''' Numbers stored in the FlexTender_Type field; the Select Case and If tests compare the row's
    ''' text field against these values.
    ''' </summary>
    Enum TenderType
        Cash = 1
        Cheque = 2
        CreditSale = 3
        CreditCard = 4
        Coupon = 5
        DueBill = 6
        Voucher = 7
        OnlinePayment = 8
        EFPTPOS = 9
        MultiCurrency = 10
        RTGS = 11
        NEFT = 12
        CreditNote = 13
    End Enum

#End Region

    ''' <summary>
    ''' Resets every tender output, then walks each row of Paym_Result, setting Paym_Type_Name and
    ''' the cash-drawer flag for every row. Unless Get_Payment_Type_Only is True, it also copies
    ''' that row's amounts and reference details into the matching globals. With
    ''' Get_Payment_Type_Only True, only the name and the drawer flag change and all amounts stay at
    ''' zero.
    ''' </summary>
    Public Sub Get_Tender_Details(Optional ByVal Get_Payment_Type_Only As Boolean = False, Optional ByVal Split_Comp_Book_count As Integer = 1, Optional ByVal Split_CompID As Integer = 0, Optional ByVal Split_DiviId As Integer = 0, Optional ByVal Split_LocaId As Integer = 0)
        Dim i As Integer
        Dim Arr_Paym As Object
        Dim Arr_Recd_Data As Object
        Dim Tap As Boolean = False

        ' Everything is cleared first so that a tender absent from the current Paym_Result does
        ' not keep a value left over from an earlier call.
        Paym_Type_Name = "" '20280117

        PaymTypeCash = 0        '2280127
        PaymTenderAmt = 0       '20280128
        PaymTenderBal = 0       '20280209
        PaymTypeCheque = 0      '2280127
        paym_cheque_code = 0
        paym_cheque_date = ""
        paym_cheque_number = ""                 '2280127
        paym_cheque_name = ""                   '2280127

        PaymTypeCredit = 0      '2280127
        PaymTypeCard = 0
        PaymTypeCardSrv = 0  '2280214
        PaymTypeCardSrvAmt = 0  '2280214
        paym_card_number = ""
        paym_card_expdt = ""
        paym_card_name = ""                     '2280127
        paym_card_holdname = ""                 '2280127
        paym_card_AuthCode = ""                     '2280127
        paym_card_SlipNo = ""                       '2280127
        Paym_online_AuthCode = ""
        PaymTypeCoupon = 0
        PaymTypeCouponSrv = 0  '2280214
        PaymTypeCouponSrvAmt = 0  '2280214
        PaymTypeCompliment = 0
        PaymTypeGiftVoucher = 0
        PaymTypePrepaid = 0
        PaymTypeOnline = 0

        PaymTypeeftPOS = 0
        PaymTypeeftPOSSrv = 0
        PaymTypeeftPOSSrvAmt = 0        '2283029


        PaymTypeDue = 0   '2280127
        PaymTypeCurrecny = 0 '2280127
        PaymTypeRTGS = 0   '2281120
        PaymTypeNEFT = 0   '2281120
        PaymTypeCreditNote = 0 '2281120
        paym_eftPOS_number = ""
        paym_eftPOS_expdt = ""
        paym_eftPOS_name = ""
        paym_eftPOS_AuthCode = ""
        paym_eftPOS_SlipNo = ""
        paym_eftPOS_holdname = ""
        Dim temp_vouch As String

        Dim Temp_vber As String = ""
        Dim Temp_Vamt As String = ""
        Paym_POPup_CashDraw = False
        ' Each element is one tender line of the grid; every line must carry at least the type
        ' field (index 2) and the drawer field (index 4), since both are read before any type
        ' check.
        Arr_Recd_Data = Split(Paym_Result, "@$^*")

        For i = 0 To UBound(Arr_Recd_Data)
            Arr_Paym = Split(Arr_Recd_Data(i), "!#%&")
            ' Checked before the type, so even rows of types with no Case below can raise the
            ' drawer flag.
            If Val(Arr_Paym(FlexTender_PopCashDraw)) = 1 Then
                Paym_POPup_CashDraw = True

            End If

            ' Voucher, online, EFTPOS and multi-currency rows have no Case here, so they fall to
            ' Case Else and change neither the name nor any amount.
            Select Case Arr_Paym(FlexTender_Type)
                Case TenderType.Cash
                    ' The first recognised row decides the code, and any later one turns it into
                    ' SP; for example, a cash row followed by a cheque row gives CA, then SP.
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CA", "SP")           '2280117
                    If Get_Payment_Type_Only = False Then
                        Tender_Balance = CDbl(Tender_Balance)
                        ' The cash amount net of change, e.g. basic 500 with excess 20 gives
                        ' PaymTypeCash 480, PaymTenderAmt 500 and PaymTenderBal 20.
                        PaymTypeCash = Val(Arr_Paym(FlexTender_RefBasicAmt)) - Val(Arr_Paym(FlexTender_Excess_Recd))         '2281125

                        PaymTenderAmt = Val(Arr_Paym(FlexTender_RefBasicAmt))                                                '20280128
                        PaymTenderBal = 0                                                                    '20280209
                        PaymTenderBal = Val(Arr_Paym(FlexTender_Excess_Recd))                                '20280209

                    End If

                Case TenderType.Cheque
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CH", "SP")      '2280117
                    If Get_Payment_Type_Only = False Then

                        ' Cheque, credit, due, RTGS, NEFT and credit-note amounts are assigned
                        ' rather than added, so with two rows of one such type the later row's
                        ' amount and details remain.
                        PaymTypeCheque = Val(Arr_Paym(FlexTender_RefBasicAmt))
                        paym_cheque_date = Arr_Paym(FlexTender_RefDt)
                        paym_cheque_number = Arr_Paym(FlexTender_RefNo)
                        paym_cheque_name = Arr_Paym(FlexTender_RefName)
                        paym_cheque_code = Arr_Paym(FlexTender_AcctLedger)

                    End If

                Case TenderType.CreditSale
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CR", "SP")      '2280117
                    If Get_Payment_Type_Only = False Then
                        PaymTypeCredit = Val(Arr_Paym(FlexTender_RefBasicAmt))


                    End If

                Case TenderType.CreditCard
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CC", "SP")      '2280117
                    If Get_Payment_Type_Only = False Then
                        ' Card amounts and service amounts add up across rows, e.g. card rows of
                        ' 300 and 200 give PaymTypeCard 500; the service percentage and all card
                        ' details come from the last card row.
                        PaymTypeCard = PaymTypeCard + Val(Arr_Paym(FlexTender_RefBasicAmt))
                        PaymTypeCardSrv = Val(Arr_Paym(FlexTender_RefSerPer))       '2280214
                        PaymTypeCardSrvAmt = PaymTypeCardSrvAmt + Val(Arr_Paym(FlexTender_RefSerAmt))           '2280214
                        paym_card_number = Arr_Paym(FlexTender_RefNo)
                        paym_card_expdt = Arr_Paym(FlexTender_RefDt)
                        paym_card_name = Arr_Paym(FlexTender_RefName)
                        paym_card_AuthCode = Arr_Paym(FlexTender_RefAutNo)
                        paym_card_SlipNo = Arr_Paym(FlexTender_RefSlipNo)
                        paym_card_holdname = Arr_Paym(FlexTender_RefCustName)
                        paym_card_code = Arr_Paym(FlexTender_AcctLedger)

                    End If

                Case TenderType.Coupon
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CO", "SP")      '2280117
                    If Get_Payment_Type_Only = False Then
                        ' Coupons follow the same pattern as cards: amounts and service amounts
                        ' accumulate, while the percentage and paym_coup_code come from the last
                        ' coupon row.
                        PaymTypeCoupon = PaymTypeCoupon + Val(Arr_Paym(FlexTender_RefBasicAmt))
                        PaymTypeCouponSrv = Val(Arr_Paym(FlexTender_RefSerPer))     '2280214
                        PaymTypeCouponSrvAmt = PaymTypeCouponSrvAmt + Val(Arr_Paym(FlexTender_RefSerAmt))       '2280214
                        paym_coup_code = Arr_Paym(FlexTender_AcctLedger)

                        If temp_vouch <> "" Then
                            temp_vouch = temp_vouch & "@$^*"
                        End If

                        temp_vouch = temp_vouch & Arr_Paym(FlexTender_AcctLedger)

                        If Temp_Vamt <> "" Then
                            Temp_Vamt = Temp_Vamt & "@$^*"
                        End If

                        Temp_Vamt = Temp_Vamt & Arr_Paym(FlexTender_RefDen)
                    End If

                Case TenderType.DueBill
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "DU", "SP")       '2280117
                    If Get_Payment_Type_Only = False Then
                        PaymTypeDue = Val(Arr_Paym(FlexTender_RefBasicAmt))
                    End If
                Case TenderType.RTGS
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "RT", "SP")       '2281120
                    If Get_Payment_Type_Only = False Then
                        PaymTypeRTGS = Val(Arr_Paym(FlexTender_RefBasicAmt))
                    End If
                Case TenderType.NEFT
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "NF", "SP")   '2281120
                    If Get_Payment_Type_Only = False Then
                        PaymTypeNEFT = Val(Arr_Paym(FlexTender_RefBasicAmt))
                    End If
                Case TenderType.CreditNote
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CN", "SP")   '2281204
                    If Get_Payment_Type_Only = False Then
                        PaymTypeCreditNote = Val(Arr_Paym(FlexTender_RefBasicAmt))
                    End If

                Case Else

            End Select
        Next
        If Get_Payment_Type_Only Then

        Else

        End If


    End Sub        '2280105
    ''' <summary>
    ''' Writes one Tran_Paym_Dtl row per tender in Paym_Result, keyed by Paym_RefNo, the numeric
    ''' value of Transaction_Type and bno. It reads the raw row fields itself instead of the globals
    ''' filled by Get_Tender_Details, and it adjusts the stored amount for each tender type.
    ''' </summary>
    Public Sub Insert_Payment_Details(ByVal bno As Long, ByVal pbno As Long, ByVal vno As Long, OrdTypeCode As Integer, ByVal Paym_Total_Amount As Double, ByVal Paym_Disc_Perc As Double, ByVal Paym_Disc_Amount As Double, ByVal Paym_Tax_Amount As Double, ByVal Paym_RoundOff_Amount As Double, ByVal Paym_Date As String, ByVal SessionID As Long, ByVal Paym_RefNo As Long, ByVal User_Login_Id As Long, ByVal Transaction_Type As String, ByVal Paym_Cust_Code As Long, Optional ByVal Insert_AllPayment_Details As Boolean = True, Optional ByVal Payment_Details_Only As Boolean = False, Optional ByVal Paym_DiscountAmount_BillWise As Double = 0) '2204929 '201204926 '2201117 '2201022
        Dim Array_Paym_Result As Object
        Dim Arr_Paym As Object
        Dim Paym_Amount As Double
        Dim Paym_Tender_Amt As Double
        Dim i As Integer
        Dim Paym_Tender_Excess As Double
        Dim eftPOS_ApproveCode As Long
        Dim eftPOS_SlipNumber As Double
        Dim authcode As Integer      '2240204
        ' With a reference number of 0, no row is written at all.
        If Paym_RefNo = 0 Then Exit Sub
        Array_Paym_Result = Split(Paym_Result, "@$^*")

        ' When Payment_Details_Only is True, the loop is skipped and nothing is inserted.
        If Payment_Details_Only = False Then        '2280404
            For i = 0 To UBound(Array_Paym_Result)      '2281221
                Arr_Paym = Split(Array_Paym_Result(i), "!#%&")  '2281221
                ' The stored amount starts from the basic amount and is adjusted by type below.
                ' The tender, auth and slip values are reset for each row so one row's values
                ' don't carry into the next.
                Paym_Amount = Arr_Paym(FlexTender_RefBasicAmt)              '2280306
                Paym_Tender_Amt = 0
                Paym_Tender_Excess = 0
                authcode = 0        '2240204
                eftPOS_ApproveCode = 0
                eftPOS_SlipNumber = 0
                ' Index 2 is the same field as FlexTender_Type. For cash, the change is taken off:
                ' basic 500 with excess 20 stores 480, and the tender column takes the Amount
                ' field.
                If Arr_Paym(2) = TenderType.Cash Then   '2281221
                    Paym_Amount = Paym_Amount - Val(Arr_Paym(FlexTender_Excess_Recd))          '2280317
                    Paym_Tender_Amt = Arr_Paym(FlexTender_Amount)                                    '2280306
                End If
                ' Card rows store the amount including the service charge, e.g. basic 1000 plus
                ' service 20 stores 1020; EFTPOS rows below do the same.
                If Arr_Paym(FlexTender_Type) = TenderType.CreditCard Then
                    Paym_Amount = Paym_Amount + Val(Arr_Paym(FlexTender_RefSerAmt))     '2280214 
                End If '2281221

                If Arr_Paym(FlexTender_Type) = TenderType.EFPTPOS Then
                    Paym_Amount = Paym_Amount + Val(Arr_Paym(FlexTender_RefSerAmt))     '2283029
                End If      '2281221

                ' For multi-currency, the tender column gets the basic amount and the RefAutNo
                ' field acts as a flag: when it is 1, the excess is taken off the amount. RefCode
                ' and RefSlipNo are carried into the last reference columns.
                If Arr_Paym(FlexTender_Type) = TenderType.MultiCurrency Then
                    Paym_Tender_Amt = Arr_Paym(FlexTender_RefBasicAmt)

                    authcode = Val(Arr_Paym(FlexTender_RefAutNo))

                    If authcode = 1 Then Paym_Amount = Paym_Amount - Val(Arr_Paym(FlexTender_Excess_Recd)) '2240204
                    eftPOS_ApproveCode = Val(Arr_Paym(FlexTender_RefCode))
                    eftPOS_SlipNumber = Val(Arr_Paym(FlexTender_RefSlipNo))
                End If

                ' The excess is written into the balance column for every type, not only cash.
                Paym_Tender_Excess = Val(Arr_Paym(FlexTender_Excess_Recd))
                ' The values appended below must follow the column order of GetSql_Payment
                ' exactly; the 15 values pair one-to-one with its 15 columns.
                Sql = GetSql_Payment()

                Sql = Sql & " values (" & Paym_RefNo & "," & Val(Transaction_Type) & "," & bno & ","
                Sql = Sql & CLng(Val(Arr_Paym(FlexTender_Type))) & "," & Val(Arr_Paym(FlexTender_Code))


                Sql = Sql & "," & Paym_Amount & "," & Paym_Tender_Amt & "," & Paym_Tender_Excess



                Sql = Sql & "," & CLng(Val(Arr_Paym(FlexTender_AcctLedger))) & "," & Val(Arr_Paym(FlexTender_RefSerPer))
                Sql = Sql & "," & Val(Arr_Paym(FlexTender_RefSerAmt))          '2280127  '2280214


                ' These three quoted values land in Bill_Paym_Ref_Name, Bill_Paym_Ref_Date and
                ' Bill_Paym_Ref_Number in that order; they stay 0 on all but multi-currency rows.
                Sql = Sql & ",'" & authcode & "'" '2240204
                Sql = Sql & ",'" & eftPOS_ApproveCode & "'"
                Sql = Sql & ",'" & eftPOS_SlipNumber & "'"
                ' Ts is filled from the database server's clock through Getdate() rather than from
                ' the client.
                Sql = Sql & ",Getdate()"       '2280929
                Sql = Sql & ")"

                ' One insert statement is executed per tender row.
                Con.Execute(Sql)                    '2281224


            Next

        End If
    End Sub
    ''' <summary>
    ''' Returns the INSERT prefix with its column list but no values; Insert_Payment_Details appends
    ''' the matching values clause, so adding or moving a column here needs the same change there.
    ''' </summary>
    Private Function GetSql_Payment()


        Dim Sql1 As String


        Sql1 = "Insert into Tran_Paym_Dtl "         '2281224
        Sql1 = Sql1 & "("
        Sql1 = Sql1 & " Bill_Paym_No, Bill_Paym_Tran_Type, Bill_Paym_Tran_No"

        Sql1 = Sql1 & ", Bill_Paym_TenderType, Bill_Paym_TenderCode, Bill_Paym_Amount" ''2207211
        Sql1 = Sql1 & ", Bill_Paym_Tender, Bill_Paym_Balance, Bill_Paym_Ledger"
        Sql1 = Sql1 & ", Bill_Paym_SrvPerc, Bill_Paym_SrvAmt, Bill_Paym_Ref_Name" '2205208 '2201007
        Sql1 = Sql1 & ", Bill_Paym_Ref_Date, Bill_Paym_Ref_Number"
        Sql1 = Sql1 & ", Ts)" '2207305




        Return Sql1
    End Function

    ''' <summary>
    ''' Replaces a number from 0 to 25 followed by a dot with the letter of that position (0 is A,
    ''' 25 is Z), keeping the dot. For example, "3.1" becomes "D.1", and "12.5" becomes "M.5"
    ''' because "12." is matched before "2.".
    ''' </summary>
    Public Function ReplaceAlphaNumeric(ByVal Content As String) As String
        ' Two-digit numbers are replaced before single digits; if "5." ran before "25.", the text
        ' "25." would turn into "2F." instead of "Z.".
        Content = Replace(Content, "25.", "Z.")
        Content = Replace(Content, "24.", "Y.")
        Content = Replace(Content, "23.", "X.")
        Content = Replace(Content, "22.", "W.")
        Content = Replace(Content, "21.", "V.")
        Content = Replace(Content, "20.", "U.")
        Content = Replace(Content, "19.", "T.")
        Content = Replace(Content, "18.", "S.")
        Content = Replace(Content, "17.", "R.")
        Content = Replace(Content, "16.", "Q.")
        Content = Replace(Content, "15.", "P.")
        Content = Replace(Content, "14.", "O.")
        Content = Replace(Content, "13.", "N.")
        Content = Replace(Content, "12.", "M.")
        Content = Replace(Content, "11.", "L.")
        Content = Replace(Content, "10.", "K.")
        Content = Replace(Content, "9.", "J.")
        Content = Replace(Content, "8.", "I.")
        Content = Replace(Content, "7.", "H.")
        Content = Replace(Content, "6.", "G.")
        Content = Replace(Content, "5.", "F.")
        Content = Replace(Content, "4.", "E.")
        Content = Replace(Content, "3.", "D.")
        Content = Replace(Content, "2.", "C.")
        Content = Replace(Content, "1.", "B.")
        Content = Replace(Content, "0.", "A.")

        Return Content
    End Function
    ''' <summary>
    ''' Turns a 1-based column number into its letter, 1 giving A through 26 giving Z, e.g. "3"
    ''' becomes "C" and "12" becomes "L".
    ''' </summary>
    Public Function Get_Excel_column_Name(ByVal Content As String) As String
        ' Runs from 26 down to 1 so that two-digit numbers are matched whole; if "1" and "2" ran
        ' first, "12" would become "AB" instead of "L".
        Content = Replace(Content, "26", "Z")
        Content = Replace(Content, "25", "Y")
        Content = Replace(Content, "24", "X")
        Content = Replace(Content, "23", "W")
        Content = Replace(Content, "22", "V")
        Content = Replace(Content, "21", "U")
        Content = Replace(Content, "20", "T")
        Content = Replace(Content, "19", "S")
        Content = Replace(Content, "18", "R")
        Content = Replace(Content, "17", "Q")
        Content = Replace(Content, "16", "P")
        Content = Replace(Content, "15", "O")
        Content = Replace(Content, "14", "N")
        Content = Replace(Content, "13", "M")
        Content = Replace(Content, "12", "L")
        Content = Replace(Content, "11", "K")
        Content = Replace(Content, "10", "J")
        Content = Replace(Content, "9", "I")
        Content = Replace(Content, "8", "H")
        Content = Replace(Content, "7", "G")
        Content = Replace(Content, "6", "F")
        Content = Replace(Content, "5", "E")
        Content = Replace(Content, "4", "D")
        Content = Replace(Content, "3", "C")
        Content = Replace(Content, "2", "B")
        Content = Replace(Content, "1", "A")

        Return Content
    End Function

End Module
