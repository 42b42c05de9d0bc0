Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Rows the print and session tests share, written as the POS writes them: two categories, three
''' items in two kitchens, tickets and settled bills with their payments. All codes are negative so
''' they never meet the program's own numbers.
''' </summary>
Friend Module Sale_Fixture
    ''' <summary>
    ''' The two major categories; Add in the tests picks Cat_Food for Paneer and Cat_Drinks for
    ''' every other item, so an item moved to another category here must be matched there.
    ''' </summary>
    Friend Const Cat_Drinks As Integer = -9701
    Friend Const Cat_Food As Integer = -9702
    ''' <summary>
    ''' Item codes, found on the sales screen as product buttons named by the code as text; Tea
    ''' sells at 20, Soda at 40 and Paneer at 180, the rates the expected totals in the tests are
    ''' built from.
    ''' </summary>
    Friend Const Tea As Integer = -970001
    Friend Const Soda As Integer = -970002
    Friend Const Paneer As Integer = -970003
    ''' <summary>
    ''' Kitchens: Bar names the printer PDF and Main_Kitchen names none, so a KOT for several
    ''' kitchens goes to two different printers.
    ''' </summary>
    Friend Const Bar As Integer = -971
    Friend Const Main_Kitchen As Integer = -972
    ''' <summary>
    ''' Table and Stew share one value but live in different master tables, Mast_Table and
    ''' Mast_Steward, so they never clash.
    ''' </summary>
    Friend Const Table As Integer = -9731
    Friend Const Stew As Integer = -9731

    ''' <summary>
    ''' The connection, the logged-in admin, the print layouts of the .ini files beside the program
    ''' (as FrmMain.OnLoad reads them) and the master rows.
    ''' </summary>
    Friend Sub Connect()
        ' Every database step below goes through Con, so the connection must be open before
        ' anything else runs.
        TestDb.Connect()
        ' The login globals are set as a login would leave them; Login_Date uses the dd/MM/yyyy
        ' form, unlike the MM/dd/yyyy dates written into the SQL below.
        Login_Id = "ADMIN" : Login_Role = 1 : Login_Date = Format(Now.Date, "dd/MM/yyyy")
        ' A till name already set elsewhere is kept; only an empty one becomes TEST.
        If Till_Name = "" Then Till_Name = "TEST"
        ' Connect always sets MyappPath back to the test assembly's folder, which undoes the
        ' temporary folder the KOT layout test points it to.
        MyappPath = IO.Path.GetDirectoryName(GetType(ModConnect).Assembly.Location)
        ' The program names its files MyappPath & "\file"; without MONO_IOMAP that is a file of that
        ' very name, so the .ini files are put there too.
        For Each Ini As String In {"BillPrint.Ini", "KotPrint.Ini", "SessionPrint.Ini"}
            ' Copied only when missing, so an .ini file already there under the backslash name is
            ' never overwritten.
            If Not IO.File.Exists(MyappPath & "\" & Ini) Then IO.File.Copy(IO.Path.Combine(MyappPath, Ini), MyappPath & "\" & Ini)
        Next
        ' The three layouts are read only after the files exist under the names the program opens.
        Get_Sales_Print_Config()
        Get_KOT_Print_Config()
        Get_Session_Print_Config()
        ' Prints stay text files beside the program (no batch file runs) instead of going to the printer.
        Sales_Print_Ini.RawPrint = False : KOT_Print_Ini.RawPrint = False : Session_Print_Ini.RawPrint = False

        ' Each master row is deleted before it is inserted, so a rerun, or a run after a failed
        ' test, starts from the same rows; Item_Stock goes back to 100 on every Connect.
        For Each Sql As String In {
            "Delete from Mast_Category_Major where Maj_Code in (" & Cat_Drinks & ", " & Cat_Food & ")",
            "Delete from Mast_Item where Item_Code in (" & Tea & ", " & Soda & ", " & Paneer & ")",
            "Delete from Mast_Kitchen where Kn_Code in (" & Bar & ", " & Main_Kitchen & ")",
            "Delete from Mast_Table where Table_No = " & Table,
            "Delete from Mast_Steward where Stew_Code = " & Stew,
            "Insert into Mast_Table (Table_No, Table_Id, Table_PriceLevel, Table_ServiceTax, Table_OrderBy, Table_Status) values (" & Table & ", 'PT-T1', 0, 0, -20, 1)",
            "Insert into Mast_Steward (Stew_Code, Stew_Id, Stew_Name, Stew_Order, Stew_Status) values (" & Stew & ", 'PTS', 'PT Stew', -20, 1)",
            "Insert into Mast_Category_Major (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status) values (" & Cat_Drinks & ", 'PTD', 'PT Drinks', 1, 1), (" & Cat_Food & ", 'PTF', 'PT Food', 2, 1)",
            "Insert into Mast_Kitchen (Kn_Code, Kn_Id, Kn_Name, Kn_Printer_Name, Kn_Status) values (" & Bar & ", 'PTB', 'PT Bar', 'PDF', 1), (" & Main_Kitchen & ", 'PTK', 'PT Kitchen', '', 1)",
            "Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_Cat_Major, Item_Selling, Item_Stock, Item_Sal_TaxCode, Item_Tax_IE, Item_Decimal, Item_Status, Item_Type, Item_Kitchen) values" &
            " (" & Tea & ", 'PT1', 'PT Tea', 'PT Tea', " & Cat_Drinks & ", 20, 100, 2, 0, 0, 1, 1, " & Bar & ")," &
            " (" & Soda & ", 'PT2', 'PT Soda', 'PT Soda', " & Cat_Drinks & ", 40, 100, 2, 0, 0, 1, 1, " & Bar & ")," &
            " (" & Paneer & ", 'PT3', 'PT Paneer', 'PT Paneer', " & Cat_Food & ", 180, 100, 2, 0, 0, 1, 1, " & Main_Kitchen & ")"}
            ' The statements run in array order, so the deletes always come before the inserts.
            Con.Execute(Sql)
        Next
    End Sub

    ''' <summary>An open ticket of one order with one line each (Item, Qty) at the item's price.</summary>
    Friend Sub Ticket(ByVal No As Integer, ParamArray Lines() As (Item As Integer, Qty As Decimal))
        ' Any earlier ticket, bill, notes or payments under this number are cleared first, so a
        ' rerun never finds duplicate rows.
        Delete_Bill(No)
        Dim Net As Decimal = 0
        For I As Integer = 0 To Lines.Length - 1
            ' The rate comes from Mast_Item, so Connect must have inserted the items before a
            ' ticket is built.
            Dim Rate As Decimal = Con.GetValue("Select Item_Selling from Mast_Item where Item_Code = " & Lines(I).Item)
            ' Net sums rate times quantity, e.g. Tea x2 and Paneer x1 give 2 x 20 + 180 = 220,
            ' written as both net and basic amount of the head.
            Net += Rate * Lines(I).Qty
            ' Every line goes in as order 1 with serial numbers 1, 2, 3… in argument order, with
            ' no discount, tax or void.
            Con.Execute("Insert into Tran_Ticket_Dtl (Bill_No, Bill_Ord_No, Bill_Sno, Bill_Item_Code, Bill_Qty, Bill_Void_Qty, Bill_Selling, Bill_MRP, Bill_Basic_Amt, Bill_Item_Disc_Perc, Bill_Item_Disc_Amt, Bill_Vat_Perc, Bill_Vat_Amt, Bill_Cash_Disc1_Amt, Bill_SrvTax_Amt, Bill_SrvChrg_Amt, Bill_Net_Amt, Bill_Ord_Time, Bill_is_Compliment, Bill_is_Void, Bill_SGst_Amt, Bill_CGst_Amt)" &
                        " values (" & No & ", 1, " & I + 1 & ", " & Lines(I).Item & ", " & Lines(I).Qty & ", 0, " & Rate & ", " & Rate & ", " & Rate * Lines(I).Qty & ", 0, 0, 0, 0, 0, 0, 0, " & Rate * Lines(I).Qty & ", getdate(), 0, 0, 0, 0)")
        Next
        ' The head is written after its lines so Net is complete; Bill_Ref_No is the negated
        ' number and Bill_Total_Qty the sum of the quantities.
        Con.Execute("Insert into Tran_Ticket_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Order_Type, Bill_Table_No, Bill_Steward_Code, Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Vat_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_SrvTax_Perc, Bill_SrvTax_Amt, Bill_SrvChrg_Perc, Bill_SrvChrg_Amt, Bill_Round_Off_Amt, Bill_Total_Qty, Bill_is_Compliment, Bill_is_Printed, Bill_Time, Bill_Status, User_Id, Ctr_Code)" &
                    " values (" & No & ", " & -No & ", '" & Format(Now.Date, "MM/dd/yyyy") & "', 1, 0, 0, 0, " & Net & ", " & Net & ", 0, 0, 0, 0, 0, 0, 0, 0, 0, " & Lines.Sum(Function(L) L.Qty) & ", 0, 0, getdate(), 1, 'ADMIN', 'TEST')")
    End Sub

    ''' <summary>
    ''' A settled bill of session Sess_Code dated On_Date: each line (Item, Qty, Rate), Disc_Perc off
    ''' every line, and its payments (TenderType, TenderCode, Amount kept, Amount handed over).
    ''' </summary>
    Friend Sub Bill(ByVal No As Integer, ByVal On_Date As Date, ByVal Sess_Code As Integer, ByVal Disc_Perc As Decimal,
                    ByVal Lines() As (Item As Integer, Qty As Decimal, Rate As Decimal), ByVal Tenders() As (Type As Integer, Code As Integer, Amount As Decimal, Tender As Decimal))
        ' The number is cleared in ticket, sales and payment tables before the bill is written.
        Delete_Bill(No)
        Dim Basic, Disc As Decimal
        For I As Integer = 0 To Lines.Length - 1
            ' Each line's discount is rounded to 2 places before it is added up, e.g. at 10 % Tea
            ' 2 x 20 gives 40 less 4.00 and Paneer 180 less 18.00, so Basic 220, Disc 22 and a
            ' head net of 198.
            Dim Line_Basic As Decimal = Lines(I).Qty * Lines(I).Rate
            Dim Line_Disc As Decimal = Math.Round(Line_Basic * Disc_Perc / 100, 2)
            Basic += Line_Basic : Disc += Line_Disc
            ' The line discount goes into Bill_Cash_Disc1_Amt and the line's net amount is basic
            ' less that discount.
            Con.Execute("Insert into Tran_Sales_Dtl (Bill_No, Bill_Ord_No, Bill_Sno, Bill_Item_Code, Bill_Qty, Bill_Void_Qty, Bill_Selling, Bill_MRP, Bill_Basic_Amt, Bill_Item_Disc_Perc, Bill_Item_Disc_Amt, Bill_Vat_Perc, Bill_Vat_Amt, Bill_Cash_Disc1_Amt, Bill_SrvTax_Amt, Bill_SrvChrg_Amt, Bill_Net_Amt, Bill_Ord_Time, Bill_is_Compliment, Bill_SGst_Amt, Bill_CGst_Amt)" &
                        " values (" & No & ", 1, " & I + 1 & ", " & Lines(I).Item & ", " & Lines(I).Qty & ", 0, " & Lines(I).Rate & ", " & Lines(I).Rate & ", " & Line_Basic & ", 0, 0, 0, 0, " & Line_Disc & ", 0, 0, " & Line_Basic - Line_Disc & ", getdate(), 0, 0, 0)")
        Next
        ' The head carries Disc_Perc as the cash discount percent and the summed Disc as its
        ' amount; Bill_Date is written in MM/dd/yyyy.
        Con.Execute("Insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Order_Type, Bill_Table_No, Bill_Steward_Code, Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Vat_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_SrvTax_Perc, Bill_SrvTax_Amt, Bill_SrvChrg_Perc, Bill_SrvChrg_Amt, Bill_Round_Off_Amt, Bill_Total_Qty, Bill_is_Compliment, Bill_is_Printed, Bill_Time, Bill_Status, User_Id, Ctr_Code)" &
                    " values (" & No & ", " & -No & ", '" & Format(On_Date, "MM/dd/yyyy") & "', 1, 0, 0, 0, " & Basic - Disc & ", " & Basic & ", 0, 0, " & Disc_Perc & ", " & Disc & ", 0, 0, 0, 0, 0, " & Lines.Sum(Function(L) L.Qty) & ", 0, 0, getdate(), 1, 'ADMIN', 'TEST')")
        ' One payment row per tender, all under transaction type 15 and numbered by the bill,
        ' which is what Delete_Bill and Payments filter on.
        For Each Paym In Tenders
            ' Balance is the change, tender less amount, e.g. 200 handed for 198 kept gives 2; a
            ' tender of 0 (nothing handed over) gives a balance of 0, not a negative one.
            Con.Execute("Insert into Tran_Paym_Dtl (Bill_Paym_No, Bill_Paym_Sess_Code, Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_TenderType, Bill_Paym_TenderCode, Bill_Paym_Amount, Bill_Paym_Tender, Bill_Paym_Balance, Bill_Paym_Ledger, Bill_Paym_SrvPerc, Bill_Paym_SrvAmt, Bill_Paym_Ref_Name, Bill_Paym_Ref_Date, Bill_Paym_Ref_Number, User_Id, Ctr_Code, Ts)" &
                        " values (" & No & ", " & Sess_Code & ", 15, " & No & ", " & Paym.Type & ", " & Paym.Code & ", " & Paym.Amount & ", " & Paym.Tender & ", " & If(Paym.Tender = 0, 0, Paym.Tender - Paym.Amount) & ", 0, 0, 0, '', '', '', 'ADMIN', 'TEST', getdate())")
        Next
    End Sub

    ''' <summary>
    ''' Clears a number in every ticket and sales table, with their note tables, so one call cleans
    ''' a number used either as open ticket or as settled bill.
    ''' </summary>
    Friend Sub Delete_Bill(ByVal No As Integer)
        ' Each table is keyed by Bill_No; a table holding no row for the number is left as it is.
        For Each Table As String In {"Tran_Ticket_Head", "Tran_Ticket_Dtl", "Tran_Ticket_Head_Note", "Tran_Ticket_Dtl_Note", "Tran_Sales_Head", "Tran_Sales_Dtl", "Tran_Sales_Head_Note", "Tran_Sales_Dtl_Note"}
            Con.Execute("Delete from " & Table & " where Bill_No = " & No)
        Next
        ' Payment rows are found by transaction type 15 and number, not by Bill_No.
        Con.Execute("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = " & No)
    End Sub

    ''' <summary>Removes every settled bill dated On_Date, so a day's report holds only the test's bills.</summary>
    Friend Sub Clear_Day(ByVal On_Date As Date)
        ' Bills is a subquery string, not a list, so it is evaluated anew inside each delete
        ' below.
        Dim Bills As String = "select Bill_No from Tran_Sales_Head where Bill_Date = '" & Format(On_Date, "MM/dd/yyyy") & "'"
        ' Payments and lines go before the heads: once the heads are gone the subquery finds no
        ' bill numbers and their payment and line rows would be left behind.
        Con.Execute("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No in (" & Bills & ")")
        Con.Execute("Delete from Tran_Sales_Dtl where Bill_No in (" & Bills & ")")
        Con.Execute("Delete from Tran_Sales_Head where Bill_Date = '" & Format(On_Date, "MM/dd/yyyy") & "'")
    End Sub

    ''' <summary>
    ''' Runs Act with the open tickets of others set aside (the day end waits for every ticket) and
    ''' puts them back afterwards.
    ''' </summary>
    Friend Sub Without_Other_Tickets(ByVal Act As Action)
        ' A copy left by an earlier run that stopped before its Finally is dropped first, so
        ' Select into does not fail on an existing table.
        Con.Execute("Drop table if exists Tmp_Print_Test_Tickets")
        ' The whole Tran_Ticket_Head is copied, heads only; the ticket lines stay where they are.
        Con.Execute("Select * into Tmp_Print_Test_Tickets from Tran_Ticket_Head")
        Con.Execute("Delete from Tran_Ticket_Head")
        Try
            Act()
        Finally
            ' In Finally, so the tickets come back even when Act throws; any heads Act added stay
            ' alongside the restored ones.
            Con.Execute("Insert into Tran_Ticket_Head select * from Tmp_Print_Test_Tickets")
            Con.Execute("Drop table Tmp_Print_Test_Tickets")
        End Try
    End Sub

    ''' <summary>
    ''' Runs Act while a timer closes each message box and print preview it opens; returns the
    ''' message texts, and "Preview <printer>" for each preview.
    ''' </summary>
    Friend Function Answer_Messages(ByVal Act As Action) As List(Of String)
        ' Seen is filled by the timer handler on the UI thread while Act runs, and returned once
        ' Act has finished.
        Dim Seen As New List(Of String)
        ' A Windows Forms timer ticks only while messages are pumped, so a 50 ms tick reaches a
        ' dialog through the dialog's own modal loop or through DoEvents inside Act.
        Using Tmr As New Timer With {.Interval = 50}
            AddHandler Tmr.Tick, Sub()
                                     ' The open forms are copied with ToList first, since closing
                                     ' a form inside the loop changes Application.OpenForms.
                                     For Each Frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         ' The program's own message box is found by form name and
                                         ' its text read from the Lbl_Message label inside it.
                                         If Frm.Name = "Bp_Message_Box" Then
                                             Seen.Add(Frm.Controls.Find("Lbl_Message", True)(0).Text)
                                             Frm.Close()
                                         ElseIf TypeOf Frm Is PrintPreviewDialog AndAlso Frm.Visible Then
                                             Seen.Add("Preview " & CType(Frm, PrintPreviewDialog).Document.PrinterSettings.PrinterName)
                                             Frm.Close()
                                         ElseIf Frm.GetType().Name = "MessageBoxForm" Then
                                             Seen.Add(CStr(Frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Frm)))
                                             Frm.Close()
                                         End If
                                     Next
                                 End Sub
            ' Started just before Act, so only dialogs Act opens are answered; Using stops and
            ' disposes the timer when Act returns or throws.
            Tmr.Start()
            Act()
        End Using
        Return Seen
    End Function

    ''' <summary>The text file a DOS-mode print or preview leaves beside the program.</summary>
    Friend Function Printed_Text(ByVal File_Name As String) As String
        ' Reads the file with the backslash in its name, the same name the program writes under
        ' MyappPath.
        Return IO.File.ReadAllText(MyappPath & "\" & File_Name)
    End Function
End Module

''' <summary>
''' Point of sale printing and settling: the KOT, the bill in Windows and DOS
''' mode, the payment rows and bill series of a settled bill, its stock, reprint and edit.
''' </summary>
Public Class PrintTests

#Region "KOT"
    ''' <summary>Cls_Print set up as Frm_Sales.PrintBill sets it for a KOT.</summary>
    Private Shared Function Kot_Print(ByVal No As Integer, ByVal Dos_Mode As Boolean, ByVal Multiple_Kitchen As Boolean) As Cls_Print
        ' Print_Preview is on, so Windows mode opens a preview that Answer_Messages closes and DOS
        ' mode leaves its text as KotPrint.txt, as the tests below read it.
        Return New Cls_Print With {.Print_CompName = InstComp_Name, .Print_Job_Id = KOT_Print_Ini.Profile_Id, .Print_RefNo = No, .Print_SplitNo = 0,
                                   .Print_Duplicate = False, .Print_Preview = True, .DosMode_Print = Dos_Mode, .Print_Regional_Langauge = "",
                                   .Print_Multiple_Kitchen = Multiple_Kitchen}
    End Function

    <Fact>
    Public Sub Kot_Of_A_Saved_Ticket_Lists_Its_Items_And_Quantities()
        ' Connect first: it resets the rows, layouts and MyappPath that the ticket and the print
        ' below depend on.
        Sale_Fixture.Connect()
        Sale_Fixture.Ticket(-9721, (Sale_Fixture.Tea, 2D), (Sale_Fixture.Paneer, 1D))
        Try
            ' An empty list means the DOS-mode KOT opened no message and no preview.
            Assert.Empty(Sale_Fixture.Answer_Messages(Sub() Kot_Print(-9721, True, False).Print_Kot()))
            Dim Text As String = Sale_Fixture.Printed_Text("KotPrint.txt")
            Assert.Contains("KOT", Text)
            Assert.Matches("PT Tea +2", Text)
            Assert.Matches("PT Paneer +1", Text)
            ' Tea sells at 20, so "20.00" missing shows the KOT carries quantities but no prices.
            Assert.DoesNotContain("20.00", Text)
        Finally
            Sale_Fixture.Delete_Bill(-9721)
        End Try
    End Sub

    <Fact>
    Public Sub Kot_With_Multiple_Kitchens_Prints_Once_Per_Kitchen_On_Its_Printer()
        Sale_Fixture.Connect()
        Sale_Fixture.Ticket(-9722, (Sale_Fixture.Tea, 1D), (Sale_Fixture.Soda, 1D), (Sale_Fixture.Paneer, 1D))
        Try
            ' Windows mode with several kitchens, so each kitchen's lines go to its own preview.
            Dim Seen As List(Of String) = Sale_Fixture.Answer_Messages(Sub() Kot_Print(-9722, False, True).Print_Kot())
            ' The bar names its printer; the kitchen has none and takes the default queue.
            Assert.Equal({"Preview PDF", "Preview " & New Drawing.Printing.PrinterSettings().PrinterName}, Seen)
        Finally
            Sale_Fixture.Delete_Bill(-9722)
        End Try
    End Sub

    <Fact>
    Public Sub Kot_Layout_Is_Read_From_Its_Own_File_And_A_Failed_Read_Leaves_The_Next_One_Readable()
        Sale_Fixture.Connect()
        ' The layouts are read from a temporary folder so the files beside the program stay as
        ' they are; the next Connect points MyappPath back.
        MyappPath = IO.Path.Combine(IO.Path.GetTempPath(), "ElviLin.PrintTests")
        IO.Directory.CreateDirectory(MyappPath)
        ' A valid profile number reads with no message and becomes Profile_Id.
        IO.File.WriteAllText(MyappPath & "\KotPrint.Ini", "ProfileID=2" & vbNewLine)
        IO.File.WriteAllText(MyappPath & "\SessionPrint.Ini", "RawPrint=1" & vbNewLine)
        Assert.Empty(Sale_Fixture.Answer_Messages(Sub() Get_KOT_Print_Config()))
        Assert.Equal(2, KOT_Print_Ini.Profile_Id)
        ' A non-numeric profile makes the read show exactly one message.
        IO.File.WriteAllText(MyappPath & "\KotPrint.Ini", "ProfileID=A" & vbNewLine)
        Assert.Single(Sale_Fixture.Answer_Messages(Sub() Get_KOT_Print_Config()))
        ' The session layout still reads RawPrint=1 without a message after the failed KOT read.
        Assert.Empty(Sale_Fixture.Answer_Messages(Sub() Get_Session_Print_Config()))
        Assert.True(Session_Print_Ini.RawPrint)
    End Sub
