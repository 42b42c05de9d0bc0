' Starts the application and keeps the state the rest of the program shares. Get_App_Details finds
' the executable's folder and makes sure Register.ini exists. It then opens and closes the shared
' connection once, checks the license, and copies the licensed company details and module flags
' into globals. Check_Regional_Date_Format and Check_Application_Running are start-up guards; the
' first ends the program after it switches the short-date pattern. Get_General_Cfg_Value reads
' general settings, and each Get_*_Print_Config routine resets one shared Print_Configuration to
' defaults and then lays the keys from its INI file over them. The INI paths are built from
' MyappPath, so Get_App_Details has to run before any of the print loaders.
Option Strict Off
Option Explicit On
Imports Bp_Panel
Imports Relax_MsgBox
Module ModConnect

    ''' <summary>
    ''' The connection shared by the whole program. Get_App_Details builds its connection string
    ''' from Register.ini and opens it once, but leaves it closed, so later code has to open it
    ''' again before use.
    ''' </summary>
    Public Con As New Relax_Dll.ClsConnection
    Public Con_DataView As DataView
    ''' <summary>
    ''' Starts False. Unlike the Inst_Module_ flags set in Get_App_Details, it is not copied from
    ''' the license anywhere in this module.
    ''' </summary>
    Public Inst_Module_TermsOfTrade As Boolean = False
    ''' <summary>
    ''' No routine in this module assigns the Login_ fields; they keep their type defaults until
    ''' code elsewhere sets them.
    ''' </summary>
    Public Login_Code As Long
    Public Login_Id As String
    Public Login_Name As String
    Public Login_Date As String
    Public Login_AdminRights As Boolean
    Public Login_Role As Integer
    ''' <summary>
    ''' Instal_Type and Server_DataSource are filled from Register.ini by Get_App_Details before the
    ''' connection string is built.
    ''' </summary>
    Public Instal_Type As String
    Public Server_DataSource As String
    Public Db_Version As String
    Public Isit_Pos As Boolean
    ''' <summary>
    ''' Get_App_Details sets MyappPath, MyappName and MyLocalDataPath from the running assembly's
    ''' location. Every INI path in this module is MyappPath plus a file name, so these are empty
    ''' until that method has run.
    ''' </summary>
    Public MyappPath As String
    Public MyappName As String
    Public MyLocalDataPath As String
    ''' <summary>
    ''' Get_App_Details first sets this to "Serve" and then overwrites it with the till name from
    ''' Register.ini, so the literal survives only until that read.
    ''' </summary>
    Public Till_Name As String
    Public Multiple_Company_Name As String
    Public Multiple_Location_Name As String
    ''' <summary>
    ''' The company and location codes start at 1; nothing in this module changes them.
    ''' </summary>
    Public Multiple_Company_Code As Integer = 1
    Public Multiple_Location_Code As Integer = 1
    ''' <summary>
    ''' Private partner helper. It is used only when the license carries a channel partner ID, and
    ''' it needs Partner_Id set before its other properties are read.
    ''' </summary>
    Dim MyPartner As New Cls_Channel_Partner
    ''' <summary>
    ''' The license object is kept public so other code can read the licensed edition and modules
    ''' after Get_App_Details has filled it.
    ''' </summary>
    Public MyLic As New Relax_Dll.Cls_License
#Region "Application Initialisation and Database Connection"

    ''' <summary>
    ''' Start-up sequence: paths, local data folder, registration check, connection set-up, license
    ''' check, then copying of the license values into globals. The order matters: the connection
    ''' must be built before the license object receives it, and the Inst_ globals are filled only
    ''' after Check_Validity has run.
    ''' </summary>
    Public Sub Get_App_Details()
        Dim MyIni As New Relax_Dll.Cls_RegisterIni
        Dim Db As String = String.Empty
        Dim Pwd As String = String.Empty
        Dim myFrmRegister As New Relax_Dll.FrmRegister, MyStr As String
        Dim tmpAr As Array
        Dim TmpCnt As Integer

        ' GetDirectoryName gives the folder and GetFileName the executable's file name. Both come
        ' from the executing assembly, so they do not depend on the current working directory.
        MyappPath = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        MyappName = System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' Create_Dir is called on every start with the Runtime\Local_Data folder under the
        ' application path.
        MyLocalDataPath = MyappPath & "\Runtime\Local_Data" : Create_Dir(MyLocalDataPath)

        Till_Name = "Serve"

        ' With no Register.ini beside the executable, the registration form opens with the
        ' database name preset. Cancel stops the program right away through End; any other result
        ' falls through to the Register.ini reads below.
        If System.IO.File.Exists(MyappPath & "\Register.ini") = False Then
            myFrmRegister.Database_Name = "Elvilin"
            If myFrmRegister.ShowDialog() = Windows.Forms.DialogResult.Cancel Then End
        End If

        ' The database name is fixed here and is not read from Register.ini. Only the server,
        ' password, installation type and till name come from that file.
        Db = "Elvilin"

        Instal_Type = MyIni.Get_Installation_Type

        Till_Name = MyIni.Get_Till_Name

        Server_DataSource = MyIni.Get_Server_DataSource
        Pwd = MyIni.Get_Server_Password

        ' The data source is passed first on its own and then again with the database and password
        ' to build the full string. The user argument is an empty string.
        Con.Build_Connection_Server_DataSource(Server_DataSource)
        Con.Build_Connection_String(Server_DataSource, Db, Pwd, "")
        ' Con is opened, handed to Initiate_Dll_Connetion while open, and closed again, so it
        ' leaves this method closed.
        Con.Open()
        Con.Initiate_Dll_Connetion(Con)
        Con.Close()

        ' The license object receives the shared connection and the product name before
        ' Check_Validity is called.
        MyLic.License_Connection = Con
        MyLic.License_Product_Name = "Elvilin"
        MyLic.Check_Validity()
        MyLic.License_File_Path = MyappPath

        ' Val turns an empty or non-numeric License_Upto into 0 instead of raising an error.
        MyLic.License_Upto = Val(Mod_Build_Setup.License_Upto)

        ' Appending "" turns Nothing into an empty string, so a missing company name and a blank
        ' one both skip this block. In that case the Inst globals and partner settings keep
        ' whatever values they already held.
        If (MyLic.License_Comp_Name & "") <> "" Then
            Mod_Build_Setup.License_Installed_Date = MyLic.License_Installed_Date

            InstComp_Name = MyLic.License_Comp_Name & ""
            InstComp_Address = MyLic.License_Comp_Address & ""
            InstComp_Address_Print = MyLic.License_Comp_Address_Print & ""
            InstComp_Place = MyLic.License_Comp_Place & ""
            InstComp_City = MyLic.License_Comp_City & ""
            InstComp_Pin = MyLic.License_Comp_Pin & ""
            InstComp_Phone = MyLic.License_Comp_Phone & ""
            InstComp_Tin = MyLic.License_Comp_Tin & ""
            ' The client count goes through Val, so a blank or non-numeric license value becomes
            ' 0.
            InstComp_Clients = Val(MyLic.License_Comp_Clients)

            ' Each module flag is copied one to one from the license; a module the license does
            ' not enable ends up with whatever value the license object returns for it.
            Inst_Module_Delivery = MyLic.License_Module_Delivery
            Inst_Module_Multi_Company = MyLic.License_Module_Multi_Company
            Inst_Module_Multi_Location = MyLic.License_Module_Multi_Location
            Inst_Module_Loyalty = MyLic.License_Module_Loyalty
            Inst_Module_Outlet = MyLic.License_Module_Outlet
            Inst_Module_BarCode = MyLic.License_Module_BarCode
            Inst_Module_SalesMan = MyLic.License_Module_SalesMan
            Inst_Module_Variant = MyLic.License_Module_Variant
            Inst_Module_EasyReach = MyLic.License_Module_EasyReach
            Inst_Module_Payment = MyLic.License_Module_Payment
            Inst_Module_Receipt = MyLic.License_Module_Receipt
            Inst_Module_DueReceipt = MyLic.License_Module_DueReceipt
            Inst_Module_Repack = MyLic.License_Module_Repack
            Inst_Module_Reorder = MyLic.License_Module_Reorder
            Inst_Module_Price_Confirm = MyLic.License_Module_Price_Confirm
            Inst_Module_VatReturns = MyLic.License_Module_VatReturns
            Inst_Module_Weighing_Barcode = MyLic.License_Module_Weighing_Barcode
            Inst_Module_Promotion_Offers = MyLic.License_Module_Promotion_Offers
            Inst_Module_Chit = MyLic.License_Module_Chit
            Inst_Module_Chain_Solution = MyLic.License_Module_Chain_Solution
            Inst_Module_Integrated_Accounts = MyLic.License_Module_Integrated_Accounts
            Installed_Edition = MyLic.License_Edition_Type
            Installed_Business_Type = MyLic.License_Business_Type

            ' In VB, comparing a string with "" treats Nothing as equal to it, so an absent
            ' partner ID also skips the white-label overrides.
            If MyLic.License_Channel_Partner_Id <> "" Then
                Channel_Partner_Id = MyLic.License_Channel_Partner_Id
                ' Partner_Id is assigned before the colour theme, company name, tag and update
                ' restriction are read, because those reads depend on the selected partner.
                MyPartner.Partner_Id = Channel_Partner_Id
                Def_MyColour = MyPartner.Partner_ColourTheme
                Company_Name = MyPartner.Partner_WhiteLabel_Company_Name
                Company_Tag = MyPartner.Partner_WhiteLabel_Company_Tag
                Master_Update_Restriction = MyPartner.Partner_Master_Update_Restrict
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True as soon as a running process matches. The name is compared with
    ''' Process.ProcessName, which has no ".exe" extension. When a title is given, the process's
    ''' main window title must also be exactly equal.
    ''' </summary>
    Public Function Check_Application_Running(ByVal Application_Name As String, Optional ByVal Application_Title_Name As String = "") As Boolean
        Try
            Dim proc As Process
            Dim OrgInst As New Process
            ' Process.GetProcesses gives a snapshot of every process on the local machine, taken
            ' at the time of the call.
            For Each proc In Process.GetProcesses
                ' Example: Application_Name "Elvilin" with no title matches any process of that
                ' name. With title "Sales", only a process of that name whose main window title is
                ' exactly "Sales" matches. Processes without a main window have an empty title and
                ' fail that part.
                If proc.ProcessName = Application_Name And (Application_Title_Name = String.Empty _
                Or (Application_Title_Name <> String.Empty And proc.MainWindowTitle = Application_Title_Name)) Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            ' On an exception the error is shown and False is returned, so a failed scan reads the
            ' same as "not running".
            Check_Application_Running = False
            ShowErrorMsg("ModConnect", "Check_Application_Running", ex)
        End Try

    End Function
    ''' <summary>
    ''' Start-up guard for date handling. If the current culture's short date pattern is not exactly
    ''' "MM/dd/yyyy", it tells the user, switches the pattern and ends the program.
    ''' </summary>
    Public Sub Check_Regional_Date_Format()
        Try
            Dim MyStr As String = ""
            ' The comparison is exact, so patterns such as "dd/MM/yyyy" or "M/d/yyyy" both take
            ' this branch.
            If System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern <> "MM/dd/yyyy" Then

                ' The <B> tags are markup for the Bp_Confirm panel. The dialog's result is not
                ' checked, so the pattern change below runs whatever the user answers.
                Bp_Confirm("Regional Date format should be <B>MM/dd/yyyy</B>" & vbCrLf & vbCrLf & _
                            "Current format is <B>" & System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern & "</B>" & vbCrLf & vbCrLf & _
                            "Regional Date format will be changed to <B>MM/dd/yyyy</B>" & vbLf & vbLf & vbLf & vbLf & "Please re-open the application.", "Date Format", Windows.Forms.MessageBoxIcon.Information)
                ' End follows at once because the running process keeps the date pattern it has
                ' already read; only a fresh start picks up the new setting, which is why the
                ' message asks the user to reopen.
                SystemDateTimeFormatChange.ChangeDateFormatString("MM/dd/yyyy")
                End
            End If
        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Check_Regional_Date_Format", ex)
        End Try
    End Sub
