' Records a purchase invoice by building literal SQL statements from values a caller has placed on
' this object's properties, and running them through the ClsConnection passed to each public
' method. The object holds one header and one detail line at a time. Insert_Purchase_Header writes
' the header row and then brings the Mast_Dist_Item_Head row for that Dist_Code up to date.
' Insert_Purchase_Detail writes the current line and then refreshes the Mast_Dist_Item_Dtl row for
' that Dist_Code and item. The detail path reads Prop_Head_Dist_Code and Prop_Head_No, so the
' header properties must be set before any line is saved. Each public method returns an empty
' string on success or the exception message on failure, and nothing is thrown to the caller.
Imports Relax_Dll

Public Class Cls_Tran_Purchase

#Region "Variables"

    ''' <summary>
    ''' Scratch buffers shared by every statement builder below. Each method overwrites them, and
    ''' nested calls such as Find_Dist_Item_Head reuse Sql_FullQuery after the calling method has
    ''' already executed its own statement. One instance must therefore build one statement at a
    ''' time.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

    ''' <summary>
    ''' Prop_Head_No is written as Purc_No. It is also the number the Mast_Dist_Item_* updates
    ''' compare against DistItem_Last_Tran_No to decide whether this purchase is the newest one.
    ''' </summary>
    Private Prop_Head_No As Long
    Private Prop_Head_RefNo As Long
    ''' <summary>
    ''' Read only by Update_Purchase_Acknowledgement to find the acknowledgement rows to link. The
    ''' header insert never writes it, and writes 0 to Purc_AccVouc_No instead.
    ''' </summary>
    Private Prop_Head_AckNo As Long = 0
    Private Prop_Head_BookType As Integer
    Private Prop_Head_Date As Date
    ''' <summary>
    ''' Prop_Head_Dist_Code keys both the Mast_Dist_Item_Head row and, together with the item code,
    ''' the Mast_Dist_Item_Dtl row.
    ''' </summary>
    Private Prop_Head_Dist_Code As Integer
    Private Prop_Head_Inv_Dt As Date
    Private Prop_Head_Inv_no As String
    ''' <summary>
    ''' Header amounts and percentages are stored exactly as set. No method in this class computes,
    ''' totals or rounds any of them.
    ''' </summary>
    Private Prop_Head_Inv_Amt As Double
    Private Prop_Head_Net_Amt As Double
    Private Prop_Head_Basic_Amt As Double
    Private Prop_Head_Item_Disc_Amt As Double
    Private Prop_Head_Item_Disc2_Amt As Double
    Private Prop_Head_Vat_Amt As Double
    Private Prop_Head_Cess_Perc As Double
    Private Prop_Head_Cess_Amt As Double
    Private Prop_Head_AddlCess_Perc As Double
    Private Prop_Head_AddlCess_Amt As Double
    Private Prop_Head_Cash_Disc1_Perc As Double
    Private Prop_Head_Cash_Disc1_Amt As Double
    Private Prop_Head_Cash_Disc2_Perc As Double
    Private Prop_Head_Cash_Disc2_Amt As Double
    Private Prop_Head_Freight_Amt As Double
    Private Prop_Head_Packing_Amt As Double
    Private Prop_Head_Manual_Disc1_Amt As Double
    Private Prop_Head_Manual_Disc2_Amt As Double
    Private Prop_Head_Manual_Disc3_Amt As Double
    Private Prop_Head_Manual_Add1_Amt As Double
    Private Prop_Head_Manual_Add2_Amt As Double
    Private Prop_Head_Manual_Add3_Amt As Double
    ''' <summary>
    ''' TOT_Perc and TOT_onMRP reach the database only when Insert_Dist_Item_Head creates a new row.
    ''' Update_Dist_Item_Head leaves the stored TOT values unchanged.
    ''' </summary>
    Private Prop_Head_TOT_Perc As Double
    Private Prop_Head_TOT_onMRP As Integer
    Private Prop_Head_Round_Off_Amt As Double
    Private Prop_Head_Purchase_Type As Integer
    Private Prop_Head_Freight_Payable As Long
    Private Prop_Head_Packing_Payable As Long
    Private Prop_Head_Remarks As String
    ''' <summary>
    ''' Company and location codes start at 1, so a caller that never assigns them writes 1 to
    ''' Purc_Comp and Purc_Loca.
    ''' </summary>
    Private Prop_Head_Comp_Code As Integer = 1
    Private Prop_Head_Loca_Code As Integer = 1
    Private Prop_Head_User_ID As String
    Private Prop_Head_Ctr_Code As String
    ''' <summary>
    ''' LrNo and Lr_Bundles_Count are used only by Update_LrEntry, as the Tran_Lr_Dtl key and as the
    ''' package count written there.
    ''' </summary>
    Private Prop_Head_LrNo As Long = 0
    Private Prop_Head_Lr_Bundles_Count As Integer = 0
    Private Prop_Head_AGent_code As Long = 0

    ''' <summary>
    ''' Detail values for the single line being saved. The caller overwrites them before each
    ''' Insert_Purchase_Detail call, and any field not reassigned keeps the previous line's value.
    ''' </summary>
    Private Prop_Dtl_Tran_Id As Integer
    ''' <summary>
    ''' Prop_Dtl_No fills the line's Purc_No column. The Mast_Dist_Item_Dtl statements use
    ''' Prop_Head_No instead, so the two numbers are set independently.
    ''' </summary>
    Private Prop_Dtl_No As Integer
    Private Prop_Dtl_Sno As Integer
    Private Prop_Dtl_Item_Code As Integer
    Private Prop_Dtl_Billed_Qty As Double
    ''' <summary>
    ''' Besides Purc_Recd_Qty, the received quantity is stored as DistItem_Free_For whenever the
    ''' line carries free quantity.
    ''' </summary>
    Private Prop_Dtl_Recd_Qty As Double
    Private Prop_Dtl_Free_Qty As Double
    Private Prop_Dtl_Cost As Double
    Private Prop_Dtl_Selling As Double
    Private Prop_Dtl_Mrp As Double
    ''' <summary>
    ''' ROI is not part of the Tran_Purc_Dtl insert. It is only written to Mast_Dist_Item_Dtl.
    ''' </summary>
    Private Prop_Dtl_ROI As Double
    Private Prop_Dtl_Taxable_Cost As Double
    Private Prop_Dtl_Prev_Tran_Id As Integer
    Private Prop_Dtl_Formula_Id As Integer
    Private Prop_Dtl_BasicAmt As Double
    Private Prop_Dtl_Item_Disc_Perc As Double
    Private Prop_Dtl_Item_Disc_Amt As Double
    Private Prop_Dtl_Item_Disc2_Perc As Double
    Private Prop_Dtl_Item_Disc2_Amt As Double
    Private Prop_Dtl_Vat_Perc As Double
    Private Prop_Dtl_Vat_Amt As Double
    Private Prop_Dtl_Cess_Amt As Double
    Private Prop_Dtl_AddlCess_Amt As Double
    Private Prop_Dtl_Cash_Disc1_Amt As Double
    Private Prop_Dtl_Cash_Disc2_Amt As Double
    Private Prop_Dtl_TOT_Perc As Double
    Private Prop_Dtl_Freight_Amt As Double
    Private Prop_Dtl_Packing_Amt As Double
    Private Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' Conv_Code and Conv_Qty are held as Double but exposed as Integer by their properties, so
    ''' every value assigned through them is a whole number.
    ''' </summary>
    Private Prop_Dtl_Conv_Code As Double = 0
    Private Prop_Dtl_Conv_Qty As Double = 0
    Private Prop_Dtl_Stock_Conf As Integer = -1
    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1
    ''' <summary>
    ''' The department is written only when Insert_Dist_Item_Dtl creates a new row.
    ''' Update_Dist_Item_Dtl leaves the stored department as first inserted.
    ''' </summary>
    Private Prop_Dtl_Department As String = ""

