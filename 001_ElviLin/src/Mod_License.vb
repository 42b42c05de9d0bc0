''' <summary>
''' Holds the licensed company's details and one switch per optional module, starting at demo
''' placeholders with every module off except Delivery and Outlet. Get_Menu_List in Mod_Build_Setup
''' reads many of these switches. It uses them both to add menu ids for the Customized edition and
''' to exclude ids when a switch is False, so changing a flag changes the menus that every edition
''' sees.
''' </summary>
Module Mod_License

    'License Information
    Public InstComp_Name As String = "DEMO"
    Public InstComp_Address_Print As String = "Address, Chennai"
    Public InstComp_Address As String = "Address"
    Public InstComp_Place As String = "Place"
    Public InstComp_City As String = "City"
    Public InstComp_Pin As String = "PinCode"
    Public InstComp_Phone As String = "044-00000000"
    Public InstComp_Tin As String = "000000000000"
    Public InstComp_Clients As Int32 = 0
    Public Inst_Module_Delivery As Boolean = True
    Public Inst_Module_Loyalty As Boolean = False
    Public Inst_Module_Multi_Company As Boolean = False
    Public Inst_Module_Multi_Location As Boolean = False
    Public Inst_Module_Outlet As Boolean = True
    Public Inst_Module_Outlet_Type As String = String.Empty
    ''' <summary>
    ''' BarCode, Payment, Receipt, Repack and several other flags only add ids for Customized;
    ''' Get_Menu_List has no exclusion branch for them.
    ''' </summary>
    Public Inst_Module_BarCode As Boolean = False
    Public Inst_Module_SalesMan As Boolean = False
    Public Inst_Module_Variant As Boolean = False
    Public Inst_Module_EasyReach As Boolean = False
    Public Inst_Module_Payment As Boolean = False
    Public Inst_Module_Receipt As Boolean = False
    Public Inst_Module_DueReceipt As Boolean = False
    Public Inst_Module_Repack As Boolean = False
    Public Inst_Module_Reorder As Boolean = False
    Public Inst_Module_Price_Confirm As Boolean = False
    Public Inst_Module_VatReturns As Boolean = False
    Public Inst_Module_Weighing_Barcode As Boolean = False
    Public Inst_Module_Promotion_Offers As Boolean = False
    Public Inst_Module_Chit As Boolean = False
    Public Inst_Module_Chain_Solution As Boolean = False
    Public Inst_Module_Integrated_Accounts As Boolean = False
End Module
