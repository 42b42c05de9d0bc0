Imports System.Drawing.Printing
Imports System.IO

Partial Class Cls_Print

#Region "Declaration"
    ''' <summary>
    ''' True while Print_Kot runs: the text renderer then lays out a kitchen order instead of a bill.
    ''' </summary>
    Private Prop_Kot_Print As Boolean = False
    ''' <summary>
    ''' The kitchen printer of the current pass of a multiple-kitchen print. Empty keeps the printer of
    ''' the print settings.
    ''' </summary>
    Private Prop_Kitchen_Printer_Name As String = ""
#End Region

#Region "KOT"
    ''' <summary>
    ''' Prints the kitchen order of a saved ticket: the lines of its latest order (the lines one save
    ''' added), once per kitchen when Print_Multiple_Kitchen is set, else once on the KOT printer.
    ''' </summary>
    Public Sub Print_Kot()
        ' The default is one pass with no kitchen filter: splitting ".@$^*" on "@$^*" gives "."
        ' and "". That is a single printer entry ".", which becomes the default printer, and a
        ' single empty filter.
        Dim Print_KitChen As String = ".@$^*"
        Dim Kot_Filter As String
        Dim PrintersSplit() As String
        Dim Kitchen_Filter() As String
        Dim J As Integer

        Try
            ' Set before anything is loaded so that every layout called during this run sees a
            ' KOT. The Finally block clears it again, even after an exception.
            Prop_Kot_Print = True

            ' These four names are assigned before the Get_Sales_Print_* calls below, so they are
            ' already in place whenever those calls read them.
            Kot_Head_Name = "Tran_Ticket_Head"
            Kot_Dtl_Name = "Tran_Ticket_Dtl"
            Kot_Head_Note_Name = "Tran_Ticket_Head_Note"
            Kot_Dtl_Note_Name = "Tran_Ticket_Dtl_Note"

            ' The head is loaded first because its row count decides whether anything prints. Its
            ' row 0 also gives the customer code that Dv_Cust is loaded by.
            Dv_Head = Get_Sales_Print_Head_Dv()
            ' A ticket already settled has no ticket row left, and so no KOT.
            If Dv_Head.Count = 0 Then Exit Sub

            ' The kitchen gets the lines as ordered, without the bill's inter-group headings.
            Prop_Print_Inter_GroupSummary = False
            ' Loaded only after the inter-group summary has been switched off, so the lines are
            ' not taken in group order for the kitchen.
            Dv_Dtl = Get_Sales_Print_Dtl_Dv()
            Dv_Item = Get_Item_Master_Print_Dv()
            ' A blank customer code reaches the loader as 0, because Val("") is 0.
            Dv_Cust = Get_Cust_Master_Print_Dv(Val(Dv_Head.Item(0).Item("Bill_Cust_Code").ToString))
            Dv_Steward_Mast = Get_Steward_Master_Print_Dv()
            Dv_Order_Type = Get_Order_Type_Print_Dv()
            Dv_Table_Mast = Get_Table_Master_Print_Dv()
            Dv_Note = Get_Sales_Print_Note_Dv()
            Dv_Dtl_Note = Get_Sales_Print_Detail_Note_Dv()

            ' Every save gives the lines it adds one new order number, and only a save that added
            ' lines prints a KOT, so the highest number holds the lines the kitchen has not seen yet.
            Kot_Filter = "Bill_Ord_No = " & Val(Dv_Dtl.Table.Compute("max(Bill_Ord_No)", Dv_Dtl.RowFilter) & "")

            ' The item-kitchen view is loaded only for a multiple-kitchen print.
            ' Get_Multiple_Kitchen_Printer_Name walks Dv_Dtl under the filter the loader left,
            ' before Kot_Filter is applied, so its kitchens come from every loaded line. A kitchen
            ' holding only lines of earlier orders is dropped later by the quantity check in the
            ' loop.
            If Prop_Print_Multiple_Kitchen = True Then
                Dv_ItemKitchen_Mast = Get_ItemKitchen_Master_Print_Dv()
                Print_KitChen = Get_Multiple_Kitchen_Printer_Name()
            End If
            ' Worked example: "P1,.@$^*Bill_Item_Code in (3,7)!#%&Bill_Item_Code in (9)" gives the
            ' printers {"P1", "."} and the filters {"Bill_Item_Code in (3,7)", "Bill_Item_Code in
            ' (9)"}. Index J pairs each printer with its filter, and both lists are built
            ' together, so they have the same length.
            PrintersSplit = Split(Split(Print_KitChen, "@$^*")(0), ",")
            Kitchen_Filter = Split(Split(Print_KitChen, "@$^*")(1), "!#%&")

            For J = 0 To PrintersSplit.Count - 1
                Prop_Kitchen_Printer_Name = PrintersSplit(J)
                ' "." stands for a kitchen with no printer name. Emptying it lets
                ' Kot_WinPrint_Job_01 keep the KOT ini printer, or the system default.
                If Prop_Kitchen_Printer_Name = "." Then Prop_Kitchen_Printer_Name = ""

                ' The filter is rebuilt from Kot_Filter on every pass, so one kitchen's item list
                ' is never joined onto the next kitchen's.
                Dv_Dtl.RowFilter = Kot_Filter
                If Kitchen_Filter(J) <> "" Then Dv_Dtl.RowFilter = Kot_Filter & " and " & Kitchen_Filter(J)
                ' Voided lines are not cooked, so a kitchen left with only those gets no ticket.
                If Val(Dv_Dtl.Table.Compute("sum(Bill_Qty)", Dv_Dtl.RowFilter) & "") = 0 Then Continue For

                ' The DOS job is called with no arguments. Whatever it needs from this pass can
                ' only come from the fields set above: the Dv_Dtl filter,
                ' Prop_Kitchen_Printer_Name and Prop_Kot_Print.
                If Prop_DosMode_Print = True Then
                    Sales_DosPrint_Job_01()
                Else
                    ' A new PrintDocument is made for each pass, so each kitchen's document
                    ' carries its own printer name.
                    Dim Doc As PrintDocument = Kot_WinPrint_Job_01()
                    If Prop_Preview = False Then
                        Doc.Print()
                    Else
                        Dim View As New PrintPreviewDialog
                        ' A preview dialog supplied by the caller replaces the new one. ShowDialog
                        ' blocks, so with several kitchens each preview must close before the next
                        ' pass begins.
                        If Prop_Print_Display_Object Is Nothing = False Then View = Prop_Print_Display_Object
                        View.Document = Doc
                        View.WindowState = FormWindowState.Maximized
                        View.ShowDialog()
                    End If
                End If
            Next

            ' These tables are removed only on the normal path. An exception jumps to the Catch
            ' block, which skips these removals.
            Con.Remove_DataTable("Sales_Print_Head", False)
            Con.Remove_DataTable("Sales_Print_Dtl", False)
            Con.Remove_DataTable("MastCust_Print", False)
            Con.Remove_DataTable("MastItem_Print", False)
            Con.Remove_DataTable("Sales_Print_Note", False)
            Con.Remove_DataTable("Sales_Print_Dtl_Note", False)

        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_Kot", ex)
        Finally
            ' Finally also runs after the early Exit Sub for a ticket with no head row, so both
            ' fields are reset on every way out.
            Prop_Kot_Print = False
            Prop_Kitchen_Printer_Name = ""
        End Try
    End Sub

    ''' <summary>
    ''' A KOT page is the kitchen token, sent to the kitchen printer of this pass or else to the KOT
    ''' printer of KotPrint.Ini.
    ''' </summary>
    Private Function Kot_WinPrint_Job_01() As PrintDocument
        ' The printer is chosen in order: the KOT ini printer, then this pass's kitchen printer,
        ' which overrides it. With both empty, the document keeps the system default printer.
        Dim Doc As New PrintDocument
        If KOT_Print_Ini.Printer_Name <> String.Empty Then Doc.PrinterSettings.PrinterName = KOT_Print_Ini.Printer_Name
        If Prop_Kitchen_Printer_Name <> String.Empty Then Doc.PrinterSettings.PrinterName = Prop_Kitchen_Printer_Name
        Doc.DefaultPageSettings.Margins.Left = KOT_Print_Ini.Margin_left
        Doc.DefaultPageSettings.Margins.Top = KOT_Print_Ini.Margin_Top
        Doc.DefaultPageSettings.Margins.Right = KOT_Print_Ini.Margin_Right
        ' StandardPrintController sends the pages without the progress dialog that PrintDocument
        ' shows by default.
        Doc.PrintController = New StandardPrintController
        ' With OriginAtMargins, point 0,0 of the page Graphics is the top-left margin corner, so
        ' the page handler draws from there.
        Doc.OriginAtMargins = True
        AddHandler Doc.PrintPage, AddressOf Print_PrintPage_Kitchen_Token_WinPrint_Job_01
        Return Doc
    End Function

    ''' <summary>
    ''' Pairs each kitchen of the bill's items with the lines it cooks, in the form Print_Bill splits:
    ''' "printer1,printer2@$^*filter1!#%&filter2". A kitchen without a printer name is written "."
    ''' (the default printer). With no item in any kitchen, one pass without a filter prints every
    ''' line on the default printer.
    ''' </summary>
    Private Function Get_Multiple_Kitchen_Printer_Name() As String
        ' These three lists run in parallel. Index k holds a kitchen code, that kitchen's printer
        ' name and its comma-joined item codes.
        Dim Kitchens As New List(Of String)
        Dim Printers As New List(Of String)
        Dim Items As New List(Of String)
        Dim Item_Code As Long
        Dim Kitchen_Row As Integer
        Dim Kitchen_Index As Integer
        Dim I As Integer

        For I = 0 To Dv_Dtl.Count - 1
            Item_Code = Val(Dv_Dtl(I).Item("Bill_Item_Code").ToString & "")
            ' DataView.Find needs the view sorted on the item code and returns -1 when nothing
            ' matches. An item with no kitchen row goes into no filter, so once any item has a
            ' kitchen, that line prints on no pass.
            Kitchen_Row = Dv_ItemKitchen_Mast.Find(Item_Code)
            If Kitchen_Row < 0 Then Continue For

            ' Find returns a single row, so each item is counted under one kitchen only.
            Kitchen_Index = Kitchens.IndexOf(Dv_ItemKitchen_Mast(Kitchen_Row).Item("Kn_Code").ToString)
            If Kitchen_Index < 0 Then
                Kitchens.Add(Dv_ItemKitchen_Mast(Kitchen_Row).Item("Kn_Code").ToString)
                Printers.Add(Trim(Dv_ItemKitchen_Mast(Kitchen_Row).Item("Kn_Printer_Name").ToString & ""))
                ' A blank printer name is stored as ".", which Print_Kot turns back into "" for
                ' the default printer.
                If Printers(Printers.Count - 1) = "" Then Printers(Printers.Count - 1) = "."
                Items.Add(Item_Code)
            ElseIf Not ("," & Items(Kitchen_Index) & ",").Contains("," & Item_Code & ",") Then
                Items(Kitchen_Index) = Items(Kitchen_Index) & "," & Item_Code
            End If
        Next

        ' With no item in any kitchen, this returns the same one-pass default that Print_Kot
        ' starts with.
        If Kitchens.Count = 0 Then Return ".@$^*"

        For I = 0 To Items.Count - 1
            ' Each item list becomes a DataView RowFilter; for example "3,7" becomes
            ' "Bill_Item_Code in (3,7)".
            Items(I) = "Bill_Item_Code in (" & Items(I) & ")"
        Next
        ' Two kitchens, one of them without a printer, give for example "P1,.@$^*Bill_Item_Code in
        ' (3,7)!#%&Bill_Item_Code in (9)".
        Return String.Join(",", Printers) & "@$^*" & String.Join("!#%&", Items)
    End Function
#End Region

#Region "Sales text"
    ''' <summary>
    ''' Lays out the loaded bill as plain text lines PageWidth characters wide: the bill with prices,
    ''' taxes, discount, totals and tenders, or, for a KOT or a kitchen token, the items and
    ''' quantities alone. Dv_Dtl is read through its current (kitchen) filter.
    ''' </summary>
    Private Function Get_Sales_Print_Text(ByVal PageWidth As Integer) As String
        ' Prop_Print_Multiple_Kitchen on its own also selects the KOT layout, whether or not
        ' Print_Kot is running.
        Dim Is_Kot As Boolean = Prop_Kot_Print Or Prop_Print_Multiple_Kitchen
        Dim Line As String = ""
        Dim Temp_Line As String
        Dim Row_Index As Integer
        Dim Item_Name As String
        Dim Qty_Dec As Integer
        Dim UnitQty As Double
        Dim Tot_Qty As Double
        Dim Sgst_Amt As Double
        Dim Cgst_Amt As Double
        Dim Group_Name As String = Nothing
        Dim Group_Amt As Double
        Dim I As Integer

        ' Reading Dv_Head(0) needs at least one head row; Print_Kot checks the count before it
        ' gets here.
        With Dv_Head(0)
            If Is_Kot = True Then
                Line &= Get_Center_Text("KOT", PageWidth)
            Else
                Line &= Get_Center_Text(Prop_CompName, PageWidth)
                If Trim(Prop_CompAddr1 & "") <> "" Then Line &= vbNewLine & Get_Center_Text(Prop_CompAddr1, PageWidth)
                If Trim(Prop_CompPhone & "") <> "" Then Line &= vbNewLine & Get_Center_Text("Ph : " & Prop_CompPhone, PageWidth)
                If Trim(Prop_CompTin & "") <> "" Then Line &= vbNewLine & Get_Center_Text("GSTIN : " & Prop_CompTin, PageWidth)
                If Trim(Prop_CompTitle & "") <> "" Then Line &= vbNewLine & Get_Center_Text(Prop_CompTitle, PageWidth)
                If Prop_Duplicate = True Then Line &= vbNewLine & Get_Center_Text("DUPLICATE", PageWidth)
            End If
            Line &= vbNewLine & New String("="c, PageWidth)

            ' The left part is padded or cut to PageWidth - 17 characters by LSet. "Date : " plus
            ' a ten-character dd/MM/yyyy date is exactly 17 characters, so RSet fills that column
            ' completely.
            Line &= vbNewLine & LSet(IIf(Is_Kot, "Ticket", "Bill") & " No : " & .Item("Bill_Ref_No").ToString, PageWidth - 17) & RSet("Date : " & Format(.Item("Bill_Date"), "dd/MM/yyyy"), 17)
            Line &= vbNewLine & LSet(Get_Sales_Print_Place(), PageWidth - 17) & RSet("Time : " & Format(.Item("Bill_Time"), "hh:mm tt"), 17)
            ' A head without the steward column gives Nothing, which Val turns into 0. The steward
            ' line then appears only if a steward with code 0 exists.
            Row_Index = Dv_Steward_Mast.Find(Val(Get_Head_Value("Bill_Steward_Code") & ""))
            If Row_Index >= 0 Then Line &= vbNewLine & "Steward : " & Dv_Steward_Mast(Row_Index).Item("Stew_Name")
            Row_Index = Dv_Order_Type.Find(Val(Get_Head_Value("Bill_Order_Type") & ""))
            If Row_Index >= 0 Then Line &= vbNewLine & "Order   : " & Dv_Order_Type(Row_Index).Item("Order_Type_Name")
        End With

        Line &= vbNewLine & New String("="c, PageWidth)
        If Is_Kot = True Then
            ' KOT columns are the name in PageWidth - 8 characters and the quantity right-aligned
            ' in 8. The bill uses 7 + 8 + 9 = 24 characters for quantity, rate and amount, so at
            ' 40 columns the name gets 16.
            Line &= vbNewLine & LSet("Item", PageWidth - 8) & RSet("Qty", 8)
        Else
            Line &= vbNewLine & LSet("Item", PageWidth - 24) & RSet("Qty", 7) & RSet("Rate", 8) & RSet("Amount", 9)
        End If
        Line &= vbNewLine & New String("-"c, PageWidth)

        ' The tax halves are added before the zero-quantity skip, so a line that does not print
        ' still counts in the SGST and CGST totals.
        For I = 0 To Dv_Dtl.Count - 1
            Sgst_Amt += Val(Dv_Dtl(I).Item("Bill_SGst_Amt").ToString & "")
            Cgst_Amt += Val(Dv_Dtl(I).Item("Bill_CGst_Amt").ToString & "")
            UnitQty = Val(Dv_Dtl(I).Item("Bill_Qty").ToString & "")
            If UnitQty = 0 Then Continue For

            Row_Index = Dv_Item.Find(Val(Dv_Dtl(I).Item("Bill_Item_Code").ToString & ""))
            Item_Name = "" : Qty_Dec = 0
            If Row_Index >= 0 Then
                ' The KOT prints the item's short name; the bill prints the full name.
                Item_Name = Trim(Dv_Item(Row_Index).Item(IIf(Is_Kot, "Item_Short_Name", "Item_Name")).ToString & "")
                Qty_Dec = Val(Dv_Item(Row_Index).Item("item_decimal").ToString & "")
            End If
            ' The quantity pattern follows the item's decimals: with 2 decimals, 1.5 prints as
            ' "1.50"; with 0 decimals, "#0" rounds 2.4 to "2".
            Temp_Line = Format(UnitQty, IIf(Qty_Dec = 0, "#0", "#0." & New String("0"c, Qty_Dec)))
            Tot_Qty += UnitQty

            If Is_Kot = True Then
                Line &= vbNewLine & LSet(Item_Name, PageWidth - 8) & RSet(Temp_Line, 8)
            Else
                ' With the inter-group summary the lines come sorted by group; each group opens with
                ' its name and closes with its subtotal.
                If Prop_Print_Inter_GroupSummary = True And Group_Name <> Dv_Dtl(I).Item("Int_Name").ToString Then
                    ' The first group has no subtotal to close, because Group_Name is still
                    ' Nothing until a group has been opened.
                    If Group_Name IsNot Nothing Then Line &= vbNewLine & RSet(Format(Group_Amt, "#0.00"), PageWidth)
                    Group_Name = Dv_Dtl(I).Item("Int_Name").ToString
                    Group_Amt = 0
                    Line &= vbNewLine & "[" & Group_Name & "]"
                End If
                ' The subtotal adds up the basic amounts of printed lines only, since
                ' zero-quantity lines were skipped above.
                Group_Amt += Val(Dv_Dtl(I).Item("Bill_Basic_Amt").ToString & "")
                Line &= vbNewLine & LSet(Item_Name, PageWidth - 24) & RSet(Temp_Line, 7) & RSet(Format(Val(Dv_Dtl(I).Item("Bill_Selling").ToString & ""), "#0.00"), 8) & RSet(Format(Val(Dv_Dtl(I).Item("Bill_Basic_Amt").ToString & ""), "#0.00"), 9)
                ' The discount line puts the percent on the left in PageWidth - 12 characters and
                ' the amount, shown negative, in the last 12.
                If Sales_Print_Ini.Print_ItemDiscount = True And Val(Dv_Dtl(I).Item("Bill_Item_Disc_Amt").ToString & "") <> 0 Then
                    Line &= vbNewLine & LSet("  Discount " & Format(Val(Dv_Dtl(I).Item("Bill_Item_Disc_Perc").ToString & ""), "#0.00") & " %", PageWidth - 12) & RSet("-" & Format(Val(Dv_Dtl(I).Item("Bill_Item_Disc_Amt").ToString & ""), "#0.00"), 12)
                End If
            End If

            ' FindRows needs Dv_Dtl_Note sorted on Bill_Sno. Each line's notes follow it, after
            ' any discount line, in both the KOT and the bill.
            For Each Note As DataRowView In Dv_Dtl_Note.FindRows(Dv_Dtl(I).Item("Bill_Sno"))
                Line &= vbNewLine & "  * " & Note.Item("Bill_Note").ToString
            Next
        Next
        ' The last group opened in the loop is closed here with its subtotal.
        If Group_Name IsNot Nothing Then Line &= vbNewLine & RSet(Format(Group_Amt, "#0.00"), PageWidth)

        Line &= vbNewLine & New String("-"c, PageWidth)
        For I = 0 To Dv_Note.Count - 1
            Line &= vbNewLine & "Note : " & Dv_Note(I).Item("Bill_Note").ToString
        Next

        If Is_Kot = False Then
            With Dv_Head(0)
                ' "#0.###" shows up to three decimals and drops trailing zeros: 3.5 prints as
                ' "3.5" and 3 as "3".
                If Sales_Print_Ini.Print_Tot_Qty = True Then Line &= vbNewLine & LSet("Total Qty", PageWidth - 12) & RSet(Format(Tot_Qty, "#0.###"), 12)
                ' Without Skip_Zero, Get_Amount_Text returns no leading line break, so one is
                ' added here. The skippable lines below bring their own.
                Line &= vbNewLine & Get_Amount_Text("Gross Amount", .Item("Bill_Basic_Amt"), PageWidth)
                Line &= Get_Amount_Text("Item Discount", .Item("Bill_Item_Disc_Amt"), PageWidth, True)
                Line &= Get_Amount_Text("Discount " & Format(Val(.Item("Bill_Cash_Disc1_Perc").ToString & ""), "#0.00") & " %", .Item("Bill_Cash_Disc1_Amt"), PageWidth, True)
                ' Each line keeps its tax split half and half (Get_GST_Amt); the bill shows the two
                ' halves, or the tax as one line when none was split.
                If Sgst_Amt <> 0 Or Cgst_Amt <> 0 Then
                    Line &= Get_Amount_Text("SGST", Sgst_Amt, PageWidth, True)
                    Line &= Get_Amount_Text("CGST", Cgst_Amt, PageWidth, True)
                Else
                    Line &= Get_Amount_Text("Tax", .Item("Bill_Vat_Amt"), PageWidth, True)
                End If
                Line &= Get_Amount_Text("Service Tax " & Format(Val(.Item("Bill_SrvTax_Perc").ToString & ""), "#0.00") & " %", .Item("Bill_SrvTax_Amt"), PageWidth, True)
                Line &= Get_Amount_Text("Service Charge " & Format(Val(.Item("Bill_SrvChrg_Perc").ToString & ""), "#0.00") & " %", .Item("Bill_SrvChrg_Amt"), PageWidth, True)
                Line &= Get_Amount_Text("Round Off", .Item("Bill_Round_Off_Amt"), PageWidth, True)
                Line &= vbNewLine & New String("="c, PageWidth)
                Line &= vbNewLine & Get_Amount_Text("NET AMOUNT", .Item("Bill_Net_Amt"), PageWidth)
                Line &= vbNewLine & New String("="c, PageWidth)
            End With

            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                For I = 0 To Dv_Paym.Count - 1
                    With Dv_Paym(I)
                        Temp_Line = Get_Tender_Print_Name(.Item("Bill_Paym_TenderCode"))
                        ' Cash shows what was handed over and the change returned (a split bill, whose
                        ' payments are added up, shows the amounts).
                        If Val(.Item("Bill_Paym_TenderType").ToString & "") = TenderType.Cash And Val(.Item("Bill_Paym_Tender").ToString & "") <> 0 And Val(Prop_Print_SplitNo) = 0 Then
                            ' Val(Prop_Print_SplitNo) = 0 marks a bill that is not split. Only
                            ' then does a cash payment show the tendered amount and the change
                            ' instead of the amount paid.
                            Line &= vbNewLine & Get_Amount_Text(Temp_Line, .Item("Bill_Paym_Tender"), PageWidth)
                            Line &= Get_Amount_Text("Change", .Item("Bill_Paym_Balance"), PageWidth, True)
                        Else
                            Line &= vbNewLine & Get_Amount_Text(Temp_Line, .Item("Bill_Paym_Amount"), PageWidth)
                        End If
                        ' The reference number is printed on its own indented line, and only when
                        ' it is not blank.
                        If Trim(.Item("Bill_Paym_Ref_Number").ToString & "") <> "" Then Line &= vbNewLine & "  Ref : " & Trim(.Item("Bill_Paym_Ref_Number").ToString)
                    End With
                Next
            End If
        End If

        ' The footer messages go on the bill only; a KOT ends at its notes.
        For Each Temp_Line In New String() {Sales_Print_Ini.Message_1, Sales_Print_Ini.Message_2, Sales_Print_Ini.Message_3}
            If Is_Kot = False And Trim(Temp_Line & "") <> "" Then Line &= vbNewLine & Get_Center_Text(Temp_Line, PageWidth)
        Next

        Return Line
    End Function

    Private Function Get_Center_Text(ByVal Text As String, ByVal PageWidth As Integer) As String
        ' The text is trimmed, cut to the width, and padded on the left by half the space left
        ' over. For example, "KOT" at width 40 gets 37 \ 2 = 18 spaces and no padding on the
        ' right.
        Text = Mid(Trim(Text & ""), 1, PageWidth)
        Return Space((PageWidth - Len(Text)) \ 2) & Text
    End Function

    ''' <summary>
    ''' A label with its amount right-aligned. With Skip_Zero a zero amount gives nothing, else the
    ''' line comes with its own leading line break.
    ''' </summary>
    Private Function Get_Amount_Text(ByVal Label As String, ByVal Amount As Object, ByVal PageWidth As Integer, Optional ByVal Skip_Zero As Boolean = False) As String
        ' Example at width 40: the label is padded to 28 characters and 5 is printed as "5.00",
        ' right-aligned in 12.
        If Skip_Zero = False Then Return LSet(Label, PageWidth - 12) & RSet(Format(Val(Amount.ToString & ""), "#0.00"), 12)
        ' Zero amounts are left out entirely, line break included, so the bill shows no empty
        ' adjustment lines.
        If Val(Amount.ToString & "") = 0 Then Return ""
        Return vbNewLine & LSet(Label, PageWidth - 12) & RSet(Format(Val(Amount.ToString & ""), "#0.00"), 12)
    End Function

    ''' <summary>
    ''' The table of a dine-in bill, else its customer.
    ''' </summary>
    Private Function Get_Sales_Print_Place() As String
        Dim Row_Index As Integer
        ' Order type 1 is treated as a table order. A head without that column gives Nothing, so
        ' Val returns 0 and the customer is shown instead.
        If Val(Get_Head_Value("Bill_Order_Type") & "") = 1 Then
            Row_Index = Dv_Table_Mast.Find(Val(Get_Head_Value("Bill_Table_No") & ""))
            ' A table not found in the master prints its raw number.
            If Row_Index >= 0 Then Return "Table : " & Dv_Table_Mast(Row_Index).Item("Table_Id").ToString
            Return "Table : " & Get_Head_Value("Bill_Table_No").ToString
        End If
        If Dv_Cust.Count > 0 Then Return "Cust : " & Dv_Cust(0).Item("Cust_Name").ToString
        Return ""
    End Function

    ''' <summary>
    ''' A field of the bill head; Nothing for one a split bill's folded head does not carry (order
    ''' type, table, steward).
    ''' </summary>
    Private Function Get_Head_Value(ByVal Field As String) As Object
        ' The column is checked before reading, so a folded split head that lacks the field gives
        ' Nothing instead of throwing.
        If Dv_Head.Table.Columns.Contains(Field) = False Then Return Nothing
        Return Dv_Head(0).Item(Field)
    End Function

    Private Function Get_Tender_Print_Name(ByVal Tender_Code As Object) As String
        ' An unknown tender code prints the generic word "Tender".
        Dim Row_Index As Integer = Dv_Tender.Find(Val(Tender_Code.ToString & ""))
        If Row_Index < 0 Then Return "Tender"
        Return Trim(Dv_Tender(Row_Index).Item("Description").ToString)
    End Function
#End Region

#Region "Print Page - Sales Invoice"
    ''' <summary>
    ''' The boxed bill: company heading from the CompName/CompAddr settings, bill number, date, time,
    ''' table or customer and steward in boxes, the items in the columns of the item settings, the
    ''' totals, the tenders and the footer messages. PC_Height is left at the height used, for roll
    ''' paper.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_01(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim StrLine As String
        Dim StrF As New StringFormat
        Dim strR As New StringFormat
        Dim StrC As New StringFormat
        Dim N1 As Font
        Dim P1 As New Pen(Color.Gray, 1)
        Dim R1 As Rectangle
        Dim Print_Desc As Rectangle
        Dim Print_Qty As Rectangle
        Dim Print_Rate As Rectangle
        Dim Print_Amt As Rectangle
        Dim L1 As Integer
        Dim I1 As Integer
        Dim R As Integer
        Dim F1 As String = "Arial Narrow"
        Dim F2 As Integer = 10
        Dim Row_Index As Integer
        Dim Qty_Dec As Integer
        Dim UnitQty As Double
        Dim Tot_Qty As Double
        Dim Sgst_Amt As Double
        Dim Cgst_Amt As Double
        Dim Group_Name As String = Nothing
        Dim Group_Amt As Double
        Dim I As Integer

        StrF.Alignment = StringAlignment.Near
        StrF.LineAlignment = StringAlignment.Center
        strR.Alignment = StringAlignment.Far
        strR.LineAlignment = StringAlignment.Center
        StrC.Alignment = StringAlignment.Center
        StrC.LineAlignment = StringAlignment.Center

        Try
            ' Mono places printed text at point positions whatever the page unit, so the page is
            ' drawn in points, scaled to the hundredths of an inch the layout is measured in.
            e.Graphics.PageUnit = GraphicsUnit.Point
            ' One point is 1/72 inch and one hundredth of an inch is 0.72 point, so after this
            ' scale every coordinate below is in hundredths of an inch. For example, 100 units
            ' print as one inch.
            e.Graphics.ScaleTransform(0.72F, 0.72F)
            ' MarginBounds is given in hundredths of an inch, the same unit as the scaled layout,
            ' so L1 is the usable width.
            L1 = e.MarginBounds.Width
            ' I1 is the running top of the next block, moved down after everything drawn.
            I1 = 0

            With Sales_Print_Ini
                ' Heading blocks: a top of 0 places the block under the previous one, a width of 0
                ' stretches it to the right edge.
                If .CompName_Top <> -999 Then
                    ' A top of -999 leaves the company name out. The following blocks then start
                    ' from the top of the page.
                    N1 = Get_Print_Font(.CompName_Font_Name, .CompName_Font_Size, If(.CompName_Font_Bold = 0, FontStyle.Regular, FontStyle.Bold))
                    R1 = New Rectangle(.CompName_Left, IIf(.CompName_Top = 0, I1, .CompName_Top), IIf(.CompName_Width = 0, L1 - .CompName_Left, .CompName_Width), .CompName_Height)
                    e.Graphics.DrawString(Prop_CompName, N1, Brushes.Black, R1, Get_Print_Align(.CompName_Align, StrF, strR, StrC))
                    ' Each block's bottom becomes I1, so a later block with top 0 flows directly
                    ' under it.
                    I1 = R1.Bottom
                End If
                If Trim(Prop_CompAddr1 & "") <> "" Then
                    N1 = Get_Print_Font(.CompAddr1_Font_Name, .CompAddr1_Font_Size, If(.CompAddr1_Font_Bold = 0, FontStyle.Regular, FontStyle.Bold))
                    R1 = New Rectangle(.CompAddr1_Left, IIf(.CompAddr1_Top = 0, I1, .CompAddr1_Top), IIf(.CompAddr1_Width = 0, L1 - .CompAddr1_Left, .CompAddr1_Width), .CompAddr1_Height)
                    e.Graphics.DrawString(Prop_CompAddr1, N1, Brushes.Black, R1, Get_Print_Align(.CompAddr1_Align, StrF, strR, StrC))
                    I1 = R1.Bottom
                End If
                ' The phone and GSTIN share one line, which uses the CompAddr2 settings; with both
                ' blank, the block is skipped.
                StrLine = Trim(IIf(Trim(Prop_CompPhone & "") = "", "", "Ph : " & Prop_CompPhone) & IIf(Trim(Prop_CompTin & "") = "", "", "   GSTIN : " & Prop_CompTin))
                If StrLine <> "" Then
                    N1 = Get_Print_Font(.CompAddr2_Font_Name, .CompAddr2_Font_Size, If(.CompAddr2_Font_Bold = 0, FontStyle.Regular, FontStyle.Bold))
                    R1 = New Rectangle(.CompAddr2_Left, IIf(.CompAddr2_Top = 0, I1, .CompAddr2_Top), IIf(.CompAddr2_Width = 0, L1 - .CompAddr2_Left, .CompAddr2_Width), .CompAddr2_Height)
                    e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, Get_Print_Align(.CompAddr2_Align, StrF, strR, StrC))
                    I1 = R1.Bottom
                End If
            End With

            ' R is the height of the heading and box rows until the item loop switches it to the
            ' line height.
            R = 20
            N1 = Get_Print_Font(F1, F2 + 1, FontStyle.Bold)
            StrLine = Trim(Prop_CompTitle & "")
            ' "(DUPLICATE)" is appended to the title, or stands alone when there is no title.
            If Prop_Duplicate = True Then StrLine = Trim(StrLine & " (DUPLICATE)")
            If StrLine <> "" Then
                R1 = New Rectangle(0, I1 + 4, L1, R)
                e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrC)
                I1 = R1.Bottom
            End If

            ' Two rows of label and value boxes: 15 %, 35 %, 15 %, 35 % of the width.
            N1 = Get_Print_Font(F1, F2, FontStyle.Regular)
            ' A small gap before the two rows of bill boxes.
            I1 += 6
            Row_Index = Dv_Steward_Mast.Find(Val(Get_Head_Value("Bill_Steward_Code") & ""))
            Draw_Bill_Box_Row(e, N1, I1, R, L1, "Bill No", Dv_Head(0).Item("Bill_Ref_No").ToString, "Date", Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy"))
            I1 += R
            Draw_Bill_Box_Row(e, N1, I1, R, L1, "Steward", If(Row_Index >= 0, Dv_Steward_Mast(Row_Index).Item("Stew_Name").ToString, ""), "Time", Format(Dv_Head(0).Item("Bill_Time"), "hh:mm tt"))
            I1 += R
            ' The place line is drawn unboxed, and only when there is a table or a customer.
            StrLine = Get_Sales_Print_Place()
            If StrLine <> "" Then
                R1 = New Rectangle(0, I1 + 2, L1, R)
                e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrF)
                I1 = R1.Bottom
            End If
            ' Customer address lines follow the Print_Cust_* settings.
            If Dv_Cust.Count > 0 Then
                With Dv_Cust(0)
                    ' IIf evaluates both branches, so all these customer columns are read even
                    ' when their print flags are off.
                    For Each StrLine In New String() {IIf(Sales_Print_Ini.Print_Cust_Address1, .Item("Cust_Address_1").ToString, ""),
                                                      IIf(Sales_Print_Ini.Print_Cust_Address2, Trim(.Item("Cust_Address_2").ToString & " " & .Item("Cust_Address_3").ToString), ""),
                                                      IIf(Sales_Print_Ini.Print_Cust_PlaceCity, Trim(.Item("Cust_Place").ToString & " " & .Item("Cust_City").ToString), ""),
                                                      IIf(Sales_Print_Ini.Print_Cust_Phone And Trim(.Item("Cust_Mobile").ToString & "") <> "", "Mobile : " & .Item("Cust_Mobile").ToString, "")}
                        ' Lines turned off or blank take no space.
                        If Trim(StrLine & "") = "" Then Continue For
                        R1 = New Rectangle(0, I1, L1, 16)
                        e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrF)
                        I1 = R1.Bottom
                    Next
                End With
            End If

            ' Item heading band; the columns are 50 / 13 / 17 / 20 % unless the item settings place
            ' them.
            I1 += 6
            ' Worked example with L1 = 300: the description is 150 wide, quantity 39 and rate 51.
            ' Amount takes 300 - 240 = 60, so the columns always end exactly at the right edge.
            Print_Desc = New Rectangle(0, I1, L1 * 0.5, R)
            Print_Qty = New Rectangle(Print_Desc.Right, I1, L1 * 0.13, R)
            Print_Rate = New Rectangle(Print_Qty.Right, I1, L1 * 0.17, R)
            Print_Amt = New Rectangle(Print_Rate.Right, I1, L1 - Print_Rate.Right, R)
            With Sales_Print_Ini
                ' When an item setting's Print flag is 1, the column takes its own left and width
                ' from the ini. A moved Amount column also moves every total drawn under it.
                If Val(.Print_Item_Desc(.Print)) = 1 Then Print_Desc = New Rectangle(Val(.Print_Item_Desc(.Left)), I1, Val(.Print_Item_Desc(.Width)), R)
                If Val(.Print_Item_Qty(.Print)) = 1 Then Print_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), I1, Val(.Print_Item_Qty(.Width)), R)
                If Val(.Print_Item_Rate(.Print)) = 1 Then Print_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), I1, Val(.Print_Item_Rate(.Width)), R)
                If Val(.Print_Item_Amt(.Print)) = 1 Then Print_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), I1, Val(.Print_Item_Amt(.Width)), R)
            End With
            R1 = New Rectangle(0, I1, L1, R)
            ' The pen's colour gives the brush that fills the heading band; the pen is set back to
            ' gray before the rule line below.
            P1.Color = Color.LightGray
            e.Graphics.FillRectangle(P1.Brush, R1)
            e.Graphics.DrawRectangle(Pens.Gray, R1)
            N1 = Get_Print_Font(F1, F2 + 1, FontStyle.Bold)
            e.Graphics.DrawString("Description", N1, Brushes.Black, Print_Desc, StrF)
            e.Graphics.DrawString("Qty", N1, Brushes.Black, Print_Qty, strR)
            e.Graphics.DrawString("Rate", N1, Brushes.Black, Print_Rate, strR)
            e.Graphics.DrawString("Amount", N1, Brushes.Black, Print_Amt, strR)
            I1 = R1.Bottom + 2

            N1 = Get_Print_Font(F1, F2, FontStyle.Regular)
            ' The item row height comes from LineItemHeight, with 15 when it is zero or negative.
            R = Sales_Print_Ini.LineItemHeight
            If R <= 0 Then R = 15
            ' The taxes, zero-quantity skip and group headings follow the same rules as the text
            ' layout, so both bill styles agree.
            For I = 0 To Dv_Dtl.Count - 1
                Sgst_Amt += Val(Dv_Dtl(I).Item("Bill_SGst_Amt").ToString & "")
                Cgst_Amt += Val(Dv_Dtl(I).Item("Bill_CGst_Amt").ToString & "")
                UnitQty = Val(Dv_Dtl(I).Item("Bill_Qty").ToString & "")
                If UnitQty = 0 Then Continue For
                Tot_Qty += UnitQty

                If Prop_Print_Inter_GroupSummary = True And Group_Name <> Dv_Dtl(I).Item("Int_Name").ToString Then
                    If Group_Name IsNot Nothing Then
                        ' The closing group subtotal is drawn bold under the Amount column.
                        e.Graphics.DrawString(Format(Group_Amt, "#0.00"), Get_Print_Font(F1, F2, FontStyle.Bold), Brushes.Black, New Rectangle(Print_Amt.Left, I1, Print_Amt.Width, R), strR)
                        I1 += R
                    End If
                    Group_Name = Dv_Dtl(I).Item("Int_Name").ToString
                    Group_Amt = 0
                    ' The group name is drawn bold and underlined across the full width.
                    e.Graphics.DrawString(Group_Name, Get_Print_Font(F1, F2, FontStyle.Bold Or FontStyle.Underline), Brushes.Black, New Rectangle(0, I1, L1, R), StrF)
                    I1 += R
                End If
                Group_Amt += Val(Dv_Dtl(I).Item("Bill_Basic_Amt").ToString & "")

                Row_Index = Dv_Item.Find(Val(Dv_Dtl(I).Item("Bill_Item_Code").ToString & ""))
                StrLine = "" : Qty_Dec = 0
                If Row_Index >= 0 Then
                    StrLine = Trim(Dv_Item(Row_Index).Item("Item_Name").ToString & "")
                    Qty_Dec = Val(Dv_Item(Row_Index).Item("item_decimal").ToString & "")
                End If
                e.Graphics.DrawString(StrLine, N1, Brushes.Black, New Rectangle(Print_Desc.Left, I1, Print_Desc.Width, R), StrF)
                ' The quantity uses the item's decimals, as on the text bill.
                e.Graphics.DrawString(Format(UnitQty, IIf(Qty_Dec = 0, "#0", "#0." & New String("0"c, Qty_Dec))), N1, Brushes.Black, New Rectangle(Print_Qty.Left, I1, Print_Qty.Width, R), strR)
                e.Graphics.DrawString(Format(Val(Dv_Dtl(I).Item("Bill_Selling").ToString & ""), "#0.00"), N1, Brushes.Black, New Rectangle(Print_Rate.Left, I1, Print_Rate.Width, R), strR)
                e.Graphics.DrawString(Format(Val(Dv_Dtl(I).Item("Bill_Basic_Amt").ToString & ""), "#0.00"), N1, Brushes.Black, New Rectangle(Print_Amt.Left, I1, Print_Amt.Width, R), strR)
                I1 += R

                If Sales_Print_Ini.Print_ItemDiscount = True And Val(Dv_Dtl(I).Item("Bill_Item_Disc_Amt").ToString & "") <> 0 Then
                    e.Graphics.DrawString("   Discount " & Format(Val(Dv_Dtl(I).Item("Bill_Item_Disc_Perc").ToString & ""), "#0.00") & " %", N1, Brushes.Black, New Rectangle(0, I1, Print_Amt.Left, R), StrF)
                    e.Graphics.DrawString("-" & Format(Val(Dv_Dtl(I).Item("Bill_Item_Disc_Amt").ToString & ""), "#0.00"), N1, Brushes.Black, New Rectangle(Print_Amt.Left, I1, Print_Amt.Width, R), strR)
                    I1 += R
                End If
                ' Notes use an italic font one size smaller and take a full row each.
                For Each Note As DataRowView In Dv_Dtl_Note.FindRows(Dv_Dtl(I).Item("Bill_Sno"))
                    e.Graphics.DrawString("   * " & Note.Item("Bill_Note").ToString, Get_Print_Font(F1, F2 - 1, FontStyle.Italic), Brushes.Black, New Rectangle(0, I1, L1, R), StrF)
                    I1 += R
                Next
            Next
            If Group_Name IsNot Nothing Then
                e.Graphics.DrawString(Format(Group_Amt, "#0.00"), Get_Print_Font(F1, F2, FontStyle.Bold), Brushes.Black, New Rectangle(Print_Amt.Left, I1, Print_Amt.Width, R), strR)
                I1 += R
            End If
            P1.Color = Color.Gray
            ' The rule is drawn 2 units below the last line; I1 then moves past it.
            e.Graphics.DrawLine(P1, 0, I1 + 2, L1, I1 + 2)
            I1 += 4

            For I = 0 To Dv_Note.Count - 1
                e.Graphics.DrawString("Note : " & Dv_Note(I).Item("Bill_Note").ToString, N1, Brushes.Black, New Rectangle(0, I1, L1, R), StrF)
                I1 += R
            Next

            ' Totals, each amount under the Amount column; zero adjustments are left out.
            With Dv_Head(0)
                ' Tot_Qty is passed as an already formatted string. Draw_Bill_Total prints strings
                ' as they are and never skips this line.
                If Sales_Print_Ini.Print_Tot_Qty = True Then I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Total Qty", Format(Tot_Qty, "#0.###"))
                I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Gross Amount", .Item("Bill_Basic_Amt"))
                I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Item Discount", .Item("Bill_Item_Disc_Amt"), True)
                I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Discount " & Format(Val(.Item("Bill_Cash_Disc1_Perc").ToString & ""), "#0.00") & " %", .Item("Bill_Cash_Disc1_Amt"), True)
                ' SGST and CGST lines replace the single Tax line only when some line carried a
                ' split.
                If Sgst_Amt <> 0 Or Cgst_Amt <> 0 Then
                    I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "SGST", Sgst_Amt, True)
                    I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "CGST", Cgst_Amt, True)
                Else
                    I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Tax", .Item("Bill_Vat_Amt"), True)
                End If
                I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Service Tax " & Format(Val(.Item("Bill_SrvTax_Perc").ToString & ""), "#0.00") & " %", .Item("Bill_SrvTax_Amt"), True)
                I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Service Charge " & Format(Val(.Item("Bill_SrvChrg_Perc").ToString & ""), "#0.00") & " %", .Item("Bill_SrvChrg_Amt"), True)
                I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Round Off", .Item("Bill_Round_Off_Amt"), True)

                ' The net amount takes the BillNetAmt font when its print flag is set.
                N1 = Get_Print_Font(F1, F2 + 3, FontStyle.Bold)
                With Sales_Print_Ini
                    ' The net amount font from the ini is used only when its print flag is 1 and a
                    ' font name is given. A size of zero or less falls back to F2 + 3.
                    If Val(.Print_Bill_Net_Amt(.Print)) = 1 And Trim(.Print_Bill_Net_Amt(.FontName) & "") <> "" Then
                        N1 = Get_Print_Font(.Print_Bill_Net_Amt(.FontName), IIf(Val(.Print_Bill_Net_Amt(.FontSize)) <= 0, F2 + 3, Val(.Print_Bill_Net_Amt(.FontSize))), If(Val(.Print_Bill_Net_Amt(.FontBold)) = 0, FontStyle.Regular, FontStyle.Bold))
                    End If
                End With
                ' The net amount band is 8 units taller than a line, giving room for the larger
                ' font.
                R1 = New Rectangle(0, I1 + 2, L1, R + 8)
                P1.Color = Color.LightGray
                e.Graphics.FillRectangle(P1.Brush, R1)
                e.Graphics.DrawRectangle(Pens.Gray, R1)
                e.Graphics.DrawString("NET AMOUNT", N1, Brushes.Black, R1, StrF)
                e.Graphics.DrawString(Format(Val(.Item("Bill_Net_Amt").ToString & ""), "#0.00"), N1, Brushes.Black, R1, strR)
                I1 = R1.Bottom + 4
            End With

            N1 = Get_Print_Font(F1, F2, FontStyle.Regular)
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                For I = 0 To Dv_Paym.Count - 1
                    With Dv_Paym(I)
                        StrLine = Get_Tender_Print_Name(.Item("Bill_Paym_TenderCode"))
                        ' The cash test is the same as on the text bill.
                        If Val(.Item("Bill_Paym_TenderType").ToString & "") = TenderType.Cash And Val(.Item("Bill_Paym_Tender").ToString & "") <> 0 And Val(Prop_Print_SplitNo) = 0 Then
                            I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, StrLine, .Item("Bill_Paym_Tender"))
                            I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Change", .Item("Bill_Paym_Balance"), True)
                        Else
                            I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, StrLine, .Item("Bill_Paym_Amount"))
                        End If
                        ' The reference is drawn in the amount column as plain text.
                        If Trim(.Item("Bill_Paym_Ref_Number").ToString & "") <> "" Then I1 = Draw_Bill_Total(e, N1, I1, R, L1, Print_Amt, "Ref", Trim(.Item("Bill_Paym_Ref_Number").ToString))
                    End With
                Next
            End If

            ' Tax summary by rate.
            If Prop_Print_Tax_Summary = 1 And Dv_TaxSum IsNot Nothing Then
                I1 += 4
                For I = 0 To Dv_TaxSum.Count - 1
                    ' One line per tax rate: rate, taxable amount, then the SGST and CGST amounts,
                    ' each with two decimals.
                    StrLine = "Tax " & Format(Val(Dv_TaxSum(I).Item("Bill_Vat_Perc").ToString & ""), "#0.00") & " % on " & Format(Val(Dv_TaxSum(I).Item("Bill_Net_Amt").ToString & ""), "#0.00") & "  SGST " & Format(Val(Dv_TaxSum(I).Item("bill_sgst_amt").ToString & ""), "#0.00") & "  CGST " & Format(Val(Dv_TaxSum(I).Item("bill_cgst_amt").ToString & ""), "#0.00")
                    e.Graphics.DrawString(StrLine, Get_Print_Font(F1, F2 - 1, FontStyle.Regular), Brushes.Black, New Rectangle(0, I1, L1, R), StrF)
                    I1 += R
                Next
            End If

            ' Footer messages, then the bottom skip lines.
            N1 = Get_Print_Font(F1, F2, FontStyle.Bold)
            ' A blank line's height separates the tenders from the messages.
            I1 += R
            For Each StrLine In New String() {Sales_Print_Ini.Message_1, Sales_Print_Ini.Message_2, Sales_Print_Ini.Message_3}
                If Trim(StrLine & "") = "" Then Continue For
                e.Graphics.DrawString(StrLine, N1, Brushes.Black, New Rectangle(0, I1, L1, 18), StrC)
                I1 += 18
            Next
            ' Each Bottom_Skip adds one empty line height, giving the roll extra paper to tear.
            For I = 1 To Sales_Print_Ini.Bottom_Skip
                I1 += R
            Next

            ' One more line height is added to the used height. The value is in the scaled layout
            ' unit of hundredths of an inch.
            PC_Height = I1 + R

        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_01", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The plain bill: the same lines as the DOS print, 40 columns in a fixed-pitch font.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_02(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' A fixed-pitch font keeps the 40 text columns aligned. Each line is 14 units, about one
        ' seventh of an inch.
        Dim N1 As Font = Get_Print_Font("Courier New", 9, FontStyle.Regular)
        Dim R As Integer = 14
        Dim I1 As Integer = 0

        Try
            ' Mono places printed text at point positions whatever the page unit, so the page is
            ' drawn in points, scaled to the hundredths of an inch the layout is measured in.
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.ScaleTransform(0.72F, 0.72F)
            ' Each text line is drawn at the left edge, one row below the last.
            For Each StrLine As String In Split(Get_Sales_Print_Text(40), vbNewLine)
                e.Graphics.DrawString(StrLine, N1, Brushes.Black, 0, I1)
                I1 += R
            Next
            ' The bottom skip is added as whole line heights, as on the boxed bill.
            I1 += R * Sales_Print_Ini.Bottom_Skip
            PC_Height = I1 + R

        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_02", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A font for the bill pages, enlarged by as much as their point scale shrinks it, so it prints
    ''' at its size.
    ''' </summary>
    Private Function Get_Print_Font(ByVal Name As String, ByVal Size As Single, ByVal Style As FontStyle) As Font
        ' Example: size 10 becomes about 13.89 points, which the 0.72 scale brings back to 10 on
        ' paper.
        Return New Font(Name, Size / 0.72F, Style)
    End Function

    ''' <summary>
    ''' L, R or anything else (centre) by the first letter, as the kitchen token reads its alignment.
    ''' </summary>
    Private Function Get_Print_Align(ByVal Align As String, ByVal StrF As StringFormat, ByVal strR As StringFormat, ByVal StrC As StringFormat) As StringFormat
        ' A blank or Nothing alignment gives "" here, so it is centred.
        If Mid(Align & "", 1, 1).ToUpper = "L" Then Return StrF
        If Mid(Align & "", 1, 1).ToUpper = "R" Then Return strR
        Return StrC
    End Function

    Private Sub Draw_Bill_Box_Row(ByVal e As PrintPageEventArgs, ByVal N1 As Font, ByVal Top As Integer, ByVal Height As Integer, ByVal Width As Integer,
                                  ByVal Label1 As String, ByVal Value1 As String, ByVal Label2 As String, ByVal Value2 As String)
        Dim StrF As New StringFormat With {.LineAlignment = StringAlignment.Center}
        Dim Left As Integer = 0
        Dim Part As Integer = 0
        For Each Cell As String In New String() {Label1, Value1, Label2, Value2}
            ' Labels take 15 % and values 35 %, filling the whole width. With Width 300 the boxes
            ' are 45, 105, 45 and 105 wide.
            Dim R1 As New Rectangle(Left, Top, Width * IIf(Part Mod 2 = 0, 0.15, 0.35), Height)
            ' Only the label boxes are shaded.
            If Part Mod 2 = 0 Then e.Graphics.FillRectangle(Brushes.LightGray, R1)
            e.Graphics.DrawRectangle(Pens.Gray, R1)
            e.Graphics.DrawString(Cell, N1, Brushes.Black, R1, StrF)
            Left = R1.Right
            Part += 1
        Next
    End Sub

    ''' <summary>
    ''' One total line: the label right-aligned before the Amount column, the amount in it. With
    ''' Skip_Zero a zero amount draws nothing. Returns the next line's top.
    ''' </summary>
    Private Function Draw_Bill_Total(ByVal e As PrintPageEventArgs, ByVal N1 As Font, ByVal Top As Integer, ByVal Height As Integer, ByVal Width As Integer,
                                     ByVal Print_Amt As Rectangle, ByVal Label As String, ByVal Amount As Object, Optional ByVal Skip_Zero As Boolean = False) As Integer
        Dim strR As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
        ' Anything that is not numeric, DBNull included, is drawn as its text and never skipped;
        ' DBNull draws an empty amount.
        Dim Text As String = Amount.ToString
        If IsNumeric(Amount) Then
            ' A numeric string such as "0" is skipped as well, when Skip_Zero is set.
            If Skip_Zero = True And Val(Amount.ToString & "") = 0 Then Return Top
            ' Numbers get two decimals. Strings keep their own form, so a preformatted quantity
            ' such as "3.5" stays as it is.
            If Not TypeOf Amount Is String Then Text = Format(Val(Amount.ToString & ""), "#0.00")
        End If
        ' The label fills everything left of the Amount column, right-aligned, so it sits against
        ' the amount.
        e.Graphics.DrawString(Label, N1, Brushes.Black, New Rectangle(0, Top, Print_Amt.Left, Height), strR)
        e.Graphics.DrawString(Text, N1, Brushes.Black, New Rectangle(Print_Amt.Left, Top, Width - Print_Amt.Left, Height), strR)
        Return Top + Height
    End Function
#End Region

#Region "Session Settlement"
    ''' <summary>
    ''' Loads the settled bills of the session Print_RefNo (or, when it is 0, of the dates
    ''' Print_FromDate to Print_ToDate), with the open tickets when Print_Pending_Due is set, into the
    ''' views SessSettlement_DosPrint_Job_01 reads, then prints or previews it: Dv_Head the sales
    ''' totals and ticket counts, Dv_Dtl the order lines, Dv_Tender the tenders, Dv_Sales the users
    ''' and Dv_Paym the categories.
    ''' </summary>
    Public Sub Print_Session_Settlement()
        ' This subquery is built once and placed inside every one of the five report queries, so
        ' they all cover the same bills.
        Dim Bill_Qur As String = Get_SessSettle_Bill_Qur()

        ' Each view gets its own table, later released by name.
        Dv_Head = Get_SessSettle_Print_Dv("SessSettle_Print_Head", Get_SessSettle_Head_Sql(Bill_Qur))
        Dv_Dtl = Get_SessSettle_Print_Dv("SessSettle_Print_Order", Get_SessSettle_Order_Sql(Bill_Qur))
        Dv_Tender = Get_SessSettle_Print_Dv("SessSettle_Print_Tender", Get_SessSettle_Tender_Sql(Bill_Qur))
        Dv_Sales = Get_SessSettle_Print_Dv("SessSettle_Print_User", Get_SessSettle_User_Sql(Bill_Qur))
        Dv_Paym = Get_SessSettle_Print_Dv("SessSettle_Print_Categ", Get_SessSettle_Categ_Sql(Bill_Qur))

        ' Output is produced only in DOS mode; otherwise the views are loaded and released without
        ' printing.
        If Prop_DosMode_Print = True Then
            SessSettlement_DosPrint_Job_01()
        End If

        Con.Remove_DataTable("SessSettle_Print_Head", False)
        Con.Remove_DataTable("SessSettle_Print_Order", False)
        Con.Remove_DataTable("SessSettle_Print_Tender", False)
        Con.Remove_DataTable("SessSettle_Print_User", False)
        Con.Remove_DataTable("SessSettle_Print_Categ", False)
        ' The views are disposed after their tables are removed.
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Tender.Dispose()
        Dv_Sales.Dispose()
        Dv_Paym.Dispose()
    End Sub

    Private Function Get_SessSettle_Print_Dv(ByVal Table_Name As String, ByVal Sql_Query As String) As DataView
        ' The old table of that name is dropped first, so no earlier run's rows remain in it when
        ' Fill_DataSet fills it.
        Con.Remove_DataTable(Table_Name, False)
        Con.Fill_DataSet(Sql_Query, Table_Name, False)
        ' The view has no filter or sort and shows the current rows in query order.
        Return New DataView(Con.Con_DataSet.Tables(Table_Name), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' The bill numbers the report covers: those paid in the session, or those dated in the period
    ''' (one date is matched exactly, a range takes both ends).
    ''' </summary>
    Private Function Get_SessSettle_Bill_Qur() As String
        ' Type 15 payments carrying the session code give the bill numbers. A bill paid by two
        ' tenders appears twice, which does not matter for the IN test.
        If Val(Prop_Print_RefNo) <> 0 Then
            Return "select Bill_Paym_Tran_No from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        End If
        ' The dates go into the SQL text as literals in MM/dd/yyyy form; a single day is matched
        ' with equality.
        If Prop_Print_FromDate = Prop_Print_ToDate Then
            Return "select Bill_No from Tran_Sales_Head where Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
        End If
        ' BETWEEN includes both the from date and the to date.
        Return "select Bill_No from Tran_Sales_Head where Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
    End Function

    ''' <summary>
    ''' Settled bills count as paid (Paid 1); the open tickets join as unpaid (Paid 0) only when
    ''' pending dues are asked for. The sales figures are the paid bills'; the ticket counts take
    ''' both. No row comes back when there is nothing at all.
    ''' </summary>
    Private Function Get_SessSettle_Head_Sql(ByVal Bill_Qur As String) As String
        ' Both halves of the union select the same column list, so their columns line up under one
        ' alias.
        Dim Cols As String = "Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Cash_Disc1_Amt, Bill_SrvTax_Amt, Bill_SrvChrg_Amt, Bill_Round_Off_Amt, Bill_Net_Amt"

        ' Multiplying by Paid makes each open ticket add 0 to every sales figure.
        SqlQuery = "select sum(Paid * Bill_Basic_Amt) as Bill_Basic_Amt"
        SqlQuery &= ", sum(Paid * Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt"
        SqlQuery &= ", sum(Paid * Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt"
        SqlQuery &= ", sum(Paid * Bill_SrvTax_Amt) as Bill_SrvTax_Amt"
        SqlQuery &= ", sum(Paid * Bill_SrvChrg_Amt) as Bill_SrvChrg_Amt"
        SqlQuery &= ", sum(Paid * Bill_Round_Off_Amt) as Bill_Round_Off_Amt"
        SqlQuery &= ", sum(Paid * Bill_Net_Amt) as Bill_Net_Amt"
        SqlQuery &= ", count(*) as Ticket_Count"
        SqlQuery &= ", sum(Paid) as Paid_Count"
        SqlQuery &= ", sum(Paid * Bill_Net_Amt) as Paid_Amt"
        ' Because every settled bill has Paid 1, the count of all rows minus the sum of Paid is
        ' the number of open tickets.
        SqlQuery &= ", count(*) - sum(Paid) as UnPaid_Count"
        ' 1 - Paid is 1 only for open tickets, so this adds up their net amounts alone.
        SqlQuery &= ", sum((1 - Paid) * Bill_Net_Amt) as UnPaid_Amt"
        ' Sales Total/KOT Count: for example 300.00 over 4 tickets gives 75.00.
        SqlQuery &= ", round(sum(Paid * Bill_Net_Amt) / count(*), 2) as Avg_Amt"
        SqlQuery &= " from (select 1 as Paid, " & Cols & " from Tran_Sales_Head where Bill_No in (" & Bill_Qur & ")"
        ' The open tickets join without any date or session condition, so every ticket still open
        ' is counted.
        If Print_Pending_Due = True Then SqlQuery &= " union all select 0 as Paid, " & Cols & " from Tran_Ticket_Head"
        ' Without a GROUP BY, an aggregate query would return one row of nulls when nothing
        ' matched. The HAVING clause removes that row, so Dv_Head is empty instead.
        SqlQuery &= ") h having count(*) > 0"
        Return SqlQuery
    End Function

    ''' <summary>
    ''' Orders of the same bills and tickets: submitted lines, voided value (void quantity times
    ''' selling) and complimentary lines (100 % line discount, at their basic amount), as the
    ''' item-wise report counts them.
    ''' </summary>
    Private Function Get_SessSettle_Order_Sql(ByVal Bill_Qur As String) As String
        Dim Cols As String = "Bill_Ord_No, Bill_Qty, Bill_Void_Qty, Bill_Selling, Bill_Item_Disc_Perc, Bill_Basic_Amt, Bill_Net_Amt"

        ' This counts distinct Bill_Ord_No values over all the rows together, not per bill.
        SqlQuery = "select count(distinct Bill_Ord_No) as Order_Count"
        ' A line with any void quantity adds nothing to Submitted; its value is counted under Void
        ' instead.
        SqlQuery &= ", sum(case when Bill_Void_Qty = 0 then Bill_Net_Amt else 0 end) as Submitted"
        SqlQuery &= ", sum(case when Bill_Void_Qty = 0 then 1 else 0 end) as Submitted_Count"
        ' Worked example: 2 voided at 50.00 adds 100.00 to Void.
        SqlQuery &= ", sum(Bill_Void_Qty * Bill_Selling) as Void"
        SqlQuery &= ", sum(case when Bill_Void_Qty <> 0 then 1 else 0 end) as Void_Count"
        ' A complimentary line is one with a 100 % line discount, valued at its basic amount
        ' before the discount.
        SqlQuery &= ", sum(case when Bill_Item_Disc_Perc = 100 then Bill_Basic_Amt else 0 end) as Compl"
        SqlQuery &= ", sum(case when Bill_Item_Disc_Perc = 100 then 1 else 0 end) as Compl_Count"
        SqlQuery &= " from (select " & Cols & " from Tran_Sales_Dtl where Bill_No in (" & Bill_Qur & ")"
        ' Only ticket lines whose head still exists in Tran_Ticket_Head are taken.
        If Print_Pending_Due = True Then SqlQuery &= " union all select " & Cols & " from Tran_Ticket_Dtl where Bill_No in (select Bill_No from Tran_Ticket_Head)"
        SqlQuery &= ") d having count(*) > 0"
        Return SqlQuery
    End Function

    ''' <summary>
    ''' Collections per tender with each tender's share of the total, for example cash 150.00 of
    ''' 200.00 gives 75.00.
    ''' </summary>
    Private Function Get_SessSettle_Tender_Sql(ByVal Bill_Qur As String) As String
        SqlQuery = "select max(Description) as Print_Name"
        SqlQuery &= ", sum(Bill_Paym_Amount) as Bill_Paym_Amount"
        ' The windowed sum over the grouped sums is the total of all tenders. NULLIF turns a zero
        ' total into NULL, so the share becomes NULL instead of a division by zero. 100.00 keeps
        ' the division decimal.
        SqlQuery &= ", round(sum(Bill_Paym_Amount) * 100.00 / nullif(sum(sum(Bill_Paym_Amount)) over(), 0), 2) as ContPerc"
        SqlQuery &= " from Tran_Paym_Dtl"
        ' The inner join leaves out payments whose tender code is not in Mast_Tender.
        SqlQuery &= " inner join Mast_Tender on Tid_Pk = Bill_Paym_TenderCode"
        SqlQuery &= " where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No in (" & Bill_Qur & ")"
        ' Grouping by Tid_Pk gives one row per tender, so max(Description) simply returns that
        ' tender's description. Displayorder sets the printed order.
        SqlQuery &= " group by Tid_Pk, Displayorder order by Displayorder"
        Return SqlQuery
    End Function

    Private Function Get_SessSettle_User_Sql(ByVal Bill_Qur As String) As String
        ' The left join keeps bills whose user is missing from Mast_User; ISNULL then shows the
        ' raw User_Id.
        SqlQuery = "select isnull(max(u.User_Name), h.User_Id) as User_Name"
        SqlQuery &= ", sum(h.Bill_Net_Amt) as Bill_Net_Amt"
        SqlQuery &= " from Tran_Sales_Head h"
        SqlQuery &= " left outer join Mast_User u on u.User_Id = h.User_Id"
        SqlQuery &= " where h.Bill_No in (" & Bill_Qur & ")"
        SqlQuery &= " group by h.User_Id order by h.User_Id"
        Return SqlQuery
    End Function

    ''' <summary>
    ''' Only settled lines are counted here, with no open tickets. The inner joins drop lines whose
    ''' item or major category is missing.
    ''' </summary>
    Private Function Get_SessSettle_Categ_Sql(ByVal Bill_Qur As String) As String
        SqlQuery = "select Maj_Name"
        SqlQuery &= ", sum(d.Bill_Net_Amt) as Bill_Net_Amt"
        ' Each category's share of the total net amount, worked out as in the tender query.
        SqlQuery &= ", round(sum(d.Bill_Net_Amt) * 100.00 / nullif(sum(sum(d.Bill_Net_Amt)) over(), 0), 2) as ContPerc"
        SqlQuery &= " from Tran_Sales_Dtl d"
        SqlQuery &= " inner join Mast_Item on Item_Code = Bill_Item_Code"
        SqlQuery &= " inner join Mast_Category_Major on Maj_Code = Item_Cat_Major"
        SqlQuery &= " where d.Bill_No in (" & Bill_Qur & ")"
        SqlQuery &= " group by Maj_Name order by Maj_Name"
        Return SqlQuery
    End Function
#End Region

End Class
