Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Purchase entry (menu 6001) opened as FrmMain.Call_Menu opens it and driven through its
''' distributor box, item grid, totals grid and function keys (F6 Save), then the rules it rests on:
''' the totals of the purchase formula, the header and line inserts with the distributor's terms,
''' the stock a purchase line brings in, the refused entries and the text print. A distributor and
''' three items of their own (codes 961001 and up) are written for each test and removed after it.
''' </summary>
Public Class PurchaseTests
    Implements IDisposable

    Private Const Dist As Integer = 961001
    Private Shared ReadOnly Items() As Integer = {961001, 961002, 961003}
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper

#Region "Fixture"
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        TestDb.Connect()
        Login_Id = "ADMIN" : Login_Role = 1 : Login_Date = Format(Now.Date, "dd/MM/yyyy")
        MyappPath = IO.Path.GetDirectoryName(GetType(ModConnect).Assembly.Location)
        Remove_Data()
        Con.Execute("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_GST_Number, Dist_Formula, Dist_Purc_Type, Dist_Status) values (" & Dist & ", 'D" & Tag & "', 'Dist " & Tag & "', '', 0, 1, 1)")
        ' Purchase tax 12% (code 3), sales tax 5% (code 2) added to the selling price.
        For i As Integer = 0 To 2
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Cost, Item_Selling, Item_Stock, Item_BatchDtl_Code, Item_Pur_TaxCode, Item_Sal_TaxCode, Item_Tax_IE, Item_Decimal, Item_Type, Item_Status)" &
                        " values (" & Items(i) & ", 'P" & i & Tag & "', 'Pitem " & i & Tag & "', 10, " & 40 + i & ", 5, 0, 3, 2, 0, 0, 1, 1)")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf Frm Is FrmPurchase Then Frm.Dispose()
        Next
        Remove_Data()
    End Sub

    Private Shared Sub Remove_Data()
        Dim Item_List As String = String.Join(", ", Items)
        For Each Sql_Text As String In {
            "Delete from Tran_Purc_Head where Purc_No in (Select Purc_No from Tran_Purc_Dtl where Purc_Item_Code in (" & Item_List & ")) or Purc_Dist_Code = " & Dist,
            "Delete from Tran_Purc_Dtl where Purc_Item_Code in (" & Item_List & ")",
            "Delete from Mast_Item_Batch where Batch_Code in (Select BatchDtl_Batch_Code from Mast_Item_Batch_Dtl where BatchDtl_Item_Code in (" & Item_List & "))",
            "Delete from Mast_Item_Batch_Dtl where BatchDtl_Item_Code in (" & Item_List & ")",
            "Delete from Tran_Stock_Ledger where StkLed_Item_Code in (" & Item_List & ")",
            "Delete from Mast_Dist_Item_Head where DistItem_Dist_Code = " & Dist,
            "Delete from Mast_Dist_Item_Dtl where DistItem_Dist_Code = " & Dist,
            "Delete from Mast_Item where Item_Code in (" & Item_List & ")",
            "Delete from Mast_Distributor where Dist_Code = " & Dist}
            Con.Execute(Sql_Text)
        Next
    End Sub
#End Region

#Region "Helpers"
    ''' <summary>The main window without the start-up work of OnLoad/OnActivated/OnShown (registration, login).</summary>
    Private Class Main_Window
        Inherits FrmMain
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
        End Sub
    End Class

    ''' <summary>Logs in as the admin role the way FrmMain does after the login screen, clicks menu 6001 and hands the screen to Use.</summary>
    Private Shared Sub With_Purchase(ByVal Use As Action(Of FrmPurchase))
        Using Main As New Main_Window
            For Each Name As String In {"Set_Role_Rights", "Set_Menu_Rights"}
                GetType(FrmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing)
            Next
            Main.CreateTranRefMasterTable()
            Main.Show()
            Main.Call_Menu(6001)
            Use(Main.MdiChildren.OfType(Of FrmPurchase)().Single())
        End Using
    End Sub

    ''' <summary>Clicks the function key that runs program Prg_Code; returns the messages it showed, each answered.</summary>
    Private Shared Function Press(ByVal Frm As Form, ByVal Prg_Code As Integer) As List(Of String)
        Dim Key As Button = Frm.Controls("GrpFuncKey").Controls.OfType(Of Button)().Single(Function(B) B.Tag & "" = CStr(Prg_Code))
        Dim Seen As New List(Of String)
        Using Tmr As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler Tmr.Tick, Sub()
                                     For Each Dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If Dialog.Name = "Bp_Message_Box" Then
                                             Seen.Add(Dialog.Controls.Find("Lbl_Message", True)(0).Text)
                                             Dialog.Close()
                                         End If
                                     Next
                                 End Sub
            Tmr.Start()
            Key.PerformClick()
        End Using
        Return Seen
    End Function

    ''' <summary>Types Text into a cell as a user does: the edit opens, takes the text and ends.</summary>
    Private Shared Sub Type_Cell(ByVal Grid As DataGridView, ByVal Col As String, ByVal Row As Integer, ByVal Text As String)
        Grid.CurrentCell = Grid.Item(Col, Row)
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = Text
        Grid.EndEdit()
    End Sub

    ''' <summary>Takes the distributor by its Id and Enter, then enters a line per (item, qty, free, rate, disc %).</summary>
    Private Sub Enter_Purchase(ByVal F As FrmPurchase, ByVal Inv_No As String, ParamArray Lines() As (Item As Integer, Qty As String, Free As String, Rate As String, Disc As String))
        F.TxtDistId.Text = "d" & Tag
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.TxtDistId, New Object() {New KeyEventArgs(Keys.Enter)})
        F.TxtInvNo.Text = Inv_No
        For Row As Integer = 0 To Lines.Length - 1
            Type_Cell(F.Bp_Item, "UD_Id", Row, "P" & Array.IndexOf(Items, Lines(Row).Item) & Tag)
            Type_Cell(F.Bp_Item, "Qty", Row, Lines(Row).Qty)
            Type_Cell(F.Bp_Item, "FreeQty", Row, Lines(Row).Free)
            Type_Cell(F.Bp_Item, "Rate", Row, Lines(Row).Rate)
            Type_Cell(F.Bp_Item, "Item_Discount_Perc_1", Row, Lines(Row).Disc)
        Next
    End Sub

    Private Shared Function Value(ByVal Sql As String) As String
        Return Con.GetValue(Sql) & ""
    End Function

    Private Shared Function Total(ByVal F As FrmPurchase, ByVal Row As Integer) As String
        Return F.Dgv_Total.Item(1, Row).Value & ""
    End Function
