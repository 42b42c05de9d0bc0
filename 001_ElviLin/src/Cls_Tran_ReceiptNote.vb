' Records a purchase receipt note in the database and keeps a per-distributor master of the latest
' terms in step with it. A caller fills the header properties and calls Insert_ReceiptNote_Header
' once. Then, for each line, it fills the detail properties and calls Insert_ReceiptNote_Detail.
' Each insert builds SQL text from the private fields, runs it on the passed ClsConnection, and
' then inserts or updates Mast_Dist_Item_Head or Mast_Dist_Item_Dtl through the matching Find
' method, which counts rows and picks Insert or Update. The header values must stay set during
' detail calls, because the detail master step keys on the header distributor code and stamps the
' header number. Every public method returns an empty string on success and the exception message
' on failure, so the caller must check each result.
Imports Relax_Dll
Public Class Cls_Tran_ReceiptNote

    ''' <summary>
    ''' Scratch SQL buffers shared by the methods. The GetSql_ builders and both Update methods fill
    ''' Sql_InsertQuery, while the public Insert and Find methods fill Sql_FullQuery. Each method
    ''' rebuilds its text from the start, so a statement must be executed before the next method on
    ''' this instance overwrites the buffer.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    'Header Variables
    Dim Prop_Head_No As Long
    ''' <summary>
    ''' Among the header fields below, Prop_Head_No and Prop_Head_Dist_Code are read again by the
    ''' distributor master steps, including Find_Dist_Item_Dtl during detail inserts. They must
    ''' still hold the current receipt's values when its lines are written.
    ''' </summary>
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_AckNo As Long = 0
    Dim Prop_Head_BookType As Integer
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Dist_Code As Integer
    Dim Prop_Head_Doc_Dt As Date
    Dim Prop_Head_Doc_no As String
    Dim Prop_Head_Doc_Amt As Double
    Dim Prop_Head_Net_Amt As Double
    Dim Prop_Head_Basic_Amt As Double
    Dim Prop_Head_Item_Disc_Amt As Double
    Dim Prop_Head_Item_Disc2_Amt As Double
    Dim Prop_Head_Vat_Amt As Double
    Dim Prop_Head_Cash_Disc1_Perc As Double
    Dim Prop_Head_Cash_Disc1_Amt As Double
    Dim Prop_Head_Cash_Disc2_Perc As Double
    Dim Prop_Head_Cash_Disc2_Amt As Double
    Dim Prop_Head_Freight_Amt As Double
    Dim Prop_Head_Manual_Disc1_Amt As Double
    Dim Prop_Head_Manual_Disc2_Amt As Double
    Dim Prop_Head_Manual_Disc3_Amt As Double
    Dim Prop_Head_Manual_Add1_Amt As Double
    Dim Prop_Head_Manual_Add2_Amt As Double
    Dim Prop_Head_Manual_Add3_Amt As Double
    Dim Prop_Head_Round_Off_Amt As Double
    Dim Prop_Head_Purchase_Type As Integer
    ''' <summary>
    ''' Company and location default to 1, so a receipt inserted without setting Rn_Head_Comp_Code
    ''' or Rn_Head_Loca_Code is stored against code 1 for both.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String

    'Detail Variables
    Dim Prop_Dtl_Tran_Id As Integer
    ''' <summary>
    ''' Detail values for one receipt line. The caller overwrites them before each
    ''' Insert_ReceiptNote_Detail call, and nothing here resets them between calls, so any field
    ''' left unset keeps the previous line's value.
    ''' </summary>
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Billed_Qty As Double
    Dim Prop_Dtl_Recd_Qty As Double
    Dim Prop_Dtl_Free_Qty As Double
    Dim Prop_Dtl_Cost As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_ROI As Double
    Dim Prop_Dtl_Taxable_Cost As Double
    Dim Prop_Dtl_Prev_Tran_Id As Integer
    Dim Prop_Dtl_Formula_Id As Integer
    Dim Prop_Dtl_BasicAmt As Double
    Dim Prop_Dtl_Item_Disc_Perc As Double
    Dim Prop_Dtl_Item_Disc_Amt As Double
    Dim Prop_Dtl_Item_Disc2_Perc As Double
    Dim Prop_Dtl_Item_Disc2_Amt As Double
    Dim Prop_Dtl_Vat_Perc As Double
    Dim Prop_Dtl_Vat_Amt As Double
    Dim Prop_Dtl_Cash_Disc1_Amt As Double
    Dim Prop_Dtl_Cash_Disc2_Amt As Double
    Dim Prop_Dtl_Freight_Amt As Double
    Dim Prop_Dtl_Net_Amt As Double
    ''' <summary>
    ''' Held as Double but read and written only through the Integer properties Rn_Dtl_Conv_Code and
    ''' Rn_Dtl_Conv_Qty, so they carry whole numbers. Both start at 0, which is what the detail
    ''' insert stores when a line has no conversion set.
    ''' </summary>
    Dim Prop_Dtl_Conv_Code As Double = 0
    Dim Prop_Dtl_Conv_Qty As Double = 0
    ''' <summary>
    ''' Detail company and location also default to 1 and are set separately from the header codes
    ''' of the same names.
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1
    ''' <summary>
    ''' Starts as an empty string, so a line with no department writes an empty quoted text into
    ''' DistItem_Dept.
    ''' </summary>
    Dim Prop_Dtl_Department As String = ""


    ''' <summary>
    ''' Receipt number, stored as PurRn_No in the header table and as DistItem_Last_Tran_No in both
    ''' distributor master tables. Update_Dist_Item_Head uses it as its ordering guard.
    ''' </summary>
    Public Property Rn_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property

    Public Property Rn_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    Public Property Rn_Head_AckNo() As Long
        Get
            Return Prop_Head_AckNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_AckNo = value
        End Set
    End Property

    Public Property Rn_Head_BookType() As Integer
        Get
            Return Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property

    Public Property Rn_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    ''' <summary>
    ''' Distributor code: besides the header row, this is the key that Find_Dist_Item_Head and
    ''' Find_Dist_Item_Dtl count on and that both Update methods filter on.
    ''' </summary>
    Public Property Rn_Head_Dist_Code() As Integer
        Get
            Return Prop_Head_Dist_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Dist_Code = value
        End Set
    End Property

    Public Property Rn_Head_Doc_Dt() As Date
        Get
            Return Prop_Head_Doc_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Head_Doc_Dt = value
        End Set
    End Property

    ''' <summary>
    ''' Inserted as a quoted SQL string with any apostrophes doubled.
    ''' </summary>
    Public Property Rn_Head_Doc_no() As String
        Get
            Return Prop_Head_Doc_no
        End Get
        Set(ByVal value As String)
            Prop_Head_Doc_no = value
        End Set
    End Property

    Public Property Rn_Head_Doc_Amt() As Double
        Get
            Return Prop_Head_Doc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Doc_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Item_Disc2_Amt() As Double
        Get
            Return Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property

    ''' <summary>
    ''' Both cash discount percentages are written to the header and also copied onto the
    ''' distributor master row as DistItem_Cash_Disc_Perc1 and DistItem_Cash_Disc_Perc2.
    ''' </summary>
    Public Property Rn_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property

    Public Property Rn_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Cash_Disc2_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property

    Public Property Rn_Head_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Freight_Amt() As Double
        Get
            Return Prop_Head_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Freight_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Manual_Disc1_Amt() As Double
        Get
            Return Prop_Head_Manual_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc1_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Manual_Disc2_Amt() As Double
        Get
            Return Prop_Head_Manual_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc2_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Manual_Disc3_Amt() As Double
        Get
            Return Prop_Head_Manual_Disc3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc3_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Manual_Add1_Amt() As Double
        Get
            Return Prop_Head_Manual_Add1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add1_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Manual_Add2_Amt() As Double
        Get
            Return Prop_Head_Manual_Add2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add2_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Manual_Add3_Amt() As Double
        Get
            Return Prop_Head_Manual_Add3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add3_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property

    Public Property Rn_Head_Purchase_Type() As Integer
        Get
            Return Prop_Head_Purchase_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Purchase_Type = value
        End Set
    End Property

    Public Property Rn_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Public Property Rn_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    ''' <summary>
    ''' User ID and counter code are both inserted as quoted text with apostrophes doubled.
    ''' </summary>
    Public Property Rn_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Public Property Rn_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Line identifier stored as PurRn_BatchDtl_Code. In the distributor item master it becomes
    ''' DistItem_BatchDtl_Code, which Update_Dist_Item_Dtl compares against to skip older lines.
    ''' </summary>
    Public Property Rn_Dtl_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Id = value
        End Set
    End Property
    ''' <summary>
    ''' Written as PurRn_No of the detail row. The item master records Rn_Head_No, not this value,
    ''' as its last transaction.
    ''' </summary>
    Public Property Rn_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Public Property Rn_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property Rn_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Public Property Rn_Dtl_Billed_Qty() As Double
        Get
            Return Prop_Dtl_Billed_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Billed_Qty = value
        End Set
    End Property

    Public Property Rn_Dtl_Recd_Qty() As Double
        Get
            Return Prop_Dtl_Recd_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Recd_Qty = value
        End Set
    End Property

    ''' <summary>
    ''' A value above zero makes the item master record a free-quantity scheme: this quantity free
    ''' for Rn_Dtl_Recd_Qty received. Zero or less keeps the existing scheme on update and stores 0
    ''' and 0 on insert.
    ''' </summary>
    Public Property Rn_Dtl_Free_Qty() As Double
        Get
            Return Prop_Dtl_Free_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Free_Qty = value
        End Set
    End Property


    Public Property Rn_Dtl_Cost() As Double
        Get
            Return Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property
    ''' <summary>
    ''' Selling price and MRP, like ROI and department, are not columns of the receipt detail row;
    ''' they reach only the distributor item master.
    ''' </summary>
    Public Property Rn_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    Public Property Rn_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    Public Property Rn_Dtl_Department() As String
        Get
            Return Prop_Dtl_Department
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Department = value
        End Set
    End Property

    Public Property Rn_Dtl_ROI() As Double
        Get
            Return Prop_Dtl_ROI
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_ROI = value
        End Set
    End Property

    Public Property Rn_Dtl_Taxable_Cost() As Double
        Get
            Return Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property

    Public Property Rn_Dtl_Prev_Tran_Id() As Integer
        Get
            Return Prop_Dtl_Prev_Tran_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Prev_Tran_Id = value
        End Set
    End Property

    Public Property Rn_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Public Property Rn_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property

    Public Property Rn_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property

    Public Property Rn_Dtl_Item_Disc2_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property

    Public Property Rn_Dtl_Item_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property

    Public Property Rn_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property

    ''' <summary>
    ''' The VAT amount fills PurRn_Vat_Amt and is also passed twice to ModCommon.Get_GST_Amt: with
    ''' False for PurRn_Sgst_Amt and with True for PurRn_Cgst_Amt.
    ''' </summary>
    Public Property Rn_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property

    Public Property Rn_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property
    Public Property Rn_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property

    Public Property Rn_Dtl_Cash_Disc2_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property

    Public Property Rn_Dtl_Freight_Amt() As Double
        Get
            Return Prop_Dtl_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Freight_Amt = value
        End Set
    End Property

    Public Property Rn_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' CInt on the stored Double. Since the setter accepts only Integer, the stored value is
    ''' already whole and the conversion returns it unchanged.
    ''' </summary>
    Public Property Rn_Dtl_Conv_Code() As Integer
        Get
            Return CInt(Prop_Dtl_Conv_Code)
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Conv_Code = value
        End Set
    End Property
    Public Property Rn_Dtl_Conv_Qty() As Integer
        Get
            Return CInt(Prop_Dtl_Conv_Qty)
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Conv_Qty = value
        End Set
    End Property

    Public Property Rn_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property Rn_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Inserts one header row, then refreshes the distributor master, returning an empty string on
    ''' success or the first error message. The header row is executed before the master work, so if
    ''' the master step fails that row has already gone through Con_Tran. Undoing it is up to
    ''' whoever controls that connection.
    ''' </summary>
    Public Function Insert_ReceiptNote_Header(ByVal Con_Tran As ClsConnection) As String
        Dim ReturnValue As String = String.Empty
        Try

            ' Values are appended in exactly the order of GetSql_RnHead's column list, so adding
            ' or moving a column means changing both together. For example, PurRn_Round_Off_Amt
            ' sits before the manual amounts in both lists.
            Sql_FullQuery = GetSql_RnHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_RefNo)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_BookType)
            ' Dates go inside quotes through Visual Basic's default Date-to-String conversion, so
            ' the text the database receives follows the running culture's date format.
            Sql_FullQuery = Sql_FullQuery & ", '" & Prop_Head_Date & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", '" & Prop_Head_Doc_Dt & "'"
            ' Single quotes in the document number are doubled so the text stays inside its SQL
            ' string literal.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Doc_no, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Doc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Net_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Basic_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Vat_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Freight_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Round_Off_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Disc3_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Manual_Add3_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Purchase_Type)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code)
            ' PurRn_Status is inserted as 1; no property sets it.
            Sql_FullQuery = Sql_FullQuery & ", " & 1
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' Ts is stamped by the database's getdate(), not by the client clock.
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)


            ' Find_Dist_Item_Head inserts the master row for a new distributor or updates an
            ' existing one. Its message is rethrown so the Catch returns it unchanged.
            ReturnValue = Find_Dist_Item_Head(Con_Tran)
            If ReturnValue <> String.Empty Then
                Throw New Exception(ReturnValue)
            End If
            ' Update_Dist_Item_Head then runs on both paths. After a fresh insert, the row's
            ' DistItem_Last_Tran_No equals Rn_Head_No, so the guard Last_Tran_No <= No matches and
            ' the same values are written again.
            ReturnValue = Update_Dist_Item_Head(Con_Tran)
            If ReturnValue <> String.Empty Then
                Throw New Exception(ReturnValue)
            End If

            ' Reaching here means both master steps returned empty, so the function returns an
            ' empty string.
            Insert_ReceiptNote_Header = ReturnValue
        Catch ex As Exception
            Insert_ReceiptNote_Header = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Column list for the header insert. It ends with Ts and its closing parenthesis, which
    ''' Insert_ReceiptNote_Header follows with " values ( ... )".
    ''' </summary>
    Private Function GetSql_RnHead() As String
        Sql_InsertQuery = "Insert into Tran_PurcRn_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " PurRn_No, PurRn_Ref_No, PurRn_Book_Type, PurRn_Date"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Dist_Code, PurRn_Doc_Dt, PurRn_Doc_no, PurRn_Doc_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Net_Amt, PurRn_Basic_Amt, PurRn_Item_Disc_Amt, PurRn_Item_Disc2_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Vat_Amt, PurRn_Cash_Disc1_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Cash_Disc1_Amt, PurRn_Cash_Disc2_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Cash_Disc2_Amt, PurRn_Freight_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Round_Off_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Manual_Disc1_Amt, PurRn_Manual_Disc2_Amt, PurRn_Manual_Disc3_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Manual_Add1_Amt, PurRn_Manual_Add2_Amt, PurRn_Manual_Add3_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Pur_Type, PurRn_Comp, PurRn_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Status"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Inserts one receipt line, then inserts or refreshes the distributor item master for that
    ''' line's item. Returns an empty string on success or the error message. Through
    ''' Find_Dist_Item_Dtl it also reads Rn_Head_No and Rn_Head_Dist_Code, so the same receipt's
    ''' header properties must still be set.
    ''' </summary>
    Public Function Insert_ReceiptNote_Detail(ByVal Con_Tran As ClsConnection) As String
        Dim ReturnValue As String = String.Empty
        Try


            ' Values follow GetSql_RnDtl's column order. For example, the line id fills
            ' PurRn_BatchDtl_Code and Prev_Tran_Id fills PurRn_Prev_BatchDtl_Code.
            Sql_FullQuery = GetSql_RnDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Billed_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Recd_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Free_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Prev_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Formula_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Amt)
            ' The two GST columns are derived from the VAT amount by ModCommon.Get_GST_Amt, in the
            ' same order as PurRn_Sgst_Amt and PurRn_Cgst_Amt in the column list.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(ModCommon.Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery = Sql_FullQuery & ", " & Val(ModCommon.Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc2_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Freight_Amt)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Net_Amt)
            ' Conversion fields are 0 unless the caller set them for this line.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Conv_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Conv_Qty)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)

            ' Unlike the header path, only the Find step runs here; no extra unconditional update
            ' follows.
            ReturnValue = Find_Dist_Item_Dtl(Con_Tran)
            If ReturnValue <> String.Empty Then
                Throw New Exception(ReturnValue)
            End If
            Insert_ReceiptNote_Detail = ReturnValue
        Catch ex As Exception
            Insert_ReceiptNote_Detail = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Column list for the detail insert. It ends at Ts to pair with the values built in
    ''' Insert_ReceiptNote_Detail.
    ''' </summary>
    Private Function GetSql_RnDtl() As String
        Sql_InsertQuery = "Insert into Tran_PurcRn_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " PurRn_BatchDtl_Code, PurRn_No, PurRn_Sno, PurRn_Item_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Billed_Qty, PurRn_Recd_Qty, PurRn_Free_Qty, PurRn_Cost"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Taxable_Cost, PurRn_Prev_BatchDtl_Code, PurRn_Formula_Id"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Basic_Amt, PurRn_Item_Disc_Perc, PurRn_Item_Disc_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Item_Disc2_Perc, PurRn_Item_Disc2_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Vat_Perc, PurRn_Vat_Amt, PurRn_Sgst_Amt, PurRn_Cgst_Amt, PurRn_Cash_Disc1_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Cash_Disc2_Amt, PurRn_Freight_Amt, PurRn_Net_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Conv_Code, PurRn_Conv_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ", PurRn_Comp, PurRn_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Chooses between insert and update for the distributor master by counting rows that hold the
    ''' header's distributor code. A count of 0 calls Insert_Dist_Item_Head. A count of 1 or more
    ''' calls Update_Dist_Item_Head, which changes every matching row that passes its guard.
    ''' </summary>
    Public Function Find_Dist_Item_Head(ByVal Con_Tran As ClsConnection) As String
        Dim DistItem_Dist_Code As Integer
        Find_Dist_Item_Head = String.Empty
        Try
            Sql_FullQuery = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Head"
            Sql_FullQuery = Sql_FullQuery & " where DistItem_Dist_Code = " & Val(Prop_Head_Dist_Code)
            ' GetValue's result goes through CInt, so the count must come back as something CInt
            ' accepts. Any exception here is caught and returned as the message.
            DistItem_Dist_Code = CInt(Con_Tran.GetValue(Sql_FullQuery))
            Find_Dist_Item_Head = ""
            ' Appending an empty string turns the integer count into text for Val. A result of 0
            ' picks the insert branch; anything else picks the update.
            If Val(DistItem_Dist_Code & "") = 0 Then
                Find_Dist_Item_Head = Insert_Dist_Item_Head(Con_Tran)
                If Find_Dist_Item_Head <> String.Empty Then
                    Throw New Exception(Find_Dist_Item_Head)
                End If
            Else
                Find_Dist_Item_Head = Update_Dist_Item_Head(Con_Tran)
                If Find_Dist_Item_Head <> String.Empty Then
                    Throw New Exception(Find_Dist_Item_Head)
                End If
            End If
        Catch ex As Exception
            Find_Dist_Item_Head = ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Creates the master row for a distributor seen for the first time. It seeds
    ''' DistItem_Last_Tran_No with this receipt's number and stores the two cash discount
    ''' percentages.
    ''' </summary>
    Public Function Insert_Dist_Item_Head(ByVal Con_Tran As ClsConnection) As String
        Try

            Sql_FullQuery = GetSql_DistItemHead()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc2_Perc)
            ' DistItem_Tot_Perc and DistItem_TOT_OnMrp start at 0; nothing in this class changes
            ' them later.
            Sql_FullQuery = Sql_FullQuery & ",0"
            Sql_FullQuery = Sql_FullQuery & ",0"
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)


            Insert_Dist_Item_Head = String.Empty
        Catch ex As Exception
            Insert_Dist_Item_Head = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Column list for Mast_Dist_Item_Head. Its six value slots before Ts are filled by
    ''' Insert_Dist_Item_Head in the same order.
    ''' </summary>
    Private Function GetSql_DistItemHead() As String
        Sql_InsertQuery = "Insert into Mast_Dist_Item_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " DistItem_Dist_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cash_Disc_Perc1, DistItem_Cash_Disc_Perc2,DistItem_Tot_Perc,DistItem_TOT_OnMrp"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Overwrites the distributor's last receipt number and cash discount percentages, but only
    ''' where the stored last number is not above this receipt's. Example: stored 110 and receipt
    ''' 115 updates the row to 115. Stored 120 and receipt 115 matches nothing, so newer terms stay
    ''' intact and the method still returns an empty string.
    ''' </summary>
    Public Function Update_Dist_Item_Head(ByVal Con_Tran As ClsConnection) As String
        Try
            Sql_InsertQuery = "Update Mast_Dist_Item_Head set "
            ' Values here are concatenated directly rather than through Val, so the & operator's
            ' default conversion turns the numbers into text.
            Sql_InsertQuery = Sql_InsertQuery & " DistItem_Last_Tran_No = " & Prop_Head_No
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cash_Disc_Perc1 = " & Prop_Head_Cash_Disc1_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cash_Disc_Perc2 = " & Prop_Head_Cash_Disc2_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", ts = getdate()"
            Sql_InsertQuery = Sql_InsertQuery & " where DistItem_Dist_Code = " & Prop_Head_Dist_Code
            ' Because the comparison is <=, posting the same receipt number again still refreshes
            ' the row.
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_Last_Tran_No <= " & Prop_Head_No
            Con_Tran.Execute(Sql_InsertQuery)
            Update_Dist_Item_Head = String.Empty
        Catch ex As Exception
            Update_Dist_Item_Head = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Same count-then-branch pattern as Find_Dist_Item_Head, keyed on distributor and item
    ''' together. The distributor code comes from the header fields, not from a detail field.
    ''' </summary>
    Public Function Find_Dist_Item_Dtl(ByVal Con_Tran As ClsConnection) As String
        Dim DistItem_Dist_Code As Integer
        Find_Dist_Item_Dtl = String.Empty
        Try
            Sql_FullQuery = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Dtl"
            Sql_FullQuery = Sql_FullQuery & " where DistItem_Dist_Code = " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & " and DistItem_Item_Code = " & Val(Prop_Dtl_Item_Code)
            ' The count for this distributor and item pair decides the branch exactly as in the
            ' head version: 0 inserts, anything else updates.
            DistItem_Dist_Code = CInt(Con_Tran.GetValue(Sql_FullQuery))
            Find_Dist_Item_Dtl = ""
            If Val(DistItem_Dist_Code & "") = 0 Then
                Find_Dist_Item_Dtl = Insert_Dist_Item_Dtl(Con_Tran)
                If Find_Dist_Item_Dtl <> String.Empty Then
                    Throw New Exception(Find_Dist_Item_Dtl)
                End If
            Else
                Find_Dist_Item_Dtl = Update_Dist_Item_Dtl(Con_Tran)
                If Find_Dist_Item_Dtl <> String.Empty Then
                    Throw New Exception(Find_Dist_Item_Dtl)
                End If
            End If
        Catch ex As Exception
            Find_Dist_Item_Dtl = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Creates the item master row for a distributor and item pair seen for the first time. It
    ''' copies the line's rates, prices and department, and records both the header number and the
    ''' line id.
    ''' </summary>
    Public Function Insert_Dist_Item_Dtl(ByVal Con_Tran As ClsConnection) As String
        Try

            Sql_FullQuery = GetSql_DistItemDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Dist_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_No)
            ' Free-quantity scheme example: 2 free with 10 received stores DistItem_Free_Qty 2 and
            ' DistItem_Free_For 10. A line with no free quantity stores 0 and 0.
            If Val(Prop_Dtl_Free_Qty) > 0 Then
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Free_Qty)
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Recd_Qty)
            Else
                Sql_FullQuery = Sql_FullQuery & ", " & 0
                Sql_FullQuery = Sql_FullQuery & ", " & 0
            End If
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_ROI)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Tran_Id)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp)
            ' The department is quoted with apostrophes doubled, and it is written only here;
            ' Update_Dist_Item_Dtl does not change DistItem_Dept.
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Department, "'", "''") & "'"
            ' DistItem_Tot_Perc starts at 0, as in the head master.
            Sql_FullQuery = Sql_FullQuery & ", 0 "
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"
            Con_Tran.Execute(Sql_FullQuery)


            Insert_Dist_Item_Dtl = String.Empty
        Catch ex As Exception
            Insert_Dist_Item_Dtl = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Column list for Mast_Dist_Item_Dtl. The values in Insert_Dist_Item_Dtl follow it slot for
    ''' slot, including the free-quantity pair chosen by the branch.
    ''' </summary>
    Private Function GetSql_DistItemDtl() As String
        Sql_InsertQuery = "Insert into Mast_Dist_Item_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " DistItem_Dist_Code, DistItem_Item_Code, DistItem_Last_Tran_No"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Free_Qty, DistItem_Free_For, DistItem_Item_Disc_Perc, DistItem_Item_Disc2_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Vat_Perc, DistItem_ROI, DistItem_BatchDtl_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cost, DistItem_Selling, DistItem_Mrp, DistItem_Dept,DistItem_Tot_Perc"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        Return Sql_InsertQuery
    End Function


    ''' <summary>
    ''' Refreshes the item master row for this distributor and item with the current header number,
    ''' rates and prices. Its guard compares line ids rather than receipt numbers. A row whose
    ''' DistItem_BatchDtl_Code is above this line's Tran_Id is left untouched, and no error is
    ''' returned.
    ''' </summary>
    Public Function Update_Dist_Item_Dtl(ByVal Con_Tran As ClsConnection) As String
        Try
            Sql_InsertQuery = "Update Mast_Dist_Item_Dtl set "
            Sql_InsertQuery = Sql_InsertQuery & " DistItem_Last_Tran_No = " & Prop_Head_No
            ' The free-quantity scheme is overwritten only when the line has free goods. A line
            ' without them keeps the scheme recorded earlier, whereas the insert stores 0 and 0.
            If Val(Prop_Dtl_Free_Qty) > 0 Then
                Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Free_Qty = " & Prop_Dtl_Free_Qty
                Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Free_For = " & Prop_Dtl_Recd_Qty
            End If
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Item_Disc_Perc = " & Prop_Dtl_Item_Disc_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Item_Disc2_Perc = " & Prop_Dtl_Item_Disc2_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Vat_Perc = " & Prop_Dtl_Vat_Perc
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_ROI = " & Prop_Dtl_ROI
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Cost = " & Prop_Dtl_Cost
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Selling = " & Prop_Dtl_Selling
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_Mrp = " & Prop_Dtl_Mrp
            Sql_InsertQuery = Sql_InsertQuery & ", DistItem_BatchDtl_Code = " & Prop_Dtl_Tran_Id
            Sql_InsertQuery = Sql_InsertQuery & ", ts = getdate()"
            Sql_InsertQuery = Sql_InsertQuery & " where DistItem_Dist_Code = " & Prop_Head_Dist_Code
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_Item_Code = " & Prop_Dtl_Item_Code
            Sql_InsertQuery = Sql_InsertQuery & " and DistItem_BatchDtl_Code <= " & Prop_Dtl_Tran_Id
            Con_Tran.Execute(Sql_InsertQuery)
            Update_Dist_Item_Dtl = String.Empty
        Catch ex As Exception
            Update_Dist_Item_Dtl = ex.Message
        End Try
    End Function
End Class