#End Region

#Region "Sales screen"
    ''' <summary>
    ''' The three overrides have empty bodies, so showing the window runs none of FrmMain's own
    ''' load, activation or shown steps; With_Pos calls the setup it needs by reflection instead.
    ''' </summary>
    Private Class Main_Window
        Inherits FrmMain
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
        End Sub
    End Class

    ''' <summary>
    ''' Each test gets its own instance, so Messages holds only what the current test's With_Pos
    ''' saw; the asserts after With_Pos read it.
    ''' </summary>
    Private Messages As New List(Of String)

    ''' <summary>
    ''' Loads the cached tables as FrmMain.OnLoad and the login do, with an open session and nothing
    ''' left on the test table, opens the POS (menu 3001) and hands the main window to Use. Messages
    ''' and previews shown meanwhile are noted in Messages and closed.
    ''' </summary>
    Private Sub With_Pos(ByVal Use As Action(Of FrmMain))
        ' The fixture rows come first, since the session, table and items below depend on them.
        Sale_Fixture.Connect()
        ' A session is created for today only when none is open, so saved bills always have a
        ' session code to carry.
        If Check_Session_Exist().Count = 0 Then Create_Session(Now.Date, Till_Name, Login_Id)
        ' Every open ticket and settled bill of the test table is removed, so Bills(…).Single() in
        ' a test sees only what that test made.
        For Each No As Object In Bills("Tran_Ticket_Head").Concat(Bills("Tran_Sales_Head"))
            Sale_Fixture.Delete_Bill(No)
        Next
        ' Old print files are removed so a test can tell a print happened from the file existing.
        For Each File_Name As String In {"BillPrint.txt", "KotPrint.txt"}
            If IO.File.Exists(MyappPath & "\" & File_Name) Then IO.File.Delete(MyappPath & "\" & File_Name)
        Next
        Get_Config_Variable_Details()
        Get_General_Cfg_Value()
        ' The whole screen session runs inside Answer_Messages, so every dialog shown while the
        ' test clicks is recorded and closed.
        Messages = Sale_Fixture.Answer_Messages(
            Sub()
                Using Main As New Main_Window
                    For Each Name As String In {"CreateItemTable", "CreateDenomTable", "CreateTenderTable", "CreateTableTable", "CreateStewardTable",
                                                "CreateKitchenNotesTable", "CreateTranRefMasterTable", "CreateUserTable", "Set_Role_Rights", "Set_Menu_Rights"}
                        ' The setup methods are looked up by name on FrmMain and invoked in this
                        ' order on the window, whether public or not.
                        GetType(FrmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(Main, Nothing)
                    Next
                    ' Show comes after the cached tables are loaded and before Mnu_Check_In, which
                    ' the summary says opens the POS.
                    Main.Show()
                    Main.Mnu_Check_In()
                    Use(Main)
                    ' MDI children are disposed before the Using disposes the main window.
                    For Each Frm As Form In Main.MdiChildren
                        Frm.Dispose()
                    Next
                End Using
            End Sub)
    End Sub

    ''' <summary>The tickets or bills (Head) of the test table, oldest first.</summary>
    Private Shared Function Bills(ByVal Head As String) As List(Of Object)
        ' The named DataTable is removed first, since filling an existing DataTable adds to its
        ' rows instead of replacing them.
        Con.Remove_DataTable("Print_Test_Bills", False)
        ' Only order type 1 on the test table, ordered by Bill_No; Bill_Order_Type = 1 is the
        ' value the fixture writes too.
        Con.Fill_DataSet("Select Bill_No from " & Head & " where Bill_Order_Type = 1 and Bill_Table_No = " & Sale_Fixture.Table & " Order by Bill_No", "Print_Test_Bills", False)
        ' Returns the raw Bill_No values, which the tests pass back into SQL and compare as they
        ' are.
        Return Con.Con_DataSet.Tables("Print_Test_Bills").Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToList()
    End Function

    Private Shared Function Field(ByVal Obj As Object, ByVal Name As String) As Object
        ' GetField with NonPublic and Instance does not return private fields declared on base
        ' classes, so the loop climbs the base types until one declares Name.
        Dim T As Type = Obj.GetType()
        While T IsNot Nothing
            Dim F As FieldInfo = T.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance)
            If F IsNot Nothing Then Return F.GetValue(Obj)
            T = T.BaseType
        End While
        ' Reached only when no type up to Object declares the field.
        Throw New MissingFieldException(Name)
    End Function

    Private Shared Sub Invoke(ByVal Ctl As Control, ByVal Name As String, ByVal e As EventArgs)
        ' The protected On… method of Control is called by reflection, raising the event as if the
        ' user had acted; Name must be a method Control declares taking one argument.
        GetType(Control).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, New Object() {e})
    End Sub

    ''' <summary>A mouse click (press, release, click) on a button's caption, after Wait ms pressed.</summary>
    Private Shared Sub Click(ByVal Ctl As Control, Optional ByVal Wait As Integer = 0)
        ' Left button, one click, at point (1, 1).
        Dim M As New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)
        ' When the button has a child named Lbl_Item the events go to that child, the part of the
        ' button that covers its caption.
        If Ctl.Controls.ContainsKey("Lbl_Item") Then Ctl = Ctl.Controls("Lbl_Item")
        Invoke(Ctl, "OnMouseDown", M)
        Invoke(Ctl, "OnMouseUp", M)
        ' Between release and click the loop pumps messages for Wait ms, so timers the press
        ' started can run; with Wait 0 it pumps once.
        Dim Till As Date = Now.AddMilliseconds(Wait)
        Do
            Application.DoEvents()
        Loop While Now < Till
        ' The click is raised last, then messages are pumped once more so work the click queued
        ' runs before the caller goes on.
        Invoke(Ctl, "OnClick", EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ''' <summary>The button Name of a button panel, turning its pages until it shows.</summary>
    Private Shared Function Button(ByVal Panel As Cls_BtnPanel, ByVal Name As String) As Cls_Button
        ' The list starts with Nothing so the page already shown is searched before any page
        ' button is clicked.
        Dim Pages As New List(Of Control) From {Nothing}
        Pages.AddRange(Panel.Controls("Flp_Page").Controls.Cast(Of Control))
        For Each Page As Control In Pages
            ' Each page button is clicked in turn and the item panel searched again after each
            ' one.
            If Page IsNot Nothing Then Click(Page)
            Dim Btn As Control = Panel.Controls("Flp_Item").Controls(Name)
            If Btn IsNot Nothing Then Return Btn
        Next
        ' Nothing when no page shows the button; Action relies on this to report an action that is
        ' not offered.
        Return Nothing
    End Function

    Private Shared Function Sales(ByVal Main As FrmMain) As Frm_Sales
        ' Reads the main window's private sales form; the Object is converted to Frm_Sales on
        ' return.
        Return Field(Main, "MyFrmSales")
    End Function

    Private Shared Function Tender(ByVal Main As FrmMain) As Cls_Tender
        ' The tender panel lives on the sales form, so the form is read first.
        Return Field(Sales(Main), "Panel_Tender")
    End Function

    ''' <summary>The steward, then the test table, on the dine-in board (a table button polls its status first).</summary>
    Private Shared Sub Open_Table(ByVal Main As FrmMain)
        ' The dine-in board is read from the main window's private MyFrmTable.
        Dim Board As Frm_Table = Field(Main, "MyFrmTable")
        Click(Button(Field(Board, "Pan_Steward"), CStr(Sale_Fixture.Stew)))
        ' The table button is held 600 ms between release and click so its status poll can finish.
        Click(Button(Field(Board, "Pan_Table"), CStr(Sale_Fixture.Table)), 600)
    End Sub

    ''' <summary>Qty of Item by its category and product buttons (a number typed first is the quantity).</summary>
    Private Shared Sub Add(ByVal Main As FrmMain, ByVal Item As Integer, Optional ByVal Qty As Integer = 1)
        ' Category buttons are named by category code; Paneer alone is food, every other item is a
        ' drink.
        Click(Button(Field(Sales(Main), "Panel_Cat"), CStr(If(Item = Sale_Fixture.Paneer, Sale_Fixture.Cat_Food, Sale_Fixture.Cat_Drinks))))
        ' A quantity other than 1 is typed into the tender box before the product is clicked, e.g.
        ' Add(Main, Tea, 2) types "2" and then clicks Tea.
        If Qty <> 1 Then Search(Main, CStr(Qty))
        Click(Button(Field(Sales(Main), "Panel_Prod"), CStr(Item)))
    End Sub

    ''' <summary>The sales screen's action button Code (Cls_Action); False when it is not offered.</summary>
    Private Shared Function Action(ByVal Main As FrmMain, ByVal Code As Integer) As Boolean
        ' Action buttons are named by their code as text and may sit on any page of
        ' Panel_Function.
        Dim Btn As Cls_Button = Button(Field(Sales(Main), "Panel_Function"), CStr(Code))
        If Btn Is Nothing Then Return False
        Click(Btn)
        Return True
    End Function

    ''' <summary>Types Text into the tender panel's box, then Key (none, or F6, F8, F9, F10).</summary>
    Private Shared Sub Search(ByVal Main As FrmMain, ByVal Text As String, Optional ByVal Key As Keys = Keys.None)
        ' Every keystroke in the tests goes to this one box on the tender panel; the tests use it
        ' with F6, F8 and F10.
        Dim Txt As Bp_TextBox = Tender(Main).Get_TextBox
        Txt.Text = Text
        ' Keys.None sends no key, so the text is only left in the box for the next step to read.
        If Key <> Keys.None Then Invoke(Txt, "OnKeyDown", New KeyEventArgs(Key))
        Application.DoEvents()
    End Sub

    ''' <summary>On the full tender panel: types Text, then presses the button Name (Btn_Close, Btn_Exact, Btn_Dis_Perc, Btn_Split or a tender's Tid_Pk).</summary>
    Private Shared Sub Tender_Key(ByVal Main As FrmMain, ByVal Text As String, ByVal Name As String)
        If Text <> "" Then Search(Main, Text)
        ' Names starting with Btn_ are the fixed buttons in Pan_Bottom; any other name is a tender
        ' button looked up, page by page, in Pan_TenderType.
        If Name.StartsWith("Btn_") Then
            Click(Tender(Main).Controls("Pan_Bottom").Controls(Name))
        Else
            Click(Button(Tender(Main).Controls("Pan_TenderType"), Name))
        End If
    End Sub

    ''' <summary>The text the last bill or KOT print left, removed so the next print starts afresh.</summary>
    Private Shared Function Take_Print(ByVal File_Name As String) As String
        ' Throws when the print left no file, so a missing print fails the test here.
        Dim Text As String = Sale_Fixture.Printed_Text(File_Name)
        ' Deleting the file lets a later File.Exists check tell whether another print happened.
        IO.File.Delete(MyappPath & "\" & File_Name)
        Return Text
    End Function

    ''' <summary>
    ''' Returns the raw scalar; callers convert it with CInt, CLng or CDec.
    ''' </summary>
    Private Shared Function Value(ByVal Sql As String) As Object
        Return Con.GetValue(Sql)
    End Function

    Private Shared Function Stock(ByVal Item As Integer) As Decimal
        ' Stock as it stands now; tests read it before and after an action and compare the
        ' difference.
        Return Value("Select Item_Stock from Mast_Item where Item_Code = " & Item)
    End Function

    ''' <summary>Payments of a bill as "type:amount/tendered/balance" in tender-type order.</summary>
    Private Shared Function Payments(ByVal Bill_No As Object) As String
        ' As in Bills, the named table is removed first so earlier rows are not kept.
        Con.Remove_DataTable("Print_Test_Paym", False)
        Con.Fill_DataSet("Select Bill_Paym_TenderType, Bill_Paym_Amount, Bill_Paym_Tender, Bill_Paym_Balance from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = " & Bill_No & " Order by Bill_Paym_TenderType", "Print_Test_Paym", False)
        ' e.g. a cash payment of 42 with 100 handed over reads "1:42.00/100.00/58.00"; several
        ' rows are joined by spaces in tender-type order.
        Return String.Join(" ", Con.Con_DataSet.Tables("Print_Test_Paym").Rows.Cast(Of DataRow).Select(Function(R) R(0) & ":" & Format(R(1), "0.00") & "/" & Format(R(2), "0.00") & "/" & Format(R(3), "0.00")))
    End Function
#End Region

#Region "Ticket, pre-bill and tender"
    <Fact>
    Public Sub Saving_A_Ticket_Prints_The_Kot_Of_Its_New_Order()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Tea, 2)
                     Add(Main, Sale_Fixture.Soda)
                     ' F6 with an empty box saves the ticket; the KOT is then left in
                     ' KotPrint.txt.
                     Search(Main, "", Keys.F6)
                     Dim Text As String = Take_Print("KotPrint.txt")
                     Assert.Contains("Table : PT-T1", Text)
                     Assert.Matches("PT Tea +2", Text)
                     Assert.Matches("PT Soda +1", Text)
                     ' The next save sends the kitchen only the line it added.
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Paneer)
                     Search(Main, "", Keys.F6)
                     ' Take_Print removed the first KOT, so this text is the second save's alone.
                     Text = Take_Print("KotPrint.txt")
                     Assert.Matches("PT Paneer +1", Text)
                     Assert.DoesNotContain("PT Tea", Text)
                 End Sub)
        ' Messages is read after With_Pos returns; any message text is shown in the failure.
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub A_Save_That_Sends_No_New_Line_Prints_No_Kot()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Tea)
                     Add(Main, Sale_Fixture.Soda)
                     Search(Main, "", Keys.F6)
                     Assert.Matches("PT Soda +1", Take_Print("KotPrint.txt"))
                     ' A line voided and the ticket saved again: no earlier order goes to the kitchen again.
                     Open_Table(Main)
                     ' Selects the first line row of the ticket panel before action 1514 is
                     ' pressed on it.
                     Click(CType(Field(Sales(Main), "Panel_Ticket"), Control).Controls("Pan_Fill").Controls("Pan_Item_1"))
                     Assert.True(Action(Main, 1514))
                     Search(Main, "", Keys.F6)
                     ' The first KOT was taken, so a file here could only come from this second
                     ' save.
                     Assert.False(IO.File.Exists(MyappPath & "\KotPrint.txt"))
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub A_Ticket_Saved_After_A_Paid_One_Prints_Its_Kot()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Tea)
                     ' Typing 50 and F8 before F6 settles the ticket in cash: 21.00 kept, 29.00
                     ' change.
                     Search(Main, "50", Keys.F8)
                     Search(Main, "", Keys.F6)
                     ' The bill print of the settled ticket is taken, so what follows starts with
                     ' no print files.
                     Take_Print("BillPrint.txt")
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Soda)
                     Search(Main, "", Keys.F6)
                     ' Only a KOT follows this save; the earlier payment does not print a bill
                     ' again.
                     Assert.False(IO.File.Exists(MyappPath & "\BillPrint.txt"))
                     Assert.Matches("PT Soda +1", Take_Print("KotPrint.txt"))
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub Print_Bill_Saves_Prints_And_Locks_A_New_Ticket_And_Unlock_Frees_It()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Tea, 2)
                     ' Action 158 is offered on a new ticket, and pressing it prints the bill.
                     Assert.True(Action(Main, 158))
                     ' 2 x 20.00 with GST 5 % added.
                     Dim Text As String = Take_Print("BillPrint.txt")
                     Assert.Matches("PT Tea +2 +20.00 +40.00", Text)
                     Assert.Matches("NET AMOUNT +42.00", Text)
                     ' The ticket stays open as a ticket, and it is the only one on the test
                     ' table.
                     Dim No As Object = Bills("Tran_Ticket_Head").Single()
                     Assert.Equal(1, CInt(Value("Select Bill_Is_Printed from Tran_Ticket_Head where Bill_No = " & No)))
                     Open_Table(Main)
                     ' The label is read from the ticket panel's private Top_Txt_Status.
                     Assert.Equal("Locked", CType(Field(Field(Sales(Main), "Panel_Ticket"), "Top_Txt_Status"), Label).Text)
                     ' Once printed, action 158 is no longer on the panel, so Button returns
                     ' Nothing and Action returns False.
                     Assert.False(Action(Main, 158))
                     Assert.True(Action(Main, 159))
                     ' After 159 the printed flag is back to 0.
                     Assert.Equal(0, CInt(Value("Select Bill_Is_Printed from Tran_Ticket_Head where Bill_No = " & No)))
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub Quick_Cash_Saves_A_Bill_With_The_Change_Takes_The_Stock_And_Prints_It()
        With_Pos(Sub(Main)
                     ' Stock is read before the sale, since the fixture's 100 may already have
                     ' been reduced by an earlier test.
                     Dim Tea_Stock As Decimal = Stock(Sale_Fixture.Tea)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Tea, 2)
                     ' 2 x 20.00 with GST 5 % is 42.00, so 100 handed over leaves 58.00 change.
                     Search(Main, "100", Keys.F8)
                     Search(Main, "", Keys.F6)
                     Dim No As Object = Bills("Tran_Sales_Head").Single()
                     ' Settling turns the ticket into a sales bill, so no ticket is left.
                     Assert.Empty(Bills("Tran_Ticket_Head"))
                     Assert.Equal("1:42.00/100.00/58.00", Payments(No))
                     Assert.Equal(Tea_Stock - 2, Stock(Sale_Fixture.Tea))
                     Dim Text As String = Take_Print("BillPrint.txt")
                     Assert.Matches("Cash +100.00", Text)
                     Assert.Matches("Change +58.00", Text)
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub Settle_Takes_A_Card_Payment_On_The_Full_Tender_Panel()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Paneer)
                     ' F10 opens the full tender panel.
                     Search(Main, "", Keys.F10)
                     ' Btn_Exact puts the full 189.00 (180.00 with GST 5 %) as the amount, then
                     ' tender 4 takes it.
                     Tender_Key(Main, "", "Btn_Exact")
                     Tender_Key(Main, "", "4")
                     Tender_Key(Main, "", "Btn_Close")
                     Dim No As Object = Bills("Tran_Sales_Head").Single()
                     ' Nothing was handed over, so tender and balance are both 0.00.
                     Assert.Equal("4:189.00/0.00/0.00", Payments(No))
                     Assert.Matches("Card +189.00", Take_Print("BillPrint.txt"))
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub Split_Cash_And_Card_After_A_Ten_Percent_Discount()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Tea, 2)
                     Add(Main, Sale_Fixture.Paneer)
                     ' Tea 2 x 20 and Paneer 180 make 220.00 before the discount.
                     Search(Main, "", Keys.F10)
                     Tender_Key(Main, "10", "Btn_Dis_Perc")
                     ' A split into 2 is asked for before the tenders are given.
                     Tender_Key(Main, "2", "Btn_Split")
                     ' 220.00 less 10 % is 198.00, with GST 5 % 207.90; the split only shows halves.
                     Assert.Equal("Split 1/2", CType(Tender(Main).Controls.Find("Btn_Split", True)(0), Cls_Button).Label_Text)
                     ' 100 in cash first, then Btn_Exact gives the rest, 107.90, to tender 4.
                     Tender_Key(Main, "100", "1")
                     Tender_Key(Main, "", "Btn_Exact")
                     Tender_Key(Main, "", "4")
                     Tender_Key(Main, "", "Btn_Close")
                     Dim No As Object = Bills("Tran_Sales_Head").Single()
                     ' The net is read from the bill, and the card amount is checked as net less
                     ' the 100.00 in cash.
                     Dim Net As Decimal = Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = " & No)
                     Assert.Equal(10D, CDec(Value("Select Bill_Cash_Disc1_Perc from Tran_Sales_Head where Bill_No = " & No)))
                     Assert.Equal("1:100.00/100.00/0.00 4:" & Format(Net - 100, "0.00") & "/0.00/0.00", Payments(No))
                     Dim Text As String = Take_Print("BillPrint.txt")
                     ' 10 % of 220.00 is 22.00; GST 5 % on 198.00 is 9.90, half of it SGST and
                     ' half CGST.
                     Assert.Matches("Discount 10.00 % +22.00", Text)
                     Assert.Matches("SGST +4.95", Text)
                     Assert.Matches("CGST +4.95", Text)
                     Assert.Matches("NET AMOUNT +" & Format(Net, "0.00"), Text)
                     Assert.Matches("Card +" & Format(Net - 100, "0.00"), Text)
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub The_Next_Ticket_Starts_Without_The_Paid_Bills_Discount()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Tea)
                     Search(Main, "", Keys.F10)
                     ' The first ticket is settled exactly in cash after a 10 % discount.
                     Tender_Key(Main, "10", "Btn_Dis_Perc")
                     Tender_Key(Main, "", "Btn_Exact")
                     Tender_Key(Main, "", "1")
                     Tender_Key(Main, "", "Btn_Close")
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Paneer)
                     ' 180.00 with GST 5 % added, and no discount.
                     Dim Ticket As Cls_Ticket = Field(Sales(Main), "Panel_Ticket")
                     ' The discount percent and the total label are read together from the new
                     ' ticket's panel.
                     Assert.Equal("0/189.00", Ticket.Ticket_Dis_Perc & "/" & CType(Field(Ticket, "Bot_Txt_Total"), Label).Text)
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub A_Tender_Short_Of_The_Total_Is_Refused()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Paneer)
                     Search(Main, "", Keys.F10)
                     Tender_Key(Main, "50", "1")
                     Tender_Key(Main, "", "Btn_Close")
                     ' The refused settle leaves no sales bill.
                     Assert.Empty(Bills("Tran_Sales_Head"))
                 End Sub)
        Assert.True(Messages.Count = 1, String.Join(" | ", Messages))
        ' The refusal is the only message, and its text starts with this phrase.
        Assert.StartsWith("Bill cannot be saved", Messages(0))
    End Sub
