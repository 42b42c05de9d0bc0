Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Rows the print and session tests share, written as the POS writes them: two categories, three
''' items in two kitchens, tickets and settled bills with their payments. All codes are negative so
''' they never meet the program's own numbers.
''' </summary>
Friend Module Sale_Fixture
    Friend Const Cat_Drinks As Integer = -9701
    Friend Const Cat_Food As Integer = -9702
    Friend Const Tea As Integer = -970001
    Friend Const Soda As Integer = -970002
    Friend Const Paneer As Integer = -970003
    Friend Const Bar As Integer = -971
    Friend Const Main_Kitchen As Integer = -972

    ''' <summary>
    ''' The connection, the logged-in admin, the print layouts of the .ini files beside the program
    ''' (as FrmMain.OnLoad reads them) and the master rows.
    ''' </summary>
    Friend Sub Connect()
        TestDb.Connect()
        Login_Id = "ADMIN" : Login_Role = 1 : Login_Date = Format(Now.Date, "dd/MM/yyyy")
        If Till_Name = "" Then Till_Name = "TEST"
        MyappPath = IO.Path.GetDirectoryName(GetType(ModConnect).Assembly.Location)
        ' The program names its files MyappPath & "\file"; without MONO_IOMAP that is a file of that
        ' very name, so the .ini files are put there too.
        For Each Ini As String In {"BillPrint.Ini", "KotPrint.Ini", "SessionPrint.Ini"}
            If Not IO.File.Exists(MyappPath & "\" & Ini) Then IO.File.Copy(IO.Path.Combine(MyappPath, Ini), MyappPath & "\" & Ini)
        Next
        Get_Sales_Print_Config()
        Get_KOT_Print_Config()
        Get_Session_Print_Config()

        For Each Sql As String In {
            "Delete from Mast_Category_Major where Maj_Code in (" & Cat_Drinks & ", " & Cat_Food & ")",
            "Delete from Mast_Item where Item_Code in (" & Tea & ", " & Soda & ", " & Paneer & ")",
            "Delete from Mast_Kitchen where Kn_Code in (" & Bar & ", " & Main_Kitchen & ")",
            "Insert into Mast_Category_Major (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status) values (" & Cat_Drinks & ", 'PTD', 'PT Drinks', 1, 1), (" & Cat_Food & ", 'PTF', 'PT Food', 2, 1)",
            "Insert into Mast_Kitchen (Kn_Code, Kn_Id, Kn_Name, Kn_Printer_Name, Kn_Status) values (" & Bar & ", 'PTB', 'PT Bar', 'PDF', 1), (" & Main_Kitchen & ", 'PTK', 'PT Kitchen', '', 1)",
            "Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_Cat_Major, Item_Selling, Item_Stock, Item_Sal_TaxCode, Item_Tax_IE, Item_Decimal, Item_Status, Item_Type, Item_Kitchen) values" &
            " (" & Tea & ", 'PT1', 'PT Tea', 'PT Tea', " & Cat_Drinks & ", 20, 100, 2, 13, 0, 1, 1, " & Bar & ")," &
            " (" & Soda & ", 'PT2', 'PT Soda', 'PT Soda', " & Cat_Drinks & ", 40, 100, 2, 13, 0, 1, 1, " & Bar & ")," &
            " (" & Paneer & ", 'PT3', 'PT Paneer', 'PT Paneer', " & Cat_Food & ", 180, 100, 2, 13, 0, 1, 1, " & Main_Kitchen & ")"}
            Con.Execute(Sql)
        Next
    End Sub

    ''' <summary>An open ticket of one order with one line each (Item, Qty) at the item's price.</summary>
    Friend Sub Ticket(ByVal No As Integer, ParamArray Lines() As (Item As Integer, Qty As Decimal))
        Delete_Bill(No)
        Dim Net As Decimal = 0
        For I As Integer = 0 To Lines.Length - 1
            Dim Rate As Decimal = Con.GetValue("Select Item_Selling from Mast_Item where Item_Code = " & Lines(I).Item)
            Net += Rate * Lines(I).Qty
            Con.Execute("Insert into Tran_Ticket_Dtl (Bill_No, Bill_Ord_No, Bill_Sno, Bill_Item_Code, Bill_Qty, Bill_Void_Qty, Bill_Selling, Bill_MRP, Bill_Basic_Amt, Bill_Item_Disc_Perc, Bill_Item_Disc_Amt, Bill_Vat_Perc, Bill_Vat_Amt, Bill_Cash_Disc1_Amt, Bill_SrvTax_Amt, Bill_SrvChrg_Amt, Bill_Net_Amt, Bill_Ord_Time, Bill_is_Compliment, Bill_is_Void, Bill_SGst_Amt, Bill_CGst_Amt)" &
                        " values (" & No & ", 1, " & I + 1 & ", " & Lines(I).Item & ", " & Lines(I).Qty & ", 0, " & Rate & ", " & Rate & ", " & Rate * Lines(I).Qty & ", 0, 0, 0, 0, 0, 0, 0, " & Rate * Lines(I).Qty & ", getdate(), 0, 0, 0, 0)")
        Next
        Con.Execute("Insert into Tran_Ticket_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Order_Type, Bill_Table_No, Bill_Steward_Code, Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Vat_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_SrvTax_Perc, Bill_SrvTax_Amt, Bill_SrvChrg_Perc, Bill_SrvChrg_Amt, Bill_Round_Off_Amt, Bill_Total_Qty, Bill_is_Compliment, Bill_is_Printed, Bill_Time, Bill_Status, User_Id, Ctr_Code)" &
                    " values (" & No & ", " & -No & ", '" & Format(Now.Date, "MM/dd/yyyy") & "', 1, 0, 0, 0, " & Net & ", " & Net & ", 0, 0, 0, 0, 0, 0, 0, 0, 0, " & Lines.Sum(Function(L) L.Qty) & ", 0, 0, getdate(), 1, 'ADMIN', 'TEST')")
    End Sub

    ''' <summary>
    ''' A settled bill of session Sess_Code dated On_Date: each line (Item, Qty, Rate), Disc_Perc off
    ''' every line, and its payments (TenderType, TenderCode, Amount kept, Amount handed over).
    ''' </summary>
    Friend Sub Bill(ByVal No As Integer, ByVal On_Date As Date, ByVal Sess_Code As Integer, ByVal Disc_Perc As Decimal,
                    ByVal Lines() As (Item As Integer, Qty As Decimal, Rate As Decimal), ByVal Tenders() As (Type As Integer, Code As Integer, Amount As Decimal, Tender As Decimal))
        Delete_Bill(No)
        Dim Basic, Disc As Decimal
        For I As Integer = 0 To Lines.Length - 1
            Dim Line_Basic As Decimal = Lines(I).Qty * Lines(I).Rate
            Dim Line_Disc As Decimal = Math.Round(Line_Basic * Disc_Perc / 100, 2)
            Basic += Line_Basic : Disc += Line_Disc
            Con.Execute("Insert into Tran_Sales_Dtl (Bill_No, Bill_Ord_No, Bill_Sno, Bill_Item_Code, Bill_Qty, Bill_Void_Qty, Bill_Selling, Bill_MRP, Bill_Basic_Amt, Bill_Item_Disc_Perc, Bill_Item_Disc_Amt, Bill_Vat_Perc, Bill_Vat_Amt, Bill_Cash_Disc1_Amt, Bill_SrvTax_Amt, Bill_SrvChrg_Amt, Bill_Net_Amt, Bill_Ord_Time, Bill_is_Compliment, Bill_SGst_Amt, Bill_CGst_Amt)" &
                        " values (" & No & ", 1, " & I + 1 & ", " & Lines(I).Item & ", " & Lines(I).Qty & ", 0, " & Lines(I).Rate & ", " & Lines(I).Rate & ", " & Line_Basic & ", 0, 0, 0, 0, " & Line_Disc & ", 0, 0, " & Line_Basic - Line_Disc & ", getdate(), 0, 0, 0)")
        Next
        Con.Execute("Insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Order_Type, Bill_Table_No, Bill_Steward_Code, Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Vat_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_SrvTax_Perc, Bill_SrvTax_Amt, Bill_SrvChrg_Perc, Bill_SrvChrg_Amt, Bill_Round_Off_Amt, Bill_Total_Qty, Bill_is_Compliment, Bill_is_Printed, Bill_Time, Bill_Status, User_Id, Ctr_Code)" &
                    " values (" & No & ", " & -No & ", '" & Format(On_Date, "MM/dd/yyyy") & "', 1, 0, 0, 0, " & Basic - Disc & ", " & Basic & ", 0, 0, " & Disc_Perc & ", " & Disc & ", 0, 0, 0, 0, 0, " & Lines.Sum(Function(L) L.Qty) & ", 0, 0, getdate(), 1, 'ADMIN', 'TEST')")
        For Each Paym In Tenders
            Con.Execute("Insert into Tran_Paym_Dtl (Bill_Paym_No, Bill_Paym_Sess_Code, Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_TenderType, Bill_Paym_TenderCode, Bill_Paym_Amount, Bill_Paym_Tender, Bill_Paym_Balance, Bill_Paym_Ledger, Bill_Paym_SrvPerc, Bill_Paym_SrvAmt, Bill_Paym_Ref_Name, Bill_Paym_Ref_Date, Bill_Paym_Ref_Number, User_Id, Ctr_Code, Ts)" &
                        " values (" & No & ", " & Sess_Code & ", 15, " & No & ", " & Paym.Type & ", " & Paym.Code & ", " & Paym.Amount & ", " & Paym.Tender & ", " & If(Paym.Tender = 0, 0, Paym.Tender - Paym.Amount) & ", 0, 0, 0, '', '', '', 'ADMIN', 'TEST', getdate())")
        Next
    End Sub

    Friend Sub Delete_Bill(ByVal No As Integer)
        For Each Table As String In {"Tran_Ticket_Head", "Tran_Ticket_Dtl", "Tran_Ticket_Head_Note", "Tran_Ticket_Dtl_Note", "Tran_Sales_Head", "Tran_Sales_Dtl", "Tran_Sales_Head_Note", "Tran_Sales_Dtl_Note"}
            Con.Execute("Delete from " & Table & " where Bill_No = " & No)
        Next
        Con.Execute("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = " & No)
    End Sub

    ''' <summary>Removes every settled bill dated On_Date, so a day's report holds only the test's bills.</summary>
    Friend Sub Clear_Day(ByVal On_Date As Date)
        Dim Bills As String = "select Bill_No from Tran_Sales_Head where Bill_Date = '" & Format(On_Date, "MM/dd/yyyy") & "'"
        Con.Execute("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No in (" & Bills & ")")
        Con.Execute("Delete from Tran_Sales_Dtl where Bill_No in (" & Bills & ")")
        Con.Execute("Delete from Tran_Sales_Head where Bill_Date = '" & Format(On_Date, "MM/dd/yyyy") & "'")
    End Sub

    ''' <summary>
    ''' Runs Act with the open tickets of others set aside (the day end waits for every ticket) and
    ''' puts them back afterwards.
    ''' </summary>
    Friend Sub Without_Other_Tickets(ByVal Act As Action)
        Con.Execute("Drop table if exists Tmp_Print_Test_Tickets")
        Con.Execute("Select * into Tmp_Print_Test_Tickets from Tran_Ticket_Head")
        Con.Execute("Delete from Tran_Ticket_Head")
        Try
            Act()
        Finally
            Con.Execute("Insert into Tran_Ticket_Head select * from Tmp_Print_Test_Tickets")
            Con.Execute("Drop table Tmp_Print_Test_Tickets")
        End Try
    End Sub

    ''' <summary>
    ''' Runs Act while a timer closes each message box and print preview it opens; returns the
    ''' message texts, and "Preview <printer>" for each preview.
    ''' </summary>
    Friend Function Answer_Messages(ByVal Act As Action) As List(Of String)
        Dim Seen As New List(Of String)
        Using Tmr As New Timer With {.Interval = 50}
            AddHandler Tmr.Tick, Sub()
                                     For Each Frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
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
            Tmr.Start()
            Act()
        End Using
        Return Seen
    End Function

    ''' <summary>The text file a DOS-mode print or preview leaves beside the program.</summary>
    Friend Function Printed_Text(ByVal File_Name As String) As String
        Return IO.File.ReadAllText(MyappPath & "\" & File_Name)
    End Function
End Module

''' <summary>
''' Point of sale printing and settling (J44-J50, J58, J59): the KOT, the bill in Windows and DOS
''' mode, the payment rows and bill series of a settled bill, its stock, reprint and edit.
''' </summary>
Public Class PrintTests

#Region "KOT"
    ''' <summary>Cls_Print set up as Frm_Sales.PrintBill sets it for a KOT.</summary>
    Private Shared Function Kot_Print(ByVal No As Integer, ByVal Dos_Mode As Boolean, ByVal Multiple_Kitchen As Boolean) As Cls_Print
        Return New Cls_Print With {.Print_CompName = InstComp_Name, .Print_Job_Id = KOT_Print_Ini.Profile_Id, .Print_RefNo = No, .Print_SplitNo = 0,
                                   .Print_Duplicate = False, .Print_Preview = True, .DosMode_Print = Dos_Mode, .Print_Regional_Langauge = "",
                                   .Print_Multiple_Kitchen = Multiple_Kitchen}
    End Function

    <Fact>
    Public Sub J44_Kot_Of_A_Saved_Ticket_Lists_Its_Items_And_Quantities()
        Sale_Fixture.Connect()
        Sale_Fixture.Ticket(-9721, (Sale_Fixture.Tea, 2D), (Sale_Fixture.Paneer, 1D))
        Try
            Assert.Empty(Sale_Fixture.Answer_Messages(Sub() Kot_Print(-9721, True, False).Print_Kot()))
            Dim Text As String = Sale_Fixture.Printed_Text("KotPrint.txt")
            Assert.Contains("KOT", Text)
            Assert.Matches("PT Tea +2", Text)
            Assert.Matches("PT Paneer +1", Text)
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
            Dim Seen As List(Of String) = Sale_Fixture.Answer_Messages(Sub() Kot_Print(-9722, False, True).Print_Kot())
            ' The bar names its printer; the kitchen has none and takes the default queue.
            Assert.Equal({"Preview PDF", "Preview " & New Drawing.Printing.PrinterSettings().PrinterName}, Seen)
        Finally
            Sale_Fixture.Delete_Bill(-9722)
        End Try
    End Sub
#End Region

End Class