#End Region

#Region "Job"
    ''' <summary>
    ''' A purchase of three items (one with free quantity and a discount, a 2% cash discount
    ''' over all) is saved in one go: header, lines, a batch per line and the stock.
    ''' </summary>
    <Fact>
    Public Sub Purchase_Entry_Saves_Three_Lines_Into_Stock()
        Dim Print_Setting As Integer = Config_Var_Print_Purchase_Value
        Config_Var_Print_Purchase_Value = 0
        Try
            With_Purchase(
                Sub(F)
                    Enter_Purchase(F, "INV" & Tag, (Items(0), "10", "2", "25", "5"), (Items(1), "6", "", "30", ""), (Items(2), "20", "", "18", ""))
                    Assert.Equal("Dist " & Tag, F.LblDistName.Text)
                    Assert.Equal("PITEM 1" & Tag, UCase(F.Bp_Item.Item("Name", 1).Value))
                    Type_Cell(F.Dgv_Total, "InvTot_Perc", FlexInv_CashDiscPer, "2")

                    Dim Saved As List(Of String) = Press(F, 162)
                    Dim Purc_No As String = Value("Select Purc_No from Tran_Purc_Head where Purc_Inv_No = 'INV" & Tag & "'")
                    Dim Ref_No As String = Value("Select Purc_Ref_No from Tran_Purc_Head where Purc_No = " & Purc_No)
                    Assert.Equal({"Purchase saved. Please note the G.R.N No : " & Ref_No}, Saved)
                    Assert.Equal(Purc_No, Value("Select ref_number from Ref_Number where Ref_Type = 'Purchase Transaction'"))
                    Assert.Equal(Dist & "/790.00/12.50/2.0000/15.55/91.44/853.39", Value("Select concat(Purc_Dist_Code, '/', Purc_Basic_Amt, '/', Purc_Item_Disc_Amt, '/', Purc_Cash_Disc1_Perc, '/', Purc_Cash_Disc1_Amt, '/', Purc_Vat_Amt, '/', Purc_Net_Amt) from Tran_Purc_Head where Purc_No = " & Purc_No))
                    Assert.Equal("1:10.000+2.000=260.68 2:6.000+0.000=197.57 3:20.000+0.000=395.14", Value("Select string_agg(concat(Purc_Sno, ':', Purc_Recd_Qty, '+', Purc_Free_Qty, '=', Purc_Net_Amt), ' ' order by Purc_Sno) from Tran_Purc_Dtl where Purc_No = " & Purc_No))
                    ' The stock of each item rises by its quantity and free quantity.
                    Assert.Equal("17.000 11.000 25.000", Value("Select string_agg(Item_Stock::text, ' ' order by Item_Code) from Mast_Item where Item_Code in (" & String.Join(",", Items) & ")"))
                    Assert.Equal("", F.TxtDistCode.Text)
                    Assert.Equal(1, F.Bp_Item.RowCount)
                End Sub)
        Finally
            Config_Var_Print_Purchase_Value = Print_Setting
        End Try
    End Sub
#End Region

#Region "Rules"
    ''' <summary>
    ''' Lines and totals of the purchase formula: discount then tax on the rest, free quantity
    ''' lowering the cost per unit, the margin on the selling price with its sales tax, and a cash
    ''' discount % in the totals spread over every line, with the tax worked out again after it.
    ''' </summary>
    <Fact>
    Public Sub Totals_Follow_Discount_Free_Quantity_Tax_And_Cash_Discount()
        With_Purchase(
            Sub(F)
                Enter_Purchase(F, "T" & Tag, (Items(0), "10", "2", "25", "5"), (Items(1), "6", "", "30", ""))
                With F.Bp_Item
                    Assert.Equal("250.00/12.50/28.50/266.00/22.1667", String.Join("/", {"Amount", "Item_Discount_Amt_1", "Tax_Amt", "Net_Amt", "NetCost"}.Select(Function(C) .Item(C, 0).Value)))
                    ' Selling 40 + 5% sales tax = 42 against the cost 22.1667.
                    Assert.Equal("89.47", .Item("ROI", 0).Value)
                End With
                Assert.Equal("430.00/12.50/50.10/467.60", String.Join("/", {FlexInv_BasicAmt, FlexInv_ItemDiscAmt, FlexInv_TaxAmt, FlexInv_PayableAmt}.Select(Function(R) Total(F, R))))

                Type_Cell(F.Dgv_Total, "InvTot_Perc", FlexInv_CashDiscPer, "10")
                Assert.Equal("23.75", F.Bp_Item.Item("Cash_Discount_Amt_1", 0).Value)
                Assert.Equal("41.75/45.09/420.84", String.Join("/", {FlexInv_CashDiscAmt, FlexInv_TaxAmt, FlexInv_PayableAmt}.Select(Function(R) Total(F, R))))
            End Sub)
    End Sub

    ''' <summary>
    ''' The header and line inserts and the distributor's terms they keep: the first purchase
    ''' inserts them, a later one updates them, an older one leaves them; a line with free quantity
    ''' keeps the free scheme as free for received, one without leaves it.
    ''' </summary>
    <Fact>
    Public Sub Header_And_Line_Inserts_Keep_The_Distributors_Latest_Terms()
        Dim Tran As New Cls_Tran_Purchase
        Dim Save = Sub(Purc_No As Long, Cash_Disc As Double, Free As Double, Disc As Double)
                       With Tran
                           .Purc_Head_No = Purc_No : .Purc_Head_Dist_Code = Dist : .Purc_Head_Date = Now.Date : .Purc_Head_Inv_Dt = Now.Date
                           .Purc_Head_Inv_no = "H'" & Tag : .Purc_Head_Cash_Disc1_Perc = Cash_Disc : .Purc_Head_Net_Amt = 100 : .Purc_Head_Remarks = ""
                           Assert.Equal("", .Insert_Purchase_Header(Con))
                           .Purc_Dtl_No = Purc_No : .Purc_Dtl_Sno = 1 : .Purc_Dtl_Item_Code = Items(0) : .Purc_Dtl_Tran_Id = Purc_No
                           .Purc_Dtl_Recd_Qty = 10 : .Purc_Dtl_Free_Qty = Free : .Purc_Dtl_Item_Disc_Perc = Disc : .Purc_Dtl_Prev_Tran_Id = 77
                           Assert.Equal("", .Insert_Purchase_Detail(Con))
                       End With
                   End Sub
        Save(9610002, 2, 1, 5)
        Assert.Equal("H'" & Tag & "/100.00/1", Value("Select concat(Purc_Inv_No, '/', Purc_Net_Amt, '/', Purc_Status) from Tran_Purc_Head where Purc_No = 9610002"))
        Assert.Equal("77/10.000/1.000", Value("Select concat(Purc_Prev_BatchDtl_Code, '/', Purc_Recd_Qty, '/', Purc_Free_Qty) from Tran_Purc_Dtl where Purc_No = 9610002"))
        Assert.Equal("9610002/2.0000", Value("Select concat(DistItem_Last_Tran_No, '/', DistItem_Cash_Disc_Perc1) from Mast_Dist_Item_Head where DistItem_Dist_Code = " & Dist))
        Assert.Equal("1.000/10.000/5.0000", Value("Select concat(DistItem_Free_Qty, '/', DistItem_Free_For, '/', DistItem_Item_Disc_Perc) from Mast_Dist_Item_Dtl where DistItem_Dist_Code = " & Dist))

        Save(9610003, 4, 0, 6)
        Assert.Equal("9610003/4.0000", Value("Select concat(DistItem_Last_Tran_No, '/', DistItem_Cash_Disc_Perc1) from Mast_Dist_Item_Head where DistItem_Dist_Code = " & Dist))
        Assert.Equal("1.000/10.000/6.0000", Value("Select concat(DistItem_Free_Qty, '/', DistItem_Free_For, '/', DistItem_Item_Disc_Perc) from Mast_Dist_Item_Dtl where DistItem_Dist_Code = " & Dist))

        Save(9610001, 9, 0, 9)
        Assert.Equal("9610003/4.0000", Value("Select concat(DistItem_Last_Tran_No, '/', DistItem_Cash_Disc_Perc1) from Mast_Dist_Item_Head where DistItem_Dist_Code = " & Dist))
        Assert.Equal("1/6.0000", Value("Select concat(count(*), '/', max(DistItem_Item_Disc_Perc)) from Mast_Dist_Item_Dtl where DistItem_Dist_Code = " & Dist))
    End Sub

    ''' <summary>
    ''' Stock inward of a line: the item's stock rises by quantity and free quantity and takes the
    ''' selling price, the batch header keeps MRP and selling price under the next 'Batch Sum'
    ''' number, the batch detail carries it with the stock and a ledger row; the item takes the cost
    ''' of its newest batch only, so an older batch posted later leaves it.
    ''' </summary>
    <Fact>
    Public Sub Stock_Inward_Writes_Batch_Ledger_And_The_Items_Newest_Cost()
        Dim Batch As New Cls_Tran_Batch
        Dim Post = Function(Dtl_Code As Integer, Cost As Double) As String
                       With Batch
                           .Batch_Head_Code = 0 : .Batch_Head_Item_Code = Items(1) : .Batch_Head_Mrp = 60 : .Batch_Head_Selling = 55
                           .Batch_Head_Cur_Stock = 12 : .Batch_Head_StockPlusMinus = 1
                           Assert.Equal("", .Find_Batch_Summary_Code(Con))
                           .Batch_Dtl_Code = Dtl_Code : .Batch_Dtl_Batch_Code = .Batch_Head_Code : .Batch_Dtl_Item_Code = Items(1)
                           .Batch_Dtl_Recd_Qty = 10 : .Batch_Dtl_Free_Qty = 2 : .Batch_Dtl_Cur_Stock = 12 : .Batch_Dtl_Tran_Type = 16
                           .Batch_Dtl_Tran_Dt = Now.Date : .Batch_Dtl_Tran_No = 961001 : .Batch_Dtl_Pur_Cost = Cost : .Batch_Dtl_StockPlusMinus = 1
                           Assert.Equal("", .Insert_Batch_Detail(Con))
                           Return .Batch_Head_Code
                       End With
                   End Function
        Dim Counter As Long = Val(Value("Select ref_number from Ref_Number where Ref_Type = 'Batch Sum'"))
        Dim Head_Code As String = Post(961052, 20)
        Assert.Equal(CStr(Counter + 1), Head_Code)
        Assert.Equal(Head_Code, Value("Select ref_number from Ref_Number where Ref_Type = 'Batch Sum'"))
        Assert.Equal("60.00/55.00", Value("Select concat(Batch_Mrp, '/', Batch_Selling) from Mast_Item_Batch where Batch_Code = " & Head_Code))
        Assert.Equal(Head_Code & "/10.000/12.000", Value("Select concat(BatchDtl_Batch_Code, '/', BatchDtl_Recd_Qty, '/', BatchDtl_Cur_Stock) from Mast_Item_Batch_Dtl where BatchDtl_Code = 961052"))
        Assert.Equal("10.000/2.000", Value("Select concat(StkLed_Qty, '/', StkLed_Free_Qty) from Tran_Stock_Ledger where StkLed_BatchDtl_Code = 961052"))
        Assert.Equal("17.000/55.00/20.0000/961052", Value("Select concat(Item_Stock, '/', Item_Selling, '/', Item_Cost, '/', Item_BatchDtl_Code) from Mast_Item where Item_Code = " & Items(1)))

        Post(961051, 30)
        Assert.Equal("29.000/20.0000/961052", Value("Select concat(Item_Stock, '/', Item_Cost, '/', Item_BatchDtl_Code) from Mast_Item where Item_Code = " & Items(1)))
    End Sub

    ''' <summary>
    ''' Save is refused with the program's message for a purchase without a distributor and for a
    ''' line without quantity or without rate; nothing is written.
    ''' </summary>
    <Fact>
    Public Sub Save_Refuses_No_Distributor_And_A_Line_Without_Quantity_Or_Rate()
        With_Purchase(
            Sub(F)
                Assert.Equal({"Distributor cannot be empty"}, Press(F, 162))
                Enter_Purchase(F, "R" & Tag, (Items(0), "", "", "25", ""))
                Assert.Equal({"Quantity cannot be empty" & vbLf & "Item Name :Pitem 0" & Tag}, Press(F, 162))
                Type_Cell(F.Bp_Item, "Qty", 0, "3")
                Type_Cell(F.Bp_Item, "Rate", 0, "0")
                Assert.Equal({"Rate cannot be empty" & vbLf & "Item Name :Pitem 0" & Tag}, Press(F, 162))
                Assert.Equal("0", Value("Select count(*) from Tran_Purc_Head where Purc_Dist_Code = " & Dist))
                Assert.Equal("5.000", Value("Select Item_Stock from Mast_Item where Item_Code = " & Items(0)))
            End Sub)
    End Sub

    ''' <summary>
    ''' The text print of a saved purchase (Purchase_DosPrint_Job_01, shown without printing) has the
    ''' distributor, the invoice and a line per item with its quantity and free quantity.
    ''' </summary>
    <Fact>
    Public Sub Text_Print_Lists_The_Purchase()
        Dim Print_Setting As Integer = Config_Var_Print_Purchase_Value
        Config_Var_Print_Purchase_Value = 0
        Try
            With_Purchase(Sub(F)
                              Enter_Purchase(F, "PR" & Tag, (Items(0), "10", "2", "25", ""), (Items(2), "4", "", "18", ""))
                              Press(F, 162)
                          End Sub)
        Finally
            Config_Var_Print_Purchase_Value = Print_Setting
        End Try
        Get_Purchase_Print_Config()
        Dim Purc_No As String = Value("Select Purc_No from Tran_Purc_Head where Purc_Inv_No = 'PR" & Tag & "'")
        Dim Print As New Cls_Print With {.Print_RefNo = Purc_No, .Print_CompName = "DEMO", .DosMode_Print = True, .Print_Job_Id = 1, .Print_Preview = True}
        Print.Print_Purchase()
        Dim Text As String = IO.File.ReadAllText(MyappPath & "\PurcPrint.txt")
        Assert.Contains("Distributor Name Dist " & Tag, Text)
        Assert.Contains("Invoice Number : PR" & Tag, Text)
        Assert.Matches("Pitem 0" & Tag & " +10 +2 ", Text)
        Assert.Matches("Pitem 2" & Tag & " +4 +0 ", Text)
    End Sub
#End Region

End Class
