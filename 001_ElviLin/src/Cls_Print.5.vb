' Prints one purchase return, picked by Prop_Print_RefNo, either as fixed-width text for a
' character printer or as a PrintDocument. Print_Purchase_Return first fills the shared views
' Dv_Head, Dv_Dtl, Dv_Batch, Dv_Item and Dv_Cust, and both print paths read those fields, so the
' loaders must run first. It then picks a path from Prop_DosMode_Print and Prop_Print_Job_Id.
' Afterward it drops the named tables from Con's shared dataset and disposes the views. The text
' path writes a file and sends it to the printer, while the graphical path returns a document
' whose pages are drawn by its PrintPage handler.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Partial Public Class Cls_Print

    Sub Print_Purchase_Return()
        Dv_Head = Get_Purchase_Return_Print_Head_Dv()
        Dv_Dtl = Get_Purchase_Return_Print_Dtl_Dv()
        Dv_Batch = Get_Purchase_Return_Print_Batch_Dv()
        Dv_Item = Get_Item_Master_Print_Dv()
        ' Dv_Head.Item(0) needs at least one head row; if the reference number matches nothing,
        ' this line throws before any printing.
        Dv_Cust = Get_Dist_Master_Print_Dv(CLng(Dv_Head.Item(0).Item("PurRet_Dist_Code").ToString))
        If Prop_DosMode_Print = True Then
            ' Both branches call the same job, so any job id prints layout 01.
            Select Case Prop_Print_Job_Id
                Case 1 : Call Purchase_Return_DosPrint_Job_01()
                Case Else : Call Purchase_Return_DosPrint_Job_01()
            End Select
        Else
            Select Case Prop_Print_Job_Id
                Case 1
                    ' When preview is on, a second document is built for the dialog, and the With
                    ' instance is printed only when preview is off.
                    With Purchase_Return_WinPrint_Job_01()
                        If Prop_Preview = False Then
                            .Print()
                        Else
                            Dim PrintPrev As New System.Windows.Forms.PrintPreviewDialog
                            PrintPrev.Document = Purchase_Return_WinPrint_Job_01()
                            PrintPrev.WindowState = FormWindowState.Maximized
                            PrintPrev.ShowDialog()
                        End If
                    End With
                Case Else
                    With Purchase_Return_WinPrint_Job_01()
                        If Prop_Preview = False Then
                            .Print()
                        Else
                            Dim PrintPrev As New System.Windows.Forms.PrintPreviewDialog
                            PrintPrev.Document = Purchase_Return_WinPrint_Job_01()
                            PrintPrev.WindowState = FormWindowState.Maximized
                            PrintPrev.ShowDialog()
                        End If
                    End With
            End Select
        End If
        ' Print and ShowDialog both block until done, so page rendering has finished reading the
        ' views before these tables are removed and the views disposed.
        Con.Remove_DataTable("Purchase_Return_Print_Head", False)
        Con.Remove_DataTable("Purchase_Return_Print_Dtl", False)
        Con.Remove_DataTable("Purchase_Return_Print_PrvDtl", False)
        Con.Remove_DataTable("Purchase_Return_Print_Batch_Dtl", False)
        Con.Remove_DataTable("Purchase_Return_Print_Batch", False)
        Con.Remove_DataTable("Purchase_Return_Print_Profit_Sum", False)
        Con.Remove_DataTable("MastItem_Print", False)
        Con.Remove_DataTable("MastDist_Print", False)
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Batch.Dispose()
        Dv_Item.Dispose()
        Dv_Cust.Dispose()
    End Sub
    ''' <summary>
    ''' Each loader removes its table before filling it, so a repeated print doesn't add rows to the
    ''' previous result; Val makes the reference a bare number in the SQL text.
    ''' </summary>
    Private Function Get_Purchase_Return_Print_Head_Dv() As DataView
        SqlQuery = "Select * from tran_purcret_head with (nolock) "
        SqlQuery += " where Purret_No = " & Val(Prop_Print_RefNo)
        Con.Remove_DataTable("Purchase_Return_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Return_Print_Head", False)
        Return New DataView(Con.Con_DataSet.Tables("Purchase_Return_Print_Head"), "", "", DataViewRowState.CurrentRows)
    End Function
    ''' <summary>
    ''' Ordering by Purret_Sno makes the printed serial order follow the stored line order.
    ''' </summary>
    Private Function Get_Purchase_Return_Print_Dtl_Dv() As DataView
        SqlQuery = " Select * from tran_purcret_dtl"
        SqlQuery += " where Purret_No = " & Val(Prop_Print_RefNo)
        SqlQuery += " Order by Purret_Sno"
        Con.Remove_DataTable("Purchase_Return_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Return_Print_Dtl", False)
        Return New DataView(Con.Con_DataSet.Tables("Purchase_Return_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function
    ''' <summary>
    ''' The inner join gives one batch row per detail line, so a batch used twice appears twice.
    ''' Sorting the view by Batch_Code is what lets Dv_Batch.Find search it.
    ''' </summary>
    Private Function Get_Purchase_Return_Print_Batch_Dv() As DataView
        SqlQuery = " Select Batch.* from tran_purcret_dtl"
        SqlQuery += " Inner join (Select Batch_Code, Batch_Mrp, Batch_Selling from mast_item_batch) Batch on Batch_Code = PurRet_Batch_Code"
        SqlQuery += " where PurRet_No = " & Val(Prop_Print_RefNo)
        Con.Remove_DataTable("Purchase_Return_Print_Batch", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Return_Print_Batch", False)
        Return New DataView(Con.Con_DataSet.Tables("Purchase_Return_Print_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
    End Function


    Private Sub Purchase_Return_DosPrint_Job_01()
        Dim PrintDialog As New PrintDialog
        Try
            ' The dialog is never shown; it only carries the printer name passed to
            ' SendFileToPrinter.
            PrintDialog.PrinterSettings = New Drawing.Printing.PrinterSettings()
            If Purchase_Print_Ini.Printer_Name <> String.Empty Then PrintDialog.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
            PrintDialog.AllowSelection = True

            Dim PageWidth As Integer = 136
            ' Centering subtracts the whole name length from half the 136-column width. A
            ' 20-character name gets 48 spaces, and that centers the name only if PC_DoubleSize
            ' prints each character twice as wide.
            Dim PutLine As String = PC_NormalSize & vbCrLf & PC_Condensed & Space((PageWidth / 2) - Len(Prop_CompName)) & PC_DoubleSize & Prop_CompName
            Dim CheckString As String

            CheckString = Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 28 and Tran_ref_Book_Type = " & Val(Dv_Head.Item(0).Item("purret_book_type").ToString & ""))
            ' The result of the subtraction is a Double and is rounded when passed to Space. A
            ' 31-character title gives 68 - 15.5 = 52.5, which banker's rounding makes 52 spaces.
            PutLine &= vbCrLf & Space((PageWidth / 2) - CheckString.Length / 2) & CheckString
            If Prop_Duplicate = True Then
                CheckString = "DUPLICATE COPY" : PutLine &= vbCrLf
                PutLine &= vbCrLf & Space((PageWidth / 2) - CheckString.Length / 2) & CheckString
                PutLine &= vbCrLf
            End If

            CheckString = Dv_Head.Item(0).Item("Purret_Dist_Code")
            ' If the distributor is missing, Find returns -1, the indexer throws, and the Catch
            ' below ends the print.
            Dim Cust_RowIndex As Integer = Dv_Cust.Find(CheckString)
            CheckString = Dv_Cust.Item(Cust_RowIndex).Item("Dist_Name").ToString & ""
            PutLine &= vbCrLf & "Distributor Name " & CheckString

            PutLine &= vbCrLf & "GRN Date : " & Format(Dv_Head.Item(0).Item("Purret_Date"), "dd/MM/yyyy")
            PutLine &= vbCrLf & "GRN No   : " & RSet(Val(Dv_Head.Item(0).Item("Purret_Ref_no")), 10)
            CheckString = ""
            ' The second operand is a bare number used as a Boolean, so any nonzero amount,
            ' negative included, prints the discount, for example "12.50%, 40.00".
            If Val(Dv_Head.Item(0).Item("Purret_Cash_Disc1_Perc").ToString) > 0 Or Val(Dv_Head.Item(0).Item("Purret_Cash_Disc1_Amt").ToString) Then
                CheckString = Format(Val(Dv_Head.Item(0).Item("Purret_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(Val(Dv_Head.Item(0).Item("Purret_Cash_Disc1_Amt").ToString), "#0.00")
            End If
            PutLine &= vbCrLf & "Cash Discount  : " & LSet(CheckString, 21)


            PutLine &= vbCrLf & StrDup(PageWidth, "=")
            ' The header's column widths match the RSet widths used for each row below.
            CheckString = "Sno Description                            Quantity    Free  P_rate    MRP Deduction Addition Pur_Net Selling  P_Amount"
            PutLine &= vbCrLf & CheckString
            PutLine &= vbCrLf & StrDup(PageWidth, "=")

            Dim Itm_DisAmt As Double
            Dim Itm_Vat_Amt As Double
            Dim Itm_Net_Amt As Double
            Dim Itm_Sal_Amt As Double
            Dim Itm_Qty As Double
            Dim Itm_FreeQty As Double

            Dim Total_Qty As Double
            Dim Total_FreeQty As Double
            Dim Total_Dis_Amt As Double
            Dim Total_Vat_Amt As Double
            Dim Total_Net_Amt As Double
            Dim Total_Sal_Amt As Double

            Dim ItemIndex As Integer
            Dim Item_Name As String
            Dim Batch_Index As Object
            Dim ItemCode As Long

            Dim Itm_Mrp As Double
            Dim Itm_Cost As Double
            Dim Itm_Selling As Double
            Dim Item_Decimal As Integer
            Dim Qty_Str As String
            Dim Itm_Margin As Double
            Dim BillBaseAmt_NoVat As Double
            Dim Conversion_Factor As Double
            Dim ItmAddAmt As Double

            Dim SNo As Integer = 0

            For I As Integer = 0 To Dv_Dtl.Count - 1
                CheckString = Val(Dv_Dtl.Item(I).Item("Purret_Batch_Code").ToString & "")
                Batch_Index = Dv_Batch.Find(CheckString)
                ' When the batch isn't found, MRP and selling stay at zero for this line.
                If Batch_Index >= 0 Then

                Else
                    Batch_Index = -1
                End If
                ItemCode = Val(Dv_Dtl.Item(I).Item("Purret_Item_Code").ToString & "")
                ' A missing item gives -1 here and the indexer throws into the Catch.
                ItemIndex = Dv_Item.Find(ItemCode)
                Item_Name = Dv_Item.Item(ItemIndex).Item("Item_Name").ToString & ""
                ItemIndex = Dv_Item.Find(ItemCode)
                Item_Decimal = Val(Dv_Item.Item(ItemIndex).Item("item_decimal").ToString & "")

                Itm_Qty = Val(Dv_Dtl.Item(I).Item("Purret_Qty").ToString & "")
                Itm_FreeQty = 0
                Itm_Cost = Val(Dv_Dtl.Item(I).Item("Purret_Cost").ToString & "")
                Itm_Mrp = 0.0#
                Itm_Selling = 0.0#
                Itm_Margin = 0.0#
                ' The Pur_Net column is the net amount per unit: net 500 over quantity 4 prints
                ' 125.00. A quantity of zero leaves it at 0 and avoids dividing by zero.
                If Itm_Qty > 0 Then Itm_Margin = Val(Dv_Dtl.Item(I).Item("PurRet_Net_Amt").ToString & "") / Val(Itm_Qty)
                Itm_Sal_Amt = 0
                ItmAddAmt = 0.0#
                If Batch_Index >= 0 Then
                    Itm_Mrp = Val(Dv_Batch.Item(Batch_Index).Item("Batch_Mrp").ToString & "")
                    Itm_Selling = Val(Dv_Batch.Item(Batch_Index).Item("Batch_Selling").ToString & "")
                End If
                ' Deduction adds the item discount and both cash discounts; the Addition column
                ' adds VAT and freight.
                Itm_DisAmt = Val(Dv_Dtl.Item(I).Item("Purret_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl.Item(I).Item("Purret_Cash_Disc1_Amt").ToString & "") + Val(Dv_Dtl.Item(I).Item("Purret_Cash_Disc2_Amt").ToString & "")
                Itm_Vat_Amt = Val(Dv_Dtl.Item(I).Item("Purret_Vat_Amt").ToString & "") + Val(Dv_Dtl.Item(I).Item("Purret_Freight_Amt").ToString & "")
                Itm_Net_Amt = Val(Dv_Dtl.Item(I).Item("Purret_Net_Amt").ToString & "")

                ' Free quantity is always 0 in this job, so this is selling times quantity: 30 x 4
                ' gives 120.
                Itm_Sal_Amt = Val(Itm_Selling) * Val(Itm_Qty + Itm_FreeQty)

                SNo += 1

                ' The item's decimal count sets the quantity format: with 2 decimals, 3.5 prints
                ' "3.50"; with 0, the format "#0" rounds to a whole number.
                Qty_Str = Format(Itm_Qty, IIf(Item_Decimal = 0, "#0", "#0." & StrDup(Item_Decimal, "0")))
                ' LSet pads or cuts each field to a fixed width, so names longer than 40
                ' characters are cut and the columns stay aligned.
                PutLine &= vbCrLf & LSet(SNo, 3)
                PutLine &= " " & LSet(Item_Name, 40)
                PutLine &= RSet(Qty_Str, 7)
                PutLine &= " " & RSet(Itm_FreeQty, 7) & " " & RSet(Format(Itm_Cost, "#0.00"), 7) & " " & RSet(Format(Itm_Mrp, "#0.00"), 7) & " " & RSet(Format(Itm_DisAmt, "#0.00"), 8) & " " & RSet(Format(Itm_Vat_Amt, "#0.00"), 8) & " " & RSet(Format(Itm_Margin, "#0.00"), 7) & " " & RSet(Format(Itm_Selling, "#0.00"), 7) & " " & RSet(Format(Itm_Net_Amt, "#0.00"), 9)


                Total_Qty = Val(Total_Qty) + Itm_Qty : Total_FreeQty = Val(Total_FreeQty) + Itm_FreeQty : Total_Dis_Amt = Val(Total_Dis_Amt) + Itm_DisAmt : Total_Vat_Amt = Val(Total_Vat_Amt) + Itm_Vat_Amt : Total_Net_Amt = Val(Total_Net_Amt) + Itm_Net_Amt : Total_Sal_Amt = Val(Total_Sal_Amt) + Itm_Sal_Amt
            Next I

            PutLine &= vbCrLf & StrDup(PageWidth, "=")
            ' 37 spaces plus "Total :" give 44 characters, the width of the serial and name fields
            ' (3 + 1 + 40), so the total quantity sits under Quantity.
            PutLine &= vbCrLf & Space(37) & "Total :"
            ' Each Space(17) skips the P_rate and MRP columns, or the Pur_Net and Selling columns,
            ' with their separators (1+7+1+7+1). The total quantity always shows three decimals,
            ' whatever each item's decimal count.
            PutLine &= RSet(Format(Val(Total_Qty), "#0.000"), 7) & " " & RSet(Val(Total_FreeQty), 7) & Space(17)
            PutLine &= RSet(Format(Val(Total_Dis_Amt), "#0.00"), 8) & " " & RSet(Format(Val(Total_Vat_Amt), "#0.00"), 8) & Space(17) & RSet(Format(Val(Total_Net_Amt), "#0.00"), 9)

            PutLine &= vbCrLf & StrDup(PageWidth, "=")

            ' Eight blank lines push the printout past the last printed line.
            For I As Integer = 0 To 7
                PutLine &= vbCrLf
            Next I

            Dim PrintFile As String
            ' The file name is fixed, so each print overwrites the previous file.
            PrintFile = MyappPath & "\PurcRetPrint.txt"
            Dim FilePointer As System.IO.StreamWriter
            FilePointer = System.IO.File.CreateText(PrintFile)
            FilePointer.WriteLine(PutLine)
            FilePointer.Close()
            FilePointer.Dispose()

            ' With preview on, the file is written but nothing is sent to the printer.
            If Prop_Preview = False Then
                If Purchase_Print_Ini.RawPrint = True Then
                    DosPrint.SendFileToPrinter(PrintDialog.PrinterSettings.PrinterName, PrintFile)
                Else
                    ' Without raw printing, a batch file in the application folder does the
                    ' output. Close only releases the process handle and doesn't wait for the
                    ' batch to finish.
                    CmdPromopt_Process.StartInfo.FileName = Chr(34) & MyappPath & "\PurcRetPrint.bat" & Chr(34)
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If
        Catch ex As Exception
            ' Any failure, including the missing rows noted above, is reported here, and the rest
            ' of the job is skipped.
            Call ShowErrorMsg("Printing", "Purchase_Return_DosPrint_Job_01", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds and configures the document but doesn't print it; the caller prints it or hands it to
    ''' a preview dialog.
    ''' </summary>
    Private Function Purchase_Return_WinPrint_Job_01() As PrintDocument
        Dim pd As PrintDocument = New PrintDocument()
        ' The printer name comes from PurchaseRet_Print_Ini, a different settings object from the
        ' Purchase_Print_Ini read by the text job.
        If PurchaseRet_Print_Ini.Printer_Name <> String.Empty Then pd.PrinterSettings.PrinterName = PurchaseRet_Print_Ini.Printer_Name

        Dim Default_Pagebound As Drawing.RectangleF = pd.DefaultPageSettings.PrintableArea
        Dim bmp As New Bitmap(Convert.ToInt32(Math.Floor(Default_Pagebound.Width)), Convert.ToInt32(Math.Floor(Default_Pagebound.Height)))
        Dim PGraphics As Graphics = Graphics.FromImage(bmp)

        Dim PrintablArea_A4 As Rectangle = New Rectangle(CInt(Default_Pagebound.X), CInt(Default_Pagebound.Y), CInt(Default_Pagebound.Width), CInt(Default_Pagebound.Height))
        Dim PrintablArea As Rectangle = New Rectangle(CInt(Default_Pagebound.X), CInt(Default_Pagebound.Y), CInt(Default_Pagebound.Width), CInt(Default_Pagebound.Height))
        Dim Pk_Size As PageSettings = New PageSettings()

        ' These shared page totals are reset on every call, so each new document, including the
        ' second one built for preview, starts its running totals at zero.
        Page_Tot_Qty = 0 : Page_Tot_FreeQty = 0 : Page_Tot_Dis_Amt = 0 : Page_Tot_Vat_Amt = 0 : Page_Tot_Net_Amt = 0 : Page_Tot_Sal_Amt = 0 : Page_Tot_Taxable_Net_Amt = 0 : Page_Tot_Taxable_Sal_Amt = 0

        ' Margins are in hundredths of an inch; the bottom margin keeps the printer default.
        pd.DefaultPageSettings.Margins.Left = PurchaseRet_Print_Ini.Margin_left
        pd.DefaultPageSettings.Margins.Top = PurchaseRet_Print_Ini.Margin_Top
        pd.DefaultPageSettings.Margins.Right = PurchaseRet_Print_Ini.Margin_Right

        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        pd.PrintController = New StandardPrintController()
        ' With OriginAtMargins, the handler's drawing coordinates start at the top-left margin
        ' corner, not at the edge of the paper.
        pd.OriginAtMargins = True
        ' The handler draws every page of the document when Print runs or the preview renders.
        AddHandler pd.PrintPage, AddressOf Print_PrintPage_Purchase_Return_WinPrint_Job_01

        Return pd
    End Function

End Class
