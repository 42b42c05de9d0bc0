' Two enumerations nested in this class give fixed numbers to transaction kinds. FromTransaction
' records which earlier document a new transaction was built from. Transaction numbers each master
' screen and entry screen. The class has no other members, so callers use it only to qualify these
' enum names.
Imports System.Data.OleDb
Public Class ClsTransaction

    ''' <summary>
    ''' Zero (Nt_None) means the transaction was not created from another document. Values 1 to 6
    ''' name the source document kind.
    ''' </summary>
    Public Enum FromTransaction
        Nt_None = 0
        Nt_FromPurchase = 1
        Nt_FromStockTransferOut = 2
        Nt_FromPurchaseOrder = 3
        Nt_FromReceiptNote = 4
        Nt_FromDeliveryNote = 5
        Nt_FromEstimate = 6
    End Enum
    ''' <summary>
    ''' Every member has an explicit value, so moving members around does not change any number. The
    ''' values are not contiguous: 1, 9, 10, 12, 35, 36 and 56 are not used. A new member needs a
    ''' number that is not already taken, because VB accepts duplicate enum values and two names
    ''' would then compare equal.
    ''' </summary>
    Public Enum Transaction
        Nt_None = 0

        Nt_Master_Steward = 2
        Nt_Master_Major_Cat = 3
        Nt_Master_Minor_Cat = 4
        Nt_Master_Inter_Cat = 5
        Nt_Master_Distributor = 6
        Nt_Master_Customer = 7
        Nt_Master_Area = 8
        Nt_Master_Item = 11
        Nt_Master_User = 13
        Nt_Master_Role = 14
        nt_sales = 15
        Nt_Purchase = 16
        Nt_BarCodePrint = 17
        Nt_OpeningStock = 18
        Nt_StockUpdate = 19
        Nt_SellingPrice_Update = 20

        Nt_CustomerReceipt = 21
        Nt_DistributorPayment = 22
        Nt_DueReceipt = 23

        Nt_LoylatyManagement = 24
        Nt_PhysicalStock = 25
        Nt_Master_DeliveryBoy = 26

        Nt_Sales_Return = 27
        Nt_Purchase_Return = 28

        Nt_StockTransferIn = 29
        Nt_StockTransferOut = 30

        Nt_Wastage_entry = 37

        ''' <summary>
        ''' The value 71 is declared here among the 30s, so declaration order is not numeric order.
        ''' </summary>
        Nt_Sales_Delivery_Note = 71

        ''' <summary>
        ''' The values 31 to 34 are declared after 37 and 71, which is another place where
        ''' declaration order and numeric order differ.
        ''' </summary>
        Nt_LoylatyRedeem = 31
        Nt_Repack = 32
        Nt_Expenses = 33
        Nt_Income = 34

        Nt_ChitManagement = 38
        Nt_ChitReceipt = 39

        Nt_CashBook_Entry = 41
        Nt_BankBook_Entry = 42
        Nt_Journal_Entry = 43

        Nt_Master_Variant_Brand = 44
        Nt_Master_Variant_Style = 45
        Nt_Master_Variant_Colour = 46
        Nt_Master_Variant_Size = 47
        Nt_Master_Item_Vs_Variant = 48

        Nt_Home_Delivery = 49

        Nt_Reorder = 50
        Nt_PurchaseOrder = 51
        Nt_Master_Dist_Vs_Item = 52
        Nt_StockTransferLocation = 53
        Nt_StockSplit = 54
        Nt_Purchase_Acknowledgement = 55
        Nt_AutoFix_Selling = 57
        Nt_Repack_scheduler = 58
        Nt_IndentRequest = 59
        Nt_voucher_Entry = 60
        Nt_Contra = 61
        Nt_Master_Discount = 62
        Nt_Sales_Estimate = 63

        Nt_LoylatyRedeem_Bill_Discount = 64

        Nt_LoylatyBonus = 65

        Nt_Ledger_Opening_Balance = 66

        Nt_WeighingScale_DataUpload = 67
        Nt_WeighingScale_DataUpload_Config = 68
        Nt_Master_Offer = 69
        Nt_Receipt_Note = 70
        Nt_Cheque_Book = 72
        Nt_Batch_Status = 73
        Nt_StockCombo = 74
        Nt_Master_Table = 75
        Nt_Distributor_Target = 76
        Nt_Email_Settings = 77
        Nt_BulkUpdate = 78
        Nt_Master_KitchenNote = 79
        Nt_Master_Kitchen = 80
    End Enum

End Class
