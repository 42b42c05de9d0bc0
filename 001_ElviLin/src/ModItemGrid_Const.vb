''' <summary>
''' Drives the item grid and the totals grid of a transaction screen. It holds the row indexes of
''' the totals grid and of a customer grid, the column names of the item grid, and a FormulaContent
''' table that maps each calculation code to its item columns and its totals rows. Calc_Total is the
''' centre: it clears the formula-based totals, walks the item rows, works out each row's amount,
''' net amount and net cost from formula rows read from Mast_Calc_Config, adds each row into the
''' totals, runs CalcMarg, and then applies the bill-level deductions and additions.
''' Assign_Formula_Content must fill FormulaContent before Set_TotalDGV_Height or Calc_Total run,
''' because every column and row lookup goes through it. Get_Item_Grid_Value is how most values are
''' read, so the text of a cell still being edited counts as its value; the other helpers build unit
''' combo cells, temporary XML and hold-table names, quantities, descriptions and tags.
''' </summary>
Module ModItemGrid_Const

    ''' <summary>
    ''' Row or column positions of a customer grid, from Flexcust_Code at 0 through
    ''' FlexCust_Area_Code at 27. FlexCust_Rows is 28, one more than the highest index.
    ''' </summary>
    Public Const Flexcust_Code As Integer = 0
    Public Const FlexCust_Id As Integer = 1
    Public Const Flexcust_name As Integer = 2
    Public Const Flexcust_Addr1 As Integer = 3
    Public Const Flexcust_Addr2 As Integer = 4
    Public Const Flexcust_Addr3 As Integer = 5
    Public Const Flexcust_Place As Integer = 6
    Public Const Flexcust_City As Integer = 7
    Public Const Flexcust_PinCode As Integer = 8
    Public Const Flexcust_Mobile As Integer = 9
    Public Const Flexcust_Phone As Integer = 10
    Public Const FlexCust_DiscountCode As Integer = 11
    Public Const FlexCust_DiscountName As Integer = 12
    Public Const FlexCust_BirthDay As Integer = 13
    Public Const FlexCust_Wedding_Day As Integer = 14
    Public Const FlexCust_Cr_Allowed As Integer = 15
    Public Const FlexCust_Cr_days As Integer = 16
    Public Const FlexCust_Cr_Limit As Integer = 17
    Public Const FlexCust_Allow_Loylaty As Integer = 18
    Public Const FlexCust_Allow_PromotionOffer As Integer = 19
    Public Const FlexCust_Allow_Discount As Integer = 20
    Public Const FlexCust_Emotion_Remark As Integer = 21
    Public Const FlexCust_Type_Id As Integer = 22
    Public Const FlexCust_Loyalty_FromDt As Integer = 23
    Public Const FlexCust_Loyalty_ToDt As Integer = 24
    Public Const FlexCust_Cst_CForm_Tag As Integer = 25
    Public Const FlexCust_Cst_Perc As Integer = 26
    Public Const FlexCust_Area_Code As Integer = 27
    Public Const FlexCust_Rows As Integer = 28

    ''' <summary>
    ''' Row indexes of the totals grid, where column 0 holds the caption and column 1 the value, as
    ''' Set_TotalDgv_Caption and Calc_Total use them. The numbering must stay continuous:
    ''' Set_TotalDGV_Height loops over the ranges FlexInv_ItemDiscAmt to FlexInv_RoundoffAmt and
    ''' FlexInv_BasicAmt to FlexInv_PayableAmt, so inserting or reordering rows changes which rows
    ''' those loops touch.
    ''' </summary>
    Public Const FlexInv_Pur_Acknow As Integer = 0
    Public Const FlexInv_Pur_RefAcknow As Integer = 1
    Public Const FlexInv_GinNo As Integer = 2
    Public Const FlexInv_GinDate As Integer = 3
    Public Const FlexInv_GrnNo As Integer = 4
    Public Const FlexInv_GrnRefNo As Integer = 5
    Public Const FlexInv_GrnDate As Integer = 6
    Public Const FlexInv_BranchTONo As Integer = 7
    Public Const FlexInv_TONo As Integer = 8
    Public Const FlexInv_TORefNo As Integer = 9
    Public Const FlexInv_TODate As Integer = 10
    Public Const FlexInv_ExciseDutyNo As Integer = 11
    Public Const FlexInv_ExciseDutyDate As Integer = 12

    Public Const FlexInv_TINo As Integer = 13
    Public Const FlexInv_TIRefNo As Integer = 14
    Public Const FlexInv_TIDate As Integer = 15
    Public Const FlexInv_SONo As Integer = 16
    Public Const FlexInv_SODate As Integer = 17
    Public Const FlexInv_RNNo As Integer = 18
    Public Const FlexInv_RNRefNo As Integer = 19
    Public Const FlexInv_RNDate As Integer = 20

    Public Const FlexInv_PPNo As Integer = 21
    Public Const FlexInv_PPDate As Integer = 22
    Public Const FlexInv_PickListNo As Integer = 23
    Public Const FlexInv_IndentNo As Integer = 24
    Public Const FlexInv_LoyaltyCode As Integer = 25
    Public Const FlexInv_LoyaltyName As Integer = 26
    Public Const FlexInv_LoyaltyPrize As Integer = 27
    Public Const FlexInv_PassNSlipNo As Integer = 28
    Public Const FlexInv_LR_No As Integer = 29
    Public Const FlexInv_StockClassCode As Integer = 30

    Public Const FlexInv_StockClassName As Integer = 31
    Public Const FlexInv_PbillNo As Integer = 32
    Public Const FlexInv_InvNo As Integer = 33
    Public Const FlexInv_InvDate As Integer = 34
    Public Const FlexInv_InvAmount As Integer = 35
    Public Const FlexInv_TaxAmtIncl As Integer = 36
    Public Const FlexInv_SurChargeAmtIncl As Integer = 37

    Public Const FlexInv_DiscountedAmt As Integer = 38
    Public Const FlexInv_NonDiscountedAmt As Integer = 39
    Public Const FlexInv_BasicAmt As Integer = 40
    Public Const FlexInv_ItemDiscAmt As Integer = 41
    Public Const FlexInv_ItemDisc2_Amt As Integer = 42
    Public Const FlexInv_CashDiscPer As Integer = 43
    Public Const FlexInv_CashDiscAmt As Integer = 44

    Public Const FlexInv_Addln_Disc1_Per As Integer = 45
    Public Const FlexInv_Addln_Disc1_Amt As Integer = 46
    Public Const FlexInv_Addln_Disc2_Per As Integer = 47
    Public Const FlexInv_Addln_Disc2_Amt As Integer = 48
    Public Const FlexInv_Addln_Disc3_Per As Integer = 49
    Public Const FlexInv_Addln_Disc3_Amt As Integer = 50

    Public Const FlexInv_CashDisc2_Per As Integer = 51
    Public Const FlexInv_CashDisc2_Amt As Integer = 52
    Public Const FlexInv_Exchange_Disc_Amt As Integer = 53
    Public Const FlexInv_TaxAmt As Integer = 54
    Public Const FlexInv_SurChargeAmt As Integer = 55
    Public Const FlexInv_Addition_Tax_Amt As Integer = 56
    Public Const FlexInv_ServiceTax As Integer = 57
    Public Const FlexInv_ServiceTaxAmt As Integer = 58
    Public Const FlexInv_Cess_Per As Integer = 59
    Public Const FlexInv_Cess_Amt As Integer = 60
    Public Const FlexInv_AddlCess_Perc As Integer = 61
    Public Const FlexInv_AddlCess_Amt As Integer = 62
    Public Const FlexInv_Freight As Integer = 63
    Public Const FlexInv_PackingCharge As Integer = 64
    Public Const FlexInv_OtherCharge As Integer = 65
    Public Const FlexInv_ShapechargeAmt As Integer = 66
    Public Const FlexInv_RateDeducationAmt As Integer = 67
    Public Const FlexInv_TipsAmt As Integer = 68
    Public Const FlexInv_AbatementAmt As Integer = 69
    Public Const FlexInv_ExciseDutyPerc As Integer = 70
    Public Const FlexInv_ExciseDutyAmt As Integer = 71
    Public Const FlexInv_EduCationalCessPerc As Integer = 72
    Public Const FlexInv_EduCationalCessAmt As Integer = 73
    Public Const FlexInv_AssessableAmt As Integer = 74
    Public Const FlexInv_CSTPerc As Integer = 75
    Public Const FlexInv_CSTAmt As Integer = 76
    Public Const FlexInv_ServiceCharge As Integer = 77
    Public Const FlexInv_ServiceCharge_Amt As Integer = 78

    Public Const FlexInv_Tcs_Perc As Integer = 79
    Public Const FlexInv_Tcs_Amt As Integer = 80
    Public Const FlexInv_Redeem_Dis As Integer = 81

    Public Const FlexInv_Manual_Ded1 As Integer = 82
    Public Const FlexInv_Manual_Ded2 As Integer = 83
    Public Const FlexInv_Manual_Ded3 As Integer = 84
    Public Const FlexInv_Manual_Add1 As Integer = 85
    Public Const FlexInv_Manual_Add2 As Integer = 86
    Public Const FlexInv_Manual_Add3 As Integer = 87


    Public Const FlexInv_PurRetAdjAmt As Integer = 88
    Public Const FlexInv_PurRetAdjCanAmt As Integer = 89
    Public Const FlexInv_RoundoffAmt As Integer = 90
    Public Const FlexInv_PayableAmt As Integer = 91
    Public Const FlexInv_Payable_to_Supplier_Amt As Integer = 92
    Public Const FlexInv_AdvanceAmt As Integer = 93
    Public Const FlexInv_Multiple_AdvanceAmt As Integer = 94
    Public Const FlexInv_OnlinePayment As Integer = 95
    Public Const FlexInv_OnlinePayment_AuthNo As Integer = 96
    Public Const FlexInv_OnlinePayment_AcPost As Integer = 97

    Public Const FlexInv_CtrCode As Integer = 98
    Public Const FlexInv_Cash_Recd As Integer = 99
    Public Const FlexInv_Cash_Paid As Integer = 100
    Public Const FlexInv_Loyalty_Redeemed As Integer = 101
    Public Const FlexInv_Freight_OthPar_ledgercode As Integer = 102
    Public Const FlexInv_Freight_OthPar_ledgername As Integer = 103
    Public Const FlexInv_PackChrg_OthPar_ledgercode As Integer = 104
    Public Const FlexInv_PackChrg_OthPar_ledgername As Integer = 105
    Public Const FlexInv_Credit_Note_Amount As Integer = 106
    Public Const FlexInv_Credit_Note_Adjusted_Amount As Integer = 107
    Public Const FlexInv_Discount_Type_Code As Integer = 108
    Public Const FlexInv_TotQty As Integer = 109
    Public Const FlexInv_UserCode As Integer = 110
    Public Const FlexInv_SessionCode As Integer = 111
    Public Const FlexInv_BillTime As Integer = 112
    ''' <summary>
    ''' Count of totals-grid rows, one more than FlexInv_BillTime at 112.
    ''' </summary>
    Public Const FlexInv_Rows As Integer = 113


    ''--column name
    Public Const Flex_RefNo As String = "RefNo"
    ''' <summary>
    ''' Item-grid column names. Every calculation reads and writes cells by these names, and
    ''' FormulaContent stores them per calculation code, so renaming a grid column means changing
    ''' the constant here as well.
    ''' </summary>
    Public Const Flex_RefSNo As String = "RefSno"
    Public Const Flex_SNo As String = "Sno"
    Public Const Flex_code As String = "Code"
    Public Const Flex_UD_Id As String = "UD_Id"
    Public Const Flex_Desc As String = "Name"
    Public Const Flex_ShortName As String = "ShortName"
    Public Const Flex_EanCode As String = "EanCode"
    Public Const Flex_qty As String = "Qty"
    Public Const Flex_weight_bag As String = "BagWeight"
    Public Const Flex_weight_Used As String = "UsedWeight"
    Public Const Flex_weight_BalanceInHand As String = "BalanceInHandWeight"
    Public Const Flex_weight_ShortExcess As String = "ShortExcessWeight"
    Public Const Flex_Repack_Detail As String = "RepackDetail"
    Public Const Flex_Repack_Detail_Display As String = "DisplayRepackDetail"
    Public Const Flex_FreeQty As String = "FreeQty"
    Public Const Flex_rate As String = "Rate"
    Public Const Flex_Amount As String = "Amount"
    Public Const Flex_Rate_Disc As String = "Rate_Discount"
    Public Const Flex_Rate_DiscAmt As String = "Rate_Discount_Amt"
    Public Const Flex_Item_DisPer1 As String = "Item_Discount_Perc_1"
    Public Const Flex_Item_DisAmt1 As String = "Item_Discount_Amt_1"
    Public Const Flex_Item_DisPer2 As String = "Item_Discount_Perc_2"
    Public Const Flex_Item_DisAmt2 As String = "Item_Discount_Amt_2"
    Public Const Flex_Cash_DisPer1 As String = "Cash_Discount_Perc_1"
    Public Const Flex_Cash_DisAmt1 As String = "Cash_Discount_Amt_1"
    Public Const Flex_Cash_DisPer2 As String = "Cash_Discount_Perc_2"
    Public Const Flex_Cash_DisAmt2 As String = "Cash_Discount_Amt_2"
    Public Const Flex_Cash_DisPer3 As String = "Cash_Discount_Perc_3"
    Public Const Flex_Cash_DisAmt3 As String = "Cash_Discount_Amt_3"
    Public Const Flex_Tax_Type As String = "Tax_Type"
    Public Const Flex_Tax As String = "Tax_Perc"
    Public Const Flex_TaxCode As String = "Tax_Code"
    Public Const Flex_SurCharge As String = "TaxSurCharge_Perc"
    Public Const Flex_SurChargeAmt As String = "TaxSurCharge_Amt"
    Public Const Flex_ServiceTax As String = "ServiceTax"
    Public Const Flex_ServiceTaxAmt As String = "ServiceTaxAmt"
    Public Const Flex_ServiceCharge As String = "ServiceCharge"
    Public Const Flex_ServiceCharge_Amt As String = "ServiceChargeAmt"
    Public Const Flex_TaxAmt As String = "Tax_Amt"
    Public Const Flex_Additional_Tax_Per As String = "Add_Tax_Perc"
    Public Const Flex_Additional_Tax_Amt As String = "Add_Tax_Amt"
    Public Const Flex_NetCost As String = "NetCost"
    Public Const Flex_TaxableCost As String = "TaxableCost"
    Public Const Flex_Selling As String = "Selling"
    Public Const Flex_Mrp As String = "Mrp"
    Public Const Flex_WS_Price1 As String = "WS_Price1"
    Public Const Flex_WS_Price2 As String = "WS_Price2"
    Public Const Flex_WS_Price3 As String = "WS_Price3"
    Public Const Flex_Batch_Dtl_Id As String = "BatchDtlId"
    Public Const Flex_Batch_Sum_Id As String = "BatchSumId"
    Public Const Flex_Prv_TranId As String = "PrvBatchDtlId"
    Public Const Flex_Stock As String = "Stock"
    Public Const Flex_ROI As String = "ROI"
    Public Const Flex_profit As String = "Profit"
    Public Const Flex_Stax As String = "Sal_Tax_Perc"
    Public Const Flex_STaxCode As String = "Sal_Tax_Code"
    Public Const Flex_StaxAmt As String = "Sal_Tax_Amt"
    Public Const Flex_BatchNo As String = "BatchNo"
    Public Const Flex_Expdt As String = "Exp_Date"
    Public Const Flex_PkdDt As String = "Pkd_Date"
    Public Const Flex_ExpdtFormat As String = "Exp_Date_Disp"
    Public Const Flex_PkdDtFormat As String = "Pkd_Date_Disp"
    Public Const Flex_NetAmount As String = "Net_Amt"
    Public Const Flex_ConvCode As String = "Conv_Code"
    Public Const Flex_Convtype As String = "Conv_Type"
    Public Const Flex_ConvQty As String = "Conv_Qty"
    Public Const Flex_MaxQty As String = "Max_Qty"
    Public Const Flex_SoldQty As String = "Sold_Qty"
    Public Const Flex_PriceLevelCode As String = "Price_Level_Code"
    Public Const Flex_PriceLevelName As String = "Price_Level_Name"
    ''' <summary>
    ''' This name contains a space, so a column lookup must match it exactly, space included.
    ''' </summary>
    Public Const Flex_ItemRemarks As String = "Item Remarks"
    Public Const Flex_CustOfferName As String = "Cust_Offer_Name"
    Public Const Flex_CustOfferSourceQty As String = "Cust_Offer_Qty"
    Public Const Flex_CustOfferFreeQty As String = "Cust_Offer_FreeQty"
    Public Const Flex_FreightAmt As String = "Freight"
    Public Const Flex_PackingChargeAmt As String = "Packing_Amt"
    Public Const Flex_OtherChargeAmt As String = "Other_Amt"

    Public Const Flex_ExciseDutyPerc As String = "Excise_Duty_Perc"
    Public Const Flex_ExciseDutyAmt As String = "Excise_Duty_Amt"
    Public Const Flex_EduCationalCessPerc As String = "Educ_Cess_Perc"
    Public Const Flex_EduCationalCessAmt As String = "Educ_Cess_Amt"
    Public Const Flex_AddlEduCationalCessPerc As String = "Addl_Educ_Cess_Perc"
    Public Const Flex_AddlEduCationalCessAmt As String = "Addl_Educ_Cess_Amt"

    Public Const Flex_Cess_Per As String = "Cess_Perc"
    Public Const Flex_Cess_Amt As String = "Cess_Amt"
    Public Const Flex_AddlCess_Perc As String = "Addl_Cess_Perc"
    Public Const Flex_AddlCess_Amt As String = "Addl_Cess_Amt"
    Public Const Flex_FormulaID As String = "Formula_Id"
    Public Const Flex_StockClassID As String = "Stock_Class_Id"
    Public Const Flex_StockClassName As String = "Stock_Class_Name"
    Public Const Flex_Billed_Qty As String = "Billed_Qty"
    Public Const Flex_Return_Qty As String = "Return_Qty"
    Public Const Flex_Exchange_Disc_Amt As String = "Exchange_Disc_Amt"
    Public Const Flex_Min_Sell_Price As String = "Min_Selling_Price"
    Public Const Flex_DiscountableAmt As String = "Discountable_Amt"
    Public Const Flex_NonDiscountableAmt As String = "Non_Discountable_Amt"
    ''' <summary>
    ''' CalcMarg reads this column: when its value is 0, the sales-tax percent is added to the
    ''' selling price before the margin work.
    ''' </summary>
    Public Const Flex_TaxIE As String = "Tax_IE"
    Public Const Flex_DecimalPoint As String = "Decimal_Point"
    Public Const Flex_ItemType As String = "Item_Type"
    Public Const Flex_MinROI As String = "Min_ROI"
    Public Const Flex_ExpConf As String = "Exp_Conf"
    Public Const Flex_BatchConf As String = "Batch_Conf"
    Public Const Flex_PkdConf As String = "Pkd_Conf"
    Public Const Flex_ConvAvail As String = "Conv_Avail"
    Public Const Flex_PriceLevelAvail As String = "Price_Level_Avail"
    Public Const Flex_Shelflife As String = "Shelf_Life"
    Public Const Flex_MinShelflife As String = "Shelf_Life_Min"
    Public Const Flex_Weighing_Scale As String = "Weighing_Scale"
    Public Const Flex_Scan_details As String = "Scan_Details"
    Public Const Flex_Allow_NegativeStock As String = "Allow_Neg_Stock"
    Public Const Flex_Allow_RateEdit As String = "Allow_Rate_Edit"
    Public Const Flex_Allow_Discount As String = "Allow_Discount"
    Public Const Flex_Allow_Loyalty As String = "Allow_Loyalty"
    Public Const Flex_MarkDeliverQty As String = "Mark_Deliv_Qty"
    Public Const Flex_Selling_Type As String = "Selling_Type"
    Public Const Flex_Offer_Details As String = "Offer_Details"
    Public Const Flex_Item_Weight As String = "Item_Weight"
    Public Const Flex_Price_Level_Details As String = "Price_Level_Details"
    Public Const Flex_Tsid As String = "Tsid"
    Public Const Flex_OtherFreeItem As String = "Other_Free_Item"
    Public Const Flex_Old_Details As String = "Old_Details"
    Public Const Flex_Other_Details As String = "Other_Details"
    Public Const Flex_BookType As String = "BookType"
    Public Const Flex_Var_Brand_Code As String = "Var_Brand_Code"
    Public Const Flex_Var_Brand_Name As String = "Var_Brand_Name"
    Public Const Flex_Var_Style_Code As String = "Var_Style_Code"
    Public Const Flex_Var_Style_Name As String = "Var_Style_Name"
    Public Const Flex_Var_Design_Code As String = "Var_Design_Code"
    Public Const Flex_Var_Colour_Code As String = "Var_Colour_Code"
    Public Const Flex_Var_Colour_Name As String = "Var_Colour_Name"
    Public Const Flex_Var_Size_Code As String = "Var_Size_Code"
    Public Const Flex_Var_Size_Name As String = "Var_Size_Name"
    Public Const Flex_Variant_ID As String = "Variant_ID"
    Public Const Flex_Variant_Code As String = "Variant_Code"
    Public Const Flex_Variant_Conf As String = "Variant_Conf"
    Public Const Flex_SalesMan_Code As String = "SalesMan_Code"
    Public Const Flex_SalesMan_Name As String = "SalesMan_Name"
    Public Const Flex_Mtr As String = "Mtr"
    Public Const Flex_MarkUp As String = "MarkUp"
    Public Const Flex_MarkDown As String = "MarkDown"
    Public Const Flex_Discount_Code As String = "Discount_Code"
    Public Const Flex_HSN_Code As String = "HSN_Code"

    ''' <summary>
    ''' Second index of FormulaContent. Index 0 holds the code itself. Indexes 1 and 2 hold the
    ''' item-grid column names for the entered percent and the calculated amount. Indexes 3 and 4
    ''' hold the totals-grid rows for the entered and calculated values. Index 5 holds the header
    ''' amount still left to spread over the rows, and index 6 holds that header amount as a percent
    ''' of the gross.
    ''' </summary>
    Public Const Formula_EnterValue As Integer = 1
    Public Const Formula_CalculatedAmt As Integer = 2
    Public Const Formula_EnterValue_Head As Integer = 3
    Public Const Formula_CalculatedAmt_Head As Integer = 4
    Public Const Formula_Value_Head As Integer = 5
    Public Const Formula_Perc_Head As Integer = 6

    ''' <summary>
    ''' Shared table indexed by calculation code (Calc_No, 0 to 30) and by the Formula_* constants.
    ''' Assign_Formula_Content fills it. Columns 5 and 6 are reset on every Calc_Total run by
    ''' Calculate_formulaBased_Header_ClearTotal and are then rewritten row by row while header
    ''' amounts are spread, so this array is shared state between those calls. Codes whose column
    ''' names are empty strings have no item-grid column.
    ''' </summary>
    Public FormulaContent(30, 6) As String

    ''' <summary>
    ''' Writes the captions into column 0 of the totals grid, one per row index; rows not named here
    ''' keep whatever caption they already had. The manual deduction and addition rows take their
    ''' captions from configuration, and Set_TotalDGV_Height shows those rows only when that caption
    ''' is not empty, so the caption also acts as the switch for the row.
    ''' </summary>
    Public Sub Set_TotalDgv_Caption(ByVal Dgv_Total As DataGridView)

        With Dgv_Total
            ' Rows 0 to 3 and 25 to 28 are addressed by number. They line up with
            ' FlexInv_Pur_Acknow, FlexInv_Pur_RefAcknow, FlexInv_GinNo, FlexInv_GinDate, the three
            ' loyalty rows and FlexInv_PassNSlipNo.
            .Item(0, 0).Value = "Pur Acknowledge"
            .Item(0, 1).Value = "Pur Acknowledge"
            .Item(0, 2).Value = "GIN No"
            .Item(0, 3).Value = "GIN Date"
            .Item(0, 28).Value = "PassInSlipNo"
            .Item(0, ModItemGrid_Const.FlexInv_LR_No).Value = "LR No"

            .Item(0, ModItemGrid_Const.FlexInv_StockClassCode).Value = "StockClassCode"
            .Item(0, ModItemGrid_Const.FlexInv_StockClassName).Value = "Stock Classification"
            .Item(0, ModItemGrid_Const.FlexInv_InvNo).Value = "Invoice No"
            .Item(0, ModItemGrid_Const.FlexInv_InvDate).Value = "Invoice Date"
            .Item(0, ModItemGrid_Const.FlexInv_InvAmount).Value = "Invoice Amount"

            .Item(0, 25).Value = "Loyalty Code"
            .Item(0, 26).Value = "Loyalty Description"
            .Item(0, 27).Value = "Prize"
            .Item(0, ModItemGrid_Const.FlexInv_Loyalty_Redeemed).Value = "Redumption Amount/points"

            .Item(0, ModItemGrid_Const.FlexInv_Freight_OthPar_ledgername).Value = "Freight Payable"
            .Item(0, ModItemGrid_Const.FlexInv_PackChrg_OthPar_ledgername).Value = "Packing Payable"

            .Item(0, ModItemGrid_Const.FlexInv_ItemDiscAmt).Value = "Item Disc Amt"
            .Item(0, ModItemGrid_Const.FlexInv_ItemDisc2_Amt).Value = "Scheme Disc Amt"
            .Item(0, ModItemGrid_Const.FlexInv_NonDiscountedAmt).Value = "NonDiscount Amt"
            .Item(0, ModItemGrid_Const.FlexInv_DiscountedAmt).Value = "Discounted Amt"

            .Item(0, ModItemGrid_Const.FlexInv_CashDiscPer).Value = "Cash Disc %"
            .Item(0, ModItemGrid_Const.FlexInv_CashDiscAmt).Value = "Cash Discount"
            .Item(0, ModItemGrid_Const.FlexInv_CashDisc2_Per).Value = "Scheme Cash Disc %"
            .Item(0, ModItemGrid_Const.FlexInv_CashDisc2_Amt).Value = "Scheme Cash Discount"


            .Item(0, ModItemGrid_Const.FlexInv_TaxAmt).Value = "Tax Amount"
            .Item(0, ModItemGrid_Const.FlexInv_SurChargeAmt).Value = "SurCharge Amount"
            .Item(0, ModItemGrid_Const.FlexInv_Freight).Value = "Freight Amt"
            .Item(0, ModItemGrid_Const.FlexInv_RoundoffAmt).Value = "RoundOff Amt"
            .Item(0, ModItemGrid_Const.FlexInv_Redeem_Dis).Value = "Redeem Discount Amt"
            .Item(0, ModItemGrid_Const.FlexInv_PurRetAdjAmt).Value = "PR Adjusted Amt"

            .Item(0, ModItemGrid_Const.FlexInv_Cash_Recd).Value = "Last Tender Recd"
            .Item(0, ModItemGrid_Const.FlexInv_Cash_Paid).Value = "Change given"
            .Item(0, ModItemGrid_Const.FlexInv_Cess_Per).Value = "Cess %"
            .Item(0, ModItemGrid_Const.FlexInv_Cess_Amt).Value = "Cess Amount"
            .Item(0, ModItemGrid_Const.FlexInv_ServiceTax).Value = "Service Tax %"
            .Item(0, ModItemGrid_Const.FlexInv_ServiceTaxAmt).Value = "Service Tax Amt"
            .Item(0, ModItemGrid_Const.FlexInv_ServiceCharge).Value = "Service Charge %"
            .Item(0, ModItemGrid_Const.FlexInv_ServiceCharge_Amt).Value = "Service Charge Amt"

            .Item(0, ModItemGrid_Const.FlexInv_Addition_Tax_Amt).Value = "Additional Tax Amt"

            .Item(0, ModItemGrid_Const.FlexInv_ExciseDutyPerc).Value = "Excs Duty %"
            .Item(0, ModItemGrid_Const.FlexInv_ExciseDutyAmt).Value = "Excs Duty Amt"
            .Item(0, ModItemGrid_Const.FlexInv_EduCationalCessPerc).Value = "Educational %"
            .Item(0, ModItemGrid_Const.FlexInv_EduCationalCessAmt).Value = "Educational Amt"

            .Item(0, ModItemGrid_Const.FlexInv_AddlCess_Perc).Value = "AdlEducational %"
            .Item(0, ModItemGrid_Const.FlexInv_AddlCess_Amt).Value = "AdlEducational Amt"
            .Item(0, ModItemGrid_Const.FlexInv_PackingCharge).Value = "Packing charge"
            .Item(0, ModItemGrid_Const.FlexInv_OtherCharge).Value = "Other charge"


            .Item(0, ModItemGrid_Const.FlexInv_BasicAmt).Value = "Gross Amount"
            .Item(0, ModItemGrid_Const.FlexInv_PayableAmt).Value = "Payable Amount"
            .Item(0, ModItemGrid_Const.FlexInv_ShapechargeAmt).Value = "Extra charges"
            .Item(0, ModItemGrid_Const.FlexInv_Exchange_Disc_Amt).Value = "Exchange Discount"
            .Item(0, ModItemGrid_Const.FlexInv_Tcs_Perc).Value = "T.C.S %"
            .Item(0, ModItemGrid_Const.FlexInv_Tcs_Amt).Value = "T.C.S Amt"

            .Item(0, ModItemGrid_Const.FlexInv_Addln_Disc1_Per).Value = "Addln Disc1 %"
            .Item(0, ModItemGrid_Const.FlexInv_Addln_Disc2_Per).Value = "Addln Disc2 %"
            .Item(0, ModItemGrid_Const.FlexInv_Addln_Disc3_Per).Value = "Addln Disc3 %"

            .Item(0, ModItemGrid_Const.FlexInv_Addln_Disc1_Amt).Value = "Addln Disc1 Amt"
            .Item(0, ModItemGrid_Const.FlexInv_Addln_Disc2_Amt).Value = "Addln Disc2 Amt"
            .Item(0, ModItemGrid_Const.FlexInv_Addln_Disc3_Amt).Value = "Addln Disc3 Amt"

            .Item(0, ModItemGrid_Const.FlexInv_Manual_Ded1).Value = ModConfigVariable.Config_Var_FlexInv_Manual_Ded1_Value
            .Item(0, ModItemGrid_Const.FlexInv_Manual_Ded2).Value = ModConfigVariable.Config_Var_FlexInv_Manual_Ded2_Value
            .Item(0, ModItemGrid_Const.FlexInv_Manual_Ded3).Value = ModConfigVariable.Config_Var_FlexInv_Manual_Ded3_Value

            .Item(0, ModItemGrid_Const.FlexInv_Manual_Add1).Value = ModConfigVariable.Config_Var_FlexInv_Manual_Add1_Value
            .Item(0, ModItemGrid_Const.FlexInv_Manual_Add2).Value = ModConfigVariable.Config_Var_FlexInv_Manual_Add2_Value
            .Item(0, ModItemGrid_Const.FlexInv_Manual_Add3).Value = ModConfigVariable.Config_Var_FlexInv_Manual_Add3_Value


            ' Only the caption cell of the discount-type row is cleared here; its value in column
            ' 1 is left as it was.
            .Item(0, ModItemGrid_Const.FlexInv_Discount_Type_Code).Value = "" 'just to uncheck the check1

        End With

    End Sub


    ''' <summary>
    ''' Prepares both grids for a formula category. It reads one row per calculation code of the
    ''' category, hides every formula column of the item grid and shows back only the ones each code
    ''' needs. It then sets visibility and read-only state on the totals rows and sizes the totals
    ''' grid to its visible summary rows. If the category has no formula rows, nothing is changed.
    ''' Errors are passed to ShowErrorMsg and the method returns.
    ''' </summary>
    Public Sub Set_TotalDGV_Height(ByVal m_TransType As ClsTransaction.Transaction, ByVal Formula_Cat_Code As Integer, ByVal Dgv_Item As Bp_dataGridView, ByVal Dgv_Total As DataGridView)
        Dim TmprsFormula As New DataView
        Try

            ' The category code is joined into the SQL as an integer. Grouping with
            ' max(calc_total) folds the several formulas of one category into one row per
            ' calculation code, so a code counts as part of the total when any of its formulas
            ' does.
            Sql = "select med_edcc_no, mfcd_display_caption_perc"
            Sql = Sql & ", mfcd_display_caption_amt, calc_perc, calc_profitperc"
            Sql = Sql & ", calc_bill_wise, max(calc_total) calc_total"
            Sql = Sql & " From mast_formula_cat_dtl"
            Sql = Sql & " inner join mast_calc_config on calc_no = med_edcc_no"
            Sql = Sql & " inner join mast_calc_master on Mast_Calc_Code = Calc_Formula_no and Mast_calc_catcode = med_for_cat_id"
            Sql = Sql & " Where med_for_cat_id = " & Formula_Cat_Code
            Sql = Sql & " group by med_edcc_no, mfcd_display_caption_perc"
            Sql = Sql & ", mfcd_display_caption_amt, calc_perc, calc_profitperc"
            Sql = Sql & ", calc_bill_wise"

            ' The cached table is dropped first, so a new category is never served from the
            ' previous fill.
            Con.Remove_DataTable("Formula_Dgv_Height")
            Con.Fill_DataSet(Sql, "Formula_Dgv_Height")
            TmprsFormula = New DataView(Con.Con_DataSet.Tables("Formula_Dgv_Height"), "", "", DataViewRowState.CurrentRows)
            If TmprsFormula.Count > 0 Then

                With Dgv_Item
                    ' First hides every entered-value and calculated-amount column named in
                    ' FormulaContent. Get_Column_Index skips names that are not columns of this
                    ' grid.
                    For i As Integer = 0 To FormulaContent.GetUpperBound(0) - 1
                        If .Get_Column_Index(FormulaContent(i, Formula_EnterValue)) >= 0 Then
                            .Columns(FormulaContent(i, Formula_EnterValue)).Visible = False
                        End If

                        If .Get_Column_Index(FormulaContent(i, Formula_CalculatedAmt)) >= 0 Then
                            .Columns(FormulaContent(i, Formula_CalculatedAmt)).Visible = False
                        End If
                    Next


                    ' Item-level codes (Calc_Bill_Wise 0) that feed the total or the profit are
                    ' shown again. The calculated-amount column is always shown, and the
                    ' entered-value column only when the code takes a percent (calc_perc 1).
                    ' Bill-wise codes stay hidden in the item grid because they are entered on the
                    ' totals grid.
                    For i As Integer = 0 To TmprsFormula.Count - 1
                        If Val(TmprsFormula(i).Item("Calc_Bill_Wise").ToString & "") = 0 And (Val(TmprsFormula(i).Item("Calc_Total").ToString & "") = 1 Or Val(TmprsFormula(i).Item("Calc_ProfitPerc").ToString & "") = 1) Then

                            If Val(TmprsFormula(i).Item("calc_perc").ToString & "") = 1 Then
                                If .Get_Column_Index(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_EnterValue)) >= 0 Then
                                    .Columns(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_EnterValue)).Visible = True
                                End If
                            End If



                            If .Get_Column_Index(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_CalculatedAmt)) >= 0 Then
                                .Columns(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_CalculatedAmt)).Visible = True
                            End If

                        End If
                    Next


                End With


                With Dgv_Total
                    ' Rows FlexInv_ItemDiscAmt (41) to FlexInv_RoundoffAmt (90) are hidden by
                    ' default. The round-off row is always shown, and a manual addition or
                    ' deduction row is shown only when its configured caption is not empty. For a
                    ' purchase, the purchase-return adjustment row keeps its current visibility.
                    ' Formula rows are shown again by the loop further down.
                    For i = FlexInv_ItemDiscAmt To FlexInv_RoundoffAmt
                        If i = FlexInv_RoundoffAmt Then
                            .Rows(i).Visible = True
                        ElseIf i = FlexInv_PurRetAdjAmt And m_TransType = ClsTransaction.Transaction.Nt_Purchase Then
                            'nothing to do
                        ElseIf i = FlexInv_Manual_Add1 And ModConfigVariable.Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                            .Rows(i).Visible = True
                        ElseIf i = FlexInv_Manual_Add2 And ModConfigVariable.Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                            .Rows(i).Visible = True
                        ElseIf i = FlexInv_Manual_Add3 And ModConfigVariable.Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                            .Rows(i).Visible = True
                        ElseIf i = FlexInv_Manual_Ded1 And ModConfigVariable.Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                            .Rows(i).Visible = True
                        ElseIf i = FlexInv_Manual_Ded2 And ModConfigVariable.Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                            .Rows(i).Visible = True
                        ElseIf i = FlexInv_Manual_Ded3 And ModConfigVariable.Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                            .Rows(i).Visible = True
                        Else
                            .Rows(i).Visible = False
                        End If
                    Next

                    ' Gross and payable amounts are results of Calc_Total, so the user cannot edit
                    ' them.
                    .Rows(FlexInv_BasicAmt).ReadOnly = True
                    .Rows(FlexInv_PayableAmt).ReadOnly = True

                    ' On sales and sales returns, round-off and redeem discount are read-only and
                    ' the redeem row is always shown. The six manual rows are hidden whatever
                    ' their configured captions, which overrides the loop above.
                    If m_TransType = ClsTransaction.Transaction.nt_sales Or m_TransType = ClsTransaction.Transaction.Nt_Sales_Return Then
                        .Rows(FlexInv_RoundoffAmt).ReadOnly = True
                        .Rows(FlexInv_Redeem_Dis).ReadOnly = True
                        .Rows(FlexInv_Redeem_Dis).Visible = True

                        .Rows(FlexInv_Manual_Add1).Visible = False
                        .Rows(FlexInv_Manual_Add2).Visible = False
                        .Rows(FlexInv_Manual_Add3).Visible = False
                        .Rows(FlexInv_Manual_Ded1).Visible = False
                        .Rows(FlexInv_Manual_Ded2).Visible = False
                        .Rows(FlexInv_Manual_Ded3).Visible = False
                    End If

                    ' Shows the totals row of each code that is bill-wise or feeds the total or
                    ' the profit. A bill-wise percent code hides its entered-value row; that row
                    ' differs from the calculated row only for codes such as 3 (percent row 43,
                    ' amount row 44). Item-level codes lock cells 1 and 2, because their totals
                    ' are sums of rows. Bill-wise fixed amounts lock only cell 1. Where cell 1
                    ' stays editable, a "%" is written into it.
                    For i = 0 To TmprsFormula.Count - 1
                        If Val(TmprsFormula(i).Item("Calc_Bill_Wise").ToString & "") = 1 Or Val(TmprsFormula(i).Item("Calc_Total").ToString & "") = 1 Or Val(TmprsFormula(i).Item("Calc_ProfitPerc").ToString & "") = 1 Then

                            If Val(TmprsFormula(i).Item("calc_perc").ToString & "") = 1 And Val(TmprsFormula(i).Item("Calc_Bill_Wise").ToString & "") = 1 Then
                                .Rows(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_EnterValue_Head)).Visible = False
                            End If

                            .Rows(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_CalculatedAmt_Head)).Visible = True

                            If Val(TmprsFormula(i).Item("Calc_Bill_Wise").ToString & "") = 0 Then
                                .Rows(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_CalculatedAmt_Head)).Cells(1).ReadOnly = True
                                .Rows(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_CalculatedAmt_Head)).Cells(2).ReadOnly = True
                            End If

                            If Val(TmprsFormula(i).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(TmprsFormula(i).Item("calc_perc").ToString & "") = 0 Then
                                .Rows(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_CalculatedAmt_Head)).Cells(1).ReadOnly = True
                            End If

                            If Not .Rows(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_CalculatedAmt_Head)).Cells(1).ReadOnly Then
                                .Item(1, CInt(FormulaContent(Val(TmprsFormula(i).Item("med_edcc_no").ToString & ""), Formula_CalculatedAmt_Head))).Value = "%"
                            End If

                        End If

                        ' A code that feeds only the profit (not the total) and is code 6 or 7
                        ' also shows the ledger-name row for freight or packing payable. Codes 6
                        ' and 7 map to freight and packing in FormulaContent.
                        If Val(TmprsFormula(i).Item("Calc_ProfitPerc").ToString & "") = 1 And Val(TmprsFormula(i).Item("Calc_Total").ToString & "") = 0 Then
                            If Val(TmprsFormula(i).Item("med_edcc_no").ToString & "") = 6 Then
                                .Rows(FlexInv_Freight_OthPar_ledgername).Visible = True
                            ElseIf Val(TmprsFormula(i).Item("med_edcc_no").ToString & "") = 7 Then
                                .Rows(FlexInv_PackChrg_OthPar_ledgername).Visible = True
                            End If
                        End If


                    Next

                    ' The height is the sum of the visible rows from FlexInv_BasicAmt (40) to
                    ' FlexInv_PayableAmt (91), capped at eight rows plus 2 pixels. For example,
                    ' with 22-pixel rows and ten visible rows, 220 is at least 176, so the grid
                    ' becomes 178 high.
                    Dim ExtraHeight As Integer = 0
                    For i = FlexInv_BasicAmt To FlexInv_PayableAmt
                        If .Rows(i).Visible Then
                            ExtraHeight = ExtraHeight + .Rows(i).Height
                        End If

                    Next
                    Call Get_Config_Variable_Details()
                    If ExtraHeight >= .Rows(FlexInv_BasicAmt).Height * 8 Then
                        ExtraHeight = .Rows(FlexInv_BasicAmt).Height * 8 + 2
                    End If
                    .Height = ExtraHeight
                End With
            End If


        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - Set_TotalDGV_Height")
            Exit Sub
        Finally
            ' Finally runs on both the error path and the normal exit, so the view is disposed
            ' either way.
            TmprsFormula.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the item rows and the totals grid after an edit. Sender is the item grid,
    ''' ColIndex and RowIndex are the edited cell, and EditingText is its uncommitted text, which
    ''' Get_Item_Grid_Value uses so the edit counts before it is committed. Only the edited row is
    ''' recomputed unless RefreshTotal is set, but every filled row is added into the totals, which
    ''' are cleared first. HeaderCalculation makes bill-wise amounts typed on the totals grid get
    ''' spread back over the rows.
    ''' </summary>
    Public Sub Calc_Total(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String,
                          ByVal Bp_Total As DataGridView, ByVal m_TransType As ClsTransaction.Transaction, ByVal XmlDir As String,
                          ByVal XmlFileName As String, ByVal Table_Name As String,
                          Optional ByVal RefreshTotal As Boolean = False, Optional ByVal HeaderCalculation As Boolean = False,
                          Optional ByVal Formula_Cat_Code As Integer = 0, Optional ByVal Recall_Temp_Data As Boolean = True)

        Dim Formula_Caption_Tablename As String
        Formula_Caption_Tablename = "Formula_Calc_" & Formula_Cat_Code
        Dim TmprsFormula As New DataView
        Dim TmprsAddSub As New DataView
        Dim TotalQty As Double
        Dim k As Integer

        Try
            ' The formula rows of a category are fetched once and cached in the dataset as
            ' Formula_Calc_<category>, ordered by Calc_Order. Later calls reuse that table, so
            ' changes in Mast_Calc_Config are not seen until the table is removed.
            If Not Con.Con_DataSet.Tables.Contains(Formula_Caption_Tablename) Then
                Dim Str As String = GetFormulaQuery(Formula_Cat_Code)
                Sql = Str
                Sql = Sql & " Order by Calc_Order"
                Con.Fill_DataSet(Sql, Formula_Caption_Tablename)
            End If

            ' The unfiltered views let Calculate_formulaBased_Header_ClearTotal see every code of
            ' the category. Both views are rebuilt per row further down with a filter on the row's
            ' formula ID. TmprsAddSub is sorted on Calc_No so that Find can locate a code.
            TmprsFormula = New DataView(Con.Con_DataSet.Tables(Formula_Caption_Tablename), "", "Calc_No", DataViewRowState.CurrentRows)
            TmprsAddSub = New DataView(Con.Con_DataSet.Tables(Formula_Caption_Tablename), "", "Calc_No", DataViewRowState.CurrentRows)

            Dim TransCalcFactor As Double

            ' TransCalcFactor is not assigned before this check, so it is 1 here, and the later
            ' division and multiplication by it leave values unchanged.
            If TransCalcFactor = 0 Then TransCalcFactor = 1

            ' The totals are cleared before the loop because Calculate_formulaBased_Header_Total
            ' only adds to them; without this, every total would grow on each call.
            Call Calculate_formulaBased_Header_ClearTotal(Bp_Total, TmprsFormula, HeaderCalculation)


            With CType(Sender, Bp_dataGridView)

                Dim CurrentcolName As String = .Columns(ColIndex).Name
                For i As Integer = 0 To .RowCount - 1
                    ' The first row with a zero serial number or item code ends the list; rows
                    ' after it are ignored even if they are filled.
                    If Val(.Item(Flex_SNo, i).Value) = 0 Or Val(.Item(Flex_code, i).Value) = 0 Then
                        Exit For
                    End If

                    ' A row counts when its quantity or free quantity is nonzero, or when it
                    ' carries a return quantity. Empty rows are skipped, but the loop goes on.
                    If Not (Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_qty)) = 0 And Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_FreeQty)) = 0) Or
                      (Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Return_Qty)) <> 0) Then

                        ' Each row may use its own formula, so the views are refiltered on the
                        ' row's Formula_Id while keeping the Calc_No sort that Find needs.
                        TmprsFormula = New DataView(Con.Con_DataSet.Tables(Formula_Caption_Tablename), "Calc_Formula_No = " & Val(.Item(Flex_FormulaID, i).Value), "Calc_No", DataViewRowState.CurrentRows)
                        TmprsAddSub = New DataView(Con.Con_DataSet.Tables(Formula_Caption_Tablename), "Calc_Formula_No = " & Val(.Item(Flex_FormulaID, i).Value), "Calc_No", DataViewRowState.CurrentRows)


                        ' Only the edited row, or every row on a refresh, has its own cells
                        ' rewritten. The other rows still go into the totals below with their
                        ' stored values.
                        If RefreshTotal Or RowIndex = i Then

                            ' Without formula rows the row is plain: the amount is quantity times
                            ' rate, and the net amount adds the row's tax amount. For example, 3
                            ' at 10.50 with tax 1.58 gives an amount of 31.50 and a net amount of
                            ' 33.08, which also becomes the net cost.
                            If TmprsFormula.Count = 0 Then
                                .Item(Flex_Amount, i).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_qty)) * Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_rate))
                                .Item(Flex_NetAmount, i).Value = Val(.Item(Flex_Amount, i).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_TaxAmt))
                                .Item(Flex_NetCost, i).Value = Val(.Item(Flex_NetAmount, i).Value)
                                .Item(Flex_Amount, i).Value = Format(Val(.Item(Flex_Amount, i).Value), "#0.00")
                                .Item(Flex_NetAmount, i).Value = Format(Val(.Item(Flex_NetAmount, i).Value), "#0.00")
                            Else

                                Dim netCost As Double = 0.0

                                ' The amount starts as quantity times rate. For a purchase return
                                ' it is divided by GetIUQty, which returns 1, so it is unchanged.
                                ' It is then formatted to two decimals.
                                .Item(Flex_Amount, i).Value = (Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_qty)) * Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_rate)))
                                If m_TransType = ClsTransaction.Transaction.Nt_Purchase_Return Then
                                    Dim PQty As Long = GetIUQty(Sender, i)
                                    .Item(Flex_Amount, i).Value = (Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Amount)) / PQty)
                                End If
                                .Item(Flex_Amount, i).Value = Format(Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Amount)), "#0.00")


                                ' These values feed the <<QTY>>, <<SELLING>>, <<MRP>> and
                                ' <<AMOUNT>> tokens of the formulas. Selling and MRP are
                                ' multiplied by quantity so that, like Amount, they are line
                                ' values.
                                Dim _qty As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_qty))
                                Dim _FreeQty As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_FreeQty))
                                Dim _itemAmt As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Amount))
                                Dim _Selling As Double = _qty * Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Selling))
                                Dim _mrp As Double = _qty * Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Mrp))

                                ' Gets the line amount with the percents of codes 4, 5 and 21
                                ' backed out (TaxSettings 4 with AmountWithoutTax True).
                                ' Replace_Formula_2_Value substitutes this value for
                                ' <<AMOUNT-WITHOUTTAX>>.
                                Dim ItemWiseTax As Double = Calculate_formulaBased_TaxAmount(Sender, ColIndex, RowIndex,
                                                                                                                  EditingText, i, _itemAmt,
                                                                                                                  4, TmprsFormula, True, k)

                                ' The net amount is rebuilt from zero by adding each code flagged
                                ' Calc_Total in the loop below.
                                .Item(Flex_NetAmount, i).Value = 0

                                Dim TmpCount As Integer = 0
                                Dim SumDivAmt As Double
                                ' Walks the row's formula codes in Calc_No order (the view's
                                ' sort). Each code's amount is written to its column before the
                                ' next code runs, so later formulas see the amounts of earlier
                                ' codes through their <<n>> tokens.
                                For k = 0 To TmprsFormula.Count - 1
                                    SumDivAmt = 0
                                    TmpCount = Val(TmprsFormula(k).Item("Calc_No").ToString & "")


                                    ' A bill-wise percent code copies its percent from the totals
                                    ' grid (column 1 of its entered-value row) into the row's
                                    ' entered column. It also blanks the calculated amount, so the
                                    ' formula below recomputes it with the header percent.
                                    If Val(TmprsFormula(k).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(TmprsFormula(k).Item("Calc_Perc").ToString & "") = 1 Then

                                        SumDivAmt = Val(Bp_Total.Item(1, CInt(FormulaContent(TmpCount, Formula_EnterValue_Head))).Value)
                                        .Item(FormulaContent(TmpCount, Formula_EnterValue), i).Value = SumDivAmt
                                        .Item(FormulaContent(TmpCount, Formula_CalculatedAmt), i).Value = ""
                                    End If


                                    ' Spreads a bill-wise fixed amount typed on the totals grid
                                    ' over the rows. ClearTotal stored the header amount in
                                    ' Formula_Value_Head and its percent of the previous gross in
                                    ' Formula_Perc_Head. Each row takes its amount times that
                                    ' percent, rounded to 2 places, and the remainder is written
                                    ' back; the last row takes what is left. For example, 10.00
                                    ' over three rows of 100 with a gross of 300 (3.3333%) gives
                                    ' 3.33, 3.33, then 3.33 + 0.01 = 3.34.
                                    If HeaderCalculation And Val(TmprsFormula(k).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(TmprsFormula(k).Item("Calc_Perc").ToString & "") = 0 _
                                        And (Val(TmprsFormula(k).Item("Calc_Total").ToString & "") = 1 Or Val(TmprsFormula(k).Item("Calc_Profitperc").ToString & "") = 1) Then

                                        'Sum Of Item wise Inclusive tax Amount
                                        Dim TmpSumAmt As Double
                                        TmpSumAmt = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Amount))
                                        If TmpSumAmt <> 0 Then

                                            Dim Tmptaxperc As Double
                                            Dim TmpdivAmt As Double
                                            Tmptaxperc = Val(FormulaContent(TmpCount, Formula_Perc_Head))
                                            TmpdivAmt = Val(FormulaContent(TmpCount, Formula_Value_Head))

                                            .Item(FormulaContent(TmpCount, Formula_CalculatedAmt), i).Value = (TmpSumAmt * (Tmptaxperc / 100))
                                            .Item(FormulaContent(TmpCount, Formula_CalculatedAmt), i).Value = Math.Round(Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, FormulaContent(TmpCount, Formula_CalculatedAmt))), 2)

                                            TmpdivAmt = Math.Round(TmpdivAmt, 2) - Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, FormulaContent(TmpCount, Formula_CalculatedAmt)))

                                            ' The row is the last one when it is the grid's last
                                            ' row, or when the next row has a zero serial number
                                            ' or code, the same rule that ends the outer loop.
                                            If i = .RowCount - 1 OrElse Val(.Item(Flex_SNo, i + 1).Value) = 0 OrElse Val(.Item(Flex_code, i + 1).Value) = 0 Then
                                                .Item(FormulaContent(TmpCount, Formula_CalculatedAmt), i).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, FormulaContent(TmpCount, Formula_CalculatedAmt))) + (Math.Round(TmpdivAmt, 2))
                                                TmpdivAmt = 0
                                            End If

                                            FormulaContent(TmpCount, Formula_Value_Head) = TmpdivAmt

                                            .Item(FormulaContent(TmpCount, Formula_CalculatedAmt), i).Value = Format(Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, FormulaContent(TmpCount, Formula_CalculatedAmt))), "#0.00")
                                        End If
                                    End If


                                    ' Calc_Formula is formula text with <<...>> tokens.
                                    ' Replace_Formula_2_Value substitutes the values and returns
                                    ' the code's amount for this row, with the sign following the
                                    ' quantity.
                                    Dim strformula As String = Trim(TmprsFormula(k).Item("Calc_Formula").ToString & "")


                                    Dim FormulaAmt As Double = Replace_Formula_2_Value(Sender, ColIndex, RowIndex, EditingText, i, TmprsFormula, TmprsAddSub,
                                                                                        strformula, _qty, _Selling, _mrp, _itemAmt, ItemWiseTax, k)


                                    ' isStaySame is False only when the edited column is this
                                    ' code's calculated-amount column and the first test fails, so
                                    ' an amount the user types there is kept rather than
                                    ' overwritten by the formula result. Typing into an empty
                                    ' percent column while an amount exists also counts as True.
                                    Dim isStaySame As Boolean
                                    If Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, FormulaContent(TmpCount, Formula_EnterValue))) = 0 And Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, FormulaContent(TmpCount, Formula_CalculatedAmt))) <> 0 And ColIndex = .Get_Column_Index(FormulaContent(TmpCount, Formula_EnterValue)) Then
                                        isStaySame = True
                                    ElseIf ColIndex <> .Get_Column_Index(FormulaContent(TmpCount, Formula_CalculatedAmt)) Then

                                        isStaySame = True
                                    Else
                                        isStaySame = False
                                    End If

                                    TmpCount = Val(TmprsFormula(k).Item("Calc_No").ToString & "")
                                    Dim TmpColIndex As Integer = Val(.Get_Column_Index(FormulaContent(TmpCount, Formula_CalculatedAmt)))

                                    ' A zero result is still written when isStaySame is True, so
                                    ' clearing a percent clears the amount. With a category
                                    ' precision the value is formatted, for example precision 3
                                    ' gives "#0.000". Without a precision, the raw value is
                                    ' written unless it is the column being edited.
                                    If FormulaAmt <> 0 Or isStaySame Then
                                        If Val(TmprsFormula(k).Item("Calc_Cat_precision").ToString & "") <> 0 And isStaySame Then
                                            Dim formatstr As String = "#0." & StrDup(CInt(Val(TmprsFormula(k).Item("Calc_Cat_precision").ToString & "")), "0")
                                            .Item(TmpColIndex, i).Value = Format(FormulaAmt, formatstr)
                                        Else
                                            If ColIndex <> TmpColIndex Then
                                                .Item(TmpColIndex, i).Value = FormulaAmt
                                            End If

                                        End If
                                    End If


                                    ' The cell is read again so that what goes into the totals is
                                    ' the stored value, either typed by the user or formatted.
                                    FormulaAmt = Val(.Item(TmpColIndex, i).Value)

                                    ' The sign comes from TmprsAddSub: Calc_ExcludeTax 1 negates
                                    ' the amount; otherwise the amount is multiplied by Val of the
                                    ' Calc_AddSub text with "1" appended. Codes 4 and 5 without
                                    ' Calc_AddTax add nothing to net amount or net cost.
                                    Dim TmpRow As Integer = TmprsAddSub.Find(TmpCount)

                                    If TmpRow >= 0 Then
                                        If Val(TmprsAddSub(TmpRow).Item("Calc_ExcludeTax").ToString & "") = 1 Then 'it refer include tax
                                            FormulaAmt *= -1
                                        Else
                                            FormulaAmt = FormulaAmt * Val(TmprsAddSub(TmpRow).Item("Calc_AddSub").ToString & "1")
                                        End If

                                        If Val(TmprsAddSub(TmpRow).Item("Calc_AddTax").ToString & "") = 0 _
                                            And (TmpCount = 4 Or TmpCount = 5) Then

                                            FormulaAmt = 0.0

                                        End If

                                    End If

                                    ' Only codes flagged Calc_Total change the net amount; other
                                    ' codes still keep their amount in their own column.
                                    If Val(TmprsFormula(k).Item("Calc_Total").ToString & "") = 1 Then
                                        .Item(Flex_NetAmount, i).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_NetAmount)) + FormulaAmt
                                    End If

                                    ' For purchase orders, purchases and receipt notes, net cost
                                    ' is reset to Amount while netCost is still zero. Each code
                                    ' flagged Calc_Profitperc is then added to it, and a
                                    ' profit-only code (Calc_Total 0) is first divided by
                                    ' TransCalcFactor.
                                    If m_TransType = ClsTransaction.Transaction.Nt_PurchaseOrder Or
                                        m_TransType = ClsTransaction.Transaction.Nt_Purchase Or
                                        m_TransType = ClsTransaction.Transaction.Nt_Receipt_Note Then
                                        If netCost = 0.0 Then
                                            ' Set Initial Net Cost
                                            .Item(Flex_NetCost, i).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Amount))
                                        End If
                                        If Val(TmprsFormula(k).Item("Calc_Profitperc").ToString & "") = 1 Then
                                            If (Val(TmprsFormula(k).Item("Calc_Total").ToString & "") = 0) Then
                                                FormulaAmt = FormulaAmt / TransCalcFactor
                                            End If



                                            .Item(Flex_NetCost, i).Value = Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_NetCost) + FormulaAmt
                                            netCost = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_NetCost))
                                        End If
                                    End If



                                Next
                            End If


                            ' Turns the line net cost into a per-unit cost unless the user is
                            ' editing Net Cost itself. The divisor is quantity times conversion
                            ' plus free quantity; a zero divisor becomes 1, and a zero result
                            ' falls back to the rate. For example, 1100 over 10 units of
                            ' conversion 1 plus 1 free gives 100.0000.
                            If m_TransType = ClsTransaction.Transaction.Nt_PurchaseOrder Or
                                m_TransType = ClsTransaction.Transaction.Nt_Purchase Or
                                m_TransType = ClsTransaction.Transaction.Nt_Receipt_Note Or
                                m_TransType = ClsTransaction.Transaction.Nt_StockTransferIn Then
                                If Not ColIndex = .Get_Column_Index(Flex_NetCost) Then

                                    Dim ItemNetCost As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_NetCost))
                                    Dim _ConvQty As Double = GetConvQty(Sender, i)
                                    Dim QtywithFree As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_qty)) * _ConvQty
                                    QtywithFree = QtywithFree + Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_FreeQty))
                                    If QtywithFree = 0 Then QtywithFree = 1
                                    ItemNetCost = ItemNetCost / QtywithFree
                                    If Val(ItemNetCost) = 0 Then ItemNetCost = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_rate))
                                    ItemNetCost = ItemNetCost * TransCalcFactor
                                    .Item(Flex_NetCost, i).Value = Format(ItemNetCost, "#0.0000")
                                End If
                            End If

                        End If

                        ' Every counted row, not only the edited one, is added into the totals
                        ' grid.
                        Calculate_formulaBased_Header_Total(Sender, ColIndex, RowIndex, EditingText, Bp_Total, i, TmprsFormula, TmprsAddSub, HeaderCalculation)

                        ' Margin work for a recomputed row. For most types, editing ROI on a
                        ' purchase works out the selling price ("S"), and any other edit works out
                        ' the margin ("M"); editing ROI on other types does nothing. For physical
                        ' stock, stock update and indent requests, rows with a batch or a
                        ' non-positive ROI use "M", and the rest work out the cost ("C").
                        If RefreshTotal Or RowIndex = i Then
                            If m_TransType <> ClsTransaction.Transaction.Nt_PhysicalStock And m_TransType <> ClsTransaction.Transaction.Nt_StockUpdate And m_TransType <> ClsTransaction.Transaction.Nt_IndentRequest Then
                                If ColIndex = .Get_Column_Index(Flex_ROI) And RefreshTotal = False Then
                                    If m_TransType = ClsTransaction.Transaction.Nt_Purchase Then
                                        CalcMarg(Sender, ColIndex, RowIndex, EditingText, m_TransType, i, "S")
                                    End If

                                Else
                                    CalcMarg(Sender, ColIndex, RowIndex, EditingText, m_TransType, i, "M")
                                End If
                            Else
                                If Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_Batch_Dtl_Id)) <> 0 Or Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_ROI)) <= 0 Then
                                    CalcMarg(Sender, ColIndex, RowIndex, EditingText, m_TransType, i, "M")
                                Else
                                    CalcMarg(Sender, ColIndex, RowIndex, EditingText, m_TransType, i, "C")
                                End If
                            End If
                        End If


                        ' The total quantity adds quantity times conversion for rows with a
                        ' positive quantity only; free and return quantities are not counted.
                        If Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_qty)) > 0 Then
                            Dim ConvQty As Double = GetConvQty(Sender, i)
                            Dim QtywithFree As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, i, Flex_qty)) * ConvQty
                            TotalQty = TotalQty + QtywithFree

                        End If

                        ' On a refresh or header calculation, the grid is saved through
                        ' ModTransaction.WriteData to the XML file given by XmlDir and
                        ' XmlFileName. The call sits inside the row loop, so it runs once per
                        ' counted row.
                        If RefreshTotal Or HeaderCalculation Then
                            ModTransaction.WriteData(CType(Sender, Bp_dataGridView), XmlDir, XmlFileName, Table_Name, False, 0, m_TransType, True, Recall_Temp_Data, -1)
                        End If
                    End If
                Next

            End With

            With Bp_Total
                ' The total quantity is written even when no row was counted, in which case it is
                ' 0.
                .Item(1, FlexInv_TotQty).Value = TotalQty
            End With

            With Bp_Total
                ' When the gross is nonzero, payable becomes the summed payable minus the redeem
                ' discount and the three manual deductions, plus the three manual additions and
                ' round-off, formatted to two decimals. For example, 1000 - 20 - 5 + 10 + 0.40 =
                ' 985.40.
                If Val(.Item(1, FlexInv_BasicAmt).Value) <> 0 Then


                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) - Val(.Item(1, FlexInv_Redeem_Dis).Value)
                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) - Val(.Item(1, FlexInv_Manual_Ded1).Value)
                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) - Val(.Item(1, FlexInv_Manual_Ded2).Value)
                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) - Val(.Item(1, FlexInv_Manual_Ded3).Value)


                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) + Val(.Item(1, FlexInv_Manual_Add1).Value)
                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) + Val(.Item(1, FlexInv_Manual_Add2).Value)
                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) + Val(.Item(1, FlexInv_Manual_Add3).Value)


                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) + Val(.Item(1, FlexInv_RoundoffAmt).Value)
                    .Item(1, FlexInv_PayableAmt).Value = Format(Val(.Item(1, FlexInv_PayableAmt).Value), "#0.00")
                End If

                ' A purchase-return adjustment shows an extra "Payable after PRA" row holding
                ' payable minus the adjustment, with the same height as the payable row. With no
                ' adjustment that row is hidden.
                If Val(.Item(1, FlexInv_PurRetAdjAmt).Value) <> 0 Then
                    .Item(1, FlexInv_Payable_to_Supplier_Amt).Value = Format(Val(.Item(1, FlexInv_PayableAmt).Value) - Val(.Item(1, FlexInv_PurRetAdjAmt).Value), "#0.00")
                    .Item(0, FlexInv_Payable_to_Supplier_Amt).Value = "Payable after PRA"

                    If Not .Rows(FlexInv_Payable_to_Supplier_Amt).Visible Then
                        .Rows(FlexInv_Payable_to_Supplier_Amt).Visible = True
                        .Rows(FlexInv_Payable_to_Supplier_Amt).Height = .Rows(FlexInv_PayableAmt).Height
                    End If
                Else
                    If .Rows(FlexInv_Payable_to_Supplier_Amt).Visible Then
                        .Rows(FlexInv_Payable_to_Supplier_Amt).Visible = False
                    End If
                End If

            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - Calc_Total")
            Exit Sub
        Finally
            TmprsFormula.Dispose()
            TmprsAddSub.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Works out one calculation code's amount for one item row. It substitutes the fixed tokens
    ''' and each code's current signed amount into FormulaStr, sums the parts separated by "+", and
    ''' then turns that base into the code's amount according to whether the code takes a percent.
    ''' RowCount is the item row and Dv_Index the position of the code in Tmprs. On error it returns
    ''' 0 after showing the message.
    ''' </summary>
    Private Function Replace_Formula_2_Value(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String,
                                            ByVal RowCount As Integer, ByVal Tmprs As DataView, ByVal TmprsAddSub As DataView, ByVal FormulaStr As String,
                                            ByVal Cf_Qty As Double, ByVal Cf_Selling As Double, ByVal Cf_Mrp As Double, ByVal Cf_Amount As Double,
                                            ByVal Cf_AmountWOT As Double, ByVal Dv_Index As Integer) As Object

        'this code is used to place Calc_No_No variable by "0.00"
        Try
            Dim dblvalue As Double
            Dim i, AddSub_dv_idx As Integer
            Dim cno As Integer
            With CType(Sender, Bp_dataGridView)

                Dim CurrentcolName As String = .Columns(ColIndex).Name
                ' Every code of the row's formula is tried as a token <<n>>, carrying the signed
                ' amount from its calculated-amount column; the fixed tokens are replaced on each
                ' pass too. The loop stops as soon as no "<<" is left.
                For i = 0 To Tmprs.Count - 1
                    cno = Val(Tmprs(i).Item("Calc_No").ToString)
                    Dim cPval As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(cno, Formula_CalculatedAmt)))
                    AddSub_dv_idx = TmprsAddSub.Find(cno)
                    If AddSub_dv_idx >= 0 Then
                        If Val(TmprsAddSub(AddSub_dv_idx).Item("Calc_ExcludeTax").ToString & "") = 1 Then
                            cPval *= -1
                        Else
                            cPval = cPval * Val(TmprsAddSub(AddSub_dv_idx).Item("Calc_AddSub").ToString & "1")
                        End If
                    End If
                    FormulaStr = Replace(FormulaStr, "<<QTY>>", Cf_Qty)
                    FormulaStr = Replace(FormulaStr, "<<SELLING>>", Cf_Selling)
                    FormulaStr = Replace(FormulaStr, "<<MRP>>", Cf_Mrp)
                    FormulaStr = Replace(FormulaStr, "<<AMOUNT>>", Cf_Amount)
                    FormulaStr = Replace(FormulaStr, "<<AMOUNT-WITHOUTTAX>>", Cf_AmountWOT)
                    FormulaStr = Replace(FormulaStr, "<<" & cno & ">>", cPval)
                    If InStr(1, FormulaStr, "<<") = 0 Then Exit For
                Next
                ' "<<N/A>>" means the code has no formula, and dblvalue stays 0. Otherwise the
                ' text is split on "+" and each part is read with Val, so "1000+-50" gives 950;
                ' text without a "+" is read by Val as a whole.
                If Not Trim(FormulaStr) = "<<N/A>>" Then
                    If Not InStr(1, FormulaStr, "+") = 0 Then
                        dblvalue = 0
                        Dim SpltStr() As String
                        SpltStr = Split(FormulaStr, "+")
                        For i = 0 To UBound(SpltStr)
                            dblvalue = dblvalue + Val(SpltStr(i))
                        Next
                    Else
                        dblvalue = Val(FormulaStr)
                    End If
                End If

                ' The first code in the view sets the row's Amount (two decimals) and net amount
                ' from its formula result. If that result is zero, the net amount starts from the
                ' existing Amount.
                If Dv_Index = 0 Then

                    If Not dblvalue = 0 Then
                        .Item(Flex_Amount, RowCount).Value = dblvalue.ToString("#0.00")
                        .Item(Flex_NetAmount, RowCount).Value = dblvalue
                    Else
                        .Item(Flex_NetAmount, RowCount).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Amount))
                    End If
                End If


                Dim ActualFormulaAmt As Double = 0

                Dim FPer As Double

                ' cno and FPer now refer to the code being computed at Dv_Index, not to the last
                ' code of the token loop.
                cno = Val(Tmprs(Dv_Index).Item("Calc_No").ToString & "")

                FPer = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(cno, Formula_EnterValue)))
                If Not Val(Tmprs(Dv_Index).Item("Calc_Perc").ToString & "") = 0 Then

                    ' The percent path runs when a percent is present, or when the percent column
                    ' is being edited and the typed text does not end in a space. Here And binds
                    ' tighter than Or.
                    If Not FPer = 0 Or ColIndex = .Get_Column_Index(FormulaContent(cno, Formula_EnterValue)) And Not Microsoft.VisualBasic.Right(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(cno, Formula_EnterValue)), 1) = " " Then

                        'Checking Rate Type 
                        If Val(Tmprs(Dv_Index).Item("Calc_PartOfRate").ToString & "") = 1 And (cno = 4 Or cno = 14) Then
                            ' For codes 4 and 14 that are part of the rate,
                            ' Calculate_formulaBased_TaxAmount backs the tax out of the amount.
                            ActualFormulaAmt = Calculate_formulaBased_TaxAmount(Sender, ColIndex, RowIndex, EditingText, RowCount, dblvalue, cno, Tmprs, False, Dv_Index)
                        ElseIf Val(Tmprs(Dv_Index).Item("Calc_PartOfRate").ToString & "") = 1 And (Not cno = 5 And Not cno = 15 And Not cno = 16) Then
                            ' Other part-of-rate codes (not 5, 15 or 16) take the percent out of
                            ' an inclusive amount: 112 at 12% gives 112 / 112 × 12 = 12.
                            ActualFormulaAmt = dblvalue / (100 + FPer)
                            ActualFormulaAmt = ActualFormulaAmt * FPer
                        Else
                            ' All remaining percent codes take a plain percent of the base: 1000
                            ' at 5% gives 50.
                            ActualFormulaAmt = dblvalue * FPer
                            ActualFormulaAmt /= 100
                        End If

                    Else
                        ' With no percent, codes 4 and 14 give 0. Other codes keep the amount
                        ' already in their calculated-amount column, such as one the user typed.
                        If cno = 4 Or cno = 14 Or cno = 5 And cno = 15 And cno = 16 Then 'Tax, Sur And Additional Tax can't object to negative amount

                            ActualFormulaAmt = 0
                        Else
                            ActualFormulaAmt = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(cno, Formula_CalculatedAmt)))
                        End If

                    End If
                Else
                    ' A code without a percent takes the formula result directly; when its formula
                    ' is <<N/A>>, it takes the amount already in its column.
                    If Val(Tmprs(Dv_Index).Item("Calc_Perc").ToString & "") = 0 And Not Trim(Tmprs(Dv_Index).Item("Calc_Formula").ToString & "") = "<<N/A>>" Then
                        ActualFormulaAmt = dblvalue
                    ElseIf Val(Tmprs(Dv_Index).Item("Calc_Perc").ToString & "") = 0 And Trim(Tmprs(Dv_Index).Item("Calc_Formula").ToString & "") = "<<N/A>>" Then
                        ActualFormulaAmt = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(cno, Formula_CalculatedAmt)))

                    End If
                End If

                ' Only the magnitude is kept, and the sign comes from quantity, so a line with a
                ' negative quantity gives a negative amount whatever the formula's sign.
                Dim AAF As Double

                AAF = Math.Abs(ActualFormulaAmt)

                If Cf_Qty < 0 Then AAF = AAF * -1

                Replace_Formula_2_Value = AAF
            End With


        Catch ex As Exception
            Replace_Formula_2_Value = 0
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - Replace_Formula_2_Value")

        End Try
    End Function

    ''' <summary>
    ''' Backs the tax out of a tax-inclusive amount. TaxSettings 4 gathers the percents entered in
    ''' this row for codes 4, 5 and 21, and TaxSettings 14 gathers those for 14, 15 and 16. With
    ''' AmountWithoutTax, the pre-tax amount is returned instead of the tax. With any other setting
    ''' the result is 0, or the amount itself when AmountWithoutTax is set.
    ''' </summary>
    Private Function Calculate_formulaBased_TaxAmount(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, _
                                                      ByVal RowCount As Integer, ByVal TaxOnAmount As Double, ByVal TaxSettings As Integer, _
                                                      ByVal Tmprs As DataView, ByVal AmountWithoutTax As Boolean, ByVal Dv_Index As Integer) As Double

        Dim TaxAmount As Double

        Try
            With CType(Sender, Bp_dataGridView)
                Dim CurrentcolName As String = .Columns(ColIndex).Name

                'Checking in Tax- 4,14
                'Checking in Include Tax- 5,15,16

                If TaxSettings = 4 Then
                    Dim TaxP, SurChargeP, AddTaxP, TotVatP As Double

                    TaxP = 0
                    SurChargeP = 0
                    AddTaxP = 0

                    For i As Integer = 0 To Tmprs.Count - 1

                        If Val(Tmprs(i).Item("Calc_No").ToString & "") = 4 Then
                            Dim TmpCount As Integer = Val(Tmprs(i).Item("Calc_No").ToString & "")


                            TaxP = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(TmpCount, Formula_EnterValue)))

                        ElseIf Val(Tmprs(i).Item("Calc_No").ToString & "") = 5 Then
                            Dim TmpCount As Integer = Val(Tmprs(i).Item("Calc_No").ToString & "")
                            SurChargeP = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(TmpCount, Formula_EnterValue)))
                        ElseIf Val(Tmprs(i).Item("Calc_No").ToString & "") = 21 Then
                            Dim TmpCount As Integer = Val(Tmprs(i).Item("Calc_No").ToString & "")
                            AddTaxP = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(TmpCount, Formula_EnterValue)))
                        End If
                    Next

                    ' The combined percent treats surcharge as a percent of the tax and adds the
                    ' additional tax on top. For example, tax 5, surcharge 10 and additional 1
                    ' give 1 + 5 × 110 / 100 = 6.5. Then 1065 becomes 1065 / 106.5 × 100 =
                    ' 1000.00, and the tax is 50.
                    TotVatP = CalcNetTaxP(TaxP, SurChargeP, AddTaxP)

                    TaxOnAmount = Math.Round((TaxOnAmount / (100 + TotVatP)) * 100, 2)
                    TaxAmount = TaxOnAmount * (TaxP / 100)

                ElseIf TaxSettings = 14 Then

                    Dim TaxP, SurChargeP, AddTaxP, TotVatP As Double
                    TaxP = 0
                    SurChargeP = 0
                    AddTaxP = 0

                    For i As Integer = 0 To Tmprs.Count - 1

                        If Val(Tmprs(i).Item("Calc_No").ToString & "") = 14 Then
                            Dim TmpCount As Integer = Val(Tmprs(i).Item("Calc_No").ToString & "")
                            TaxP = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(TmpCount, Formula_EnterValue)))
                        ElseIf Val(Tmprs(i).Item("Calc_No").ToString & "") = 15 Then
                            Dim TmpCount As Integer = Val(Tmprs(i).Item("Calc_No").ToString & "")
                            SurChargeP = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(TmpCount, Formula_EnterValue)))
                        ElseIf Val(Tmprs(i).Item("Calc_No").ToString & "") = 16 Then
                            Dim TmpCount As Integer = Val(Tmprs(i).Item("Calc_No").ToString & "")
                            AddTaxP = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(TmpCount, Formula_EnterValue)))
                        End If
                    Next

                    ' For the 14 group, the percents of 15 and 16 are both applied on top of code
                    ' 14: 10, 2 and 1 give 10 × 103 / 100 = 10.3.
                    TotVatP = CalcNetTaxP(TaxP, SurChargeP + AddTaxP, 0)

                    TaxOnAmount = Math.Round((TaxOnAmount / (100 + TotVatP)) * 100, 2)
                    TaxAmount = TaxOnAmount * (TaxP / 100)
                End If

                ' The rounded pre-tax amount is returned here; Calc_Total uses it for the
                ' <<AMOUNT-WITHOUTTAX>> token.
                If AmountWithoutTax Then TaxAmount = TaxOnAmount

            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - Calculate_formulaBased_TaxAmount")
        End Try

        Return TaxAmount
    End Function

    ''' <summary>
    ''' Adds one item row into the totals grid. The row Amount goes into both gross and payable, and
    ''' without formula rows the row's tax is added to tax and payable too. For each code, the row's
    ''' amount is added into the code's totals row, and into payable when the code is flagged
    ''' Calc_Total. Inclusive tax and surcharge are also summed into their own rows. Values use the
    ''' category precision, or "#0" when none is set.
    ''' </summary>
    Private Sub Calculate_formulaBased_Header_Total(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, _
                                                    ByVal Bp_Total As DataGridView, ByVal RowCount As Integer, ByVal Tmprs As DataView, _
                                                    ByVal TmprsAddSub As DataView, ByVal HeaderCalculation As Boolean)

        Dim CurrentcolName As String = CType(Sender, Bp_dataGridView).Columns(ColIndex).Name

        Try
            With Bp_Total

                .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Amount))
                .Item(1, FlexInv_BasicAmt).Value = Val(.Item(1, FlexInv_BasicAmt).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Amount))
                .Item(1, FlexInv_BasicAmt).Value = Val(.Item(1, FlexInv_BasicAmt).Value).ToString("#0.00")

                If Tmprs.Count = 0 Then
                    .Item(1, FlexInv_TaxAmt).Value = Val(.Item(1, FlexInv_TaxAmt).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_TaxAmt))
                    .Item(1, FlexInv_PayableAmt).Value = Val(.Item(1, FlexInv_PayableAmt).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_TaxAmt))
                    .Item(1, FlexInv_TaxAmt).Value = Format(Val(.Item(1, FlexInv_TaxAmt).Value), "#0.00")
                    .Item(1, FlexInv_PayableAmt).Value = Format(Val(.Item(1, FlexInv_PayableAmt).Value), "#0.00")
                End If

                For i As Integer = 0 To Tmprs.Count - 1
                    Dim cno As Integer = Val(Tmprs(i).Item("Calc_No").ToString & "")
                    Dim cPval As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, FormulaContent(cno, Formula_CalculatedAmt)))
                    Dim minusCheck As Boolean = False
                    ' A negative quantity makes every added amount negative, matching the sign
                    ' rule of Replace_Formula_2_Value.
                    If Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_qty)) < 0 Then
                        minusCheck = True
                    End If
                    Dim TmpRow As Integer = TmprsAddSub.Find(cno)
                    Dim AmtFormat As String = "#0"




                    ' Codes whose header amount is being spread keep "#0", but such codes are not
                    ' added to their totals row below.
                    If Val(Tmprs(i).Item("Calc_Cat_precision").ToString & "") <> 0 Then

                        If HeaderCalculation And Val(Tmprs(i).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(TmprsAddSub(TmpRow).Item("Calc_Perc").ToString & "") = 0 _
                            And (Val(Tmprs(i).Item("Calc_Total").ToString & "") = 1 Or Val(Tmprs(i).Item("Calc_Profitperc").ToString & "") = 1) Then

                            'Do Not Change Format

                        Else
                            AmtFormat = "#0." & StrDup(CInt(Val(Tmprs(i).Item("Calc_Cat_precision").ToString & "")), "0")
                        End If

                    End If

                    If TmpRow >= 0 Then
                        If Val(TmprsAddSub(TmpRow).Item("Calc_ExcludeTax").ToString & "") = 1 Then 'it refer include tax
                            cPval *= -1
                        Else
                            cPval = cPval * Val(TmprsAddSub(TmpRow).Item("Calc_AddSub").ToString & "1")
                        End If

                        ' Inclusive tax and surcharge (codes 4 and 5 that are part of the rate and
                        ' not excluded) are summed separately into FlexInv_TaxAmtIncl and
                        ' FlexInv_SurChargeAmtIncl, by magnitude with the quantity's sign.
                        If Val(TmprsAddSub(TmpRow).Item("Calc_PartOfRate").ToString & "") = 1 And Val(TmprsAddSub(TmpRow).Item("Calc_ExcludeTax").ToString & "") = 0 And (cno = 4 Or cno = 5) Then

                            If cno = 4 Then
                                If minusCheck Then
                                    .Item(1, FlexInv_TaxAmtIncl).Value = Format(Val(.Item(1, FlexInv_TaxAmtIncl).Value) + (Math.Abs(cPval) * -1), AmtFormat)
                                Else
                                    .Item(1, FlexInv_TaxAmtIncl).Value = Format(Val(.Item(1, FlexInv_TaxAmtIncl).Value) + Math.Abs(cPval), AmtFormat)
                                End If

                            ElseIf cno = 5 Then
                                If minusCheck Then
                                    .Item(1, FlexInv_SurChargeAmtIncl).Value = Format(Val(.Item(1, FlexInv_SurChargeAmtIncl).Value) + (Math.Abs(cPval) * -1), AmtFormat)
                                Else
                                    .Item(1, FlexInv_SurChargeAmtIncl).Value = Format(Val(.Item(1, FlexInv_SurChargeAmtIncl).Value) + Math.Abs(cPval), AmtFormat)
                                End If
                            End If
                        End If


                    End If


                    ' From here on, cno is the totals-row index of the code's calculated amount,
                    ' taken from FormulaContent.
                    cno = Val(FormulaContent(cno, Formula_CalculatedAmt_Head))


                    ' A bill-wise fixed amount that is in neither the total nor the profit is the
                    ' header value itself, so it is read back rather than added. An amount being
                    ' spread from the header is left alone, because the header is its source. All
                    ' other codes add the row's magnitude with the quantity's sign; for example,
                    ' row discounts of 3.33, 3.33 and 3.34 sum to 10.00.
                    If Val(TmprsAddSub(TmpRow).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(TmprsAddSub(TmpRow).Item("Calc_Perc").ToString & "") = 0 And Val(Tmprs(i).Item("Calc_Total").ToString & "") = 0 And Val(Tmprs(i).Item("Calc_Profitperc").ToString & "") = 0 Then

                        cPval = Val(.Item(1, cno).Value)
                    ElseIf HeaderCalculation And Val(TmprsAddSub(TmpRow).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(TmprsAddSub(TmpRow).Item("Calc_Perc").ToString & "") = 0 And (Val(Tmprs(i).Item("Calc_Total").ToString & "") = 1 Or Val(Tmprs(i).Item("Calc_Profitperc").ToString & "") = 1) Then

                        'If the Bill Wise Disc, Freight & PackingCharge is only for output header. As the output header, the header cell value for total wont and shouldnt change until item qty changes

                    ElseIf minusCheck Then
                        .Item(1, cno).Value = Format(Val(.Item(1, cno).Value) + (Math.Abs(cPval) * -1), AmtFormat)
                    Else
                        .Item(1, cno).Value = Format(Val(.Item(1, cno).Value) + Math.Abs(cPval), AmtFormat)
                    End If


                    ' cno is reset to the code. Codes 4 and 5 that are neither additional tax nor
                    ' excluded tax add nothing to payable.
                    cno = Val(Tmprs(i).Item("Calc_No").ToString & "")
                    If (cno = 4 Or cno = 5) And Val(Tmprs(i).Item("Calc_AddTax").ToString & "") = 0 And Val(Tmprs(i).Item("Calc_ExcludeTax").ToString & "") = 0 Then
                        cPval = 0
                    End If

                    If Val(Tmprs(i).Item("Calc_Total").ToString & "") = 1 Then
                        .Item(1, FlexInv_PayableAmt).Value = Format(Val(.Item(1, FlexInv_PayableAmt).Value) + Val(cPval), "#0.00")
                    End If


                Next
            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - Calculate_formulaBased_Header_Total")
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Clears the totals before Calc_Total adds the rows back. Gross, payable and, without formula
    ''' rows, tax are blanked. For each code, the spreading slots in FormulaContent are reset,
    ''' header amounts to be spread are recorded, fixed bill-wise amounts are kept, and all other
    ''' code totals and inclusive-tax rows are blanked.
    ''' </summary>
    Private Sub Calculate_formulaBased_Header_ClearTotal(ByVal Bp_total As DataGridView, ByVal Tmprs As DataView, ByVal HeaderCalculation As Boolean)
        Dim Tmpamt As Double

        Try
            With Bp_total

                ' The gross is saved before it is blanked. It holds the previous run's gross and
                ' serves as the base for the spreading percent.
                Tmpamt = Val(.Item(1, FlexInv_BasicAmt).Value)

                .Item(1, FlexInv_PayableAmt).Value = ""
                .Item(1, FlexInv_BasicAmt).Value = ""
                If Tmprs.Count = 0 Then
                    .Item(1, FlexInv_TaxAmt).Value = ""
                End If

                For i As Integer = 0 To Tmprs.Count - 1

                    Dim cno As Integer = Val(Tmprs(i).Item("Calc_No").ToString & "")
                    FormulaContent(cno, Formula_Value_Head) = 0
                    FormulaContent(cno, Formula_Perc_Head) = 0

                    If cno >= 0 Then
                        ' For a header amount that is to be spread, the amount typed in its totals
                        ' row is stored in Formula_Value_Head, and its percent of the previous
                        ' gross, rounded to 4 places, in Formula_Perc_Head; for example, 10 on 300
                        ' gives 3.3333.
                        If HeaderCalculation And Val(Tmprs(i).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(Tmprs(i).Item("Calc_Perc").ToString & "") = 0 And (Val(Tmprs(i).Item("Calc_Total").ToString & "") = 1 Or Val(Tmprs(i).Item("Calc_Profitperc").ToString & "") = 1) Then

                            'Setting Header Value
                            FormulaContent(cno, Formula_Value_Head) = Val(.Item(1, CInt(FormulaContent(cno, Formula_CalculatedAmt_Head))).Value)

                            ' With a previous gross of 0 the percent stays 0, so each row takes 0
                            ' and the last row takes the whole amount.
                            If Not Tmpamt = 0 Then
                                FormulaContent(cno, Formula_Perc_Head) = Math.Round((Val(.Item(1, CInt(FormulaContent(cno, Formula_CalculatedAmt_Head))).Value) * 100) / Tmpamt, 4)
                            End If

                        Else
                            ' Fixed bill-wise amounts outside the total and profit are typed on
                            ' the totals grid, so they must survive the clearing.
                            If Val(Tmprs(i).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(Tmprs(i).Item("Calc_Perc").ToString & "") = 0 And (Val(Tmprs(i).Item("Calc_Total").ToString & "") = 0 And Val(Tmprs(i).Item("Calc_Profitperc").ToString & "") = 0) Then

                            ElseIf HeaderCalculation And Val(Tmprs(i).Item("Calc_Bill_Wise").ToString & "") = 1 And Val(Tmprs(i).Item("Calc_Perc").ToString & "") = 0 And (Val(Tmprs(i).Item("Calc_Total").ToString & "") = 1 Or Val(Tmprs(i).Item("Calc_Profitperc").ToString & "") = 1) Then

                            Else
                                ' Only nonzero totals cells are blanked. Clearing code 4 or 5 also
                                ' blanks its inclusive-tax row.
                                If Not Val(.Item(1, CInt(FormulaContent(cno, Formula_CalculatedAmt_Head))).Value) = 0 Then
                                    .Item(1, CInt(FormulaContent(cno, Formula_CalculatedAmt_Head))).Value = ""
                                End If
                                If cno = 4 Then
                                    .Item(1, FlexInv_TaxAmtIncl).Value = ""
                                ElseIf cno = 5 Then
                                    .Item(1, FlexInv_SurChargeAmtIncl).Value = ""
                                End If
                            End If

                        End If

                    End If

                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - Calculate_formulaBased_Header_ClearTotal")
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Links cost, selling price and margin for one row. MarSel "M" works out the margin and profit
    ''' percent from selling price and net cost, "S" works out the selling price from cost and
    ''' margin, and "C" works out the cost from selling price and margin. The "PF_" modes first pick
    ''' other bases and then map to "S" or "M". A Price_Level_Selling of -99 returns the price
    ''' through that ByRef argument instead of writing it to the grid.
    ''' </summary>
    Public Sub CalcMarg(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal m_TransType As ClsTransaction.Transaction, ByVal RowCount As Integer, _
                        ByVal MarSel As String, Optional ByVal Price_Fix_MarginPerc As Double = 0.0, Optional ByVal Price_Fix_RoundOff As Double = 0.0, Optional ByVal Price_Fix_ByAmount As Boolean = False, Optional ByVal Price_Fix_RoundOff_Type As Integer = 0, Optional ByVal Price_Fix_Apply_Mrp_as_Selling As Boolean = False, Optional ByRef Price_Level_Selling As Double = 0.0)
        Dim ItemRate, SellingPrice, Mrpprice, MarginPerc, ExpensePerc As Object
        Dim BaseCurQty As Double
        Dim TaxAmt As Double, AdlTaxAmt As Double

        Dim Tmprs As New DataView

        Try
            With CType(Sender, Bp_dataGridView)
                Dim CurrentcolName As String = .Columns(ColIndex).Name


                ' The cost is the row's net cost (per unit after Calc_Total), the margin is the
                ' ROI column, and BaseCurQty is the conversion quantity (1 when absent).
                ItemRate = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_NetCost))

                SellingPrice = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Selling))
                Mrpprice = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Mrp))
                MarginPerc = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_ROI))
                BaseCurQty = GetConvQty(Sender, RowCount)

                TaxAmt = 0
                AdlTaxAmt = 0

                ' For purchases and purchase orders, when code 4 is flagged Calc_AddTax, the row's
                ' tax per base unit counts as additional tax: 120 over 10 units of conversion 12
                ' gives 1. Opening stock takes the whole tax amount.
                If m_TransType = ClsTransaction.Transaction.Nt_Purchase Or m_TransType = ClsTransaction.Transaction.Nt_PurchaseOrder Then

                    ' Calc_Margin is filled only when absent, using the formula of the row being
                    ' handled at that time; later rows and calls reuse it.
                    If Not ModConnect.Con.Con_DataSet.Tables.Contains("Calc_Margin") Then
                        Sql = "select Calc_AddTax, Calc_PartOfRate from Mast_Calc_Config where Calc_No = 4 and Calc_Formula_No = " & Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_FormulaID))
                        ModConnect.Con.Fill_DataSet(Sql, "Calc_Margin")
                    End If
                    Tmprs = New DataView(ModConnect.Con.Con_DataSet.Tables("Calc_Margin"), "", "", DataViewRowState.CurrentRows)
                    If Tmprs.Count > 0 Then

                        If Val(Tmprs(0).Item("Calc_AddTax").ToString & "") = 1 Then
                            AdlTaxAmt = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_TaxAmt))
                            If Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_qty)) > 0 Then
                                AdlTaxAmt = (AdlTaxAmt / (Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_qty)) * BaseCurQty))
                            End If
                        End If

                    End If
                ElseIf m_TransType = ClsTransaction.Transaction.Nt_OpeningStock Then
                    AdlTaxAmt = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_TaxAmt))
                End If


                ' Without a price-level selling value, rounding defaults to a step of 5 with type
                ' 2.
                If Price_Fix_RoundOff = 0 And Price_Level_Selling = 0 Then Price_Fix_RoundOff = 5
                If Price_Fix_RoundOff_Type = 0 And Price_Level_Selling = 0 Then Price_Fix_RoundOff_Type = 2 'ceil

                ' A fixed margin passed by the caller, or the -99 request, replaces the row's ROI.
                If (Not Price_Fix_MarginPerc = 0) Or Price_Level_Selling = -99 Then
                    MarginPerc = Price_Fix_MarginPerc
                End If

                ' PF_M uses the MRP as the selling price, and the margin is worked out from it.
                If MarSel = "PF_M" Then
                    SellingPrice = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Mrp))
                    MarSel = "M"
                End If


                ' PF_BC uses the rate as the cost base, and PF_NC keeps the net cost; both then
                ' work out a new selling price.
                If MarSel = "PF_BC" Then
                    ItemRate = Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_rate))
                    MarSel = "S"
                End If


                If MarSel = "PF_NC" Then
                    MarSel = "S"
                End If

                ' PF_SP and PF_MRP make the selling price or the MRP the base and negate the
                ' margin, so a figure of 10 lowers the price: 200 becomes 180.
                If MarSel = "PF_SP" Then
                    ItemRate = SellingPrice
                    MarginPerc *= -1
                    MarSel = "S"
                End If

                If MarSel = "PF_MRP" Then
                    ItemRate = Mrpprice
                    MarginPerc *= -1
                    MarSel = "S"
                End If

                ' The gap between MRP (or selling price) and cost is cut by the percent, and the
                ' rest is restated as a margin on cost. For example, MRP 150, cost 100 and 20
                ' percent give a gap of 50, 40 after the cut, a margin of 40 percent, and a
                ' selling price of 140.
                If MarSel = "PF_MARGIN_MRP" Or MarSel = "PF_MARGIN_SELLING" Then

                    If MarSel = "PF_MARGIN_MRP" Then
                        SellingPrice = Mrpprice - ItemRate
                    End If

                    If MarSel = "PF_MARGIN_SELLING" Then
                        SellingPrice = SellingPrice - ItemRate
                    End If

                    SellingPrice = Val(SellingPrice) * ((100 - MarginPerc) / 100)

                    MarginPerc = (Val(SellingPrice) * 100) / ItemRate

                    MarSel = "S"

                End If

                ' With Price_Fix_ByAmount, the margin is an amount added to cost: 100 plus 15
                ' gives a cost of 115 with a zero margin.
                If Price_Fix_ByAmount Then
                    ItemRate += MarginPerc
                    MarginPerc = 0
                End If

                '' convert tax inclusive to tax exclude
                If (Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_TaxIE)) = 0) Then
                    ' When Tax_IE is 0, the sales-tax percent is added to the selling price,
                    ' rounded to 2 places: 100 at 12 percent becomes 112.
                    SellingPrice += Math.Round(((SellingPrice * Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Stax))) / 100), 2)
                End If

                ' The margin on cost is rounded to 4 places, and is 0 when the cost is 0; selling
                ' 100 on a cost of 80 gives 25. It is written to ROI when that column exists.
                If MarSel = "M" Then
                    If Not ItemRate = 0 Then
                        MarginPerc = (Math.Round(((SellingPrice - ItemRate) * 100) / ItemRate, 4))
                    Else
                        MarginPerc = 0
                    End If
                    If .Get_Column_Index(Flex_ROI) >= 0 Then
                        .Item(Flex_ROI, RowCount).Value = Format(MarginPerc, "#0.00")
                    End If

                    ' The profit percent takes the sales tax out of the selling price and the
                    ' additional tax out of the cost. For example, selling 112 at 12 percent
                    ' carries 12 of tax, so with a cost of 80 the profit is (112 - 12 - 80) × 100
                    ' / 100 = 20.
                    TaxAmt = ((SellingPrice / (100 + Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Stax)))) * Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Stax)))

                    If Not ItemRate = 0 And Not SellingPrice = 0 Then
                        Dim CheckTaxAmt As Double = TaxAmt

                        ExpensePerc = Math.Round(((SellingPrice - Val(TaxAmt) - (ItemRate - Val(AdlTaxAmt))) * 100) / (SellingPrice - CheckTaxAmt), 4)
                    Else

                        ExpensePerc = 0

                    End If

                    If .Get_Column_Index(Flex_profit) >= 0 Then
                        .Item(Flex_profit, RowCount).Value = Format(ExpensePerc, "#0.00")
                    End If

                ElseIf MarSel = "S" Then
                    ' The selling price is cost plus margin, so 80 at 25 percent gives 100. When
                    ' Tax_IE is 0 and no fixed margin was passed, the sales tax is then taken out,
                    ' and 100 at 12 percent becomes 89.29.
                    SellingPrice = ItemRate + ((ItemRate * MarginPerc) / 100)

                    If Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_TaxIE)) = 0 And Price_Fix_MarginPerc = 0 Then
                        TaxAmt = ((SellingPrice / (100 + Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Stax)))) * Val(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Stax)))
                        SellingPrice = SellingPrice - TaxAmt
                    End If

                    ' The price goes back through Price_Level_Selling or into the Selling column.
                    ' Either way it is formatted to two decimals and passed through RoundedOff
                    ' with the chosen step and type. With Price_Fix_Apply_Mrp_as_Selling, the
                    ' rounded selling price is copied into MRP.
                    If Price_Level_Selling = -99 Then
                        Price_Level_Selling = Format(SellingPrice, "#0.00")
                        Price_Level_Selling = RoundedOff(Price_Fix_RoundOff, Trim(CStr(Price_Level_Selling)), Price_Fix_RoundOff_Type)
                    Else
                        .Item(Flex_Selling, RowCount).Value = Format(SellingPrice, "#0.00")
                        .Item(Flex_Selling, RowCount).Value = RoundedOff(Price_Fix_RoundOff, Trim(Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Selling)), Price_Fix_RoundOff_Type)

                        If Price_Fix_Apply_Mrp_as_Selling Then
                            If .Get_Column_Index(Flex_Mrp) >= 0 Then
                                .Item(Flex_Mrp, RowCount).Value = Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_Selling)
                            End If
                        End If
                    End If


                ElseIf MarSel = "C" Then
                    ' The cost is the selling price with the margin taken out: 125 at 25 percent
                    ' gives 100.0000. On opening stock the rate is set to that cost as well.
                    ItemRate = ((SellingPrice / (100 + MarginPerc)) * 100)
                    If .Get_Column_Index(Flex_NetCost) >= 0 Then
                        .Item(Flex_NetCost, RowCount).Value = Format(ItemRate, "#0.0000")
                    End If

                    If m_TransType = ClsTransaction.Transaction.Nt_OpeningStock Then
                        If .Get_Column_Index(Flex_rate) >= 0 Then
                            .Item(Flex_rate, RowCount).Value = Get_Item_Grid_Value(Sender, RowIndex, CurrentcolName, EditingText, RowCount, Flex_NetCost)
                        End If
                    End If
                End If

            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - CalcMarg")

        End Try


    End Sub

    ''' <summary>
    ''' Builds the query for every formula of the category, joined to the category detail on the
    ''' calculation code; Calc_Total appends the ordering. The category code is joined into the text
    ''' as an integer.
    ''' </summary>
    Private Function GetFormulaQuery(ByVal Formula_Cat_Code As Integer) As String

        Dim strQry As String

        strQry = "select Calc_Formula_No, Calc_No, Calc_Perc, Calc_Formula, Calc_Profitperc, Calc_AddSub, Calc_Order"
        strQry = strQry & ", Calc_PartOfRate, Calc_AddTax, Calc_Cat_precision, Calc_ExcludeTax"
        strQry = strQry & ", Calc_Bill_Wise, Calc_Total"
        strQry = strQry & " from Mast_Calc_Config"
        strQry = strQry & " inner join Mast_Formula_Cat_Dtl on med_edcc_no = Calc_No and med_for_cat_id = " & Formula_Cat_Code

        GetFormulaQuery = strQry

    End Function

    ''' <summary>
    ''' Fills FormulaContent once per code: column 0 gets the code, 1 and 2 the item-grid column
    ''' names, and 3 and 4 the totals-grid rows. Codes 6, 7 and 24 use one column for both the
    ''' entered and the calculated value, so they share a cell. Codes with empty names have no item
    ''' column and work only on the totals grid. It must run before Set_TotalDGV_Height or
    ''' Calc_Total.
    ''' </summary>
    Public Sub Assign_Formula_Content()


        FormulaContent(1, 0) = 1
        FormulaContent(1, Formula_EnterValue) = Flex_Rate_Disc
        FormulaContent(1, Formula_CalculatedAmt) = Flex_Rate_DiscAmt
        FormulaContent(1, Formula_EnterValue_Head) = FlexInv_RateDeducationAmt
        ' Row indexes are stored as text, because FormulaContent is a String array; callers
        ' convert them back with CInt or Val.
        FormulaContent(1, Formula_CalculatedAmt_Head) = FlexInv_RateDeducationAmt

        FormulaContent(2, 0) = 2
        FormulaContent(2, Formula_EnterValue) = Flex_Item_DisPer1
        FormulaContent(2, Formula_CalculatedAmt) = Flex_Item_DisAmt1
        FormulaContent(2, Formula_EnterValue_Head) = FlexInv_ItemDiscAmt
        FormulaContent(2, Formula_CalculatedAmt_Head) = FlexInv_ItemDiscAmt

        FormulaContent(3, 0) = 3
        FormulaContent(3, Formula_EnterValue) = Flex_Cash_DisPer1
        FormulaContent(3, Formula_CalculatedAmt) = Flex_Cash_DisAmt1
        FormulaContent(3, Formula_EnterValue_Head) = FlexInv_CashDiscPer
        FormulaContent(3, Formula_CalculatedAmt_Head) = FlexInv_CashDiscAmt

        FormulaContent(4, 0) = 4
        FormulaContent(4, Formula_EnterValue) = Flex_Tax
        FormulaContent(4, Formula_CalculatedAmt) = Flex_TaxAmt
        FormulaContent(4, Formula_EnterValue_Head) = FlexInv_TaxAmt
        FormulaContent(4, Formula_CalculatedAmt_Head) = FlexInv_TaxAmt

        FormulaContent(5, 0) = 5
        FormulaContent(5, Formula_EnterValue) = Flex_SurCharge
        FormulaContent(5, Formula_CalculatedAmt) = Flex_SurChargeAmt
        FormulaContent(5, Formula_EnterValue_Head) = FlexInv_SurChargeAmt
        FormulaContent(5, Formula_CalculatedAmt_Head) = FlexInv_SurChargeAmt


        FormulaContent(6, 0) = 6
        FormulaContent(6, Formula_EnterValue) = Flex_FreightAmt
        FormulaContent(6, Formula_CalculatedAmt) = Flex_FreightAmt
        FormulaContent(6, Formula_EnterValue_Head) = FlexInv_Freight
        FormulaContent(6, Formula_CalculatedAmt_Head) = FlexInv_Freight


        FormulaContent(7, 0) = 7
        FormulaContent(7, Formula_EnterValue) = Flex_PackingChargeAmt
        FormulaContent(7, Formula_CalculatedAmt) = Flex_PackingChargeAmt
        FormulaContent(7, Formula_EnterValue_Head) = FlexInv_PackingCharge
        FormulaContent(7, Formula_CalculatedAmt_Head) = FlexInv_PackingCharge

        FormulaContent(8, 0) = 8
        FormulaContent(8, Formula_EnterValue) = ""
        FormulaContent(8, Formula_CalculatedAmt) = ""
        FormulaContent(8, Formula_EnterValue_Head) = FlexInv_ShapechargeAmt
        FormulaContent(8, Formula_CalculatedAmt_Head) = FlexInv_ShapechargeAmt

        FormulaContent(9, 0) = 9
        FormulaContent(9, Formula_EnterValue) = Flex_ServiceTax
        FormulaContent(9, Formula_CalculatedAmt) = Flex_ServiceTaxAmt
        FormulaContent(9, Formula_EnterValue_Head) = FlexInv_ServiceTax
        FormulaContent(9, Formula_CalculatedAmt_Head) = FlexInv_ServiceTaxAmt

        FormulaContent(10, 0) = 10
        FormulaContent(10, Formula_EnterValue) = ""
        FormulaContent(10, Formula_CalculatedAmt) = ""
        FormulaContent(10, Formula_EnterValue_Head) = FlexInv_OtherCharge
        FormulaContent(10, Formula_CalculatedAmt_Head) = FlexInv_OtherCharge

        FormulaContent(11, 0) = 11
        FormulaContent(11, Formula_EnterValue) = ""
        FormulaContent(11, Formula_CalculatedAmt) = ""
        FormulaContent(11, Formula_EnterValue_Head) = FlexInv_TipsAmt
        FormulaContent(11, Formula_CalculatedAmt_Head) = FlexInv_TipsAmt

        FormulaContent(12, 0) = 12
        FormulaContent(12, Formula_EnterValue) = ""
        FormulaContent(12, Formula_CalculatedAmt) = ""
        FormulaContent(12, Formula_EnterValue_Head) = FlexInv_CSTPerc
        FormulaContent(12, Formula_CalculatedAmt_Head) = FlexInv_CSTAmt

        FormulaContent(13, 0) = 13
        FormulaContent(13, Formula_EnterValue) = ""
        FormulaContent(13, Formula_CalculatedAmt) = ""
        FormulaContent(13, Formula_EnterValue_Head) = FlexInv_AbatementAmt
        FormulaContent(13, Formula_CalculatedAmt_Head) = FlexInv_AbatementAmt


        FormulaContent(14, 0) = 14
        FormulaContent(14, Formula_EnterValue) = Flex_ExciseDutyPerc
        FormulaContent(14, Formula_CalculatedAmt) = Flex_ExciseDutyAmt
        FormulaContent(14, Formula_EnterValue_Head) = FlexInv_ExciseDutyPerc
        FormulaContent(14, Formula_CalculatedAmt_Head) = FlexInv_ExciseDutyAmt

        FormulaContent(15, 0) = 15
        FormulaContent(15, Formula_EnterValue) = Flex_EduCationalCessPerc
        FormulaContent(15, Formula_CalculatedAmt) = Flex_EduCationalCessAmt
        FormulaContent(15, Formula_EnterValue_Head) = FlexInv_EduCationalCessPerc
        FormulaContent(15, Formula_CalculatedAmt_Head) = FlexInv_EduCationalCessAmt

        FormulaContent(16, 0) = 16
        FormulaContent(16, Formula_EnterValue) = Flex_AddlCess_Perc
        FormulaContent(16, Formula_CalculatedAmt) = Flex_AddlCess_Amt
        FormulaContent(16, Formula_EnterValue_Head) = FlexInv_AddlCess_Perc
        FormulaContent(16, Formula_CalculatedAmt_Head) = FlexInv_AddlCess_Amt

        FormulaContent(17, 0) = 17
        FormulaContent(17, Formula_EnterValue) = ""
        FormulaContent(17, Formula_CalculatedAmt) = ""
        FormulaContent(17, Formula_EnterValue_Head) = FlexInv_AssessableAmt
        FormulaContent(17, Formula_CalculatedAmt_Head) = FlexInv_AssessableAmt

        FormulaContent(18, 0) = 18
        FormulaContent(18, Formula_EnterValue) = Flex_Item_DisPer2
        FormulaContent(18, Formula_CalculatedAmt) = Flex_Item_DisAmt2
        FormulaContent(18, Formula_EnterValue_Head) = FlexInv_ItemDisc2_Amt
        FormulaContent(18, Formula_CalculatedAmt_Head) = FlexInv_ItemDisc2_Amt

        FormulaContent(19, 0) = 19
        FormulaContent(19, Formula_EnterValue) = Flex_Cash_DisPer2
        FormulaContent(19, Formula_CalculatedAmt) = Flex_Cash_DisAmt2
        FormulaContent(19, Formula_EnterValue_Head) = FlexInv_CashDisc2_Per
        FormulaContent(19, Formula_CalculatedAmt_Head) = FlexInv_CashDisc2_Amt

        FormulaContent(20, 0) = 20
        FormulaContent(20, Formula_EnterValue) = Flex_ServiceCharge
        FormulaContent(20, Formula_CalculatedAmt) = Flex_ServiceCharge_Amt
        FormulaContent(20, Formula_EnterValue_Head) = FlexInv_ServiceCharge
        FormulaContent(20, Formula_CalculatedAmt_Head) = FlexInv_ServiceCharge_Amt


        FormulaContent(21, 0) = 21
        FormulaContent(21, Formula_EnterValue) = Flex_Additional_Tax_Per
        FormulaContent(21, Formula_CalculatedAmt) = Flex_Additional_Tax_Amt
        FormulaContent(21, Formula_EnterValue_Head) = FlexInv_Addition_Tax_Amt
        FormulaContent(21, Formula_CalculatedAmt_Head) = FlexInv_Addition_Tax_Amt

        FormulaContent(22, 0) = 22
        FormulaContent(22, Formula_EnterValue) = ""
        FormulaContent(22, Formula_CalculatedAmt) = ""
        FormulaContent(22, Formula_EnterValue_Head) = FlexInv_Cess_Per
        FormulaContent(22, Formula_CalculatedAmt_Head) = FlexInv_Cess_Amt

        FormulaContent(23, 0) = 23
        FormulaContent(23, Formula_EnterValue) = ""
        FormulaContent(23, Formula_CalculatedAmt) = ""
        FormulaContent(23, Formula_EnterValue_Head) = FlexInv_Tcs_Perc
        FormulaContent(23, Formula_CalculatedAmt_Head) = FlexInv_Tcs_Amt

        FormulaContent(24, 0) = 24
        FormulaContent(24, Formula_EnterValue) = Flex_Exchange_Disc_Amt
        FormulaContent(24, Formula_CalculatedAmt) = Flex_Exchange_Disc_Amt
        FormulaContent(24, Formula_EnterValue_Head) = FlexInv_Exchange_Disc_Amt
        FormulaContent(24, Formula_CalculatedAmt_Head) = FlexInv_Exchange_Disc_Amt

        FormulaContent(25, 0) = 25
        FormulaContent(25, Formula_EnterValue) = ""
        FormulaContent(25, Formula_CalculatedAmt) = ""
        FormulaContent(25, Formula_EnterValue_Head) = FlexInv_Addln_Disc1_Per
        FormulaContent(25, Formula_CalculatedAmt_Head) = FlexInv_Addln_Disc1_Amt

        FormulaContent(26, 0) = 26
        FormulaContent(26, Formula_EnterValue) = ""
        FormulaContent(26, Formula_CalculatedAmt) = ""
        FormulaContent(26, Formula_EnterValue_Head) = FlexInv_Addln_Disc2_Per
        FormulaContent(26, Formula_CalculatedAmt_Head) = FlexInv_Addln_Disc2_Amt

        FormulaContent(27, 0) = 27
        FormulaContent(27, Formula_EnterValue) = ""
        FormulaContent(27, Formula_CalculatedAmt) = ""
        FormulaContent(27, Formula_EnterValue_Head) = FlexInv_Addln_Disc3_Per
        FormulaContent(27, Formula_CalculatedAmt_Head) = FlexInv_Addln_Disc3_Amt

        FormulaContent(28, 0) = 28
        ' Row 28 gets only its code. FlexInv_LR_No is 29, so this line sets column 0 of row 29 to
        ' 29.
        FormulaContent(ModItemGrid_Const.FlexInv_LR_No, 0) = FlexInv_LR_No
    End Sub


    ''' <summary>
    ''' When the row has no conversion available, "DISABLED" is appended to the tag of its
    ''' conversion-type cell, only once, with a check that ignores case.
    ''' </summary>
    Public Sub Set_UOM_Cell_Focus(ByVal Sender As Bp_dataGridView, ByVal RowIndex As Integer)
        Try
            With Sender
                If Val(.Item(Flex_ConvAvail, RowIndex).Value & "") = 0 Then
                    If Not (.Item(Flex_Convtype, RowIndex).Tag & "").ToString.ToUpper.Contains("DISABLED") Then
                        .Item(Flex_Convtype, RowIndex).Tag &= "DISABLED"
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg("ModItemGrid_Const", "Set_UOM_Cell_Focus", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the row's conversion-type cell with a fresh combo cell listing the item's units,
    ''' selects Uom_Code when it is positive, and marks the row as having conversions, which
    ''' Set_UOM_Cell_Focus reads.
    ''' </summary>
    Public Sub Check_UOM_Conf(ByVal Sender As Object, ByVal Item_Code As Long, ByVal RowIndex As Integer, ByVal Uom_Code As Integer, ByVal Uom_Qty As Integer)
        Dim dummyStr As String = ""

        Try
            With CType(Sender, Bp_dataGridView)
                'Adding here for Change the Repack or UOM while Add or remove Rate Based Discount
                .Item(Flex_Convtype, RowIndex) = Fill_Uom_Mast_Data(Val(Item_Code), Val(Uom_Code), Val(Uom_Qty))

                If Val(Uom_Code) > 0 Then
                    .Item(Flex_Convtype, RowIndex).Value = CInt(Val(Uom_Code))
                End If
                .Item(Flex_ConvAvail, RowIndex).Value = 1

            End With
        Catch ex As Exception
            ShowErrorMsg("ModItemGrid_Const", "Check_UOM_Conf", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Builds a combo cell of units for an item. The list starts with a blank entry of code 0,
    ''' followed by each unit of the item with its stored quantity. When Uom_Code is given, that
    ''' unit is listed with the caller's Uom_Qty instead. On error, the empty cell created at the
    ''' start is returned.
    ''' </summary>
    Public Function Fill_Uom_Mast_Data(ByVal Item_Code As Long, ByVal Uom_Code As Integer, ByVal Uom_Qty As Integer)

        Dim TmprsUom As New DataView
        Dim cmbLov_UomCol As New DataGridViewComboBoxCell
        Try

            Sql = "Select 0 as Code, '  ' as Name"
            Sql = Sql & " union all "
            Sql = Sql & " Select Item_Uom_Code as Code, Uom_Name + ' - ' + convert(varchar(10), Item_Uom_Qty) as Name from Mast_Item_Uom"
            Sql = Sql & " inner join Mast_Uom on Uom_Code = Item_Uom_Code"
            Sql = Sql & " where Item_Code = " & Val(Item_Code)

            ' The chosen unit is excluded from the main list and added back with the quantity
            ' passed in, so its label shows the caller's quantity even if the master holds another
            ' one.
            If Not Uom_Code = 0 Then
                Sql = Sql & " and Item_Uom_Code <> " & Val(Uom_Code)

                Sql = Sql & " union all "
                Sql = Sql & " Select Item_Uom_Code as Code, Uom_Name + ' - " & Uom_Qty & "' as Name from Mast_Item_Uom"
                Sql = Sql & " inner join Mast_Uom on Uom_Code = Item_Uom_Code"
                Sql = Sql & " where Item_Code = " & Val(Item_Code)
                Sql = Sql & " and Item_Uom_Code = " & Val(Uom_Code)
            End If

            ' The table is refilled on each call, so the cell reflects only the current item.
            Con.Remove_DataTable("Lov_UOM_Mast")
            Con.Fill_DataSet(Sql, "Lov_UOM_Mast")

            If ChkOffline() Then
                ' When ChkOffline is true, the view is also filtered on Item_Code; both views sort
                ' by Name.
                TmprsUom = New DataView(Con.Con_DataSet.Tables("Lov_UOM_Mast"), "Item_Code = " & Val(Item_Code), Flex_Desc, DataViewRowState.CurrentRows)
            Else
                TmprsUom = New DataView(Con.Con_DataSet.Tables("Lov_UOM_Mast"), "", Flex_Desc, DataViewRowState.CurrentRows)
            End If

            cmbLov_UomCol = New DataGridViewComboBoxCell
            With cmbLov_UomCol
                .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .FlatStyle = FlatStyle.Flat
                .DataSource = TmprsUom
                .DisplayMember = Flex_Desc
                .ValueMember = Flex_code
                ' The first row of the name-sorted view becomes the cell's value.
                .Value = TmprsUom(0).Item(Flex_code)
            End With

            Fill_Uom_Mast_Data = cmbLov_UomCol

        Catch ex As Exception
            ShowErrorMsg("ModItemGrid_Const", "Fill_Uom_Mast_Data", ex)
            Fill_Uom_Mast_Data = cmbLov_UomCol
        End Try

    End Function
    Public Sub Create_Dir(ByVal Dir_Name As String)
        ' The folder is created only when missing; CreateDirectory also creates any missing parent
        ' folders.
        If Not System.IO.Directory.Exists(Dir_Name) Then
            System.IO.Directory.CreateDirectory(Dir_Name)
        End If
    End Sub

    ''' <summary>
    ''' The temporary XML lives in a Runtime folder under the application path. Its name is built
    ''' from the transaction type and the till name, so each till and type has its own file. The
    ''' folder is created if missing.
    ''' </summary>
    Public Sub Check_Temp_Data_XML_Dir(ByRef XmlDir As String, ByRef XmlFileName As String, ByVal Prop_Tran_Type As ClsTransaction.Transaction)
        XmlDir = MyappPath & "\Runtime"
        XmlFileName = "Xml_" & Prop_Tran_Type & "_" & Till_Name & ".XML"

        Create_Dir(XmlDir)
    End Sub

    ''' <summary>
    ''' The file is deleted only if it exists, so a second removal does nothing.
    ''' </summary>
    Public Sub Remove_Temp_Data_XML(ByRef XmlDir As String, ByRef XmlFileName As String)
        If System.IO.File.Exists(XmlDir & System.IO.Path.DirectorySeparatorChar & XmlFileName) Then
            System.IO.File.Delete(XmlDir & System.IO.Path.DirectorySeparatorChar & XmlFileName)
        End If
    End Sub


    ''' <summary>
    ''' The hold tables for a transaction type, named Tmp_Hs_ and Tmp_Hd_ followed by the type, are
    ''' created as empty copies of Tran_Hold_Head and Tran_Hold_Dtl with "select top 0 * into" when
    ''' absent. The names are passed back to the caller.
    ''' </summary>
    Public Sub Check_Temp_Save(ByRef Hold_TableName_Head As String, ByRef Hold_TableName_Dtl As String, ByVal Prop_Tran_Type As ClsTransaction.Transaction)
        Hold_TableName_Head = "Tmp_Hs_" & Prop_Tran_Type
        Hold_TableName_Dtl = "Tmp_Hd_" & Prop_Tran_Type

        Sql = "if not exists (Select 1 FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & Hold_TableName_Head & "') and [Type] = 'U') begin select top 0 * into " & Hold_TableName_Head & " from Tran_Hold_Head end"
        Con.Execute(Sql)

        Sql = "if not exists (Select 1 FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & Hold_TableName_Dtl & "') and [Type] = 'U') begin select top 0 * into " & Hold_TableName_Dtl & " from Tran_Hold_Dtl end"
        Con.Execute(Sql)

    End Sub

    ''' <summary>
    ''' Reads a cell as text. For the cell being edited (same row, same column name ignoring case,
    ''' while the grid is in edit mode or there is editing text), it returns EditingText, because
    ''' the cell's Value holds the old value until the edit is committed. Other cells return their
    ''' Value, and on error "" is returned.
    ''' </summary>
    Public Function Get_Item_Grid_Value(ByVal sender As Object, ByVal CurrentRowIndex As Integer, _
                                        ByVal CurrentColName As String, ByVal EditingText As String, _
                                        ByVal RowCount As Integer, ByVal ColName_2_GetValue As String) As String

        Try

            Dim GetVal As String = ""
            Dim Dgv As DataGridView = sender

            If (Not EditingText = String.Empty Or Dgv.IsCurrentCellInEditMode) And RowCount = CurrentRowIndex And CurrentColName.ToUpper = ColName_2_GetValue.ToUpper Then

                GetVal = EditingText

            Else
                GetVal = Dgv.Item(ColName_2_GetValue, RowCount).Value
            End If

            Return GetVal


        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - Get_Item_Grid_Value")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Net tax percent, rounded to 4 places: the additional tax plus the tax raised by the
    ''' surcharge percent, so 5, 10 and 1 give 6.5.
    ''' </summary>
    Public Function CalcNetTaxP(ByVal TaxPerc As Double, ByVal SurchargPerc As Double, ByVal AddTaxPerc As Double) As Double
        CalcNetTaxP = Math.Round(AddTaxPerc + (TaxPerc * (100 + SurchargPerc) / 100), 4)
    End Function

    ''' <summary>
    ''' Always returns 1; Grid and Rowno are not read.
    ''' </summary>
    Public Function GetIUQty(ByVal Grid As Object, ByVal Rowno As Integer) As Long
        With Grid
            GetIUQty = 0
            If GetIUQty = 0 Then
                GetIUQty = 1
            End If
        End With
    End Function
    ''' <summary>
    ''' Conversion quantity of the row, or 1 when the column is absent or zero, so multiplying by it
    ''' never turns a quantity into zero.
    ''' </summary>
    Public Function GetConvQty(ByVal Grid As Object, ByVal Rowno As Integer) As Double
        With CType(Grid, Bp_dataGridView)
            GetConvQty = 0
            If .Get_Column_Index(ModItemGrid_Const.Flex_ConvQty) >= 0 Then
                GetConvQty = Val(.Item(ModItemGrid_Const.Flex_ConvQty, Rowno).Value)
            End If
            If GetConvQty = 0 Then
                GetConvQty = 1
            End If
        End With
    End Function

    ''' <summary>
    ''' Quantity plus free quantity, where free quantity is 0 when its column is absent.
    ''' </summary>
    Public Function GetQty_wtih_Free(ByVal Grid As Object, ByVal Rowno As Integer) As Double
        With CType(Grid, Bp_dataGridView)
            Dim dbFreeQty As Double

            If Not .Get_Column_Index(ModItemGrid_Const.Flex_FreeQty) < 0 Then
                dbFreeQty = Val(.Item(ModItemGrid_Const.Flex_FreeQty, Rowno).Value)
            End If
            GetQty_wtih_Free = Val(.Item(ModItemGrid_Const.Flex_qty, Rowno).Value) + dbFreeQty
        End With
    End Function

    ''' <summary>
    ''' Bulk quantity taken. With a positive quantity, it is quantity minus balance in hand, so 10
    ''' with 2.5 in hand gives 7.5. Otherwise it is the used weight, or 0 when that column is
    ''' absent.
    ''' </summary>
    Public Function GetQty_Bulk_Taken(ByVal Grid As Object, ByVal Rowno As Integer) As Double
        With CType(Grid, Bp_dataGridView)
            GetQty_Bulk_Taken = 0
            If .Get_Column_Index(ModItemGrid_Const.Flex_weight_Used) >= 0 Then
                GetQty_Bulk_Taken = Val(.Item(ModItemGrid_Const.Flex_weight_Used, Rowno).Value)
            End If
            If Val(.Item(ModItemGrid_Const.Flex_qty, Rowno).Value) > 0 Then
                GetQty_Bulk_Taken = Val(.Item(ModItemGrid_Const.Flex_qty, Rowno).Value)
                If .Get_Column_Index(ModItemGrid_Const.Flex_weight_BalanceInHand) >= 0 Then
                    GetQty_Bulk_Taken = GetQty_Bulk_Taken - Val(.Item(ModItemGrid_Const.Flex_weight_BalanceInHand, Rowno).Value)
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Rebuilds the description cell: the name up to its first line break, then one line each for
    ''' delivered quantity, hidden free quantity, sold quantity, customer offer and repack detail,
    ''' when present. A row with zero quantity and a return quantity gets a strikeout font. The row
    ''' is then resized to its content when the grid does not size rows itself, never below the
    ''' template's minimum height.
    ''' </summary>
    Public Sub SetProductDescription(ByVal Grid As Object, ByVal Rowno As Integer, ByVal RowHeight As Integer)
        Dim ProductDescription As String = String.Empty
        Dim const_TextHeight As Integer = 14

        Try
            With CType(Grid, Bp_dataGridView)
                ' Keeping only the first line drops lines added by an earlier call, so calling
                ' this again does not repeat them.
                ProductDescription = .Item(Flex_Desc, Rowno).Value.ToString.Split(vbCrLf)(0)
                If .Get_Column_Index(Flex_MarkDeliverQty) >= 0 Then
                    If Val(.Item(Flex_MarkDeliverQty, Rowno).Value) > 0 Then
                        ProductDescription = ProductDescription & vbCrLf & "Delivered Qty : " & Val(.Item(Flex_MarkDeliverQty, Rowno).Value)
                        RowHeight = RowHeight + const_TextHeight
                    End If
                End If

                ' Free quantity goes into the description only when its own column is hidden.
                If .Get_Column_Index(Flex_FreeQty) >= 0 Then
                    If Val(.Item(Flex_FreeQty, Rowno).Value) > 0 _
                        And Not .Columns(Flex_FreeQty).Visible Then
                        ProductDescription = ProductDescription & vbCrLf & "Free Qty : " & Val(.Item(Flex_FreeQty, Rowno).Value)
                        RowHeight = RowHeight + const_TextHeight
                    End If
                End If
                If .Get_Column_Index(Flex_SoldQty) >= 0 Then
                    If Val(.Item(Flex_SoldQty, Rowno).Value) > 0 Then
                        ProductDescription = ProductDescription & vbCrLf & "Sold Qty : " & Val(.Item(Flex_SoldQty, Rowno).Value)
                        RowHeight = RowHeight + const_TextHeight
                    End If
                End If
                If .Get_Column_Index(Flex_CustOfferName) >= 0 Then
                    If Not Trim(.Item(Flex_CustOfferName, Rowno).Value) = String.Empty Then
                        ProductDescription = ProductDescription & vbCrLf & "Cust Off : " & Trim(.Item(Flex_CustOfferName, Rowno).Value)
                        RowHeight = RowHeight + const_TextHeight
                    End If
                End If

                If .Get_Column_Index(Flex_Repack_Detail_Display) >= 0 Then
                    If Not Trim(.Item(Flex_Repack_Detail_Display, Rowno).Value) = String.Empty Then
                        ProductDescription = ProductDescription & vbCrLf & Trim(.Item(Flex_Repack_Detail_Display, Rowno).Value)
                        RowHeight = RowHeight + const_TextHeight
                    End If
                End If
                If .Get_Column_Index(Flex_Return_Qty) >= 0 Then
                    If Val(.Item(Flex_qty, Rowno).Value) = 0 And Not Val(.Item(Flex_Return_Qty, Rowno).Value) = 0 Then
                        .Rows(Rowno).DefaultCellStyle.Font = New Font(.Font.Name, .Font.Size, FontStyle.Strikeout)
                    End If
                End If
                .Item(Flex_Desc, Rowno).Value = ProductDescription


                If .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None Then
                    .AutoResizeRow(Rowno)
                    If .Rows(Rowno).Height < .RowTemplate.MinimumHeight Then
                        .Rows(Rowno).Height = .RowTemplate.MinimumHeight
                    End If
                End If

            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - SetProductDescription")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Commits a pending edit, so cell Value holds the typed text before any values are read.
    ''' </summary>
    Public Sub GridCheckandEndEdit(ByVal Grid As Object)
        Try
            With CType(Grid, DataGridView)

                If .IsCurrentCellInEditMode Then
                    .EndEdit()
                End If

            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - GridCheckandEndEdit")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Action 1 returns the text between PS_Prefix and the next PS_suffix; action 2 returns PS_Data
    ''' with that prefix-to-suffix section removed. For "AB[x]CD" with "[" and "]", action 1 gives
    ''' "x" and action 2 gives "ABCD". Without the prefix, action 2 returns PS_Data and other
    ''' actions return "". If the suffix is missing, the negative length makes Mid raise, and "" is
    ''' returned after the message.
    ''' </summary>
    Public Function Get_Prefix_Suffix_Data(ByVal PS_Data As String, ByVal PS_Prefix As String, ByVal PS_suffix As String, ByVal PS_Action_Type As Integer) As String
        Dim SearchinStr As String
        Dim Val1 As Integer
        Dim Val2 As Integer
        Dim TempStr As String
        Dim RtnVal As String = ""

        Try
            TempStr = ""
            SearchinStr = PS_Data
            Val1 = InStr(1, SearchinStr, PS_Prefix)
            If PS_Action_Type = 2 Then
                RtnVal = PS_Data
            End If

            If Not Val1 = 0 Then
                Val2 = InStr(Val1, SearchinStr, PS_suffix)

                TempStr = Mid(SearchinStr, Val1, Val2 - Val1)
                If PS_Action_Type = 1 Then
                    TempStr = Replace(TempStr, PS_Prefix, "")
                    TempStr = Replace(TempStr, PS_suffix, "")
                ElseIf PS_Action_Type = 2 Then
                    TempStr = TempStr & PS_suffix
                    TempStr = Replace(SearchinStr, TempStr, "")
                End If
                RtnVal = TempStr
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, "ModItemGrid_Const - Get_Prefix_Suffix_Data")
            Return ""

        End Try

        Return RtnVal

    End Function

    ''' <summary>
    ''' The tag is the configured prefix plus the id padded with one leading zero, so 345 becomes
    ''' the prefix followed by "0345". A warning is shown when the tag is longer than 12 characters,
    ''' but the tag is still returned.
    ''' </summary>
    Public Function Get_Formated_Variant_Id(ByVal Variant_Id As Long) As String
        Dim variant_len As Integer = Variant_Id.ToString.Length

        Get_Formated_Variant_Id = ""

        Get_Formated_Variant_Id = Config_Var_Variat_Tag_Prefix & Microsoft.VisualBasic.Right(New String("0", (variant_len + 1)) & CStr(Variant_Id), variant_len + 1)

        If Get_Formated_Variant_Id.Length > 12 Then
            Bp_Confirm("<B>Tag size exceeded 12 digit length</B>", "Exceeded", MessageBoxIcon.Warning)
        End If

    End Function


End Module