#End Region

#Region "Settled bills"
    <Fact>
    Public Sub Settled_Bills_Take_The_Next_Numbers_Of_The_Bill_Series()
        With_Pos(Sub(Main)
                     ' Two tickets in turn, each settled with 50 in cash.
                     For Each Amount As String In {"50", "50"}
                         Open_Table(Main)
                         Add(Main, Sale_Fixture.Tea)
                         Search(Main, Amount, Keys.F8)
                         Search(Main, "", Keys.F6)
                     Next
                     Dim Nos As List(Of Object) = Bills("Tran_Sales_Head")
                     ' Bill_Ref_No is read per bill in Bill_No order, so the second must be one
                     ' past the first.
                     Dim Ref_Nos = Nos.Select(Function(N) CLng(Value("Select Bill_Ref_No from Tran_Sales_Head where Bill_No = " & N))).ToList()
                     Assert.Equal(Ref_Nos(0) + 1, Ref_Nos(1))
                     ' The payment row carries the code of the session that is open now.
                     Assert.Equal(CLng(Check_Session_Exist()(0)("Sess_Code")), CLng(Value("Select Bill_Paym_Sess_Code from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = " & Nos(1))))
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub Reprint_Prints_A_Settled_Bill_As_Duplicate()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     Add(Main, Sale_Fixture.Soda)
                     Search(Main, "50", Keys.F8)
                     Search(Main, "", Keys.F6)
                     Dim No As Object = Bills("Tran_Sales_Head").Single()
                     Take_Print("BillPrint.txt")
                     Open_Table(Main)
                     ' Action 1525 lists the bills; each row is a Pan_Hold panel whose Tag holds
                     ' its bill number.
                     Assert.True(Action(Main, 1525))
                     Dim Row As Control = CType(Field(Sales(Main), "Panel_Show_Ticket"), Control).Controls.Find("Pan_Hold", True).First(Function(C) CLng(C.Tag) = CLng(No))
                     ' Clicking the row prints the bill again and leaves the print in
                     ' BillPrint.txt.
                     Click(Row)
                     Dim Text As String = Take_Print("BillPrint.txt")
                     Assert.Contains("DUPLICATE", Text)
                     Assert.Matches("PT Soda +1 +40.00 +40.00", Text)
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub Editing_A_Settled_Bill_Posts_Its_Stock_And_Payment_Again()
        With_Pos(Sub(Main)
                     Open_Table(Main)
                     ' Edit Bill is offered for dine-in when bills are paid first (no KOT).
                     GetType(Frm_Sales).GetField("Cfg_WithKOT", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Sales(Main), 0)
                     Add(Main, Sale_Fixture.Tea)
                     Search(Main, "50", Keys.F8)
                     Search(Main, "", Keys.F6)
                     Dim No As Object = Bills("Tran_Sales_Head").Single()
                     ' Stock is read after the first save, so the asserts below count only what
                     ' the edit itself changes.
                     Dim Tea_Stock As Decimal = Stock(Sale_Fixture.Tea)
                     Dim Soda_Stock As Decimal = Stock(Sale_Fixture.Soda)
                     ' Action 1526 lists the settled bills; the bill's row is found by its Tag and
                     ' clicked to open it for editing.
                     Assert.True(Action(Main, 1526))
                     Click(CType(Field(Sales(Main), "Panel_Show_Ticket"), Control).Controls.Find("Pan_Hold", True).First(Function(C) CLng(C.Tag) = CLng(No)))
                     Add(Main, Sale_Fixture.Soda)
                     ' 63.00 now, of which the 21.00 kept in cash is collected.
                     Assert.Equal("42.00", CType(Field(Tender(Main), "Txt_Balance"), Label).Text)
                     Search(Main, "100", Keys.F8)
                     Search(Main, "", Keys.F6)
                     ' The edit keeps the same bill number, and the table still holds only that
                     ' bill.
                     Assert.Equal(No, Bills("Tran_Sales_Head").Single())
                     Assert.Equal(2L, CLng(Value("Select count(*) from Tran_Sales_Dtl where Bill_No = " & No)))
                     ' One payment row for the whole 63.00: 100.00 handed over, 37.00 change.
                     Assert.Equal("1:63.00/100.00/37.00", Payments(No))
                     ' Tea's stock is unchanged by the edit and only the added Soda is taken.
                     Assert.Equal(Tea_Stock, Stock(Sale_Fixture.Tea))
                     Assert.Equal(Soda_Stock - 1, Stock(Sale_Fixture.Soda))
                     ' Two stock ledger rows under the bill number, one per line.
                     Assert.Equal(2L, CLng(Value("Select count(*) from Tran_Stock_Ledger where StkLed_Tran_No = " & No)))
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub

    <Fact>
    Public Sub Editing_A_Paid_Takeaway_Bill_Asks_Only_What_Is_Still_Due()
        With_Pos(Sub(Main)
                     Dim Board As Frm_Table = Field(Main, "MyFrmTable")
                     ' The takeaway board is opened and button 1510 on its panel starts a ticket.
                     Click(Field(Board, "Btn_TakeAway"))
                     Click(Button(Field(Board, "Panel_Function_TakeAway"), "1510"))
                     Add(Main, Sale_Fixture.Paneer)
                     Search(Main, "189", Keys.F8)
                     Search(Main, "", Keys.F6)
                     ' A takeaway bill is not on the test table, so Bills cannot find it; its
                     ' number is taken as the highest bill holding Paneer.
                     Dim No As Object = Value("Select max(Bill_No) from Tran_Sales_Dtl where Bill_Item_Code = " & Sale_Fixture.Paneer)
                     Take_Print("BillPrint.txt")
                     Click(Button(Field(Board, "Panel_Function_TakeAway"), "1510"))
                     ' The next ticket starts with nothing collected.
                     Assert.Equal("", CType(Field(Tender(Main), "Txt_Collect"), Label).Text)
                     Assert.True(Action(Main, 1526))
                     Click(CType(Field(Sales(Main), "Panel_Show_Ticket"), Control).Controls.Find("Pan_Hold", True).First(Function(C) CLng(C.Tag) = CLng(No)))
                     Add(Main, Sale_Fixture.Tea)
                     ' 210.00 now, of which the 189.00 in cash is collected.
                     Assert.Equal("21.00", CType(Field(Tender(Main), "Txt_Balance"), Label).Text)
                     ' F10 Settle builds the full panel anew, with the bill's payment on it too.
                     Search(Main, "", Keys.F10)
                     ' After F10 the balance is still 21.00, so the earlier 189.00 is counted on
                     ' the new panel too.
                     Assert.Equal("21.00", CType(Field(Tender(Main), "Txt_Balance"), Label).Text)
                     Tender_Key(Main, "21", "4")
                     Tender_Key(Main, "", "Btn_Close")
                     ' The cash row of 189.00 stays and a card row of 21.00 is added.
                     Assert.Equal("1:189.00/189.00/0.00 4:21.00/0.00/0.00", Payments(No))
                     Assert.Matches("Card +21.00", Take_Print("BillPrint.txt"))
                     ' Paid by two tenders, the bill is listed once.
                     Click(Button(Field(Board, "Panel_Function_TakeAway"), "1510"))
                     Assert.True(Action(Main, 1526))
                     ' The bill has two payment rows, and the list shows exactly one row for it.
                     Assert.Single(CType(Field(Sales(Main), "Panel_Show_Ticket"), Control).Controls.Find("Pan_Hold", True).Where(Function(C) CLng(C.Tag) = CLng(No)))
                     ' With_Pos clears only the test table's bills, so this takeaway bill is
                     ' removed here.
                     Sale_Fixture.Delete_Bill(No)
                 End Sub)
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub
#End Region

#Region "Rules: bill layouts, tender result, payment rows, GST, split bills"
    ''' <summary>Cls_Print set up as Frm_Sales.PrintBill sets it for a bill.</summary>
    Private Shared Function Bill_Print(ByVal No As Integer, ByVal Dos_Mode As Boolean, ByVal Job_Id As Integer, Optional ByVal Split_No As Integer = 0) As Cls_Print
        ' Print_Preview is on as for the KOT; the company fields and tax options are those the
        ' bill layouts read.
        Return New Cls_Print With {.Print_CompName = InstComp_Name, .Print_CompAddr1 = InstComp_Address_Print, .Print_CompTitle = "TAX INVOICE", .Print_Job_Id = Job_Id,
                                   .Print_RefNo = No, .Print_SplitNo = Split_No, .Print_Duplicate = False, .Print_Preview = True, .DosMode_Print = Dos_Mode,
                                   .Print_Regional_Langauge = "", .Print_Multiple_Kitchen = False, .Print_Inter_GroupSummary = False, .Print_Tax_Summary = 1, .Print_Vat_Details = True}
    End Function

    <Fact>
    Public Sub Bill_Prints_In_Windows_Mode_In_Both_Layouts()
        Sale_Fixture.Connect()
        ' Bill of 220.00 less 10 % (22.00), so 198.00 kept in cash from 200.00 handed over;
        ' session code 0.
        Sale_Fixture.Bill(-9741, Now.Date, 0, 10, {(Sale_Fixture.Tea, 2D, 20D), (Sale_Fixture.Paneer, 1D, 180D)}, {(1, 1, 198D, 200D)})
        Try
            ' Each layout goes to a preview of the bill printer, without an error on the way.
            For Each Job_Id As Integer In {1, 2}
                ' Exactly one preview and no message for each of layouts 1 and 2.
                Assert.Equal({"Preview " & New Drawing.Printing.PrinterSettings().PrinterName}, Sale_Fixture.Answer_Messages(Sub() Bill_Print(-9741, False, Job_Id).Print_Bill()))
            Next
        Finally
            Sale_Fixture.Delete_Bill(-9741)
        End Try
    End Sub

    <Fact>
    Public Sub Split_Bills_Print_As_One_Bill_With_Their_Tenders_Added_Up()
        Sale_Fixture.Connect()
        ' Two single-line cash bills: 20.00 kept of 20.00, and 40.00 kept of 50.00.
        Sale_Fixture.Bill(-9742, Now.Date, 0, 0, {(Sale_Fixture.Tea, 1D, 20D)}, {(1, 1, 20D, 20D)})
        Sale_Fixture.Bill(-9743, Now.Date, 0, 0, {(Sale_Fixture.Soda, 1D, 40D)}, {(1, 1, 40D, 50D)})
        Try
            For Each Table As String In {"Tran_Sales_Head", "Tran_Sales_Dtl"}
                ' Both bills, head and lines, get the split key -9742, which joins them into one
                ' split bill.
                Con.Execute("Update " & Table & " set Bill_split_bno_pk = -9742 where Bill_No in (-9742, -9743)")
            Next
            ' Split number -9742 is passed to the DOS-mode print of layout 1.
            Assert.Empty(Sale_Fixture.Answer_Messages(Sub() Bill_Print(-9742, True, 1, -9742).Print_Bill()))
            Dim Text As String = Sale_Fixture.Printed_Text("BillPrint.txt")
            Assert.Matches("PT Tea +1 +20.00 +20.00", Text)
            Assert.Matches("PT Soda +1 +40.00 +40.00", Text)
            Assert.Matches("NET AMOUNT +60.00", Text)
            ' The tenders are added by the amount kept, 20 + 40 = 60.00, not the 70.00 handed
            ' over.
            Assert.Matches("Cash +60.00", Text)
        Finally
            Sale_Fixture.Delete_Bill(-9742)
            Sale_Fixture.Delete_Bill(-9743)
        End Try
    End Sub

    ''' <summary>A tender record as Cls_Tender packs it: the zero cash record with Fields (FlexTender index, value) set.</summary>
    Private Shared Function Tender_Record(ByVal ParamArray Fields() As (Index As Integer, Value As String)) As String
        ' The zero cash record is split on SeperatorColumn, so every column not set below keeps
        ' its value from that record.
        Dim Cols() As String = Split(ZEOR_Amount_Payment_Cash_Result(), SeperatorColumn)
        For Each F In Fields
            Cols(F.Index) = F.Value
        Next
        ' Joined with the same separator, so the result has the same column count as the zero
        ' record.
        Return String.Join(SeperatorColumn, Cols)
    End Function

    ''' <summary>500.00 handed over for 480.00 in cash (20.00 change), and 100.00 by card of Tender 4 with a 2.00 surcharge.</summary>
    Private Shared Function Cash_And_Card() As String
        ' The two records are joined with SeperatorRow: cash keeps 500 less 20 excess, 480.00; the
        ' card's 100 carries a 2 surcharge, 102.00 in all.
        Return Tender_Record((FlexTender_Amount, "500"), (FlexTender_RefBasicAmt, "500"), (FlexTender_Excess_Recd, "20")) & SeperatorRow &
               Tender_Record((FlexTender_Type, "4"), (FlexTender_Code, "4"), (FlexTender_Amount, "100"), (FlexTender_RefBasicAmt, "100"), (FlexTender_RefSerPer, "2"),
                             (FlexTender_RefSerAmt, "2"), (FlexTender_RefNo, "4111"), (FlexTender_RefDt, "12/30"), (FlexTender_RefCustName, "A Guest"))
    End Function

    <Fact>
    Public Sub Tender_Details_Read_What_Each_Tender_Kept()
        ' Paym_Result is the global input Get_Tender_Details reads, so it is set first.
        Paym_Result = Cash_And_Card()
        Get_Tender_Details()
        ' The cash-and-card record gives "SP" as the type name.
        Assert.Equal("SP", Paym_Type_Name)
        ' Cash is the amount less the excess: 500 - 20 = 480.
        Assert.Equal(480.0, PaymTypeCash)
        Assert.Equal(20.0, PaymTenderBal)
        Assert.Equal(100.0, PaymTypeCard)
        Assert.Equal(2.0, PaymTypeCardSrvAmt)
        Assert.Equal("4111", paym_card_number)
    End Sub

    <Fact>
    Public Sub Insert_Payment_Writes_A_Row_Per_Tender_From_Its_Fields()
        Sale_Fixture.Connect()
        ' Cleared first so only the rows written here are counted.
        Sale_Fixture.Delete_Bill(-9744)
        Paym_Result = Cash_And_Card()
        Try
            ' Returns "" here; the payment rows are written from the Paym_Result set above.
            Assert.Equal("", Insert_Payment(-9744, 15, -9744, 7, "TEST", "ADMIN"))
            Con.Remove_DataTable("Print_Test_Paym", False)
            Con.Fill_DataSet("Select * from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = -9744 Order by Bill_Paym_TenderType", "Print_Test_Paym", False)
            Dim Rows As DataRowCollection = Con.Con_DataSet.Tables("Print_Test_Paym").Rows
            Assert.Equal(2, Rows.Count)
            ' Cash keeps the amount less the change; the card adds its surcharge.
            Assert.Equal("1/1/480.00/500.00/20.00/7", String.Join("/", Rows(0)("Bill_Paym_TenderType"), Rows(0)("Bill_Paym_TenderCode"), Format(Rows(0)("Bill_Paym_Amount"), "0.00"), Format(Rows(0)("Bill_Paym_Tender"), "0.00"), Format(Rows(0)("Bill_Paym_Balance"), "0.00"), Rows(0)("Bill_Paym_Sess_Code")))
            ' Card row: 100.00 plus the 2.00 surcharge is 102.00, with the surcharge percent,
            ' name, date and number taken from the record.
            Assert.Equal("4/4/102.00/2.0000/2.00/A Guest/12/30/4111", String.Join("/", Rows(1)("Bill_Paym_TenderType"), Rows(1)("Bill_Paym_TenderCode"), Format(Rows(1)("Bill_Paym_Amount"), "0.00"), Format(Rows(1)("Bill_Paym_SrvPerc"), "0.0000"), Format(Rows(1)("Bill_Paym_SrvAmt"), "0.00"), Rows(1)("Bill_Paym_Ref_Name"), Rows(1)("Bill_Paym_Ref_Date"), Rows(1)("Bill_Paym_Ref_Number")))
        Finally
            Sale_Fixture.Delete_Bill(-9744)
        End Try
    End Sub

    <Fact>
    Public Sub Insert_Payment_Details_Writes_Each_Tender_Under_Its_Transaction()
        Sale_Fixture.Connect()
        Sale_Fixture.Delete_Bill(-9745)
        Paym_Result = Cash_And_Card()
        Try
            ' Number -9745 and transaction type "15" put the rows where the select below looks for
            ' them.
            Insert_Payment_Details(-9745, 0, 0, 1, 580, 0, 0, 0, 0, "", 0, -9745, 1, "15", 0)
            Con.Remove_DataTable("Print_Test_Paym", False)
            Con.Fill_DataSet("Select * from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = -9745 Order by Bill_Paym_TenderType", "Print_Test_Paym", False)
            Dim Rows As DataRowCollection = Con.Con_DataSet.Tables("Print_Test_Paym").Rows
            Assert.Equal(2, Rows.Count)
            ' The same cash figures as Insert_Payment writes: 480.00 kept, 500.00 handed over,
            ' 20.00 change.
            Assert.Equal("1/1/480.00/500.00/20.00", String.Join("/", Rows(0)("Bill_Paym_TenderType"), Rows(0)("Bill_Paym_TenderCode"), Format(Rows(0)("Bill_Paym_Amount"), "0.00"), Format(Rows(0)("Bill_Paym_Tender"), "0.00"), Format(Rows(0)("Bill_Paym_Balance"), "0.00")))
            Assert.Equal("4/4/102.00/2.00", String.Join("/", Rows(1)("Bill_Paym_TenderType"), Rows(1)("Bill_Paym_TenderCode"), Format(Rows(1)("Bill_Paym_Amount"), "0.00"), Format(Rows(1)("Bill_Paym_SrvAmt"), "0.00")))
        Finally
            Sale_Fixture.Delete_Bill(-9745)
        End Try
    End Sub

    <Fact>
    Public Sub Gst_Is_Split_Half_To_Sgst_And_The_Rest_To_Cgst()
        ' Half of 9.90 GST is 4.95, both with and without the second flag.
        Assert.Equal(4.95, Get_GST_Amt(9.9), 6)
        Assert.Equal(4.95, Get_GST_Amt(9.9, True), 6)
        ' Whatever split 0.05 gets, the two halves add back to 0.05, so no paisa is lost.
        Assert.Equal(0.05, Get_GST_Amt(0.05) + Get_GST_Amt(0.05, True), 6)
    End Sub
#End Region

End Class
