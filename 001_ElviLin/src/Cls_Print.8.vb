' Builds a PrintDocument for a sales or kitchen job without printing it. It picks the printer,
' sizes a scratch bitmap to the printable area and sets margins. For roll paper it runs the sales
' page handler once against the bitmap's graphics, then reads PC_Height for a custom paper size.
' It attaches one PrintPage handler and returns the document to the caller.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Partial Public Class Cls_Print

    'Sales
    Private Function Sales_WinPrint_Job_02() As PrintDocument
        Dim Prn_Image As Bitmap
        Dim PrintDoc As New PrintDocument
        If ModConnect.Sales_Print_Ini.Printer_Name <> String.Empty Then PrintDoc.PrinterSettings.PrinterName = ModConnect.Sales_Print_Ini.Printer_Name
        ' Assigned after the sales printer, so a non-empty kitchen printer name wins over the
        ' sales one.
        If Prop_Kitchen_Printer_Name <> String.Empty Then PrintDoc.PrinterSettings.PrinterName = Prop_Kitchen_Printer_Name
        Dim PrintRct As RectangleF = PrintDoc.DefaultPageSettings.PrintableArea
        ' Mono reports no printable area for a CUPS queue; the page bounds stand in for it.
        If PrintRct.IsEmpty Then PrintRct = PrintDoc.DefaultPageSettings.Bounds
        ' Floor drops fractional hundredths of an inch, e.g. a width of 283.7 gives a 283-pixel
        ' bitmap.
        Prn_Image = New Bitmap(Convert.ToInt32(Math.Floor(PrintRct.Width)), Convert.ToInt32(Math.Floor(PrintRct.Height)))
        Dim PrnGrf As Graphics = Graphics.FromImage(Prn_Image)
        Dim PgBnd As New Rectangle(PrintRct.X, PrintRct.Y, PrintRct.Width, PrintRct.Height)
        Dim PrnBnd As New Rectangle(PrintRct.X, PrintRct.Y, PrintRct.Width, PrintRct.Height)
        Dim PrnPgSz As New PageSettings

        With PrintDoc
            .DefaultPageSettings.Margins.Left = ModConnect.Sales_Print_Ini.Margin_left
            .DefaultPageSettings.Margins.Top = ModConnect.Sales_Print_Ini.Margin_Top
            .DefaultPageSettings.Margins.Right = ModConnect.Sales_Print_Ini.Margin_Right
            .PrintController = New StandardPrintController
            .OriginAtMargins = True


            If ModConnect.Sales_Print_Ini.RollSheet Then
                'Paper Size
                If ModConnect.Sales_Print_Ini.Document_Width = 0 Then ModConnect.Sales_Print_Ini.Document_Width = .DefaultPageSettings.PaperSize.Width
                ' This call comes before PC_Height is read on the next line.
                Print_PrintPage_Sales_WinPrint_Job_01(PrintDoc, New Printing.PrintPageEventArgs(PrnGrf, PgBnd, PrnBnd, PrnPgSz))
                .DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", ModConnect.Sales_Print_Ini.Document_Width, CInt(PC_Height))
            End If

            ' Exactly one of the two handlers is attached.
            If Prop_Print_Multiple_Kitchen Then
                AddHandler .PrintPage, AddressOf Print_PrintPage_Kitchen_Token_WinPrint_Job_01
            Else
                AddHandler .PrintPage, AddressOf Print_PrintPage_Sales_WinPrint_Job_02
            End If

        End With


        ' The bitmap and its graphics are used here only by the roll-sheet call.
        PrnGrf.Dispose()
        Prn_Image.Dispose()
        Return PrintDoc

    End Function

   
End Class
