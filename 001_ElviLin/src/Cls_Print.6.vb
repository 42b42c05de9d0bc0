' Draws one page of a purchase return document and is meant to run as the PrintPage handler of a
' PrintDocument. Each call redraws the whole header from the PurchaseRet_Print_Ini layout settings
' and the company properties. It then draws the return summary from the first row of Dv_Head and
' the supplier name from Dv_Cust, followed by detail rows from Dv_Dtl, looking up item and batch
' data in Dv_Item and Dv_Batch. The class fields More_Page_CurRow and the Page_Tot_* totals carry
' state from one call to the next, so a multi-page job resumes at the first unprinted row and
' keeps cumulative totals. The totals band and the signature lines are drawn only on the page
' where the rows run out.
Imports RawPrint
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class Cls_Print


    ''' <summary>
    ''' Has the PrintDocument.PrintPage signature, and sender must be the PrintDocument, because
    ''' paper height is read from its DefaultPageSettings. Only More_Page_CurRow is reset here, at
    ''' the end of the job. Before the first page, the Page_Tot_* fields must already hold the
    ''' values the totals should start from.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Return_WinPrint_Job_01(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim y, X, i As Integer, Y_Start As Integer = 0, X_Start As Integer = 0
        Dim line_gap As Integer, CountDtl As Integer
        Dim lPen As New Pen(Color.Gray, 1)
        Dim Prn_Rec As Rectangle, Ln_Width As Integer = e.MarginBounds.Width, TmpFont_Name As String = "Verdana", TmpFont_Size As Integer
        Dim SmallFont As Font
        Dim StrFormat_Left As New StringFormat, StrFormat_Right As New StringFormat, StrFormat_Center As New StringFormat
        Dim i_rs As Integer, i_Batch As Object, Uprice As Double, Qty As Double, FQty As Double, Ucost As Double, uMrp As Double, uSel As Double
        Dim Dis_per As Double, Vat_per As Double, Dis_amt As Double, Vat_amt As Double, Net_Amt As Double, Amount As Double, Freight_Amt As Double
        Dim tmpName As String, tmpItemCode As Long, C_no As String
        Dim i_Date As String, i_InvNo As String, Sales_Price As Double, SRP As Double
        Dim Taxable_Cost As Double, Taxable_Sel As Double, TaxableNet_Amt As Double, TaxableSal_Amt As Double
        Dim tmpPoNo As String, tmpPoDate As String, ChallanNo As String
        ' Running totals start from the class-level Page_Tot_* values, so a continuation page adds
        ' onto what the earlier pages summed rather than starting again at zero.
        Dim Tot_Qty As Double = Page_Tot_Qty, Tot_FreeQty As Double = Page_Tot_FreeQty, Tot_Dis_Amt As Double = Page_Tot_Dis_Amt
        Dim Tot_Vat_Amt As Double = Page_Tot_Vat_Amt, Tot_Net_Amt As Double = Page_Tot_Net_Amt, Tot_Sal_Amt As Double = Page_Tot_Sal_Amt, Tot_Taxable_Net_Amt As Double = Page_Tot_Taxable_Net_Amt, Tot_Taxable_Sal_Amt As Double = Page_Tot_Taxable_Sal_Amt
        Dim tmpDecPlace As Integer, tmpFormat As String, tmpScm_Code As String, tmpFQty As String, tmpQty As String, tmpWS_Amt As Double, tmp_Itm_Loc As String, tmpFree_tax As Double
        Dim tmpHsn As String, tmpItem_Alt_UOM As String, tmpItem_Batch_Code As String, tmpItem_Barcode As String
        Dim tmpItem_Unit As String

        ' Row height in page units for all the flowing lines below. The bottom margins used later
        ' (11 rows for the page break, 10 rows of 19 for the totals band) scale from it.
        CountDtl = 15
        StrFormat_Left.Alignment = StringAlignment.Near
        ' Vertical centring inside each rectangle keeps text of different font sizes on a common
        ' line within its box.
        StrFormat_Left.LineAlignment = StringAlignment.Center
        StrFormat_Right.Alignment = StringAlignment.Far
        StrFormat_Right.LineAlignment = StringAlignment.Center
        StrFormat_Center.Alignment = StringAlignment.Center
        StrFormat_Center.LineAlignment = StringAlignment.Center

        Try
PRNSTRT:

            'Print Image
            If PurchaseRet_Print_Ini.Image <> String.Empty Then
                ' An image is drawn only when a path is configured. A missing or unreadable file
                ' raises an exception, which ends the page through the Catch block below.
                Dim oImage As Image = Image.FromFile(PurchaseRet_Print_Ini.Image)
                ' A zero width falls back to the space from Image_Left to the margin width, and a
                ' zero height falls back to 50. For example, a margin width of 750 and Image_Left
                ' of 20 give a width of 730.
                Prn_Rec = New Rectangle(PurchaseRet_Print_Ini.Image_Left, PurchaseRet_Print_Ini.Image_Top, IIf(PurchaseRet_Print_Ini.Image_Width <> 0, PurchaseRet_Print_Ini.Image_Width, Ln_Width - PurchaseRet_Print_Ini.Image_Left), IIf(PurchaseRet_Print_Ini.Image_Height <> 0, PurchaseRet_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(oImage, Prn_Rec)
            End If

            'print Company Name
            Dim str As String = ""
            str = Prop_CompName
            ' A top position of -999 works as a switch that blanks the company name. The empty
            ' string is still drawn in the configured rectangle.
            If PurchaseRet_Print_Ini.CompName_Top = -999 Then str = ""
            SmallFont = New Font(PurchaseRet_Print_Ini.CompName_Font_Name, PurchaseRet_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            ' Bold is the default, and regular weight is used only when the bold flag is exactly
            ' 0. The same rule applies to both address lines.
            If PurchaseRet_Print_Ini.CompName_Font_Bold = 0 Then SmallFont = New Font(PurchaseRet_Print_Ini.CompName_Font_Name, PurchaseRet_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' The defaulted width is written back into PurchaseRet_Print_Ini, so later pages of
            ' the same job already find a nonzero width and keep it.
            If PurchaseRet_Print_Ini.CompName_Width = 0 Then PurchaseRet_Print_Ini.CompName_Width = Ln_Width - PurchaseRet_Print_Ini.CompName_Left
            Prn_Rec = New Rectangle(PurchaseRet_Print_Ini.CompName_Left, PurchaseRet_Print_Ini.CompName_Top, PurchaseRet_Print_Ini.CompName_Width, PurchaseRet_Print_Ini.CompName_Height)
            ' Alignment is taken from the first character of the setting, case-insensitively. "L"
            ' gives left and "R" gives right; any other value, including an empty one, centres the
            ' text.
            If Mid(PurchaseRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Left)
            ElseIf Mid(PurchaseRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Right)
            Else
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Center)
            End If

            SmallFont = New Font(PurchaseRet_Print_Ini.CompAddr1_Font_Name, PurchaseRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompAddr1_Font_Bold = 0 Then SmallFont = New Font(PurchaseRet_Print_Ini.CompAddr1_Font_Name, PurchaseRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            str = Prop_CompAddr
            If PurchaseRet_Print_Ini.CompAddr1_Width = 0 Then PurchaseRet_Print_Ini.CompAddr1_Width = Ln_Width - PurchaseRet_Print_Ini.CompAddr1_Left
            Prn_Rec = New Rectangle(PurchaseRet_Print_Ini.CompAddr1_Left, PurchaseRet_Print_Ini.CompAddr1_Top, PurchaseRet_Print_Ini.CompAddr1_Width, PurchaseRet_Print_Ini.CompAddr1_Height)
            If Mid(PurchaseRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Left)
            ElseIf Mid(PurchaseRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Right)
            Else
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Center)
            End If

            SmallFont = New Font(PurchaseRet_Print_Ini.CompAddr2_Font_Name, PurchaseRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompAddr2_Font_Bold = 0 Then SmallFont = New Font(PurchaseRet_Print_Ini.CompAddr2_Font_Name, PurchaseRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and PIN are trimmed and joined with single spaces, so an empty part
            ' leaves an extra space rather than being dropped.
            str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If PurchaseRet_Print_Ini.CompAddr2_Width = 0 Then PurchaseRet_Print_Ini.CompAddr2_Width = Ln_Width - PurchaseRet_Print_Ini.CompAddr2_Left
            Prn_Rec = New Rectangle(PurchaseRet_Print_Ini.CompAddr2_Left, PurchaseRet_Print_Ini.CompAddr2_Top, PurchaseRet_Print_Ini.CompAddr2_Width, PurchaseRet_Print_Ini.CompAddr2_Height)
            If Mid(PurchaseRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Left)
            ElseIf Mid(PurchaseRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Right)
            Else
                e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Center)
            End If
            X_Start = 0

            ' From here on the layout flows downward from the top of the second address rectangle.
            ' Each following line is positioned as an offset from this point.
            Y_Start = Prn_Rec.Y

            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Regular)

            str = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then str = ""

            ' The tax-number line sits one row below the second address line's top. It prints
            ' blank when no tax number is set, but the phone text still prints on the same line.
            Y_Start += CountDtl
            Prn_Rec = New Rectangle(X_Start, Y_Start, Ln_Width, CountDtl)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Left)

            str = "Ph " & Prop_CompPhone.Trim
            ' Reusing the same rectangle with right alignment puts the phone on the same line as
            ' the tax number, at the opposite margin.
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Right)

            Y_Start += CountDtl * 2
            ' The centred title comes from tran_ref_master for screen code 28 and this return's
            ' book type. Val turns a blank or non-numeric book type into 0 before it is placed
            ' into the query text.
            str = Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 28 and Tran_ref_Book_Type = " & Val(Dv_Head(0).Item("purret_book_type").ToString & ""))

            Prn_Rec = New Rectangle(X_Start, Y_Start, Ln_Width, CountDtl)
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Center)

            Y_Start += CountDtl
            e.Graphics.DrawLine(Pens.Gray, X_Start, Y_Start, Ln_Width, Y_Start)


            Y_Start += 4

            Dim H_Box, H_Box1, H_Box2 As Rectangle

            ' The supplier name goes in the first 34% of the width, in 10-point bold, which is
            ' larger than the 8-point text used elsewhere.
            H_Box = New Rectangle(X_Start, Y_Start, Ln_Width * 0.34, CountDtl)
            H_Box2 = New Rectangle(H_Box.Left, H_Box.Top, H_Box.Width, H_Box.Height)
            str = Dv_Cust(0).Item("Dist_Name").ToString
            SmallFont = New Font(TmpFont_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box2, StrFormat_Left)

            H_Box = New Rectangle(H_Box.Left + H_Box.Width, H_Box.Top, Ln_Width * 0.33, H_Box.Height)

            Y_Start += CountDtl + 5

            ' The summary block is split into two halves. On the left half, labels take the first
            ' 40% and values take the next 40%, both left-aligned.
            H_Box = New Rectangle(X_Start, Y_Start, Ln_Width * 0.5, CountDtl)
            H_Box2 = New Rectangle(H_Box.Left, H_Box.Top, H_Box.Width * 0.4, H_Box.Height)

            str = "PurRet Date"
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box2, StrFormat_Left)

            H_Box1 = New Rectangle(H_Box2.Left + H_Box2.Width, H_Box2.Top, H_Box.Width * 0.4, H_Box2.Height)
            str = Format(Dv_Head(0).Item("purret_Date"), "dd/MM/yyyy")
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box1, StrFormat_Left)


            ' Each further label and value pair moves down by one row height, so the three left
            ' rows stack at 15-unit steps.
            H_Box2 = New Rectangle(H_Box2.Left, H_Box2.Top + H_Box2.Height, H_Box2.Width, H_Box2.Height)
            str = "PurRet Number"
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box2, StrFormat_Left)

            H_Box1 = New Rectangle(H_Box1.Left, H_Box1.Top + H_Box1.Height, H_Box1.Width, H_Box1.Height)
            str = Dv_Head(0).Item("purret_Ref_no").ToString
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box1, StrFormat_Left)

            H_Box2 = New Rectangle(H_Box2.Left, H_Box2.Top + H_Box2.Height, H_Box2.Width, H_Box2.Height)
            str = "PurRet Amount"
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box2, StrFormat_Left)

            H_Box1 = New Rectangle(H_Box1.Left, H_Box1.Top + H_Box1.Height, H_Box1.Width, H_Box1.Height)
            ' Val followed by "#0.00" prints a blank amount as 0.00.
            str = Format(Val(Dv_Head(0).Item("purret_Net_Amt").ToString), "#0.00")
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box1, StrFormat_Left)


            ' On the right half, labels fill 60% and values fill the remaining 40%, both
            ' right-aligned so the block ends at the margin.
            H_Box = New Rectangle(H_Box.Left + H_Box.Width, H_Box.Top, Ln_Width * 0.5, H_Box.Height)
            H_Box2 = New Rectangle(H_Box.Left, H_Box.Top, H_Box.Width * 0.6, H_Box.Height)
            str = "Cash Discount"
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box2, StrFormat_Right)
            H_Box1 = New Rectangle(H_Box2.Left + H_Box2.Width, H_Box2.Top, H_Box.Width * 0.4, H_Box2.Height)
            ' Shows the percentage and the amount together. For example, 2 and 15.5 print as
            ' "2.00%, 15.50".
            str = Format(Val(Dv_Head(0).Item("purret_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(Val(Dv_Head(0).Item("purret_Cash_Disc1_Amt").ToString), "#0.00")
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box1, StrFormat_Right)
            H_Box2 = New Rectangle(H_Box2.Left, H_Box2.Top + H_Box2.Height, H_Box2.Width, H_Box2.Height)
            str = "Gst"
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box2, StrFormat_Right)

            H_Box1 = New Rectangle(H_Box1.Left, H_Box1.Top + H_Box1.Height, H_Box1.Width, H_Box1.Height)
            str = Format(Val(Dv_Head(0).Item("purret_Vat_Amt").ToString), "#0.00")
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box1, StrFormat_Right)

            H_Box2 = New Rectangle(H_Box2.Left, H_Box2.Top + H_Box2.Height, H_Box2.Width, H_Box2.Height)
            str = "User"
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box2, StrFormat_Right)

            H_Box1 = New Rectangle(H_Box1.Left, H_Box1.Top + H_Box1.Height, H_Box1.Width, H_Box1.Height)
            str = Dv_Head(0).Item("User_Id").ToString
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, H_Box1, StrFormat_Right)


            ' The detail header starts 3 units below the third right-hand row, which is the lowest
            ' row of the summary block.
            Y_Start = H_Box2.Top + H_Box2.Height + 3
            e.Graphics.DrawLine(Pens.Gray, X_Start, Y_Start, Ln_Width, Y_Start)

            'Printing the Sales Detail Header
            H_Box = New Rectangle(X_Start, Y_Start + 2, Ln_Width * 0.06, CountDtl)
            H_Box1 = New Rectangle(H_Box.Left + H_Box.Width, H_Box.Top, Ln_Width * 0.08, CountDtl)
            H_Box2 = New Rectangle(H_Box1.Left + H_Box1.Width, H_Box1.Top, Ln_Width * 0.28, CountDtl)
            Dim H_Box3 As New Rectangle(H_Box2.Left + H_Box2.Width, H_Box2.Top, Ln_Width * 0.08, CountDtl)
            Dim H_Box4 As New Rectangle(H_Box3.Left + H_Box3.Width, H_Box3.Top, Ln_Width * 0.08, CountDtl)
            Dim H_Box5 As New Rectangle(H_Box4.Left + H_Box4.Width, H_Box4.Top, Ln_Width * 0.08, CountDtl)
            Dim H_Box6 As New Rectangle(H_Box5.Left + H_Box5.Width, H_Box5.Top, Ln_Width * 0.08, CountDtl)
            Dim H_Box7 As New Rectangle(H_Box6.Left + H_Box6.Width, H_Box6.Top, Ln_Width * 0.08, CountDtl)
            Dim H_Box8 As New Rectangle(H_Box7.Left + H_Box7.Width, H_Box7.Top, Ln_Width * 0.08, CountDtl)
            Dim H_Box9 As New Rectangle(H_Box8.Left + H_Box8.Width, H_Box8.Top, Ln_Width * 0.1, CountDtl)

            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)

            'Printing Detail Header
            e.Graphics.DrawString("Sno", SmallFont, Brushes.Black, H_Box, StrFormat_Left)
            e.Graphics.DrawString("Code", SmallFont, Brushes.Black, H_Box1, StrFormat_Left)
            e.Graphics.DrawString("Description", SmallFont, Brushes.Black, H_Box2, StrFormat_Left)

            ' Boxes fix the on-page order regardless of call order: Qty, Rate (H_Box4), Tax%
            ' (H_Box5), NetCost, Selling, MRP, Amount.
            e.Graphics.DrawString("Qty", SmallFont, Brushes.Black, H_Box3, StrFormat_Right)
            e.Graphics.DrawString("Tax%", SmallFont, Brushes.Black, H_Box5, StrFormat_Right)
            e.Graphics.DrawString("Rate", SmallFont, Brushes.Black, H_Box4, StrFormat_Right)
            e.Graphics.DrawString("NetCost", SmallFont, Brushes.Black, H_Box6, StrFormat_Right)
            e.Graphics.DrawString("Selling", SmallFont, Brushes.Black, H_Box7, StrFormat_Right)
            e.Graphics.DrawString("MRP", SmallFont, Brushes.Black, H_Box8, StrFormat_Right)
            e.Graphics.DrawString("Amount", SmallFont, Brushes.Black, H_Box9, StrFormat_Right)


            ' The rule under the column titles sits 20 units below the summary line. The first
            ' detail row is positioned from H_Box2, not from this value.
            Y_Start = Y_Start + CountDtl + 5
            e.Graphics.DrawLine(Pens.Gray, X_Start, Y_Start, Ln_Width, Y_Start)


            Dim Dig_Format As String

            Dim Rem_str As String = 0
            ' Counts only the rows drawn on this page, so the shading pattern restarts on every
            ' page.
            Dim iRow_Cnt As Int32 = 0

            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Regular)
            CountDtl = 15

            'Printing sales Transaction 
            For i = More_Page_CurRow To Dv_Dtl.Count - 1
                ' The batch code is read as a number, so a blank value becomes 0 before the
                ' lookup.
                tmpItem_Batch_Code = Val(Dv_Dtl(i).Item("purret_Batch_Code").ToString & "")

                ' A negative result means no batch row was found, so MRP and Selling stay at 0 for
                ' this line.
                i_Batch = Dv_Batch.Find(tmpItem_Batch_Code)
                If i_Batch >= 0 Then

                Else
                    i_Batch = -1
                End If

                tmpItemCode = Val(Dv_Dtl(i).Item("purret_Item_Code").ToString & "")
                ' The item is expected to exist. A negative index here raises an exception, and
                ' the Catch block ends the page with what has been drawn so far.
                i_rs = Dv_Item.Find(tmpItemCode)

                tmpName = Dv_Item(i_rs).Item("Item_Name").ToString & ""
                C_no = Dv_Item(i_rs).Item("Item_Id").ToString & ""
                i_rs = Dv_Item.Find(tmpItemCode)
                tmpDecPlace = Val(Dv_Item(i_rs).Item("item_decimal").ToString & "")

                Qty = Val(Dv_Dtl(i).Item("purret_Qty").ToString & "")
                FQty = 0
                Ucost = Val(Dv_Dtl(i).Item("purret_Cost").ToString & "")
                Vat_per = Val(Dv_Dtl(i).Item("purret_Vat_Perc").ToString & "")

                SRP = 0
                uMrp = 0
                Dis_per = 0
                uSel = 0
                Vat_amt = 0
                Uprice = 0
                ' The NetCost column is the line's net amount divided by quantity. For example,
                ' 250 over 4 gives 62.50. A zero or negative quantity leaves it at 0 and avoids
                ' the division.
                If Qty > 0 Then
                    Uprice = Val(Dv_Dtl(i).Item("PurRet_Net_Amt").ToString & "") / Val(Qty)
                End If
                Net_Amt = 0

                tmpFree_tax = 0
                tmpWS_Amt = 0


                'Transactions
                If i_Batch >= 0 Then
                    uMrp = Val(Dv_Batch(i_Batch).Item("Batch_Mrp").ToString & "")
                    uSel = Val(Dv_Batch(i_Batch).Item("Batch_Selling").ToString & "")
                End If

                ' The discount total combines the item discount and the second cash discount for
                ' this line.
                Dis_amt = (Val(Dv_Dtl(i).Item("purret_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(i).Item("purret_Cash_Disc2_Amt").ToString & ""))
                Freight_Amt = Val(Dv_Dtl(i).Item("purret_Freight_Amt").ToString & "")
                Amount = Val(Dv_Dtl(i).Item("purret_Net_Amt").ToString & "")
                Sales_Price = (Val(uSel) * Val(Qty + FQty))
                ' Serial number shown in the first column, one-based.
                Rem_str = i + 1
                TaxableNet_Amt = (Val(Taxable_Cost) * Val(Qty + FQty))
                TaxableSal_Amt = (Val(Taxable_Sel) * Val(Qty + FQty))

                i_rs = Dv_Item.Find(tmpItemCode)
                tmpDecPlace = Val(Dv_Item(i_rs).Item("item_decimal").ToString & "")

                ' The number of decimals comes from the item. With item_decimal 3 the format is
                ' "#0.000", so 2.5 prints as 2.500; with 0 the format is "#0", so 3 prints as 3.
                tmpQty = Format(Qty, IIf(tmpDecPlace = 0, "#0", "#0." & New String("0", tmpDecPlace)))
                tmpFQty = Format(SRP, IIf(tmpDecPlace = 0, "#0", "#0." & New String("0", tmpDecPlace)))

                ' The next row is placed from the previous row's description box: its top is Y+2,
                ' its height is 15, and 4 more are added, so rows sit 21 units apart. The first
                ' row lands 1 unit below the header rule.
                Y_Start = H_Box2.Top + H_Box2.Height + 4
                ' The page breaks when a row would start within 11 row heights (165) of the paper
                ' bottom. PaperSize is in hundredths of an inch, so a height of 1100 stops rows at
                ' 935.
                If Y_Start >= CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - CountDtl * 11 Then
                    ' This separator uses the same position as the final totals line, 190 units
                    ' above the paper bottom; a height of 1100 puts it at 910.
                    e.Graphics.DrawLine(Pens.Gray, X_Start, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (CountDtl + 4) * 10, Ln_Width, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (CountDtl + 4) * 10)
                    SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)
                    H_Box = New Rectangle(Ln_Width - Ln_Width * 0.1, Y_Start + 2, Ln_Width * 0.1, CountDtl + 4)
                    e.Graphics.DrawString("Continue ...", SmallFont, Brushes.Black, H_Box, StrFormat_Right)
                    ' Saving i makes the next call start at this undrawn row. Exit Sub skips the
                    ' totals block, so totals appear only on the last page, and the header is
                    ' redrawn on the next page because the method starts again from the top.
                    e.HasMorePages = True
                    More_Page_CurRow = i
                    Exit Sub
                End If
                iRow_Cnt = iRow_Cnt + 1
                ' Every second row on the page gets a light grey band that starts 2 units above
                ' the row and is 21 high. It is drawn before the text so the text stays on top.
                If Val(iRow_Cnt Mod 2) = 0 Then
                    Prn_Rec = New Rectangle(X_Start, Y_Start - 2, Ln_Width, CountDtl + 6)
                    lPen.DashStyle = Drawing2D.DashStyle.Solid
                    lPen.Color = Color.LightGray
                    ' The fill uses the pen's brush, so the colour set on lPen just above decides
                    ' the band colour.
                    e.Graphics.FillRectangle(lPen.Brush, Prn_Rec)
                End If

                ' These rebuild the same column geometry as the header, so each value lines up
                ' under its title.
                H_Box = New Rectangle(X_Start, Y_Start + 2, Ln_Width * 0.06, CountDtl)
                H_Box1 = New Rectangle(H_Box.Left + H_Box.Width, H_Box.Top, Ln_Width * 0.08, CountDtl)
                H_Box2 = New Rectangle(H_Box1.Left + H_Box1.Width, H_Box1.Top, Ln_Width * 0.28, CountDtl)
                H_Box3 = New Rectangle(H_Box2.Left + H_Box2.Width, H_Box2.Top, Ln_Width * 0.08, CountDtl)
                H_Box4 = New Rectangle(H_Box3.Left + H_Box3.Width, H_Box3.Top, Ln_Width * 0.08, CountDtl)
                H_Box5 = New Rectangle(H_Box4.Left + H_Box4.Width, H_Box4.Top, Ln_Width * 0.08, CountDtl)
                H_Box6 = New Rectangle(H_Box5.Left + H_Box5.Width, H_Box5.Top, Ln_Width * 0.08, CountDtl)
                H_Box7 = New Rectangle(H_Box6.Left + H_Box6.Width, H_Box6.Top, Ln_Width * 0.08, CountDtl)
                H_Box8 = New Rectangle(H_Box7.Left + H_Box7.Width, H_Box7.Top, Ln_Width * 0.08, CountDtl)
                H_Box9 = New Rectangle(H_Box8.Left + H_Box8.Width, H_Box8.Top, Ln_Width * 0.1, CountDtl)

                e.Graphics.DrawString(Rem_str, SmallFont, Brushes.Black, H_Box, StrFormat_Left)
                e.Graphics.DrawString(C_no, SmallFont, Brushes.Black, H_Box1, StrFormat_Left)
                e.Graphics.DrawString(tmpName, SmallFont, Brushes.Black, H_Box2, StrFormat_Left)
                e.Graphics.DrawString(tmpQty, SmallFont, Brushes.Black, H_Box3, StrFormat_Right)

                ' Tax% goes in H_Box5 and Rate in H_Box4, matching the header positions rather
                ' than the drawing order.
                e.Graphics.DrawString(Format(Val(Vat_per), "#0.00"), SmallFont, Brushes.Black, H_Box5, StrFormat_Right)
                e.Graphics.DrawString(Format(Val(Ucost), "#0.00"), SmallFont, Brushes.Black, H_Box4, StrFormat_Right)

                e.Graphics.DrawString(Format(Val(Uprice), "#0.00"), SmallFont, Brushes.Black, H_Box6, StrFormat_Right)
                e.Graphics.DrawString(Format(Val(uSel), "#0.00"), SmallFont, Brushes.Black, H_Box7, StrFormat_Right)
                e.Graphics.DrawString(Format(Val(uMrp), "#0.00"), SmallFont, Brushes.Black, H_Box8, StrFormat_Right)


                e.Graphics.DrawString(Format(Val(Amount), "#0.00"), SmallFont, Brushes.Black, H_Box9, StrFormat_Right)

                'Accumulate Totals

                Tot_Qty = Val(Tot_Qty) + Qty
                Tot_FreeQty = Val(Tot_FreeQty) + FQty
                Tot_Dis_Amt = Val(Tot_Dis_Amt) + Dis_amt
                Tot_Vat_Amt = Val(Tot_Vat_Amt) + Freight_Amt
                Tot_Net_Amt = Val(Tot_Net_Amt) + Amount
                Tot_Sal_Amt = Val(Tot_Sal_Amt) + Sales_Price
                Tot_Taxable_Net_Amt = Val(Tot_Taxable_Net_Amt) + TaxableNet_Amt
                Tot_Taxable_Sal_Amt = Val(Tot_Taxable_Sal_Amt) + TaxableSal_Amt
                Page_Tot_Qty = Tot_Qty
                Page_Tot_FreeQty = Tot_FreeQty
                Page_Tot_Dis_Amt = Tot_Dis_Amt
                Page_Tot_Vat_Amt = Tot_Vat_Amt
                Page_Tot_Net_Amt = Tot_Net_Amt
                Page_Tot_Sal_Amt = Tot_Sal_Amt
                Page_Tot_Taxable_Net_Amt = Tot_Taxable_Net_Amt
                Page_Tot_Taxable_Sal_Amt = Tot_Taxable_Sal_Amt

            Next

            ' After a full pass the loop leaves i equal to Dv_Dtl.Count, so this test holds. The
            ' row pointer resets to 0 for the next job and printing stops. An empty view also
            ' passes this test.
            More_Page_CurRow = i
            If i >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            'Draw Final Line and Print Totals
            e.Graphics.DrawLine(Pens.Gray, X_Start, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (CountDtl + 4) * 10, Ln_Width, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (CountDtl + 4) * 10)
            Y_Start = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (CountDtl + 4) * 10
            SmallFont = New Font(TmpFont_Name, 8, FontStyle.Bold)

            H_Box = New Rectangle(X_Start, Y_Start + 2, Ln_Width * 0.06, CountDtl)
            H_Box1 = New Rectangle(H_Box.Left + H_Box.Width, H_Box.Top, Ln_Width * 0.08, CountDtl)
            H_Box2 = New Rectangle(H_Box1.Left + H_Box1.Width, H_Box1.Top, Ln_Width * 0.28, CountDtl)
            H_Box3 = New Rectangle(H_Box2.Left + H_Box2.Width, H_Box2.Top, Ln_Width * 0.08, CountDtl)
            H_Box4 = New Rectangle(H_Box3.Left + H_Box3.Width, H_Box3.Top, Ln_Width * 0.08, CountDtl)
            H_Box5 = New Rectangle(H_Box4.Left + H_Box4.Width, H_Box4.Top, Ln_Width * 0.08, CountDtl)
            H_Box6 = New Rectangle(H_Box5.Left + H_Box5.Width, H_Box5.Top, Ln_Width * 0.08, CountDtl)
            H_Box7 = New Rectangle(H_Box6.Left + H_Box6.Width, H_Box6.Top, Ln_Width * 0.08, CountDtl)
            H_Box8 = New Rectangle(H_Box7.Left + H_Box7.Width, H_Box7.Top, Ln_Width * 0.08, CountDtl)
            H_Box9 = New Rectangle(H_Box8.Left + H_Box8.Width, H_Box8.Top, Ln_Width * 0.1, CountDtl)

            ' The total quantity is printed with default number formatting, not with the per-item
            ' decimal format used in the rows.
            e.Graphics.DrawString(Tot_Qty, SmallFont, Brushes.Black, H_Box3, StrFormat_Right)

            ' The Tax% column shows the discount total and the Tot_Vat_Amt total separated by a
            ' slash, for example "12.00/3.50".
            e.Graphics.DrawString(Format(Val(Tot_Dis_Amt), "#0.00") & "/" & Format(Val(Tot_Vat_Amt), "#0.00"), SmallFont, Brushes.Black, H_Box5, StrFormat_Right)
            e.Graphics.DrawString(Format(Val(Tot_Net_Amt), "#0.00"), SmallFont, Brushes.Black, H_Box9, StrFormat_Right)
            Y_Start = Y_Start + (CountDtl + 4)
            e.Graphics.DrawLine(Pens.Gray, X_Start, Y_Start, Ln_Width, Y_Start)

            ' The signature line sits 5 row heights (95 units) below the line that closes the
            ' totals band.
            Y_Start += (CountDtl + 4) * 5

            Prn_Rec = New Rectangle(X_Start, Y_Start, Ln_Width, CountDtl)
            str = "Receiver Signatory"
            ' Both captions share one rectangle, so they print at the left and right ends of the
            ' same line.
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Left)
            str = "Authorised Signatory"
            e.Graphics.DrawString(str, SmallFont, Brushes.Black, Prn_Rec, StrFormat_Right)

            ' PC_Height records the bottom of the signature line, the lowest point drawn on the
            ' final page.
            PC_Height = Y_Start + CountDtl
            ' Jumps past the PRNSTRT_SKIP label straight to the end of the method.
            GoTo PrnFinish
PRNSTRT_SKIP:

        Catch ex As Exception
            ' Any exception on this page is reported with the method name, and the page ends with
            ' whatever has already been drawn.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Return_WinPrint_Job_01", ex)
        Finally

        End Try
PrnFinish:

    End Sub


End Class
