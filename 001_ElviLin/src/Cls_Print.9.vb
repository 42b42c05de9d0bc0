' Draws a kitchen order token (KOT) onto a print page with GDI+ from a PrintPage handler. Header
' values come from the first row of Dv_Head, item lines from Dv_Dtl, and item names and decimal
' places from Dv_Item, looked up by item code. Positions, fonts and messages come from
' Sales_Print_Ini and the two Config_Var_Print_* flags. A single vertical cursor, I1, moves from
' the company name through the KOT number, the date and time strip, the column header, one row per
' non-voided line and the footer messages. It ends by storing the height it used in PC_Height.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports RawPrint

Partial Public Class Cls_Print

#Region "Print Page - Kitchen Token Invoice"

    ''' <summary>
    ''' Draws everything in one pass and never sets e.HasMorePages, so the whole token goes on one
    ''' page and anything below the printable area is clipped.
    ''' </summary>
    Private Sub Print_PrintPage_Kitchen_Token_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim _TotalMRP_Amt As Double = 0
        Dim str As String
        Dim L1 As Integer
        Dim Tot_Gross_Amt As Double
        Dim Tot_Disc_Amt As Double
        Dim StrUnStock As String
        Dim StrLine As String
        Dim StrF As StringFormat
        Dim strR As StringFormat
        Dim StrC As StringFormat
        Dim ProductDetails As Array
        Dim N1 As Font
        Dim ProductName As Array
        Dim ProductDetails1 As String
        Dim tmp As String = String.Empty
        Dim _Item_Disc_Value As Double
        Dim Item_Index As Integer
        Dim _Free_Qty As Double
        Dim F1 As String
        Dim F2 As Integer
        Dim V1 As Double
        Dim Item_Code As Long
        Dim ProductDtlDec As Integer
        Dim IT_LngProductName As String
        Dim Dec_Cntr As Integer

        Dim UnitQty As Double
        Dim If_Text As String
        Dim Rate As Double
        Dim MRP As Double
        Dim Discount_Perc As Double
        Dim Discount_Amt As Double
        Dim Tax_Taxable_Amt As Double
        Dim Net_Amt As Double
        Dim Vat_Amt As Double

        Dim Bill_Tot_Amt As Double
        Dim Bill_Total_Item_Disc_Amt As Double
        Dim Bill_Cash_Disc1_Perc As Double
        Dim Bill_Cash_Disc1_Amt As Double
        Dim Bill_Bce_Perc As Double
        Dim Bill_Bce_Amt As Double
        Dim Bill_Vat_Amt As Double
        Dim Bill_Net_Amt As Double
        Dim Bill_SrvChrg_Amt As Double
        Dim Bill_SrvChrg_Perc As Double
        Dim Bill_SrvTax_Amt As Double
        Dim Bill_SrvTax_Perc As Double
        Dim Bill_Round_Off_Amt As Double
        Dim Bill_Total_Qty As Double
        Dim Dis As Double

        Dim I_Space As Integer
        Dim I1 As Integer
        Dim R As Integer
        Dim P1 As Pen
        Dim Item_Nos_Count As Integer
        Dim R1 As Rectangle
        Dim R2 As Rectangle
        Dim I As Integer
        Dim I_SKip As Integer

        'Variable Declaration for Custom Print
        Dim Print_Font_Item_Desc As Font
        Dim Print_Font_Item_Rate As Font
        Dim Print_Font_Item_Qty As Font
        Dim Print_Font_Item_MRP As Font
        Dim Print_Font_Item_Amt As Font

        'Custom Print Variable Declaration
        Dim Print_Rate As Rectangle
        Dim Print_MRP As Rectangle
        Dim Print_Amt As Rectangle
        Dim Print_Qty As Rectangle
        Dim Print_Desc As Rectangle

        str = ""
        ' Every default column width below is a fraction of this margin width. Rectangle takes
        ' Integers, so with L1 = 270 a width of L1 * 0.35 = 94.5 becomes 94, because VB narrowing
        ' rounds half to even.
        L1 = e.MarginBounds.Width
        I_Space = 0
        I1 = 0
        ' R is the current row height. It is reset to 24 for the header rows, to LineItemHeight
        ' for item rows and to 18 for the footer.
        R = 15
        StrF = New StringFormat
        strR = New StringFormat
        StrC = New StringFormat
        R1 = New Rectangle
        P1 = New Pen(Color.Gray, 1)
        R2 = New Rectangle
        Print_Desc = New Rectangle
        Print_Qty = New Rectangle
        Print_Rate = New Rectangle
        Print_MRP = New Rectangle
        Print_Amt = New Rectangle
        ' Default face and size for the header text. A custom column font whose name is blank also
        ' falls back to this face.
        F1 = "Arial Narrow" : F2 = 10

        ' Three formats: left, right and centered. Each also centers the text vertically in its
        ' rectangle, so the row height sets the padding.
        StrF.Alignment = StringAlignment.Near
        StrF.LineAlignment = StringAlignment.Center
        strR.Alignment = StringAlignment.Far
        strR.LineAlignment = StringAlignment.Center
        StrC.Alignment = StringAlignment.Center
        StrC.LineAlignment = StringAlignment.Center

        Try

            StrLine = ""
            StrLine = Prop_CompName

            ' A CompName_Top of -999 blanks the company name. The rectangle is still built from
            ' that Top value.
            If Sales_Print_Ini.CompName_Top = -999 Then
                StrLine = ""
            End If
            ' Bold is the default, and only a CompName_Font_Bold of exactly 0 switches to regular.
            N1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then N1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A width of 0 means stretch to the right margin, for example L1 270 and left 10 give
            ' 260. The result is written back into Sales_Print_Ini, so later pages see the stored
            ' width, not 0.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = L1 - Sales_Print_Ini.CompName_Left

            R1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first character of CompName_Align counts, and case is ignored. "L" aligns
            ' left, "R" aligns right, and anything else, including an empty value, centers.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrF)

            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, strR)
            Else
                e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrC)
            End If


            I_Space = 0
            ' The KOT row is placed relative to the top of the company rectangle, not its bottom.
            ' A CompName_Height above 24 therefore makes the two overlap.
            I1 = R1.Y
            R = 24
            N1 = New Font(F1, F2, FontStyle.Bold)
            StrLine = "KOT"
            I1 = I1 + R
            R1 = New Rectangle(I_Space, I1, L1 * 0.35, R)
            P1.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            P1.Color = Color.Black
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrF)
            ' Dv_Head must hold at least one row. Otherwise this indexing throws and the Catch
            ' block ends the page.
            StrUnStock = Trim(Dv_Head(0).Item("Bill_Ref_No").ToString())
            StrLine = StrUnStock.Trim
            N1 = New Font(F1, F2, FontStyle.Regular)
            ' The reference box takes the right 35% of the width, starting at 0.65 * L1, with the
            ' number centered inside a gray frame.
            R1 = New Rectangle(L1 - L1 * 0.35, I1, L1 * 0.35, R)
            P1.Color = Color.Gray
            e.Graphics.DrawRectangle(P1, R1)
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrC)
            StrLine = "No"
            ' The "No" label sits in the 30% just left of the number box. It is right-aligned so
            ' it sits against the box.
            R1 = New Rectangle(R1.Left - L1 * 0.3, I1, L1 * 0.3, R)
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, strR)

            ' The next strip starts 5 units below the KOT row.
            I1 = R1.Top + R1.Height + 5
            StrLine = "Date"

            ' The date and time strip has four cells, each starting at the previous cell's Left +
            ' Width. Their widths 0.21 + 0.29 + 0.22 + 0.28 add up to the full margin width. Label
            ' cells get a light gray fill and a black border, and value cells get a gray border.
            R1 = New Rectangle(I_Space, I1, L1 * 0.21, R)
            P1.Color = Color.LightGray
            e.Graphics.FillRectangle(P1.Brush, R1)
            P1.Color = Color.Black
            e.Graphics.DrawRectangle(P1, R1)
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrF)

            ' Day/month/year with two-digit day and month, for example 05/03/2024.
            StrLine = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
            R1 = New Rectangle(R1.Left + R1.Width, I1, L1 * 0.29, R)
            P1.Color = Color.Gray
            e.Graphics.DrawRectangle(P1, R1)
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrF)

            StrLine = "Time"
            R1 = New Rectangle(R1.Left + R1.Width, I1, L1 * 0.22, R)
            P1.Color = Color.LightGray
            e.Graphics.FillRectangle(P1.Brush, R1)
            P1.Color = Color.Black
            e.Graphics.DrawRectangle(P1, R1)
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrF)

            ' 12-hour clock with an AM/PM designator. A value with no time part prints as 12:00:00
            ' AM.
            StrLine = Format(Dv_Head(0).Item("Bill_Time"), "hh:mm:ss tt")
            R1 = New Rectangle(R1.Left + R1.Width, I1, L1 * 0.28, R)
            P1.Color = Color.Gray
            e.Graphics.DrawRectangle(P1, R1)
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrF)

            ' The column header band spans the full width, 10 units below the date strip, filled
            ' light gray with a gray outline.
            I1 = R1.Top + R1.Height + 10
            R1 = New Rectangle(I_Space, I1, L1, R)
            P1.Color = Color.LightGray
            e.Graphics.FillRectangle(P1.Brush, R1)
            P1.Color = Color.Gray
            e.Graphics.DrawRectangle(P1, R1)

            N1 = New Font(F1, F2 + 1, FontStyle.Bold)

            StrLine = "Description"

            'Custom Print Column Position
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then


                Print_Desc = New Rectangle(I_Space, I1, L1 * 0.43, R)
                Print_MRP = New Rectangle(Print_Desc.Left + Print_Desc.Width, Print_Desc.Top, L1 * 0.14, R)
                Print_Rate = New Rectangle(Print_MRP.Left + Print_MRP.Width, Print_MRP.Top, L1 * 0.14, R)
                Print_Qty = New Rectangle(Print_Rate.Left + Print_Rate.Width, Print_Rate.Top, L1 * 0.12, R)
                Print_Amt = New Rectangle(Print_Qty.Left + Print_Qty.Width, Print_Qty.Top, L1 * 0.17, R)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Print_Desc = New Rectangle(I_Space, I1, L1 * 0.6, R)
                Print_Qty = New Rectangle(Print_Desc.Left + Print_Desc.Width, Print_Desc.Top, L1 * 0.2, R)
                Print_Amt = New Rectangle(Print_Qty.Left + Print_Qty.Width, Print_Qty.Top, L1 * 0.2, R)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Print_Desc = New Rectangle(I_Space, I1, L1 * 0.5, R)
                Print_MRP = New Rectangle(Print_Desc.Left + Print_Desc.Width, Print_Desc.Top, L1 * 0.17, R)
                Print_Qty = New Rectangle(Print_MRP.Left + Print_MRP.Width, Print_MRP.Top, L1 * 0.13, R)
                Print_Amt = New Rectangle(Print_Qty.Left + Print_Qty.Width, Print_Qty.Top, L1 * 0.2, R)
            Else
                Print_Desc = New Rectangle(I_Space, I1, L1 * 0.5, R)
                Print_Rate = New Rectangle(Print_Desc.Left + Print_Desc.Width, Print_Desc.Top, L1 * 0.17, R)
                Print_Qty = New Rectangle(Print_Rate.Left + Print_Rate.Width, Print_Rate.Top, L1 * 0.13, R)
                Print_Amt = New Rectangle(Print_Qty.Left + Print_Qty.Width, Print_Qty.Top, L1 * 0.2, R)

            End If

            'Custom Print
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then Print_Desc = New Rectangle(Val(.Print_Item_Desc(.Left)), I1, Val(.Print_Item_Desc(.Width)), R)
                If Val(.Print_Item_Rate(.Print)) = 1 Then Print_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), I1, Val(.Print_Item_Rate(.Width)), R)
                If Val(.Print_Item_MRP(.Print)) = 1 Then Print_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), I1, Val(.Print_Item_MRP(.Width)), R)
                If Val(.Print_Item_Qty(.Print)) = 1 Then Print_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), I1, Val(.Print_Item_Qty(.Width)), R)
                If Val(.Print_Item_Amt(.Print)) = 1 Then Print_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), I1, Val(.Print_Item_Amt(.Width)), R)

            End With

            ' The heading shows only Description and Qty, even though all five column rectangles
            ' are computed.
            e.Graphics.DrawString("Description", N1, Brushes.Black, Print_Desc, StrF)

            e.Graphics.DrawString("Qty", N1, Brushes.Black, Print_Qty, strR)
            ' R2 records the top of the item area with zero height. After the loop its height is
            ' stretched to frame every printed row.
            R2 = New Rectangle(Print_Desc.Left, Print_Desc.Top + Print_Desc.Height, L1, 0)
            Item_Nos_Count = 0
            ' Each header value goes through Val(... & ""), so a blank or null column becomes 0.
            ' Val reads only the leading numeric part of the text.
            Bill_Tot_Amt = Val(Dv_Head(0).Item("Bill_Basic_Amt").ToString & "")
            Bill_Net_Amt = Val(Dv_Head(0).Item("Bill_Net_Amt").ToString & "")
            Bill_Total_Item_Disc_Amt = Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Bill_Cash_Disc1_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_Cash_Disc1_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt").ToString & "")

            Bill_SrvTax_Perc = Val(Dv_Head(0).Item("Bill_SrvTax_Perc").ToString & "")
            Bill_SrvTax_Amt = Val(Dv_Head(0).Item("Bill_SrvTax_Amt").ToString & "")
            Bill_SrvChrg_Perc = Val(Dv_Head(0).Item("Bill_SrvChrg_Perc").ToString & "")
            Bill_SrvChrg_Amt = Val(Dv_Head(0).Item("Bill_SrvChrg_Amt").ToString & "")

            Bill_Vat_Amt = Val(Dv_Head(0).Item("Bill_Vat_Amt").ToString & "")
            Bill_Round_Off_Amt = Val(Dv_Head(0).Item("Bill_Round_Off_Amt").ToString & "")

            Bill_Total_Qty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString & "")
            N1 = New Font(F1, F2, FontStyle.Regular)
            ' Item rows use the configured line height, not the 24 used for the header.
            R = Sales_Print_Ini.LineItemHeight

            ' Dis starts from the bill's cash discount. The per-line MRP savings and item
            ' discounts are added to it in the loop.
            Dis = Bill_Cash_Disc1_Amt

            Dim _Font_Name As String = F1
            ' These fallback font values are reused by every custom column below. A column's
            ' settings overwrite them each time it is processed.
            Dim _Font_Size As Integer = 8
            Dim _Font_Bold As Boolean = False
            Dim _Font_Style As FontStyle


            ' All column fonts start as the regular body font. A custom font set for a column in
            ' one row stays in place for the later rows.
            Print_Font_Item_Desc = N1
            Print_Font_Item_Rate = N1
            Print_Font_Item_MRP = N1
            Print_Font_Item_Qty = N1
            Print_Font_Item_Amt = N1

            For I = 0 To Dv_Dtl.Count - 1
                'Here New KOT
                If Val(Dv_Dtl(I).Item("Bill_Void_Qty").ToString & "") = 0 Then
                    Item_Code = Val(Dv_Dtl(I).Item("Bill_Item_Code").ToString & "")
                    ProductDetails1 = String.Empty
                    UnitQty = Val(Dv_Dtl(I).Item("Bill_Qty").ToString & "")
                    Rate = Val(Dv_Dtl(I).Item("Bill_Selling").ToString & "")
                    MRP = Val(Dv_Dtl(I).Item("Bill_Mrp").ToString & "")
                    Discount_Perc = Val(Dv_Dtl(I).Item("Bill_Item_Disc_Perc").ToString & "")
                    Discount_Amt = Val(Dv_Dtl(I).Item("Bill_Item_Disc_Amt").ToString & "")
                    Tax_Taxable_Amt = Val(Dv_Dtl(I).Item("Bill_Basic_Amt").ToString & "")
                    Net_Amt = Val(Dv_Dtl(I).Item("Bill_Net_Amt").ToString & "")
                    Vat_Amt = Val(Dv_Dtl(I).Item("Bill_Vat_Amt").ToString & "")

                    ' A negative index means no item matched. The name stays blank and the
                    ' quantity is formatted with no decimals.
                    Item_Index = Dv_Item.Find(Item_Code)
                    ProductDtlDec = 0 : IT_LngProductName = String.Empty
                    If Item_Index >= 0 Then
                        ProductDtlDec = Val(Dv_Item(Item_Index).Item("item_decimal").ToString & "")
                        ProductDetails1 = Trim(Dv_Item(Item_Index).Item("Item_Short_Name").ToString & "").ToUpper

                        ' The regional-language name is used only when Item_ID is not "0", a
                        ' regional font name is set and the regional short name is non-blank.
                        ' Otherwise the upper-cased short name prints.
                        If Not (Trim(Dv_Item(Item_Index).Item("Item_ID").ToString & "") = "0") And Not (Prop_Regional_Langauge = String.Empty) And Not (Trim(Dv_Item(Item_Index).Item("item_lngShort_Name").ToString & "") = "") Then IT_LngProductName = Trim(Dv_Item(Item_Index).Item("item_lngShort_Name").ToString & "")

                    End If

                    ' Raising MRP to Rate keeps the MRP saving added to Dis from going negative.
                    ' For example, MRP 40 with rate 45 becomes 45 and adds 0.
                    If MRP < Rate Then
                        MRP = Rate
                    End If
                    ' Every non-voided line is counted, even one with zero quantity. This count
                    ' only decides whether a separator line is drawn.
                    Item_Nos_Count = Item_Nos_Count + 1

                    ' A line with neither paid nor free quantity draws nothing, but it still
                    ' reaches the totals after this block.
                    If UnitQty > 0 Or _Free_Qty > 0 Then
                        ' Each row starts directly below the previous Print_Desc. That is the
                        ' header band for the first row, and the last free or discount sub-row
                        ' when one was drawn.
                        I1 = Print_Desc.Top + Print_Desc.Height
                        ' The quantity shows as many decimals as the item allows. With
                        ' item_decimal 3 the format is "#0.000", so 2.5 prints as 2.500. With 0
                        ' decimals the format is "#0", so 2.4 prints as 2.
                        If_Text = Format(UnitQty, IIf(ProductDtlDec = 0, "#0", "#0." & New String("0"c, ProductDtlDec)))
                        If ProductDtlDec > Dec_Cntr Then Dec_Cntr = ProductDtlDec

                        StrLine = LSet(Mid(ProductDetails1, 1, L1 - 22), L1 - 22) & RSet(Format(Rate, "#0.00"), 7) & RSet(If_Text, 7) & RSet(Format(Tax_Taxable_Amt, "#0.00"), 8)
                        ' A dotted gray separator spans the full width at the top of each row
                        ' except the first, so the first row does not add a line under the header
                        ' band.
                        If Item_Nos_Count > 1 Then
                            P1.Color = Color.Gray
                            P1.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(P1, I_Space, I1, L1, I1)
                        End If

                        'Print In Custom Print
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then

                            Print_Desc = New Rectangle(I_Space, I1, L1 * 0.43, R)
                            Print_MRP = New Rectangle(Print_Desc.Left + Print_Desc.Width, Print_Desc.Top, L1 * 0.14, R)
                            Print_Rate = New Rectangle(Print_MRP.Left + Print_MRP.Width, Print_MRP.Top, L1 * 0.14, R)
                            Print_Qty = New Rectangle(Print_Rate.Left + Print_Rate.Width, Print_Rate.Top, L1 * 0.12, R)
                            Print_Amt = New Rectangle(Print_Qty.Left + Print_Qty.Width, Print_Qty.Top, L1 * 0.17, R)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Print_Desc = New Rectangle(I_Space, I1, L1 * 0.6, R)
                            Print_Qty = New Rectangle(Print_Desc.Left + Print_Desc.Width, Print_Desc.Top, L1 * 0.2, R)
                            Print_Amt = New Rectangle(Print_Qty.Left + Print_Qty.Width, Print_Qty.Top, L1 * 0.2, R)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Print_Desc = New Rectangle(I_Space, I1, L1 * 0.5, R)
                            Print_MRP = New Rectangle(Print_Desc.Left + Print_Desc.Width, Print_Desc.Top, L1 * 0.17, R)
                            Print_Qty = New Rectangle(Print_MRP.Left + Print_MRP.Width, Print_MRP.Top, L1 * 0.13, R)
                            Print_Amt = New Rectangle(Print_Qty.Left + Print_Qty.Width, Print_Qty.Top, L1 * 0.2, R)
                        Else
                            Print_Desc = New Rectangle(I_Space, I1, L1 * 0.5, R)
                            Print_Rate = New Rectangle(Print_Desc.Left + Print_Desc.Width, Print_Desc.Top, L1 * 0.17, R)
                            Print_Qty = New Rectangle(Print_Rate.Left + Print_Rate.Width, Print_Rate.Top, L1 * 0.13, R)
                            Print_Amt = New Rectangle(Print_Qty.Left + Print_Qty.Width, Print_Qty.Top, L1 * 0.2, R)

                        End If

                        'Custom Print
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                Print_Desc = New Rectangle(Val(.Print_Item_Desc(.Left)), I1, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                _Font_Name = .Print_Item_Desc(.FontName)
                                If _Font_Name = String.Empty Then _Font_Name = F1
                                _Font_Size = Val(.Print_Item_Desc(.FontSize))
                                If _Font_Size <= 0 Then _Font_Size = 8
                                _Font_Bold = Not (Val(.Print_Item_Desc(.FontBold)) = 0)
                                _Font_Style = FontStyle.Regular
                                If _Font_Bold Then _Font_Style = FontStyle.Bold
                                Print_Font_Item_Desc = New Font(_Font_Name, _Font_Size, _Font_Style)
                            End If

                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                Print_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), I1, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                _Font_Name = .Print_Item_Rate(.FontName)
                                If _Font_Name = String.Empty Then _Font_Name = F1
                                _Font_Size = Val(.Print_Item_Rate(.FontSize))
                                If _Font_Size <= 0 Then _Font_Size = 8
                                _Font_Bold = Not (Val(.Print_Item_Rate(.FontBold)) = 0)
                                _Font_Style = FontStyle.Regular
                                If _Font_Bold Then _Font_Style = FontStyle.Bold
                                Print_Font_Item_Rate = New Font(_Font_Name, _Font_Size, _Font_Style)
                            End If

                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                Print_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), I1, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                _Font_Name = .Print_Item_MRP(.FontName)
                                If _Font_Name = String.Empty Then _Font_Name = F1
                                _Font_Size = Val(.Print_Item_MRP(.FontSize))
                                If _Font_Size <= 0 Then _Font_Size = 8
                                _Font_Bold = Not (Val(.Print_Item_MRP(.FontBold)) = 0)
                                _Font_Style = FontStyle.Regular
                                If _Font_Bold Then _Font_Style = FontStyle.Bold
                                Print_Font_Item_MRP = New Font(_Font_Name, _Font_Size, _Font_Style)
                            End If

                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                Print_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), I1, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                _Font_Name = .Print_Item_Qty(.FontName)
                                If _Font_Name = String.Empty Then _Font_Name = F1
                                _Font_Size = Val(.Print_Item_Qty(.FontSize))
                                If _Font_Size <= 0 Then _Font_Size = 8
                                _Font_Bold = Not (Val(.Print_Item_Qty(.FontBold)) = 0)
                                _Font_Style = FontStyle.Regular
                                If _Font_Bold Then _Font_Style = FontStyle.Bold
                                Print_Font_Item_Qty = New Font(_Font_Name, _Font_Size, _Font_Style)
                            End If

                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                Print_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), I1, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                _Font_Name = .Print_Item_Amt(.FontName)
                                If _Font_Name = String.Empty Then _Font_Name = F1
                                _Font_Size = Val(.Print_Item_Amt(.FontSize))
                                If _Font_Size <= 0 Then _Font_Size = 8
                                _Font_Bold = Not (Val(.Print_Item_Amt(.FontBold)) = 0)
                                _Font_Style = FontStyle.Regular
                                If _Font_Bold Then _Font_Style = FontStyle.Bold
                                Print_Font_Item_Amt = New Font(_Font_Name, _Font_Size, _Font_Style)
                            End If

                        End With
                        ' A paid line prints only its name and quantity. The regional name uses
                        ' the language font at Language_Font_Size, in the body font's regular
                        ' style.
                        If UnitQty > 0 Then
                            If IT_LngProductName <> "" Then
                                Using Lng_Font As New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, N1.Style)
                                    e.Graphics.DrawString(IT_LngProductName, Lng_Font, Brushes.Black, Print_Desc, StrF)
                                End Using
                            Else
                                e.Graphics.DrawString(ProductDetails1, Print_Font_Item_Desc, Brushes.Black, Print_Desc, StrF)
                            End If
                            e.Graphics.DrawString(If_Text, Print_Font_Item_Qty, Brushes.Black, Print_Qty, strR)
                            ' Adds the MRP saving for this line. For example, MRP 50, rate 45 and
                            ' quantity 2 add 10 to Dis.
                            Dis = Dis + ((MRP - Rate) * UnitQty)

                        Else

                            ' A free-only line prints its name and quantity in bold, with "Free"
                            ' in the amount column one point larger.
                            If _Free_Qty > 0 And UnitQty = 0 Then
                                If_Text = Format(_Free_Qty, IIf(ProductDtlDec = 0, "#0", "#0." & New String("0"c, ProductDtlDec)))

                                If IT_LngProductName <> "" Then
                                    Using Lng_Bold_Font As New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold)
                                        e.Graphics.DrawString(IT_LngProductName, Lng_Bold_Font, Brushes.Black, Print_Desc, StrF)
                                    End Using
                                Else
                                    Using Desc_Bold_Font As New Font(Print_Font_Item_Desc.Name, Print_Font_Item_Desc.Size, FontStyle.Bold)
                                        e.Graphics.DrawString(ProductDetails1, Desc_Bold_Font, Brushes.Black, Print_Desc, StrF)
                                    End Using
                                End If
                                Using Qty_Bold_Font As New Font(Print_Font_Item_Qty.Name, Print_Font_Item_Qty.Size, FontStyle.Bold)
                                    e.Graphics.DrawString(If_Text, Qty_Bold_Font, Brushes.Black, Print_Qty, strR)
                                End Using
                                Using Amt_Bold_Font As New Font(Print_Font_Item_Amt.Name, Print_Font_Item_Amt.Size + 1, FontStyle.Bold)
                                    e.Graphics.DrawString("Free", Amt_Bold_Font, Brushes.Black, Print_Amt, strR)
                                End Using
                            End If

                        End If
                        ' A line with both paid and free quantity gets an extra sub-row 15 units
                        ' high, labelled "Free Qty". Its label width stops where the Qty column
                        ' starts, so the two do not overlap.
                        If _Free_Qty > 0 And UnitQty > 0 Then
                            If_Text = Format(_Free_Qty, IIf(ProductDtlDec = 0, "#0", "#0." & New String("0"c, ProductDtlDec)))
                            I1 = Print_Desc.Top + Print_Desc.Height
                            Print_Desc = New Rectangle(I_Space, I1, Print_Qty.Left, 15)
                            Print_Rate = New Rectangle(Print_Rate.Left, Print_Desc.Top, Print_Rate.Width, 15)
                            Print_Qty = New Rectangle(Print_Qty.Left, Print_Rate.Top, Print_Qty.Width, 15)
                            Print_Amt = New Rectangle(Print_Amt.Left, Print_Qty.Top, Print_Amt.Width, 15)
                            StrLine = "Free Qty"

                            Using Free_Desc_Font As New Font(Print_Font_Item_Desc.Name, Print_Font_Item_Desc.Size + 1, FontStyle.Bold)
                                e.Graphics.DrawString(StrLine, Free_Desc_Font, Brushes.Black, Print_Desc, StrF)
                            End Using
                            Using Free_Qty_Font As New Font(Print_Font_Item_Qty.Name, Print_Font_Item_Qty.Size + 1, FontStyle.Bold)
                                e.Graphics.DrawString(If_Text, Free_Qty_Font, Brushes.Black, Print_Qty, strR)
                            End Using

                        End If

                        ' A line discount always adds to Dis. The discount sub-row is drawn only
                        ' when Print_ItemDiscount is set, and its label spans up to the amount
                        ' column.
                        If Discount_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                I1 = Print_Desc.Top + Print_Desc.Height
                                Print_Desc = New Rectangle(I_Space, I1, Print_Amt.Left, 15)
                                Print_Rate = New Rectangle(Print_Rate.Left, Print_Desc.Top, Print_Rate.Width, 15)
                                Print_Qty = New Rectangle(Print_Qty.Left, Print_Rate.Top, Print_Qty.Width, 15)
                                Print_Amt = New Rectangle(Print_Amt.Left, Print_Qty.Top, Print_Amt.Width, 15)
                                StrLine = "Discount"

                                If Discount_Perc <> 0 Then
                                    ' A percentage of 5 gives the label "Discount 5.00 %". A
                                    ' percentage of 0 leaves just "Discount".
                                    StrLine = StrLine & " " & Format(Discount_Perc, "#0.00") & " %"
                                End If
                                e.Graphics.DrawString(StrLine, Print_Font_Item_Desc, Brushes.Black, Print_Desc, StrF)
                                e.Graphics.DrawString(Format(Discount_Amt, "#0.00"), Print_Font_Item_Amt, Brushes.Black, Print_Amt, strR)
                            End If
                            Dis = Dis + Discount_Amt
                        End If
                    End If

                    ' These totals include every non-voided line, whether or not it printed a row.
                    Tot_Gross_Amt = Tot_Gross_Amt + Tax_Taxable_Amt
                    Tot_Disc_Amt = Tot_Disc_Amt + Discount_Amt + _Item_Disc_Value
                    _TotalMRP_Amt = _TotalMRP_Amt + Tax_Taxable_Amt
                End If
            Next


            ' The frame's height runs from the top of the item area to the bottom of the last
            ' amount rectangle. With no printed rows, that rectangle is still the header cell
            ' ending at R2's top, so the frame has zero height.
            R2 = New Rectangle(R2.Left, R2.Top, R2.Width, Print_Amt.Top + Print_Amt.Height - R2.Top)
            e.Graphics.DrawRectangle(Pens.Gray, R2)
            ' The footer starts 3 units below the frame, and the first message sits one further
            ' 18-unit row lower.
            I1 = R2.Top + R2.Height + 3
            N1 = New Font(F1, F2, FontStyle.Bold)

            R = 18
            I1 = I1 + R
            R1 = New Rectangle(I_Space, I1, L1, R)
            StrLine = Sales_Print_Ini.Message_1
            ' Each of the three messages is centered across the full width. A blank message still
            ' takes up its 18-unit row.
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrC)
            I1 = I1 + R
            R1 = New Rectangle(I_Space, I1, L1, R)
            StrLine = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrC)

            I1 = I1 + R
            R1 = New Rectangle(I_Space, I1, L1, R)
            StrLine = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(StrLine, N1, Brushes.Black, R1, StrC)


            ' The loop runs Bottom_Skip + 1 times, so a Bottom_Skip of 2 adds 3 * 18 = 54 units of
            ' blank space. A negative value adds none.
            For I_SKip = 0 To Sales_Print_Ini.Bottom_Skip

                I1 = I1 + R

            Next


            ' Writes the form-feed control character at the final cursor position in the body
            ' font.
            e.Graphics.DrawString(Chr(12), N1, Brushes.Black, I_Space, I1)

            ' Records the bottom of the drawn content plus one more footer row.
            PC_Height = I1 + R



        Catch ex As Exception
            ' Any exception is reported with this method's name and the page ends at that point.
            ' Whatever was already drawn on the Graphics stays on it.
            ShowErrorMsg("Printing", "Print_PrintPage_Kitchen_Token_WinPrint_Job_01", ex)

            Exit Sub
        Finally
        End Try

    End Sub

#End Region

End Class
