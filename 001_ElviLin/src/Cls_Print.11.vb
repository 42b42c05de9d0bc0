' Builds a 40-column plain-text session settlement report and hands it to a line printer. The
' method builds one string in order: top blank lines, centred headings, category sales and
' quantity blocks from Dv_Head, then product, void and complement blocks from Dv_Dtl by changing
' its RowFilter, then a footer, bottom blank lines and an optional cut string. Session_Print_Ini
' supplies the printer name, skip counts, cut string and raw-print switch. The text is always
' saved to SesSettlement.txt under MyappPath. Unless Prop_Preview is set, that file is then sent
' raw through DosPrint or printed by running SesSettlement.bat hidden.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    ''' <summary>
    ''' Errors anywhere in building, saving or printing are caught and reported, so the caller never
    ''' sees an exception from here.
    ''' </summary>
    Private Sub SessSettlement_ItemReport_DosPrint_Job_01()

        '-- DotMatrix 列印
        Dim Print_Width As Integer
        Dim Rptstr As String
        Dim Rpt_Line As String = ""
        Dim Idx_Printer As Integer = 0
        ' The dialog is never shown; it only carries a PrinterSettings object, whose PrinterName
        ' is the system default printer unless Printer_Name overrides it.
        Dim dialog As New PrintDialog

        Dim Total_SubTot_CatAmtCont As Double = 0D
        Dim Total_SubTot_PrdQtyCont As Double = 0D
        Dim Total_SubTot_CatQtyCont As Double = 0D
        Dim Total_SubTot_PrdIncAmtCont As Double = 0D

        Try

            dialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings

            '== 指定印表機
            If Not Session_Print_Ini.Printer_Name = String.Empty Then dialog.PrinterSettings.PrinterName = Session_Print_Ini.Printer_Name

            dialog.AllowSelection = True

            ' Every column width below comes from this value: the category rows split it 15/10/15
            ' and the product rows 21/7/12.
            Print_Width = 40 '-- 3"

            '-- 標題
            Rptstr = String.Empty
            ' Adds exactly Top_Skip blank lines; a Top_Skip of 0 adds none because the loop starts
            ' at 1.
            For Idx_Printer = 1 To Session_Print_Ini.Top_Skip
                Rptstr += ControlChars.NewLine
            Next

            '-- 標題
            Rptstr += ControlChars.NewLine & Space(Math.Max(0, CInt(Print_Width / 2 - Len(Prop_CompName) / 2))) & Prop_CompName

            Rpt_Line = "Session Report"
            ' Fixed headings are shorter than 40, so no Math.Max is needed: "Session Report" has
            ' 14 characters, giving (40 - 14) / 2 = 13 leading spaces.
            Rpt_Line = Space(CInt((Print_Width - Len(Rpt_Line)) / 2)) & Rpt_Line
            Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

            '-- 期間
            Rpt_Line = Prop_Print_Period_Title
            ' The period title comes from a property and may exceed the width, hence the Math.Max
            ' guard.
            Rpt_Line = Space(Math.Max(0, CInt((Print_Width - Len(Rpt_Line)) / 2))) & Rpt_Line
            Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

            ' Both category blocks print only when Dv_Head has rows; otherwise the report goes
            ' straight to the product block.
            If Dv_Head.Count > 0 Then
                Rptstr += ControlChars.NewLine
                Rptstr += ControlChars.NewLine
                Rpt_Line = "Sales by Category"
                Rpt_Line = Space(CInt((Print_Width - Len(Rpt_Line)) / 2)) & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

                Dim Total_Bill_Net_Amt As Double = 0D
                Dim Idx_CatAmtCont As Integer
                For Idx_CatAmtCont = 0 To Dv_Head.Count - 1

                    ' Appending "" turns a null name or percentage into an empty string, which Val
                    ' reads as 0. Example row: "Beverages", 12.5, 340 prints the name padded to
                    ' 15, "%12.50" right-aligned in 10, and "340.00" right-aligned in 15. Text
                    ' longer than its field is cut to its leftmost characters by Mid, LSet or
                    ' RSet.
                    Rpt_Line = LSet(Mid(Dv_Head.Item(Idx_CatAmtCont)("Maj_Name") & "", 1, 15), 15) & RSet("%" & Format(Val(Dv_Head.Item(Idx_CatAmtCont)("AmtContPerc") & ""), "#0.00"), 10) & RSet(Format(Val(Dv_Head.Item(Idx_CatAmtCont).Item("Bill_Net_Amt")), "#0.00"), Print_Width - 25)
                    Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                    ' Only amounts are totalled; the percentage column gets no total.
                    Total_Bill_Net_Amt = Val(Total_Bill_Net_Amt) + Val(Dv_Head.Item(Idx_CatAmtCont).Item("Bill_Net_Amt"))
                Next

                Rptstr = Rptstr & ControlChars.NewLine & New String("-"c, Print_Width)
                ' "Total" takes the first 25 columns, so the sum ends at column 40 under the row
                ' amounts.
                Rpt_Line = LSet("Total", 25) & RSet(Format(Val(Total_Bill_Net_Amt), "#0.00"), Print_Width - 25)
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

            End If

            If Dv_Head.Count > 0 Then
                Rptstr += ControlChars.NewLine
                Rptstr += ControlChars.NewLine
                Rpt_Line = "Quantities by Category"
                Rpt_Line = Space(CInt((Print_Width - Len(Rpt_Line)) / 2)) & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

                Dim Total_Bill_Qty As Double = 0D
                Dim Idx_CatQtyCont As Integer

                For Idx_CatQtyCont = 0 To Dv_Head.Count - 1

                    ' Same layout as the sales block, but showing QtyContPerc and Bill_Qty, which
                    ' is also printed with two decimals.
                    Rpt_Line = LSet(Mid(Dv_Head.Item(Idx_CatQtyCont)("Maj_Name") & "", 1, 15), 15) & RSet("%" & Format(Val(Dv_Head.Item(Idx_CatQtyCont)("QtyContPerc") & ""), "#0.00"), 10) & RSet(Format(Val(Dv_Head.Item(Idx_CatQtyCont).Item("Bill_Qty")), "#0.00"), Print_Width - 25)
                    Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                    Total_Bill_Qty = Val(Total_Bill_Qty) + Val(Dv_Head.Item(Idx_CatQtyCont).Item("Bill_Qty"))
                Next

                Rptstr = Rptstr & ControlChars.NewLine & New String("-"c, Print_Width)
                Rpt_Line = LSet("Total", 25) & RSet(Format(Val(Total_Bill_Qty), "#0.00"), Print_Width - 25)
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

            End If


            '================================== Dtl

            Dv_Dtl.RowFilter = "Void = 0 and Compl = 0"

            ' The same view is filtered here to rows with both Void and Compl equal to 0, then
            ' refiltered for each later block. After the method ends it is left filtered to Compl
            ' <> 0.
            If Dv_Dtl.Count > 0 Then

                Rptstr += ControlChars.NewLine
                Rptstr += ControlChars.NewLine

                ' The widths are 21 + 7 + 12 = 40. A quantity such as 1234.50 fills the 7-wide Qty
                ' field exactly.
                Rpt_Line = LSet("Product", 21) & RSet("Qty", 7) & RSet("Amount", Print_Width - 28)
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

                Dim Total_Bill_Net_Amt As Double = 0D, Total_Bill_Qty As Double = 0D
                Dim Idx_Dtl As Integer
                For Idx_Dtl = 0 To Dv_Dtl.Count - 1

                    Rpt_Line = LSet(Mid(Dv_Dtl.Item(Idx_Dtl)("Item_Short_Name") & "", 1, 21), 21) & RSet(Format(Val(Dv_Dtl.Item(Idx_Dtl)("Bill_Qty") & ""), "#0.00"), 7) & RSet(Format(Val(Dv_Dtl.Item(Idx_Dtl).Item("Bill_Net_Amt")), "#0.00"), Print_Width - 28)
                    Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                    ' Quantity and amount are summed in the same pass, so the totals line gives
                    ' both columns.
                    Total_Bill_Qty = Val(Total_Bill_Qty) + Val(Dv_Dtl.Item(Idx_Dtl).Item("Bill_Qty"))
                    Total_Bill_Net_Amt = Val(Total_Bill_Net_Amt) + Val(Dv_Dtl.Item(Idx_Dtl).Item("Bill_Net_Amt"))

                Next

                Rptstr = Rptstr & ControlChars.NewLine & New String("-"c, Print_Width)
                Rpt_Line = LSet("Total", 21) & RSet(Format(Val(Total_Bill_Qty), "#0.00"), 7) & RSet(Format(Val(Total_Bill_Net_Amt), "#0.00"), Print_Width - 28)
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

            End If


            '================================== Void

            Dv_Dtl.RowFilter = "Void <> 0"

            ' For void rows, the Void column itself is the amount printed and summed, not
            ' Bill_Net_Amt.
            If Dv_Dtl.Count > 0 Then

                Rptstr += ControlChars.NewLine
                Rptstr += ControlChars.NewLine

                ' The heading shows how many rows passed the filter, e.g. "Void (3)".
                Rpt_Line = "Void" & " (" & Dv_Dtl.Count & ")"
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

                ' The widths are 21 + 1 + 6 + 12 = 40, and the row lines below keep the same
                ' split.
                Rpt_Line = LSet("Product", 21) & " " & LSet("User", 6) & RSet("Amount", Print_Width - 28)
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

                Dim Total_Bill_Net_Amt As Double = 0D
                Dim Idx_Dtl As Integer
                For Idx_Dtl = 0 To Dv_Dtl.Count - 1

                    ' User_Id is cut to 6 characters and right-aligned within its 6-column field.
                    Rpt_Line = LSet(Mid(Dv_Dtl.Item(Idx_Dtl)("Item_Short_Name") & "", 1, 21), 21) _
                        & " " & RSet(Mid(Dv_Dtl.Item(Idx_Dtl)("User_Id") & "", 1, 6), 6) _
                        & RSet(Format(Val(Dv_Dtl.Item(Idx_Dtl)("Void")), "#0.00"), Print_Width - 28)
                    Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                    Total_Bill_Net_Amt = Val(Total_Bill_Net_Amt) + Val(Dv_Dtl.Item(Idx_Dtl).Item("Void"))

                Next

                Rptstr = Rptstr & ControlChars.NewLine & New String("-"c, Print_Width)
                Rpt_Line = LSet("Total", 25) & RSet(Format(Val(Total_Bill_Net_Amt), "#0.00"), Print_Width - 25)
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

            End If

            '================================== Compl

            Dv_Dtl.RowFilter = "Compl <> 0"

            ' Complement rows use the void layout, with the Compl column as the amount.
            If Dv_Dtl.Count > 0 Then

                Rptstr += ControlChars.NewLine
                Rptstr += ControlChars.NewLine

                Rpt_Line = "Complement" & " (" & Dv_Dtl.Count & ")"
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

                Rpt_Line = LSet("Product", 21) & " " & LSet("User", 6) & RSet("Amount", Print_Width - 28)
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line
                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

                Dim Total_Bill_Net_Amt As Double = 0D
                Dim Idx_Dtl As Integer
                For Idx_Dtl = 0 To Dv_Dtl.Count - 1

                    Rpt_Line = LSet(Mid(Dv_Dtl.Item(Idx_Dtl)("Item_Short_Name") & "", 1, 21), 21) & " " & RSet(Mid(Dv_Dtl.Item(Idx_Dtl)("User_Id") & "", 1, 6), 6) & RSet(Format(Val(Dv_Dtl.Item(Idx_Dtl)("Compl")), "#0.00"), Print_Width - 28)
                    Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                    Total_Bill_Net_Amt = Val(Total_Bill_Net_Amt) + Val(Dv_Dtl.Item(Idx_Dtl).Item("Compl"))

                Next

                Rptstr = Rptstr & ControlChars.NewLine & New String("-"c, Print_Width)
                Rpt_Line = LSet("Total", 25) & RSet(Format(Val(Total_Bill_Net_Amt), "#0.00"), Print_Width - 25)
                Rptstr = Rptstr & ControlChars.NewLine & Rpt_Line

                Rptstr = Rptstr & ControlChars.NewLine & New String("="c, Print_Width)

            End If

            Rptstr += ControlChars.NewLine
            Rpt_Line = "*** Session Report ***"
            ' The 22-character footer gets (40 - 22) / 2 = 9 leading spaces.
            Rptstr = Rptstr & ControlChars.NewLine & Space(CInt((Print_Width - Rpt_Line.Length) / 2)) & Rpt_Line

            ' This loop starts at 0, so it adds Bottom_Skip + 1 line breaks, e.g. 4 for a
            ' Bottom_Skip of 3.
            For Idx_Printer = 0 To Session_Print_Ini.Bottom_Skip

                Rptstr += ControlChars.NewLine

            Next

            ' The cut string is written out unchanged, after a line break of its own, and only
            ' when it is set.
            If Not Session_Print_Ini.Auto_Cut = String.Empty Then Rptstr = Rptstr & ControlChars.NewLine & Session_Print_Ini.Auto_Cut

            '== 列印內容,另存寫入硬碟
            Dim WriteText As System.IO.StreamWriter
            ' CreateText replaces any earlier file of this name, so only the latest report is kept
            ' on disk.
            Dim Final_Report As String = MyappPath & "\SesSettlement.txt"
            WriteText = System.IO.File.CreateText(Final_Report)
            ' WriteLine adds one more line break after the last line of the report.
            WriteText.WriteLine(Rptstr)
            WriteText.Close()
            WriteText.Dispose()

            '== 列印
            If Not Prop_Preview Then

                ' Preview mode stops after saving the file, so nothing reaches a printer.
                If Session_Print_Ini.RawPrint Then

                    ' Raw mode sends the saved file, not the in-memory string, to the printer
                    ' named in the dialog's settings.
                    DosPrint.SendFileToPrinter(dialog.PrinterSettings.PrinterName, Final_Report)

                Else

                    ' The quotes keep a MyappPath that contains spaces as one file name.
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\SesSettlement.bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    ' Close releases the Process object right after starting it, without waiting
                    ' for the batch run to finish.
                    CmdPromopt_Process.Close()

                End If

            End If

        Catch ex As Exception

            ' An error can occur after the file is written, so SesSettlement.txt may exist even
            ' when printing fails.
            ShowErrorMsg("Printing", "SessSettlement_ItemReport_DosPrint_Job_01", ex)

        Finally

            ' The dialog is disposed on every path, including after an error.
            dialog.Dispose()

        End Try

    End Sub

End Class
