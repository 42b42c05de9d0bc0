' Builds a 136-column plain-text report of one purchase from the data views held by Cls_Print,
' writes it to PurcPrint.txt in the application folder and then, unless previewing, sends it to a
' printer. The header comes from Dv_Head, Dv_Cust, Dv_Sales and a tran_ref_master query. Two item
' sections follow, the first from Dv_Dtl and the second from Dv_PrvDtl, with each row resolved
' through Dv_Item, Dv_Batch_Dtl and Dv_Batch using DataView.Find, so those views must already be
' sorted on their key columns. Purchase_Print_Ini.Print_Profit switches the ROI figures and labels
' to profit, and RawPrint chooses between direct raw printing and running PurcPrint.bat. Any
' exception ends the job in ShowErrorMsg.
Imports System.IO

Partial Public Class Cls_Print

    ''' <summary>
    ''' Takes no arguments and returns nothing; its results are the text file on disk and, when not
    ''' previewing, the printed copy.
    ''' </summary>
    Private Sub Purchase_DosPrint_Job_01()
        Dim dp As New PrintDialog
        Dim ss1 As Double, ss2 As Double
        Dim DispStr As String, DispLen As Integer
        Dim sTranRefType As String
        Dim LineNumber As Integer
        Dim FilePath As String
        Dim ScriptStr As String
        Dim I As Integer, L As Integer, M As Integer
        Dim RowPos As Integer
        ' J and K hold the row indexes that DataView.Find returns, with -1 when a key is absent; J
        ' indexes Dv_Batch_Dtl and K indexes Dv_Batch.
        Dim J As Object, K As Object
        Dim ItemCode As Long
        Dim ItemName As String, QtyDec As Integer
        Dim ReqQty As Double, FreeQty As Double, PurcCost As Double, MrpRate As Double, DiscAmt As Double, VatAmt As Double, SelRate As Double, NetAmt As Double, roi_p As Double
        Dim PrevNetAmt As Double, PurcNetAmt As Double, SelAmt As Double, PurTaxAmt As Double, SalTaxAmt As Double, ItemRoi As Double
        Dim BatchDtlCode As String, BatchCode As String
        'sum
        Dim ReqQty_sum As Double, FreeQty_sum As Double, DiscAmt_sum As Double, VatAmt_sum As Double, NetAmt_sum As Double, SelRate_sum As Double, PurTaxable_sum As Double, SalTaxable_sum As Double

        Try
            ' A new PrinterSettings starts on the system default printer, which is kept when the
            ' ini gives no printer name; the dialog is never shown and only carries the name to
            ' the raw-print call.
            dp.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            'Set the Printer Name
            If Purchase_Print_Ini.Printer_Name <> String.Empty Then
                dp.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
            End If
            dp.AllowSelection = True

            ' Every full-width line is padded to 136 characters, and the fixed Space counts below
            ' are derived from this value.
            DispLen = 136 'assume printing on A4/A3 : Landscape

            'Printing Data
            ScriptStr = PC_NormalSize
            ' The double-size company name is preceded by 68 minus its full length in spaces, so a
            ' 20-character name gets 48 spaces.
            ScriptStr = ScriptStr & vbCrLf & PC_Condensed & Space(DispLen / 2 - Len(Prop_CompName)) & PC_DoubleSize & Prop_CompName
            ' Val turns the book type into a number before it is joined into the SQL text.
            sTranRefType = Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head(0)("purc_book_type").ToString + ""))
            ' The description is centred with 68 minus half its length in spaces; for 9 characters
            ' this gives 63.5, which the implicit conversion to Integer rounds to 64.
            ScriptStr = ScriptStr & vbCrLf & Space(DispLen / 2 - sTranRefType.Length / 2) & sTranRefType
            If Prop_Duplicate = True Then
                sTranRefType = "DUPLICATE COPY"
                ScriptStr = ScriptStr & vbCrLf
                ScriptStr = ScriptStr & vbCrLf & Space(DispLen / 2 - sTranRefType.Length / 2) & sTranRefType
                ScriptStr = ScriptStr & vbCrLf
            End If

            ' Dv_Cust.Find searches the view's sort column, so that view must be sorted on
            ' distributor code; a code it lacks returns -1, and the Item(-1) read throws into the
            ' Catch.
            sTranRefType = Dv_Head(0)("Purc_Dist_Code")
            RowPos = Dv_Cust.Find(sTranRefType)
            sTranRefType = Dv_Cust.Item(RowPos).Item("Dist_Name").ToString + ""
            ScriptStr = ScriptStr & vbCrLf & "Distributor Name " & sTranRefType

            ' The 17-character label, the 10-character date and 88 spaces fill 115 columns, which
            ' puts "GRN Date : " and its date in columns 116 to 136.
            ScriptStr = ScriptStr & vbCrLf & "Invoice Date   : " & Format(Dv_Head(0)("Purc_Inv_Dt"), "dd/MM/yyyy") & Space(DispLen - 48) & "GRN Date : " & Format(Dv_Head(0)("Purc_Date"), "dd/MM/yyyy")
            sTranRefType = Dv_Head(0)("Purc_Inv_no").ToString
            ' The padding of 98 minus the invoice number's length keeps "GRN No" at column 116
            ' whatever that length, as long as the number is at most 98 characters.
            ScriptStr = ScriptStr & vbCrLf & "Invoice Number : " & sTranRefType & Space(DispLen - sTranRefType.Length - 38) & "GRN No   : " & RSet((Val(Dv_Head(0)("Purc_Ref_no"))), 10)
            ' sTranRefType is reused to hold the invoice amount until the next line prints it.
            sTranRefType = CStr(Dv_Head(0)("Purc_Inv_Amt").ToString)

            ' The header figure is ROI_Perc unless Print_Profit is 1, in which case it is
            ' Profit_Perc; the first section's total row prints this same value.
            roi_p = Val(Dv_Sales(0)("ROI_Perc").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                roi_p = Val(Dv_Sales(0)("Profit_Perc").ToString)
            End If
            ' 17 + 12 + 86 columns again bring the right-hand label to column 116.
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                ScriptStr = ScriptStr & vbCrLf & "Invoice Amount : " & RSet(Format(Val(sTranRefType), "#0.00"), 12) & Space(DispLen - 17 - 12 - 21) & "R.O.I %  : " & RSet(Format(roi_p, "#0.00"), 10)
            Else
                ScriptStr = ScriptStr & vbCrLf & "Invoice Amount : " & RSet(Format(Val(sTranRefType), "#0.00"), 12) & Space(DispLen - 17 - 12 - 21) & "Profit % : " & RSet(Format(roi_p, "#0.00"), 10)
            End If
            ' CLng rounds the amount before it is used as a truth value, so a percentage of 0 with
            ' an amount of 0.4 leaves the field blank, while 5% and 120 print as "5.00%, 120.00".
            If Val(Dv_Head(0)("Purc_Cash_Disc1_Perc").ToString) > 0 Or CLng(Val(Dv_Head(0)("Purc_Cash_Disc1_Amt").ToString)) Then
                sTranRefType = Format(Val(Dv_Head(0)("Purc_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(Val(Dv_Head(0)("Purc_Cash_Disc1_Amt").ToString), "#0.00")
            Else
                sTranRefType = ""
            End If
            Dim roi_amt As Double
            ' Profit_Amt is printed under both labels; only the label text depends on
            ' Print_Profit.
            roi_amt = Val(Dv_Sales(0)("Profit_Amt").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                ScriptStr = ScriptStr & vbCrLf & "Cash Discount  : " & LSet(sTranRefType, 21) & Space(DispLen - 17 - 21 - 21) & "R.O.I Amt: " & RSet(Format(roi_amt, "#0.00"), 10)
            Else
                ScriptStr = ScriptStr & vbCrLf & "Cash Discount  : " & LSet(sTranRefType, 21) & Space(DispLen - 17 - 21 - 21) & "Proft Amt: " & RSet(Format(roi_amt, "#0.00"), 10)
            End If

            ScriptStr = ScriptStr & vbCrLf & New String("=", DispLen)

            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                ' The header's column positions match the widths used for each detail row: 3+1+40,
                ' then quantity fields of 7 and amount fields of 7, 8 or 9, each followed by one
                ' space, which totals 136.
                sTranRefType = "Sno Description                            Quantity    Free  P_rate    MRP Deduction Addition Pur_Net Selling  P_Amount  S_amount  ROI %"
            Else
                sTranRefType = "Sno Description                            Quantity    Free  P_rate    MRP Deduction Addition Pur_Net Selling  P_Amount  S_amount  Pro %"
            End If

            ScriptStr = ScriptStr & vbCrLf & sTranRefType
            ScriptStr = ScriptStr & vbCrLf & New String("=", DispLen)


            ' Current purchase lines. The batch-detail row gives the net rate and ROI, and its
            ' batch row gives MRP and selling rate.
            For I = 0 To Dv_Dtl.Count - 1
                BatchDtlCode = Val(Dv_Dtl(I)("Purc_BatchDtl_Code").ToString + "")
                J = Dv_Batch_Dtl.Find(BatchDtlCode)
                ' When the batch detail is missing, K is forced to -1 so the batch fields below
                ' stay 0 instead of reading an unrelated row.
                If J >= 0 Then
                    BatchCode = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Batch_Code").ToString + "")
                    K = Dv_Batch.Find(BatchCode)
                Else
                    K = -1
                End If
                'get item name and qty decimals
                ItemCode = Val(Dv_Dtl(I)("Purc_Item_Code").ToString + "")
                ' An item code that is missing from Dv_Item gives RowPos -1, and Item(-1) throws,
                ' which stops the whole print before any file is written.
                RowPos = Dv_Item.Find(ItemCode)
                ItemName = Dv_Item.Item(RowPos).Item("Item_Name").ToString + ""
                RowPos = Dv_Item.Find(ItemCode)
                QtyDec = Val(Dv_Item.Item(RowPos).Item("item_decimal").ToString + "")

                ReqQty = Val(Dv_Dtl(I)("Purc_Recd_Qty").ToString + "")
                FreeQty = Val(Dv_Dtl(I)("Purc_Free_Qty").ToString + "")
                PurcCost = Val(Dv_Dtl(I)("Purc_Cost").ToString + "")
                ' These values are reset on every row so that a failed batch lookup prints zeros
                ' rather than the previous row's figures.
                MrpRate = 0
                SelRate = 0
                NetAmt = 0
                PrevNetAmt = 0
                ItemRoi = 0

                'get batch data mrp
                If K >= 0 Then
                    MrpRate = Val(Dv_Batch.Item(K).Item("Batch_Mrp").ToString + "")
                    SelRate = Val(Dv_Batch.Item(K).Item("Batch_Selling").ToString + "")
                End If

                If J >= 0 Then
                    ' Pur_Net is the batch detail's purchase taxable value plus its tax amount,
                    ' for example 10.00 + 1.20 = 11.20.
                    NetAmt = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Pur_Taxable").ToString + "") + Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Pur_Tax_Amt").ToString + "")
                    ItemRoi = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_ROI").ToString + "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then ItemRoi = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Profit").ToString + "")
                End If

                ' The Deduction column adds the item discount and both cash discounts; the
                ' Addition column adds VAT and freight.
                DiscAmt = Val(Dv_Dtl.Item(I).Item("Purc_Item_Disc_Amt").ToString + "") + Val(Dv_Dtl.Item(I).Item("Purc_Cash_Disc1_Amt").ToString + "") + Val(Dv_Dtl.Item(I).Item("Purc_Cash_Disc2_Amt").ToString + "")
                VatAmt = Val(Dv_Dtl.Item(I).Item("Purc_Vat_Amt").ToString + "") + Val(Dv_Dtl.Item(I).Item("Purc_Freight_Amt").ToString + "")
                ' P_Amount in this section is read directly from the line's stored net amount and
                ' is not recomputed.
                PurcNetAmt = Val(Dv_Dtl.Item(I).Item("Purc_Net_Amt").ToString + "")
                ' S_amount prices free goods as well, so a selling rate of 12.50 with 10 received
                ' and 2 free gives 150.00.
                SelAmt = Val(SelRate) * Val(ReqQty + FreeQty)
                LineNumber = LineNumber + 1

                'previous batch
                BatchDtlCode = Val(Dv_Dtl(I)("Purc_Prev_BatchDtl_Code").ToString + "")
                J = Dv_Batch_Dtl.Find(BatchDtlCode)
                If J >= 0 Then
                    BatchCode = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Batch_Code").ToString + "")
                    K = Dv_Batch.Find(BatchCode)
                Else
                    K = -1
                End If
                If J >= 0 Then PrevNetAmt = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Pur_Taxable").ToString + "") + Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Pur_Tax_Amt").ToString + "")

                ' The quantity uses the item's own decimal count, so with item_decimal 2 a
                ' quantity of 5 prints "5.00", and with 0 it prints "5".
                DispStr = Format(ReqQty, IIf(QtyDec = 0, "#0", "#0." & New String("0", QtyDec)))
                ' LSet pads or cuts the serial number to 3 characters, which keeps every later
                ' column in place.
                ScriptStr = ScriptStr & vbCrLf & LSet(LineNumber, 3)

                ' A "*" marks lines whose rate differs from the previous batch once both are
                ' rounded to two places: 10.50 against 10.00 is marked, 10.004 against 10.00 is
                ' not, and lines with no previous batch are never marked.
                If Val(PrevNetAmt) <> 0 And Val(Format(PrevNetAmt, "#0.00")) <> Val(Format(NetAmt, "#0.00")) Then
                    ScriptStr = ScriptStr & "*"
                Else
                    ScriptStr = ScriptStr & " "
                End If

                ' Names longer than 40 characters are cut so that the row stays 136 wide.
                ScriptStr = ScriptStr & LSet(ItemName, 40)
                ScriptStr = ScriptStr & RSet(DispStr, 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(FreeQty, 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(PurcCost, "#0.00"), 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(MrpRate, "#0.00"), 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(DiscAmt, "#0.00"), 8)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(VatAmt, "#0.00"), 8)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(NetAmt, "#0.00"), 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(SelRate, "#0.00"), 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(PurcNetAmt, "#0.00"), 9)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(SelAmt, "#0.00"), 9)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(ItemRoi, "#0.00"), 6)
                ReqQty_sum = Val(ReqQty_sum) + ReqQty
                FreeQty_sum = Val(FreeQty_sum) + FreeQty
                DiscAmt_sum = Val(DiscAmt_sum) + DiscAmt
                VatAmt_sum = Val(VatAmt_sum) + VatAmt
                ' Despite their names, NetAmt_sum totals the P_Amount column and SelRate_sum
                ' totals the S_amount column.
                NetAmt_sum = Val(NetAmt_sum) + PurcNetAmt
                SelRate_sum = Val(SelRate_sum) + SelAmt
            Next
            ScriptStr = ScriptStr & vbCrLf & New String("=", DispLen)
            ' The 37 spaces plus "Total :" fill 44 columns, and Space(17) skips the P_rate/MRP and
            ' Pur_Net/Selling columns, so each total sits under its own column.
            ScriptStr = ScriptStr & vbCrLf & Space(37) & "Total :"
            ' The total quantity always shows three decimals, whatever each item's decimal setting
            ' is.
            ScriptStr = ScriptStr & RSet(Format(Val(ReqQty_sum), "#0.000"), 7)
            ScriptStr = ScriptStr & Space(1)
            ScriptStr = ScriptStr & RSet(Val(FreeQty_sum), 7)
            ScriptStr = ScriptStr & Space(17)
            ScriptStr = ScriptStr & RSet(Format(Val(DiscAmt_sum), "#0.00"), 8)
            ScriptStr = ScriptStr & Space(1)
            ScriptStr = ScriptStr & RSet(Format(Val(VatAmt_sum), "#0.00"), 8)
            ScriptStr = ScriptStr & Space(17)
            ScriptStr = ScriptStr & RSet(Format(Val(NetAmt_sum), "#0.00"), 9)
            ScriptStr = ScriptStr & Space(1)
            ScriptStr = ScriptStr & RSet(Format(Val(SelRate_sum), "#0.00"), 9)
            ScriptStr = ScriptStr & Space(1)
            ScriptStr = ScriptStr & RSet(Format(Val(roi_p), "#0.00"), 6)
            ScriptStr = ScriptStr & vbCrLf & New String("=", DispLen)

            ' The counters are cleared so that the second section numbers from 1 and has its own
            ' totals; the taxable sums are used only in that section, so they start at zero.
            LineNumber = 0
            ReqQty_sum = 0
            FreeQty_sum = 0
            DiscAmt_sum = 0
            VatAmt_sum = 0
            NetAmt_sum = 0
            SelRate_sum = 0
            ' Lines from Dv_PrvDtl follow directly after the first totals and use the same column
            ' layout, with no extra header.
            For L = 0 To Dv_PrvDtl.Count - 1
                BatchDtlCode = Val(Dv_PrvDtl(L)("Purc_BatchDtl_Code").ToString + "")
                J = Dv_Batch_Dtl.Find(BatchDtlCode)
                If J >= 0 Then
                    BatchCode = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Batch_Code").ToString + "")
                    K = Dv_Batch.Find(BatchCode)
                Else
                    K = -1
                End If
                'get item name and qty decimals
                ItemCode = Val(Dv_PrvDtl(L)("Purc_Item_Code").ToString + "")
                RowPos = Dv_Item.Find(ItemCode)
                ItemName = Dv_Item.Item(RowPos).Item("Item_Name").ToString + ""
                RowPos = Dv_Item.Find(ItemCode)
                QtyDec = Val(Dv_Item.Item(RowPos).Item("item_decimal").ToString + "")

                ReqQty = Val(Dv_PrvDtl(L)("Purc_Recd_Qty").ToString + "")
                FreeQty = Val(Dv_PrvDtl(L)("Purc_Free_Qty").ToString + "")
                PurcCost = Val(Dv_PrvDtl(L)("Purc_Cost").ToString + "")

                MrpRate = 0
                SelRate = 0
                NetAmt = 0
                ItemRoi = 0
                PurTaxAmt = 0
                SalTaxAmt = 0

                'get batch data mrp
                If K >= 0 Then
                    MrpRate = Val(Dv_Batch.Item(K).Item("Batch_Mrp").ToString + "")
                    SelRate = Val(Dv_Batch.Item(K).Item("Batch_Selling").ToString + "")
                End If

                If J >= 0 Then
                    NetAmt = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Pur_Taxable").ToString + "") + Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Pur_Tax_Amt").ToString + "")
                    ItemRoi = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_ROI").ToString + "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then ItemRoi = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Profit").ToString + "")
                    ' ss1 and ss2 hold the batch's per-unit purchase and sales taxable values,
                    ' which are scaled by quantity below.
                    ss1 = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Pur_Taxable").ToString + "")
                    ss2 = Val(Dv_Batch_Dtl.Item(J).Item("BatchDtl_Sal_Taxable").ToString + "")
                End If
                DiscAmt = Val(Dv_PrvDtl.Item(L).Item("Purc_Item_Disc_Amt").ToString + "") + Val(Dv_PrvDtl.Item(L).Item("Purc_Cash_Disc1_Amt").ToString + "") + Val(Dv_PrvDtl.Item(L).Item("Purc_Cash_Disc2_Amt").ToString + "")
                VatAmt = Val(Dv_PrvDtl.Item(L).Item("Purc_Vat_Amt").ToString + "") + Val(Dv_PrvDtl.Item(L).Item("Purc_Freight_Amt").ToString + "")

                'get taxable
                PurcNetAmt = Val(NetAmt) * Val(ReqQty + FreeQty)
                ' Unlike the first section, P_Amount here (just above) and the taxable amounts are
                ' per-unit values times received plus free quantity; 11.20 for 10 received and 2
                ' free gives 134.40.
                SelAmt = Val(SelRate) * Val(ReqQty + FreeQty)
                PurTaxAmt = Val(ss1) * Val(ReqQty + FreeQty)
                SalTaxAmt = Val(ss2) * Val(ReqQty + FreeQty)

                LineNumber = LineNumber + 1
                DispStr = Format(ReqQty, IIf(QtyDec = 0, "#0", "#0." & New String("0", QtyDec)))
                ScriptStr = ScriptStr & vbCrLf & LSet(LineNumber, 3)

                ' This section never marks lines with "*"; the column always holds a space.
                ScriptStr = ScriptStr & " "
                ScriptStr = ScriptStr & LSet(ItemName, 40)
                ScriptStr = ScriptStr & RSet(DispStr, 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(FreeQty, 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(PurcCost, "#0.00"), 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(MrpRate, "#0.00"), 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(DiscAmt, "#0.00"), 8)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(VatAmt, "#0.00"), 8)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(NetAmt, "#0.00"), 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(SelRate, "#0.00"), 7)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(PurcNetAmt, "#0.00"), 9)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(SelAmt, "#0.00"), 9)
                ScriptStr = ScriptStr & Space(1)
                ScriptStr = ScriptStr & RSet(Format(ItemRoi, "#0.00"), 6)
                ReqQty_sum = Val(ReqQty_sum) + ReqQty
                FreeQty_sum = Val(FreeQty_sum) + FreeQty
                DiscAmt_sum = Val(DiscAmt_sum) + DiscAmt
                VatAmt_sum = Val(VatAmt_sum) + VatAmt
                NetAmt_sum = Val(NetAmt_sum) + PurcNetAmt
                SelRate_sum = Val(SelRate_sum) + SelAmt
                ' These two sums exist only to derive the section's ROI or profit percentage in
                ' its total row.
                PurTaxable_sum = Val(PurTaxable_sum) + PurTaxAmt
                SalTaxable_sum = Val(SalTaxable_sum) + SalTaxAmt
            Next

            ScriptStr = ScriptStr & vbCrLf & New String("=", DispLen)
            ScriptStr = ScriptStr & vbCrLf & Space(37) & "Total :"
            ScriptStr = ScriptStr & RSet(Format(Val(ReqQty_sum), "#0.000"), 7)
            ScriptStr = ScriptStr & Space(1)
            ScriptStr = ScriptStr & RSet(Val(FreeQty_sum), 7)
            ScriptStr = ScriptStr & Space(17)
            ScriptStr = ScriptStr & RSet(Format(Val(DiscAmt_sum), "#0.00"), 8)
            ScriptStr = ScriptStr & Space(1)
            ScriptStr = ScriptStr & RSet(Format(Val(VatAmt_sum), "#0.00"), 8)
            ScriptStr = ScriptStr & Space(17)
            ScriptStr = ScriptStr & RSet(Format(Val(NetAmt_sum), "#0.00"), 9)
            ScriptStr = ScriptStr & Space(1)
            ScriptStr = ScriptStr & RSet(Format(Val(SelRate_sum), "#0.00"), 9)
            ScriptStr = ScriptStr & Space(1)

            ' ROI divides the margin by purchase taxable and profit divides it by sales taxable,
            ' so sales 1200 and purchase 1000 give 20.00 or 16.67; zero sales taxable prints 0.00.
            If SalTaxable_sum <> 0 Then
                roi_p = Val((Val(SalTaxable_sum) - Val(PurTaxable_sum)) * 100) / Val(PurTaxable_sum)
                If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                    roi_p = Val((Val(SalTaxable_sum) - Val(PurTaxable_sum)) * 100) / Val(SalTaxable_sum)
                End If
            Else
                roi_p = 0
            End If
            ScriptStr = ScriptStr & RSet(Format(Val(roi_p), "#0.00"), 6)
            ScriptStr = ScriptStr & vbCrLf & New String("=", DispLen)

            ' Eight blank lines are appended after the last separator.
            For M = 0 To 7
                ScriptStr = ScriptStr & vbCrLf
            Next
            ' The file in the application folder is overwritten on every run, and it is written
            ' even in preview mode.
            FilePath = MyappPath & "\PurcPrint.txt"
            'get File handler
            Dim sw As StreamWriter = File.CreateText(FilePath)
            'write File contents
            sw.WriteLine(ScriptStr)
            'close File handler
            sw.Close()
            ' The writer is closed before printing starts so that the printer call or the batch
            ' file sees the complete file.
            sw.Dispose()

            ' In preview mode only the text file is produced and nothing is sent to a printer.
            If Prop_Preview = False Then
                If Purchase_Print_Ini.RawPrint = True Then 'Redirect to Print
                    ' The file goes to the ini printer, or to the default printer when the ini
                    ' named none.
                    DosPrint.SendFileToPrinter(dp.PrinterSettings.PrinterName, FilePath)
                Else
                    ' The batch file path is quoted so that an application folder containing
                    ' spaces still runs.
                    CmdPromopt_Process.StartInfo.FileName = Chr(34) & MyappPath & "\PurcPrint.bat" & Chr(34)
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    ' Close frees the Process object without waiting for the batch file or ending
                    ' it, so this method returns while printing may still be running.
                    CmdPromopt_Process.Close()
                End If
            End If
        Catch ex As Exception
            ' All failures, including failed lookups, are reported under "Printing" with this
            ' method's name; a failure after the file is written leaves that file in place.
            ShowErrorMsg("Printing", "Purchase_DosPrint_Job_01", ex)
        End Try

    End Sub
End Class
