' Prints business documents, here purchase bills, from data loaded into the shared DataSet held by
' Con. Callers set the public properties and then call a print routine such as Print_Purchase.
' That routine fills header, detail, previous-detail, batch and master tables, then sends the
' output either as raw text (DosMode_Print) or through a Windows PrintDocument, optionally in a
' preview dialog. It then removes those tables and disposes the views. Each Get_ helper rebuilds
' one named table from a single query and wraps it in a DataView, so load order matters where one
' view is built from another. Print_BatchFile separately launches an existing file in a hidden
' window.
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Printing
Imports RawPrint

Partial Public Class Cls_Print

    ''' <summary>
    ''' Created once per instance with the other fields; nothing in this part of the class reads it.
    ''' </summary>
    Dim Preview_PrintControler As New Printing.PreviewPrintController
    ''' <summary>
    ''' Helper from the RawPrint library, kept for the text-mode path that writes straight to the
    ''' printer.
    ''' </summary>
    Dim DosPrint As New RawPrint.RawPrinterHelper
    ''' <summary>
    ''' Field initialisers run when the instance is constructed, so Con.Con_DataSet is read at that
    ''' moment and this helper is given that same DataSet object.
    ''' </summary>
    Dim Ds_GroupBy As New Cls_GroupBy(Con.Con_DataSet)

    ''' <summary>
    ''' Instance fields rather than locals, so their values carry over between separate calls on the
    ''' same object, such as successive page callbacks.
    ''' </summary>
    Private Field_List As String
    ''' <summary>
    ''' Per-page totals for quantity, free quantity, discount, VAT, net and sale amounts, with
    ''' taxable net and sale amounts kept separately.
    ''' </summary>
    Private Page_Tot_Qty As Double
    Private Page_Tot_FreeQty As Double
    Private Page_Tot_Dis_Amt As Double
    Private Page_Tot_Vat_Amt As Double
    Private Page_Tot_Net_Amt As Double
    Private Page_Tot_Sal_Amt As Double
    Private Page_Tot_Taxable_Net_Amt As Double
    Private Page_Tot_Taxable_Sal_Amt As Double

    ''' <summary>
    ''' Shared by every Get_ helper: each overwrites it with its own query text before filling a
    ''' table, so it holds only the most recent query.
    ''' </summary>
    Private SqlQuery As String
    ''' <summary>
    ''' Row index and serial number kept between calls, so a listing that spills past one page can
    ''' resume at the right row.
    ''' </summary>
    Private More_Page_CurRow As Integer
    Private More_Page_Sno As Integer
    ''' <summary>
    ''' One Process instance reused by every Print_BatchFile call; its StartInfo is overwritten each
    ''' time before Start.
    ''' </summary>
    Private CmdPromopt_Process As New Process

    ''' <summary>
    ''' Database table names for ticket headers, details and their notes, held as fields so queries
    ''' can refer to them by variable.
    ''' </summary>
    Private Kot_Head_Name As String = "Tran_Ticket_Head"
    Private Kot_Dtl_Name As String = "Tran_Ticket_Dtl"
    Private Kot_Head_Note_Name As String = "Tran_Ticket_Head_Note"
    Private Kot_Dtl_Note_Name As String = "Tran_Ticket_Dtl_Note"

    ''' <summary>
    ''' Views bound to tables in Con.Con_DataSet; print routines assign them from the Get_ helpers
    ''' and dispose them once printing is over.
    ''' </summary>
    Private Dv_Item As DataView
    Private Dv_Batch As DataView
    Private Dv_Batch_Dtl As DataView
    Private Dv_Variant As DataView
    Private Dv_Cust As DataView
    Private Dv_Crate As DataView
    Private Dv_Branch As DataView
    Private Dv_Paym As DataView
    Private Dv_Coupon_Denom As DataView
    Private Dv_Paym_Card As DataView
    Private Dv_Head As DataView
    Private Dv_Dtl As DataView
    Private Dv_TaxSum As DataView
    Private Dv_PrvDtl As DataView
    Private Dv_AdjustTranDtl As DataView
    Private Dv_Denom_Handover As DataView
    Private Dv_Table_Mast As DataView
    Private Dv_ItemKitchen_Mast As DataView
    Private Dv_Tender As DataView
    Private Dv_Sales As DataView
    Private Dv_DelivBoy As DataView
    Private Dv_Steward_Mast As DataView
    Private Dv_Order_Type As DataView
    Private Dv_Deliv As DataView
    Private Dv_DelivDtl As DataView
    Private Dv_Note As DataView
    Private Dv_Dtl_Note As DataView
    Private Dv_Screen As DataView
    Private Dv_TranRefMast As DataView
    Private Dv_DuePending As DataView
    Private Dv_OutPending As DataView
    Private Dv_Loyprg_Head As DataView
    Private Dv_Loyprg_Dtl As DataView
    Private Dv_SalesMan_Dtl As DataView
    ''' <summary>
    ''' Unlike the neighbouring views, these two start as empty DataView objects, so they are not
    ''' Nothing before first assignment.
    ''' </summary>
    Private Dv_CustOut_Pend As New DataView
    Private Dv_CustDue_Pend As New DataView
    Private Dv_BillOnCost As DataView
    Private Dv_Expense As DataView
    Private Dv_Income As DataView
    Private Dv_Void As DataView

    ''' <summary>
    ''' Control strings sent in text mode: Chr(15) and Chr(14) are the SI and SO control characters,
    ''' and the third string is ESC followed by '!' and a mode byte.
    ''' </summary>
    Private PC_Condensed As String = Chr(15)
    Private PC_DoubleSize As String = Chr(14)
    Private PC_NormalSize As String = Chr(27) + Chr(33) + Chr(1)
    Private PC_Height As Long

    ''' <summary>
    ''' Chooses between raw text output and a Windows PrintDocument in the print routines.
    ''' </summary>
    Private Prop_DosMode_Print As Boolean
    Private Prop_Print_Job_Id As Integer

    ''' <summary>
    ''' Reference number of the document to print; the purchase queries pass it through Val, so
    ''' "125" gives 125 and an empty or non-numeric string gives 0.
    ''' </summary>
    Private Prop_Print_RefNo As String
    Private Prop_Print_SplitNo As String
    Private Prop_CompTitle As String
    Private Prop_CompName As String
    Private Prop_CompAddr1 As String
    Private Prop_CompAddr As String
    Private Prop_CompPlace As String
    Private Prop_CompCity As String
    Private Prop_CompPin As String
    Private Prop_CompTin As String
    Private Prop_CompPhone As String
    Private Prop_Duplicate As Boolean
    ''' <summary>
    ''' Read only on the Windows path: False prints at once, True opens a maximised preview dialog.
    ''' </summary>
    Private Prop_Preview As Boolean = False
    Private Prop_Regional_Langauge As String = ""

    Private Prop_Acknowledgement As Boolean = False
    Private Prop_DeliverySlip As Boolean = False

    ''' <summary>
    ''' Flags and numeric options that callers set to turn sections of the printout on or off; the
    ''' Integer ones default to 0 or 1 rather than True or False.
    ''' </summary>
    Private Prop_Pending_Outstanding As Boolean = True
    Private Prop_Pending_Due As Boolean = True
    Private Prop_Print_A4Cut_Sheet As Boolean = False

    ''' <summary>
    ''' When empty, the item master is loaded by query; otherwise it names a table the caller has
    ''' already placed in Con.Con_DataSet.
    ''' </summary>
    Private Prop_Table_Name_Item As String = ""
    Private Prop_Table_Name_Customer As String = ""

    Private Prop_SessionPending_Outstanding As Boolean = False
    Private Prop_SessionPending_Due As Boolean = False
    Private Prop_TaxInvoice As Boolean = False

    Private Prop_Collection_Management As Boolean = False
    Private Prop_Print_Vat_Details As Boolean = False
    Private Prop_Print_Barcode_Height As Integer = 0
    Private Prop_Print_Barcode_DeliveryBills As Boolean = False
    Private Prop_Show_All_Cash_Ledgers As Integer = 1
    Private Prop_Print_Tax_Summary As Integer = 0
    Private Prop_Print_Card_Details_in_Settlement As Integer = 0
    Private Prop_Print_Email_Status As Integer = 0

    ''' <summary>
    ''' Initialised from a string literal, which Visual Basic converts to Date with the current
    ''' culture's rules when the class is constructed.
    ''' </summary>
    Private Prop_Print_FromDate As Date = "01/01/1900"
    Private Prop_Print_ToDate As Date = "01/01/1900"
    Private Prop_Print_Period_Title As String = ""

    ''' <summary>
    ''' Typed as Object, so any display target can be stored; nothing here checks its type.
    ''' </summary>
    Private Prop_Print_Display_Object As Object = Nothing

    ''' <summary>
    ''' Both default to True, unlike most other Boolean options here, which default to False.
    ''' </summary>
    Private Prop_Print_Multiple_Kitchen As Boolean = True
    Private Prop_Print_Inter_GroupSummary As Boolean = True


    ''' <summary>
    ''' Each property below simply reads or writes its Prop_ field. The print routines read the
    ''' fields directly, so values must be set before a print call to take effect.
    ''' </summary>
    Public Property DosMode_Print() As Boolean
        Get
            DosMode_Print = Prop_DosMode_Print
        End Get
        Set(ByVal value As Boolean)
            Prop_DosMode_Print = value
        End Set
    End Property

    ''' <summary>
    ''' Print_Purchase sends job id 1 and every other value to the same Job_01 layout.
    ''' </summary>
    Public Property Print_Job_Id() As Integer
        Get
            Print_Job_Id = Prop_Print_Job_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Print_Job_Id = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text and converted with Val only where a query is built.
    ''' </summary>
    Public Property Print_RefNo() As String
        Get
            Print_RefNo = Prop_Print_RefNo
        End Get
        Set(ByVal value As String)
            Prop_Print_RefNo = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only here; the purchase routines in this file never read it.
    ''' </summary>
    Public Property Print_SplitNo() As String
        Get
            Print_SplitNo = Prop_Print_SplitNo
        End Get
        Set(ByVal value As String)
            Prop_Print_SplitNo = value
        End Set
    End Property

    Public Property Print_Duplicate() As Boolean
        Get
            Print_Duplicate = Prop_Duplicate
        End Get
        Set(ByVal value As Boolean)
            Prop_Duplicate = value
        End Set
    End Property

    Public Property Print_Preview() As Boolean
        Get
            Print_Preview = Prop_Preview
        End Get
        Set(ByVal value As Boolean)
            Prop_Preview = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only here; nothing in this file reads the language setting.
    ''' </summary>
    Public Property Print_Regional_Langauge() As String
        Get
            Print_Regional_Langauge = Prop_Regional_Langauge
        End Get
        Set(ByVal value As String)
            Prop_Regional_Langauge = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to a non-empty name makes Get_Item_Master_Print_Dv use that existing table
    ''' instead of querying mast_item.
    ''' </summary>
    Public Property Print_Table_Name_Item() As String
        Get
            Print_Table_Name_Item = Prop_Table_Name_Item
        End Get
        Set(ByVal value As String)
            Prop_Table_Name_Item = value
        End Set
    End Property

    Public Property Print_Table_Name_Customer() As String
        Get
            Print_Table_Name_Customer = Prop_Table_Name_Customer
        End Get
        Set(ByVal value As String)
            Prop_Table_Name_Customer = value
        End Set
    End Property

    Public Property Print_Acknowledgement() As Boolean
        Get
            Print_Acknowledgement = Prop_Acknowledgement
        End Get
        Set(ByVal value As Boolean)
            Prop_Acknowledgement = value
        End Set
    End Property

    Public Property Print_DeliverySlip() As Boolean
        Get
            Print_DeliverySlip = Prop_DeliverySlip
        End Get
        Set(ByVal value As Boolean)
            Prop_DeliverySlip = value
        End Set
    End Property

    Public Property Print_Pending_Outstanding() As Boolean
        Get
            Print_Pending_Outstanding = Prop_Pending_Outstanding
        End Get
        Set(ByVal value As Boolean)
            Prop_Pending_Outstanding = value
        End Set
    End Property

    Public Property Print_Pending_Due() As Boolean
        Get
            Print_Pending_Due = Prop_Pending_Due
        End Get
        Set(ByVal value As Boolean)
            Prop_Pending_Due = value
        End Set
    End Property

    Public Property Print_A4Cut_Sheet() As Boolean
        Get
            Print_A4Cut_Sheet = Prop_Print_A4Cut_Sheet
        End Get
        Set(ByVal value As Boolean)
            Prop_Print_A4Cut_Sheet = value
        End Set
    End Property

    Public Property Print_Vat_Details() As Boolean
        Get
            Print_Vat_Details = Prop_Print_Vat_Details
        End Get
        Set(ByVal value As Boolean)
            Prop_Print_Vat_Details = value
        End Set
    End Property

    Public Property Print_Barcode_Height() As Integer
        Get
            Print_Barcode_Height = Prop_Print_Barcode_Height
        End Get
        Set(ByVal value As Integer)
            Prop_Print_Barcode_Height = value
        End Set
    End Property

    Public Property Print_Barcode_DeliveryBills() As Boolean
        Get
            Print_Barcode_DeliveryBills = Prop_Print_Barcode_DeliveryBills
        End Get
        Set(ByVal value As Boolean)
            Prop_Print_Barcode_DeliveryBills = value
        End Set
    End Property

    ''' <summary>
    ''' Integer rather than Boolean, defaulting to 1.
    ''' </summary>
    Public Property Print_Show_All_Cash_Ledgers() As Integer
        Get
            Print_Show_All_Cash_Ledgers = Prop_Show_All_Cash_Ledgers
        End Get
        Set(ByVal value As Integer)
            Prop_Show_All_Cash_Ledgers = value
        End Set
    End Property

    Public Property Print_SessionPending_Outstanding() As Boolean
        Get
            Print_SessionPending_Outstanding = Prop_SessionPending_Outstanding
        End Get
        Set(ByVal value As Boolean)
            Prop_SessionPending_Outstanding = value
        End Set
    End Property

    Public Property Print_SessionPending_Due() As Boolean
        Get
            Print_SessionPending_Due = Prop_SessionPending_Due
        End Get
        Set(ByVal value As Boolean)
            Prop_SessionPending_Due = value
        End Set
    End Property

    Public Property Print_TaxInvoice() As Boolean
        Get
            Print_TaxInvoice = Prop_TaxInvoice
        End Get
        Set(ByVal value As Boolean)
            Prop_TaxInvoice = value
        End Set
    End Property

    Public Property Collection_Management() As Boolean
        Get
            Collection_Management = Prop_Collection_Management
        End Get
        Set(ByVal value As Boolean)
            Prop_Collection_Management = value
        End Set
    End Property

    Public Property Print_Tax_Summary() As Integer
        Get
            Print_Tax_Summary = Prop_Print_Tax_Summary
        End Get
        Set(ByVal value As Integer)
            Prop_Print_Tax_Summary = value
        End Set
    End Property

    Public Property Print_Card_Details_in_Settlement() As Integer
        Get
            Print_Card_Details_in_Settlement = Prop_Print_Card_Details_in_Settlement
        End Get
        Set(ByVal value As Integer)
            Prop_Print_Card_Details_in_Settlement = value
        End Set
    End Property

    Public Property Print_Email_Status() As Integer
        Get
            Print_Email_Status = Prop_Print_Email_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Print_Email_Status = value
        End Set
    End Property

    Public Property Print_FromDate() As Date
        Get
            Print_FromDate = Prop_Print_FromDate
        End Get
        Set(ByVal value As Date)
            Prop_Print_FromDate = value
        End Set
    End Property

    Public Property Print_ToDate() As Date
        Get
            Print_ToDate = Prop_Print_ToDate
        End Get
        Set(ByVal value As Date)
            Prop_Print_ToDate = value
        End Set
    End Property

    Public Property Print_Period_Title() As String
        Get
            Print_Period_Title = Prop_Print_Period_Title
        End Get
        Set(ByVal value As String)
            Prop_Print_Period_Title = value
        End Set
    End Property

    ''' <summary>
    ''' Holds any object the caller passes in.
    ''' </summary>
    Public Property Print_Display_Object() As Object
        Get
            Print_Display_Object = Prop_Print_Display_Object
        End Get
        Set(ByVal value As Object)
            Prop_Print_Display_Object = value
        End Set
    End Property

    Public Property Print_Multiple_Kitchen() As Boolean
        Get
            Print_Multiple_Kitchen = Prop_Print_Multiple_Kitchen
        End Get
        Set(ByVal value As Boolean)
            Prop_Print_Multiple_Kitchen = value
        End Set
    End Property

    Public Property Print_Inter_GroupSummary() As Boolean
        Get
            Print_Inter_GroupSummary = Prop_Print_Inter_GroupSummary
        End Get
        Set(ByVal value As Boolean)
            Prop_Print_Inter_GroupSummary = value
        End Set
    End Property

    Public Property Print_CompTitle() As String
        Get
            Print_CompTitle = Prop_CompTitle
        End Get
        Set(ByVal value As String)
            Prop_CompTitle = value
        End Set
    End Property

    Public Property Print_CompName() As String
        Get
            Print_CompName = Prop_CompName
        End Get
        Set(ByVal value As String)
            Prop_CompName = value
        End Set
    End Property

    Public Property Print_CompAddr1() As String
        Get
            Print_CompAddr1 = Prop_CompAddr1
        End Get
        Set(ByVal value As String)
            Prop_CompAddr1 = value
        End Set
    End Property

    Public Property Print_CompAddr() As String
        Get
            Print_CompAddr = Prop_CompAddr
        End Get
        Set(ByVal value As String)
            Prop_CompAddr = value
        End Set
    End Property

    Public Property Print_CompPlace() As String
        Get
            Print_CompPlace = Prop_CompPlace
        End Get
        Set(ByVal value As String)
            Prop_CompPlace = value
        End Set
    End Property

    Public Property Print_CompCity() As String
        Get
            Print_CompCity = Prop_CompCity
        End Get
        Set(ByVal value As String)
            Prop_CompCity = value
        End Set
    End Property

    Public Property Print_CompPin() As String
        Get
            Print_CompPin = Prop_CompPin
        End Get
        Set(ByVal value As String)
            Prop_CompPin = value
        End Set
    End Property

    Public Property Print_CompTin() As String
        Get
            Print_CompTin = Prop_CompTin
        End Get
        Set(ByVal value As String)
            Prop_CompTin = value
        End Set
    End Property

    Public Property Print_CompPhone() As String
        Get
            Print_CompPhone = Prop_CompPhone
        End Get
        Set(ByVal value As String)
            Prop_CompPhone = value
        End Set
    End Property

    ''' <summary>
    ''' Each master loader removes its named table and then fills it again, so the table holds only
    ''' this query's rows and not rows left from an earlier call.
    ''' </summary>
    Private Function Get_Tender_Master_Print_Dv() As DataView
        SqlQuery = "Select * from Mast_Tender"
        Con.Remove_DataTable("MastTender_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastTender_Print", False)
        ' Sorting on Tid_Pk lets callers locate a tender row with DataView.Find on that key.
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastTender_Print"), "", "Tid_Pk", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Loads from View_ItemKitchen and sorts on Item_Code, so Find can match a kitchen entry by
    ''' item code.
    ''' </summary>
    Private Function Get_ItemKitchen_Master_Print_Dv() As DataView
        SqlQuery = "Select * from View_ItemKitchen"
        Con.Remove_DataTable("MastItemKitchen_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastItemKitchen_Print", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastItemKitchen_Print"), "", "Item_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Sorted on Table_No for keyed lookups by table number.
    ''' </summary>
    Private Function Get_Table_Master_Print_Dv() As DataView
        SqlQuery = "Select * from Mast_Table"
        Con.Remove_DataTable("MastTable_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastTable_Print", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastTable_Print"), "", "Table_No", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Sorted on Screen_Code for keyed lookups by screen code.
    ''' </summary>
    Private Function Get_Screen_Master_Print_Dv() As DataView
        SqlQuery = "Select * from Mast_Screen"
        Con.Remove_DataTable("MastScreen_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastScreen_Print", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastScreen_Print"), "", "Screen_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Returns a view sorted on item_code, so a detail line's item can be found with Find on that
    ''' column.
    ''' </summary>
    Private Function Get_Item_Master_Print_Dv() As DataView
        ' Only this branch creates and reloads MastItem_Print; Print_Purchase later removes that
        ' table whichever branch ran.
        If Prop_Table_Name_Item = String.Empty Then
            SqlQuery = "select item_code, item_Id, item_name, Item_Short_Name, item_lngshort_name, item_decimal from mast_item"
            Con.Remove_DataTable("MastItem_Print", False)
            Con.Fill_DataSet(SqlQuery, "MastItem_Print", False)
            Dim Dv As New DataView(Con.Con_DataSet.Tables("MastItem_Print"), "", "item_code", DataViewRowState.CurrentRows)
            Return Dv
        Else
            ' Uses the caller's table as it stands, without reloading it; it must already be in
            ' Con.Con_DataSet under Prop_Table_Name_Item.
            Dim Dv As New DataView(Con.Con_DataSet.Tables(Prop_Table_Name_Item), "", "item_code", DataViewRowState.CurrentRows)
            Return Dv
        End If
    End Function

    ''' <summary>
    ''' Loads at most the rows for one customer code, so the view is left unsorted and read by
    ''' position.
    ''' </summary>
    Private Function Get_Cust_Master_Print_Dv(ByVal Code As Long) As DataView

        SqlQuery = " Select Cust_Code, Cust_Id, Cust_Name "
        SqlQuery += ", Cust_Address_1, Cust_Address_2, Cust_Address_3"
        SqlQuery += ", Cust_Place, Cust_City, Cust_PinCode, Cust_Mobile"
        SqlQuery += " from mast_customer "
        ' Val applied to a Long turns it into a Double, which is concatenated as a number: code 42
        ' becomes "where cust_code = 42".
        SqlQuery += " where cust_code = " & Val(Code)

        Con.Remove_DataTable("MastCust_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastCust_Print", False)
        ' An empty sort string keeps rows in the order the query returned them.
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastCust_Print"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    ''' <summary>
    ''' Same pattern as the customer loader, for the distributor table; it also returns GST number
    ''' and email columns.
    ''' </summary>
    Private Function Get_Dist_Master_Print_Dv(ByVal Code As Long) As DataView

        SqlQuery = " Select Dist_Code, Dist_Id, Dist_Name "
        SqlQuery += ", Dist_Address_1, Dist_Address_2, Dist_Address_3"
        SqlQuery += ", Dist_Place, Dist_City, Dist_PinCode"
        SqlQuery += ", Dist_Phone_1, Dist_Phone_2, Dist_Mobile_1, Dist_Mobile_2"
        SqlQuery += ", Dist_Email, Dist_GST_Number"
        SqlQuery += " from mast_distributor "
        SqlQuery += " where Dist_Code = " & Val(Code)

        Con.Remove_DataTable("MastDist_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastDist_Print", False)
        ' Sorted on Dist_Code, unlike the customer view.
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastDist_Print"), "", "Dist_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Loads one branch's name, address and first phone by code, into a view sorted on Branch_Code.
    ''' </summary>
    Private Function Get_Branch_Master_Print_Dv(ByVal Code As Long) As DataView

        SqlQuery = " Select Branch_Code, Branch_Id, Branch_Name "
        SqlQuery += ", Branch_Address_1, Branch_Address_2, Branch_Address_3"
        SqlQuery += ", Branch_Place, Branch_City, Branch_PinCode, Branch_Phone_1"
        SqlQuery += " from mast_branch "
        SqlQuery += " where Branch_code = " & Val(Code)

        Con.Remove_DataTable("MastBranch_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastBranch_Print", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastBranch_Print"), "", "Branch_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Returns only the code and name of one ledger, unsorted.
    ''' </summary>
    Private Function Get_Ledger_Master_Print_Dv(ByVal Code As Long) As DataView

        SqlQuery = " Select Ledger_Code, Ledger_Name "
        SqlQuery += " from Acc_Ledger "
        SqlQuery += " where Ledger_code = " & Val(Code)

        Con.Remove_DataTable("MastLedger_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastLedger_Print", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastLedger_Print"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    ''' <summary>
    ''' Loads every steward, sorted on Stew_Code, with no filter.
    ''' </summary>
    Private Function Get_Steward_Master_Print_Dv() As DataView

        SqlQuery = " Select Stew_Code, Stew_Id, Stew_Name "
        SqlQuery += " from mast_steward "

        Con.Remove_DataTable("MastSteward_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastSteward_Print", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastSteward_Print"), "", "Stew_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    ''' <summary>
    ''' Loads every order type, sorted on Order_Type_Code.
    ''' </summary>
    Private Function Get_Order_Type_Print_Dv() As DataView

        SqlQuery = " Select Order_Type_Code, Order_Type_Id, Order_Type_Name "
        SqlQuery += " from mast_order_type "

        Con.Remove_DataTable("MastOrderType_Print", False)
        Con.Fill_DataSet(SqlQuery, "MastOrderType_Print", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("MastOrderType_Print"), "", "Order_Type_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function


    ''' <summary>
    ''' Does nothing when the file does not exist, so a wrong path fails quietly instead of raising
    ''' an error.
    ''' </summary>
    Public Sub Print_BatchFile(ByVal FileName_With_Path As String)
        If File.Exists(FileName_With_Path) = True Then
            ' Wrapping the path in Chr(34) quotes keeps paths that contain spaces as a single file
            ' name.
            CmdPromopt_Process.StartInfo.FileName = Chr(34) + FileName_With_Path + Chr(34)
            CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            CmdPromopt_Process.Start()
            ' Close releases the Process object's handle without waiting for or stopping the
            ' program it started.
            CmdPromopt_Process.Close()
        End If
    End Sub

#Region "Purchase"
    ''' <summary>
    ''' Loads every view the purchase layout reads, prints, then removes the tables and disposes the
    ''' views.
    ''' </summary>
    Public Sub Print_Purchase()
        Dv_Head = Get_Purchase_Print_Head_Dv()
        Dv_Dtl = Get_Purchase_Print_Dtl_Dv()
        Dv_PrvDtl = Get_Purchase_Print_PrvDtl_Dv()
        Dv_Batch_Dtl = Get_Purchase_Print_Batch_Dtl_Dv()
        ' Must follow the batch-detail load, because Get_Purchase_Print_Batch_Dv builds its filter
        ' from the rows in Dv_Batch_Dtl.
        Dv_Batch = Get_Purchase_Print_Batch_Dv()
        Dv_Item = Get_Item_Master_Print_Dv()
        ' Needs at least one header row, since Dv_Head(0) is indexed directly. The distributor
        ' view is stored in Dv_Cust, and the code text is converted to the Long parameter
        ' implicitly.
        Dv_Cust = Get_Dist_Master_Print_Dv(Dv_Head(0).Item("Purc_Dist_Code").ToString)
        Dv_Sales = Get_Dist_Profit_Print_Dv()


        ' Text mode and Windows mode each use their Job_01 layout.
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                Purchase_DosPrint_Job_01()
            Else
                Purchase_DosPrint_Job_01()
            End If
        Else
            If Prop_Print_Job_Id = 1 Then
                Dim PrintDoc As Printing.PrintDocument = Purchase_WinPrint_Job_01()
                ' PrintDocument.Print runs its print loop before returning, so the tables removed
                ' below are still present while pages are produced.
                If Prop_Preview = False Then
                    PrintDoc.Print()
                Else
                    ' Preview builds a fresh document for the dialog.
                    Dim PrintPrev As New System.Windows.Forms.PrintPreviewDialog
                    PrintPrev.Document = Purchase_WinPrint_Job_01()
                    PrintPrev.WindowState = FormWindowState.Maximized
                    ' ShowDialog is modal, so cleanup below waits until the preview window is
                    ' closed and the preview can still read the tables while it is open.
                    PrintPrev.ShowDialog()
                End If
            Else
                Dim PrintDoc As Printing.PrintDocument = Purchase_WinPrint_Job_01()
                If Prop_Preview = False Then
                    PrintDoc.Print()
                Else
                    Dim PrintPrev As New System.Windows.Forms.PrintPreviewDialog
                    PrintPrev.Document = Purchase_WinPrint_Job_01()
                    PrintPrev.WindowState = FormWindowState.Maximized
                    PrintPrev.ShowDialog()
                End If
            End If
        End If

        '-------Remove DataTable from DataSet
        Con.Remove_DataTable("Purchase_Print_Head", False)
        ' Only the tables named here are removed; a caller-supplied item table named by
        ' Print_Table_Name_Item is left in place.
        Con.Remove_DataTable("Purchase_Print_Dtl", False)
        Con.Remove_DataTable("Purchase_Print_PrvDtl", False)
        Con.Remove_DataTable("Purchase_Print_Batch_Dtl", False)
        Con.Remove_DataTable("Purchase_Print_Batch", False)
        Con.Remove_DataTable("Purchase_Print_Profit_Sum", False)
        Con.Remove_DataTable("MastItem_Print", False)
        Con.Remove_DataTable("MastDist_Print", False)

        '---------Clear DataView
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_PrvDtl.Dispose()
        Dv_Batch_Dtl.Dispose()
        Dv_Batch.Dispose()
        Dv_Item.Dispose()
        Dv_Cust.Dispose()
        Dv_Sales.Dispose()
    End Sub
    ''' <summary>
    ''' Loads the purchase header for the current reference number into Purchase_Print_Head,
    ''' unsorted; Print_Purchase reads its first row.
    ''' </summary>
    Private Function Get_Purchase_Print_Head_Dv() As DataView

        ' The SQL Server nolock hint reads without taking shared locks, so rows from uncommitted
        ' transactions can appear.
        SqlQuery = "Select * from tran_purc_head with (nolock) "
        ' With RefNo "0012" Val gives 12, so the filter is "Purc_No = 12".
        SqlQuery += " where Purc_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("Purchase_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Print_Head", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("Purchase_Print_Head"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Detail lines for the same purchase; the view keeps the query order.
    ''' </summary>
    Private Function Get_Purchase_Print_Dtl_Dv() As DataView

        SqlQuery = " Select * from tran_purc_dtl"
        SqlQuery += " where Purc_No = " & Val(Prop_Print_RefNo)
        ' Ordering by Purc_Sno in SQL matters because the view's sort string is empty and only
        ' preserves the order of the returned rows.
        SqlQuery += " Order by Purc_Sno"

        Con.Remove_DataTable("Purchase_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Print_Dtl", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("Purchase_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Fetches the detail rows that this purchase's lines point to through Purc_Prev_BatchDtl_Code,
    ''' so a line can be compared with its earlier entry.
    ''' </summary>
    Private Function Get_Purchase_Print_PrvDtl_Dv() As DataView

        SqlQuery = " Select * from tran_purc_dtl"
        ' Matches by the inner detail rows' own batch-detail code: a line whose previous code is
        ' 88 pulls in the row whose Purc_BatchDtl_Code is 88.
        SqlQuery += " where Purc_BatchDtl_Code in ("
        SqlQuery += " Select Purc_Prev_BatchDtl_Code from tran_purc_dtl"
        SqlQuery += " where Purc_No = " & Val(Prop_Print_RefNo)
        SqlQuery += " )"
        SqlQuery += " Order by Purc_BatchDtl_Code"

        Con.Remove_DataTable("Purchase_Print_PrvDtl", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Print_PrvDtl", False)
        ' Sorted on Purc_BatchDtl_Code so Find can take a line's previous code and return the
        ' matching earlier row.
        Dim Dv As New DataView(Con.Con_DataSet.Tables("Purchase_Print_PrvDtl"), "", "Purc_BatchDtl_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Loads batch-detail master rows for both the current and the previous batch-detail codes of
    ''' this purchase's lines.
    ''' </summary>
    Private Function Get_Purchase_Print_Batch_Dtl_Dv() As DataView

        SqlQuery = " Select * from mast_item_batch_dtl"
        ' Filters with IN over a subquery, so codes shared by several lines bring back one row
        ' each.
        SqlQuery += " where BatchDtl_Code in"
        SqlQuery += " ("
        SqlQuery += " Select Purc_BatchDtl_Code from tran_purc_dtl where purc_no = " & Val(Prop_Print_RefNo)
        SqlQuery += " union"
        ' UNION merges the two code lists and drops duplicates: current codes 10 and 11 plus
        ' previous code 10 give the set 10, 11.
        SqlQuery += " Select Purc_Prev_BatchDtl_Code from tran_purc_dtl where purc_no = " & Val(Prop_Print_RefNo)
        SqlQuery += ")"

        Con.Remove_DataTable("Purchase_Print_Batch_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Print_Batch_Dtl", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("Purchase_Print_Batch_Dtl"), "", "BatchDtl_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Builds a filter from the batch codes in Dv_Batch_Dtl, so that view must already be loaded.
    ''' </summary>
    Private Function Get_Purchase_Print_Batch_Dv() As DataView
        Dim Str As String = String.Empty
        ' Joins one equality test per batch-detail row with " or ": batch codes 5 and 7 give "
        ' Batch_Code = 5 or  Batch_Code = 7".
        For I As Integer = 0 To Dv_Batch_Dtl.Count - 1
            If Str <> String.Empty Then Str += " or "
            ' A batch code repeated across rows is added once per row; the query still returns
            ' each batch once.
            Str = Str & " Batch_Code = " & Dv_Batch_Dtl.Item(I).Item("BatchDtl_Batch_Code")
        Next

        SqlQuery = " Select * from mast_item_batch"
        ' With no batch-detail rows the string stays empty and no where clause is added, so every
        ' row of mast_item_batch is loaded.
        If Str <> String.Empty Then SqlQuery += " where (" & Str & ")"

        Con.Remove_DataTable("Purchase_Print_Batch", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Print_Batch", False)
        Dim Dv As New DataView(Con.Con_DataSet.Tables("Purchase_Print_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function
#End Region


End Class
