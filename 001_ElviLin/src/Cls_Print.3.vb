' Prints one page of a purchase report from the PrintDocument PrintPage event. Each page has a
' header block, a grid of purchase detail rows that sets each item's current batch beside its
' previous batch, and, on the last page only, a totals footer. Row data comes from the data views
' held on the class and is located with DataView.Find, while fonts, positions and the
' ROI-or-profit switch come from Purchase_Print_Ini. The class-level fields are shared pagination
' state: More_Page_CurRow holds the first detail row for the next page, and the Page_Tot_* fields
' carry running totals from one page call to the next. Pages must therefore be requested in order
' within one print job.
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    ''' <summary>
    ''' Each call redraws the full header, then prints detail rows from More_Page_CurRow until a row
    ''' would pass the page-break threshold or the rows run out. Only the call that prints the last
    ''' row draws the totals footer. Vertical limits are taken from PaperSize.Width of the sender's
    ''' DefaultPageSettings, so sender must be a PrintDocument.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Every column runs from x = 0 (HeadColPos) to this margin-bounds width. Each cell width
        ' below is a fraction of this value, and the Double product is rounded to Integer when the
        ' Rectangle is built.
        Dim PC_Width As Integer = e.MarginBounds.Width
        Dim RecdQty As Double
        Dim Item_Rate As Double
        Dim Item_Name As String
        Dim Item_Barcode As String
        Dim ItmCode As Long
        Dim FreeQty As Double
        Dim BatchCode As String
        Dim BatchMrp As Double
        Dim BatchSellingPrice As Double
        Dim TotAmtWitoutDisc As Double
        Dim Net_Amt As Double
        Dim PurcCode As String

        Dim CondBatchDtl, CondBatch As Object
        Dim CondItem As Integer
        Dim PrvFree_Qty As Double

        Dim DivLen As Integer
        Dim Qty_Format As String
        Dim PrvQty_Format As String

        Dim Disc_Amt, Frt_Amt As Double

        Dim Tot_Taxable_Amt As Double 'Rrecd_Qty+Free_Qty*Taxable
        Dim Tot_Taxable_Sal_Amt As Double
        Dim BahtchDtl_ROI As Double

        Dim VatPerc As Double

        'For Latest Batch
        Dim LatBatchMrp As Double
        Dim LatBatchSellingPrice As Double
        Dim LatBatchPurcTax, LatBatchPurcTaxable As Double
        Dim LatBatchPurcTaxable_Qty As Double
        Dim LatBatchSalTaxable_Qty As Double
        Dim LatBahtchDtl_ROI As Double

        Dim LatPrvRec_Qty As Double

        Dim PName As String

        Dim FontTextRactangle As New Rectangle
        Dim fntDesc As Font
        Dim Rowint As Integer
        Dim Row_Tab As Integer
        Dim HeadColPos As Integer = 0
        ' HeadColHei is the height of every header and grid row. The row pitch, the page-break
        ' threshold and the footer position further down are all multiples or offsets of it.
        Dim HeadColHei As Integer = 15

        Dim sf As New StringFormat
        Dim sfR As New StringFormat
        Dim sfC As New StringFormat
        Dim Fillh As New Pen(Color.Gray, 1)
        Dim Metro_01 As New Rectangle
        Dim Grd_Format_Flag As New Rectangle
        Dim MetroData_01 As New Rectangle
        Dim Metro_01_01 As New Rectangle
        Dim MetroData_02_04 As New Rectangle
        Dim Metro_01_02 As New Rectangle
        Dim MetroData_02_02 As New Rectangle
        Dim MetroData_02_03 As New Rectangle
        Dim MetroData_02_06 As New Rectangle
        Dim MetroData_02_10 As New Rectangle
        Dim MetroData_02_09 As New Rectangle
        Dim MetroData_02_15 As New Rectangle
        Dim MetroData_02_11 As New Rectangle
        Dim MetroData_02_07 As New Rectangle
        Dim MetroData_02_08 As New Rectangle
        Dim MetroData_02_12 As New Rectangle
        Dim MetroData_02_14 As New Rectangle
        Dim MetroData_02_13 As New Rectangle

        Dim Loopi As Integer

        Row_Tab = 0
        PName = "Verdana"
        ' sf, sfR and sfC align text left, right and centre horizontally, and all three centre it
        ' vertically inside its rectangle.
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        sfR.Alignment = StringAlignment.Far
        sfR.LineAlignment = StringAlignment.Center

        sfC.Alignment = StringAlignment.Center
        sfC.LineAlignment = StringAlignment.Center

        ' The running totals start from the class-level Page_Tot_* fields. This method writes them
        ' back after every printed row and never zeroes them, so a continuation page keeps adding
        ' to the sums from earlier pages.
        Dim Qty_Tot As Double = Page_Tot_Qty
        Dim Free_Tot As Double = Page_Tot_FreeQty
        Dim Dis_Tot As Double = Page_Tot_Dis_Amt
        Dim Vat_Tot As Double = Page_Tot_Vat_Amt
        Dim Tot_NetAmt As Double = Page_Tot_Net_Amt
        Dim Tot_Sal_Amt As Double = Page_Tot_Sal_Amt
        Dim Page_Tot_Taxable_NetAmt As Double = Page_Tot_Taxable_Net_Amt
        Dim Page_Tot_Taxable_SalAmt As Double = Page_Tot_Taxable_Sal_Amt

        Try
            ' The logo is drawn only when an image path is configured, and it is loaded from disk
            ' on every page call.
            If (Purchase_Print_Ini.Image <> String.Empty) Then
                Dim Img As Image = Image.FromFile(Purchase_Print_Ini.Image)
                ' A zero configured width stretches the image to the right edge of the printable
                ' width, and a zero height falls back to 50. For example, with a left of 20 and a
                ' margin width of 1000, the image is 980 wide.
                FontTextRactangle = New Rectangle(Purchase_Print_Ini.Image_Left, Purchase_Print_Ini.Image_Top, IIf(Purchase_Print_Ini.Image_Width <> 0, Purchase_Print_Ini.Image_Width, PC_Width - Purchase_Print_Ini.Image_Left), IIf(Purchase_Print_Ini.Image_Height <> 0, Purchase_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Img, FontTextRactangle)
            End If

            Dim Prop_CompName As String
            Prop_CompName = ""

            Prop_CompName = Me.Prop_CompName
            ' A CompName_Top of -999 blanks the company name text, but the rectangle below is
            ' still built and drawn with an empty string.
            If Purchase_Print_Ini.CompName_Top = -999 Then Prop_CompName = ""
            fntDesc = New Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, System.Drawing.FontStyle.Bold)
            ' The name is bold unless CompName_Font_Bold is exactly 0.
            If (Purchase_Print_Ini.CompName_Font_Bold = 0) Then fntDesc = New Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, System.Drawing.FontStyle.Regular)

            ' A zero width is written back into Purchase_Print_Ini itself, so later pages of the
            ' same job find the derived width already set.
            If Purchase_Print_Ini.CompName_Width = 0 Then Purchase_Print_Ini.CompName_Width = PC_Width - Purchase_Print_Ini.CompName_Left
            FontTextRactangle = New Rectangle(Purchase_Print_Ini.CompName_Left, Purchase_Print_Ini.CompName_Top, Purchase_Print_Ini.CompName_Width, Purchase_Print_Ini.CompName_Height)


            ' Only the first character of CompName_Align counts, without regard to case: L aligns
            ' left, R aligns right, and anything else, including an empty setting, centres.
            If Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper() = "L".ToUpper() Then
                e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, FontTextRactangle, sf)
            ElseIf Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper() = "R".ToUpper() Then
                e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, FontTextRactangle, sfR)
            Else
                e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, FontTextRactangle, sfC)
            End If

            ' The rest of the page is laid out from the company rectangle's top plus two row
            ' heights, whatever CompName_Height is. A top of 10 puts the title row at 40.
            Row_Tab = FontTextRactangle.Y
            Row_Tab = Row_Tab + (HeadColHei * 2)

            ' The report title is looked up in tran_ref_master for screen code 16 and the head
            ' row's book type. Val turns the book type into a number before it is placed in the
            ' SQL text, so Dv_Head must have at least one row.
            Prop_CompName = ModConnect.Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head(0).Item("purc_book_type").ToString() & ""))
            FontTextRactangle = New Rectangle(HeadColPos, Row_Tab, PC_Width, HeadColHei)
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, FontTextRactangle, sfC)
            Row_Tab = Row_Tab + HeadColHei
            ' A separator goes under the title. The dealer row then starts 4 units lower.
            e.Graphics.DrawLine(Pens.Gray, HeadColPos, Row_Tab + 0, PC_Width, Row_Tab + 0)

            'Dealer Name, ROI/Profit Amt, ROI/Profit %
            '34+33+33=100, 1,2,3-34, 4,5,6-33,7,8,9-33
            Row_Tab += 4
            ' The dealer row splits the width 34/33/33 percent. With a margin width of 1000, the
            ' three blocks are 340, 330 and 330 wide, starting at 0, 340 and 670.
            Metro_01 = New Rectangle(HeadColPos, Row_Tab, PC_Width * 0.34, HeadColHei)
            Metro_01_01 = New Rectangle(Metro_01.Left, Metro_01.Top, Metro_01.Width, Metro_01.Height)
            Prop_CompName = Dv_Cust(0).Item("Dist_Name").ToString()
            fntDesc = New Font(PName, 10, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sf)


            Metro_01 = New Rectangle(Metro_01.Left + Metro_01.Width, Metro_01.Top, PC_Width * 0.33, Metro_01.Height)
            ' In the middle block the label takes 40 percent of the block and the value the
            ' remaining 60 percent, both left aligned.
            Metro_01_01 = New Rectangle(Metro_01.Left, Metro_01.Top, Metro_01.Width * 0.4, Metro_01.Height)
            Prop_CompName = "R.O.I Amount"
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Prop_CompName = "Profit Amount"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sf)
            Metro_01_02 = New Rectangle(Metro_01_01.Left + Metro_01_01.Width, Metro_01_01.Top, Metro_01.Width * 0.6, Metro_01_01.Height)
            ' Amounts come from the first row of Dv_Sales. The "#0.00" format always shows two
            ' decimals and at least one integer digit.
            Prop_CompName = Format(Val(Dv_Sales(0).Item("Profit_Amt").ToString()), "#0.00")
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sf)


            Metro_01 = New Rectangle(Metro_01.Left + Metro_01.Width, Metro_01.Top, PC_Width * 0.33, Metro_01.Height)
            ' The right-hand block reverses the split, 60 percent label and 40 percent value, and
            ' right-aligns both, so the figure sits flush with the right edge of the page.
            Metro_01_01 = New Rectangle(Metro_01.Left, Metro_01.Top, Metro_01.Width * 0.6, Metro_01.Height)
            Prop_CompName = "R.O.I %"
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Prop_CompName = "Profit %"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sfR)
            Metro_01_02 = New Rectangle(Metro_01_01.Left + Metro_01_01.Width, Metro_01_01.Top, Metro_01.Width * 0.4, Metro_01_01.Height)
            Prop_CompName = Format(Val(Dv_Sales(0).Item("ROI_Perc").ToString()), "#0.00")

            ' With Print_Profit = 1, both the label and the value switch from the ROI percentage
            ' to the profit percentage.
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Prop_CompName = Format(Val(Dv_Sales(0).Item("Profit_Perc").ToString()), "#0.00")


            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sfR)


            ' The three-row detail block starts 20 units below the dealer row. It reuses Metro_01
            ' for the column and Metro_01_01 and Metro_01_02 for the label and value cells.
            Row_Tab += HeadColHei + 5
            Metro_01 = New Rectangle(HeadColPos, Row_Tab, PC_Width * 0.34, HeadColHei)
            Metro_01_01 = New Rectangle(Metro_01.Left, Metro_01.Top, Metro_01.Width * 0.4, Metro_01.Height)
            Prop_CompName = "Invoice Date"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sf)
            Metro_01_02 = New Rectangle(Metro_01_01.Left + Metro_01_01.Width, Metro_01_01.Top, Metro_01.Width * 0.6, Metro_01_01.Height)
            Prop_CompName = Format(Dv_Head(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy")
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sf)

            ' Each further row reuses the previous cell moved down by its own height, so the three
            ' rows sit at top, top + 15 and top + 30.
            Metro_01_01 = New Rectangle(Metro_01_01.Left, Metro_01_01.Top + Metro_01_01.Height, Metro_01_01.Width, Metro_01_01.Height)
            Prop_CompName = "Invoice Number"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sf)
            Metro_01_02 = New Rectangle(Metro_01_02.Left, Metro_01_02.Top + Metro_01_02.Height, Metro_01_02.Width, Metro_01_02.Height)
            Prop_CompName = Dv_Head(0).Item("Purc_Inv_no").ToString()
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sf)

            Metro_01_01 = New Rectangle(Metro_01_01.Left, Metro_01_01.Top + Metro_01_01.Height, Metro_01_01.Width, Metro_01_01.Height)
            Prop_CompName = "Invoice Amount"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sf)
            Metro_01_02 = New Rectangle(Metro_01_02.Left, Metro_01_02.Top + Metro_01_02.Height, Metro_01_02.Width, Metro_01_02.Height)
            Prop_CompName = Format(Val(Dv_Head(0).Item("Purc_Inv_Amt").ToString()), "#0.00")
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sf)


            ' The second column keeps Metro_01.Top, which still holds the block's first row, so
            ' its three rows line up with the invoice rows.
            Metro_01 = New Rectangle(Metro_01.Left + Metro_01.Width, Metro_01.Top, PC_Width * 0.33, Metro_01.Height)
            Metro_01_01 = New Rectangle(Metro_01.Left, Metro_01.Top, Metro_01.Width * 0.4, Metro_01.Height)
            Prop_CompName = "Cash Discount"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sf)
            Metro_01_02 = New Rectangle(Metro_01_01.Left + Metro_01_01.Width, Metro_01_01.Top, Metro_01.Width * 0.6, Metro_01_01.Height)
            ' The cash discount prints as "percent%, amount", for example "2.00%, 150.00".
            Prop_CompName = Format(Val(Dv_Head(0).Item("Purc_Cash_Disc1_Perc").ToString()), "#0.00") & "%, " & Format(Val(Dv_Head(0).Item("Purc_Cash_Disc1_Amt").ToString()), "#0.00")
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sf)

            Metro_01_01 = New Rectangle(Metro_01_01.Left, Metro_01_01.Top + Metro_01_01.Height, Metro_01_01.Width, Metro_01_01.Height)
            Prop_CompName = "Gst"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sf)
            Metro_01_02 = New Rectangle(Metro_01_02.Left, Metro_01_02.Top + Metro_01_02.Height, Metro_01_02.Width, Metro_01_02.Height)
            Prop_CompName = Format(Val(Dv_Head(0).Item("Purc_Vat_Amt").ToString()), "#0.00")
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sf)


            Metro_01_01 = New Rectangle(Metro_01_01.Left, Metro_01_01.Top + Metro_01_01.Height, Metro_01_01.Width, Metro_01_01.Height)
            Prop_CompName = "User"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sf)
            Metro_01_02 = New Rectangle(Metro_01_02.Left, Metro_01_02.Top + Metro_01_02.Height, Metro_01_02.Width, Metro_01_02.Height)
            Prop_CompName = Dv_Head(0).Item("User_Id").ToString()
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sf)


            ' The grid begins 3 units under the third row of this column. With a company top of
            ' 10, the block starts at 79 and Row_Tab becomes 79 + 30 + 15 + 3 = 127.
            Row_Tab = Metro_01_01.Top + Metro_01_01.Height + 3

            ' The third column is right aligned and is placed in the same rows. It leaves Row_Tab
            ' unchanged.
            Metro_01 = New Rectangle(Metro_01.Left + Metro_01.Width, Metro_01.Top, PC_Width * 0.33, Metro_01.Height)
            Metro_01_01 = New Rectangle(Metro_01.Left, Metro_01.Top, Metro_01.Width * 0.6, Metro_01.Height)
            Prop_CompName = "G.R.N Date"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sfR)
            Metro_01_02 = New Rectangle(Metro_01_01.Left + Metro_01_01.Width, Metro_01_01.Top, Metro_01.Width * 0.4, Metro_01_01.Height)
            Prop_CompName = Format(Dv_Head(0).Item("Purc_Date"), "dd/MM/yyyy")
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sfR)

            Metro_01_01 = New Rectangle(Metro_01_01.Left, Metro_01_01.Top + Metro_01_01.Height, Metro_01_01.Width, Metro_01_01.Height)
            Prop_CompName = "G.R.N Number"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sfR)
            Metro_01_02 = New Rectangle(Metro_01_02.Left, Metro_01_02.Top + Metro_01_02.Height, Metro_01_02.Width, Metro_01_02.Height)
            Prop_CompName = Dv_Head(0).Item("Purc_Ref_no").ToString()
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sfR)

            Metro_01_01 = New Rectangle(Metro_01_01.Left, Metro_01_01.Top + Metro_01_01.Height, Metro_01_01.Width, Metro_01_01.Height)
            Prop_CompName = "G.R.N Amount"
            fntDesc = New Font(PName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_01, sfR)
            Metro_01_02 = New Rectangle(Metro_01_02.Left, Metro_01_02.Top + Metro_01_02.Height, Metro_01_02.Width, Metro_01_02.Height)
            Prop_CompName = Format(Val(Dv_Head(0).Item("Purc_Net_Amt").ToString()), "#0.00")
            fntDesc = New Font(PName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_CompName, fntDesc, Brushes.Black, Metro_01_02, sfR)

            e.Graphics.DrawLine(Pens.Gray, HeadColPos, Row_Tab + 0, PC_Width, Row_Tab + 0)

            'End Matro_03

            Grd_Format_Flag = New Rectangle(HeadColPos, Row_Tab + 2, PC_Width * 0.03, HeadColHei)
            ' The grid columns form a chain, each starting where the previous one ends. Their
            ' fractions (0.03, 0.05, 0.2, thirteen of 0.05 and one of 0.07) add up to the full
            ' width. The chain order, not the variable names, sets the left-to-right order of the
            ' columns.
            MetroData_01 = New Rectangle(Grd_Format_Flag.Left + Grd_Format_Flag.Width, Grd_Format_Flag.Top, PC_Width * 0.05, HeadColHei)
            Metro_01_01 = New Rectangle(MetroData_01.Left + MetroData_01.Width, MetroData_01.Top, PC_Width * 0.2, HeadColHei)
            MetroData_02_04 = New Rectangle(Metro_01_01.Left + Metro_01_01.Width, Metro_01_01.Top, PC_Width * 0.05, HeadColHei)
            Metro_01_02 = New Rectangle(MetroData_02_04.Left + MetroData_02_04.Width, MetroData_02_04.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_02 = New Rectangle(Metro_01_02.Left + Metro_01_02.Width, Metro_01_02.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_03 = New Rectangle(MetroData_02_02.Left + MetroData_02_02.Width, MetroData_02_02.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_06 = New Rectangle(MetroData_02_03.Left + MetroData_02_03.Width, MetroData_02_03.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_07 = New Rectangle(MetroData_02_06.Left + MetroData_02_06.Width, MetroData_02_06.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_08 = New Rectangle(MetroData_02_07.Left + MetroData_02_07.Width, MetroData_02_07.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_09 = New Rectangle(MetroData_02_08.Left + MetroData_02_08.Width, MetroData_02_08.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_10 = New Rectangle(MetroData_02_09.Left + MetroData_02_09.Width, MetroData_02_09.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_11 = New Rectangle(MetroData_02_10.Left + MetroData_02_10.Width, MetroData_02_10.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_15 = New Rectangle(MetroData_02_11.Left + MetroData_02_11.Width, MetroData_02_11.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_12 = New Rectangle(MetroData_02_15.Left + MetroData_02_15.Width, MetroData_02_15.Top, PC_Width * 0.07, HeadColHei)
            MetroData_02_13 = New Rectangle(MetroData_02_12.Left + MetroData_02_12.Width, MetroData_02_12.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_14 = New Rectangle(MetroData_02_13.Left + MetroData_02_13.Width, MetroData_02_13.Top, PC_Width * 0.05, HeadColHei)

            fntDesc = New Font(PName, 8, FontStyle.Bold)
            ' Headings are drawn by rectangle. Following the chain, the visual order is Sno, Code,
            ' Description, P.Qty, Qty, F_Qty, Rate, Tax%, P.NetCost, NetCost, P.Selling, Selling,
            ' P.MRP, MRP, Amount, then the previous-batch percentage before the current one.
            e.Graphics.DrawString("Sno", fntDesc, Brushes.Black, Grd_Format_Flag, sf)
            e.Graphics.DrawString("Code", fntDesc, Brushes.Black, MetroData_01, sf)
            e.Graphics.DrawString("Description", fntDesc, Brushes.Black, Metro_01_01, sf)
            e.Graphics.DrawString("Qty", fntDesc, Brushes.Black, Metro_01_02, sfR)
            e.Graphics.DrawString("P.Qty", fntDesc, Brushes.Black, MetroData_02_04, sfR)
            e.Graphics.DrawString("F_Qty", fntDesc, Brushes.Black, MetroData_02_02, sfR)
            e.Graphics.DrawString("Tax%", fntDesc, Brushes.Black, MetroData_02_06, sfR)
            e.Graphics.DrawString("Rate", fntDesc, Brushes.Black, MetroData_02_03, sfR)
            e.Graphics.DrawString("NetCost", fntDesc, Brushes.Black, MetroData_02_08, sfR)
            e.Graphics.DrawString("P.NetCost", fntDesc, Brushes.Black, MetroData_02_07, sfR)
            e.Graphics.DrawString("Selling", fntDesc, Brushes.Black, MetroData_02_10, sfR)
            e.Graphics.DrawString("P.Selling", fntDesc, Brushes.Black, MetroData_02_09, sfR)
            e.Graphics.DrawString("MRP", fntDesc, Brushes.Black, MetroData_02_15, sfR)
            e.Graphics.DrawString("P.MRP", fntDesc, Brushes.Black, MetroData_02_11, sfR)

            e.Graphics.DrawString("Amount", fntDesc, Brushes.Black, MetroData_02_12, sfR)

            ' A Print_Profit value of zero gives ROI headings, and any other value gives profit
            ' headings.
            If (Val(Purchase_Print_Ini.Print_Profit) = 0) Then
                e.Graphics.DrawString("ROI%", fntDesc, Brushes.Black, MetroData_02_14, sfR)
                e.Graphics.DrawString("P.ROI%", fntDesc, Brushes.Black, MetroData_02_13, sfR)
            Else
                e.Graphics.DrawString("Pro%", fntDesc, Brushes.Black, MetroData_02_14, sfR)
                e.Graphics.DrawString("P.Pro%", fntDesc, Brushes.Black, MetroData_02_13, sfR)
            End If


            ' The separator under the headings sits 20 below the heading row, at 147 in the
            ' running example. Data rows are positioned from the heading cells instead, see below.
            Row_Tab += HeadColHei + 5
            e.Graphics.DrawLine(Pens.Gray, HeadColPos, Row_Tab + 0, PC_Width, Row_Tab + 0)

            ' PurcCode is a String. It receives the serial number and an optional marker for each
            ' row.
            PurcCode = 0
            Rowint = 0
            fntDesc = New Font(PName, 8, FontStyle.Regular)

            ' The row height is restored to 15 before the grid, so the row pitch and page-break
            ' arithmetic below use that value.
            HeadColHei = 15

            ' Printing resumes at More_Page_CurRow. This is 0 on the first page and the row that
            ' did not fit on a continued page.
            For Loopi = More_Page_CurRow To Dv_Dtl.Count - 1


                ' DataView.Find searches on the view's Sort key and returns -1 when no row
                ' matches, so each view must be sorted on the code being looked up. The detail
                ' row's batch-detail code leads to the batch detail, and that row's batch code
                ' leads to the batch.
                BatchCode = Val(Dv_Dtl(Loopi).Item("Purc_BatchDtl_Code").ToString() & "")
                CondBatchDtl = Dv_Batch_Dtl.Find(BatchCode)

                ' If the batch detail is not found, the batch is treated as not found as well, and
                ' the current MRP and selling price stay at zero.
                If CondBatchDtl >= 0 Then
                    BatchCode = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Batch_Code").ToString() & "")
                    CondBatch = Dv_Batch.Find(BatchCode)
                Else
                    CondBatch = -1
                End If

                ItmCode = Val(Dv_Dtl(Loopi).Item("Purc_Item_Code").ToString() & "")
                ' The item must be present in Dv_Item. A -1 from Find makes the indexer throw, and
                ' the exception is reported through the Catch block, which ends the page.
                CondItem = Dv_Item.Find(ItmCode)

                Item_Name = Dv_Item(CondItem).Item("Item_Name").ToString() & ""
                Item_Barcode = Dv_Item(CondItem).Item("Item_Id").ToString() & ""

                CondItem = Dv_Item.Find(ItmCode)
                ' item_decimal sets how many decimals the quantities of this item are printed
                ' with.
                DivLen = Val(Dv_Item(CondItem).Item("item_decimal").ToString() & "")

                RecdQty = Val(Dv_Dtl(Loopi).Item("Purc_Recd_Qty").ToString() & "")

                FreeQty = Val(Dv_Dtl(Loopi).Item("Purc_Free_Qty").ToString() & "")

                Item_Rate = Val(Dv_Dtl(Loopi).Item("Purc_Cost").ToString() & "")
                VatPerc = Val(Dv_Dtl(Loopi).Item("Purc_Vat_Perc").ToString() & "")

                ' These per-row values are zeroed first, so a batch that cannot be found prints
                ' zeros instead of the previous row's figures.
                LatPrvRec_Qty = 0
                BatchMrp = 0
                LatBatchMrp = 0
                BatchSellingPrice = 0
                LatBatchSellingPrice = 0
                LatBatchPurcTax = 0
                LatBatchPurcTaxable = 0
                BahtchDtl_ROI = 0
                LatBahtchDtl_ROI = 0


                ' MRP and selling price of the batch this purchase line was received into, printed
                ' under the MRP and Selling headings.
                If CondBatch >= 0 Then
                    BatchMrp = Val(Dv_Batch(CondBatch).Item("Batch_Mrp").ToString() & "")
                    BatchSellingPrice = Val(Dv_Batch(CondBatch).Item("Batch_Selling").ToString() & "")
                End If

                If CondBatchDtl >= 0 Then
                    ' The current batch detail's taxable value plus tax amount is printed in the
                    ' NetCost column, despite the Lat prefix.
                    LatBatchPurcTax = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Pur_Taxable").ToString() & "") + Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Pur_Tax_Amt").ToString() & "")

                    BahtchDtl_ROI = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_ROI").ToString() & "")
                    ' The current-batch percentage is the ROI by default, and the profit figure
                    ' when Print_Profit = 1.
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then BahtchDtl_ROI = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Profit").ToString() & "")
                End If

                ' The discount total adds the item discount and the second cash discount of the
                ' line. It is summed into Dis_Tot.
                Disc_Amt = Val(Dv_Dtl(Loopi).Item("Purc_Item_Disc_Amt").ToString() & "") + Val(Dv_Dtl(Loopi).Item("Purc_Cash_Disc2_Amt").ToString() & "")
                Frt_Amt = Val(Dv_Dtl(Loopi).Item("Purc_Freight_Amt").ToString() & "")
                Net_Amt = Val(Dv_Dtl(Loopi).Item("Purc_Net_Amt").ToString() & "")


                'Qty Calculation
                TotAmtWitoutDisc = Val(BatchSellingPrice) * Val(RecdQty + FreeQty)

                ' The serial is the row's position in Dv_Dtl plus one, so numbering continues
                ' across pages instead of restarting.
                PurcCode = Loopi + 1
                ' The same lookup chain is repeated for the previous batch detail code. From here
                ' on, CondBatchDtl and CondBatch refer to the previous batch, not the current one.
                BatchCode = Val(Dv_Dtl(Loopi).Item("Purc_Prev_BatchDtl_Code").ToString() & "")
                CondBatchDtl = Dv_Batch_Dtl.Find(BatchCode)

                If CondBatchDtl >= 0 Then
                    BatchCode = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Batch_Code").ToString() & "")
                    CondBatch = Dv_Batch.Find(BatchCode)
                Else
                    CondBatch = -1
                End If


                BatchCode = Val(Dv_Dtl(Loopi).Item("Purc_Prev_BatchDtl_Code").ToString() & "")
                ' The previous purchase line is found in Dv_PrvDtl by that same previous
                ' batch-detail code. Its received quantity fills the P.Qty column.
                CondItem = Dv_PrvDtl.Find(BatchCode)


                If CondItem >= 0 Then
                    LatPrvRec_Qty = Val(Dv_PrvDtl(CondItem).Item("Purc_Recd_Qty").ToString() & "")
                    PrvFree_Qty = Val(Dv_PrvDtl(CondItem).Item("Purc_Free_Qty").ToString() & "")

                End If
                If CondBatch >= 0 Then
                    ' Previous batch MRP and selling price go to the P.MRP and P.Selling columns.
                    LatBatchMrp = Val(Dv_Batch(CondBatch).Item("Batch_Mrp").ToString() & "")
                    LatBatchSellingPrice = Val(Dv_Batch(CondBatch).Item("Batch_Selling").ToString() & "")
                End If

                If CondBatchDtl >= 0 Then
                    ' The previous batch detail's taxable value plus tax is printed as P.NetCost.
                    ' It is also compared with the current net cost to set the row marker.
                    LatBatchPurcTaxable = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Pur_Taxable").ToString() & "") + Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Pur_Tax_Amt").ToString() & "")

                    LatBahtchDtl_ROI = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_ROI").ToString() & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then LatBahtchDtl_ROI = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Profit").ToString() & "")


                    ' These two per-unit taxable values of the previous batch are multiplied by
                    ' the received plus free quantity below, and feed the taxable totals used for
                    ' the footer percentage.
                    LatBatchPurcTaxable_Qty = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Pur_Taxable").ToString() & "")
                    'And on selling_price.
                    LatBatchSalTaxable_Qty = Val(Dv_Batch_Dtl(CondBatchDtl).Item("BatchDtl_Sal_Taxable").ToString() & "")

                End If

                'Qty taxable Calculation
                Tot_Taxable_Amt = Val(LatBatchPurcTaxable_Qty) * Val(RecdQty + FreeQty)

                'Taxable Amt calc
                Tot_Taxable_Sal_Amt = Val(LatBatchSalTaxable_Qty) * Val(RecdQty + FreeQty)

                CondItem = Dv_Item.Find(ItmCode)
                DivLen = Val(Dv_Item(CondItem).Item("item_decimal").ToString() & "")

                ' The quantity format pads to the item's decimal count. With DivLen 2, 12.5 prints
                ' as "12.50", and with DivLen 0 the pattern "#0" is used.
                Qty_Format = Format(RecdQty, IIf(DivLen = 0, "#0", "#0." & New String("0", DivLen)))
                PrvQty_Format = Format(LatPrvRec_Qty, IIf(DivLen = 0, "#0", "#0." & New String("0", DivLen)))

                ' Each row is placed 4 below the bottom of the previous row's cells, where
                ' Metro_01_01 is the last Description cell drawn. Heading cells at 129 put the
                ' first row at 129 + 15 + 4 = 148, its cells at 150 and the next row at 169, a
                ' pitch of 21.
                Row_Tab = Metro_01_01.Top + Metro_01_01.Height + 4

                ' A page is full once the row position reaches the paper-size width minus four row
                ' heights. With a width of 1100, the break comes at Row_Tab 1040.
                If Row_Tab >= CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - (HeadColHei * 4) Then
                    ' On a full page, a rule is drawn at the footer position, the paper width
                    ' minus 57 (1043 for a width of 1100), and the text "Continue ..." goes in the
                    ' rightmost tenth of the width.
                    e.Graphics.DrawLine(Pens.Gray, HeadColPos, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((HeadColHei + 4) * 3), PC_Width, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((HeadColHei + 4) * 3))

                    fntDesc = New Font(PName, 8, FontStyle.Bold)
                    Grd_Format_Flag = New Rectangle(PC_Width - (PC_Width * 0.1), Row_Tab + 2, PC_Width * 0.1, HeadColHei + 4)
                    e.Graphics.DrawString("Continue ...", fntDesc, Brushes.Black, Grd_Format_Flag, sfR)
                    e.HasMorePages = True

                    ' The row that did not fit is saved as the resume point. It has not been drawn
                    ' or added to the totals yet, so the next page prints and counts it once.
                    More_Page_CurRow = Loopi

                    ' Leaving here skips the totals footer. Only the page that finishes the rows
                    ' shows it.
                    Exit Sub
                End If

                ' Rowint counts the rows drawn on this call only, so the shading pattern restarts
                ' on every page with the first row unshaded.
                Rowint = Rowint + 1

                If Val(Rowint Mod 2) = 0 Then
                    ' Every second row gets a light gray band from 2 above the row to 4 below its
                    ' cells, drawn before the text so the text stays on top.
                    FontTextRactangle = New Rectangle(HeadColPos, Row_Tab - 2, PC_Width, HeadColHei + 6)
                    Fillh.DashStyle = Drawing2D.DashStyle.Solid
                    Fillh.Color = Color.LightGray
                    e.Graphics.FillRectangle(Fillh.Brush, FontTextRactangle)
                End If

                ' The serial gets " *" when the previous net cost is nonzero and differs from the
                ' current net cost after rounding both to two decimals. For example, 105.40
                ' against 104.90 marks the row, while 105.401 against 105.399 does not.
                If (Val(LatBatchPurcTaxable) <> 0) And Val(Format(LatBatchPurcTaxable, "#0.00")) <> Val(Format(LatBatchPurcTax, "#0.00")) Then
                    PurcCode = PurcCode & " *"
                End If


                ' The row cells repeat the heading chain exactly, so every value lands under its
                ' heading.
                Grd_Format_Flag = New Rectangle(HeadColPos, Row_Tab + 2, PC_Width * 0.03, HeadColHei)
                MetroData_01 = New Rectangle(Grd_Format_Flag.Left + Grd_Format_Flag.Width, Grd_Format_Flag.Top, PC_Width * 0.05, HeadColHei)
                Metro_01_01 = New Rectangle(MetroData_01.Left + MetroData_01.Width, MetroData_01.Top, PC_Width * 0.2, HeadColHei)
                MetroData_02_04 = New Rectangle(Metro_01_01.Left + Metro_01_01.Width, Metro_01_01.Top, PC_Width * 0.05, HeadColHei)
                Metro_01_02 = New Rectangle(MetroData_02_04.Left + MetroData_02_04.Width, MetroData_02_04.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_02 = New Rectangle(Metro_01_02.Left + Metro_01_02.Width, Metro_01_02.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_03 = New Rectangle(MetroData_02_02.Left + MetroData_02_02.Width, MetroData_02_02.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_06 = New Rectangle(MetroData_02_03.Left + MetroData_02_03.Width, MetroData_02_03.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_07 = New Rectangle(MetroData_02_06.Left + MetroData_02_06.Width, MetroData_02_06.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_08 = New Rectangle(MetroData_02_07.Left + MetroData_02_07.Width, MetroData_02_07.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_09 = New Rectangle(MetroData_02_08.Left + MetroData_02_08.Width, MetroData_02_08.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_10 = New Rectangle(MetroData_02_09.Left + MetroData_02_09.Width, MetroData_02_09.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_11 = New Rectangle(MetroData_02_10.Left + MetroData_02_10.Width, MetroData_02_10.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_15 = New Rectangle(MetroData_02_11.Left + MetroData_02_11.Width, MetroData_02_11.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_12 = New Rectangle(MetroData_02_15.Left + MetroData_02_15.Width, MetroData_02_15.Top, PC_Width * 0.07, HeadColHei)
                MetroData_02_13 = New Rectangle(MetroData_02_12.Left + MetroData_02_12.Width, MetroData_02_12.Top, PC_Width * 0.05, HeadColHei)
                MetroData_02_14 = New Rectangle(MetroData_02_13.Left + MetroData_02_13.Width, MetroData_02_13.Top, PC_Width * 0.05, HeadColHei)

                e.Graphics.DrawString(PurcCode, fntDesc, Brushes.Black, Grd_Format_Flag, sf)
                e.Graphics.DrawString(Item_Barcode, fntDesc, Brushes.Black, MetroData_01, sf)
                e.Graphics.DrawString(Item_Name, fntDesc, Brushes.Black, Metro_01_01, sf)

                e.Graphics.DrawString(Qty_Format, fntDesc, Brushes.Black, Metro_01_02, sfR)
                e.Graphics.DrawString(PrvQty_Format, fntDesc, Brushes.Black, MetroData_02_04, sfR)

                ' The free quantity is passed as a Double and converted to text implicitly, so it
                ' is not padded to the item's decimal count the way Qty and P.Qty are.
                e.Graphics.DrawString(FreeQty, fntDesc, Brushes.Black, MetroData_02_02, sfR)

                e.Graphics.DrawString(Format(Val(VatPerc), "#0.00"), fntDesc, Brushes.Black, MetroData_02_06, sfR)

                e.Graphics.DrawString(Format(Val(Item_Rate), "#0.00"), fntDesc, Brushes.Black, MetroData_02_03, sfR)

                ' The current net cost goes under NetCost and the previous one under P.NetCost.
                e.Graphics.DrawString(Format(Val(LatBatchPurcTax), "#0.00"), fntDesc, Brushes.Black, MetroData_02_08, sfR)
                e.Graphics.DrawString(Format(Val(LatBatchPurcTaxable), "#0.00"), fntDesc, Brushes.Black, MetroData_02_07, sfR)


                e.Graphics.DrawString(Format(Val(BatchSellingPrice), "#0.00"), fntDesc, Brushes.Black, MetroData_02_10, sfR)
                e.Graphics.DrawString(Format(Val(LatBatchSellingPrice), "#0.00"), fntDesc, Brushes.Black, MetroData_02_09, sfR)
                e.Graphics.DrawString(Format(Val(BatchMrp), "#0.00"), fntDesc, Brushes.Black, MetroData_02_15, sfR)
                e.Graphics.DrawString(Format(Val(LatBatchMrp), "#0.00"), fntDesc, Brushes.Black, MetroData_02_11, sfR)
                e.Graphics.DrawString(Format(Val(Net_Amt), "#0.00"), fntDesc, Brushes.Black, MetroData_02_12, sfR)

                ' The current and previous percentages are each the ROI or the profit figure, as
                ' chosen by Print_Profit above.
                e.Graphics.DrawString(Format(BahtchDtl_ROI, "#0.00"), fntDesc, Brushes.Black, MetroData_02_14, sfR)
                e.Graphics.DrawString(Format(LatBahtchDtl_ROI, "#0.00"), fntDesc, Brushes.Black, MetroData_02_13, sfR)


                'Talley Values
                Qty_Tot = Val(Qty_Tot) + RecdQty
                Free_Tot = Val(Free_Tot) + FreeQty
                Dis_Tot = Val(Dis_Tot) + Disc_Amt
                ' Vat_Tot collects the freight amount of each row. The footer prints it after the
                ' discount total.
                Vat_Tot = Val(Vat_Tot) + Frt_Amt
                Tot_NetAmt = Val(Tot_NetAmt) + Net_Amt

                ' Tot_Sal_Amt and the two taxable totals add up the quantity-based values computed
                ' above. The taxable totals drive the footer percentage.
                Tot_Sal_Amt = Val(Tot_Sal_Amt) + TotAmtWitoutDisc
                Page_Tot_Taxable_NetAmt = Val(Page_Tot_Taxable_NetAmt) + Tot_Taxable_Amt

                Page_Tot_Taxable_SalAmt = Val(Page_Tot_Taxable_SalAmt) + Tot_Taxable_Sal_Amt


                ' The totals are written back to the class fields after every row. If the next row
                ' triggers a page break, the saved totals then cover exactly the rows already
                ' printed.
                Page_Tot_Qty = Qty_Tot
                Page_Tot_FreeQty = Free_Tot
                Page_Tot_Dis_Amt = Dis_Tot
                Page_Tot_Vat_Amt = Vat_Tot
                Page_Tot_Net_Amt = Tot_NetAmt
                Page_Tot_Sal_Amt = Tot_Sal_Amt
                Page_Tot_Taxable_Net_Amt = Page_Tot_Taxable_NetAmt
                Page_Tot_Taxable_Sal_Amt = Page_Tot_Taxable_SalAmt

            Next
            ' The loop only falls through after its last pass, leaving Loopi at least at
            ' Dv_Dtl.Count - 1. The resume row is then reset to 0 and the job ends.
            More_Page_CurRow = Loopi

            If Loopi >= (Dv_Dtl.Count) - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            ' This rule matches the one on continued pages, at the paper width minus three rows of
            ' 19.
            e.Graphics.DrawLine(Pens.Gray, HeadColPos, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((HeadColHei + 4) * 3), PC_Width, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((HeadColHei + 4) * 3))


            Dim RoiPerc, ProPerc As Double
            ' The current-percentage figure in the footer is the document-level ROI, or the profit
            ' percentage, taken from Dv_Sales rather than computed here.
            RoiPerc = Val(Dv_Sales(0).Item("ROI_Perc").ToString())
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then RoiPerc = Val(Dv_Sales(0).Item("Profit_Perc").ToString())

            If Page_Tot_Taxable_SalAmt <> 0 Then
                ' The computed percentage is (sale taxable - purchase taxable) * 100, divided by
                ' the purchase taxable total for ROI or by the sale taxable total for profit. With
                ' sale 1200 and purchase 1000, ROI gives 20.00 and profit 16.67. A zero sale total
                ' gives 0.
                ProPerc = Val((Val(Page_Tot_Taxable_SalAmt) - Val(Page_Tot_Taxable_NetAmt)) * 100) / Val(Page_Tot_Taxable_NetAmt)
                If Val(Purchase_Print_Ini.Print_Profit) = 1 Then ProPerc = Val((Val(Page_Tot_Taxable_SalAmt) - Val(Page_Tot_Taxable_NetAmt)) * 100) / Val(Page_Tot_Taxable_SalAmt)
            Else
                ProPerc = 0
            End If


            ' The footer row sits at the same fixed offset from the paper width as the rule above,
            ' whatever the position of the last data row.
            Row_Tab = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((HeadColHei + 4) * 3)
            fntDesc = New Font(PName, 8, FontStyle.Bold)


            Grd_Format_Flag = New Rectangle(HeadColPos, Row_Tab + 2, PC_Width * 0.03, HeadColHei)
            MetroData_01 = New Rectangle(Grd_Format_Flag.Left + Grd_Format_Flag.Width, Grd_Format_Flag.Top, PC_Width * 0.05, HeadColHei)
            Metro_01_01 = New Rectangle(MetroData_01.Left + MetroData_01.Width, MetroData_01.Top, PC_Width * 0.2, HeadColHei)
            MetroData_02_04 = New Rectangle(Metro_01_01.Left + Metro_01_01.Width, Metro_01_01.Top, PC_Width * 0.05, HeadColHei)
            Metro_01_02 = New Rectangle(MetroData_02_04.Left + MetroData_02_04.Width, MetroData_02_04.Top, PC_Width * 0.05, HeadColHei)

            ' This cell is widened to 0.15, covering the three 0.05 slots used for F_Qty, Rate and
            ' Tax% in the grid. The cells after it stay aligned with the grid columns.
            MetroData_02_06 = New Rectangle(Metro_01_02.Left + Metro_01_02.Width, Metro_01_02.Top, PC_Width * 0.15, HeadColHei)

            MetroData_02_07 = New Rectangle(MetroData_02_06.Left + MetroData_02_06.Width, MetroData_02_06.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_08 = New Rectangle(MetroData_02_07.Left + MetroData_02_07.Width, MetroData_02_07.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_09 = New Rectangle(MetroData_02_08.Left + MetroData_02_08.Width, MetroData_02_08.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_10 = New Rectangle(MetroData_02_09.Left + MetroData_02_09.Width, MetroData_02_09.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_11 = New Rectangle(MetroData_02_10.Left + MetroData_02_10.Width, MetroData_02_10.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_15 = New Rectangle(MetroData_02_11.Left + MetroData_02_11.Width, MetroData_02_11.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_12 = New Rectangle(MetroData_02_15.Left + MetroData_02_15.Width, MetroData_02_15.Top, PC_Width * 0.07, HeadColHei)
            MetroData_02_13 = New Rectangle(MetroData_02_12.Left + MetroData_02_12.Width, MetroData_02_12.Top, PC_Width * 0.05, HeadColHei)
            MetroData_02_14 = New Rectangle(MetroData_02_13.Left + MetroData_02_13.Width, MetroData_02_13.Top, PC_Width * 0.05, HeadColHei)

            ' The quantity total is converted to text implicitly, without a fixed decimal format.
            e.Graphics.DrawString(Qty_Tot, fntDesc, Brushes.Black, Metro_01_02, sfR)
            ' Shown as "discount/freight", for example "120.00/35.00".
            e.Graphics.DrawString(Format(Val(Dis_Tot), "#0.00") & "/" & Format(Val(Vat_Tot), "#0.00"), fntDesc, Brushes.Black, MetroData_02_06, sfR)
            e.Graphics.DrawString(Format(Val(Tot_NetAmt), "#0.00"), fntDesc, Brushes.Black, MetroData_02_12, sfR)
            ' The document percentage goes in the current-percentage column, and the computed one
            ' under the previous-percentage heading.
            e.Graphics.DrawString(Format(RoiPerc, "#0.00"), fntDesc, Brushes.Black, MetroData_02_14, sfR)
            e.Graphics.DrawString(Format(ProPerc, "#0.00"), fntDesc, Brushes.Black, MetroData_02_13, sfR)

            Row_Tab += HeadColHei + 4
            e.Graphics.DrawLine(Pens.Gray, HeadColPos, Row_Tab + 0, PC_Width, Row_Tab + 0)

            ' PC_Height is set to the bottom of the footer row plus one row height.
            PC_Height = Row_Tab + HeadColHei


        Catch ex As Exception
            ' Any failure on the page is reported with the method name. HasMorePages is only set
            ' to True just before the early exit, so an exception ends the job after this page.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_WinPrint_Job_01", ex)

        Finally

        End Try
    End Sub
End Class
