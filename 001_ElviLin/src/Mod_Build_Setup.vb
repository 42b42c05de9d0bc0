''' <summary>
''' Fixes build-wide settings and turns an edition plus the module flags of Mod_License into an SQL
''' filter on menu ids. The settings are the license date and limit, partner id, company name and
''' tag, installed edition and business type. Get_Menu_List reads those flags and
''' Installed_Business_Type directly, so they must be set before it is called. Its edition comes in
''' as a parameter, not from Installed_Edition.
''' </summary>
Module Mod_Build_Setup

    'Build Specific Settings
    Public License_Installed_Date As Date = CDate("01/01/1900")
    Public License_Upto As Long = 0
    Public Channel_Partner_Id As String = "002"
    Public Company_Name As String = "MibeVan Solutions"
    Public Company_Tag As String = "Simple solution for complete business"

    Public Enum Relax_Edition
        Basic = 1
        Enterprise = 2
        Customized = 3
    End Enum

    Public Enum Relax_Business_Type
        HyperMarket = 1
        Super_Market = 2
        Apparel = 3
        WineShop = 4
        MetalShop = 5
        Electronics = 6
    End Enum

    ''' <summary>
    ''' Defaults used until something else assigns them; Get_Menu_List reads Installed_Business_Type
    ''' but not Installed_Edition.
    ''' </summary>
    Public Installed_Edition As Relax_Edition = Relax_Edition.Enterprise
    Public Installed_Business_Type As Relax_Business_Type = Relax_Business_Type.Super_Market
    Public Master_Update_Restriction As Boolean = False

    ''' <summary>
    ''' Builds a condition that begins with " and " so it can be appended to an existing WHERE
    ''' clause. Basic and Customized get an allow list of menu ids, and Customized adds ids for each
    ''' installed module. Exclusions for every edition follow, and they win over the allow list
    ''' because both are ANDed. Enterprise builds no allow list, so only the exclusions remain.
    ''' Example: Basic with every flag off yields " and Menu_Id in (1, 2, ...) and Menu_Id not in
    ''' (1044, 1049) and ... and Menu_Id not in (1019,1020)", so 1044 is dropped even though it is
    ''' listed.
    ''' </summary>
    Public Function Get_Menu_List(ByVal Prod_Edition As Relax_Edition) As String
        Dim SqlQry As String = String.Empty
        Dim Menu_List As String = ""

        If Prod_Edition = Relax_Edition.Basic Or Prod_Edition = Relax_Edition.Customized Then
            If Menu_List <> "" Then Menu_List += ","
            Menu_List += "1, 2, 5, 6, 8, 12, 13, 9, 1017, 1018, 1031, 1015, 1027, 1028, 1008, 1038, 1039, 1009, 1041, 1003, 1001, 1002, 1024, 1010"
            Menu_List += ", 1025, 1013, 1022, 1023, 1036, 1037, 2001, 2002, 2006, 2007, 3001, 4001, 4002, 4006, 4003, 4004, 4007, 4008, 4015"
            Menu_List += ", 10001, 10002, 10007, 10008, 10005, 10006, 11001, 11002, 11003, 11004, 11005, 11006, 1016, 1021, 1004, 1005, 1006"
            Menu_List += ", 1011, 1026, 1029, 1030, 1032, 1033, 1034, 1035, 1040, 1012, 2008, 2009, 2010, 2011, 2012, 3002, 3005, 3006" 'Secondary Unit changes
            Menu_List += ", 3007, 3008, 4010, 4009, 4005, 11007, 11008" 'Booking Management
            Menu_List += ", 1044, 1045, 1046, 1047, 1048" 'Item Expense Mgt.
        End If

        ' Module blocks extend the Basic list already built, each adding a comma first when the
        ' list is non-empty so the ids stay comma separated.
        If Prod_Edition = Relax_Edition.Customized Then
            If Inst_Module_BarCode = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "2004, 2005"
            End If

            If Inst_Module_EasyReach = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "15"
            End If

            If Inst_Module_Loyalty = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "10"
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "7001, 7002, 7003"
            End If

            If Inst_Module_Payment = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "3"
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "5001, 5002, 5003, 5004, 5005"
            End If

            ' Ids 6003 and 6006 are in both receipt lists, so with both flags on they occur twice;
            ' an SQL IN list accepts repeats.
            If Inst_Module_Receipt = True Or Inst_Module_DueReceipt = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "4"
                If Inst_Module_Receipt = True Then
                    If Menu_List <> "" Then Menu_List += ","
                    Menu_List += "6001, 6003, 6004, 6007, 6006"
                End If

                If Inst_Module_DueReceipt = True Then
                    If Menu_List <> "" Then Menu_List += ","
                    Menu_List += "6002, 6003, 6005, 6006, 6008"
                End If
            End If

            If Inst_Module_Repack = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "7"
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "9001, 9002, 9003, 9004, 9005, 9006"
            End If

            If Inst_Module_Price_Confirm = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "4018, 4019"
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1059"
            End If

            If Inst_Module_Reorder = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "2003"
            End If

            If Inst_Module_VatReturns = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "2013, 2014, 2015"
            End If

            If Inst_Module_Weighing_Barcode = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1043"
            End If

            If Inst_Module_Promotion_Offers = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "16, 13001, 13002, 13003, 13004, 13005, 13006"
            End If

            If Inst_Module_SalesMan = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1052"
            End If

            If Inst_Module_Chit = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "14"
            End If

            If Inst_Module_Chain_Solution = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "11"
            End If
        End If

        ' With an empty list no IN clause is written, since "in ()" would not be valid SQL; this
        ' is the Enterprise path.
        If Menu_List <> "" Then
            SqlQry = " and Menu_Id in (" + Menu_List + ")"
        End If

        ' Exclusions are ANDed after the allow list, so they remove ids wherever those came from,
        ' such as 1044 from the Basic list.
        If Inst_Module_Variant = False Then SqlQry += " and Menu_Id not in (1044, 1049)"
        If Inst_Module_SalesMan = False Then SqlQry += " and Menu_Id not in (1052)"
        If Inst_Module_EasyReach = False Then SqlQry += " and Menu_Id not in (15)"
        If Inst_Module_Price_Confirm = False Then
            SqlQry += " and Menu_Id not in (4018, 4019)"
            SqlQry += " and Menu_Id not in (1059)"
        End If
        If Inst_Module_Promotion_Offers = False Then SqlQry += " and Menu_Id not in (16)"
        If Inst_Module_Chit = False Then SqlQry += " and Menu_Id not in (14)"
        If Inst_Module_Chain_Solution = False Then SqlQry += " and Menu_Id not in (11)"
        ' Id 7, added by the Repack block, is removed for Apparel, WineShop and MetalShop even
        ' when Repack is installed.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.WineShop Or Installed_Business_Type = Relax_Business_Type.MetalShop Then
            SqlQry += " and Menu_Id not in (7)"
        End If

        If Inst_Module_Multi_Location = False Then SqlQry += " and Menu_Id not in (4011)"

        ' One of the two account id sets is always excluded; with integrated accounts on, 11004
        ' from the Basic list is removed as well.
        If Inst_Module_Integrated_Accounts = True Then
            SqlQry += " and Menu_Id not in (11009,11010,11011,11012,11004)"
        Else
            SqlQry += " and Menu_Id not in (11015,11019,11021,11022,11023,11027,11028,11029)"
        End If

        'Negative Margin Billing and MRP and Selling Rate Billing Option
        SqlQry += " and Menu_Id not in (1019,1020)"

        Return SqlQry
    End Function

End Module
