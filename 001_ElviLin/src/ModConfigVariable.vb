''' <summary>
''' Holds the settings that Get_Config_Variable_Details reads from ConfigVar.ini: each setting pairs
''' a caption field, which gives its key in the file, with a value field, which holds its current
''' value. The initializers are the defaults used when the file or a key is absent, and the value
''' fields act as shared global state for the rest of the program. Because the captions are public
''' variables rather than constants, changing one before the loader runs changes which key it
''' answers to.
''' </summary>
Module ModConfigVariable
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' Begin 2900 Variables
    Public Config_Var_FlexInv_Manual_Ded1_Caption As String = "Manual_Ded1"
    ''' <summary>
    ''' Keys match these captions without regard to case, so "manual_ded2=..." in the file also sets
    ''' Config_Var_FlexInv_Manual_Ded2_Value.
    ''' </summary>
    Public Config_Var_FlexInv_Manual_Ded2_Caption As String = "Manual_Ded2"
    Public Config_Var_FlexInv_Manual_Ded3_Caption As String = "Manual_Ded3"
    Public Config_Var_FlexInv_Manual_Add1_Caption As String = "Manual_Add1"
    Public Config_Var_FlexInv_Manual_Add2_Caption As String = "Manual_Add2"
    Public Config_Var_FlexInv_Manual_Add3_Caption As String = "Manual_Add3"

    Public Config_Var_RoundOff_Paise_Caption As String = "RoundOff_Paise"
    Public Config_Var_RoundOff_Option_Caption As String = "RoundOff_Option"
    Public Config_Var_Print_Purchase_Caption As String = "Print_Purchase"
    Public Config_Var_Print_Barcode_FromPurchase_Caption As String = "Print_Barcode_From_Purchase"
    Public Config_Var_Print_Loyalty_Opening_Caption As String = "Print_Loyalty_Opening"
    Public Config_Var_Print_MRP_Bill_Caption As String = "Print_MRP_Bill"
    Public Config_Var_Print_Rate_Bill_Caption As String = "Print_Rate_Bill"
    Public Config_Var_Print_U_Have_Saved_Caption As String = "Print_U_Have_Saved"
    Public Config_Var_Print_iBarCode_Caption As String = "Print_iBarCode"
    Public Config_Var_Print_Sort_Item_Name_Caption As String = "Print_Sort_Item_Name"

    Public Config_Var_Billing_DefQty_Caption As String = "Billing_DefQty"
    ''' <summary>
    ''' The slashes are part of the key, so the ini line must spell "BarCode_PkdDate_DD/MM/YYYY" in
    ''' full before the "=".
    ''' </summary>
    Public Config_Var_BarCode_PkdDt_Format_Caption As String = "BarCode_PkdDate_DD/MM/YYYY"
    Public Config_Var_Leave_Blank_Columns_Caption As String = "Leave_Blank_Columns"
    Public Config_Var_Regional_Language_Caption As String = "Language"
    Public Config_Var_Tax_Invoice_Caption As String = "TaxInvoice"
    Public Config_Var_Delete_Line_Item_Caption As String = "Delete_LineItem"
    Public Config_Var_Clear_Bill_Screen_Caption As String = "Clear_Bill_Screen"
    ''' <summary>
    ''' The file key "Edit_Qty" sets Config_Var_Decrease_Qty_Value, so the key text and the field
    ''' name differ here.
    ''' </summary>
    Public Config_Var_Decrease_Qty_Caption As String = "Edit_Qty"
    Public Config_Var_Line_Item_Maximum_Qty_Caption As String = "LineItem_MaxQty"
    Public Config_Var_Hold_Bill_Max_Caption As String = "Hold_Bill_Max"
    Public Config_Var_Show_Dist_Product_Lov_Caption As String = "Dist_Item_Lov"
    Public Config_Var_Loyalty_For_Discount_Items_Caption As String = "Loyalty_Discount_Items"
    Public Config_Var_Edit_ItemName_In_Multi_Category_Caption As String = "MultiCategory_EditProdName"

    Public Config_Var_SessPrint_AllPendingDue_Caption As String = "SessPrint_AllPendingDue"
    Public Config_Var_SessPrint_AllPendingOut_Caption As String = "SessPrint_AllPendingOut"

    ''' <summary>
    ''' The key is "Crate_by_Qty"; its value field is declared after the end marker further down,
    ''' but the loader still sets it.
    ''' </summary>
    Public Config_Var_Maintain_Crate_By_Qty_Caption As String = "Crate_by_Qty"


    ''' <summary>
    ''' The six manual add and deduction values stay empty strings unless the file supplies text for
    ''' them.
    ''' </summary>
    Public Config_Var_FlexInv_Manual_Ded1_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Ded2_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Ded3_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Add1_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Add2_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Add3_Value As String = String.Empty

    ''' <summary>
    ''' Each default holds only until a matching key is read; for example, a file line
    ''' "RoundOff_Option=1" replaces the 2 below.
    ''' </summary>
    Public Config_Var_RoundOff_Paise_Value As Integer = 100
    Public Config_Var_RoundOff_Option_Value As Integer = 2
    Public Config_Var_Print_Purchase_Value As Integer = 1
    Public Config_Var_Print_Barcode_FromPurchase_Value As Integer = 1
    Public Config_Var_Print_Loyalty_Opening_Value As Integer = 1
    Public Config_Var_Print_MRP_Bill_Value As Integer = 0
    Public Config_Var_Print_Rate_Bill_Value As Integer = 1
    Public Config_Var_Print_U_Have_Saved_Value As Integer = 1
    Public Config_Var_Print_iBarCode_Value As Integer = 1
    Public Config_Var_Print_Sort_Item_Name_Value As Integer = 1
    Public Config_Var_Billing_DefQty_Value As Integer = 1
    ''' <summary>
    ''' Stays MM_YYYY unless the file sets the packed-date key to a number equal to 1.
    ''' </summary>
    Public Config_Var_BarCode_PkdDt_Format_Value As Enum_Text_YearFormat = Enum_Text_YearFormat.MM_YYYY
    Public Config_Var_Leave_Blank_Columns_Value As Integer = 0
    Public Config_Var_Regional_Language_Value As String = ""
    ''' <summary>
    ''' The Integer 0 is converted to the String "0" at startup, so an unset tax invoice setting
    ''' reads as "0" rather than as empty.
    ''' </summary>
    Public Config_Var_Tax_Invoice_Value As String = 0
    Public Config_Var_Delete_Line_Item_Value As Integer = 1
    Public Config_Var_Clear_Bill_Screen_Value As Integer = 1
    Public Config_Var_Decrease_Qty_Value As Integer = 1
    Public Config_Var_Line_Item_Maximum_Qty_Value As Integer = 0
    Public Config_Var_Hold_Bill_Max_Value As Integer = 0
    Public Config_Var_Show_Dist_Product_Lov_Value As Integer = 1
    Public Config_Var_Loyalty_For_Discount_Items_Value As Integer = 0
    Public Config_Var_Edit_ItemName_In_Multi_Category_Value As Integer = 0

    Public Config_Var_SessPrint_AllPendingDue_Value As Integer = 0
    Public Config_Var_SessPrint_AllPendingOut_Value As Integer = 0

    ''' <summary>
    ''' The loader has no case for these three, so ConfigVar.ini cannot change them and they start
    ''' from these initializers.
    ''' </summary>
    Public Config_Var_Outlet_Code_Value As Integer = 1
    Public Config_Var_Variat_Tag_Prefix As String = "A"
    Public Config_Var_Rate_Edit_N_Bill As Boolean = False

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' End 2900 Variables
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' Read Variables from Config Var.ini
    Public Config_Var_Maintain_Crate_By_Qty_Value As Integer = 0
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' Read Variables from Config Var.ini

End Module
