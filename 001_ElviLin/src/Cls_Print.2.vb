' Builds the profit figures and the print document for a purchase printout.
' Get_Dist_Profit_Print_Dv sums received plus free quantity times the sale and purchase taxable
' rates for the purchase in the first row of Dv_Head, and returns the result as a view.
' Purchase_WinPrint_Job_01 sets up a landscape PrintDocument from Purchase_Print_Ini, zeroes the
' shared page totals and attaches a page handler. On Mono, that handler draws each page on a
' bitmap and prints the bitmap instead.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Printing

Partial Public Class Cls_Print


    '==============================Return Distributor Profit=======================================

    Private Function Get_Dist_Profit_Print_Dv() As DataView

        ' The CASE swaps a zero purchase value for 1, so a purchase with no rows yields 0 instead
        ' of a divide error; sale value 1200 against purchase value 1000 gives ROI_Perc
        ' (200*100)/1000 = 20.
        SqlQuery = "Select " & _
                   "((isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_sal_taxable), 0) - isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_pur_taxable), 0)) * 100) / " & _
                   "case when isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_pur_taxable), 0) = 0 " & _
                   "then 1 else isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_pur_taxable), 0) end ROI_Perc"
        ' Profit_Perc divides the same margin by the sale value instead, so 1200 against 1000
        ' gives 20000/1200 ≈ 16.67.
        SqlQuery = SqlQuery & ", ((isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_sal_taxable), 0) - " & _
                    "isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_pur_taxable), 0)) * 100) / " & _
                    "case when isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_sal_taxable), 0) = 0 " & _
                    "then 1 else isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_sal_taxable), 0) end Profit_Perc"
        SqlQuery = SqlQuery & ", (isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_sal_taxable), 0) - " & _
                    "isnull(sum((purc_recd_qty + purc_free_qty) * batchdtl_pur_taxable), 0)) Profit_Amt"
        SqlQuery = SqlQuery & " from tran_purc_dtl with (nolock) "
        SqlQuery = SqlQuery & " inner join mast_item_batch_dtl with (nolock) on batchdtl_code = purc_batchdtl_code"
        ' Dv_Head must hold at least one row, and Val turns a blank or non-numeric Purc_No into 0.
        SqlQuery = SqlQuery & " where purc_no = " & Val(Dv_Head(0).Item("Purc_No"))
        ' Dropping the table before the fill keeps rows from an earlier purchase out of this
        ' result.
        Con.Remove_DataTable("Purchase_Print_Profit_Sum", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Print_Profit_Sum", False)
        Return New DataView(Con.Con_DataSet.Tables("Purchase_Print_Profit_Sum"), "", "", DataViewRowState.CurrentRows)

    End Function

    Private Function Purchase_WinPrint_Job_01() As Drawing.Printing.PrintDocument

        Dim Cur_Photo   As Bitmap
        Dim Purc_Doc    As New System.Drawing.Printing.PrintDocument

        'Setting printer
        If Purchase_Print_Ini.Printer_Name <> String.Empty Then
            Purc_Doc.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
        End If

        Dim Printable_Size As RectangleF = Purc_Doc.DefaultPageSettings.PrintableArea
        ' Mono reports no printable area for a CUPS queue; the page bounds stand in for it.
        If Printable_Size.IsEmpty Then Printable_Size = Purc_Doc.DefaultPageSettings.Bounds

        ' The bitmap takes the printable area floored to whole pixels.
        Cur_Photo = New Bitmap(Convert.ToInt32(System.Math.Floor(Printable_Size.Width)), Convert.ToInt32(System.Math.Floor(Printable_Size.Height)))

        Dim G_Graphics As Graphics = Graphics.FromImage(Cur_Photo)
        Dim Cur_Rect As New Rectangle(CInt(Printable_Size.X), _
                                         CInt(Printable_Size.Y), _
                                         CInt(Printable_Size.Width), _
                                         CInt(Printable_Size.Height))

        Dim M_Cur_Rect As New Rectangle(CInt(Printable_Size.X), _
                                  CInt(Printable_Size.Y), _
                                  CInt(Printable_Size.Width), _
                                  CInt(Printable_Size.Height))


        Dim stp_Purc           As New Printing.PageSettings

        ' These totals are class-level and are added to while pages print, so they are reset here
        ' to keep an earlier print's figures from carrying into this one.
        Page_Tot_Qty = 0.0
        Page_Tot_FreeQty = 0.0
        Page_Tot_Dis_Amt = 0.0
        Page_Tot_Vat_Amt = 0.0
        Page_Tot_Net_Amt = 0.0
        Page_Tot_Sal_Amt = 0.0
        Page_Tot_Taxable_Net_Amt = 0.0
        Page_Tot_Taxable_Sal_Amt = 0.0

        Purc_Doc.DefaultPageSettings.Margins.Left = Purchase_Print_Ini.Margin_left
        Purc_Doc.DefaultPageSettings.Margins.Top = Purchase_Print_Ini.Margin_Top
        Purc_Doc.DefaultPageSettings.Margins.Right = Purchase_Print_Ini.Margin_Right
        ' StandardPrintController sends pages without the progress dialog shown by the default
        ' controller.
        Purc_Doc.PrintController = New Printing.StandardPrintController()
        ' With OriginAtMargins, drawing coordinates start at the top-left margin rather than the
        ' paper edge.
        Purc_Doc.OriginAtMargins = True


        Purc_Doc.DefaultPageSettings.Landscape = True

        ' Mono places the text of a printer page at the wrong scale (text positions taken as
        ' points, lines as hundredths of an inch), so there each page is drawn on a bitmap first.
        If Type.GetType("Mono.Runtime") Is Nothing Then
            ' The handler is chosen once per document, from whether the Mono runtime type can be
            ' found.
            AddHandler Purc_Doc.PrintPage, AddressOf Print_PrintPage_Purchase_WinPrint_Job_01
        Else
            AddHandler Purc_Doc.PrintPage, AddressOf Print_PrintPage_Purchase_Bitmap
        End If

        Return Purc_Doc

    End Function

    ''' <summary>
    ''' Draws the page through Print_PrintPage_Purchase_WinPrint_Job_01 on a bitmap of the page
    ''' within its margins, two pixels to the hundredth of an inch, and prints that bitmap.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Bitmap(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Page_Width As Integer = e.MarginBounds.Width
        ' The page's height in landscape, as the page handler reads it.
        Dim Page_Height As Integer = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Width
        ' Doubling both sides gives two pixels per page unit in each direction.
        Using Page As New Bitmap(Page_Width * 2, Page_Height * 2)
            Page.SetResolution(100, 100)
            Using G_Page As Graphics = Graphics.FromImage(Page)
                ' A new bitmap starts transparent, so it is filled white before drawing.
                G_Page.Clear(Color.White)
                ' The scale lets the handler keep drawing in page units, so a 1000-unit margin
                ' width spans 2000 pixels.
                G_Page.ScaleTransform(2, 2)
                ' The new arguments carry the bitmap's graphics but the printer's own bounds, so
                ' the page is laid out as it would be on the printer.
                Dim Page_Args As New System.Drawing.Printing.PrintPageEventArgs(G_Page, e.MarginBounds, e.PageBounds, e.PageSettings)
                Print_PrintPage_Purchase_WinPrint_Job_01(sender, Page_Args)
                ' Passing HasMorePages back is what makes the document request the next page.
                e.HasMorePages = Page_Args.HasMorePages
            End Using
            ' Drawing into a rectangle of the unscaled size shrinks the bitmap back to page units,
            ' placed at the margin origin.
            e.Graphics.DrawImage(Page, New Rectangle(0, 0, Page_Width, Page_Height))
        End Using
    End Sub


End Class
