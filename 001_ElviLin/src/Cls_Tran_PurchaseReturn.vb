''' <summary>
''' Builds and runs SQL INSERT statements that store a purchase return as one header row in
''' Tran_PurcRet_Head and as detail rows in Tran_PurcRet_Dtl. Callers fill the PurcRet_Head_* or
''' PurcRet_Dtl_* properties, which only store values in matching private fields, then call
''' Insert_Purchase_Return_Header or Insert_Purchase_Return_Detail with a Relax_Dll.ClsConnection.
''' Each insert method takes its column list from a private GetSql_ helper, appends a values list
''' built from the fields in the same order, and executes the text on the given connection. The
''' detail fields hold one line at a time, so each line needs its detail properties set and its own
''' call to the detail insert. Both insert methods report failure through the returned string rather
''' than by throwing.
''' </summary>
Public Class Cls_Tran_PurchaseReturn
    ''' <summary>
    ''' Column-list text last built by GetSql_PurcHead or GetSql_PurcDtl; each helper restarts it
    ''' from scratch, so nothing carries over between calls.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    ''' <summary>
    ''' Full statement for the current insert, shared by both insert methods and overwritten at the
    ''' start of each, so inserts on one instance must not overlap.
    ''' </summary>
    Dim Sql_FullQuery As String
    Dim Prop_Head_No As Long
    Dim Prop_Head_RefNo As Long
    Dim Prop_Head_BookType As Integer
    Dim Prop_Head_Date As Date
    Dim Prop_Head_Dist_Code As Integer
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
    Dim Prop_Head_PurchaseReturn_Type As Integer
    ''' <summary>
    ''' Remarks start as an empty string, so a header inserted without setting them gets the literal
    ''' '' in PurRet_Remarks.
    ''' </summary>
    Dim Prop_Head_Remarks As String = ""
    ''' <summary>
    ''' Header company and location default to 1, so these columns get 1 whenever the caller never
    ''' sets them.
    ''' </summary>
    Dim Prop_Head_Comp_Code As Integer = 1
    Dim Prop_Head_Loca_Code As Integer = 1
    Dim Prop_Head_User_ID As String
    Dim Prop_Head_Ctr_Code As String
    ''' <summary>
    ''' Detail fields describe a single return line; they are overwritten for each line and read
    ''' only by Insert_Purchase_Return_Detail.
    ''' </summary>
    Dim Prop_Dtl_Tran_SumId As Integer
    Dim Prop_Dtl_No As Integer
    Dim Prop_Dtl_Sno As Integer
    Dim Prop_Dtl_Item_Code As Integer
    Dim Prop_Dtl_Qty As Double
    Dim Prop_Dtl_Cost As Double
    Dim Prop_Dtl_Selling As Double
    Dim Prop_Dtl_Mrp As Double
    Dim Prop_Dtl_ROI As Double
    Dim Prop_Dtl_Taxable_Cost As Double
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
    ''' Detail company and location have their own defaults of 1 and are not copied from the header
    ''' fields; lines for another company or location must be set explicitly.
    ''' </summary>
    Dim Prop_Dtl_Comp_Code As Integer = 1
    Dim Prop_Dtl_Loca_Code As Integer = 1
    ''' <summary>
    ''' Header number, written to PurRet_No; the detail insert also fills a PurRet_No column from
    ''' PurcRet_Dtl_No, so a caller ties lines to a header by giving both the same value.
    ''' </summary>
    Public Property PurcRet_Head_No() As Long
        Get
            PurcRet_Head_No = Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property
    Public Property PurcRet_Head_RefNo() As Long
        Get
            PurcRet_Head_RefNo = Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property
    Public Property PurcRet_Head_BookType() As Integer
        Get
            PurcRet_Head_BookType = Prop_Head_BookType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_BookType = value
        End Set
    End Property
    ''' <summary>
    ''' Written inside quotes as the text that VB's implicit Date-to-String conversion produces, so
    ''' the database has to accept that format.
    ''' </summary>
    Public Property PurcRet_Head_Date() As Date
        Get
            PurcRet_Head_Date = Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property
    Public Property PurcRet_Head_Dist_Code() As Integer
        Get
            PurcRet_Head_Dist_Code = Prop_Head_Dist_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Dist_Code = value
        End Set
    End Property
    ''' <summary>
    ''' Header totals are stored exactly as given; nothing in this class adds them up from the
    ''' detail lines, so the caller keeps them consistent.
    ''' </summary>
    Public Property PurcRet_Head_Net_Amt() As Double
        Get
            PurcRet_Head_Net_Amt = Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Basic_Amt() As Double
        Get
            PurcRet_Head_Basic_Amt = Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Item_Disc_Amt() As Double
        Get
            PurcRet_Head_Item_Disc_Amt = Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Item_Disc2_Amt() As Double
        Get
            PurcRet_Head_Item_Disc2_Amt = Prop_Head_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Vat_Amt() As Double
        Get
            PurcRet_Head_Vat_Amt = Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Cash_Disc1_Perc() As Double
        Get
            PurcRet_Head_Cash_Disc1_Perc = Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property
    Public Property PurcRet_Head_Cash_Disc1_Amt() As Double
        Get
            PurcRet_Head_Cash_Disc1_Amt = Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Cash_Disc2_Perc() As Double
        Get
            PurcRet_Head_Cash_Disc2_Perc = Prop_Head_Cash_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Perc = value
        End Set
    End Property
    Public Property PurcRet_Head_Cash_Disc2_Amt() As Double
        Get
            PurcRet_Head_Cash_Disc2_Amt = Prop_Head_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Freight_Amt() As Double
        Get
            PurcRet_Head_Freight_Amt = Prop_Head_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Freight_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Disc1_Amt() As Double
        Get
            PurcRet_Head_Manual_Disc1_Amt = Prop_Head_Manual_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc1_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Disc2_Amt() As Double
        Get
            PurcRet_Head_Manual_Disc2_Amt = Prop_Head_Manual_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Disc3_Amt() As Double
        Get
            PurcRet_Head_Manual_Disc3_Amt = Prop_Head_Manual_Disc3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Disc3_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Add1_Amt() As Double
        Get
            PurcRet_Head_Manual_Add1_Amt = Prop_Head_Manual_Add1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add1_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Add2_Amt() As Double
        Get
            PurcRet_Head_Manual_Add2_Amt = Prop_Head_Manual_Add2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Head_Manual_Add3_Amt() As Double
        Get
            PurcRet_Head_Manual_Add3_Amt = Prop_Head_Manual_Add3_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Manual_Add3_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' Written to PurRet_Round_Off_Amt, which comes before the manual discount columns in both the
    ''' column list and the values list.
    ''' </summary>
    Public Property PurcRet_Head_Round_Off_Amt() As Double
        Get
            PurcRet_Head_Round_Off_Amt = Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as an integer in PurRet_Type.
    ''' </summary>
    Public Property PurcRet_Head_PurchaseReturn_Type() As Integer
        Get
            PurcRet_Head_PurchaseReturn_Type = Prop_Head_PurchaseReturn_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_PurchaseReturn_Type = value
        End Set
    End Property

    Public Property PurcRet_Head_Remarks() As String
        Get
            PurcRet_Head_Remarks = Prop_Head_Remarks
        End Get
        Set(ByVal value As String)
            Prop_Head_Remarks = value
        End Set
    End Property
    Public Property PurcRet_Head_Comp_Code() As Integer
        Get
            PurcRet_Head_Comp_Code = Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property PurcRet_Head_Loca_Code() As Integer
        Get
            PurcRet_Head_Loca_Code = Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property
    Public Property PurcRet_Head_User_ID() As String
        Get
            PurcRet_Head_User_ID = Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property
    Public Property PurcRet_Head_Ctr_Code() As String
        Get
            PurcRet_Head_Ctr_Code = Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in PurRet_Batch_Code, the first column of the detail insert.
    ''' </summary>
    Public Property PurcRet_Dtl_Tran_SumId() As Integer
        Get
            PurcRet_Dtl_Tran_SumId = Prop_Dtl_Tran_SumId
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_SumId = value
        End Set
    End Property
    Public Property PurcRet_Dtl_No() As Integer
        Get
            PurcRet_Dtl_No = Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    ''' <summary>
    ''' Line serial number, written to PurRet_Sno.
    ''' </summary>
    Public Property PurcRet_Dtl_Sno() As Integer
        Get
            PurcRet_Dtl_Sno = Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Item_Code() As Integer
        Get
            PurcRet_Dtl_Item_Code = Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Qty() As Double
        Get
            PurcRet_Dtl_Qty = Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Cost() As Double
        Get
            PurcRet_Dtl_Cost = Prop_Dtl_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cost = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Selling() As Double
        Get
            PurcRet_Dtl_Selling = Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Mrp() As Double
        Get
            PurcRet_Dtl_Mrp = Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property
    Public Property PurcRet_Dtl_ROI() As Double
        Get
            PurcRet_Dtl_ROI = Prop_Dtl_ROI
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_ROI = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Taxable_Cost() As Double
        Get
            PurcRet_Dtl_Taxable_Cost = Prop_Dtl_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Cost = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as an integer in PurRet_Formula_Id.
    ''' </summary>
    Public Property PurcRet_Dtl_Formula_Id() As Integer
        Get
            PurcRet_Dtl_Formula_Id = Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Public Property PurcRet_Dtl_Item_Disc_Perc() As Double
        Get
            PurcRet_Dtl_Item_Disc_Perc = Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Item_Disc_Amt() As Double
        Get
            PurcRet_Dtl_Item_Disc_Amt = Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Item_Disc2_Perc() As Double
        Get
            PurcRet_Dtl_Item_Disc2_Perc = Prop_Dtl_Item_Disc2_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Perc = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Item_Disc2_Amt() As Double
        Get
            PurcRet_Dtl_Item_Disc2_Amt = Prop_Dtl_Item_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Vat_Perc() As Double
        Get
            PurcRet_Dtl_Vat_Perc = Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Vat_Amt() As Double
        Get
            PurcRet_Dtl_Vat_Amt = Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_BasicAmt() As Double
        Get
            PurcRet_Dtl_BasicAmt = Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Cash_Disc1_Amt() As Double
        Get
            PurcRet_Dtl_Cash_Disc1_Amt = Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Cash_Disc2_Amt() As Double
        Get
            PurcRet_Dtl_Cash_Disc2_Amt = Prop_Dtl_Cash_Disc2_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc2_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Freight_Amt() As Double
        Get
            PurcRet_Dtl_Freight_Amt = Prop_Dtl_Freight_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Freight_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' The line net amount is stored as given; this class does not derive it from quantity, cost,
    ''' discounts or VAT.
    ''' </summary>
    Public Property PurcRet_Dtl_Net_Amt() As Double
        Get
            PurcRet_Dtl_Net_Amt = Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Comp_Code() As Integer
        Get
            PurcRet_Dtl_Comp_Code = Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property
    Public Property PurcRet_Dtl_Loca_Code() As Integer
        Get
            PurcRet_Dtl_Loca_Code = Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property
    ''' <summary>
    ''' Inserts one header row from the Prop_Head_ fields. Returns String.Empty when Execute
    ''' completes, and the exception message when anything in the Try block throws. Callers must
    ''' test the result for emptiness, because nothing propagates as an exception. The method
    ''' neither opens nor commits anything and runs on whatever connection state the caller passes
    ''' in.
    ''' </summary>
    Public Function Insert_Purchase_Return_Header(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        Dim Str_Err As String = String.Empty
        Try
            ' Column list first; each value appended below must stay in the same position as its
            ' column in GetSql_PurcHead, because the VALUES list is matched only by order.
            Sql_FullQuery = GetSql_PurcHead()
            Sql_FullQuery += " values "
            ' Whole-number fields pass through Val, which returns a Double. A value such as 42
            ' prints as 42, with no decimal separator, so culture does not affect these.
            Sql_FullQuery += "( " & Val(Prop_Head_No)
            Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
            ' Literal 0 fills PurRet_AccVouc_No, the third column; no property supplies this
            ' value.
            Sql_FullQuery += ", " & 0
            Sql_FullQuery += ", " & Val(Prop_Head_BookType)
            ' The date is sent as a quoted string literal rather than as a parameter.
            Sql_FullQuery += ", " & "'" & Prop_Head_Date & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Dist_Code)
            ' Amounts are formatted with the invariant culture, so the decimal separator is always
            ' a dot. For example, 1234.5 becomes 1234.5 even where the current culture would print
            ' 1234,5, which would add a comma and shift every later column.
            Sql_FullQuery += ", " & Val(Prop_Head_Net_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Basic_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Item_Disc2_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Vat_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Perc).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc1_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Perc).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Cash_Disc2_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Freight_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            ' Round-off is appended here, before the manual amounts, to match the column order in
            ' GetSql_PurcHead rather than the order in which the fields are declared.
            Sql_FullQuery += ", " & Val(Prop_Head_Round_Off_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc1_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc2_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Disc3_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add1_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add2_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_Manual_Add3_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery += ", " & Val(Prop_Head_PurchaseReturn_Type)
            ' Doubling each single quote keeps the text inside its SQL literal, so a remark of
            ' it's is sent as 'it''s'. User_ID and Ctr_Code below get the same escaping.
            Sql_FullQuery += ", " & "'" & Replace(Prop_Head_Remarks, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
            ' Literal 1 fills PurRet_Status, so every header row starts with this status whatever
            ' the properties hold.
            Sql_FullQuery += ", " & 1
            Sql_FullQuery += ", " & "'" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery += ", " & "'" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            ' getdate() is sent unquoted, so SQL Server evaluates it and Ts receives the database
            ' server's time, not the client clock.
            Sql_FullQuery += ", " & "getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)
            ' Reached only after Execute returns, so an empty result means the statement ran
            ' without throwing.
            Insert_Purchase_Return_Header = Str_Err
        Catch ex As Exception
            ' Any exception, whether from building the text or from Execute, becomes just its
            ' message; the exception type and stack trace are not returned.
            Insert_Purchase_Return_Header = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the column half of the header insert: 31 columns ending at Ts.
    ''' Insert_Purchase_Return_Header appends exactly 31 values in the same order, so any column
    ''' added, removed or moved here needs the same change there.
    ''' </summary>
    Private Function GetSql_PurcHead() As String
        Sql_InsertQuery = "Insert into Tran_PurcRet_Head "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " PurRet_No, PurRet_Ref_No, PurRet_AccVouc_No, PurRet_Book_Type, PurRet_Date"
        Sql_InsertQuery += ", PurRet_Dist_Code"
        Sql_InsertQuery += ", PurRet_Net_Amt, PurRet_Basic_Amt, PurRet_Item_Disc_Amt, PurRet_Item_Disc2_Amt"
        Sql_InsertQuery += ", PurRet_Vat_Amt, PurRet_Cash_Disc1_Perc"
        Sql_InsertQuery += ", PurRet_Cash_Disc1_Amt, PurRet_Cash_Disc2_Perc"
        Sql_InsertQuery += ", PurRet_Cash_Disc2_Amt, PurRet_Freight_Amt"
        Sql_InsertQuery += ", PurRet_Round_Off_Amt"
        Sql_InsertQuery += ", PurRet_Manual_Disc1_Amt, PurRet_Manual_Disc2_Amt, PurRet_Manual_Disc3_Amt"
        Sql_InsertQuery += ", PurRet_Manual_Add1_Amt, PurRet_Manual_Add2_Amt, PurRet_Manual_Add3_Amt"
        Sql_InsertQuery += ", PurRet_Type, PurRet_Remarks, PurRet_Comp, PurRet_Loca"
        Sql_InsertQuery += ", PurRet_Status"
        Sql_InsertQuery += ", User_Id, Ctr_Code"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Inserts one detail line from the Prop_Dtl_ fields, with the same convention as the header
    ''' insert: an empty string on success, the exception message on any failure. Call it once per
    ''' line after setting that line's properties.
    ''' </summary>
    Public Function Insert_Purchase_Return_Detail(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        Dim Str_Err As String = String.Empty
        Try
            Sql_FullQuery = GetSql_PurcDtl()
            Sql_FullQuery += " values "
            ' Values are matched to GetSql_PurcDtl only by position; Tran_SumId goes first into
            ' PurRet_Batch_Code, then the line's number, serial and item code.
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_SumId)
            Sql_FullQuery += ", " & Val(Prop_Dtl_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            ' These detail numbers reach the text through the default conversion of the &
            ' operator, without the invariant-culture formatting used in the header, so their
            ' decimal separator follows the current culture.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Qty)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Formula_Id)
            Sql_FullQuery += ", " & Val(Prop_Dtl_BasicAmt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt)
            ' Get_GST_Amt is defined outside this class. Its result for the VAT amount with False
            ' fills PurRet_Sgst_Amt, and the next call with True fills PurRet_Cgst_Amt, following
            ' the column order.
            Sql_FullQuery += ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, False))
            Sql_FullQuery += ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True))
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc1_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Cash_Disc2_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Freight_Amt)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Net_Amt)
            ' Company and location come from the detail fields, which default to 1 independently
            ' of the header.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            ' As in the header, Ts is stamped by the server's getdate() rather than by a client
            ' value.
            Sql_FullQuery += ", " & "getdate()"
            Sql_FullQuery += ")"
            ' The statement runs on the caller's connection; whether header and lines are
            ' committed together depends entirely on how the caller uses Con_Tran.
            Con_Tran.Execute(Sql_FullQuery)
            Insert_Purchase_Return_Detail = Str_Err
        Catch ex As Exception
            Insert_Purchase_Return_Detail = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the column half of the detail insert: 24 columns ending at Ts. Keep it in step with
    ''' the 24 values appended in Insert_Purchase_Return_Detail, which are matched only by position.
    ''' </summary>
    Private Function GetSql_PurcDtl() As String
        ' Starting the text again here discards any column list left from an earlier header or
        ' detail call.
        Sql_InsertQuery = "Insert into Tran_PurcRet_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " PurRet_Batch_Code, PurRet_No, PurRet_Sno, PurRet_Item_Code"
        Sql_InsertQuery += ", PurRet_Qty, PurRet_Cost"
        Sql_InsertQuery += ", PurRet_Taxable_Cost, PurRet_Formula_Id"
        Sql_InsertQuery += ", PurRet_Basic_Amt, PurRet_Item_Disc_Perc, PurRet_Item_Disc_Amt"
        Sql_InsertQuery += ", PurRet_Item_Disc2_Perc, PurRet_Item_Disc2_Amt"
        Sql_InsertQuery += ", PurRet_Vat_Perc, PurRet_Vat_Amt, PurRet_Sgst_Amt, PurRet_Cgst_Amt, PurRet_Cash_Disc1_Amt"
        Sql_InsertQuery += ", PurRet_Cash_Disc2_Amt, PurRet_Freight_Amt, PurRet_Net_Amt"
        Sql_InsertQuery += ", PurRet_Comp, PurRet_Loca"
        Sql_InsertQuery += ", Ts)"
        Return Sql_InsertQuery
    End Function
End Class
