' Stand-in for Relax_Dll.Cls_License (outside library), the licence reader. It always refuses: it
' finds no licence, so every License_* value stays empty and the program runs as the DEMO company
' with Mod_License's compiled-in defaults. No key, setting, file or date makes it pass.
Namespace Relax_Dll

    Public Class Cls_License
        Public Property License_Connection As ClsConnection
        Public Property License_Product_Name As String
        Public Property License_File_Path As String
        Public Property License_Upto As Double

        ''' <summary>Looks for a licence and finds none.</summary>
        Public Function Check_Validity() As Boolean
            Return False
        End Function

        Public ReadOnly Property License_Comp_Name As String = ""
        Public ReadOnly Property License_Comp_Address As String = ""
        Public ReadOnly Property License_Comp_Address_Print As String = ""
        Public ReadOnly Property License_Comp_Place As String = ""
        Public ReadOnly Property License_Comp_City As String = ""
        Public ReadOnly Property License_Comp_Pin As String = ""
        Public ReadOnly Property License_Comp_Phone As String = ""
        Public ReadOnly Property License_Comp_Tin As String = ""
        Public ReadOnly Property License_Comp_Clients As String = ""
        Public ReadOnly Property License_Channel_Partner_Id As String = ""
        Public ReadOnly Property License_Installed_Date As String = ""
        Public ReadOnly Property License_Edition_Type As Integer
        Public ReadOnly Property License_Business_Type As Integer
        Public ReadOnly Property License_Module_Delivery As Boolean
        Public ReadOnly Property License_Module_Multi_Company As Boolean
        Public ReadOnly Property License_Module_Multi_Location As Boolean
        Public ReadOnly Property License_Module_Loyalty As Boolean
        Public ReadOnly Property License_Module_Outlet As Boolean
        Public ReadOnly Property License_Module_BarCode As Boolean
        Public ReadOnly Property License_Module_SalesMan As Boolean
        Public ReadOnly Property License_Module_Variant As Boolean
        Public ReadOnly Property License_Module_EasyReach As Boolean
        Public ReadOnly Property License_Module_Payment As Boolean
        Public ReadOnly Property License_Module_Receipt As Boolean
        Public ReadOnly Property License_Module_DueReceipt As Boolean
        Public ReadOnly Property License_Module_Repack As Boolean
        Public ReadOnly Property License_Module_Reorder As Boolean
        Public ReadOnly Property License_Module_Price_Confirm As Boolean
        Public ReadOnly Property License_Module_VatReturns As Boolean
        Public ReadOnly Property License_Module_Weighing_Barcode As Boolean
        Public ReadOnly Property License_Module_Promotion_Offers As Boolean
        Public ReadOnly Property License_Module_Chit As Boolean
        Public ReadOnly Property License_Module_Chain_Solution As Boolean
        Public ReadOnly Property License_Module_Integrated_Accounts As Boolean
    End Class

End Namespace
