' Posts item stock movements into the batch, batch detail, stock ledger, variant and barcode
' tables by building SQL text from values a caller sets through the properties, then running it on
' the Relax_Dll.ClsConnection passed in. Header work, meaning item stock and the Mast_Item_Batch
' row, goes through Find_Batch_Summary_Code. Insert_Batch_Detail writes or rewrites one detail
' row, then adds a ledger row and refreshes the item's cost, while Update_Batch_Detail_Process
' spreads a quantity over detail rows oldest first and writes a ledger row for each. Combo items
' are spread over parents listed in the cached Stock_Update_Parent_Child_Batch_Detail table of
' ModConnect.Con.Con_DataSet, which must be loaded before such calls. The methods overwrite fields
' they read, such as Prop_Head_Code, Prop_Dtl_Code, Prop_Dtl_Recd_Qty and the item type, and each
' public function returns an empty string on success or the exception message instead of throwing.
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient

Public Class Cls_Tran_Batch
    ''' <summary>
    ''' Scratch buffers shared by every method. The GetSql_ builders write their column list into
    ''' Sql_InsertQuery and return it, so a caller copies the result into Sql_FullQuery or a local
    ''' before any other builder or query reuses Sql_InsertQuery.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    ''' <summary>
    ''' Header values feed the Mast_Item stock and price updates, the Mast_Item_Batch insert and the
    ''' Mast_iBarCode insert. Prop_Head_Code stays 0 until Insert_Batch_Header stores the number it
    ''' reserves, and Find_Batch_Summary_Code uses that 0 to choose between insert and update.
    ''' </summary>
    Private Prop_Head_Code As Integer
    Private Prop_Head_Item_Code As Integer
    Private Prop_Head_ItemType As Integer
    Private Prop_Head_Mrp As Double
    Private Prop_Head_Selling As Double

    Private Prop_Head_WS_Price1 As Double
    Private Prop_Head_WS_Price2 As Double
    Private Prop_Head_WS_Price3 As Double

    Private Prop_Head_Variant_Code As Integer
    Private Prop_Head_Batch_No As String
    Private Prop_Head_Exp_Dt As Date
    Private Prop_Head_Pkd_Dt As Date
    Private Prop_Head_Cust_Off As String
    Private Prop_Head_Cust_Off_SQ As Integer
    Private Prop_Head_Cust_Off_FQ As Integer
    Private Prop_Head_Stock_Class As Integer
    Private Prop_Head_Book_type As Integer
    Private Prop_Head_IBarCode As String = ""
    Private Prop_Head_Comp_Code As Integer = 1
    Private Prop_Head_Loca_Code As Integer = 1
    ''' <summary>
    ''' Quantity added to Item_Stock by both header paths, after multiplying by
    ''' Prop_Head_StockPlusMinus. For a combo item it is also multiplied by each parent's Parent_Qty
    ''' before being posted to that parent.
    ''' </summary>
    Private Prop_Head_Cur_Stock As Double
    Private Prop_Head_Selling_Type As Integer
    ''' <summary>
    ''' Sign multiplier for header stock changes: with Cur_Stock 5, a value of 1 adds 5 to
    ''' Item_Stock and -1 adds -5. It is a plain multiplier, so any other value scales the quantity
    ''' too.
    ''' </summary>
    Private Prop_Head_StockPlusMinus As Integer = 1
    Private Prop_Head_Allow_Neg_Stock As Integer = 1

    ''' <summary>
    ''' Prop_Dtl_Code keys every Mast_Item_Batch_Dtl update and is written into each ledger row.
    ''' Update_Batch_Detail_Process replaces it with the code of each row it deducts from, so after
    ''' that call it holds the last row touched.
    ''' </summary>
    Private Prop_Dtl_Code As Integer
    Private Prop_Dtl_Batch_Code As Integer
    Private Prop_Dtl_Item_Code As Integer
    Private Prop_Dtl_ItemType As Integer
    ''' <summary>
    ''' Quantity moved per detail posting. Update_Batch_Detail_Process copies the starting value
    ''' into a local, then overwrites this field with the share taken from each row before
    ''' Update_Batch_Detail and Insert_Stock_Ledger read it.
    ''' </summary>
    Private Prop_Dtl_Recd_Qty As Double
    ''' <summary>
    ''' Held as Integer while its property takes and returns Double, so a value set through
    ''' Batch_Dtl_Free_Qty is converted to a whole number. It is written, signed, into
    ''' StkLed_Free_Qty.
    ''' </summary>
    Private Prop_Dtl_Free_Qty As Integer
    Private Prop_Dtl_Cur_Stock As Double

    ''' <summary>
    ''' Company and location codes default to 1 and are written as BatchDtl_Comp/BatchDtl_Loca on
    ''' detail inserts and StkLed_Comp/StkLed_Loca on ledger rows.
    ''' </summary>
    Private Prop_Dtl_Comp_Code As Integer = 1
    Private Prop_Dtl_Loca_Code As Integer = 1

    ''' <summary>
    ''' Transaction fields are copied into each detail insert, each full detail update and each
    ''' ledger row, so one set of values labels all rows a single posting produces.
    ''' </summary>
    Private Prop_Dtl_Tran_Type As Integer
    Private Prop_Dtl_Tran_Dt As Date
    Private Prop_Dtl_Tran_No As Integer
    Private Prop_Dtl_Tran_RefNo As Integer
    Private Prop_Dtl_Tran_Sno As Integer

    Private Prop_Dtl_Pur_Cost As Double
    Private Prop_Dtl_Pur_Taxable As Double
    Private Prop_Dtl_Pur_Tax_Amt As Double
    Private Prop_Dtl_Selling As Double
    Private Prop_Dtl_Sal_Taxable As Double
    Private Prop_Dtl_Sal_Tax_Amt As Double
    Private Prop_Dtl_ROI As Double
    Private Prop_Dtl_Profit As Double
    ''' <summary>
    ''' Running total: Update_Batch_Detail_Process adds unit taxable cost times quantity for each
    ''' row it deducts from, and no method here resets it, so a caller posting several items with
    ''' one instance sets it back to 0 between them.
    ''' </summary>
    Private Prop_Dtl_Pur_Taxable_Amt As Double
    ''' <summary>
    ''' Sign multiplier for batch detail stock and for ledger quantities. A deduction of 4 with -1
    ''' lowers BatchDtl_Cur_Stock by 4 and records -4 in StkLed_Qty.
    ''' </summary>
    Private Prop_Dtl_StockPlusMinus As Integer = 1
    ''' <summary>
    ''' When True, a non-combo deduction in Update_Batch_Detail_Process is limited to the single row
    ''' whose BatchDtl_Code equals Prop_Dtl_Code, instead of every row of the item. A combo item
    ''' ignores it.
    ''' </summary>
    Private Prop_Dtl_Deductby_BatchDtl_Code As Boolean = False

    ''' <summary>
    ''' Variant values map one to one onto Mast_Item_Variant_Dtl columns in Insert_Variant and
    ''' Update_Variant. The two Sal_Disc fields go to Var_Item_Disc_Perc and Var_Item_Disc_Amt, and
    ''' Var_Code is taken as given, not generated here.
    ''' </summary>
    Private Prop_Variant_Code As Integer
    Private Prop_Variant_Id As String
    Private Prop_Variant_Item_Code As Integer
    Private Prop_Variant_Brand_Code As Integer
    Private Prop_Variant_Style_Code As Integer
    Private Prop_Variant_Colour_Code As Integer
    Private Prop_Variant_Size_Code As Integer
    Private Prop_Variant_Gender_Code As Integer
    Private Prop_Variant_Material_Code As Integer
    Private Prop_Variant_Design_Code As String
    Private Prop_Variant_BatchSum_Code As Integer
    Private Prop_Variant_BatchDtl_Code As Integer
    Private Prop_Variant_Sal_Disc_Perc As Double
    Private Prop_Variant_Sal_Disc_Amt As Double

    ''' <summary>
    ''' Read this after Find_Batch_Summary_Code to learn the header number a new batch received,
    ''' since Insert_Batch_Header writes it back into the same field.
    ''' </summary>
    Public Property Batch_Head_Code() As Integer
        Get
            Return Prop_Head_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Code = value
        End Set
    End Property
    Public Property Batch_Head_Item_Code() As Integer
        Get
            Return Prop_Head_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Item_Code = value
        End Set
    End Property
    Public Property Batch_Head_ItemType() As Integer
        Get
            Return Prop_Head_ItemType
        End Get
        Set(ByVal value As Integer)
            Prop_Head_ItemType = value
        End Set
    End Property
    Public Property Batch_Head_Mrp() As Double
        Get
            Return Prop_Head_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Head_Mrp = value
        End Set
    End Property
    Public Property Batch_Head_Selling() As Double
        Get
            Return Prop_Head_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Head_Selling = value
        End Set
    End Property
    Public Property Batch_Head_WS_Price1() As Double
        Get
            Return Prop_Head_WS_Price1
        End Get
        Set(ByVal value As Double)
            Prop_Head_WS_Price1 = value
        End Set
    End Property
    Public Property Batch_Head_WS_Price2() As Double
        Get
            Return Prop_Head_WS_Price2
        End Get
        Set(ByVal value As Double)
            Prop_Head_WS_Price2 = value
        End Set
    End Property
    Public Property Batch_Head_WS_Price3() As Double
        Get
            Return Prop_Head_WS_Price3
        End Get
        Set(ByVal value As Double)
            Prop_Head_WS_Price3 = value
        End Set
    End Property
    Public Property Batch_Head_Variant_Code() As Integer
        Get
            Return Prop_Head_Variant_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Variant_Code = value
        End Set
    End Property
    Public Property Batch_Head_Batch_No() As String
        Get
            Return Prop_Head_Batch_No
        End Get
        Set(ByVal value As String)
            Prop_Head_Batch_No = value
        End Set
    End Property
    Public Property Batch_Head_Exp_Dt() As Date
        Get
            Return Prop_Head_Exp_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Head_Exp_Dt = value
        End Set
    End Property
    Public Property Batch_Head_Pkd_Dt() As Date
        Get
            Return Prop_Head_Pkd_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Head_Pkd_Dt = value
        End Set
    End Property
    Public Property Batch_Head_Cust_Off() As String
        Get
            Return Prop_Head_Cust_Off
        End Get
        Set(ByVal value As String)
            Prop_Head_Cust_Off = value
        End Set
    End Property
    Public Property Batch_Head_Cust_Off_SQ() As Integer
        Get
            Return Prop_Head_Cust_Off_SQ
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Cust_Off_SQ = value
        End Set
    End Property
    Public Property Batch_Head_Cust_Off_FQ() As Integer
        Get
            Return Prop_Head_Cust_Off_FQ
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Cust_Off_FQ = value
        End Set
    End Property
    Public Property Batch_Head_Stock_Class() As Integer
        Get
            Return Prop_Head_Stock_Class
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Stock_Class = value
        End Set
    End Property
    Public Property Batch_Head_Book_type() As Integer
        Get
            Return Prop_Head_Book_type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Book_type = value
        End Set
    End Property
    Public Property Batch_Head_IBarCode() As String
        Get
            Return Prop_Head_IBarCode
        End Get
        Set(ByVal value As String)
            Prop_Head_IBarCode = value
        End Set
    End Property
    Public Property Batch_Head_Comp_Code() As Integer
        Get
            Return Prop_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Comp_Code = value
        End Set
    End Property
    Public Property Batch_Head_Loca_Code() As Integer
        Get
            Return Prop_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Loca_Code = value
        End Set
    End Property

    Public Property Batch_Head_Cur_Stock() As Double
        Get
            Return Prop_Head_Cur_Stock
        End Get
        Set(ByVal value As Double)
            Prop_Head_Cur_Stock = value
        End Set
    End Property
    Public Property Batch_Head_Selling_Type() As Integer
        Get
            Return Prop_Head_Selling_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Selling_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Setting -1 here turns both header paths into stock reductions on Mast_Item.Item_Stock.
    ''' </summary>
    Public Property Batch_Head_StockPlusMinus() As Integer
        Get
            Return Prop_Head_StockPlusMinus
        End Get
        Set(ByVal value As Integer)
            Prop_Head_StockPlusMinus = value
        End Set
    End Property
    Public Property Batch_Head_Allow_Neg_Stock() As Integer
        Get
            Return Prop_Head_Allow_Neg_Stock
        End Get
        Set(ByVal value As Integer)
            Prop_Head_Allow_Neg_Stock = value
        End Set
    End Property
    Public Property Batch_Dtl_Code() As Integer
        Get
            Return Prop_Dtl_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Code = value
        End Set
    End Property
    Public Property Batch_Dtl_Batch_Code() As Integer
        Get
            Return Prop_Dtl_Batch_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Batch_Code = value
        End Set
    End Property
    Public Property Batch_Dtl_Item_Code() As Integer
        Get
            Return Prop_Dtl_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Item_Code = value
        End Set
    End Property
    Public Property Batch_Dtl_ItemType() As Integer
        Get
            Return Prop_Dtl_ItemType
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_ItemType = value
        End Set
    End Property
    Public Property Batch_Dtl_Recd_Qty() As Double
        Get
            Return Prop_Dtl_Recd_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Recd_Qty = value
        End Set
    End Property
    ''' <summary>
    ''' The value set here is converted to the Integer backing field, so the getter returns the
    ''' whole number that was stored, not the original Double.
    ''' </summary>
    Public Property Batch_Dtl_Free_Qty() As Double
        Get
            Return Prop_Dtl_Free_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Free_Qty = value
        End Set
    End Property

    Public Property Batch_Dtl_Comp_Code() As Integer
        Get
            Return Prop_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Comp_Code = value
        End Set
    End Property

    Public Property Batch_Dtl_Loca_Code() As Integer
        Get
            Return Prop_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Loca_Code = value
        End Set
    End Property

    Public Property Batch_Dtl_Cur_Stock() As Double
        Get
            Return Prop_Dtl_Cur_Stock
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Cur_Stock = value
        End Set
    End Property
    Public Property Batch_Dtl_Tran_Type() As Integer
        Get
            Return Prop_Dtl_Tran_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Type = value
        End Set
    End Property

    Public Property Batch_Dtl_Tran_Dt() As Date
        Get
            Return Prop_Dtl_Tran_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Dtl_Tran_Dt = value
        End Set
    End Property

    Public Property Batch_Dtl_Tran_No() As Integer
        Get
            Return Prop_Dtl_Tran_No
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_No = value
        End Set
    End Property

    Public Property Batch_Dtl_Tran_RefNo() As Integer
        Get
            Return Prop_Dtl_Tran_RefNo
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_RefNo = value
        End Set
    End Property

    Public Property Batch_Dtl_Tran_Sno() As Integer
        Get
            Return Prop_Dtl_Tran_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Tran_Sno = value
        End Set
    End Property

    Public Property Batch_Dtl_Pur_Cost() As Double
        Get
            Return Prop_Dtl_Pur_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Pur_Cost = value
        End Set
    End Property

    Public Property Batch_Dtl_Pur_Taxable() As Double
        Get
            Return Prop_Dtl_Pur_Taxable
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Pur_Taxable = value
        End Set
    End Property
    Public Property Batch_Dtl_Pur_Tax_Amt() As Double
        Get
            Return Prop_Dtl_Pur_Tax_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Pur_Tax_Amt = value
        End Set
    End Property

    Public Property Batch_Dtl_Selling() As Double
        Get
            Return Prop_Dtl_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Selling = value
        End Set
    End Property

    Public Property Batch_Dtl_Sal_Taxable() As Double
        Get
            Return Prop_Dtl_Sal_Taxable
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Sal_Taxable = value
        End Set
    End Property

    Public Property Batch_Dtl_Sal_Tax_Amt() As Double
        Get
            Return Prop_Dtl_Sal_Tax_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Sal_Tax_Amt = value
        End Set
    End Property

    Public Property Batch_Dtl_ROI() As Double
        Get
            Return Prop_Dtl_ROI
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_ROI = value
        End Set
    End Property

    Public Property Batch_Dtl_Profit() As Double
        Get
            Return Prop_Dtl_Profit
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Profit = value
        End Set
    End Property
    Public Property Batch_Dtl_StockPlusMinus() As Integer
        Get
            Return Prop_Dtl_StockPlusMinus
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_StockPlusMinus = value
        End Set
    End Property
    Public Property Batch_Dtl_Pur_Taxable_Amt() As Double
        Get
            Return Prop_Dtl_Pur_Taxable_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Pur_Taxable_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' Only consulted by the non-combo branch of Update_Batch_Detail_Process.
    ''' </summary>
    Public Property Batch_Dtl_Deductby_BatchDtl_Code() As Boolean
        Get
            Return Prop_Dtl_Deductby_BatchDtl_Code
        End Get
        Set(ByVal value As Boolean)
            Prop_Dtl_Deductby_BatchDtl_Code = value
        End Set
    End Property
    Public Property Variant_Code() As Integer
        Get
            Return Prop_Variant_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_Code = value
        End Set
    End Property
    Public Property Variant_Id() As String
        Get
            Return Prop_Variant_Id
        End Get
        Set(ByVal value As String)
            Prop_Variant_Id = value
        End Set
    End Property
    Public Property Variant_Item_Code() As Integer
        Get
            Return Prop_Variant_Item_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_Item_Code = value
        End Set
    End Property
    Public Property Variant_Brand_Code() As Integer
        Get
            Return Prop_Variant_Brand_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_Brand_Code = value
        End Set
    End Property
    Public Property Variant_Style_Code() As Integer
        Get
            Return Prop_Variant_Style_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_Style_Code = value
        End Set
    End Property
    Public Property Variant_Colour_Code() As Integer
        Get
            Return Prop_Variant_Colour_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_Colour_Code = value
        End Set
    End Property
    Public Property Variant_Size_Code() As Integer
        Get
            Return Prop_Variant_Size_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_Size_Code = value
        End Set
    End Property
    Public Property Variant_Gender_Code() As Integer
        Get
            Return Prop_Variant_Gender_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_Gender_Code = value
        End Set
    End Property
    Public Property Variant_Material_Code() As Integer
        Get
            Return Prop_Variant_Material_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_Material_Code = value
        End Set
    End Property
    Public Property Variant_Design_Code() As String
        Get
            Return Prop_Variant_Design_Code
        End Get
        Set(ByVal value As String)
            Prop_Variant_Design_Code = value
        End Set
    End Property
    Public Property Variant_BatchSum_Code() As Integer
        Get
            Return Prop_Variant_BatchSum_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_BatchSum_Code = value
        End Set
    End Property
    Public Property Variant_Batchdtl_Code() As Integer
        Get
            Return Prop_Variant_BatchDtl_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Variant_BatchDtl_Code = value
        End Set
    End Property

    Public Property Variant_Sal_Disc_Perc() As Double
        Get
            Return Prop_Variant_Sal_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Variant_Sal_Disc_Perc = value
        End Set
    End Property

    Public Property Variant_Sal_Disc_Amt() As Double
        Get
            Return Prop_Variant_Sal_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Variant_Sal_Disc_Amt = value
        End Set
    End Property

    ''' <summary>
    ''' Head_Code 0 posts through Insert_Batch_Header, which also sets the item's selling price. Any
    ''' other value posts through Update_Batch_Header, which changes stock only and spreads a combo
    ''' over its parents. Only the insert writes a batch header row (Mast_Item_Batch) and sets
    ''' Head_Code to it. Returns an empty string on success, otherwise the error message.
    ''' </summary>
    Public Function Find_Batch_Summary_Code(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        Dim Msg As String = String.Empty

        ' Errors from either path are rethrown so that the single Catch turns them into the
        ' returned message, the same text the helper produced.
        Try
            If Prop_Head_Code = 0 Then
                Msg = Insert_Batch_Header(Con_Tran)
                If Msg <> String.Empty Then
                    Throw New Exception(Msg)
                End If
            Else
                Msg = Update_Batch_Header(Con_Tran, True)
                If Msg <> String.Empty Then
                    Throw New Exception(Msg)
                End If
            End If

            Return Msg

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' For a single item it adds Cur_Stock times the sign to Item_Stock. For a combo it takes each
    ''' parent from the cached parent-child table, works out need = Cur_Stock × Parent_Qty, and
    ''' walks that parent's detail rows with positive stock in ascending BatchDtl_Code order. Each
    ''' row's stock caps its share, and any remainder goes to the newest row. Every share is added
    ''' to Mast_Item.Item_Stock of the row's item, so each parent gains exactly need × sign. Detail
    ''' rows are only read here, never changed.
    ''' </summary>
    Public Function Update_Batch_Header(ByVal Con_Tran As Relax_Dll.ClsConnection, Optional ByVal Bath_Sum_Updt_Mrp As Boolean = False) As String
        Dim drFound() As DataRow
        Dim dtStmp As New DataTable
        Dim New_Combo As Boolean = False
        Dim StrWhereCon As String = ""
        Dim dvStock As New DataView
        Dim dvStock_Child As New DataView
        Dim Parent_Code As Integer = 0
        Dim Parent_Id As String
        Dim Cmp_RecdQty As Double
        Dim Chd_RecdQty As Double

        Try
            If Prop_Head_ItemType = ClsMain.ItemType.ComboItem Then
                ' Rows of the cached table whose Child_Item_Code is this combo item. Each gives a
                ' Parent_Item_Code and a Parent_Qty per combo unit.
                dvStock_Child = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Parent_Child_Batch_Detail"), "Child_Item_Code = " & Prop_Head_Item_Code, "", DataViewRowState.CurrentRows)
                ' Reused as the last parent index: with no parent rows it is -1, the loop body
                ' never runs and no stock changes.
                Parent_Code = dvStock_Child.Count - 1
                For Chd = 0 To Parent_Code
                    ' Example: Cur_Stock 2 and Parent_Qty 3 give a need of 6 units of that parent.
                    Cmp_RecdQty = Prop_Head_Cur_Stock * Val(dvStock_Child(Chd)("Parent_Qty") & "")
                    StrWhereCon = "BatchDtl_Item_Code = " & Val(dvStock_Child(Chd)("Parent_Item_Code") & "")
                    ' Reads go through ModConnect.Con into a temporary dataset table, while writes
                    ' go through Con_Tran. The table is dropped and refilled for each query so the
                    ' view below shows only that query's rows.
                    Sql_InsertQuery = "Select BatchDtl_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock as BatchDtl_Batch_Cur_Stock"
                    Sql_InsertQuery += " from Mast_Item_Batch_Dtl"
                    Sql_InsertQuery += " where " & StrWhereCon & " and BatchDtl_Cur_Stock > 0"
                    Sql_InsertQuery += " Order by BatchDtl_Code"
                    ModConnect.Con.Remove_DataTable("Stock_Update_Batch_Detail_Tmp", False)
                    ModConnect.Con.Fill_DataSet(Sql_InsertQuery, "Stock_Update_Batch_Detail_Tmp", False)
                    dvStock = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Batch_Detail_Tmp"), "", "", DataViewRowState.CurrentRows)
                    ' When the parent has no row with positive stock, fall back to its newest row
                    ' whatever its stock, so the allocation below still has a row to post against.
                    If dvStock.Count = 0 Then
                        Sql_InsertQuery = "Select top 1 BatchDtl_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock as BatchDtl_Batch_Cur_Stock"
                        Sql_InsertQuery += " from Mast_Item_Batch_Dtl"
                        Sql_InsertQuery += " where " & StrWhereCon
                        Sql_InsertQuery += " Order by BatchDtl_Code Desc"
                        ModConnect.Con.Remove_DataTable("Stock_Update_Batch_Detail_Tmp", False)
                        ModConnect.Con.Fill_DataSet(Sql_InsertQuery, "Stock_Update_Batch_Detail_Tmp", False)
                        dvStock = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Batch_Detail_Tmp"), "", "", DataViewRowState.CurrentRows)
                    End If
                    For ST = 0 To dvStock.Count - 1
                        ' Stops once the need is covered. Math.Abs lets a negative need, from a
                        ' negative Cur_Stock or Parent_Qty, still enter the loop.
                        If Val(Math.Abs(Cmp_RecdQty)) > 0 Then
                            Chd_RecdQty = Val(dvStock(ST)("BatchDtl_Batch_Cur_Stock").ToString + "")
                            ' A row with zero or negative stock can only come from the fallback
                            ' query, and it absorbs the whole remaining need.
                            If Val(Chd_RecdQty) <= 0 Then
                                Chd_RecdQty = Val(Cmp_RecdQty)
                            End If
                            ' Row stock caps the share. With need 6 and rows holding 4 and 5, the
                            ' first gives 4 and leaves 2, and the second gives 2 and ends the
                            ' need. A negative need is always smaller than a positive row stock,
                            ' so it is taken whole on the first row.
                            If Val(Chd_RecdQty) >= Val(Cmp_RecdQty) Then
                                Chd_RecdQty = Val(Cmp_RecdQty)
                                Cmp_RecdQty = 0
                            ElseIf Val(Chd_RecdQty) < Val(Cmp_RecdQty) Then
                                Cmp_RecdQty = Val(Cmp_RecdQty) - Val(Chd_RecdQty)
                            End If
                            Sql_InsertQuery = "Update Mast_Item set "
                            ' The share goes to the row's own item, the parent, not to the combo
                            ' item, and the sign turns a receipt into a reduction when it is -1.
                            Sql_InsertQuery += " Item_Stock = Item_Stock + " & (Chd_RecdQty * Prop_Head_StockPlusMinus)
                            Sql_InsertQuery += ", ts = getdate()"
                            Sql_InsertQuery += " where Item_Code = " & Val(dvStock(ST)("BatchDtl_Item_Code") & "")
                            Con_Tran.Execute(Sql_InsertQuery)
                        Else
                            Exit For
                        End If
                    Next
                    ' Whatever positive rows could not cover goes to the parent's newest row.
                    ' Example: need 10 with rows holding 4 and 3 posts 7 in the loop and 3 here.
                    ' If the parent has no detail rows at all, dvStock(0) fails and the message is
                    ' returned.
                    If Val(Math.Abs(Cmp_RecdQty)) > 0 Then
                        Sql_InsertQuery = "Select top 1 BatchDtl_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock as BatchDtl_Batch_Cur_Stock"
                        Sql_InsertQuery += " from Mast_Item_Batch_Dtl"
                        Sql_InsertQuery += " where " & StrWhereCon
                        Sql_InsertQuery += " Order by BatchDtl_Code Desc"
                        ModConnect.Con.Remove_DataTable("Stock_Update_Batch_Detail_Tmp", False)
                        ModConnect.Con.Fill_DataSet(Sql_InsertQuery, "Stock_Update_Batch_Detail_Tmp", False)
                        dvStock = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Batch_Detail_Tmp"), "", "", DataViewRowState.CurrentRows)
                        Sql_InsertQuery = "Update Mast_Item set "
                        Sql_InsertQuery += " Item_Stock = Item_Stock + " & (Val(Math.Abs(Cmp_RecdQty)) * Prop_Head_StockPlusMinus)
                        Sql_InsertQuery += ", ts = getdate()"
                        Sql_InsertQuery += " where Item_Code = " & Val(dvStock(0)("BatchDtl_Item_Code") & "")
                        Con_Tran.Execute(Sql_InsertQuery)
                    End If
                Next
            Else
                ' Non-combo path: one update of the item's own stock, with no lookup of batch
                ' detail rows.
                Sql_InsertQuery = "Update Mast_Item set "
                Sql_InsertQuery += " Item_Stock = Item_Stock + " & (Prop_Head_Cur_Stock * Prop_Head_StockPlusMinus)
                Sql_InsertQuery += ", ts = getdate()"
                Sql_InsertQuery += " where Item_Code = " & Prop_Head_Item_Code
                Con_Tran.Execute(Sql_InsertQuery)
            End If

            Update_Batch_Header = String.Empty
        Catch ex As Exception
            Update_Batch_Header = ex.Message
        Finally
            ' Runs on success and failure alike. The next call on this instance treats the item as
            ' single unless the caller sets Batch_Head_ItemType again.
            Prop_Head_ItemType = ClsMain.ItemType.SingleItem
            dvStock.Dispose()

        End Try
    End Function

    ''' <summary>
    ''' Adds the signed current stock to the item and sets Item_Selling to Prop_Head_Selling, even
    ''' when that is 0. Combo items are not spread over their parents here. Then writes the batch
    ''' header row under the next 'Batch Sum' number and leaves that number in Prop_Head_Code.
    ''' </summary>
    Public Function Insert_Batch_Header(ByVal Con_Tran As Relax_Dll.ClsConnection) As String


        Try

            Sql_FullQuery = "Update Mast_Item set "
            Sql_FullQuery += " Item_Stock = Item_Stock + " & (Prop_Head_Cur_Stock * Prop_Head_StockPlusMinus)
            Sql_FullQuery += ", Item_Selling = " & (Val(Prop_Head_Selling))
            Sql_FullQuery += ", ts = getdate()"
            Sql_FullQuery += " where Item_Code = " & Prop_Head_Item_Code
            Con_Tran.Execute(Sql_FullQuery)

            ' The purchase print and the item-wise purchase reports take MRP and selling price from
            ' this row, through the batch detail's BatchDtl_Batch_Code.
            Prop_Head_Code = Get_RefNum("Batch Sum", True)
            Sql_FullQuery = "Insert into Mast_Item_Batch (Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off)"
            Sql_FullQuery += " values (" & Val(Prop_Head_Code)
            Sql_FullQuery += ", " & Val(Prop_Head_Mrp)
            Sql_FullQuery += ", " & Val(Prop_Head_Selling)
            ' Single quotes are doubled for the SQL literal, and & "" turns a Nothing offer text
            ' into an empty string.
            Sql_FullQuery += ", '" & Replace(Prop_Head_Cust_Off & "", "'", "''") & "')"
            Con_Tran.Execute(Sql_FullQuery)
            Set_RefNum("Batch Sum", Prop_Head_Code)

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' InsertMode True inserts a new Mast_Item_Batch_Dtl row from the detail fields, while False
    ''' rewrites the row at Prop_Dtl_Code through Update_Batch_Detail and adds Prop_Dtl_Cur_Stock
    ''' times the sign to its stock. Unless Is_Manual is True, it then writes one ledger row and
    ''' refreshes the item's cost and price. Each step stops the chain on failure, so a ledger row
    ''' is never written after a failed detail write.
    ''' </summary>
    Public Function Insert_Batch_Detail(ByVal Con_Tran As Relax_Dll.ClsConnection, Optional ByVal InsertMode As Boolean = True, Optional ByVal Is_Manual As Boolean = False) As String
        Dim Msg As String = String.Empty


        Try
            If InsertMode = True Then
                ' The column list comes back in the shared Sql_InsertQuery buffer and is copied
                ' here, so the values must follow its column order exactly.
                Sql_FullQuery = GetSql_BatchDtl()
                Sql_FullQuery += " values "
                Sql_FullQuery += "( " & Val(Prop_Dtl_Code)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Batch_Code)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Recd_Qty)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Cur_Stock)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Tran_Type)
                ' The date goes into the statement as quoted text in the process's current date
                ' format, which the database has to accept.
                Sql_FullQuery += ", '" & Prop_Dtl_Tran_Dt & "'"
                Sql_FullQuery += ", " & Val(Prop_Dtl_Tran_No)

                Sql_FullQuery += ", " & Val(Prop_Dtl_Pur_Cost)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Pur_Taxable)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Pur_Tax_Amt)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Selling)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Sal_Taxable)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Sal_Tax_Amt)
                Sql_FullQuery += ", " & Val(Prop_Dtl_ROI)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Profit)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
                Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
                ' Ts is taken from the database server clock, not the client's.
                Sql_FullQuery += ", getdate()"
                Sql_FullQuery += ")"
                Con_Tran.Execute(Sql_FullQuery)
            Else
                Msg = Update_Batch_Detail(Con_Tran, False)
                If Msg <> String.Empty Then
                    Throw New Exception(Msg)
                End If
            End If

            ' Manual posting stops after the detail row. Update_Batch_Detail_Process relies on
            ' this to create an empty row, then posts the stock and ledger entries itself.
            If Is_Manual = True Then
                Return Msg
            End If

            Msg = Insert_Stock_Ledger(Con_Tran)
            If Msg <> String.Empty Then
                Throw New Exception(Msg)
            End If

            ' Runs after the ledger row so that the item's recorded cost follows the detail code
            ' just written. See Update_Item_Max_BatchDtl_Code for when it applies.
            Msg = Update_Item_Max_BatchDtl_Code(Con_Tran)
            If Msg <> String.Empty Then
                Throw New Exception(Msg)
            End If

            Return Msg

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Nineteen columns ending in Ts. Insert_Batch_Detail supplies nineteen values in this order,
    ''' so adding a column means editing both lists together.
    ''' </summary>
    Private Function GetSql_BatchDtl() As String
        Sql_InsertQuery = "Insert into Mast_Item_Batch_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " BatchDtl_Code, BatchDtl_Item_Code, BatchDtl_Batch_Code"
        Sql_InsertQuery += ", BatchDtl_Recd_Qty, BatchDtl_Cur_Stock, BatchDtl_Tran_Type"
        Sql_InsertQuery += ", BatchDtl_Tran_Dt, BatchDtl_Tran_No, BatchDtl_Pur_Cost"
        Sql_InsertQuery += ", BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt"
        Sql_InsertQuery += ", BatchDtl_Selling, BatchDtl_Sal_Taxable, BatchDtl_Sal_Tax_Amt"
        Sql_InsertQuery += ", BatchDtl_ROI, BatchDtl_Profit"
        Sql_InsertQuery += ", BatchDtl_Comp, BatchDtl_Loca"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Moves Prop_Dtl_Recd_Qty out of, or with a -1 sign into, batch detail rows in ascending
    ''' BatchDtl_Code order. Each row touched gets a stock-only update and a ledger row. A non-combo
    ''' item reads rows from the cached Stock_Update_Batch_Detail table, which this method never
    ''' updates, so its stock figures stay as they were when loaded. A combo item is spread over its
    ''' parents, reading their rows from the database. If rows cannot cover the quantity, the newest
    ''' row takes the rest, and one is created when the item has none.
    ''' </summary>
    Public Function Update_Batch_Detail_Process(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        Dim Msg As String = String.Empty
        Dim dtBatch() As DataRow
        Dim dtBatchDtl As New DataTable
        Dim drBatchFound(0) As DataRow
        Dim New_Combo As Boolean = False
        Dim StrWhereCon As String = ""
        Dim dvBatch As New DataView
        Dim dvBatchDtl As New DataView
        Dim Parent_Code As Integer = 0
        Dim Parent_Id As String
        Dim Cmp_RecdQty As Double
        Dim Chd_RecdQty As Double
        ' Keeps the requested quantity, because Prop_Dtl_Recd_Qty is overwritten with each row's
        ' share inside the loop.
        Dim Dtl_RecdQty As Double = Prop_Dtl_Recd_Qty

        Try
            If Prop_Dtl_ItemType = ClsMain.ItemType.ComboItem Then
                dvBatchDtl = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Parent_Child_Batch_Detail"), "Child_Item_Code = " & Prop_Dtl_Item_Code, "", DataViewRowState.CurrentRows)
                ' A non-combo item keeps Parent_Code 0, so the loop runs once for the item itself.
                ' A combo with no parent rows gets -1 and posts nothing, yet still returns an
                ' empty string.
                Parent_Code = dvBatchDtl.Count - 1
            End If
            For Chd = 0 To Parent_Code
                ' Filter precedence: the item's rows by default, the single Prop_Dtl_Code row when
                ' Deductby_BatchDtl_Code is set, and for a combo the current parent's rows, which
                ' overrides both.
                StrWhereCon = "BatchDtl_Item_Code = " & Prop_Dtl_Item_Code
                If Prop_Dtl_Deductby_BatchDtl_Code = True Then
                    StrWhereCon = "BatchDtl_Code = " & Prop_Dtl_Code
                End If
                If Prop_Dtl_ItemType = ClsMain.ItemType.ComboItem Then
                    StrWhereCon = "BatchDtl_Item_Code = " & Val(dvBatchDtl(Chd)("Parent_Item_Code") & "")
                    Sql_InsertQuery = "Select BatchDtl_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock"
                    Sql_InsertQuery += " from Mast_Item_Batch_Dtl"
                    Sql_InsertQuery += " where " & StrWhereCon & " and BatchDtl_Cur_Stock > 0"
                    Sql_InsertQuery += " Order by BatchDtl_Code"
                    ModConnect.Con.Remove_DataTable("Stock_Update_Batch_Detail_Tmp", False)
                    ModConnect.Con.Fill_DataSet(Sql_InsertQuery, "Stock_Update_Batch_Detail_Tmp", False)
                    dvBatch = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Batch_Detail_Tmp"), "", "", DataViewRowState.CurrentRows)
                Else
                    ' Positive-stock rows from the cached table, sorted by BatchDtl_Code so the
                    ' oldest rows are used first.
                    dvBatch = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Batch_Detail"), StrWhereCon & " and BatchDtl_Cur_Stock > 0", "BatchDtl_Code", DataViewRowState.CurrentRows)
                End If
                ' No row with positive stock: use the newest matching row instead, whose stock,
                ' zero or below, makes it take the whole quantity.
                If dvBatch.Count = 0 Then
                    Sql_InsertQuery = "Select top 1 BatchDtl_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock"
                    Sql_InsertQuery += " from Mast_Item_Batch_Dtl"
                    Sql_InsertQuery += " where " & StrWhereCon
                    Sql_InsertQuery += " Order by BatchDtl_Code Desc"
                    ModConnect.Con.Remove_DataTable("Stock_Update_Batch_Detail_Tmp", False)
                    ModConnect.Con.Fill_DataSet(Sql_InsertQuery, "Stock_Update_Batch_Detail_Tmp", False)
                    dvBatch = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Batch_Detail_Tmp"), "", "", DataViewRowState.CurrentRows)
                End If
                Cmp_RecdQty = Dtl_RecdQty
                If Prop_Dtl_ItemType = ClsMain.ItemType.ComboItem Then
                    ' From here on the ledger rows and any new detail row carry the parent's item
                    ' code. After a combo call the field holds the last parent processed.
                    Prop_Dtl_Item_Code = Val(dvBatchDtl(Chd)("Parent_Item_Code") & "")
                    Cmp_RecdQty = Dtl_RecdQty * Val(dvBatchDtl(Chd)("Parent_Qty") & "")
                End If
                ' Same allocation as in Update_Batch_Header. Example: 10 requested with rows
                ' holding 6 and 8 gives +6 × sign on the first row and +4 × sign on the second,
                ' each with its own ledger row.
                For ST = 0 To dvBatch.Count - 1
                    If Val(Math.Abs(Cmp_RecdQty)) > 0 Then
                        Chd_RecdQty = Val(dvBatch(ST)("BatchDtl_Cur_Stock").ToString + "")
                        If Val(Chd_RecdQty) <= 0 Then
                            Chd_RecdQty = Val(Cmp_RecdQty)
                        End If
                        If Val(Chd_RecdQty) >= Val(Cmp_RecdQty) Then
                            Chd_RecdQty = Val(Cmp_RecdQty)
                            Cmp_RecdQty = 0
                        ElseIf Val(Chd_RecdQty) < Val(Cmp_RecdQty) Then
                            Cmp_RecdQty = Val(Cmp_RecdQty) - Val(Chd_RecdQty)
                        End If
                        ' Update_Batch_Detail and Insert_Stock_Ledger read these fields, so they
                        ' must be set to this row's code and share before those calls.
                        Prop_Dtl_Recd_Qty = Val(Chd_RecdQty)
                        Prop_Dtl_Code = Val(dvBatch(ST)("BatchDtl_Code").ToString + "")
                        ' Adds the row's unit taxable cost and unit tax times the share taken.
                        ' Rows at 50 and 60 with shares 6 and 4 add 300 + 240 = 540 to
                        ' Prop_Dtl_Pur_Taxable_Amt.
                        Prop_Dtl_Pur_Taxable_Amt += Val(dvBatch(ST)("BatchDtl_Pur_Taxable").ToString + "") * Val(Prop_Dtl_Recd_Qty)
                        Prop_Dtl_Pur_Tax_Amt += Val(dvBatch(ST)("BatchDtl_Pur_Tax_Amt").ToString + "") * Val(Prop_Dtl_Recd_Qty)
                        Msg = Update_Batch_Detail(Con_Tran)
                        If Msg <> String.Empty Then
                            Throw New Exception(Msg)
                        End If
                        Msg = Insert_Stock_Ledger(Con_Tran)
                        If Msg <> String.Empty Then
                            Throw New Exception(Msg)
                        End If
                    Else
                        Exit For
                    End If
                Next
                ' Remainder after all positive rows: look up the newest row to take it. This query
                ' text is kept below so the row can be read again once one has been created.
                If Val(Math.Abs(Cmp_RecdQty)) > 0 Then
                    Sql_InsertQuery = "Select top 1 BatchDtl_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock"
                    Sql_InsertQuery += " from Mast_Item_Batch_Dtl"
                    Sql_InsertQuery += " where " & StrWhereCon
                    Sql_InsertQuery += " Order by BatchDtl_Code Desc"
                    ModConnect.Con.Remove_DataTable("Stock_Update_Batch_Detail_Tmp", False)
                    ModConnect.Con.Fill_DataSet(Sql_InsertQuery, "Stock_Update_Batch_Detail_Tmp", False)
                    dvBatch = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Batch_Detail_Tmp"), "", "", DataViewRowState.CurrentRows)

                    If dvBatch.Count = 0 Then
                        ' Saved because Insert_Batch_Detail rebuilds Sql_InsertQuery through
                        ' GetSql_BatchDtl, which would replace this select.
                        Dim Insert_SqlQry As String = Sql_InsertQuery
                        Prop_Dtl_Recd_Qty = Val(Math.Abs(Cmp_RecdQty))
                        ' The new code is the stored 'Batch Dtl' counter plus 1. The counter is
                        ' written back only after the row is inserted, and both go through
                        ' ModConnect.Con rather than Con_Tran.
                        Prop_Dtl_Code = Val(ModConnect.Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'") & "") + 1
                        Prop_Dtl_Free_Qty = 0
                        ' The new row takes its cost and selling price from Mast_Item with tax set
                        ' to 0, so taxable equals cost and selling respectively.
                        Prop_Dtl_Pur_Cost = Val(ModConnect.Con.GetValue("Select Item_Cost from Mast_Item where Item_Code = " & Prop_Dtl_Item_Code) & "")
                        Prop_Dtl_Pur_Taxable = Prop_Dtl_Pur_Cost
                        Prop_Dtl_Pur_Tax_Amt = 0
                        Prop_Dtl_Selling = Val(ModConnect.Con.GetValue("Select Item_Selling from Mast_Item where Item_Code = " & Prop_Dtl_Item_Code) & "")
                        Prop_Dtl_Sal_Taxable = Prop_Dtl_Selling
                        Prop_Dtl_Sal_Tax_Amt = 0

                        ' A zero cost would make the ROI division meaningless, so cost and its
                        ' taxable and tax parts copy the selling side and both ratios are 0.
                        ' Otherwise, with cost 80 and selling 100, ROI is (100−80)/80×100 = 25 and
                        ' Profit is (100−80)/100×100 = 20.
                        If Prop_Dtl_Pur_Cost = 0 Then
                            Prop_Dtl_Pur_Cost = Prop_Dtl_Selling
                            Prop_Dtl_Pur_Tax_Amt = Prop_Dtl_Sal_Tax_Amt
                            Prop_Dtl_Pur_Taxable = Prop_Dtl_Sal_Taxable
                            Prop_Dtl_ROI = 0
                            Prop_Dtl_Profit = 0
                        Else
                            Prop_Dtl_ROI = ((Prop_Dtl_Selling - Prop_Dtl_Pur_Cost) / Prop_Dtl_Pur_Cost) * 100
                            Prop_Dtl_Profit = ((Prop_Dtl_Sal_Taxable - Prop_Dtl_Pur_Taxable) / Prop_Dtl_Sal_Taxable) * 100
                        End If
                        ' Is_Manual True writes only the row, with Recd_Qty set to the remainder
                        ' and Batch_Code, Cur_Stock and the transaction fields taken as they
                        ' stand. The stock change and ledger row for the remainder follow below.
                        Msg = Insert_Batch_Detail(ModConnect.Con, True, True)
                        If Msg <> String.Empty Then
                            Throw New Exception(Msg)
                        End If
                        ModConnect.Con.Execute("Update Ref_Number set ref_number = " & Prop_Dtl_Code & " where Ref_Type = 'Batch Dtl'")
                        ' The temporary table was empty, so refilling it with the saved query
                        ' leaves the newly created row at index 0.
                        ModConnect.Con.Fill_DataSet(Insert_SqlQry, "Stock_Update_Batch_Detail_Tmp", False)
                        dvBatch = New DataView(ModConnect.Con.Con_DataSet.Tables("Stock_Update_Batch_Detail_Tmp"), "", "", DataViewRowState.CurrentRows)
                    End If
                    ' The remainder is posted as a positive share to the newest or newly created
                    ' row, with its ledger row. Cost totals grow the same way as in the loop.
                    Prop_Dtl_Recd_Qty = Val(Math.Abs(Cmp_RecdQty))
                    Prop_Dtl_Code = Val(dvBatch(0)("BatchDtl_Code").ToString + "")
                    Prop_Dtl_Pur_Taxable_Amt += Val(dvBatch(0)("BatchDtl_Pur_Taxable").ToString + "") * Val(Prop_Dtl_Recd_Qty)
                    Prop_Dtl_Pur_Tax_Amt += Val(dvBatch(0)("BatchDtl_Pur_Tax_Amt").ToString + "") * Val(Prop_Dtl_Recd_Qty)
                    Msg = Update_Batch_Detail(Con_Tran)
                    If Msg <> String.Empty Then
                        Throw New Exception(Msg)
                    End If
                    Msg = Insert_Stock_Ledger(Con_Tran)
                    If Msg <> String.Empty Then
                        Throw New Exception(Msg)
                    End If
                End If
            Next
            Return Msg
        Catch ex As Exception
            Return ex.Message
        Finally
            Prop_Dtl_ItemType = ClsMain.ItemType.SingleItem
            ModConnect.Con.Remove_DataTable("Stock_Update_Batch_Detail_Tmp", False)
            dvBatch.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' StockOnly True only adds Prop_Dtl_Recd_Qty times the sign to BatchDtl_Cur_Stock. False
    ''' rewrites the item, quantity, transaction and price columns and adds Prop_Dtl_Cur_Stock times
    ''' the sign instead, so the two modes draw the stock change from different fields. Both match
    ''' on BatchDtl_Code = Prop_Dtl_Code, and a code matching no row changes nothing.
    ''' </summary>
    Public Function Update_Batch_Detail(ByVal Con_Tran As Relax_Dll.ClsConnection, Optional ByVal StockOnly As Boolean = True) As String

        Try
            Sql_FullQuery = "Update Mast_Item_Batch_Dtl set "
            If StockOnly = True Then
                Sql_FullQuery += " BatchDtl_Cur_Stock = BatchDtl_Cur_Stock + " & (Val(Prop_Dtl_Recd_Qty) * Prop_Dtl_StockPlusMinus)
            Else
                Sql_FullQuery += " BatchDtl_Item_Code = " & (Val(Prop_Dtl_Item_Code))
                Sql_FullQuery += ", BatchDtl_Recd_Qty = " & (Val(Prop_Dtl_Recd_Qty))
                Sql_FullQuery += ", BatchDtl_Cur_Stock = BatchDtl_Cur_Stock + " & (Val(Prop_Dtl_Cur_Stock) * Prop_Dtl_StockPlusMinus)
                Sql_FullQuery += ", BatchDtl_Tran_Type = " & (Val(Prop_Dtl_Tran_Type))
                Sql_FullQuery += ", BatchDtl_Tran_Dt = '" & (Prop_Dtl_Tran_Dt) & "'"
                Sql_FullQuery += ", BatchDtl_Tran_No = " & (Val(Prop_Dtl_Tran_No))
                Sql_FullQuery += ", BatchDtl_Pur_Cost = " & (Val(Prop_Dtl_Pur_Cost))
                Sql_FullQuery += ", BatchDtl_Pur_Taxable = " & (Val(Prop_Dtl_Pur_Taxable))
                Sql_FullQuery += ", BatchDtl_Pur_Tax_Amt = " & (Val(Prop_Dtl_Pur_Tax_Amt))
                Sql_FullQuery += ", BatchDtl_Selling = " & (Val(Prop_Dtl_Selling))
                Sql_FullQuery += ", BatchDtl_Sal_Taxable = " & (Val(Prop_Dtl_Sal_Taxable))
                Sql_FullQuery += ", BatchDtl_Sal_Tax_Amt = " & (Val(Prop_Dtl_Sal_Tax_Amt))
                Sql_FullQuery += ", BatchDtl_ROI = " & (Val(Prop_Dtl_ROI))
                Sql_FullQuery += ", BatchDtl_Profit = " & (Val(Prop_Dtl_Profit))
            End If
            ' Both branches begin with an assignment, so this leading comma always follows one.
            Sql_FullQuery += ", ts = getdate()"
            Sql_FullQuery += " where BatchDtl_Code = " & Prop_Dtl_Code
            Con_Tran.Execute(Sql_FullQuery)

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Writes one Tran_Stock_Ledger row describing the detail row at Prop_Dtl_Code. Callers set the
    ''' code, item and quantity for the specific row first, as Update_Batch_Detail_Process does for
    ''' each share.
    ''' </summary>
    Public Function Insert_Stock_Ledger(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        Try
            Sql_FullQuery = GetSql_Stock_Ledger()

            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Type)
            Sql_FullQuery += ", '" & Prop_Dtl_Tran_Dt & "'"
            Sql_FullQuery += ", " & Val(Prop_Dtl_Tran_No)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Tran_RefNo)
            ' Prop_Dtl_Tran_Sno fills StkLed_Tran_Slno, the fifth column of GetSql_Stock_Ledger.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Tran_Sno)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
            ' Multiplication binds tighter than &, so the signed product is appended. Quantity 4
            ' and free 1 with sign -1 are stored as -4 and -1.
            Sql_FullQuery += ", " & Val(Prop_Dtl_Recd_Qty) * Prop_Dtl_StockPlusMinus
            Sql_FullQuery += ", " & Val(Prop_Dtl_Free_Qty) * Prop_Dtl_StockPlusMinus
            Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
            Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Twelve columns ending in Ts, in the order Insert_Stock_Ledger supplies its twelve values.
    ''' </summary>
    Private Function GetSql_Stock_Ledger() As String
        Sql_InsertQuery = "Insert into Tran_Stock_Ledger "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " StkLed_Tran_Type, StkLed_Tran_Dt"
        Sql_InsertQuery += ", StkLed_Tran_No, StkLed_Tran_RefNo, StkLed_Tran_Slno"
        Sql_InsertQuery += ", StkLed_BatchDtl_Code, StkLed_Item_Code, StkLed_Qty"
        Sql_InsertQuery += ", StkLed_Free_Qty"
        Sql_InsertQuery += ", StkLed_Comp, StkLed_Loca"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Updates the item's cost, taxable cost, tax and selling price only when the item's stored
    ''' Item_BatchDtl_Code is not above this detail code, so posting an older row never replaces
    ''' figures from a newer one. All CASE tests see the row's values from before the update. If the
    ''' item holds 120, posting 118 changes nothing, posting 120 refreshes the prices, and posting
    ''' 125 refreshes them and raises the code to 125.
    ''' </summary>
    Public Function Update_Item_Max_BatchDtl_Code(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        Try
            Sql_InsertQuery = "Update Mast_Item set "
            Sql_InsertQuery += " Item_Cost = case when Item_BatchDtl_Code <= " & (Val(Prop_Dtl_Code)) & " then " & (Val(Prop_Dtl_Pur_Cost)) & " else Item_Cost end"
            Sql_InsertQuery += ", Item_Taxable_Cost = case when Item_BatchDtl_Code <= " & (Val(Prop_Dtl_Code)) & " then " & (Val(Prop_Dtl_Pur_Taxable)) & " else Item_Taxable_Cost end"
            Sql_InsertQuery += ", Item_Tax_Amt = case when Item_BatchDtl_Code <= " & (Val(Prop_Dtl_Code)) & " then " & (Val(Prop_Dtl_Pur_Tax_Amt)) & " else Item_Tax_Amt end"
            ' Selling price comes from the header field Prop_Head_Selling, not from
            ' Prop_Dtl_Selling, so a caller sets the header value before a detail posting.
            Sql_InsertQuery += ", Item_Selling = case when Item_BatchDtl_Code <= " & (Val(Prop_Dtl_Code)) & " then " & (Val(Prop_Head_Selling)) & " else Item_Selling end"
            ' A strict < keeps the stored code unchanged when the same detail code is posted
            ' again.
            Sql_InsertQuery += ", Item_BatchDtl_Code = case when Item_BatchDtl_Code < " & (Val(Prop_Dtl_Code)) & " then " & (Val(Prop_Dtl_Code)) & " else Item_BatchDtl_Code end"
            Sql_InsertQuery += ", ts = getdate()"
            Sql_InsertQuery += " where Item_Code = " & (Val(Prop_Dtl_Item_Code))
            Con_Tran.Execute(Sql_InsertQuery)
            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Inserts one Mast_Item_Variant_Dtl row. Fifteen values follow GetSql_Variant's order, and the
    ''' two text columns, Id and Design, have their quotes doubled.
    ''' </summary>
    Public Function Insert_Variant(ByVal Con_Tran As Relax_Dll.ClsConnection) As String


        Try
            Sql_FullQuery = GetSql_Variant()

            Sql_FullQuery += " values "
            Sql_FullQuery += "( " & Val(Prop_Variant_Code)
            Sql_FullQuery += ", '" & Replace(Prop_Variant_Id, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Variant_Item_Code)
            Sql_FullQuery += ", " & Val(Prop_Variant_Brand_Code)
            Sql_FullQuery += ", " & Val(Prop_Variant_Style_Code)
            Sql_FullQuery += ", '" & Replace(Prop_Variant_Design_Code, "'", "''") & "'"
            Sql_FullQuery += ", " & Val(Prop_Variant_Colour_Code)
            Sql_FullQuery += ", " & Val(Prop_Variant_Size_Code)
            Sql_FullQuery += ", " & Val(Prop_Variant_Gender_Code)
            Sql_FullQuery += ", " & Val(Prop_Variant_Material_Code)
            Sql_FullQuery += ", " & Val(Prop_Variant_BatchSum_Code)
            Sql_FullQuery += ", " & Val(Prop_Variant_BatchDtl_Code)
            Sql_FullQuery += ", " & Val(Prop_Variant_Sal_Disc_Perc)
            Sql_FullQuery += ", " & Val(Prop_Variant_Sal_Disc_Amt)
            Sql_FullQuery += ", getdate()"
            Sql_FullQuery += ")"
            Con_Tran.Execute(Sql_FullQuery)

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Column order here must match the value order in Insert_Variant. Var_Design_Code sits between
    ''' Style and Colour in both.
    ''' </summary>
    Private Function GetSql_Variant() As String
        Sql_InsertQuery = "Insert into Mast_Item_Variant_Dtl "
        Sql_InsertQuery += "("
        Sql_InsertQuery += " Var_Code, Var_Id, Var_Item_Code"
        Sql_InsertQuery += ", Var_Brand_Code, Var_Style_Code, Var_Design_Code"
        Sql_InsertQuery += ", Var_Colour_Code, Var_Size_Code"
        Sql_InsertQuery += ", Var_Gender_Code, Var_Material_Code"
        Sql_InsertQuery += ", Var_BatchSum_Code, Var_BatchDtl_Code"
        Sql_InsertQuery += ", Var_Item_Disc_Perc,Var_Item_Disc_Amt"
        Sql_InsertQuery += ", Ts)"

        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Rewrites every variant column of the row whose Var_Code equals Prop_Variant_Code. A code
    ''' matching no row updates nothing and still returns an empty string.
    ''' </summary>
    Public Function Update_Variant(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        Try

            Sql_FullQuery = "Update Mast_Item_Variant_Dtl"
            Sql_FullQuery += " set "
            Sql_FullQuery += " Var_Id = '" & Replace(Prop_Variant_Id, "'", "''") & "'"
            Sql_FullQuery += ", Var_Item_Code = " & (Val(Prop_Variant_Item_Code))
            Sql_FullQuery += ", Var_Brand_Code = " & (Val(Prop_Variant_Brand_Code))
            Sql_FullQuery += ", Var_Style_Code = " & (Val(Prop_Variant_Style_Code))
            Sql_FullQuery += ", Var_Design_Code = '" & Replace(Prop_Variant_Design_Code, "'", "''") & "'"
            Sql_FullQuery += ", Var_Colour_Code = " & (Val(Prop_Variant_Colour_Code))
            Sql_FullQuery += ", Var_Size_Code = " & (Val(Prop_Variant_Size_Code))
            Sql_FullQuery += ", Var_Gender_Code = " & (Val(Prop_Variant_Gender_Code))
            Sql_FullQuery += ", Var_Material_Code = " & (Val(Prop_Variant_Material_Code))
            Sql_FullQuery += ", Var_BatchSum_Code = " & (Val(Prop_Variant_BatchSum_Code))
            Sql_FullQuery += ", Var_BatchDtl_Code = " & (Val(Prop_Variant_BatchDtl_Code))
            Sql_FullQuery += ", Var_Item_Disc_perc=" & (Val(Prop_Variant_Sal_Disc_Perc))
            Sql_FullQuery += ", var_Item_Disc_Amt=" & (Val(Prop_Variant_Sal_Disc_Amt))
            Sql_FullQuery += ", Ts = getdate()"
            Sql_FullQuery += " where Var_Code = " & (Val(Prop_Variant_Code))
            Con_Tran.Execute(Sql_FullQuery)

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes the three WS price fields onto the Mast_Item row of Prop_Head_Item_Code, with no
    ''' batch row involved.
    ''' </summary>
    Public Function Update_Batch_WholeSale_Price(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        Try
            Sql_InsertQuery = "Update Mast_Item set "
            Sql_InsertQuery += " Item_WS_1 = " & (Val(Prop_Head_WS_Price1))
            Sql_InsertQuery += ", Item_WS_2 = " & (Val(Prop_Head_WS_Price2))
            Sql_InsertQuery += ", Item_WS_3 = " & (Val(Prop_Head_WS_Price3))
            Sql_InsertQuery += ", ts = getdate()"
            Sql_InsertQuery += " where Item_Code = " & (Val(Prop_Head_Item_Code))
            Con_Tran.Execute(Sql_InsertQuery)
            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Adds a Mast_iBarCode row only when no row already has this barcode value. An existing value
    ''' leaves the table unchanged and still returns an empty string, so the first item, prices and
    ''' dates stored for a barcode remain.
    ''' </summary>
    Public Function Update_Batch_IBarcode(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        Dim Exists As Integer = 0

        Try
            Sql_FullQuery = "Select Count(*) from Mast_iBarCode"
            Sql_FullQuery += " Where ibar_barcode_value = '" & Replace(Prop_Head_IBarCode, "'", "''") & "'"

            Exists = Con_Tran.GetValue(Sql_FullQuery)
            If Val(Exists) = 0 Then
                Sql_InsertQuery = "insert into Mast_iBarCode "
                Sql_InsertQuery += "( ibar_barcode_value"
                Sql_InsertQuery += ", ibar_item_code"
                Sql_InsertQuery += ", ibar_selling"
                Sql_InsertQuery += ", ibar_mrp"
                Sql_InsertQuery += ", ibar_batch_no"
                Sql_InsertQuery += ", ibar_pkd_dt"
                Sql_InsertQuery += ", ibar_exp_dt"
                Sql_InsertQuery += ", ibar_cust_Offer"
                Sql_InsertQuery += ", ibar_Batch_Code"
                Sql_InsertQuery += ", ibar_BatchDtl_Code"
                Sql_InsertQuery += ", Ts"
                Sql_InsertQuery += ") values "
                Sql_InsertQuery += "( '" & Replace(Prop_Head_IBarCode, "'", "''") & "'"
                Sql_InsertQuery += ", " & (Prop_Head_Item_Code)
                Sql_InsertQuery += ", " & (Prop_Head_Selling)
                Sql_InsertQuery += ", " & (Prop_Head_Mrp)
                Sql_InsertQuery += ", '" & Replace(Prop_Head_Batch_No, "'", "''") & "'"
                Sql_InsertQuery += ", '" & (Prop_Head_Pkd_Dt) & "'"
                Sql_InsertQuery += ", '" & (Prop_Head_Exp_Dt) & "'"
                Sql_InsertQuery += ", '" & Replace(Prop_Head_Cust_Off, "'", "''") & "'"

                ' The header code links the barcode to its Mast_Item_Batch row, so for a new batch
                ' this runs after Find_Batch_Summary_Code has set Prop_Head_Code. The detail code
                ' is always written as 0.
                Sql_InsertQuery += ", " & Prop_Head_Code
                Sql_InsertQuery += ", " & 0
                Sql_InsertQuery += ", getdate()"
                Sql_InsertQuery += ")"
                Con_Tran.Execute(Sql_InsertQuery)
            End If

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