#End Region

#Region "General Config Values"
    Public Sql As String
    ''' <summary>
    ''' Five shared print layouts are created at module load. The sales, KOT, purchase and session
    ''' ones are filled by the loaders below; PurchaseRet_Print_Ini is not filled by any routine in
    ''' this module.
    ''' </summary>
    Public Sales_Print_Ini As New Print_Configuration
    Public KOT_Print_Ini As New Print_Configuration
    Public Purchase_Print_Ini As New Print_Configuration
    Public PurchaseRet_Print_Ini As New Print_Configuration
    Public Session_Print_Ini As New Print_Configuration
    ''' <summary>
    ''' Reads four general settings through Get_Config_Value with group 0 and item numbers 1 to 4.
    ''' The numeric ones are converted with Val, so a blank value becomes 0.
    ''' </summary>
    Public Sub Get_General_Cfg_Value()
        Try
            Cfg_Service_Charge_Perc = Val(Get_Config_Value(0, 1))
            Currency_Symbol_Rs = Get_Config_Value(0, 2)
            Format_ItemPrice = Val(Get_Config_Value(0, 3))
            ' Format_ItemPrice first holds a digit count and is then replaced by a format string.
            ' For example, 2 gives "#0.00", 3 gives "#0.000" and 0 (or a blank setting) gives
            ' "#0". A negative count makes New String raise an error, which the Catch reports.
            Format_ItemPrice = IIf(Format_ItemPrice = 0, "#0", "#0." & New String("0", Format_ItemPrice))
            Cfg_Delivery_Charge_Perc = Val(Get_Config_Value(0, 4))
        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Get_General_Cfg_Value", ex)
        End Try
    End Sub
#End Region

#Region "Reading Sales_Print_Configuration From BillPrint.Ini"
    ''It internally defines default values, reads .Ini file, assigns values to public variables and close .Ini file
    Public Sub Get_Sales_Print_Config()
        ' The sales layout is read from BillPrint_Unicode.Ini when that file exists, otherwise
        ' from BillPrint.Ini.
        Dim Is_Unicode As Boolean = False
        Try
            ' BillPrint.Ini must exist even when the Unicode file is the one read. When it is
            ' missing, only the message appears and Sales_Print_Ini keeps its previous contents.
            If Not (System.IO.File.Exists(MyappPath & "\BillPrint.Ini")) Then
                ShowMsg("", "Sales Print", "Sales Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' When both files exist, the Unicode file wins and BillPrint.Ini itself is not read.
            If System.IO.File.Exists(MyappPath & "\BillPrint_Unicode.Ini") Then
                Is_Unicode = True
            End If

            ' Defaults are written first, so any key missing from the INI file keeps the value set
            ' here. Members not reset here, such as Printer_Name, Design_FileName, Document_Width,
            ' Document_Height and IsLandscape, keep the value from an earlier call.
            With Sales_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0
                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0
                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1
                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0
                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0
                .Language_Font_Size = 9
                .Print_Acknowledgement = False
                .Print_DeliverySlip = False
                .Print_ItemDiscount = True
                .AckBottom_Skip = 4
                .Print_Pending_Outstanding = True
                .Print_Pending_Due = True
                .LineItemHeight = 15
                .Print_Tot_Qty = True
                .Print_Tot_Weight = False
                .Print_Tender_Dtl = True
                .Print_Cust_Address1 = True
                .Print_Cust_Address2 = True
                .Print_Cust_PlaceCity = True
                .Print_Cust_Phone = True
                .Print_A4Cut_Sheet = False
                .Print_Vat_Details = True
                .Print_Barcode_Height = 0
                .Print_Tax_Summary = 0
                .Print_Tax_Prefix = ""
                .Print_Delivery_Prefix = ""

                ' Both parsers take the same keys and write into the same object; they differ only
                ' in how the file's text is decoded.
                If Is_Unicode = True Then
                    Assign_Print_Config_Unicode(Sales_Print_Ini, MyappPath & "\BillPrint_Unicode.Ini")
                Else
                    Assign_Print_Config(Sales_Print_Ini, MyappPath & "\BillPrint.Ini")
                End If

            End With

        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Get_Sales_Print_Config", ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Loads the kitchen-order layout into KOT_Print_Ini, using the same defaults as the sales bill
    ''' before the file's keys are applied.
    ''' </summary>
    Public Sub Get_KOT_Print_Config()
        Dim Is_Unicode As Boolean = False
        Try
            ' The guard tests KotPrint.Ini, so the kitchen-order layout is loaded only when its
            ' own file exists.
            If Not (System.IO.File.Exists(MyappPath & "\KotPrint.Ini")) Then
                ShowMsg("", "KOT Print", "KOT Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            If System.IO.File.Exists(MyappPath & "\BillPrint_Unicode.Ini") Then
                Is_Unicode = True
            End If

            ' These defaults mirror Get_Sales_Print_Config line for line, so a KotPrint.Ini with
            ' few keys prints like an unconfigured sales bill.
            With KOT_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0
                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0
                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1
                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0
                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0
                .Language_Font_Size = 9
                .Print_Acknowledgement = False
                .Print_DeliverySlip = False
                .Print_ItemDiscount = True
                .AckBottom_Skip = 4
                .Print_Pending_Outstanding = True
                .Print_Pending_Due = True
                .LineItemHeight = 15
                .Print_Tot_Qty = True
                .Print_Tot_Weight = False
                .Print_Tender_Dtl = True
                .Print_Cust_Address1 = True
                .Print_Cust_Address2 = True
                .Print_Cust_PlaceCity = True
                .Print_Cust_Phone = True
                .Print_A4Cut_Sheet = False
                .Print_Vat_Details = True
                .Print_Barcode_Height = 0
                .Print_Tax_Summary = 0
                .Print_Tax_Prefix = ""
                .Print_Delivery_Prefix = ""
                ' KotPrint.Ini is always read through the plain-text reader, never the Unicode
                ' one. Its presence is checked at the start of this routine; if reading fails,
                ' Assign_Print_Config logs the error and these defaults stay.
                Assign_Print_Config(KOT_Print_Ini, MyappPath & "\KotPrint.Ini")

            End With

        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Get_Kot_Print_Config", ex)
        End Try
    End Sub

#Region "Reading Session_Print_Configuration From SessionPrint.Ini"
    ''It internally defines default values, reads .Ini file, assigns values to public variables and close .Ini file
    Public Sub Get_Session_Print_Config()
        ' Session printing gets a shorter default set: messages, company blocks and the Print_
        ' flags are not reset, so they keep earlier values unless SessionPrint.Ini supplies them.
        Try
            If Not (System.IO.File.Exists(MyappPath & "\SessionPrint.Ini")) Then
                ShowMsg("", "Session Print", "Session Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' Only the page, skip, cut, margin and image settings are reset before
            ' SessionPrint.Ini is read through the plain-text parser.
            With Session_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0
                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0
                Assign_Print_Config(Session_Print_Ini, MyappPath & "\SessionPrint.Ini")
            End With

        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Get_Session_Print_Config", ex)
        End Try
    End Sub
#End Region

#Region "Reading Purchase_Print_Configuration From PurchasePrint.Ini"
    ''It internally defines default values, reads .Ini file, assigns values to public variables and close .Ini file
    Public Sub Get_Purchase_Print_Config()
        Try
            ' As for the session file: when PurchasePrint.Ini is missing, only the message is shown
            ' and Purchase_Print_Ini is left unchanged.
            If Not (System.IO.File.Exists(MyappPath & "\PurchasePrint.Ini")) Then
                ShowMsg("", "Purchase Print", "Purchase Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' The page layout (Cls_Print.Purchase_WinPrint_Job_01) draws the company name with the
            ' CompName_ settings, so they get the sales bill's defaults.
            With Purchase_Print_Ini
                ' Besides the page, margin and image defaults shared with the session layout,
                ' CompTitle and the company-name block are reset. The address blocks and Print_
                ' flags are left as they were.
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0
                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0
                .CompTitle = ""
                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1
                ' PurchasePrint.Ini is read only through the plain-text parser; no Unicode variant
                ' is checked for purchases.
                Assign_Print_Config(Purchase_Print_Ini, MyappPath & "\PurchasePrint.Ini")
            End With

        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Get_Purchase_Print_Config", ex)
        End Try
    End Sub
#End Region

#Region "General Procedure which Assign values From Print Configuration INI file to Public Variables of Respective Print_Configuration Type "
    ''This Procedure is invisible to public
    ''This is an general Procedure which Assign values From Print Configuration INI file to Public Variables of Respective Print_Configuration Type 
    Private Sub Assign_Print_Config(ByVal Print_Cfg As Print_Configuration, ByVal Config_FileName As String)
        ' Reads a text INI line by line and copies each recognised key=value pair into Print_Cfg.
        ' Keys are matched without regard to case; unknown keys, lines without "=" and section
        ' headers are ignored. A key that appears twice keeps the later value. Values read before
        ' an error stay in place, because the exception is reported and nothing is rolled back.
        Dim MyString As String
        Dim Aarray As Array
        Dim Field_Name As String
        Dim Field_Value As String
        Try
            With Print_Cfg
                ' File number 9 is fixed. The Finally block closes it on both the normal and the
                ' error path, so the number is free again for the next loader.
                FileOpen(9, Config_FileName, OpenMode.Input)
                Do While Not EOF(9)
                    MyString = LineInput(9)
                    ' Only the text between the first and second "=" is used. For example,
                    ' "Msg1=Total = 5" splits into "Msg1", "Total " and " 5", and Message_1
                    ' becomes "Total".
                    Aarray = Split(MyString, "=")
                    ' Blank lines and lines such as "[Print]" produce a single element and are
                    ' skipped.
                    If Aarray.Length > 1 Then
                        ' The name is upper-cased but not trimmed, so "Msg1 =Hi" gives "MSG1 ",
                        ' which matches no case and is ignored. Each case label is upper-cased
                        ' too, which makes the match case-insensitive.
                        Field_Name = Aarray(0).ToUpper
                        Field_Value = Aarray(1)
                        ' Select Case tries the labels from top to bottom and runs only the first
                        ' match. The fixed names therefore take precedence over the caption-built
                        ' keys further down if both spell the same text.
                        Select Case Field_Name
                            Case "ProfileID".ToUpper
                                ' The raw text is assigned without Val or Trim; Option Strict Off
                                ' leaves any conversion to the property's own type.
                                .Profile_Id = Field_Value
                            Case "DosMode".ToUpper
                                ' Only a value that Val reads as exactly 1 turns the flag on. "1"
                                ' and "1.0" give True, while "2", "true" or an empty value give
                                ' False. The other 0/1 flags below follow the same rule.
                                If Val(Field_Value) = 1 Then .Dos_Mode = True Else .Dos_Mode = False
                            Case "RawPrint".ToUpper
                                If Val(Field_Value) = 1 Then .RawPrint = True Else .RawPrint = False
                            Case "Document_Width".ToUpper
                                ' Val reads the leading number and stops at the first non-numeric
                                ' character: "80mm" gives 80, while "abc" or an empty value gives
                                ' 0.
                                .Document_Width = Val(Field_Value)
                            Case "Document_Height".ToUpper
                                .Document_Height = Val(Field_Value)
                            Case "Landscape".ToUpper
                                If Val(Field_Value) = 1 Then .IsLandscape = True Else .IsLandscape = False
                            Case "TopLineSkip".ToUpper
                                .Top_Skip = Val(Field_Value)
                            Case "BottomLineSkip".ToUpper
                                .Bottom_Skip = Val(Field_Value)
                            Case "AutoCut".ToUpper
                                ' Text values are trimmed on both sides, so "AutoCut= X " stores
                                ' "X"; whatever is read replaces the default sequence set by the
                                ' loader.
                                .Auto_Cut = Field_Value.Trim
                            Case "Msg1".ToUpper
                                .Message_1 = Field_Value.Trim
                            Case "Msg2".ToUpper
                                .Message_2 = Field_Value.Trim
                            Case "Msg3".ToUpper
                                .Message_3 = Field_Value.Trim
                            Case "PrinterName".ToUpper
                                .Printer_Name = Field_Value.Trim
                            Case "DesignFileName".ToUpper
                                .Design_FileName = Field_Value.Trim
                            Case "Margin_Top".ToUpper
                                .Margin_Top = Val(Field_Value)
                            Case "Margin_Left".ToUpper
                                .Margin_left = Val(Field_Value)
                            Case "Margin_Right".ToUpper
                                .Margin_Right = Val(Field_Value)
                            Case "Image".ToUpper
                                .Image = Field_Value.Trim
                            Case "Image_Top".ToUpper
                                .Image_Top = Val(Field_Value)
                            Case "Image_Height".ToUpper
                                .Image_Height = Val(Field_Value)
                            Case "Image_Left".ToUpper
                                .Image_Left = Val(Field_Value)
                            Case "Image_Width".ToUpper
                                .Image_Width = Val(Field_Value)
                            Case "RollSheet".ToUpper
                                ' Unlike the 0/1 flags, any non-zero number turns RollSheet on, so
                                ' "2" or "-1" set it True; only 0, empty or non-numeric text turns
                                ' it off.
                                .RollSheet = Not (Val(Field_Value) = 0)
                            Case "CompTitle".ToUpper
                                .CompTitle = Trim(Field_Value)
                            Case "CompName_Top".ToUpper
                                .CompName_Top = Val(Field_Value)
                            Case "CompName_Left".ToUpper
                                .CompName_Left = Val(Field_Value)
                            Case "CompName_Height".ToUpper
                                .CompName_Height = Val(Field_Value)
                            Case "CompName_Width".ToUpper
                                .CompName_Width = Val(Field_Value)
                            Case "CompName_Font_Name".ToUpper
                                .CompName_Font_Name = Field_Value.Trim
                            Case "CompName_Font_Size".ToUpper
                                .CompName_Font_Size = Val(Field_Value)
                            Case "CompName_Font_Bold".ToUpper
                                .CompName_Font_Bold = Val(Field_Value)
                            Case "CompName_Align".ToUpper
                                .CompName_Align = Field_Value.Trim
                            Case "CompAddr1_Top".ToUpper
                                .CompAddr1_Top = Val(Field_Value)
                            Case "CompAddr1_Left".ToUpper
                                .CompAddr1_Left = Val(Field_Value)
                            Case "CompAddr1_Height".ToUpper
                                .CompAddr1_Height = Val(Field_Value)
                            Case "CompAddr1_Width".ToUpper
                                .CompAddr1_Width = Val(Field_Value)
                            Case "CompAddr1_Font_Name".ToUpper
                                .CompAddr1_Font_Name = Field_Value.Trim
                            Case "CompAddr1_Font_Size".ToUpper
                                .CompAddr1_Font_Size = Val(Field_Value)
                            Case "CompAddr1_Font_Bold".ToUpper
                                .CompAddr1_Font_Bold = Val(Field_Value)
                            Case "CompAddr1_Align".ToUpper
                                .CompAddr1_Align = Field_Value.Trim
                            Case "CompAddr2_Top".ToUpper
                                .CompAddr2_Top = Val(Field_Value)
                            Case "CompAddr2_Left".ToUpper
                                .CompAddr2_Left = Val(Field_Value)
                            Case "CompAddr2_Height".ToUpper
                                .CompAddr2_Height = Val(Field_Value)
                            Case "CompAddr2_Width".ToUpper
                                .CompAddr2_Width = Val(Field_Value)
                            Case "CompAddr2_Font_Name".ToUpper
                                .CompAddr2_Font_Name = Field_Value.Trim
                            Case "CompAddr2_Font_Size".ToUpper
                                .CompAddr2_Font_Size = Val(Field_Value)
                            Case "CompAddr2_Font_Bold".ToUpper
                                .CompAddr2_Font_Bold = Val(Field_Value)
                            Case "CompAddr2_Align".ToUpper
                                .CompAddr2_Align = Field_Value.Trim
                            Case "Language_Font_Size".ToUpper
                                .Language_Font_Size = Val(Field_Value)
                            Case "Acknowledgement".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Acknowledgement = True Else .Print_Acknowledgement = False
                            Case "Delivery_Slip".ToUpper
                                If Val(Field_Value) = 1 Then .Print_DeliverySlip = True Else .Print_DeliverySlip = False
                            Case "AckBottomLineSkip".ToUpper
                                .AckBottom_Skip = Val(Field_Value)
                            Case "Print_Item_Discount".ToUpper
                                If Val(Field_Value) = 1 Then .Print_ItemDiscount = True Else .Print_ItemDiscount = False
                            Case "Print_Pend_Out".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Pending_Outstanding = True Else .Print_Pending_Outstanding = False
                            Case "Print_Pend_Due".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Pending_Due = True Else .Print_Pending_Due = False
                            Case "Print_A4Cut_Sheet".ToUpper
                                If Val(Field_Value) = 1 Then .Print_A4Cut_Sheet = True Else .Print_A4Cut_Sheet = False
                            Case "Print_Vat_Details".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Vat_Details = True Else .Print_Vat_Details = False
                            Case "Print_Tax_summary".ToUpper
                                .Print_Tax_Summary = Val(Field_Value)
                            Case "Print_Barcode_Height".ToUpper
                                .Print_Barcode_Height = Val(Field_Value)
                            Case "Print_Sort_Item_Name".ToUpper
                                .Print_Sort_Item_Name = Val(Field_Value)
                            Case "LineItemHeight".ToUpper
                                .LineItemHeight = Val(Field_Value)
                            Case "Print_TotQty".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Tot_Qty = True Else .Print_Tot_Qty = False
                            Case "Print_TotWeight".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Tot_Weight = True Else .Print_Tot_Weight = False
                            Case "Print_Tender".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Tender_Dtl = True Else .Print_Tender_Dtl = False
                            Case "Print_CustAddr1".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Cust_Address1 = True Else .Print_Cust_Address1 = False
                            Case "Print_CustAddr2".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Cust_Address2 = True Else .Print_Cust_Address2 = False
                            Case "Print_CustPlace".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Cust_PlaceCity = True Else .Print_Cust_PlaceCity = False
                            Case "Print_CustPhone".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Cust_Phone = True Else .Print_Cust_Phone = False
                            Case "Print_Tax_Prefix".ToUpper
                                ' The two prefixes are stored without Trim, so spaces after "="
                                ' are kept in the printed prefix.
                                .Print_Tax_Prefix = Field_Value
                            Case "Print_Delivery_Prefix".ToUpper
                                .Print_Delivery_Prefix = Field_Value
                            ' From here on, key names are built at run time from the caption held
                            ' by each print element plus a suffix. Changing a caption therefore
                            ' changes which INI keys that element answers to. The values are
                            ' stored as raw text.
                            Case (Print_Cfg(.Caption) & "_Print").ToUpper
                                Print_Cfg(.Print) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Top").ToUpper
                                Print_Cfg(.Top) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Left").ToUpper
                                Print_Cfg(.Left) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Width").ToUpper
                                Print_Cfg(.Width) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Height").ToUpper
                                Print_Cfg(.Height) = Field_Value
                            Case (Print_Cfg(.Caption) & "_FontName").ToUpper
                                Print_Cfg(.FontName) = Field_Value
                            Case (Print_Cfg(.Caption) & "_FontSize").ToUpper
                                Print_Cfg(.FontSize) = Field_Value
                            Case (Print_Cfg(.Caption) & "_FontBold").ToUpper
                                Print_Cfg(.FontBold) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Align").ToUpper
                                Print_Cfg(.Alignment) = Field_Value
                            ' The rate, MRP, quantity and amount elements take the same nine
                            ' suffixes: _Print, _Top, _Left, _Width, _Height, _FontName,
                            ' _FontSize, _FontBold and _Align.
                            Case (.Print_Item_Rate(.Caption) & "_Print").ToUpper
                                .Print_Item_Rate(.Print) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Top").ToUpper
                                .Print_Item_Rate(.Top) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Left").ToUpper
                                .Print_Item_Rate(.Left) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Width").ToUpper
                                .Print_Item_Rate(.Width) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Height").ToUpper
                                .Print_Item_Rate(.Height) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_FontName").ToUpper
                                .Print_Item_Rate(.FontName) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_FontSize").ToUpper
                                .Print_Item_Rate(.FontSize) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_FontBold").ToUpper
                                .Print_Item_Rate(.FontBold) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Align").ToUpper
                                .Print_Item_Rate(.Alignment) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Print").ToUpper
                                .Print_Item_MRP(.Print) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Top").ToUpper
                                .Print_Item_MRP(.Top) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Left").ToUpper
                                .Print_Item_MRP(.Left) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Width").ToUpper
                                .Print_Item_MRP(.Width) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Height").ToUpper
                                .Print_Item_MRP(.Height) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_FontName").ToUpper
                                .Print_Item_MRP(.FontName) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_FontSize").ToUpper
                                .Print_Item_MRP(.FontSize) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_FontBold").ToUpper
                                .Print_Item_MRP(.FontBold) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Align").ToUpper
                                .Print_Item_MRP(.Alignment) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Print").ToUpper
                                .Print_Item_Qty(.Print) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Top").ToUpper
                                .Print_Item_Qty(.Top) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Left").ToUpper
                                .Print_Item_Qty(.Left) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Width").ToUpper
                                .Print_Item_Qty(.Width) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Height").ToUpper
                                .Print_Item_Qty(.Height) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_FontName").ToUpper
                                .Print_Item_Qty(.FontName) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_FontSize").ToUpper
                                .Print_Item_Qty(.FontSize) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_FontBold").ToUpper
                                .Print_Item_Qty(.FontBold) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Align").ToUpper
                                .Print_Item_Qty(.Alignment) = Field_Value
                                'For New Formats
                            Case (.Print_Item_Amt(.Caption) & "_Print").ToUpper
                                .Print_Item_Amt(.Print) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Top").ToUpper
                                .Print_Item_Amt(.Top) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Left").ToUpper
                                .Print_Item_Amt(.Left) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Width").ToUpper
                                .Print_Item_Amt(.Width) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Height").ToUpper
                                .Print_Item_Amt(.Height) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_FontName").ToUpper
                                .Print_Item_Amt(.FontName) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_FontSize").ToUpper
                                .Print_Item_Amt(.FontSize) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_FontBold").ToUpper
                                .Print_Item_Amt(.FontBold) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Align").ToUpper
                                .Print_Item_Amt(.Alignment) = Field_Value

                            ' The net-amount element takes only _Print, the font settings and
                            ' _Align. Position and size keys built from its caption find no case
                            ' and are ignored, unless they happen to match an earlier label.
                            Case (.Print_Bill_Net_Amt(.Caption) & "_Print").ToUpper
                                .Print_Bill_Net_Amt(.Print) = Field_Value
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontName").ToUpper
                                .Print_Bill_Net_Amt(.FontName) = Field_Value
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontSize").ToUpper
                                .Print_Bill_Net_Amt(.FontSize) = Field_Value
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontBold").ToUpper
                                .Print_Bill_Net_Amt(.FontBold) = Field_Value
                            Case (.Print_Bill_Net_Amt(.Caption) & "_Align").ToUpper
                                .Print_Bill_Net_Amt(.Alignment) = Field_Value
                        End Select
                    End If
                Loop
                ' The file is closed here after the last line has been read; the Finally block
                ' closes number 9 again on the error path.
                FileClose(9)
            End With
        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Assign_Print_Config", ex)
        Finally
            FileClose(9)
        End Try

    End Sub
#End Region

#Region "General Procedure which Assign values From Print Configuration INI-Unicode file to Public Variables of Respective Print_Configuration Type "
    ''This Procedure is invisible to public
    ''This is an general Procedure which Assign values From Print Configuration INI-Unicode file to Public Variables of Respective Print_Configuration Type 
    Private Sub Assign_Print_Config_Unicode(ByVal Print_Cfg As Print_Configuration, ByVal Config_FileName As String)
        ' Same keys, order of matching, splitting and value rules as Assign_Print_Config, but the
        ' file is read through a StreamReader with a text encoding instead of the numbered-file
        ' functions.
        Dim MyString As String
        Dim Aarray As Array
        Dim Field_Name As String
        Dim Field_Value As String
        Dim MyFile As System.IO.StreamReader = Nothing

        Try
            With Print_Cfg
                ' Encoding.Unicode is UTF-16 little-endian. This constructor also looks for a byte
                ' order mark, so a file whose mark names another encoding is decoded by that mark.
                MyFile = New System.IO.StreamReader(Config_FileName, System.Text.Encoding.Unicode)
                ' The loop stops at end of stream, so an empty file leaves every default in place.
                Do While Not MyFile.EndOfStream
                    MyString = MyFile.ReadLine
                    Aarray = Split(MyString, "=")
                    ' As in the plain parser, lines without "=" are skipped and only the text
                    ' between the first and second "=" is taken as the value.
                    If Aarray.Length > 1 Then
                        Field_Name = Aarray(0).ToUpper
                        Field_Value = Aarray(1)
                        Select Case Field_Name
                            Case "ProfileID".ToUpper
                                .Profile_Id = Field_Value
                            Case "DosMode".ToUpper
                                If Val(Field_Value) = 1 Then .Dos_Mode = True Else .Dos_Mode = False
                            Case "RawPrint".ToUpper
                                If Val(Field_Value) = 1 Then .RawPrint = True Else .RawPrint = False
                            Case "Document_Width".ToUpper
                                .Document_Width = Val(Field_Value)
                            Case "Document_Height".ToUpper
                                .Document_Height = Val(Field_Value)
                            Case "Landscape".ToUpper
                                If Val(Field_Value) = 1 Then .IsLandscape = True Else .IsLandscape = False
                            Case "TopLineSkip".ToUpper
                                .Top_Skip = Val(Field_Value)
                            Case "BottomLineSkip".ToUpper
                                .Bottom_Skip = Val(Field_Value)
                            Case "AutoCut".ToUpper
                                .Auto_Cut = Field_Value.Trim
                            Case "Msg1".ToUpper
                                .Message_1 = Field_Value.Trim
                            Case "Msg2".ToUpper
                                .Message_2 = Field_Value.Trim
                            Case "Msg3".ToUpper
                                .Message_3 = Field_Value.Trim
                            Case "PrinterName".ToUpper
                                .Printer_Name = Field_Value.Trim
                            Case "DesignFileName".ToUpper
                                .Design_FileName = Field_Value.Trim
                            Case "Margin_Top".ToUpper
                                .Margin_Top = Val(Field_Value)
                            Case "Margin_Left".ToUpper
                                .Margin_left = Val(Field_Value)
                            Case "Margin_Right".ToUpper
                                .Margin_Right = Val(Field_Value)
                            Case "Image".ToUpper
                                .Image = Field_Value.Trim
                            Case "Image_Top".ToUpper
                                .Image_Top = Val(Field_Value)
                            Case "Image_Height".ToUpper
                                .Image_Height = Val(Field_Value)
                            Case "Image_Left".ToUpper
                                .Image_Left = Val(Field_Value)
                            Case "Image_Width".ToUpper
                                .Image_Width = Val(Field_Value)
                            Case "RollSheet".ToUpper
                                .RollSheet = Not (Val(Field_Value) = 0)
                            Case "CompTitle".ToUpper
                                .CompTitle = Trim(Field_Value)
                            Case "CompName_Top".ToUpper
                                .CompName_Top = Val(Field_Value)
                            Case "CompName_Left".ToUpper
                                .CompName_Left = Val(Field_Value)
                            Case "CompName_Height".ToUpper
                                .CompName_Height = Val(Field_Value)
                            Case "CompName_Width".ToUpper
                                .CompName_Width = Val(Field_Value)
                            Case "CompName_Font_Name".ToUpper
                                .CompName_Font_Name = Field_Value.Trim
                            Case "CompName_Font_Size".ToUpper
                                .CompName_Font_Size = Val(Field_Value)
                            Case "CompName_Font_Bold".ToUpper
                                .CompName_Font_Bold = Val(Field_Value)
                            Case "CompName_Align".ToUpper
                                .CompName_Align = Field_Value.Trim
                            Case "CompAddr1_Top".ToUpper
                                .CompAddr1_Top = Val(Field_Value)
                            Case "CompAddr1_Left".ToUpper
                                .CompAddr1_Left = Val(Field_Value)
                            Case "CompAddr1_Height".ToUpper
                                .CompAddr1_Height = Val(Field_Value)
                            Case "CompAddr1_Width".ToUpper
                                .CompAddr1_Width = Val(Field_Value)
                            Case "CompAddr1_Font_Name".ToUpper
                                .CompAddr1_Font_Name = Field_Value.Trim
                            Case "CompAddr1_Font_Size".ToUpper
                                .CompAddr1_Font_Size = Val(Field_Value)
                            Case "CompAddr1_Font_Bold".ToUpper
                                .CompAddr1_Font_Bold = Val(Field_Value)
                            Case "CompAddr1_Align".ToUpper
                                .CompAddr1_Align = Field_Value.Trim
                            Case "CompAddr2_Top".ToUpper
                                .CompAddr2_Top = Val(Field_Value)
                            Case "CompAddr2_Left".ToUpper
                                .CompAddr2_Left = Val(Field_Value)
                            Case "CompAddr2_Height".ToUpper
                                .CompAddr2_Height = Val(Field_Value)
                            Case "CompAddr2_Width".ToUpper
                                .CompAddr2_Width = Val(Field_Value)
                            Case "CompAddr2_Font_Name".ToUpper
                                .CompAddr2_Font_Name = Field_Value.Trim
                            Case "CompAddr2_Font_Size".ToUpper
                                .CompAddr2_Font_Size = Val(Field_Value)
                            Case "CompAddr2_Font_Bold".ToUpper
                                .CompAddr2_Font_Bold = Val(Field_Value)
                            Case "CompAddr2_Align".ToUpper
                                .CompAddr2_Align = Field_Value.Trim
                            Case "Language_Font_Size".ToUpper
                                .Language_Font_Size = Val(Field_Value)
                            Case "Acknowledgement".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Acknowledgement = True Else .Print_Acknowledgement = False
                            Case "Delivery_Slip".ToUpper
                                If Val(Field_Value) = 1 Then .Print_DeliverySlip = True Else .Print_DeliverySlip = False
                            Case "AckBottomLineSkip".ToUpper
                                .AckBottom_Skip = Val(Field_Value)
                            Case "Print_Item_Discount".ToUpper
                                If Val(Field_Value) = 1 Then .Print_ItemDiscount = True Else .Print_ItemDiscount = False
                            Case "Print_Pend_Out".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Pending_Outstanding = True Else .Print_Pending_Outstanding = False
                            Case "Print_Pend_Due".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Pending_Due = True Else .Print_Pending_Due = False
                            Case "Print_A4Cut_Sheet".ToUpper
                                If Val(Field_Value) = 1 Then .Print_A4Cut_Sheet = True Else .Print_A4Cut_Sheet = False
                            Case "Print_Vat_Details".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Vat_Details = True Else .Print_Vat_Details = False
                            Case "Print_Tax_summary".ToUpper
                                .Print_Tax_Summary = Val(Field_Value)
                            Case "Print_Barcode_Height".ToUpper
                                .Print_Barcode_Height = Val(Field_Value)
                            Case "Print_Sort_Item_Name".ToUpper
                                .Print_Sort_Item_Name = Val(Field_Value)
                            Case "LineItemHeight".ToUpper
                                .LineItemHeight = Val(Field_Value)
                            Case "Print_TotQty".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Tot_Qty = True Else .Print_Tot_Qty = False
                            Case "Print_TotWeight".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Tot_Weight = True Else .Print_Tot_Weight = False
                            Case "Print_Tender".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Tender_Dtl = True Else .Print_Tender_Dtl = False
                            Case "Print_CustAddr1".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Cust_Address1 = True Else .Print_Cust_Address1 = False
                            Case "Print_CustAddr2".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Cust_Address2 = True Else .Print_Cust_Address2 = False
                            Case "Print_CustPlace".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Cust_PlaceCity = True Else .Print_Cust_PlaceCity = False
                            Case "Print_CustPhone".ToUpper
                                If Val(Field_Value) = 1 Then .Print_Cust_Phone = True Else .Print_Cust_Phone = False
                            Case "Print_Tax_Prefix".ToUpper
                                .Print_Tax_Prefix = Field_Value
                            Case "Print_Delivery_Prefix".ToUpper
                                .Print_Delivery_Prefix = Field_Value
                            Case (Print_Cfg(.Caption) & "_Print").ToUpper
                                Print_Cfg(.Print) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Top").ToUpper
                                Print_Cfg(.Top) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Left").ToUpper
                                Print_Cfg(.Left) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Width").ToUpper
                                Print_Cfg(.Width) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Height").ToUpper
                                Print_Cfg(.Height) = Field_Value
                            Case (Print_Cfg(.Caption) & "_FontName").ToUpper
                                Print_Cfg(.FontName) = Field_Value
                            Case (Print_Cfg(.Caption) & "_FontSize").ToUpper
                                Print_Cfg(.FontSize) = Field_Value
                            Case (Print_Cfg(.Caption) & "_FontBold").ToUpper
                                Print_Cfg(.FontBold) = Field_Value
                            Case (Print_Cfg(.Caption) & "_Align").ToUpper
                                Print_Cfg(.Alignment) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Print").ToUpper
                                .Print_Item_Rate(.Print) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Top").ToUpper
                                .Print_Item_Rate(.Top) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Left").ToUpper
                                .Print_Item_Rate(.Left) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Width").ToUpper
                                .Print_Item_Rate(.Width) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Height").ToUpper
                                .Print_Item_Rate(.Height) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_FontName").ToUpper
                                .Print_Item_Rate(.FontName) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_FontSize").ToUpper
                                .Print_Item_Rate(.FontSize) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_FontBold").ToUpper
                                .Print_Item_Rate(.FontBold) = Field_Value
                            Case (.Print_Item_Rate(.Caption) & "_Align").ToUpper
                                .Print_Item_Rate(.Alignment) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Print").ToUpper
                                .Print_Item_MRP(.Print) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Top").ToUpper
                                .Print_Item_MRP(.Top) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Left").ToUpper
                                .Print_Item_MRP(.Left) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Width").ToUpper
                                .Print_Item_MRP(.Width) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Height").ToUpper
                                .Print_Item_MRP(.Height) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_FontName").ToUpper
                                .Print_Item_MRP(.FontName) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_FontSize").ToUpper
                                .Print_Item_MRP(.FontSize) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_FontBold").ToUpper
                                .Print_Item_MRP(.FontBold) = Field_Value
                            Case (.Print_Item_MRP(.Caption) & "_Align").ToUpper
                                .Print_Item_MRP(.Alignment) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Print").ToUpper
                                .Print_Item_Qty(.Print) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Top").ToUpper
                                .Print_Item_Qty(.Top) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Left").ToUpper
                                .Print_Item_Qty(.Left) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Width").ToUpper
                                .Print_Item_Qty(.Width) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Height").ToUpper
                                .Print_Item_Qty(.Height) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_FontName").ToUpper
                                .Print_Item_Qty(.FontName) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_FontSize").ToUpper
                                .Print_Item_Qty(.FontSize) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_FontBold").ToUpper
                                .Print_Item_Qty(.FontBold) = Field_Value
                            Case (.Print_Item_Qty(.Caption) & "_Align").ToUpper
                                .Print_Item_Qty(.Alignment) = Field_Value
                                'For New Formats
                            Case (.Print_Item_Amt(.Caption) & "_Print").ToUpper
                                .Print_Item_Amt(.Print) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Top").ToUpper
                                .Print_Item_Amt(.Top) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Left").ToUpper
                                .Print_Item_Amt(.Left) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Width").ToUpper
                                .Print_Item_Amt(.Width) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Height").ToUpper
                                .Print_Item_Amt(.Height) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_FontName").ToUpper
                                .Print_Item_Amt(.FontName) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_FontSize").ToUpper
                                .Print_Item_Amt(.FontSize) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_FontBold").ToUpper
                                .Print_Item_Amt(.FontBold) = Field_Value
                            Case (.Print_Item_Amt(.Caption) & "_Align").ToUpper
                                .Print_Item_Amt(.Alignment) = Field_Value

                            Case (.Print_Bill_Net_Amt(.Caption) & "_Print").ToUpper
                                .Print_Bill_Net_Amt(.Print) = Field_Value
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontName").ToUpper
                                .Print_Bill_Net_Amt(.FontName) = Field_Value
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontSize").ToUpper
                                .Print_Bill_Net_Amt(.FontSize) = Field_Value
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontBold").ToUpper
                                .Print_Bill_Net_Amt(.FontBold) = Field_Value
                            Case (.Print_Bill_Net_Amt(.Caption) & "_Align").ToUpper
                                .Print_Bill_Net_Amt(.Alignment) = Field_Value
                        End Select
                    End If
                Loop
                ' The reader is closed as soon as the file has been read. The Finally block closes
                ' it again, which covers the case where an exception leaves it open.
                MyFile.Close()
            End With
        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Assign_Print_Config_Unicode", ex)
        Finally
            ' MyFile stays Nothing if the StreamReader constructor fails, for example on a missing
            ' file, so the check avoids calling Close on nothing.
            If MyFile IsNot Nothing Then MyFile.Close()
        End Try

    End Sub
#End Region

End Module