#End Region

#Region "Properties"

    ''' <summary>
    ''' Every property in this region is a plain pass-through to its Prop_ field with no checks. The
    ''' SQL builders take whatever each field holds at the moment they run.
    ''' </summary>
    Public Property Purc_Head_No() As Long
        Get
            Purc_Head_No = Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property

    Public Property Purc_Head_RefNo() As Long
        Get
            Purc_Head_RefNo = Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property Purc_Head_AckNo() As Long
        Get
            Purc_Head_AckNo = Prop_Head_AckNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_AckNo = value
        End Set
    End Property

    Public Property Purc_Head_BookType() As Integer
        Get
            Purc_Head_BookType = Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property

    Public Property Purc_Head_Date() As Date
        Get
            Purc_Head_Date = Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Public Property Purc_Head_Dist_Code() As Integer
        Get
            Purc_Head_Dist_Code = Prop_Head_Dist_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Dist_Code = value
        End Set
    End Property

    Public Property Purc_Head_Inv_Dt() As Date
        Get
            Purc_Head_Inv_Dt = Prop_Head_Inv_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Head_Inv_Dt = value
        End Set
    End Property

    Public Property Purc_Head_Inv_no() As String
        Get
            Purc_Head_Inv_no = Prop_Head_Inv_no
        End Get
        Set(ByVal value As String)
            Prop_Head_Inv_no = value
        End Set
    End Property

    Public Property Purc_Head_Inv_Amt() As Double
        Get
            Purc_Head_Inv_Amt = Prop_Head_Inv_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Inv_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Net_Amt() As Double
        Get
            Purc_Head_Net_Amt = Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Basic_Amt() As Double
        Get
            Purc_Head_Basic_Amt = Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Item_Disc_Amt() As Double
        Get
            Purc_Head_Item_Disc_Amt = Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Item_Disc2_Amt() As Double
        Get
            Purc_Head_Item_Disc2_Amt = Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Vat_Amt() As Double
        Get
            Purc_Head_Vat_Amt = Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Cess_Perc() As Double
        Get
            Purc_Head_Cess_Perc = Prop_Head_Cess_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cess_Perc = value
        End Set
    End Property

    Public Property Purc_Head_Cess_Amt() As Double
        Get
            Purc_Head_Cess_Amt = Prop_Head_Cess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cess_Amt = value
        End Set
    End Property

    Public Property Purc_Head_AddlCess_Perc() As Double
        Get
            Purc_Head_AddlCess_Perc = Prop_Head_AddlCess_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_AddlCess_Perc = value
        End Set
    End Property

    Public Property Purc_Head_AddlCess_Amt() As Double
        Get
            Purc_Head_AddlCess_Amt = Prop_Head_AddlCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_AddlCess_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Cash_Disc1_Perc() As Double
        Get
            Purc_Head_Cash_Disc1_Perc = Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property

    Public Property Purc_Head_Cash_Disc1_Amt() As Double
        Get
            Purc_Head_Cash_Disc1_Amt = Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Cash_Disc2_Perc() As Double
        Get
            Purc_Head_Cash_Disc2_Perc = Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property

    Public Property Purc_Head_Cash_Disc2_Amt() As Double
        Get
            Purc_Head_Cash_Disc2_Amt = Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Freight_Amt() As Double
        Get
            Purc_Head_Freight_Amt = Prop_Head_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Freight_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Packing_Amt() As Double
        Get
            Purc_Head_Packing_Amt = Prop_Head_Packing_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Packing_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Manual_Disc1_Amt() As Double
        Get
            Purc_Head_Manual_Disc1_Amt = Prop_Head_Manual_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc1_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Manual_Disc2_Amt() As Double
        Get
            Purc_Head_Manual_Disc2_Amt = Prop_Head_Manual_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc2_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Manual_Disc3_Amt() As Double
        Get
            Purc_Head_Manual_Disc3_Amt = Prop_Head_Manual_Disc3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc3_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Manual_Add1_Amt() As Double
        Get
            Purc_Head_Manual_Add1_Amt = Prop_Head_Manual_Add1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add1_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Manual_Add2_Amt() As Double
        Get
            Purc_Head_Manual_Add2_Amt = Prop_Head_Manual_Add2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add2_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Manual_Add3_Amt() As Double
        Get
            Purc_Head_Manual_Add3_Amt = Prop_Head_Manual_Add3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add3_Amt = value
        End Set
    End Property

    Public Property Purc_Head_TOT_Perc() As Double
        Get
            Purc_Head_TOT_Perc = Prop_Head_TOT_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_TOT_Perc = value
        End Set
    End Property

    Public Property Purc_Head_TOT_onMRP() As Integer
        Get
            Purc_Head_TOT_onMRP = Prop_Head_TOT_onMRP
        End Get
        Set(ByVal value As Integer)
            Prop_Head_TOT_onMRP = value
        End Set
    End Property

    Public Property Purc_Head_Round_Off_Amt() As Double
        Get
            Purc_Head_Round_Off_Amt = Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property

    Public Property Purc_Head_Purchase_Type() As Integer
        Get
            Purc_Head_Purchase_Type = Prop_Head_Purchase_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Purchase_Type = value
        End Set
    End Property

    Public Property Purc_Head_Freight_Payable() As Long
        Get
            Purc_Head_Freight_Payable = Prop_Head_Freight_Payable
        End Get
        Set(ByVal value As Long)
            Prop_Head_Freight_Payable = value
        End Set
    End Property

    Public Property Purc_Head_Packing_Payable() As Long
        Get
            Purc_Head_Packing_Payable = Prop_Head_Packing_Payable
        End Get
        Set(ByVal value As Long)
            Prop_Head_Packing_Payable = value
        End Set
    End Property

    Public Property Purc_Head_Remarks() As String
        Get
            Purc_Head_Remarks = Prop_Head_Remarks
        End Get
        Set(ByVal value As String)
            Prop_Head_Remarks = value
        End Set
    End Property

    Public Property Purc_Head_Comp_Code() As Integer
        Get
            Purc_Head_Comp_Code = Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property Purc_Head_Loca_Code() As Integer
        Get
            Purc_Head_Loca_Code = Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Public Property Purc_Head_User_ID() As String
        Get
            Purc_Head_User_ID = Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property Purc_Head_Ctr_Code() As String
        Get
            Purc_Head_Ctr_Code = Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    Public Property Purc_Head_LrNo() As Long
        Get
            Purc_Head_LrNo = Prop_Head_LrNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_LrNo = value
        End Set
    End Property

    ''' <summary>
    ''' The property is Long but the backing field is Integer. Assigning a value outside the Integer
    ''' range therefore raises an overflow in the setter rather than at insert time.
    ''' </summary>
    Public Property Purc_Head_Lr_Bundles_Count() As Long
        Get
            Purc_Head_Lr_Bundles_Count = Prop_Head_Lr_Bundles_Count
        End Get
        Set(ByVal value As Long)
            Prop_Head_Lr_Bundles_Count = value
        End Set
    End Property

    ''' <summary>
    ''' The field is spelled Prop_Head_AGent_code. No statement in this class reads it.
    ''' </summary>
    Public Property Purc_Head_AgentCode() As Long
        Get
            Purc_Head_AgentCode = Prop_Head_AGent_code
        End Get
        Set(ByVal value As Long)
            Prop_Head_AGent_code = value
        End Set
    End Property

    Public Property Purc_Dtl_Tran_Id() As Integer
        Get
            Purc_Dtl_Tran_Id = Prop_Dtl_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property

    Public Property Purc_Dtl_No() As Integer
        Get
            Purc_Dtl_No = Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property

    Public Property Purc_Dtl_Sno() As Integer
        Get
            Purc_Dtl_Sno = Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Public Property Purc_Dtl_Item_Code() As Integer
        Get
            Purc_Dtl_Item_Code = Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property Purc_Dtl_Billed_Qty() As Double
        Get
            Purc_Dtl_Billed_Qty = Prop_Dtl_Billed_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Billed_Qty = value
        End Set
    End Property

    Public Property Purc_Dtl_Recd_Qty() As Double
        Get
            Purc_Dtl_Recd_Qty = Prop_Dtl_Recd_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Recd_Qty = value
        End Set
    End Property

    Public Property Purc_Dtl_Free_Qty() As Double
        Get
            Purc_Dtl_Free_Qty = Prop_Dtl_Free_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Free_Qty = value
        End Set
    End Property

    Public Property Purc_Dtl_Cost() As Double
        Get
            Purc_Dtl_Cost = Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property

    Public Property Purc_Dtl_Selling() As Double
        Get
            Purc_Dtl_Selling = Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property

    Public Property Purc_Dtl_Mrp() As Double
        Get
            Purc_Dtl_Mrp = Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property

    Public Property Purc_Dtl_Department() As String
        Get
            Purc_Dtl_Department = Prop_Dtl_Department
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Department = value
        End Set
    End Property

    Public Property Purc_Dtl_ROI() As Double
        Get
            Purc_Dtl_ROI = Prop_Dtl_ROI
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_ROI = value
        End Set
    End Property

    Public Property Purc_Dtl_Taxable_Cost() As Double
        Get
            Purc_Dtl_Taxable_Cost = Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property

    Public Property Purc_Dtl_Prev_Tran_Id() As Integer
        Get
            Purc_Dtl_Prev_Tran_Id = Prop_Dtl_Prev_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Prev_Tran_Id = value
        End Set
    End Property

    Public Property Purc_Dtl_Formula_Id() As Integer
        Get
            Purc_Dtl_Formula_Id = Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Public Property Purc_Dtl_Item_Disc_Perc() As Double
        Get
            Purc_Dtl_Item_Disc_Perc = Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property

    Public Property Purc_Dtl_Item_Disc_Amt() As Double
        Get
            Purc_Dtl_Item_Disc_Amt = Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_Item_Disc2_Perc() As Double
        Get
            Purc_Dtl_Item_Disc2_Perc = Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property

    Public Property Purc_Dtl_Item_Disc2_Amt() As Double
        Get
            Purc_Dtl_Item_Disc2_Amt = Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_Vat_Perc() As Double
        Get
            Purc_Dtl_Vat_Perc = Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property

    Public Property Purc_Dtl_Vat_Amt() As Double
        Get
            Purc_Dtl_Vat_Amt = Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_BasicAmt() As Double
        Get
            Purc_Dtl_BasicAmt = Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property

    Public Property Purc_Dtl_Cess_Amt() As Double
        Get
            Purc_Dtl_Cess_Amt = Prop_Dtl_Cess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cess_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_AddlCess_Amt() As Double
        Get
            Purc_Dtl_AddlCess_Amt = Prop_Dtl_AddlCess_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_AddlCess_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_Cash_Disc1_Amt() As Double
        Get
            Purc_Dtl_Cash_Disc1_Amt = Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_Cash_Disc2_Amt() As Double
        Get
            Purc_Dtl_Cash_Disc2_Amt = Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_TOT_Perc() As Double
        Get
            Purc_Dtl_TOT_Perc = Prop_Dtl_TOT_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_TOT_Perc = value
        End Set
    End Property

    Public Property Purc_Dtl_Freight_Amt() As Double
        Get
            Purc_Dtl_Freight_Amt = Prop_Dtl_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Freight_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_Packing_Amt() As Double
        Get
            Purc_Dtl_Packing_Amt = Prop_Dtl_Packing_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Packing_Amt = value
        End Set
    End Property

    Public Property Purc_Dtl_Net_Amt() As Double
        Get
            Purc_Dtl_Net_Amt = Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the Double field back to Integer. Since the only assignment path is this
    ''' Integer setter, the round trip returns the value that was set.
    ''' </summary>
    Public Property Purc_Dtl_Conv_Code() As Integer
        Get
            Purc_Dtl_Conv_Code = Prop_Dtl_Conv_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Conv_Code = value
        End Set
    End Property

    Public Property Purc_Dtl_Conv_Qty() As Integer
        Get
            Purc_Dtl_Conv_Qty = Prop_Dtl_Conv_Qty
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Conv_Qty = value
        End Set
    End Property

    Public Property Purc_Dtl_Stock_Conf() As Integer
        Get
            Purc_Dtl_Stock_Conf = Prop_Dtl_Stock_Conf
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Stock_Conf = value
        End Set
    End Property

    Public Property Purc_Dtl_Comp_Code() As Integer
        Get
            Purc_Dtl_Comp_Code = Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property Purc_Dtl_Loca_Code() As Integer
        Get
            Purc_Dtl_Loca_Code = Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

#End Region

#Region "Insert_Purchase_Header"

    ''' <summary>
    ''' Inserts the header row, then makes sure the Mast_Dist_Item_Head row for Prop_Head_Dist_Code
    ''' reflects this purchase. Returns an empty string when every statement succeeds, otherwise the
    ''' first error message. Statements that already ran are not undone here; any undo is up to the
    ''' caller through Con_Tran.
    ''' </summary>
    Public Function Insert_Purchase_Header(ByVal Con_Tran As ClsConnection) As String
        Insert_Purchase_Header = String.Empty
        Try

            ' The 41 values below follow the column order listed by GetSql_PurcHead and are
            ' matched only by position. A new column needs its value inserted at the same position
            ' here.
            Sql_FullQuery = GetSql_PurcHead()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' Purc_AccVouc_No is always 0 when a header is first inserted.
            Sql_FullQuery += ", " & 0
            Sql_FullQuery += ", " & Val(Prop_Head_Purchase_Type)
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            ' Dates are embedded as quoted text in the current culture's date format. The database
            ' must accept that format for Purc_Date and Purc_Inv_Dt.
            Sql_FullQuery += ", '" & Prop_Head_Date & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery += ", '" & Prop_Head_Inv_Dt & "'"
            ' Single quotes are doubled so the text stays inside its literal. For example, an
            ' invoice number 7'A is sent as '7''A' and stored as 7'A.
            Sql_FullQuery += ", '" & Replace(Prop_Head_Inv_no, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Inv_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Vat_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Cess_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_AddlCess_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_AddlCess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Freight_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Packing_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc3_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add3_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Round_Off_Amt)
            Sql_FullQuery += ", " & Val(Prop_Head_Freight_Payable)
            Sql_FullQuery += ", " & Val(Prop_Head_Packing_Payable)
            Sql_FullQuery += ", '" & Replace(Prop_Head_Remarks, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            ' Purc_Status is always 1 for a newly inserted header.
            Sql_FullQuery += ", " & 1
            Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts takes the database server's clock, not the client's.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            ' Find_Dist_Item_Head inserts or updates the Mast_Dist_Item_Head row. Throwing its
            ' message inside the Try only routes control to the Catch below, which returns the
            ' same text.
            Insert_Purchase_Header = Find_Dist_Item_Head(Con_Tran)
            If Not Insert_Purchase_Header = String.Empty Then
                Throw New Exception(Insert_Purchase_Header)
            End If

            ' This runs whether Find_Dist_Item_Head inserted or updated the row. The row now holds
            ' DistItem_Last_Tran_No equal to Prop_Head_No, so the guard matches and the same
            ' discount values are written again, with only ts changing.
            Insert_Purchase_Header = Update_Dist_Item_Head(Con_Tran)
            If Not Insert_Purchase_Header = String.Empty Then
                Throw New Exception(Insert_Purchase_Header)
            End If


            ' On this path the value is the empty string left by the last successful helper.
            Return Insert_Purchase_Header

        Catch ex As Exception
            ' Every failure, from the database or a helper, ends here and becomes the return
            ' value. The exception itself never reaches the caller.
            Insert_Purchase_Header = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Column list for the header insert. Insert_Purchase_Header supplies values in exactly this
    ''' order, ending with Ts.
    ''' </summary>
    Private Function GetSql_PurcHead() As String
        Sql_InsertQuery = "Insert into Tran_Purc_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Purc_No, Purc_Ref_No, Purc_AccVouc_No, Purc_Type, Purc_Book_Type"
        Sql_InsertQuery += ", Purc_Date, Purc_Dist_Code, Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"
        Sql_InsertQuery += ", Purc_Net_Amt, Purc_Basic_Amt, Purc_Item_Disc_Amt, Purc_Item_Disc2_Amt"
        Sql_InsertQuery += ", Purc_Vat_Amt, Purc_Cash_Disc1_Perc, Purc_Cash_Disc1_Amt"
        Sql_InsertQuery += ", Purc_Cash_Disc2_Perc, Purc_Cash_Disc2_Amt"
        Sql_InsertQuery += ", Purc_Cess_Perc, Purc_Cess_Amt, Purc_AddlCess_Perc, Purc_AddlCess_Amt"
        Sql_InsertQuery += ", Purc_Freight_Amt, Purc_Packing_Amt"
        Sql_InsertQuery += ", Purc_Manual_Disc1_Amt, Purc_Manual_Disc2_Amt, Purc_Manual_Disc3_Amt"
        Sql_InsertQuery += ", Purc_Manual_Add1_Amt, Purc_Manual_Add2_Amt, Purc_Manual_Add3_Amt"
        Sql_InsertQuery += ", Purc_Round_Off_Amt, Purc_Freight_Payable, Purc_Packing_Payable"
        Sql_InsertQuery += ", Purc_Remarks, Purc_Comp, Purc_Loca"
        Sql_InsertQuery += ", Purc_Status"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function

#End Region

#Region "Insert_Purchase_Detail"

    ''' <summary>
    ''' Inserts the current detail line, then inserts or updates the Mast_Dist_Item_Dtl row for
    ''' Prop_Head_Dist_Code and Prop_Dtl_Item_Code. Returns an empty string on success or the first
    ''' error message.
    ''' </summary>
    Public Function Insert_Purchase_Detail(ByVal Con_Tran As ClsConnection) As String
        Insert_Purchase_Detail = String.Empty
        Try

            ' The 34 values follow GetSql_PurcDtl's column order. Prop_Dtl_Tran_Id fills
            ' Purc_BatchDtl_Code and Prop_Dtl_No fills Purc_No.
            Sql_FullQuery = GetSql_PurcDtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Billed_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Recd_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Free_Qty)
            ' Conv_Code and Conv_Qty write 0 when the caller never assigns them.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Conv_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Conv_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mrp)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Formula_Id)
            ' The item's batch before this purchase, which the print and the cost reports compare
            ' with.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Prev_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt)
            ' Two values are derived from Prop_Dtl_Vat_Amt through ModCommon.Get_GST_Amt. The call
            ' with False fills Purc_Sgst_Amt and the call with True fills Purc_Cgst_Amt, so
            ' swapping the flags swaps the two columns.
            Sql_FullQuery += ", " & Val(ModCommon.Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery += ", " & Val(ModCommon.Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_AddlCess_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Freight_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Packing_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            ' By this point the line is already inserted. If the Mast_Dist_Item_Dtl step fails,
            ' the method returns that message but the Tran_Purc_Dtl row stays unless the caller
            ' undoes it.
            Insert_Purchase_Detail = Find_Dist_Item_Dtl(Con_Tran)
            If Not Insert_Purchase_Detail = String.Empty Then
                Throw New Exception(Insert_Purchase_Detail)
            End If

            Return Insert_Purchase_Detail

        Catch ex As Exception
            Insert_Purchase_Detail = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Column list for the detail insert. Insert_Purchase_Detail's values are matched to it by
    ''' position only.
    ''' </summary>
    Private Function GetSql_PurcDtl() As String
        Sql_InsertQuery = "Insert into Tran_Purc_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Purc_BatchDtl_Code, Purc_No, Purc_Sno, Purc_Item_Code"
        Sql_InsertQuery += ", Purc_Billed_Qty, Purc_Recd_Qty, Purc_Free_Qty"
        Sql_InsertQuery += ", Purc_Conv_Code, Purc_Conv_Qty"
        Sql_InsertQuery += ", Purc_Cost, Purc_Taxable_Cost, Purc_Selling, Purc_Mrp"
        Sql_InsertQuery += ", Purc_Formula_Id, Purc_Prev_BatchDtl_Code, Purc_Net_Amt"
        Sql_InsertQuery += ", Purc_Basic_Amt, Purc_Item_Disc_Perc, Purc_Item_Disc_Amt"
        Sql_InsertQuery += ", Purc_Item_Disc2_Perc, Purc_Item_Disc2_Amt"
        Sql_InsertQuery += ", Purc_Vat_Perc, Purc_Vat_Amt, Purc_Sgst_Amt, Purc_Cgst_Amt"
        Sql_InsertQuery += ", Purc_Cash_Disc1_Amt, Purc_Cash_Disc2_Amt"
        Sql_InsertQuery += ", Purc_Cess_Amt, Purc_AddlCess_Amt"
        Sql_InsertQuery += ", Purc_Freight_Amt, Purc_Packing_Amt"
        Sql_InsertQuery += ", Purc_Comp, Purc_Loca"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Chooses between inserting and updating the Mast_Dist_Item_Head row by counting rows for
    ''' Prop_Head_Dist_Code: a count of 0 means insert, any other count means update. For example,
    ''' the first purchase for Dist_Code 17 counts 0 and inserts with DistItem_Last_Tran_No set to
    ''' Prop_Head_No. A later one counts 1 and updates instead.
    ''' </summary>
    Public Function Find_Dist_Item_Head(ByVal Con_Tran As ClsConnection) As String
        Dim ExistCount As Integer
        Find_Dist_Item_Head = String.Empty
        Try

            Sql_FullQuery = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Head"
            Sql_FullQuery += " where DistItem_Dist_Code = " & Val(Prop_Head_Dist_Code)

            ' If GetValue returns something CInt cannot convert, the conversion raises an error,
            ' which the Catch turns into the returned message.
            ExistCount = CInt(Con_Tran.GetValue(Sql_FullQuery))
            Find_Dist_Item_Head = String.Empty

            ' Val of ExistCount joined to text gives back the same count, so this is a plain test
            ' for zero.
            If Val(ExistCount & "") = 0 Then
                Find_Dist_Item_Head = Insert_Dist_Item_Head(Con_Tran)
                If Not Find_Dist_Item_Head = String.Empty Then
                    Throw New Exception(Find_Dist_Item_Head)
                End If
            Else
                Find_Dist_Item_Head = Update_Dist_Item_Head(Con_Tran)
                If Not Find_Dist_Item_Head = String.Empty Then
                    Throw New Exception(Find_Dist_Item_Head)
                End If
            End If

            ' Empty here, because either helper returning text would have jumped to the Catch.
            Return Find_Dist_Item_Head

        Catch ex As Exception
            Find_Dist_Item_Head = ex.Message

        End Try
    End Function

#Region "Dist_Item_Head"

    ''' <summary>
    ''' Creates the Mast_Dist_Item_Head row with this purchase as the latest, seeding both cash
    ''' discount percentages and the TOT settings from the header fields. Returns an empty string or
    ''' the error message.
    ''' </summary>
    Public Function Insert_Dist_Item_Head(ByVal Con_Tran As ClsConnection) As String
        Try

            Sql_FullQuery = GetSql_DistItemHead()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_TOT_Perc)
            Sql_FullQuery += ", " & Val(Prop_Head_TOT_onMRP)
            ' Ts comes from the server clock, like the other inserts.
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Insert_Dist_Item_Head = String.Empty
        Catch ex As Exception
            Insert_Dist_Item_Head = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Column list for the new Mast_Dist_Item_Head row. It is the only place DistItem_TOT_Perc and
    ''' DistItem_TOT_OnMRP are written.
    ''' </summary>
    Private Function GetSql_DistItemHead() As String
        Sql_InsertQuery = "Insert into Mast_Dist_Item_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " DistItem_Dist_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery += ", DistItem_Cash_Disc_Perc1, DistItem_Cash_Disc_Perc2"
        Sql_InsertQuery += ", DistItem_TOT_Perc, DistItem_TOT_OnMRP"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Refreshes the latest purchase number and both cash discount percentages, but only for a row
    ''' whose stored number is not above Prop_Head_No. For example, with 120 stored, saving purchase
    ''' 115 matches no row and changes nothing, while saving 125 sets 125. Matching no row is not an
    ''' error, so the method still returns an empty string.
    ''' </summary>
    Public Function Update_Dist_Item_Head(ByVal Con_Tran As ClsConnection) As String
        Try

            Sql_InsertQuery = "Update Mast_Dist_Item_Head set "
            Sql_InsertQuery += " DistItem_Last_Tran_No = " & Prop_Head_No
            Sql_InsertQuery += ", DistItem_Cash_Disc_Perc1 = " & Prop_Head_Cash_Disc1_Perc
            Sql_InsertQuery += ", DistItem_Cash_Disc_Perc2 = " & Prop_Head_Cash_Disc2_Perc
            Sql_InsertQuery += ", ts = getdate()"
            Sql_InsertQuery += " where DistItem_Dist_Code = " & Prop_Head_Dist_Code
            ' This guard stops an older purchase saved later from overwriting terms recorded by a
            ' newer one. An equal number still matches, which lets the header path run the update
            ' twice.
            Sql_InsertQuery += " and DistItem_Last_Tran_No <= " & Prop_Head_No
            Con_Tran.Execute(Sql_InsertQuery)

            Update_Dist_Item_Head = String.Empty
        Catch ex As Exception
            Update_Dist_Item_Head = ex.Message

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Same insert-or-update choice as Find_Dist_Item_Head, keyed on the Dist_Code and item code
    ''' pair, so each item seen for a Dist_Code gets one row the first time and updates afterwards.
    ''' </summary>
    Public Function Find_Dist_Item_Dtl(ByVal Con_Tran As ClsConnection) As String
        Dim ExistCount As Integer
        Find_Dist_Item_Dtl = String.Empty
        Try

            Sql_FullQuery = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Dtl"
            Sql_FullQuery += " where DistItem_Dist_Code = " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery += " and DistItem_Item_Code = " & Val(Prop_Dtl_Item_Code)

            ExistCount = CInt(Con_Tran.GetValue(Sql_FullQuery))
            Find_Dist_Item_Dtl = String.Empty

            ' A count of zero sends the pair to Insert_Dist_Item_Dtl. Any other count goes to
            ' Update_Dist_Item_Dtl, whose WHERE clause may then match no row if a newer purchase
            ' is already recorded.
            If Val(ExistCount & "") = 0 Then
                Find_Dist_Item_Dtl = Insert_Dist_Item_Dtl(Con_Tran)
                If Not Find_Dist_Item_Dtl = String.Empty Then
                    Throw New Exception(Find_Dist_Item_Dtl)
                End If
            Else
                Find_Dist_Item_Dtl = Update_Dist_Item_Dtl(Con_Tran)
                If Not Find_Dist_Item_Dtl = String.Empty Then
                    Throw New Exception(Find_Dist_Item_Dtl)
                End If
            End If

            ' Empty here, because either helper returning text would have jumped to the Catch.
            Return Find_Dist_Item_Dtl

        Catch ex As Exception
            Find_Dist_Item_Dtl = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Creates the Mast_Dist_Item_Dtl row for this Dist_Code and item from the current line,
    ''' recording Prop_Head_No as its latest purchase. Returns an empty string or the error message.
    ''' </summary>
    Public Function Insert_Dist_Item_Dtl(ByVal Con_Tran As ClsConnection) As String
        Try

            Sql_FullQuery = GetSql_DistItemDtl()
            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_No)
            ' The free-goods pair is stored only when the free quantity is positive. For example,
            ' 2 free with 10 received stores DistItem_Free_Qty 2 and DistItem_Free_For 10, while
            ' zero or a negative free quantity stores 0 and 0.
            If Val(Prop_Dtl_Free_Qty) > 0 Then
                Sql_FullQuery += ", " & Val(Prop_Dtl_Free_Qty)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Recd_Qty)
            Else
                Sql_FullQuery += ", " & 0
                Sql_FullQuery += ", " & 0
            End If
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_ROI)
            ' DistItem_BatchDtl_Code receives the same Prop_Dtl_Tran_Id just written as the line's
            ' Purc_BatchDtl_Code, tying the row to that line.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Mrp)
            ' The department text gets the same quote doubling as the header text fields.
            Sql_FullQuery += ", '" & Replace(Prop_Dtl_Department, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Dtl_TOT_Perc)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Insert_Dist_Item_Dtl = String.Empty
        Catch ex As Exception
            Insert_Dist_Item_Dtl = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Column list for a new Mast_Dist_Item_Dtl row. DistItem_Dept and DistItem_TOT_Perc appear
    ''' only here, not in the update.
    ''' </summary>
    Private Function GetSql_DistItemDtl() As String
        Sql_InsertQuery = "Insert into Mast_Dist_Item_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " DistItem_Dist_Code, DistItem_Item_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery += ", DistItem_Free_Qty, DistItem_Free_For, DistItem_Item_Disc_Perc, DistItem_Item_Disc2_Perc"
        Sql_InsertQuery += ", DistItem_Vat_Perc, DistItem_ROI, DistItem_BatchDtl_Code"
        Sql_InsertQuery += ", DistItem_Cost, DistItem_Selling, DistItem_Mrp, DistItem_Dept"
        Sql_InsertQuery += ", DistItem_TOT_Perc"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Refreshes the stored cost, selling price, MRP, discount, VAT and ROI figures and the batch
    ''' link for the pair, under the same newest-purchase guard as Update_Dist_Item_Head. Department
    ''' and TOT_Perc keep their inserted values. No matching row still returns an empty string.
    ''' </summary>
    Public Function Update_Dist_Item_Dtl(ByVal Con_Tran As ClsConnection) As String
        Try

            Sql_InsertQuery = "Update Mast_Dist_Item_Dtl set "
            Sql_InsertQuery += " DistItem_Last_Tran_No = " & Prop_Head_No
            ' Free-goods terms are replaced only when this line carries free quantity, so a later
            ' purchase without free goods keeps the earlier pair. For example, with 2 free for 10
            ' stored, a new line with 0 free leaves 2 and 10 in place.
            If Val(Prop_Dtl_Free_Qty) > 0 Then
                Sql_InsertQuery += ", DistItem_Free_Qty = " & Prop_Dtl_Free_Qty
                Sql_InsertQuery += ", DistItem_Free_For = " & Prop_Dtl_Recd_Qty
            End If
            Sql_InsertQuery += ", DistItem_Item_Disc_Perc = " & Prop_Dtl_Item_Disc_Perc
            Sql_InsertQuery += ", DistItem_Item_Disc2_Perc = " & Prop_Dtl_Item_Disc2_Perc
            Sql_InsertQuery += ", DistItem_Vat_Perc = " & Prop_Dtl_Vat_Perc
            Sql_InsertQuery += ", DistItem_ROI = " & Prop_Dtl_ROI
            Sql_InsertQuery += ", DistItem_Cost = " & Prop_Dtl_Cost
            Sql_InsertQuery += ", DistItem_Selling = " & Prop_Dtl_Selling
            Sql_InsertQuery += ", DistItem_Mrp = " & Prop_Dtl_Mrp
            Sql_InsertQuery += ", DistItem_BatchDtl_Code = " & Prop_Dtl_Tran_Id
            Sql_InsertQuery += ", ts = getdate()"
            ' The Dist_Code and item code pair picks the one row for this line's item.
            Sql_InsertQuery += " where DistItem_Dist_Code = " & Prop_Head_Dist_Code
            Sql_InsertQuery += " and DistItem_Item_Code = " & Prop_Dtl_Item_Code
            ' With 120 stored, a line from purchase 115 changes nothing, while one from 120 or
            ' above overwrites the figures.
            Sql_InsertQuery += " and DistItem_Last_Tran_No <= " & Prop_Head_No
            Con_Tran.Execute(Sql_InsertQuery)

            Update_Dist_Item_Dtl = String.Empty
        Catch ex As Exception
            Update_Dist_Item_Dtl = ex.Message

        End Try
    End Function

#End Region

#Region "Update_Purchase_Acknowledgement"

    ''' <summary>
    ''' Links acknowledgement rows to this purchase by writing Prop_Head_No into PurAck_Purc_No. The
    ''' target rows must match the acknowledgement number, Dist_Code, invoice number and invoice
    ''' date. If any of the four differ from what the acknowledgement holds, no row changes and the
    ''' method still returns an empty string.
    ''' </summary>
    Public Function Update_Purchase_Acknowledgement(ByVal Con_Tran As ClsConnection) As String
        Try

            Sql_InsertQuery = "Update Tran_PurAck_Dtl set "
            Sql_InsertQuery += " PurAck_Purc_No = " & Prop_Head_No
            Sql_InsertQuery += " where PurAck_No = " & Prop_Head_AckNo
            Sql_InsertQuery += " and PurAck_Dist_Code = " & Prop_Head_Dist_Code
            Sql_InsertQuery += " and PurAck_Inv_No = '" & Replace(Prop_Head_Inv_no, "'", "''") & "'"
            ' The invoice date is compared as quoted text in the current culture's format, the
            ' same way Insert_Purchase_Header writes it.
            Sql_InsertQuery += " and PurAck_Inv_Date = '" & Prop_Head_Inv_Dt & "'"
            Con_Tran.Execute(Sql_InsertQuery)

            Update_Purchase_Acknowledgement = String.Empty
        Catch ex As Exception
            Update_Purchase_Acknowledgement = ex.Message

        End Try
    End Function

#End Region

#Region "Update_Lr_Entry"

    ''' <summary>
    ''' Marks the Tran_Lr_Dtl row picked by Prop_Head_LrNo and the invoice number as taken by this
    ''' purchase. It sets Lr_Purc_No, sets Lr_Status to 1, and overwrites the package count with
    ''' Prop_Head_Lr_Bundles_Count. If either key differs, nothing is updated and no error is
    ''' reported.
    ''' </summary>
    Public Function Update_LrEntry(ByVal Con_Tran As ClsConnection) As String
        Try

            Sql_InsertQuery = "Update Tran_Lr_Dtl set "
            Sql_InsertQuery += " Lr_Purc_No = " & Prop_Head_No
            ' Lr_Status is always set to 1 here, whatever its earlier value.
            Sql_InsertQuery += " ,Lr_Status=1"
            Sql_InsertQuery += ", Lr_No_Of_Packages = " & Prop_Head_Lr_Bundles_Count
            Sql_InsertQuery += " where Lr_Seq_No = " & Prop_Head_LrNo
            ' The invoice number is quote-doubled exactly as in the header insert, so the
            ' comparison sees the same text that was stored.
            Sql_InsertQuery += " and Lr_Inv_No = '" & Replace(Prop_Head_Inv_no, "'", "''") & "'"
            Con_Tran.Execute(Sql_InsertQuery)

            Update_LrEntry = String.Empty
        Catch ex As Exception
            Update_LrEntry = ex.Message

        End Try
    End Function

#End Region

End Class
