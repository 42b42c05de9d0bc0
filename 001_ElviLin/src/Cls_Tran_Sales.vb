''' <summary>
''' Holds the fields of one bill header and one bill line, and writes them to the database as SQL
''' INSERT statements through the connection object passed to each public method. A caller fills the
''' Sales_Head_* properties and calls Insert_Ticket_Header, then for each line fills the Sales_Dtl_*
''' properties and calls Insert_Ticket_Detail. Both check Sales_Head_No: when it is 0 they write to
''' the Tran_Ticket_* tables, and otherwise they hand off to the Tran_Sales_* inserts. Any insert
''' whose remarks are non-empty follows its row with a row in the matching *_Note table. Each
''' statement is built by joining literal values into the shared Sql_InsertQuery and Sql_FullQuery
''' fields. Each public insert returns an empty string on success and the exception message on
''' failure, instead of throwing.
''' </summary>
Public Class Cls_Tran_Sales

#Region "Sales_Head"
    ''' <summary>
    ''' Holds the "Insert into &lt;table&gt; (columns" prefix. Each GetSql_* helper overwrites it
    ''' and returns it, so its content only matters right after one of those calls.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    ''' <summary>
    ''' Holds the complete statement being assembled. Every insert method rebuilds it from scratch,
    ''' starting from a GetSql_* result. A nested note insert overwrites it only after the outer
    ''' statement has already been passed to Execute, so the outer text is never lost before it
    ''' runs.
    ''' </summary>
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Never appears in a values list. It acts only as the switch read by the Insert_Ticket_*
    ''' methods. A new instance starts at 0, which selects the Tran_Ticket_* tables; any other value
    ''' sends header and detail inserts to Tran_Sales_* instead, and makes the ticket note inserts
    ''' do nothing.
    ''' </summary>
    Dim Prop_Head_No As Long
    Public Property Sales_Head_No() As Long
        Get
            Return Prop_Head_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_No = value
        End Set
    End Property

    Dim Prop_Head_RefNo As Long
    Public Property Sales_Head_RefNo() As Long
        Get
            Return Prop_Head_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_RefNo = value
        End Set
    End Property

    '    -------Added 13/12/2011
    Dim Prop_Head_Ticket_No As Long
    ''' <summary>
    ''' Written as Bill_No of the header row in both Tran_Ticket_Head and Tran_Sales_Head, and again
    ''' as Bill_No in either head note table. A header and its note therefore share this number.
    ''' </summary>
    Public Property Sales_Head_Ticket_No() As Long
        Get
            Return Prop_Head_Ticket_No
        End Get
        Set(ByVal value As Long)
            Prop_Head_Ticket_No = value
        End Set
    End Property

    Dim Prop_Head_Ticket_RefNo As Long
    ''' <summary>
    ''' Written as Bill_Ref_No, the second column of both header tables.
    ''' </summary>
    Public Property Sales_Head_Ticket_RefNo() As Long
        Get
            Return Prop_Head_Ticket_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Head_Ticket_RefNo = value
        End Set
    End Property
    '---------------------------
    Dim Prop_Head_Date As Date
    ''' <summary>
    ''' Inserted between single quotes using its default conversion to text, not passed as a
    ''' parameter. The database therefore has to accept that text form for Bill_Date.
    ''' </summary>
    Public Property Sales_Head_Date() As Date
        Get
            Return Prop_Head_Date
        End Get
        Set(ByVal value As Date)
            Prop_Head_Date = value
        End Set
    End Property

    Dim Prop_Head_Order_Type As Integer
    ''' <summary>
    ''' Order type, table, steward and customer codes each pass through Val and go in unquoted, in
    ''' this order, as Bill_Order_Type, Bill_Table_No, Bill_Steward_Code and Bill_Cust_Code.
    ''' </summary>
    Public Property Sales_Head_Order_Type() As Integer
        Get
            Return Prop_Head_Order_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Order_Type = value
        End Set
    End Property

    Dim Prop_Head_Table_No As Integer
    Public Property Sales_Head_Table_No() As Integer
        Get
            Return Prop_Head_Table_No
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Table_No = value
        End Set
    End Property

    Dim Prop_Head_Steward_Code As Integer
    Public Property Sales_Head_Steward_Code() As Integer
        Get
            Return Prop_Head_Steward_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Steward_Code = value
        End Set
    End Property

    Dim Prop_Head_Cust_Code As Integer
    Public Property Sales_Head_Cust_Code() As Integer
        Get
            Return Prop_Head_Cust_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Cust_Code = value
        End Set
    End Property

    'Added On 08-12-2011
    Dim Prop_Head_Cust_Name As String
    Public Property Sales_Head_Cust_Name() As String
        Get
            Return Prop_Head_Cust_Name
        End Get
        Set(ByVal value As String)
            Prop_Head_Cust_Name = value
        End Set
    End Property

    Dim Prop_Head_Net_Amt As Double
    ''' <summary>
    ''' The header amounts from Net_Amt down to Total_Qty are written in the same order they are
    ''' declared, one column each from Bill_Net_Amt to Bill_Total_Qty. Adding or reordering one
    ''' means changing the column list and the values sequence of both header inserts together.
    ''' </summary>
    Public Property Sales_Head_Net_Amt() As Double
        Get
            Return Prop_Head_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Net_Amt = value
        End Set
    End Property

    Dim Prop_Head_Basic_Amt As Double
    Public Property Sales_Head_Basic_Amt() As Double
        Get
            Return Prop_Head_Basic_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Basic_Amt = value
        End Set
    End Property

    Dim Prop_Head_Item_Disc_Amt As Double
    Public Property Sales_Head_Item_Disc_Amt() As Double
        Get
            Return Prop_Head_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Item_Disc_Amt = value
        End Set
    End Property

    Dim Prop_Head_Vat_Amt As Double
    Public Property Sales_Head_Vat_Amt() As Double
        Get
            Return Prop_Head_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Vat_Amt = value
        End Set
    End Property

    Dim Prop_Head_Cash_Disc1_Perc As Double
    ''' <summary>
    ''' Percentages and amounts are stored exactly as given. The class never computes one from the
    ''' other, so any agreement between them, such as 10 percent with an amount of 25 on a 250 base,
    ''' has to come from the caller.
    ''' </summary>
    Public Property Sales_Head_Cash_Disc1_Perc() As Double
        Get
            Return Prop_Head_Cash_Disc1_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Perc = value
        End Set
    End Property

    Dim Prop_Head_Cash_Disc1_Amt As Double
    Public Property Sales_Head_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Head_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cash_Disc1_Amt = value
        End Set
    End Property

    Dim Prop_Head_SrvTax_Perc As Double
    Public Property Sales_Head_SrvTax_Perc() As Double
        Get
            Return Prop_Head_SrvTax_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_SrvTax_Perc = value
        End Set
    End Property

    Dim Prop_Head_SrvTax_Amt As Double
    Public Property Sales_Head_SrvTax_Amt() As Double
        Get
            Return Prop_Head_SrvTax_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_SrvTax_Amt = value
        End Set
    End Property

    Dim Prop_Head_SrvChrg_Perc As Double
    Public Property Sales_Head_SrvChrg_Perc() As Double
        Get
            Return Prop_Head_SrvChrg_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Head_SrvChrg_Perc = value
        End Set
    End Property

    Dim Prop_Head_SrvChrg_Amt As Double
    Public Property Sales_Head_SrvChrg_Amt() As Double
        Get
            Return Prop_Head_SrvChrg_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_SrvChrg_Amt = value
        End Set
    End Property

    Dim Prop_Head_Round_Off_Amt As Double
    Public Property Sales_Head_Round_Off_Amt() As Double
        Get
            Return Prop_Head_Round_Off_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Head_Round_Off_Amt = value
        End Set
    End Property

    Dim Prop_Head_Total_Qty As Double
    Public Property Sales_Head_Total_Qty() As Double
        Get
            Return Prop_Head_Total_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Head_Total_Qty = value
        End Set
    End Property

    Dim Prop_Head_Is_Compliment As Integer
    ''' <summary>
    ''' The flags are plain Integers. Whatever value the caller sets passes through Val into
    ''' Bill_is_Compliment or Bill_is_Printed, with no check that it is 0 or 1.
    ''' </summary>
    Public Property Sales_Head_Is_Compliment() As Integer
        Get
            Return Prop_Head_Is_Compliment
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Is_Compliment = value
        End Set
    End Property

    Dim Prop_Head_Is_Printed As Integer
    Public Property Sales_Head_Is_Printed() As Integer
        Get
            Return Prop_Head_Is_Printed
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Is_Printed = value
        End Set
    End Property

    Dim Prop_Head_Time As String
    ''' <summary>
    ''' Kept as text. Any single quote inside is doubled before the value is wrapped in quotes, so
    ''' 12'30 becomes '12''30' in the statement and does not end the literal early.
    ''' </summary>
    Public Property Sales_Head_Time() As String
        Get
            Return Prop_Head_Time
        End Get
        Set(ByVal value As String)
            Prop_Head_Time = value
        End Set
    End Property

    Dim Prop_Head_Status As Integer
    ''' <summary>
    ''' Written unquoted through Val as Bill_Status, right after Bill_Time.
    ''' </summary>
    Public Property Sales_Head_Status() As Integer
        Get
            Return Prop_Head_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Status = value
        End Set
    End Property

    Dim Prop_Head_Comp_Code As Integer = 1
    ''' <summary>
    ''' Starts at 1, so a caller that never sets the company code still writes 1 into Bill_Comp.
    ''' </summary>
    Public Property Sales_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property

    Dim Prop_Head_Loca_Code As Integer = 1
    ''' <summary>
    ''' Starts at 1 like the company code and fills Bill_Loca in both header tables.
    ''' </summary>
    Public Property Sales_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Dim Prop_Head_User_ID As String
    ''' <summary>
    ''' The user and counter codes are quoted text with single quotes doubled. They fill User_Id and
    ''' Ctr_Code, the last two caller-supplied columns before Ts.
    ''' </summary>
    Public Property Sales_Head_User_ID() As String
        Get
            Return Prop_Head_User_ID
        End Get
        Set(ByVal value As String)
            Prop_Head_User_ID = value
        End Set
    End Property

    Dim Prop_Head_Ctr_Code As String
    Public Property Sales_Head_Ctr_Code() As String
        Get
            Return Prop_Head_Ctr_Code
        End Get
        Set(ByVal value As String)
            Prop_Head_Ctr_Code = value
        End Set
    End Property

    Dim Prop_Head_Remarks As String
    ''' <summary>
    ''' A non-empty value makes the header insert add a note row. In VB a Nothing string compares
    ''' equal to "", so leaving this unset also skips the note.
    ''' </summary>
    Public Property Sales_Head_Remarks() As String
        Get
            Return Prop_Head_Remarks
        End Get
        Set(ByVal value As String)
            Prop_Head_Remarks = value
        End Set
    End Property
#End Region

#Region "Sales_Detail"
    Dim Prop_Dtl_No As Integer
    Public Property Sales_Dtl_No() As Integer
        Get
            Return Prop_Dtl_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_No = value
        End Set
    End Property
    Dim Prop_Dtl_Ticket_No As Integer
    ''' <summary>
    ''' Written as Bill_No of each detail row and each detail note. It is separate from
    ''' Sales_Head_Ticket_No, so a line matches its header by Bill_No only if the caller gives both
    ''' the same number.
    ''' </summary>
    Public Property Sales_Dtl_Ticket_No() As Integer
        Get
            Return Prop_Dtl_Ticket_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Ticket_No = value
        End Set
    End Property
    Dim Prop_Dtl_Ord_No As Integer
    ''' <summary>
    ''' Together with the ticket number and Sales_Dtl_Sno, it forms the Bill_No, Bill_Ord_No,
    ''' Bill_Sno triple. The detail note repeats this triple so each note points back to its line.
    ''' </summary>
    Public Property Sales_Dtl_Ord_No() As Integer
        Get
            Return Prop_Dtl_Ord_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Ord_No = value
        End Set
    End Property

    Dim Prop_Dtl_Sno As Integer
    Public Property Sales_Dtl_Sno() As Integer
        Get
            Return Prop_Dtl_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Sno = value
        End Set
    End Property

    Dim Prop_Dtl_Item_Code As Integer
    Public Property Sales_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property

    Dim Prop_Dtl_Qty As Double
    Public Property Sales_Dtl_Qty() As Double
        Get
            Return Prop_Dtl_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Qty = value
        End Set
    End Property

    Dim Prop_Dtl_Void_Qty As Double
    ''' <summary>
    ''' Written as Bill_Void_Qty in both detail tables, right after Bill_Qty. The void flag, by
    ''' contrast, reaches only the ticket table.
    ''' </summary>
    Public Property Sales_Dtl_Void_Qty() As Double
        Get
            Return Prop_Dtl_Void_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Void_Qty = value
        End Set
    End Property

    Dim Prop_Dtl_Selling As Double
    ''' <summary>
    ''' Selling, taxable selling, taxable purchase amount, master selling and MRP are written
    ''' unquoted in this order, as Bill_Selling through Bill_MRP.
    ''' </summary>
    Public Property Sales_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property

    Dim Prop_Dtl_Taxable_Selling As Double
    Public Property Sales_Dtl_Taxable_Selling() As Double
        Get
            Return Prop_Dtl_Taxable_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_Selling = value
        End Set
    End Property

    Dim Prop_Dtl_Taxable_PurcAmt As Double
    Public Property Sales_Dtl_Taxable_PurcAmt() As Double
        Get
            Return Prop_Dtl_Taxable_PurcAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Taxable_PurcAmt = value
        End Set
    End Property

    Dim Prop_Dtl_Mast_Selling As Double
    Public Property Sales_Dtl_Mast_Selling() As Double
        Get
            Return Prop_Dtl_Mast_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mast_Selling = value
        End Set
    End Property

    Dim Prop_Dtl_Mrp As Double
    Public Property Sales_Dtl_Mrp() As Double
        Get
            Return Prop_Dtl_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Mrp = value
        End Set
    End Property

    Dim Prop_Dtl_Formula_Id As Integer
    ''' <summary>
    ''' Stored as an integer and written to Bill_Formula_Id. Nothing in this class reads it to
    ''' compute any other value.
    ''' </summary>
    Public Property Sales_Dtl_Formula_Id() As Integer
        Get
            Return Prop_Dtl_Formula_Id
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Formula_Id = value
        End Set
    End Property

    Dim Prop_Dtl_BasicAmt As Double
    Public Property Sales_Dtl_BasicAmt() As Double
        Get
            Return Prop_Dtl_BasicAmt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_BasicAmt = value
        End Set
    End Property

    Dim Prop_Dtl_Item_Disc_Perc As Double
    Public Property Sales_Dtl_Item_Disc_Perc() As Double
        Get
            Return Prop_Dtl_Item_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Perc = value
        End Set
    End Property

    Dim Prop_Dtl_Item_Disc_Amt As Double
    Public Property Sales_Dtl_Item_Disc_Amt() As Double
        Get
            Return Prop_Dtl_Item_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Item_Disc_Amt = value
        End Set
    End Property

    Dim Prop_Dtl_Vat_Perc As Double
    Public Property Sales_Dtl_Vat_Perc() As Double
        Get
            Return Prop_Dtl_Vat_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Perc = value
        End Set
    End Property

    Dim Prop_Dtl_Vat_Amt As Double
    ''' <summary>
    ''' Besides filling Bill_Vat_Amt, this is the only input to the two Get_GST_Amt calls whose
    ''' results fill Bill_SGst_Amt and Bill_CGst_Amt. Neither of those columns has a property of its
    ''' own.
    ''' </summary>
    Public Property Sales_Dtl_Vat_Amt() As Double
        Get
            Return Prop_Dtl_Vat_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Vat_Amt = value
        End Set
    End Property


    Dim Prop_Dtl_Cash_Disc1_Amt As Double
    Public Property Sales_Dtl_Cash_Disc1_Amt() As Double
        Get
            Return Prop_Dtl_Cash_Disc1_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cash_Disc1_Amt = value
        End Set
    End Property


    Dim Prop_Dtl_SrvTax_Amt As Double
    Public Property Sales_Dtl_SrvTax_Amt() As Double
        Get
            Return Prop_Dtl_SrvTax_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_SrvTax_Amt = value
        End Set
    End Property


    Dim Prop_Dtl_SrvChrg_Amt As Double
    Public Property Sales_Dtl_SrvChrg_Amt() As Double
        Get
            Return Prop_Dtl_SrvChrg_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_SrvChrg_Amt = value
        End Set
    End Property

    Dim Prop_Dtl_Net_Amt As Double
    Public Property Sales_Dtl_Net_Amt() As Double
        Get
            Return Prop_Dtl_Net_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Net_Amt = value
        End Set
    End Property

    Dim Prop_Dtl_Oder_Time As String
    ''' <summary>
    ''' Order time text is quoted, with single quotes doubled, and written as Bill_Ord_Time.
    ''' </summary>
    Public Property Sales_Dtl_Oder_Time() As String
        Get
            Return Prop_Dtl_Oder_Time
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Oder_Time = value
        End Set
    End Property

    Dim Prop_Dtl_Is_Compliment As Integer
    Public Property Sales_Dtl_Is_Compliment() As Integer
        Get
            Return Prop_Dtl_Is_Compliment
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Is_Compliment = value
        End Set
    End Property

    Dim Prop_Dtl_Is_Void As Integer
    ''' <summary>
    ''' Only the ticket detail insert writes this, as Bill_is_Void. The Tran_Sales_Dtl column list
    ''' has no void flag, so this value is not written on the sales path.
    ''' </summary>
    Public Property Sales_Dtl_Is_Void() As Integer
        Get
            Return Prop_Dtl_Is_Void
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Is_Void = value
        End Set
    End Property

    Dim Prop_Dtl_Comp_Code As Integer = 1
    ''' <summary>
    ''' Starts at 1, as the header codes do, and fills Bill_Comp and Bill_Loca on each detail row
    ''' together with the location code below.
    ''' </summary>
    Public Property Sales_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Dim Prop_Dtl_Loca_Code As Integer = 1
    Public Property Sales_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    Dim Prop_Dtl_Remarks As String
    ''' <summary>
    ''' A non-empty value makes the detail insert add a row to the matching detail note table.
    ''' Nothing and "" both skip it.
    ''' </summary>
    Public Property Sales_Dtl_Remarks() As String
        Get
            Return Prop_Dtl_Remarks
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Remarks = value
        End Set
    End Property

#End Region

    'Added for Ticket Header 
    Public Function Insert_Ticket_Header(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        ' On the ticket path this stays empty unless the note insert fails. On the sales path it
        ' receives whatever Insert_Sales_Header returns.
        Dim Data_Out As String = String.Empty

        Try
            ' Val turns the Long into a Double, and only an exact 0 picks the ticket tables. For
            ' example, 0 writes to Tran_Ticket_Head, while 57 goes through Insert_Sales_Header to
            ' Tran_Sales_Head.
            If Val(Prop_Head_No) = 0 Then
                ' The prefix names 28 columns. The values appended below must follow the same
                ' order and count, with the last one, getdate(), matching Ts.
                Sql_FullQuery = GetSql_TicketHead()
                Sql_FullQuery = Sql_FullQuery & " values "

                Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Ticket_No) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Ticket_RefNo) & ""
                Sql_FullQuery = Sql_FullQuery & ", '" & Prop_Head_Date & "'"
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Order_Type) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Table_No) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Steward_Code) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cust_Code) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Net_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Basic_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Vat_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SrvTax_Perc) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SrvTax_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SrvChrg_Perc) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SrvChrg_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Round_Off_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Total_Qty) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Is_Compliment) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Is_Printed) & ""
                Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Time, "'", "''") & "'"
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Status) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code) & ""
                Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
                Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
                ' Ts takes the database server's clock through getdate(), not Sales_Head_Date or
                ' any time from the client.
                Sql_FullQuery = Sql_FullQuery & ", getdate()"
                Sql_FullQuery = Sql_FullQuery & ")"

                ' The header row runs before its note. If this fails, control jumps to the Catch
                ' and no note row is attempted.
                Con_Tran.Execute(Sql_FullQuery)

                'Inserting Header Note
                If Prop_Head_Remarks <> "" Then
                    ' A failed note returns a message, which is rethrown so the single Catch
                    ' reports it. The header row has already been executed by then, so whether it
                    ' is undone depends on how the caller handles Con_Tran.
                    Data_Out = Insert_Ticket_Header_Note(Con_Tran)
                    If Data_Out <> "" Then
                        Throw New Exception(Data_Out)
                    End If
                End If
            Else
                ' For a non-zero Sales_Head_No, the whole insert, including any header note, is
                ' handed to Insert_Sales_Header. A non-empty result is rethrown only to reach the
                ' Catch, which returns the same message.
                Data_Out = Insert_Sales_Header(Con_Tran)
                If Data_Out <> "" Then
                    Throw New Exception(Data_Out)
                End If
            End If

            ' An empty string means success. Callers test the result for "" instead of catching
            ' exceptions.
            Insert_Ticket_Header = Data_Out
        Catch ex As Exception
            Insert_Ticket_Header = ex.Message
        End Try
    End Function


    'Added for Ticket Header
    Private Function GetSql_TicketHead() As String
        ' Builds only the "Insert into Tran_Ticket_Head (...)" prefix; Insert_Ticket_Header
        ' appends " values (...)". The 28 names here must line up one for one with the values
        ' appended there.
        Sql_InsertQuery = "Insert into Tran_Ticket_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Bill_No, Bill_Ref_No, Bill_Date, Bill_Order_Type, Bill_Table_No, Bill_Steward_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Item_Disc_Amt, Bill_Vat_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_SrvTax_Perc, Bill_SrvTax_Amt, Bill_SrvChrg_Perc, Bill_SrvChrg_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Round_Off_Amt, Bill_Total_Qty, Bill_is_Compliment, Bill_is_Printed"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Time, Bill_Status, Bill_Comp, Bill_Loca"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        ' Ts comes last and is filled by getdate() in the values list, not by a property.
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        GetSql_TicketHead = Sql_InsertQuery
    End Function

    'Added for Ticket Detail
    Public Function Insert_Ticket_Detail(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        ' Follows the same pattern as the header insert. It tests the header field Prop_Head_No,
        ' not a detail field, so Sales_Head_No has to keep the same value while a bill's lines are
        ' inserted, or lines land in different tables from their header.
        Dim Data_Out As String = String.Empty

        Try
            If Val(Prop_Head_No) = 0 Then
                ' The ticket detail prefix names 29 columns. Bill_is_Void is the one that the
                ' sales detail list lacks.
                Sql_FullQuery = GetSql_TicketDtl()
                Sql_FullQuery = Sql_FullQuery & " values "

                Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Ticket_No) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Ord_No) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno) & ""

                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Qty) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Void_Qty) & ""

                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_Selling) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_PurcAmt) & ""

                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mast_Selling) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Formula_Id) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BasicAmt) & ""

                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Amt) & ""
                ' Get_GST_Amt called with only the VAT amount fills Bill_SGst_Amt. The next call,
                ' with True as a second argument, fills Bill_CGst_Amt. These are the 18th and 19th
                ' values, and both results pass through Val.
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt)) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True)) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc1_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_SrvTax_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_SrvChrg_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Net_Amt) & ""
                Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Oder_Time, "'", "''") & "'"
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Is_Compliment) & ""
                ' The void flag is written here only, matching Bill_is_Void just before Bill_Comp
                ' in the ticket detail column list.
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Is_Void) & ""

                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code) & ""

                Sql_FullQuery = Sql_FullQuery & ", getdate()"
                Sql_FullQuery = Sql_FullQuery & ")"

                ' The line is inserted before its note. A failure here reaches the Catch without
                ' trying the note.
                Con_Tran.Execute(Sql_FullQuery)

                'Inserting Detail Note
                If Prop_Dtl_Remarks <> "" Then
                    Data_Out = Insert_Ticket_Detail_Note(Con_Tran)
                    If Data_Out <> "" Then
                        Throw New Exception(Data_Out)
                    End If
                End If
            Else
                ' For a non-zero Sales_Head_No, the line goes to Insert_Sales_Detail. That method
                ' writes the same values except the void flag, plus a sales detail note when
                ' remarks are set.
                Data_Out = Insert_Sales_Detail(Con_Tran)
                If Data_Out <> "" Then
                    Throw New Exception(Data_Out)
                End If
            End If

            Insert_Ticket_Detail = Data_Out
        Catch ex As Exception
            Insert_Ticket_Detail = ex.Message
        End Try
    End Function

    'Added for Ticket Detail
    Private Function GetSql_TicketDtl() As String
        ' Builds the Tran_Ticket_Dtl prefix. Its order must match the values in
        ' Insert_Ticket_Detail exactly.
        Sql_InsertQuery = "Insert into Tran_Ticket_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Bill_No, Bill_Ord_No, Bill_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Item_Code, Bill_Qty, Bill_Void_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Selling, Bill_Taxable_Selling, Bill_Taxable_PurcAmt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Mast_Selling, Bill_MRP"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Formula_Id, Bill_Basic_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Item_Disc_Perc, Bill_Item_Disc_Amt, Bill_Vat_Perc, Bill_Vat_Amt"
        ' The two GST columns sit right after Bill_Vat_Amt, matching where the two Get_GST_Amt
        ' results are appended.
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_SGst_Amt, Bill_CGst_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Cash_Disc1_Amt, Bill_SrvTax_Amt, Bill_SrvChrg_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Net_Amt, Bill_Ord_Time, Bill_is_Compliment, Bill_is_Void"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Comp, Bill_Loca, Ts)"
        GetSql_TicketDtl = Sql_InsertQuery
    End Function

    'Added for Ticket Header Note
    Public Function Insert_Ticket_Header_Note(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        ' Insert_Ticket_Header calls this only when remarks are non-empty. Because it is Public,
        ' it makes its own Prop_Head_No check: with a non-zero number it executes nothing and
        ' returns "".
        Dim Data_Out As String = String.Empty

        Try
            If Val(Prop_Head_No) = 0 Then
                Sql_FullQuery = GetSql_TicketHeadNote()
                Sql_FullQuery = Sql_FullQuery & " values "
                ' Bill_No comes from Sales_Head_Ticket_No, the same value written into the ticket
                ' header row, which links the note to that header.
                Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Ticket_No)
                ' The remarks are not checked here, so a direct call with blank remarks inserts an
                ' empty note. Quotes are doubled, so Chef's special becomes 'Chef''s special'.
                Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Remarks, "'", "''") & "'"

                Sql_FullQuery = Sql_FullQuery & ")"

                Con_Tran.Execute(Sql_FullQuery)
            End If

            Insert_Ticket_Header_Note = Data_Out
        Catch ex As Exception
            Insert_Ticket_Header_Note = ex.Message
        End Try
    End Function

    ''Added for Ticket Header Note
    Private Function GetSql_TicketHeadNote() As String
        ' The two-column prefix for the ticket header note. Unlike the bill tables, it has no Ts
        ' column.
        Sql_InsertQuery = "Insert into Tran_Ticket_Head_Note "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Bill_No, Bill_Note)"
        GetSql_TicketHeadNote = Sql_InsertQuery
    End Function

    'Added for Ticket Detail Note
    Public Function Insert_Ticket_Detail_Note(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        ' Like the header note, it does its own Prop_Head_No check and does nothing but return ""
        ' when the number is non-zero.
        Dim Data_Out As String = String.Empty

        Try
            If Val(Prop_Head_No) = 0 Then
                Sql_FullQuery = GetSql_TicketDtlNote()
                Sql_FullQuery = Sql_FullQuery & " values "
                ' Repeats the line's Bill_No, Bill_Ord_No and Bill_Sno so the note row matches its
                ' ticket detail row on all three.
                Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Ticket_No) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Ord_No) & ""
                Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno) & ""
                Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Remarks, "'", "''") & "'"
                Sql_FullQuery = Sql_FullQuery & ")"

                Con_Tran.Execute(Sql_FullQuery)
            End If

            Insert_Ticket_Detail_Note = Data_Out
        Catch ex As Exception
            Insert_Ticket_Detail_Note = ex.Message
        End Try
    End Function

    'Added for Ticket Detail Note
    Private Function GetSql_TicketDtlNote() As String
        ' The four-column prefix for the ticket detail note, with no Ts.
        Sql_InsertQuery = "Insert into Tran_Ticket_Dtl_Note "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Bill_No, Bill_Ord_No, Bill_Sno, Bill_Note)"
        GetSql_TicketDtlNote = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Private, and reached only through Insert_Ticket_Header when Sales_Head_No is non-zero. It
    ''' writes the same header values as the ticket path, plus Bill_AccVouc_No.
    ''' </summary>
    Private Function Insert_Sales_Header(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        Dim Data_Out As String = String.Empty
        Try
            Sql_FullQuery = GetSql_SalesHead()

            Sql_FullQuery = Sql_FullQuery & " values "
            ' Bill_No is again taken from Sales_Head_Ticket_No; Sales_Head_No itself is never
            ' written.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Ticket_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Ticket_RefNo) & ""
            Sql_FullQuery = Sql_FullQuery & ", '" & Prop_Head_Date & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Order_Type) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Table_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Steward_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cust_Code) & ""

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Net_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Basic_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Item_Disc_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Vat_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Cash_Disc1_Amt) & ""

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SrvTax_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SrvTax_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SrvChrg_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_SrvChrg_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Round_Off_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Total_Qty) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Is_Compliment) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Is_Printed) & ""
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Time, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Status) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Comp_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Head_Loca_Code) & ""
            ' Bill_AccVouc_No is always written as the literal 0. It sits between Bill_Loca and
            ' User_Id, making 29 values against the ticket header's 28.
            Sql_FullQuery = Sql_FullQuery & ", " & 0 & ""
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            ' The header row runs first, so a failure skips the note through the Catch.
            Con_Tran.Execute(Sql_FullQuery)

            'Inserting Header Note
            If Prop_Head_Remarks <> "" Then
                ' Unlike the ticket note inserts, Insert_Sales_Header_Note makes no Sales_Head_No
                ' check, so it writes whenever it is called.
                Data_Out = Insert_Sales_Header_Note(Con_Tran)
                If Data_Out <> "" Then
                    Throw New Exception(Data_Out)
                End If
            End If

            Insert_Sales_Header = Data_Out
        Catch ex As Exception
            Insert_Sales_Header = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the 29-column Tran_Sales_Head prefix. It matches the ticket list except for
    ''' Bill_AccVouc_No after Bill_Loca.
    ''' </summary>
    Private Function GetSql_SalesHead() As String
        Sql_InsertQuery = "Insert into Tran_Sales_Head "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Bill_No, Bill_Ref_No, Bill_Date, Bill_Order_Type, Bill_Table_No, Bill_Steward_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Item_Disc_Amt, Bill_Vat_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_SrvTax_Perc, Bill_SrvTax_Amt, Bill_SrvChrg_Perc, Bill_SrvChrg_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Round_Off_Amt, Bill_Total_Qty, Bill_is_Compliment, Bill_is_Printed"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Time, Bill_Status, Bill_Comp, Bill_Loca, Bill_AccVouc_No"
        Sql_InsertQuery = Sql_InsertQuery & ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery & ", Ts)"
        GetSql_SalesHead = Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Public, and also called by Insert_Ticket_Detail when Sales_Head_No is non-zero. A direct
    ''' call writes to Tran_Sales_Dtl whatever Sales_Head_No holds.
    ''' </summary>
    Public Function Insert_Sales_Detail(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        Dim Data_Out As String = String.Empty

        Try
            ' The sales detail prefix names 28 columns, and the values below supply exactly 28,
            ' ending with getdate() for Ts.
            Sql_FullQuery = GetSql_SalesDtl()

            Sql_FullQuery = Sql_FullQuery & " values "

            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Ticket_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Ord_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno) & ""

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Qty) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Void_Qty) & ""

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Selling) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_Selling) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Taxable_PurcAmt) & ""

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mast_Selling) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Mrp) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Formula_Id) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_BasicAmt) & ""

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Item_Disc_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Perc) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Vat_Amt) & ""
            ' These are the same two Get_GST_Amt calls as on the ticket path, filling
            ' Bill_SGst_Amt and then Bill_CGst_Amt.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt)) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Get_GST_Amt(Prop_Dtl_Vat_Amt, True)) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Cash_Disc1_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_SrvTax_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_SrvChrg_Amt) & ""

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Net_Amt) & ""
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Oder_Time, "'", "''") & "'"
            ' Bill_is_Compliment is followed directly by the company code, because this column
            ' list has no void flag.
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Is_Compliment) & ""

            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Comp_Code) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Loca_Code) & ""

            Sql_FullQuery = Sql_FullQuery & ", getdate()"
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)

            'Inserting Detail Note
            If Prop_Dtl_Remarks <> "" Then
                ' The detail note is written only after the line itself has executed. A failed
                ' note is rethrown and reported through the Catch.
                Data_Out = Insert_Sales_Detail_Note(Con_Tran)
                If Data_Out <> "" Then
                    Throw New Exception(Data_Out)
                End If
            End If

            Insert_Sales_Detail = Data_Out
        Catch ex As Exception
            Insert_Sales_Detail = ex.Message
        End Try
    End Function

    'Added for Sales Detail
    Private Function GetSql_SalesDtl() As String
        ' Builds the Tran_Sales_Dtl prefix. It is the ticket detail list without Bill_is_Void, and
        ' its order must match the values in Insert_Sales_Detail.
        Sql_InsertQuery = "Insert into Tran_Sales_Dtl "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Bill_No, Bill_Ord_No, Bill_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Item_Code, Bill_Qty, Bill_Void_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Selling, Bill_Taxable_Selling, Bill_Taxable_PurcAmt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Mast_Selling, Bill_MRP"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Formula_Id, Bill_Basic_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Item_Disc_Perc, Bill_Item_Disc_Amt, Bill_Vat_Perc, Bill_Vat_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_SGst_Amt, Bill_CGst_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Cash_Disc1_Amt, Bill_SrvTax_Amt, Bill_SrvChrg_Amt"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Net_Amt, Bill_Ord_Time, Bill_is_Compliment"
        Sql_InsertQuery = Sql_InsertQuery & ", Bill_Comp, Bill_Loca, Ts)"
        GetSql_SalesDtl = Sql_InsertQuery
    End Function

    'Added for Sales Header Note
    Public Function Insert_Sales_Header_Note(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        ' Unlike its ticket counterpart, this has no Sales_Head_No switch, so any call inserts a
        ' note row, even with empty remarks.
        Dim Data_Out As String = String.Empty

        Try
            Sql_FullQuery = GetSql_SalesHeadNote()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Bill_No comes from Sales_Head_Ticket_No, the same value Insert_Sales_Header writes,
            ' which ties the note to that header.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Head_Ticket_No)
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Head_Remarks, "'", "''") & "'"

            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Sales_Header_Note = Data_Out
        Catch ex As Exception
            Insert_Sales_Header_Note = ex.Message
        End Try
    End Function


    ''Added for Sales Header Note
    Private Function GetSql_SalesHeadNote() As String
        ' The two-column prefix for the sales header note, without Ts.
        Sql_InsertQuery = "Insert into Tran_Sales_Head_Note "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Bill_No, Bill_Note)"
        GetSql_SalesHeadNote = Sql_InsertQuery
    End Function

    'Added for Sales Detail Note
    Public Function Insert_Sales_Detail_Note(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        ' Has no Sales_Head_No check. It writes the line's key triple and remarks on every call.
        Dim Data_Out As String = String.Empty

        Try
            Sql_FullQuery = GetSql_SalesDtlNote()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' The same Bill_No, Bill_Ord_No and Bill_Sno values as the sales detail row, so the
            ' note matches that line.
            Sql_FullQuery = Sql_FullQuery & "( " & Val(Prop_Dtl_Ticket_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Ord_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Sno)
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Remarks, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Sales_Detail_Note = Data_Out
        Catch ex As Exception
            Insert_Sales_Detail_Note = ex.Message
        End Try
    End Function

    'Added for Sales Detail Note
    Private Function GetSql_SalesDtlNote() As String
        ' The four-column prefix for the sales detail note, in the order the values are appended.
        Sql_InsertQuery = "Insert into Tran_Sales_Dtl_Note "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Bill_No, Bill_Ord_No, Bill_Sno, Bill_Note)"
        GetSql_SalesDtlNote = Sql_InsertQuery
    End Function
End Class
