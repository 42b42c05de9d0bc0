' Runs a sales ticket screen as a WinForms panel: a header with order number, table or customer
' and status, a scrolling list of order headers and item panels, and a footer of totals, tender
' lines and buttons. Ticket lines live in the hidden grid Bp_Item and totals in the hidden grid
' Bp_InvTotal. Each row's panel is named "Pan_Item_" plus its row index and follows the grid
' through the NewRow and ValueChanged events. On_CreateControl must run once before any member
' that touches the panels or grids. Setting Bill_No loads a saved ticket through New_Row,
' UpdateData validates and saves it in one database transaction, and events report state to the
' host.
Imports System.Drawing.Drawing2D
Imports Bp_Panel
Public Class Cls_Ticket
    Inherits Panel

#Region "Variable init"

    ''' <summary>
    ''' Colour source for every panel and label. On_CreateControl sets its UserColourTheme before
    ''' the panels are built, so all colours read during construction come from that theme.
    ''' </summary>
    Private MyTheme As New Cls_ColorTheme
#Region "Class Variable"
    ''' <summary>
    ''' Last panel made by _Pan_Hold. Each call replaces it, so it only refers to the newest holder
    ''' panel.
    ''' </summary>
    Private Pan_Hold As Panel
    ''' <summary>
    ''' One object reused for every head and line insert. Insert_Ticket_Head and Insert_Ticket_Dtl
    ''' overwrite its fields before each write.
    ''' </summary>
    Private Sales_Tran As New Cls_Tran_Sales
    ''' <summary>
    ''' Holds the bill date. Tran_Date writes it, Validate_Sales compares it with the last bill
    ''' date, and saves pass its Value to session creation, series numbering and batch rows.
    ''' </summary>
    Private DtpBillDt As New DateTimePicker            '-- Date Picker

#End Region
#Region "Top Panel Variable"
    Private Pan_Top As Bp_Panel.Bp_Panel
    ''' <summary>
    ''' Text shows the ticket reference number, with "#" when loaded from the database, and Tag
    ''' holds the ticket number itself. A non-zero Tag means the ticket already exists, which
    ''' Validate_Sales, Print_Bill and Unlock_Ticket rely on.
    ''' </summary>
    Private Top_lbl_OrdNo As New Label
    Private Top_lbl_Table As New Label
    Private Top_Txt_Table As New Label
    Private Top_lbl_Status As New Label
    ''' <summary>
    ''' Text shows New, New Orders, Submitted or Locked. A non-empty Tag ("1" from
    ''' Show_Ticket_Lock_Status) marks the ticket as printed and locked; Is_Ticket_Locked,
    ''' Check_Selected and Insert_Ticket_Head read it.
    ''' </summary>
    Private Top_Txt_Status As New Label
#End Region
#Region "Status Panel Variable"
    Private Pan_Status As Bp_Panel.Bp_Panel
    Private Status_lbl_FirstOrder As New Label
    Private Status_Txt_FirstOrder As New Label
    Private Status_lbl_LastOrder As New Label
    Private Status_Txt_LastOrder As New Label
    Private Status_lbl_LastPayment As New Label
    Private Status_Txt_LastPayment As New Label
    ''' <summary>
    ''' Most recent order header made by Obj_New_Pan_Order or _Pan_Order. It is replaced on each new
    ''' order, so older headers are reached only through Pan_Fill.Controls.
    ''' </summary>
    Private Pan_Order As Bp_Panel.Bp_Panel
    Private Order_lbl_Ord_No As Label
#End Region
#Region "Bottom Panel Variable"
    Private Pan_Bottom As Panel
    Private Bot_Pan_Save As New Panel
    Private Bot_Btn_Settle As New Cls_Button
    Private Bot_Btn_Update As New Cls_Button
    Private Bot_Btn_Exit As New Cls_Button
    ''' <summary>
    ''' Holds one docked row panel per footer line, each found later by the name given in
    ''' _Pan_Bottom ("Panlbl_Note", "PanLbl_Balance" and so on). A lookup by a name not created
    ''' there returns Nothing, and the next property access on it throws.
    ''' </summary>
    Private Bot_Pan_Balance As New Panel
    Private Bot_Lbl_Note As New Label
    Private Bot_Txt_Note As New Label
    Private Bot_Lbl_Discount As New Label
    Private Bot_Txt_Discount As New Label
    Private Bot_Lbl_SrvTax As New Label
    Private Bot_Txt_SrvTax As New Label
    Private Bot_Lbl_SrvChrg As New Label
    Private Bot_Txt_SrvChrg As New Label
    Private Bot_Lbl_Total As New Label
    Private Bot_Txt_Total As New Label
    Private Bot_Lbl_Collected As New Label
    Private Bot_Txt_Collected As New Label
    Private Bot_Lbl_TenderType As New Label
    Private Bot_Lbl_TenderAmt As New Label
    Private Bot_Lbl_Balance As New Label
    Private Bot_Txt_Balance As New Label
#End Region

#Region "Bottom Grid Variable"
    Private Pan_Fill As Panel
    ''' <summary>
    ''' Newest item panel created by Obj_NewRow, or Nothing after New_Ticket. Is_Pan_Item_Enabled
    ''' reads only this one panel.
    ''' </summary>
    Private Pan_Item As Cls_ItemPanel
    ''' <summary>
    ''' Hidden grid holding one row per ticket line. Several columns hold state: Mark_Deliv_Qty is
    ''' the selection flag (1 when selected) and RefNo the order number (0 while the line is
    ''' unsent). Return_Qty is the voided quantity, and its Tag holds the void quantity as loaded or
    ''' last set. Pkd_Date holds the original order time of a loaded line.
    ''' </summary>
    Private Bp_Item As Bp_dataGridView
    ''' <summary>
    ''' Hidden totals grid built by _Bp_InvTotal, read and written by fixed row index in column 1.
    ''' </summary>
    Private Bp_InvTotal As DataGridView
#End Region
    ''' <summary>
    ''' Item master view used by the last New_Row call. Its first row supplies the price, decimals
    ''' and tax settings for the line being added.
    ''' </summary>
    Private Item_Dv As New DataView
    ''' <summary>
    ''' Reused for every batch head and detail update, both during saves and when an edited bill's
    ''' stock rows are processed.
    ''' </summary>
    Private Batch_Tran As New Cls_Tran_Batch
#End Region
#Region "Property Variable"
    ''' <summary>
    ''' Fixed to sales. It is passed to the XML-directory helper, the voucher-code lookup, every
    ''' Calc_Total call and the payment writes.
    ''' </summary>
    Private Prop_Tran_Type As ClsTransaction.Transaction = ClsTransaction.Transaction.nt_sales
    Private Prop_From_Tran_Type As ClsTransaction.FromTransaction = ClsTransaction.FromTransaction.Nt_None
    ''' <summary>
    ''' Tender text made of lines separated by vbLf, each of the form label:amount.
    ''' Show_TenderDetails splits it into the tender row.
    ''' </summary>
    Private Prop_TenderType As String
    ''' <summary>
    ''' Number of ways the bill is split. When above 0, Show_TenderDetails adds a line with the
    ''' total divided by this count.
    ''' </summary>
    Private Prop_Split_Count As Integer

    ''' <summary>
    ''' Bill discount, service tax and service charge settings. The percent fields are set through
    ''' the Ticket_* properties. The amount fields are refreshed from the footer text at the end of
    ''' each CalcTotal.
    ''' </summary>
    Private Prop_Cash_Disc_Perc As Double
    Private Prop_Cash_Disc_Amt As Double
    Private Prop_SrvTax_Perc As Double
    Private Prop_SrvTax_Amt As Double
    Private Prop_SrvChrg_Perc As Double
    Private Prop_SrvChrg_Amt As Double

    ''' <summary>
    ''' Row 0 supplies Table_Id, Table_No, Table_PriceLevel, Bill_Cust_Name and Bill_Cust_Code.
    ''' Show_Table_Data, New_Row for dine-in tickets and Insert_Ticket_Head all read row 0, so the
    ''' view needs a row before those run.
    ''' </summary>
    Private Prop_Table_Dv As New DataView
    Private Prop_Voucher_Code As Integer
    ''' <summary>
    ''' Book, invoice type, company and location codes, all 1. They are passed to series numbering,
    ''' batch rows and the head and line inserts.
    ''' </summary>
    Private Prop_InvoiceTypeCode As Integer = 1
    Private Prop_BookTypeCode As Integer = 1
    Private Prop_Multiple_Company_Code As Integer = 1
    Private Prop_Multiple_Location_Code As Integer = 1
    ''' <summary>
    ''' Number of the ticket or bill loaded through Bill_No, or 0 for a new ticket. It decides
    ''' whether a save draws new numbers or rewrites the existing rows.
    ''' </summary>
    Private Prop_Bill_No As Long
    Private Prop_Ticket_No As Long
    Private Prop_Ticket_Order_No As Long
    ''' <summary>
    ''' Original bill time of a loaded ticket. A re-save writes it into totals row 112 instead of
    ''' the current server time.
    ''' </summary>
    Private Prop_Bill_time As DateTime
    ''' <summary>
    ''' Tender result for the save. When it is not empty, UpdateData_Sales draws sale, receipt and
    ''' bill series numbers and inserts the payment.
    ''' </summary>
    Private Prop_Ticket_Paym_Result As String
    ''' <summary>
    ''' Type 1 shows the table and prices by the table's price level. Types 2 and 3 show the
    ''' customer, price from Item_WS_2 and label the service charge "Packing Charge".
    ''' </summary>
    Private Prop_Order_Type As Integer

    Private Prop_Steward_Dv As New DataView

    ''' <summary>
    ''' New_Ticket sets this True when a tender result was still pending at the moment of the reset.
    ''' </summary>
    Private Prop_Is_Bill As Boolean
    ''' <summary>
    ''' When True, loads and rewrites use the Tran_Sales tables instead of the Tran_Ticket ones. A
    ''' save then also processes the bill's stock ledger rows and removes its payments first.
    ''' </summary>
    Private Prop_Is_EditBill As Boolean = False
    ''' <summary>
    ''' When 0, UpdateData refuses to save a ticket without a tender result.
    ''' </summary>
    Private Prop_With_KOT As Integer
    ''' <summary>
    ''' Name of the dataset table that On_CreateControl fills with the column layout of
    ''' Mast_Tran_Process. The totals helper receives it by this name.
    ''' </summary>
    Private Tmp_Tran_Table_Name As String = String.Empty
#End Region

    ''' <summary>
    ''' Passed to the XML-directory helper in New and then to every Calc_Total call.
    ''' </summary>
    Private XmlDir, XmlFileName As String
    ''' <summary>
    ''' Nothing in this class assigns it, so it stays "" and the branches that compare it with ""
    ''' run on every save.
    ''' </summary>
    Dim ActionType As String = ""
    ''' <summary>
    ''' Formula ids written to each new line's Formula_Id: the first when Item_Tax_IE is non-zero,
    ''' the second when it is 0.
    ''' </summary>
    Dim Formul_Id_Incl As Integer = 4
    Dim Formul_Id_Excl As Integer = 13

#Region "Public EVENTS"
    ''' <summary>
    ''' Force_Exit and Exit_Screen are False/False after a successful Update, False/True from Exit,
    ''' and True/False after Print_Bill.
    ''' </summary>
    Public Event Ticket_Exit(ByVal Force_Exit As Boolean, ByVal Exit_Screen As Boolean)
    Public Event Settlment_Selected()
    ''' <summary>
    ''' Raised by Check_Selected with flags that describe the ticket and the current line selection.
    ''' </summary>
    Public Event Ticket_Status(ByVal IsHaving As Boolean, ByVal IsUnlock As Boolean, ByVal IsNew_Selected As Integer, ByVal IsItem_Selected As Boolean, ByVal IsMulti_Selected As Boolean, ByVal IsGiftItem_Selected As Integer, ByVal IsVoidItem_Selected As Integer, ByVal IsGiftBill_Selected As Boolean)
    ''' <summary>
    ''' Raised at the end of each CalcTotal with the formatted net, the discount amount and the
    ''' discount percent.
    ''' </summary>
    Public Event Ticket_Total(ByVal Balance_Amt As String, ByVal Discount_Amt As String, ByVal Discount_Perc As String)
#End Region

#Region "Tender Details"
    ''' <summary>
    ''' The formatted net total as shown in the footer, a string such as "250.00".
    ''' </summary>
    Public ReadOnly Property Ticket_Net_Amount()
        Get
            Return Bot_Txt_Total.Text
        End Get
    End Property
    ''' <summary>
    ''' Net total minus the collected amount, both read from the footer labels. It is negative when
    ''' more was collected: a total of 250.00 with 300 collected gives -50.
    ''' </summary>
    Public ReadOnly Property Tender_Balance()
        Get
            Return Val(Bot_Txt_Total.Text) - Val(Bot_Txt_Collected.Text)
        End Get
    End Property
    ''' <summary>
    ''' Setting the collected amount redraws the balance row. With a total of 250.00, collecting 200
    ''' shows "Pending :" 50.00 in red, and collecting 300 shows "Return :" 50.00 in the theme
    ''' colour. Setting 0 or "" hides the total and collected rows and shows "Total" with 250.00.
    ''' </summary>
    Public Property Tender_Collected()
        Get
            Return Bot_Txt_Collected.Text
        End Get
        Set(ByVal value)
            Bot_Txt_Collected.Text = value

            ' The row shows only the size of the difference; the label text and colour set below
            ' carry its direction.
            Bot_Txt_Balance.Text = Format(Math.Abs(Val(Bot_Txt_Total.Text) - Val(Bot_Txt_Collected.Text)), "#0.00")
            If (Val(Bot_Txt_Total.Text) - Val(Bot_Txt_Collected.Text)) > 0 Then
                Bot_Lbl_Balance.ForeColor = Color.Red
                Bot_Txt_Balance.ForeColor = Color.Red
                Bot_Lbl_Balance.Text = "Pending :"
            Else
                Bot_Lbl_Balance.ForeColor = MyTheme.UserColourBoldBackColor
                Bot_Txt_Balance.ForeColor = MyTheme.UserColourBoldBackColor
                Bot_Lbl_Balance.Text = "Return :"
            End If

            ' All three rows are shown first, and the zero case below hides two of them again, so
            ' each call starts from a known state.
            Bot_Pan_Balance.Controls("Panlbl_Total").Visible = True
            Bot_Pan_Balance.Controls("PanLbl_Balance").Visible = True
            Bot_Pan_Balance.Controls("PanLbl_Collected").Visible = True
            If Val(value) = 0 Then
                Bot_Pan_Balance.Controls("Panlbl_Total").Visible = False
                Bot_Pan_Balance.Controls("PanLbl_Collected").Visible = False

                Bot_Lbl_Balance.ForeColor = Color.Red
                Bot_Txt_Balance.ForeColor = Color.Red
                Bot_Lbl_Balance.Text = "Total"
            End If

        End Set
    End Property
    Public Property Tender_Type()
        Get
            Return Bot_Lbl_Collected.Text
        End Get
        Set(ByVal value)
            ' The text is kept in Prop_TenderType, and the tender row is rebuilt from it at once.
            Prop_TenderType = value
            Show_TenderDetails()
        End Set
    End Property
#End Region

#Region "Ticket Properties"
    ''' <summary>
    ''' The setter writes the percent into totals row 43 but does not recalculate; its effect
    ''' appears at the next Ticket_Calc_Header or CalcTotal. The setter does nothing while the
    ''' newest item panel is disabled.
    ''' </summary>
    Public Property Ticket_Dis_Perc() As Double
        Get
            Return Prop_Cash_Disc_Perc
        End Get
        Set(ByVal value As Double)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_Cash_Disc_Perc = Val(value)
            Bp_InvTotal.Item(1, 43).Value = Prop_Cash_Disc_Perc
        End Set
    End Property

    ''' <summary>
    ''' Sets a fixed bill discount amount. When no percent is set, the percent is derived from basic
    ''' amount row 40: 25 off a basic amount of 500 gives 25*100/500 = 5.00. Row 44 is tagged "Edit"
    ''' so that the next Call_RoundOff_Cash_Discount_Amt makes the bill discount match this exact
    ''' amount.
    ''' </summary>
    Public Property Ticket_Dis_Amt() As Double
        Get
            Return Prop_Cash_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Dim Disc_Perc As Double
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_Cash_Disc_Amt = value
            If Val(Prop_Cash_Disc_Amt) <> 0 And Val(Prop_Cash_Disc_Perc) = 0 Then
                Disc_Perc = Val(Prop_Cash_Disc_Amt) * 100 / Val(Bp_InvTotal.Item(1, 40).Value)
                Disc_Perc = Math.Round(Disc_Perc, 2)
            End If
            Bp_InvTotal.Item(1, 43).Value = Disc_Perc
            Bp_InvTotal.Item(1, 44).Value = Prop_Cash_Disc_Amt
            ' Call_RoundOff_Cash_Discount_Amt reads and clears this tag on the next total
            ' calculation.
            Bp_InvTotal.Rows(44).Tag = "Edit"
        End Set
    End Property

    ''' <summary>
    ''' Writes the service tax percent into row 57 for the next calculation. The setter does nothing
    ''' while the newest item panel is disabled.
    ''' </summary>
    Public Property Ticket_SrvTax_Perc() As Double
        Get
            Return Prop_SrvTax_Perc
        End Get
        Set(ByVal value As Double)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_SrvTax_Perc = Val(value)
            Bp_InvTotal.Item(1, 57).Value = Prop_SrvTax_Perc
        End Set
    End Property

    ''' <summary>
    ''' Writes the service charge percent into row 77 for the next calculation. The setter does
    ''' nothing while the newest item panel is disabled.
    ''' </summary>
    Public Property Ticket_SrvChrg_Perc() As Double
        Get
            Return Prop_SrvChrg_Perc
        End Get
        Set(ByVal value As Double)
            If Not Is_Pan_Item_Enabled() Then Exit Property
            Prop_SrvChrg_Perc = Val(value)
            Bp_InvTotal.Item(1, 77).Value = Prop_SrvChrg_Perc
        End Set
    End Property

    ''' <summary>
    ''' Enables or disables the header and the item list together; the getter reports the header
    ''' panel only.
    ''' </summary>
    Public Property Ticket_Enable() As Boolean
        Get
            Return Pan_Top.Enabled
        End Get
        Set(ByVal value As Boolean)
            Pan_Top.Enabled = value
            Pan_Fill.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Redraws the tender row at once. For a total of 300.00 and a count of 3 it adds "Split (3) :"
    ''' with 100.00.
    ''' </summary>
    Public Property Split_Count() As Integer
        Get
            Return Prop_Split_Count
        End Get
        Set(ByVal value As Integer)
            Prop_Split_Count = value
            Show_TenderDetails()
        End Set
    End Property

    ''' <summary>
    ''' A non-empty note shows the note row in the footer; an empty one hides it.
    ''' </summary>
    Public Property Ticket_Note() As String
        Get
            Return Bot_Txt_Note.Text
        End Get
        Set(ByVal value As String)
            Bot_Txt_Note.Text = value
            If value <> "" Then
                Bot_Pan_Balance.Controls("Panlbl_Note").Visible = True
            Else
                Bot_Pan_Balance.Controls("Panlbl_Note").Visible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Note of the first selected line, or an empty string when no line is selected.
    ''' </summary>
    Public ReadOnly Property Item_Note() As String
        Get
            Return Get_ItemNote()
        End Get
    End Property

    ''' <summary>
    ''' Setting the view redraws the table or customer name at once from its first row.
    ''' </summary>
    Public Property Table_Dv() As DataView
        Get
            Return Prop_Table_Dv
        End Get
        Set(ByVal value As DataView)
            Prop_Table_Dv = value
            Show_Table_Data()
        End Set
    End Property

    ''' <summary>
    ''' The given date is used only when no session exists. If Check_Session_Exist returns rows, the
    ''' first row's Sess_Date replaces it.
    ''' </summary>
    Public Property Tran_Date() As DateTime
        Get
            Return DtpBillDt.Value
        End Get
        Set(ByVal value As DateTime)
            DtpBillDt.Value = value
            Dim Dv As New DataView
            Dv = Check_Session_Exist()
            If Dv.Count > 0 Then DtpBillDt.Value = Dv(0)("Sess_Date")
        End Set
    End Property

    ''' <summary>
    ''' Setting a number loads that ticket into the screen through Fill_Bill_Data, and 0 loads
    ''' nothing. Ticket_Is_EditBill must already be set so that the right tables are read.
    ''' </summary>
    Public Property Bill_No() As Long
        Get
            Return Prop_Bill_No
        End Get
        Set(ByVal value As Long)
            Prop_Bill_No = value
            Fill_Bill_Data()
        End Set
    End Property

    ''' <summary>
    ''' New_Ticket clears this value, and UpdateData fills it for zero-value bills.
    ''' </summary>
    Public Property Ticket_Paym_Result() As String
        Get
            Return Prop_Ticket_Paym_Result
        End Get
        Set(ByVal value As String)
            Prop_Ticket_Paym_Result = value
        End Set
    End Property

    Public Property Ticket_Is_Bill() As Boolean
        Get
            Return Prop_Is_Bill
        End Get
        Set(ByVal value As Boolean)
            Prop_Is_Bill = value
        End Set
    End Property

    Public Property Ticket_Is_EditBill() As Boolean
        Get
            Return Prop_Is_EditBill
        End Get
        Set(ByVal value As Boolean)
            Prop_Is_EditBill = value
        End Set
    End Property

    ''' <summary>
    ''' UpdateData reads this value: 0 requires a tender result before a save.
    ''' </summary>
    Public Property Ticket_With_KOT() As Integer
        Get
            Return Prop_With_KOT
        End Get
        Set(ByVal value As Integer)
            Prop_With_KOT = value
        End Set
    End Property

    ''' <summary>
    ''' Also switches the header caption between "Table :" for type 1 and "Cust :" otherwise.
    ''' Pricing and the service charge label read the stored value later.
    ''' </summary>
    Public Property Ticket_Order_Type() As Integer
        Get
            Return Prop_Order_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Order_Type = value
            If Top_lbl_Table IsNot Nothing Then
                If Prop_Order_Type = 1 Then
                    Top_lbl_Table.Text = "Table :"
                Else
                    Top_lbl_Table.Text = "Cust :"
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The steward is shown beside the table name. For dine-in tickets, row 0 also supplies the
    ''' head's steward code on save.
    ''' </summary>
    Public Property Steward_Dv() As DataView
        Get
            Return Prop_Steward_Dv
        End Get
        Set(ByVal value As DataView)
            Prop_Steward_Dv = value
        End Set
    End Property

    ''' <summary>
    ''' Number of the ticket on screen. A load or a save sets it; New_Ticket and a failed save of a
    ''' new ticket reset it to 0.
    ''' </summary>
    Public ReadOnly Property Ticket_No() As Long
        Get
            Return Val(Prop_Ticket_No)
        End Get
    End Property

    ''' <summary>
    ''' The order number the last save gave the lines it sent; 0 when it sent none.
    ''' </summary>
    Public ReadOnly Property Ticket_Order_No() As Long
        Get
            Return Prop_Ticket_Order_No
        End Get
    End Property
#End Region

#Region "Public Ticket Methods"
    ''' <summary>
    ''' Shows the footer rows whose settings are non-zero, then recalculates the ticket with
    ''' RefreshTotal and HeaderCalculation on. Last, it redraws the tender row, whose split amount
    ''' depends on the new total.
    ''' </summary>
    Public Sub Ticket_Calc_Header()
        If Val(Prop_Cash_Disc_Perc) <> 0 Or Val(Prop_Cash_Disc_Amt) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_Discount").Visible = True
        Else
            Bot_Pan_Balance.Controls("Panlbl_Discount").Visible = False
        End If

        If Val(Prop_SrvTax_Perc) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_ServiceTax").Visible = True
        Else
            Bot_Pan_Balance.Controls("Panlbl_ServiceTax").Visible = False
        End If

        If Val(Prop_SrvChrg_Perc) <> 0 Then
            Bot_Pan_Balance.Controls("Panlbl_ServiceCharge").Visible = True
        Else
            Bot_Pan_Balance.Controls("Panlbl_ServiceCharge").Visible = False
        End If

        CalcTotal(Bp_Item, Bp_Item.Get_Column_Index("Qty"), 0, "", Bp_InvTotal, True, True, 2, False, "")
        Show_TenderDetails()
    End Sub

    ''' <summary>
    ''' Resets the screen for a new ticket. Ticket_Is_Bill is set from the pending tender result
    ''' before that result is cleared further down, so the order of these steps matters.
    ''' </summary>
    Public Sub New_Ticket()
        Ticket_Is_Bill = False
        If Ticket_Paym_Result <> "" Then Ticket_Is_Bill = True
        Prop_Is_EditBill = False
        Prop_Ticket_No = 0
        Prop_Bill_No = 0
        Prop_TenderType = ""

        ' Hides the first-order and last-order rows that a loaded ticket may have shown.
        Pan_Status.Controls("Panlbl_FirstOrder").Visible = False
        Pan_Status.Controls("Panlbl_LastOrder").Visible = False

        ' Clearing the status Tag unlocks the ticket, so New_Row accepts lines again.
        Top_lbl_OrdNo.Tag = ""
        Top_lbl_OrdNo.Text = ""
        Top_Txt_Status.Text = "New"
        Top_Txt_Status.Tag = ""

        ' Goes through the setters so the totals grid cells are reset; each setter does nothing
        ' while the item panel is disabled, so a paid ticket's panel is enabled first.
        Ticket_Enable = True
        Ticket_Dis_Amt = 0
        Ticket_Dis_Perc = 0
        Ticket_SrvTax_Perc = 0
        Ticket_SrvChrg_Perc = 0
        Ticket_Note = ""
        Split_Count = 0
        Tender_Collected = ""
        Tender_Type = ""
        Ticket_Paym_Result = ""

        ' Removes all order and item panels and disposes them, so their window handles and
        ' handlers go too; Pan_Item no longer points at one of them. The grid is then emptied so
        ' row indexes and panel names start again from 0.
        Dim Old_Panels As List(Of Control) = Pan_Fill.Controls.Cast(Of Control).ToList
        Pan_Fill.Controls.Clear()
        Old_Panels.ForEach(Sub(Old_Panel) Old_Panel.Dispose())
        Pan_Item = Nothing
        Bp_Item.RowCount = 0

        ' The footer texts are cleared before the recalculation below rewrites them from the empty
        ' grid.
        Bot_Txt_Balance.Text = ""
        Bot_Txt_Total.Text = ""
        Bot_Lbl_Discount.Text = ""
        Bot_Txt_Discount.Text = ""

        ' Recalculates on the empty grid, then reports a fresh state, with From_New set, to the
        ' host.
        Ticket_Calc_Header()
        Check_Selected(True)
    End Sub

    ''' <summary>
    ''' Public entry points that run the same handler as the matching footer button.
    ''' </summary>
    Public Sub Settle_Ticket()
        Obj_Button_Selected(Bot_Btn_Settle, New DataView)
    End Sub

    Public Sub Exit_Ticket()
        Obj_Button_Selected(Bot_Btn_Exit, New DataView)
    End Sub

    Public Sub Update_Ticket()
        Obj_Button_Selected(Bot_Btn_Update, New DataView)
    End Sub
#End Region

#Region "Create Panels"
    ''' <summary>
    ''' Makes a new panel with the given name. The caller adds it to a parent and then fetches it
    ''' back by that name.
    ''' </summary>
    Private ReadOnly Property _Pan_Hold(ByVal _Name As String) As Object
        Get
            Pan_Hold = New Panel
            With Pan_Hold
                .Name = _Name
            End With
            Return Pan_Hold
        End Get
    End Property

    ''' <summary>
    ''' Builds the 50-pixel header. The order-number holder docks left across the full height. The
    ''' table and status holders dock top at half the header's client height each (25 pixels for a
    ''' 50-pixel client area). BringToFront on the status holder docks it after the table one, so it
    ''' sits below.
    ''' </summary>
    Private ReadOnly Property _Pan_Top()
        Get
            Dim Pan_Lbl As New Panel
            Pan_Top = New Bp_Panel.Bp_Panel
            With Pan_Top
                .Parent = Me
                .Name = "Pan_Top"
                .Height = 50
                .Dock = DockStyle.Top
                .BackColour1 = MyTheme.UserColourTicketTopBackColor1
                .BackColour2 = MyTheme.UserColourTicketTopBackColor2
                .ForeColor = MyTheme.UserColourTicketTopForeColor
            End With

            ' Order number
            Pan_Top.Controls.Add(_Pan_Hold("lbl_Order"))
            Pan_Lbl = Pan_Top.Controls("lbl_Order")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Left
                .Width = 90
                .AutoSize = True
            End With
            With Top_lbl_OrdNo
                .Parent = Pan_Lbl
                .Name = "Top_lbl_OrdNo"
                .AutoSize = True
                .BackColor = Color.Transparent
                .Height = .Parent.ClientSize.Height * 1
                .Top = 0
                .Left = 0
                .Width = 90
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            ' Table / Customer
            Pan_Top.Controls.Add(_Pan_Hold("lbl_Table"))
            Pan_Lbl = Pan_Top.Controls("lbl_Table")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Top
                .BringToFront()
                .Height = .Parent.ClientSize.Height * 0.5
            End With
            With Top_lbl_Table
                .Parent = Pan_Lbl
                .Name = "Top_lbl_Table"
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = .Parent.ClientSize.Height
                .Top = 0
                .Left = 0
                .Width = 75
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                If Prop_Order_Type = 1 Then
                    .Text = "Table :"
                Else
                    .Text = "Cust :"
                End If
                .TextAlign = ContentAlignment.BottomRight
            End With
            With Top_Txt_Table
                .Parent = Top_lbl_Table.Parent
                .Name = "Top_Txt_Table"
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = Top_lbl_Table.Height
                .Top = Top_lbl_Table.Top
                ' The value label starts right after the 75-pixel caption and fills the rest of
                ' its row.
                .Left = Top_lbl_Table.Left + Top_lbl_Table.Width
                .Width = .Parent.ClientSize.Width - .Left
                .Font = Top_lbl_Table.Font
                .Text = ""
                .TextAlign = ContentAlignment.BottomLeft
            End With

            ' Status
            Pan_Top.Controls.Add(_Pan_Hold("lbl_Status"))
            Pan_Lbl = Pan_Top.Controls("lbl_Status")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Top
                .BringToFront()
                .Height = .Parent.ClientSize.Height * 0.5
            End With
            With Top_lbl_Status
                .Parent = Pan_Lbl
                .Name = "Top_lbl_Status"
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = Top_lbl_Table.Height
                .Top = Top_lbl_Table.Top
                .Left = Top_lbl_Table.Left
                .Width = Top_lbl_Table.Width
                .Font = Top_lbl_Table.Font
                .Text = "Status :"
                .TextAlign = ContentAlignment.BottomRight
            End With
            With Top_Txt_Status
                .Parent = Top_lbl_Status.Parent
                .Name = "Top_Txt_Status"
                .Tag = ""
                .AutoSize = False
                .BackColor = Color.Transparent
                .Height = Top_lbl_Status.Height
                .Top = Top_lbl_Status.Top
                ' Lines the status value up under the table value.
                .Left = Top_Txt_Table.Left
                .Width = .Parent.ClientSize.Width - .Left
                .Font = Top_lbl_Table.Font
                .Text = "New"
                .TextAlign = ContentAlignment.BottomLeft
            End With

            Return Pan_Top
        End Get
    End Property

    ''' <summary>
    ''' A docked fill panel with AutoScroll, so order headers and item panels stacked at the top
    ''' scroll once they outgrow the space.
    ''' </summary>
    Private ReadOnly Property _Pan_Fill()
        Get
            Pan_Fill = New Panel
            With Pan_Fill
                .Parent = Me
                .Name = "Pan_Fill"
                .BorderStyle = BorderStyle.FixedSingle
                .Dock = DockStyle.Fill
                .AutoSize = False
                .AutoScroll = True
            End With
            Return Pan_Fill
        End Get
    End Property

    ''' <summary>
    ''' Builds the footer: a block of row panels docked top, then the three-button row docked at the
    ''' bottom. Each row after the first calls BringToFront, so under WinForms docking it sits below
    ''' the rows added before it. The rows run note, discount, service tax, service charge, total,
    ''' collected, tender and balance. Only the balance row starts visible.
    ''' </summary>
    Private ReadOnly Property _Pan_Bottom()
        Get
            Dim Pan_Lbl As New Panel
            Pan_Bottom = New Panel
            With Pan_Bottom
                .Parent = Me
                .Name = "Pan_Bottom"
                .Height = 10
                .Dock = DockStyle.Bottom
                .BackColor = MyTheme.UserColourTextBackColor
                .ForeColor = MyTheme.UserColourTextForeColor
                .AutoSize = True
            End With

            With Bot_Pan_Balance
                .Parent = Pan_Bottom
                .Name = "Bot_Pan_Balance"
                .Height = 10
                .Dock = DockStyle.Top
                .AutoSize = True
            End With

            ' Note
            Bot_Pan_Balance.Controls.Add(_Pan_Hold("Panlbl_Note"))
            Pan_Lbl = Bot_Pan_Balance.Controls("Panlbl_Note")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Top
                .Height = 20
                .Visible = False
            End With
            With Bot_Lbl_Note
                .Parent = Pan_Lbl
                .Name = "Bot_Lbl_Note"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = 15
                .BackColor = Color.LightYellow
                .ForeColor = MyTheme.UserColourTextForeColor
                ' The note marker is one character in the Webdings font, drawn in the narrow first
                ' label.
                .Font = New Font("webdings", 9, FontStyle.Regular)
                .Text = ChrW(157)
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Bot_Txt_Note
                .Parent = Bot_Lbl_Note.Parent
                .Name = "Bot_Txt_Note"
                .AutoSize = False
                .Left = Bot_Lbl_Note.Left + Bot_Lbl_Note.Width
                .Top = Bot_Lbl_Note.Top
                .Height = Bot_Lbl_Note.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Note.BackColor
                .ForeColor = Bot_Lbl_Note.ForeColor
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            ' Discount
            Bot_Pan_Balance.Controls.Add(_Pan_Hold("Panlbl_Discount"))
            Pan_Lbl = Bot_Pan_Balance.Controls("Panlbl_Discount")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .BringToFront()
                .Visible = False
            End With
            With Bot_Lbl_Discount
                .Parent = Pan_Lbl
                .Name = "Bot_Lbl_Discount"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Discount"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Bot_Txt_Discount
                .Parent = Bot_Lbl_Discount.Parent
                .Name = "Bot_Txt_Discount"
                .AutoSize = False
                .Left = Bot_Lbl_Discount.Left + Bot_Lbl_Discount.Width
                .Top = Bot_Lbl_Discount.Top
                .Height = Bot_Lbl_Discount.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Discount.BackColor
                .ForeColor = Bot_Lbl_Discount.ForeColor
                .Font = Bot_Lbl_Discount.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Service Tax
            Bot_Pan_Balance.Controls.Add(_Pan_Hold("Panlbl_ServiceTax"))
            Pan_Lbl = Bot_Pan_Balance.Controls("Panlbl_ServiceTax")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .BringToFront()
                .Visible = False
            End With
            With Bot_Lbl_SrvTax
                .Parent = Pan_Lbl
                .Name = "Bot_Lbl_SrvTax"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Service Tax"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Bot_Txt_SrvTax
                .Parent = Bot_Lbl_SrvTax.Parent
                .Name = "Bot_Txt_SrvTax"
                .AutoSize = False
                .Left = Bot_Lbl_SrvTax.Left + Bot_Lbl_SrvTax.Width
                .Top = Bot_Lbl_SrvTax.Top
                .Height = Bot_Lbl_SrvTax.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_SrvTax.BackColor
                .ForeColor = Bot_Lbl_SrvTax.ForeColor
                .Font = Bot_Lbl_SrvTax.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Service Charge
            Bot_Pan_Balance.Controls.Add(_Pan_Hold("Panlbl_ServiceCharge"))
            Pan_Lbl = Bot_Pan_Balance.Controls("Panlbl_ServiceCharge")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .BringToFront()
                .Visible = False
            End With
            With Bot_Lbl_SrvChrg
                .Parent = Pan_Lbl
                .Name = "Bot_Lbl_SrvChrg"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .Text = "Service Charge"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Bot_Txt_SrvChrg
                .Parent = Bot_Lbl_SrvChrg.Parent
                .Name = "Bot_Txt_SrvChrg"
                .AutoSize = False
                .Left = Bot_Lbl_SrvChrg.Left + Bot_Lbl_SrvChrg.Width
                .Top = Bot_Lbl_SrvChrg.Top
                .Height = Bot_Lbl_SrvChrg.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_SrvChrg.BackColor
                .ForeColor = Bot_Lbl_SrvChrg.ForeColor
                .Font = Bot_Lbl_SrvChrg.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Total
            Bot_Pan_Balance.Controls.Add(_Pan_Hold("Panlbl_Total"))
            Pan_Lbl = Bot_Pan_Balance.Controls("Panlbl_Total")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 30
                .BringToFront()
                .Visible = False
            End With
            With Bot_Lbl_Total
                .Parent = Pan_Lbl
                .Name = "Bot_Lbl_Total"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Text = "Total"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Bot_Txt_Total
                .Parent = Bot_Lbl_Total.Parent
                .Name = "Bot_Txt_Total"
                .AutoSize = False
                .Left = Bot_Lbl_Total.Left + Bot_Lbl_Total.Width
                .Top = Bot_Lbl_Total.Top
                .Height = Bot_Lbl_Total.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Total.BackColor
                .ForeColor = Bot_Lbl_Total.ForeColor
                .Font = Bot_Lbl_Total.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Collected
            Bot_Pan_Balance.Controls.Add(_Pan_Hold("PanLbl_Collected"))
            Pan_Lbl = Bot_Pan_Balance.Controls("PanLbl_Collected")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Height = 30
                .Dock = DockStyle.Top
                .BringToFront()
                .Visible = False
            End With
            With Bot_Lbl_Collected
                .Parent = Pan_Lbl
                .Name = "Bot_Lbl_Collected"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = Bot_Lbl_Total.Height
                .Width = Bot_Lbl_Total.Width
                .BackColor = Bot_Lbl_Total.BackColor
                .ForeColor = Bot_Lbl_Total.ForeColor
                .Font = Bot_Lbl_Total.Font
                .Text = "Collected"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Bot_Txt_Collected
                .Parent = Bot_Lbl_Collected.Parent
                .Name = "Bot_Txt_Collected"
                .AutoSize = False
                .Left = Bot_Lbl_Collected.Left + Bot_Lbl_Collected.Width
                .Top = Bot_Lbl_Collected.Top
                .Height = Bot_Lbl_Collected.Height
                .Width = Bot_Txt_Total.Width
                .BackColor = Bot_Lbl_Collected.BackColor
                .ForeColor = Bot_Lbl_Collected.ForeColor
                .Font = Bot_Lbl_Collected.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Tender Type
            Bot_Pan_Balance.Controls.Add(_Pan_Hold("PanLbl_TenderType"))
            Pan_Lbl = Bot_Pan_Balance.Controls("PanLbl_TenderType")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Height = 30
                .Dock = DockStyle.Top
                .BringToFront()
                .Visible = False
            End With
            With Bot_Lbl_TenderType
                .Parent = Pan_Lbl
                .Name = "Bot_Lbl_TenderType"
                .AutoSize = True
                ' The label auto-sizes to its text but is never narrower than 30 percent of its
                ' row.
                .MinimumSize = New Size(.Parent.ClientSize.Width * 0.3, 0)
                .Left = 0
                .Top = 0
                .Height = Bot_Lbl_Total.Height
                .Width = Bot_Lbl_Total.Width * 0.5
                .BackColor = Bot_Lbl_Total.BackColor
                .ForeColor = Bot_Lbl_Total.ForeColor
                .Font = New Font("verdana", 9, FontStyle.Italic)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Bot_Lbl_TenderAmt
                .Parent = Bot_Lbl_TenderType.Parent
                .Name = "Bot_Lbl_TenderAmt"
                .AutoSize = True
                .Left = Bot_Lbl_TenderType.Left + Bot_Lbl_TenderType.Width
                .Top = Bot_Lbl_TenderType.Top
                .Height = Bot_Lbl_TenderType.Height
                .Width = Bot_Lbl_TenderType.Width
                .BackColor = Bot_Lbl_TenderType.BackColor
                .ForeColor = Bot_Lbl_TenderType.ForeColor
                .Font = Bot_Lbl_TenderType.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Balance
            Bot_Pan_Balance.Controls.Add(_Pan_Hold("PanLbl_Balance"))
            Pan_Lbl = Bot_Pan_Balance.Controls("PanLbl_Balance")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Height = 30
                .Dock = DockStyle.Top
                .BringToFront()
            End With
            With Bot_Lbl_Balance
                .Parent = Pan_Lbl
                .Name = "Bot_Lbl_Balance"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = Bot_Lbl_Collected.Height
                .Width = Bot_Lbl_Collected.Width
                .BackColor = Color.Transparent
                .ForeColor = Color.Red
                .Font = New Font("Verdana", 14, FontStyle.Bold)
                .Text = "Total"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Bot_Txt_Balance
                .Parent = Bot_Lbl_Balance.Parent
                .Name = "Bot_Txt_Balance"
                .AutoSize = False
                .Left = Bot_Lbl_Balance.Left + Bot_Lbl_Balance.Width
                .Top = Bot_Lbl_Balance.Top
                .Height = Bot_Lbl_Balance.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Bot_Lbl_Balance.BackColor
                .ForeColor = Bot_Lbl_Balance.ForeColor
                .Font = Bot_Lbl_Balance.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            ' Buttons
            With Bot_Pan_Save
                .Parent = Pan_Bottom
                .Name = "Bot_Pan_Save"
                .Height = 60
                .Dock = DockStyle.Bottom
            End With

            ' The button row is 60 pixels high. Each button is a third of (client width - 10),
            ' with 5-pixel gaps between them. For a 310-pixel client width that gives widths of
            ' 100 and lefts of 0, 105 and 210.
            With Bot_Btn_Settle
                .Name = "Bot_Btn_Settle"
                .Top = 0
                .Left = 0
                .Width = (Bot_Pan_Save.ClientSize.Width - 10) / 3
                .Height = Bot_Pan_Save.ClientSize.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(255, 255, 50)
                .BackColour_2 = Color.FromArgb(205, 240, 40)
                .ForeColour = MyTheme.UserColourTextForeColor
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                .Label_Text = "F10 Settle"
                .IsGradient = True
                ' All three buttons share Obj_Button_Selected, which tells them apart by Name.
                AddHandler Bot_Btn_Settle.Button_Selected, AddressOf Obj_Button_Selected
            End With

            With Bot_Btn_Exit
                .Name = "Bot_Btn_Exit"
                .Top = Bot_Btn_Settle.Top
                .Left = Bot_Btn_Settle.Left + Bot_Btn_Settle.Width + 5
                .Width = Bot_Btn_Settle.Width
                .Height = Bot_Btn_Settle.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(155, 235, 50)
                .BackColour_2 = Color.FromArgb(105, 220, 40)
                .ForeColour = MyTheme.UserColourTextForeColor
                .Font = Bot_Btn_Settle.Font
                .Label_Text = "F12 Exit"
                .IsGradient = True
                AddHandler Bot_Btn_Exit.Button_Selected, AddressOf Obj_Button_Selected
            End With

            With Bot_Btn_Update
                .Name = "Bot_Btn_Update"
                .Top = Bot_Btn_Settle.Top
                .Left = Bot_Btn_Exit.Left + Bot_Btn_Exit.Width + 5
                .Width = Bot_Btn_Settle.Width
                .Height = Bot_Btn_Settle.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.Red
                .BackColour_2 = Color.DarkRed
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = Bot_Btn_Settle.Font
                .Label_Text = "F6 Update"
                .IsGradient = True
                AddHandler Bot_Btn_Update.Button_Selected, AddressOf Obj_Button_Selected
            End With

            Bot_Pan_Save.Controls.Add(Bot_Btn_Settle)
            Bot_Pan_Save.Controls.Add(Bot_Btn_Exit)
            Bot_Pan_Save.Controls.Add(Bot_Btn_Update)

            ' The buttons are initialised only after they have been added to their parent panel.
            Bot_Btn_Settle.On_CreateControl()
            Bot_Btn_Exit.On_CreateControl()
            Bot_Btn_Update.On_CreateControl()

            Return Pan_Bottom
        End Get
    End Property

    ''' <summary>
    ''' Builds the status strip of first-order, last-order and last-payment rows. All of them stay
    ''' hidden until Fill_Bill_Data shows the order rows.
    ''' </summary>
    Private ReadOnly Property _Pan_Status()
        Get
            Dim Pan_Lbl As New Panel
            Pan_Status = New Bp_Panel.Bp_Panel
            With Pan_Status
                .Parent = Me
                .Name = "Pan_Status"
                .Height = 10
                .Dock = DockStyle.Bottom
                .BackColour1 = MyTheme.UserColourTicketTopBackColor2
                .BackColour2 = MyTheme.UserColourTicketTopBackColor1
                .ForeColor = MyTheme.UserColourTicketTopForeColor
                .BringToFront()
                .AutoSize = True
            End With

            ' First Order
            Pan_Status.Controls.Add(_Pan_Hold("Panlbl_FirstOrder"))
            Pan_Lbl = Pan_Status.Controls("Panlbl_FirstOrder")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Dock = DockStyle.Top
                .Height = 15
                .Visible = False
            End With
            With Status_lbl_FirstOrder
                .Parent = Pan_Lbl
                .Name = "Status_lbl_FirstOrder"
                .AutoSize = True
                .Left = 0
                .Top = 0
                .Height = .Parent.ClientSize.Height
                .Width = .Parent.ClientSize.Width * 0.4
                .BackColor = Color.Transparent
                .ForeColor = MyTheme.UserColourTextBackColor
                .Font = New Font("Verdana", 7, FontStyle.Regular)
                .Text = "Ticket Opening :"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Status_Txt_FirstOrder
                .Parent = Status_lbl_FirstOrder.Parent
                .Name = "Status_Txt_FirstOrder"
                .AutoSize = False
                .Left = Status_lbl_FirstOrder.Left + Status_lbl_FirstOrder.Width
                .Top = Status_lbl_FirstOrder.Top
                .Height = Status_lbl_FirstOrder.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Status_lbl_FirstOrder.BackColor
                .ForeColor = Status_lbl_FirstOrder.ForeColor
                .Font = Status_lbl_FirstOrder.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            ' Last Order
            Pan_Status.Controls.Add(_Pan_Hold("Panlbl_LastOrder"))
            Pan_Lbl = Pan_Status.Controls("Panlbl_LastOrder")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Height = 15
                .Dock = DockStyle.Top
                .BringToFront()
                .Visible = False
            End With
            With Status_lbl_LastOrder
                .Parent = Pan_Lbl
                .Name = "Status_lbl_LastOrder"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = Status_lbl_FirstOrder.Height
                .Width = Status_lbl_FirstOrder.Width
                .BackColor = Status_lbl_FirstOrder.BackColor
                .ForeColor = Status_lbl_FirstOrder.ForeColor
                .Font = Status_lbl_FirstOrder.Font
                .Text = "Last Order"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Status_Txt_LastOrder
                .Parent = Status_lbl_LastOrder.Parent
                .Name = "Status_Txt_LastOrder"
                .AutoSize = False
                .Left = Status_lbl_LastOrder.Left + Status_lbl_LastOrder.Width
                .Top = Status_lbl_LastOrder.Top
                .Height = Status_lbl_LastOrder.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Status_lbl_LastOrder.BackColor
                .ForeColor = Status_lbl_LastOrder.ForeColor
                .Font = Status_lbl_LastOrder.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            ' Last Payment
            Pan_Status.Controls.Add(_Pan_Hold("Panlbl_LastPayment"))
            Pan_Lbl = Pan_Status.Controls("Panlbl_LastPayment")
            With Pan_Lbl
                .BackColor = Color.Transparent
                .Height = 15
                .Dock = DockStyle.Top
                .BringToFront()
                .Visible = False
            End With
            With Status_lbl_LastPayment
                .Parent = Pan_Lbl
                .Name = "Status_lbl_LastPayment"
                .AutoSize = False
                .Left = 0
                .Top = 0
                .Height = Status_lbl_FirstOrder.Height
                .Width = Status_lbl_FirstOrder.Width
                .BackColor = Status_lbl_FirstOrder.BackColor
                .ForeColor = Status_lbl_FirstOrder.ForeColor
                .Font = Status_lbl_FirstOrder.Font
                .Text = "Last Payment"
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Status_Txt_LastPayment
                .Parent = Status_lbl_LastPayment.Parent
                .Name = "Status_Txt_LastPayment"
                .AutoSize = False
                .Left = Status_lbl_LastPayment.Left + Status_lbl_LastPayment.Width
                .Top = Status_lbl_LastPayment.Top
                .Height = Status_lbl_LastPayment.Height
                .Width = .Parent.ClientSize.Width - .Left
                .BackColor = Status_lbl_LastPayment.BackColor
                .ForeColor = Status_lbl_LastPayment.ForeColor
                .Font = Status_lbl_LastPayment.Font
                .Text = ""
                .TextAlign = ContentAlignment.MiddleRight
            End With

            Return Pan_Status
        End Get
    End Property

    ''' <summary>
    ''' Returns an order header panel that has no parent. Obj_New_Pan_Order builds the same kind of
    ''' header and parents it to Pan_Fill itself.
    ''' </summary>
    Private ReadOnly Property _Pan_Order(ByVal Ord_No As Integer, ByVal Ord_Time As String)
        Get
            Pan_Order = New Bp_Panel.Bp_Panel
            With Pan_Order
                .Name = "Pan_Status_" & Ord_No
                .Height = 15
                .Dock = DockStyle.Top
                .BringToFront()
                .BackColour1 = Color.FromArgb(235, 235, 235)
                .BackColour2 = Color.FromArgb(205, 205, 205)
                .ForeColor = Color.Gray
            End With

            Pan_Fill.ScrollControlIntoView(Pan_Order)

            Order_lbl_Ord_No = New Label
            With Order_lbl_Ord_No
                .Parent = Pan_Order
                .Name = "Order_lbl_Ord_No_" & Ord_No
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
                .ForeColor = Color.Gray
                .Font = New Font("Verdana", 7, FontStyle.Regular)
                .Text = "New"
                If Ord_No > 0 Then .Text = "Order No : " & Ord_No & " - " & Ord_Time
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            Return Pan_Order
        End Get
    End Property

    ''' <summary>
    ''' Hidden grid that holds the line data. Its NewRow and ValueChanged events drive the visible
    ''' item panels.
    ''' </summary>
    Private ReadOnly Property _Bp_Item()
        Get
            Bp_Item = New Bp_dataGridView
            With Bp_Item
                .Parent = Me
                .Name = "Bp_Item"
                .Transaction_type = ClsTransaction.Transaction.nt_sales
                .Visible = False
                AddHandler Bp_Item.NewRow, AddressOf Obj_NewRow
                AddHandler Bp_Item.ValueChanged, AddressOf Obj_ValueChanged
            End With
            Return Bp_Item
        End Get
    End Property

    Private ReadOnly Property _Bp_InvTotal()
        Get
            Bp_InvTotal = New DataGridView
            With Bp_InvTotal
                .Parent = Me
                .Name = "Bp_InvTotal"
                ' Hidden totals grid used as a store of values by fixed row index; column 1 holds
                ' the values. Rows read here: 40 basic amount, 41 item discount, 43/44 bill
                ' discount percent/amount, 54 tax amount, 57/58 service tax percent/amount, 77/78
                ' service charge percent/amount, 90 round-off, 91 net, 98 counter, 109 total
                ' quantity, 110 user, 111 session, 112 bill time. With no new-row line, row 112
                ' is a real row and keeps the bill time.
                .AllowUserToAddRows = False
                .RowCount = 113
                .ColumnCount = 2
                .Visible = False
            End With
            Return Bp_InvTotal
        End Get
    End Property
#End Region

#Region "Public methods"

    ''' <summary>
    ''' Runs before any control exists. It prepares the temporary XML location and looks up the
    ''' voucher code used for stock ledger, batch and series calls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        'Check Temp_Data Xml_Dir
        Call ModItemGrid_Const.Check_Temp_Data_XML_Dir(XmlDir, XmlFileName, Prop_Tran_Type)

        Tmp_Tran_Table_Name = "Sales_Tran_Process"

        Prop_Voucher_Code = ModTransaction.Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
    End Sub

    ''' <summary>
    ''' Must be called once after construction, before any member that uses the panels or grids.
    ''' </summary>
    Public Sub On_CreateControl()
        MyTheme.UserColourTheme = ModCommon.Def_MyColour

        ' The condition 1=-1 matches no row, so only the column layout of Mast_Tran_Process is
        ' loaded, under Tmp_Tran_Table_Name, for the totals helper.
        ModConnect.Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Tmp_Tran_Table_Name, False)
        With Me
            .BackColor = Color.White
            .AutoScroll = False
        End With
        ' Pan_Fill is added before the edge panels. In WinForms, a Fill-docked control takes the
        ' space left after the controls behind it in z-order are docked, so this add order
        ' matters.
        Me.Controls.Add(_Pan_Fill)
        Me.Controls.Add(_Pan_Top)
        Me.Controls.Add(_Pan_Status)
        Me.Controls.Add(_Pan_Bottom)
        Me.Controls.Add(_Bp_Item)
        Me.Controls.Add(_Bp_InvTotal)

        Bp_Item.RowCount = 0
    End Sub
#End Region

#Region "New Panel Order"
    ''' <summary>
    ''' Adds a header for a new order group to the list. An order number of 0 shows "New"; otherwise
    ''' the header shows "Order No : n - time".
    ''' </summary>
    Private Sub Obj_New_Pan_Order(ByVal Ord_No As Integer, ByVal Ord_Time As String)
        ' Add new order panel
        Pan_Order = New Bp_Panel.Bp_Panel
        With Pan_Order
            .Name = "Pan_Status_" & Ord_No
            .Parent = Pan_Fill
            .Height = 15
            .Dock = DockStyle.Top
            ' With top docking, BringToFront places the new header below every panel already in
            ' the list.
            .BringToFront()
            .GradientMode = LinearGradientMode.Horizontal
            .BackColour1 = Color.FromArgb(225, 225, 225)
            .BackColour2 = Color.FromArgb(255, 255, 255)
            .ForeColor = Color.Gray
        End With

        ' scroll to view last added order
        Pan_Fill.ScrollControlIntoView(Pan_Order)

        ' Add Order No Label
        Order_lbl_Ord_No = New Label
        With Order_lbl_Ord_No
            .Parent = Pan_Order
            .Name = "Order_lbl_Ord_No_" & Ord_No
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
            .ForeColor = Color.FromArgb(100, 100, 100)
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .Text = "New"
            If Ord_No > 0 Then
                .Text = "Order No : " & Ord_No & " - " & Ord_Time
            End If
            .TextAlign = ContentAlignment.MiddleLeft
        End With
    End Sub
#End Region

#Region "Events of Item objects"
    ''' <summary>
    ''' Runs for each new grid row. It clears any selection, then docks a 45-pixel item panel below
    ''' the existing ones and scrolls it into view. The panel is named "Pan_Item_" plus the row
    ''' index so that other methods can find it.
    ''' </summary>
    Private Sub Obj_NewRow(ByVal RowIndex As Integer)
        Try
            ' Add item panel
            Remove_Selected_Item()
            Pan_Item = New Cls_ItemPanel
            With Pan_Item
                .Parent = Pan_Fill
                .Name = "Pan_Item_" & RowIndex
                .Height = 45
                .Dock = DockStyle.Top
                .BringToFront()
                .Obj_NewRow(RowIndex)
                AddHandler Pan_Item.Item_Selected, AddressOf Obj_Item_Selected
            End With

            ' Keeps the newest line visible when the list is longer than the panel.
            Pan_Fill.ScrollControlIntoView(Pan_Item)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_NewRow")
        End Try
    End Sub

    ''' <summary>
    ''' Copies a changed cell onto its row's panel. The column name is compared in upper case for
    ''' three special cases that add or remove a marker on the BatchNo label. For example, an item
    ''' discount percent of 100 turns "SUBMITTED" into "SUBMITTED, COMPLIMENT" in green, and 0 turns
    ''' it back. Then any panel control named like the column gets the value.
    ''' </summary>
    Private Sub Obj_ValueChanged(ByVal ColNme As String, ByVal RowIndex As Integer, ByVal Value As String)
        Dim Pan_Item_ As New Cls_ItemPanel
        Try
            Pan_Item_ = Pan_Fill.Controls("Pan_Item_" & RowIndex)
            If ColNme = "Item_Discount_Perc_1".ToUpper Then
                With Pan_Item_.Controls("BatchNo")
                    ' Only the first occurrence is removed, and at most one is added back, so
                    ' repeated changes never stack markers.
                    .Text = Replace(.Text, ", COMPLIMENT", "", 1)
                    .ForeColor = Pan_Item_.Get_Forecolour
                    If Val(Value) <> 0 Then
                        .Text += ", COMPLIMENT"
                        .ForeColor = System.Drawing.Color.FromArgb(0, 175, 0)
                    End If
                End With
            ElseIf ColNme = "Return_Qty".ToUpper Then
                With Pan_Item_.Controls("BatchNo")
                    ' Same pattern for voids: a non-zero Return_Qty adds ", VOID" in red.
                    .Text = Replace(.Text, ", VOID", "", 1)
                    .ForeColor = Pan_Item_.Get_Forecolour
                    If Val(Value) <> 0 Then
                        .Text += ", VOID"
                        .ForeColor = System.Drawing.Color.FromArgb(175, 0, 0)
                    End If
                End With
            ElseIf ColNme = "Cust_Offer_Name".ToUpper Then
                With Pan_Item_.Controls("BatchNo")
                    ' The Tag keeps the last note added so that exactly that text can be removed
                    ' before a new note is appended; with no note yet there is nothing to remove.
                    If .Tag & "" <> "" Then .Text = Replace(.Text, ", " & .Tag, "", 1)
                    .ForeColor = Pan_Item_.Get_Forecolour
                    If Trim(Value) <> "" Then
                        .Text += ", " & Value
                        .Tag = Value
                        .ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
                    End If
                End With
            End If

            ' Columns without a matching panel control are skipped. IndexOfKey ignores case when
            ' it compares names.
            If Pan_Item_.Controls.IndexOfKey(ColNme) < 0 Then Exit Sub
            With Pan_Item_.Controls(ColNme)
                .Text = Value & ""
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_ValueChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the panel's selection as 1 or 0 in its row's Mark_Deliv_Qty, then reports the new
    ''' state. A locked ticket ignores selection.
    ''' </summary>
    Private Sub Obj_Item_Selected(ByVal Name As String, ByVal RowIdex As Integer, ByVal Is_Selected As Boolean)
        Try
            If CBool(Is_Ticket_Locked()) Then Exit Sub

            With Bp_Item
                Dim Is_Select As Integer = 0
                If Is_Selected Then
                    Is_Select = 1
                End If
                .Item("Mark_Deliv_Qty", RowIdex).Value = Is_Select
            End With

            Check_Selected(False)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Item_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Update saves the ticket. A failed save returns a reason and leaves the ticket open. A
    ''' successful one raises Ticket_Exit(False, False) unless the button's Tag is set. Settle only
    ''' raises Settlment_Selected, and Exit only raises Ticket_Exit(False, True).
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal sender As Object, ByVal Dv As DataView)
        If sender.name = Bot_Btn_Settle.Name Then
            RaiseEvent Settlment_Selected()
        End If
        If sender.name = Bot_Btn_Update.Name Then
            If UpdateData() <> "" Then
                Exit Sub
            End If
            If sender.tag = "" Then
                RaiseEvent Ticket_Exit(False, False)
            End If
        ElseIf sender.name = Bot_Btn_Exit.Name Then
            RaiseEvent Ticket_Exit(False, True)
        End If
    End Sub

    ''' <summary>
    ''' True when the status Tag holds any text, which Show_Ticket_Lock_Status sets for a printed
    ''' ticket.
    ''' </summary>
    Private Function Is_Ticket_Locked()
        If Trim(Top_Txt_Status.Tag & "") <> "" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' True when no item panel exists yet. Otherwise it follows the newest panel's Enabled, so
    ''' disabling that panel blocks new lines and the discount, tax and charge setters.
    ''' </summary>
    Private Function Is_Pan_Item_Enabled()
        If Pan_Item Is Nothing Then Return True
        Return Pan_Item.Enabled
    End Function
#End Region

#Region "Fill bill data"
    ''' <summary>
    ''' Loads a saved ticket or bill into the screen. The query joins the lines, in line-number
    ''' order, with their head, notes and item master fields. Each line is re-added through New_Row,
    ''' and its saved values are then written over the defaults. The totals are worked out once at
    ''' the end through Ticket_Calc_Header. Any error is reported through ShowErrorMsg, including a
    ''' bill with no lines, where Dv(0) throws.
    ''' </summary>
    Private Sub Fill_Bill_Data()

        Dim Sql, Bill_Hea, Bill_Det, Bill_HeaNot, Bill_DetNot As String
        Dim Dv As New DataView
        Dim Ord_No As Integer = 0
        Dim Ord_Time As String = ""
        Dim Pan_Item_ As New Cls_ItemPanel

        Bill_Hea = "Tran_Ticket_Head"
        Bill_Det = "Tran_Ticket_Dtl"
        Bill_HeaNot = "Tran_Ticket_Head_Note"
        Bill_DetNot = "Tran_Ticket_Dtl_Note"
        Try
            ' 0 means no saved ticket, so nothing is loaded.
            If Prop_Bill_No = 0 Then Exit Sub
            If Prop_Is_EditBill Then
                Bill_Hea = "Tran_Sales_Head"
                Bill_Det = "Tran_Sales_Dtl"
                Bill_HeaNot = "Tran_Sales_Head_Note"
                Bill_DetNot = "Tran_Sales_Dtl_Note"
            End If

            Sql = "select i.*, d.*, dn.*, h.*"
            Sql += ", isnull(hn.Bill_Note, '') as Head_Bill_Note"
            Sql += ", Item_Tax_IE, Bill_Vat_Perc as Sal_Tax_Perc"
            Sql += " from " & Bill_Det & " d with (nolock)"
            Sql += " inner join " & Bill_Hea & " h with (nolock) on h.Bill_No = D.Bill_No"
            Sql += " left outer join " & Bill_DetNot & " dn with (nolock) on dn.Bill_No = d.Bill_No and dn.Bill_Sno = d.Bill_Sno"
            Sql += " left outer join " & Bill_HeaNot & " hn with (nolock) on hn.Bill_No = D.Bill_No"
            Sql += " inner join (Select Item_Code, Item_Id, Item_Name, Item_Tax_IE, Item_Selling, Item_WS_1, Item_WS_2, Item_WS_3, Item_Decimal from Mast_Item with (nolock)) i on Item_Code = Bill_Item_Code"
            Sql += " where h.Bill_No = " & Prop_Bill_No
            Sql += " Order by d.Bill_Sno"

            ' The previous load's table is dropped before filling, so rows from two loads never
            ' mix.
            Con.Remove_DataTable("Fill_Sales_Data", False)
            Con.Fill_DataSet(Sql, "Fill_Sales_Data", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Fill_Sales_Data"), "", "", DataViewRowState.CurrentRows)

            ' A stored steward replaces the current steward view, and the header is redrawn.
            If Val(Dv(0)("Bill_Steward_Code")) <> 0 Then
                Prop_Steward_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Steward"), "Stew_Code = " & Val(Dv(0)("Bill_Steward_Code")), "", DataViewRowState.CurrentRows)
                Show_Table_Data()
            End If

            With Bp_Item
                For index = 0 To Dv.Count - 1

                    ' Ord_No only ever grows, so lines with order numbers 3, 3 and 5 pass 3, 3 and
                    ' 5. Each change of number starts a new order header in New_Row. When the
                    ' number is above 0, New_Row marks the line SUBMITTED and skips its own
                    ' calculation.
                    If Ord_No < Val(Dv(index)("Bill_Ord_No") & "") Then Ord_No = CInt(Val(Dv(index)("Bill_Ord_No") & ""))
                    ' hh is the 12-hour clock, so 13:10 is shown as 01:10.
                    Ord_Time = Format(Dv(index)("Bill_Ord_Time"), "hh:mm")

                    ' The item view is filtered from the same loaded table, so its first row
                    ' carries the joined item master fields that New_Row reads.
                    New_Row(New DataView(Dv.Table, "Item_Code = " & Val(Dv(index)("Bill_Item_Code") & ""), "", DataViewRowState.CurrentRows), Val(Dv(index)("Bill_Qty") & ""), Ord_No, Ord_Time)
                    ' Pkd_Date keeps the original order time. Insert_Ticket_Dtl reuses it and
                    ' treats a line that has it plus a void quantity as a void of a sent line.
                    .Item("Pkd_Date", index).Value = Dv(index)("Bill_Ord_Time")
                    .Item("Return_Qty", index).Value = Val(Dv(index)("Bill_Void_Qty") & "")
                    ' The Tag remembers the void quantity as loaded.
                    .Item("Return_Qty", index).Tag = .Item("Return_Qty", index).Value

                    ' The stored rate, discounts, tax and cash discount replace the values New_Row
                    ' derived from the item master and price level.
                    .Item("Rate", index).Value = Val(Dv(index)("Bill_Selling") & "")
                    .Item("Item_Discount_Perc_1", index).Value = Format(Val(Dv(index)("Bill_Item_Disc_Perc") & ""), "#0.0000")
                    .Item("Item_Discount_Amt_1", index).Value = Format(Val(Dv(index)("Bill_Item_Disc_Amt") & ""), "#0.00")
                    .Item("Tax_Perc", index).Value = Format(Val(Dv(index)("Bill_Vat_Perc") & ""), "#0.00")
                    .Item("Tax_Amt", index).Value = Format(Val(Dv(index)("Bill_Vat_Amt") & ""), "#0.00")
                    .Item("Cash_Discount_Amt_1", index).Value = Format(Val(Dv(index)("Bill_Cash_Disc1_Amt") & ""), "#0.00")
                    .Item("Cust_Offer_Name", index).Value = Trim(Dv(index)("Bill_Note") & "")
                    Pan_Item_ = Pan_Fill.Controls("Pan_Item_" & index)
                    Pan_Item_.IsSumbitted = True
                Next
            End With

            ' The "#" prefix is stripped again when a re-save reads the reference number back.
            Top_lbl_OrdNo.Text = "#" & Val(Dv(0)("Bill_Ref_No") & "")
            Top_lbl_OrdNo.Tag = Prop_Bill_No
            Prop_Ticket_No = Val(Top_lbl_OrdNo.Tag)
            Top_Txt_Status.Text = "Submitted"

            ' set lock status
            If Val(Item_Dv(0)("Bill_Is_Printed") & "") = 1 Then Show_Ticket_Lock_Status(True)

            ' Kept so that a re-save writes the original bill time.
            Prop_Bill_time = CDate(Dv(0)("Bill_Time"))

            Ticket_Note = Dv(0)("Head_Bill_Note") & ""

            ' These go through the setters, so they are skipped while the newest item panel is
            ' disabled.
            Ticket_Dis_Amt = Val(Dv(0)("Bill_Cash_Disc1_Amt") & "")
            Ticket_Dis_Perc = Val(Dv(0)("Bill_Cash_Disc1_Perc") & "")

            Ticket_SrvTax_Perc = Val(Dv(0)("Bill_SrvTax_Perc") & "")
            Ticket_SrvChrg_Perc = Val(Dv(0)("Bill_SrvChrg_Perc") & "")
            Ticket_Calc_Header()

            Pan_Status.Controls("Panlbl_FirstOrder").Visible = True
            With Status_Txt_FirstOrder
                ' Minutes since the first order, measured against the server time. A first order
                ' at 12:10 viewed at 12:45 shows "12:10 (35 min)". Nothing is appended when the
                ' difference rounds to 0 or less.
                Dim Ord_diff As TimeSpan = DateTime.Parse(GetSqlDateTime.ToString).Subtract(DateTime.Parse(Dv(0)("Bill_Ord_Time") & ""))

                .Tag = Format(Dv(0)("Bill_Ord_Time"), "hh:mm")
                .Text = .Tag
                If CInt(Ord_diff.TotalMinutes) > 0 Then .Text &= " (" & CInt(Ord_diff.TotalMinutes) & " min)"
            End With
            ' The last-order row appears only when the first and last lines belong to different
            ' orders.
            If Val(Dv(0)("Bill_Ord_No")) <> Val(Dv(Dv.Count - 1)("Bill_Ord_No")) Then
                Pan_Status.Controls("Panlbl_LastOrder").Visible = True
                With Status_Txt_LastOrder
                    Dim Ord_diff As TimeSpan = DateTime.Parse(GetSqlDateTime.ToString).Subtract(DateTime.Parse(Dv(Dv.Count - 1)("Bill_Ord_Time") & ""))

                    .Tag = Format(Dv(Dv.Count - 1)("Bill_Ord_Time"), "hh:mm")
                    .Text = .Tag
                    If CInt(Ord_diff.TotalMinutes) > 0 Then .Text &= " (" & CInt(Ord_diff.TotalMinutes) & " min)"
                End With
            End If

            ' Reports the loaded ticket's state to the host, with no line selected.
            Check_Selected(False)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Fill_Bill_Data")
        End Try
    End Sub
#End Region

#Region "Item Methods"
    ''' <summary>
    ''' Adds one line for the item in the first row of Dv, with quantity Def_Qty. Lines with order
    ''' number 0 are new and are priced and totalled at once. Lines with a number come from
    ''' Fill_Bill_Data, which writes the saved values and totals afterwards. A locked ticket or a
    ''' disabled newest panel refuses new lines.
    ''' </summary>
    Public Sub New_Row(ByVal Dv As DataView, ByVal Def_Qty As Double, ByVal Bill_Ord_No As Integer, ByVal Bill_Ord_Time As String)

        Dim Item_SellingPrice As Double = 0
        Dim Item_Decimal As Integer
        Dim Qty_Str As String
        Try
            If CBool(Is_Ticket_Locked()) Then Exit Sub
            If Not Is_Pan_Item_Enabled() Then Exit Sub
            Item_Dv = Dv
            With Bp_Item
                ' A new order header is added for the first line, or when this line's order number
                ' differs from the RefNo of the last line.
                If .RowCount = 0 Then
                    Obj_New_Pan_Order(Bill_Ord_No, Bill_Ord_Time)
                ElseIf Val(.Item("RefNo", .RowCount - 1).Value) <> Bill_Ord_No Then
                    Obj_New_Pan_Order(Bill_Ord_No, Bill_Ord_Time)
                End If

                Top_Txt_Status.Text = "New Orders"
                .RowCount = .RowCount + 1
                .CurrentCell = .Item("UD_Id", .RowCount - 1)

                ' Chooses the price. Dine-in (type 1) uses Item_WS_1 for table price level 1 and
                ' Item_WS_2 for level 2; types 2 and 3 use Item_WS_2. A zero alternative price
                ' keeps Item_Selling. With Item_Selling 100 and Item_WS_2 90 the line costs 90;
                ' with Item_WS_2 at 0 it costs 100.
                Item_SellingPrice = Val(Item_Dv(0)("Item_Selling") & "")

                If Ticket_Order_Type = 1 Then
                    ' Fill Item Value By Selling Price ( Dine-In Bill )
                    If Val(Prop_Table_Dv(0)("Table_PriceLevel") & "") = 1 Then
                        If Val(Item_Dv(0)("Item_WS_1") & "") <> 0 Then Item_SellingPrice = Val(Item_Dv(0)("Item_WS_1") & "")
                    ElseIf Val(Prop_Table_Dv(0)("Table_PriceLevel") & "") = 2 Then
                        If Val(Item_Dv(0)("Item_WS_2") & "") <> 0 Then Item_SellingPrice = Val(Item_Dv(0)("Item_WS_2") & "")
                    End If

                ElseIf Ticket_Order_Type = 2 Then
                    ' Fill Item Value By Selling Price ( Drive In Bill ) - Rate 2
                    If Val(Item_Dv(0)("Item_WS_2") & "") <> 0 Then Item_SellingPrice = Val(Item_Dv(0)("Item_WS_2") & "")

                ElseIf Ticket_Order_Type = 3 Then
                    ' Fill Item Value By Selling Price ( Retail Bill ) - Rate 2
                    If Val(Item_Dv(0)("Item_WS_2") & "") <> 0 Then Item_SellingPrice = Val(Item_Dv(0)("Item_WS_2") & "")

                End If

                '-------decimal settings------
                Item_Decimal = 0
                Item_Decimal = CInt(Val(Item_Dv(0)("item_decimal").ToString & ""))

                ' For items without decimals, the quantity is cut at the decimal point, so 2.5
                ' becomes 2. With Item_Decimal 2, a quantity of 2.5 is written as "2.50".
                Dim Def_Qty_Split() As String = Split(Def_Qty, ".")
                If Item_Decimal = 0 Then Def_Qty = Val(Def_Qty_Split(0))

                Qty_Str = Format(Def_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0"c, Item_Decimal)))
                '--------end---------------
                .Item("Sno", .RowCount - 1).Value = .RowCount
                .Item("Code", .RowCount - 1).Value = Item_Dv(0)("Item_Code") & ""
                .Item("UD_Id", .RowCount - 1).Value = Item_Dv(0)("Item_Code") & ""
                .Item("Name", .RowCount - 1).Value = Item_Dv(0)("Item_Name") & ""
                .Item("Qty", .RowCount - 1).Value = Qty_Str
                .Item("Rate", .RowCount - 1).Value = Format(Item_SellingPrice, "#0.00")
                .Item("Selling", .RowCount - 1).Value = Format(Item_SellingPrice, "#0.00")
                .Item("Amount", .RowCount - 1).Value = Format(Item_SellingPrice, "#0.00")
                .Item("Tax_Perc", .RowCount - 1).Value = Format(Val(Item_Dv(0)("Sal_Tax_Perc") & ""), "#0.00")
                .Item("Formula_Id", .RowCount - 1).Value = Formul_Id_Incl
                ' Every line allows negative stock, and Update_Batch_Sum passes this setting to
                ' the batch update.
                .Item("Allow_Neg_Stock", .RowCount - 1).Value = 1
                If Val(Item_Dv(0)("Item_Tax_IE").ToString) = 0 Then
                    .Item("Formula_Id", .RowCount - 1).Value = Formul_Id_Excl
                End If

                ' Update RefNo - Note : Updating the ref no based on order id for the temporary display section
                ' When the tickets insert into the database then update the actual ref no
                .Item("BatchNo", .RowCount - 1).Value = "NEW"
                .Item("RefNo", .RowCount - 1).Value = Bill_Ord_No
                If Val(Bill_Ord_No) > 0 Then
                    .Item("BatchNo", .RowCount - 1).Value = "SUBMITTED"
                End If

                ' Fill item values
                If Bill_Ord_No = 0 Then
                    ' Only new lines are totalled and reported here. Loaded lines wait for the
                    ' single calculation at the end of the load.
                    CalcTotal(Bp_Item, .Get_Column_Index("Qty"), .RowCount - 1, "", Bp_InvTotal, False, False, 2, False, "")
                    Check_Selected(True)
                End If

            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - New_Row")
        End Try
    End Sub

    ''' <summary>
    ''' Changes the quantity of the first selected line only. With IsAdd, Qty is added to the
    ''' current quantity, so 2 plus 3 gives 5. Otherwise the line is deselected and set to Qty. A
    ''' result of 0 or less becomes 1, and the line is recalculated.
    ''' </summary>
    Public Sub Update_Qty(ByVal Qty As Double, ByVal IsAdd As Boolean)
        Dim Pan_Item_ As New Cls_ItemPanel
        Try
            With Bp_Item
                For index = 0 To .RowCount - 1
                    If Val(.Item("Mark_Deliv_Qty", index).Value) = 1 Then
                        If IsAdd Then ' Add new qty with existing value and save
                            Qty = Val(.Item("Qty", index).Value) + Qty
                        Else ' deselect the seleted item
                            Pan_Item_ = Pan_Fill.Controls("Pan_Item_" & index)
                            Pan_Item_.IsSelected = False
                        End If

                        If Qty <= 0 Then Qty = 1
                        .Item("Qty", index).Value = Qty
                        CalcTotal(Bp_Item, .Get_Column_Index("Qty"), index, "", Bp_InvTotal, False, False, 2, False, "")
                        Exit Sub
                    End If
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Update_Qty")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the note to every selected line, and Obj_ValueChanged shows it on each panel. The
    ''' selection is then cleared.
    ''' </summary>
    Public Sub Update_Item_Note(ByVal Note As String)
        With Bp_Item
            For index = 0 To .RowCount - 1
                If Val(.Item("Mark_Deliv_Qty", index).Value) = 1 Then
                    .Item("Cust_Offer_Name", index).Value = Note
                End If
            Next
            Remove_Selected_Item()
        End With
    End Sub

    Private Function Get_ItemNote() As String
        With Bp_Item
            For index = 0 To .RowCount - 1
                If Val(.Item("Mark_Deliv_Qty", index).Value) = 1 Then
                    Return .Item("Cust_Offer_Name", index).Value
                End If
            Next
        End With
        Return String.Empty
    End Function

    ''' <summary>
    ''' Complimenting sets the item discount of every selected line to 100 percent and clears its
    ''' discount amount; undoing sets both to 0. Each line is recalculated and the selection is
    ''' cleared.
    ''' </summary>
    Public Sub Update_ItemCompliment(ByVal IsComplimented As Boolean)
        Dim Value As Integer = 0
        With Bp_Item
            If IsComplimented Then Value = 100
            For index = 0 To .RowCount - 1
                If (Val(.Item("Mark_Deliv_Qty", index).Value) = 1) Then
                    .Item("Item_Discount_Amt_1", index).Value = 0
                    .Item("Item_Discount_Perc_1", index).Value = Value
                    CalcTotal(Bp_Item, .Get_Column_Index("UD_Id"), index, "", Bp_InvTotal, False, False, 2, False, "")
                End If
            Next
            Remove_Selected_Item()
        End With
    End Sub

    ''' <summary>
    ''' Sets the bill discount to 100 percent or back to 0, clears any fixed discount amount and
    ''' recalculates. A disabled newest panel blocks only complimenting; undoing always runs.
    ''' </summary>
    Public Sub Update_BillCompliment(ByVal IsComplimented As Boolean)
        If IsComplimented And Not Is_Pan_Item_Enabled() Then Exit Sub
        Dim Value As Integer = 0
        With Bp_InvTotal
            If IsComplimented Then Value = 100
            .Item(1, 43).Value = Value
            Prop_Cash_Disc_Perc = Value
            Prop_Cash_Disc_Amt = 0
            Ticket_Calc_Header()
            Check_Selected(False)
        End With
    End Sub

    ''' <summary>
    ''' Acts on every selected line. Void 0 deletes by hiding the panel and moving the quantity into
    ''' Return_Qty. Void 2 restores the line: Return_Qty 3 and Qty 0 become Qty 3 and Return_Qty 0.
    ''' Any other value voids the line: Qty 3 becomes Return_Qty 3 and Qty 0. Each changed line is
    ''' recalculated.
    ''' </summary>
    Public Sub Update_Delete(ByVal Void As Integer)
        Dim Pan_Item_ As New Cls_ItemPanel
        Dim IsvoidEditedProces As Integer = 0
        IsvoidEditedProces = 0
        Dim index As Integer
        With Bp_Item

            IsvoidEditedProces = 0
            For index = 0 To .RowCount - 1

                If Val(.Item("Mark_Deliv_Qty", index).Value) = 1 Then
                    Pan_Item_ = Pan_Fill.Controls("Pan_Item_" & index)
                    Pan_Item_.IsSelected = False
                    If Void = 0 Then Pan_Item_.Visible = False

                    If Void = 2 Then
                        .Item("Qty", index).Value = .Item("Return_Qty", index).Value
                        .Item("Return_Qty", index).Value = 0
                        .Item("Return_Qty", index).Tag = ""
                    Else
                        .Item("Return_Qty", index).Value = .Item("Qty", index).Value
                        .Item("Return_Qty", index).Tag = .Item("Return_Qty", index).Value
                        .Item("Qty", index).Value = 0
                    End If

                    CalcTotal(Bp_Item, .Get_Column_Index("Qty"), index, "", Bp_InvTotal, False, False, 2, False, "")

                End If
                ' Counts lines that still have a quantity or were already sent. When none remain,
                ' the ticket state is reported again.
                If Val(.Item("Qty", index).Value) <> 0 Or Val(.Item("RefNo", index).Value) <> 0 Then
                    IsvoidEditedProces = IsvoidEditedProces + 1
                End If

            Next
            If IsvoidEditedProces = 0 Then Check_Selected(False)
        End With
    End Sub
#End Region

#Region "CalcTotal"
    ''' <summary>
    ''' Recalculates through ModItemGrid_Const.Calc_Total, corrects a fixed bill discount, and
    ''' applies rounding again to row 91. It then copies the results into the footer, keeps the
    ''' amount fields and raises Ticket_Total.
    ''' </summary>
    Private Sub CalcTotal(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal InvTotal_Grid As DataGridView, Optional ByVal RefreshTotal As Boolean = False, Optional ByVal HeaderCalculation As Boolean = False, Optional ByVal Formula_Cat_Code As Integer = 0, Optional ByVal InvTot_EditMode As Boolean = False, Optional ByVal InvTot_EditingText As String = "")
        Try
            ModItemGrid_Const.Calc_Total(Sender, ColIndex, RowIndex, "", InvTotal_Grid, Prop_Tran_Type, XmlDir, XmlFileName, Tmp_Tran_Table_Name, RefreshTotal, HeaderCalculation, Formula_Cat_Code, ModTransaction.Recall_TmpData(ActionType, Prop_From_Tran_Type))
            Call_RoundOff_Cash_Discount_Amt(InvTot_EditMode, InvTot_EditingText)

            With InvTotal_Grid
                ' The previous round-off in row 90 is taken out of the net first, so repeated
                ' calls never round an already rounded value. If the net is 102.37 and roundedoff
                ' returns 102.00, row 90 becomes -0.37 and row 91 becomes 102.00.
                .Item(1, 91).Value = Val(.Item(1, 91).Value) - Val(.Item(1, 90).Value)
                .Item(1, 90).Value = 0
                Dim Roundedvalue As Double
                ' The rounding step and option come from configuration values.
                Roundedvalue = roundedoff(Val(Config_Var_RoundOff_Paise_Value), .Item(1, 91).Value, Val(Config_Var_RoundOff_Option_Value))
                If Roundedvalue <> Val(.Item(1, 91).Value) Then
                    .Item(1, 90).Value = Math.Round(Val(Roundedvalue) - Val(.Item(1, 91).Value), 2)
                    .Item(1, 91).Value = Format(Roundedvalue, "#0.00")
                End If
            End With

            Bot_Lbl_Discount.Text = "Discount"
            ' The percent appears in the label only when a percent is set; a fixed amount shows
            ' just "Discount".
            If Val(Prop_Cash_Disc_Perc) <> 0 Then
                Bot_Lbl_Discount.Text = "Discount ("
                Bot_Lbl_Discount.Text &= Format(Val(InvTotal_Grid.Item(1, 43).Value & ""), "#0.00") & "%"
                Bot_Lbl_Discount.Text &= ")"
            End If
            Bot_Txt_Discount.Text = Format(Val(InvTotal_Grid.Item(1, 44).Value & ""), "#0.00")

            Bot_Lbl_SrvTax.Text = "Srv Tax"
            If Val(Prop_SrvTax_Perc) <> 0 Then
                Bot_Lbl_SrvTax.Text = "Srv Tax ("
                Bot_Lbl_SrvTax.Text &= Format(Val(InvTotal_Grid.Item(1, 57).Value & ""), "#0.00") & "%"
                Bot_Lbl_SrvTax.Text &= ")"
            End If
            Bot_Txt_SrvTax.Text = Format(Val(InvTotal_Grid.Item(1, 58).Value & ""), "#0.00")

            Bot_Lbl_SrvChrg.Text = "Srv Charge"
            ' Order types 2 and 3 label the charge "Packing Charge"; the percent is appended to
            ' either label.
            If Prop_Order_Type = 2 Or Prop_Order_Type = 3 Then Bot_Lbl_SrvChrg.Text = "Packing Charge"

            If Val(Prop_SrvChrg_Perc) <> 0 Then
                Bot_Lbl_SrvChrg.Text &= " ("
                Bot_Lbl_SrvChrg.Text &= Format(Val(InvTotal_Grid.Item(1, 77).Value & ""), "#0.00") & "%"
                Bot_Lbl_SrvChrg.Text &= ")"
            End If

            Bot_Txt_SrvChrg.Text = Format(Val(InvTotal_Grid.Item(1, 78).Value & ""), "#0.00")

            Bot_Txt_Total.Text = Format(Val(InvTotal_Grid.Item(1, 91).Value & ""), "#0.00")
            Bot_Txt_Balance.Text = Bot_Txt_Total.Text

            ' The footer strings convert to Double here, so these fields hold the displayed
            ' two-decimal values.
            Prop_Cash_Disc_Amt = Bot_Txt_Discount.Text
            Prop_SrvTax_Amt = Bot_Txt_SrvTax.Text
            Prop_SrvChrg_Amt = Bot_Txt_SrvChrg.Text
            RaiseEvent Ticket_Total(Bot_Txt_Balance.Text, Prop_Cash_Disc_Amt, Prop_Cash_Disc_Perc)
            ' An edited bill's collected payments are shown again against the new total.
            Tender_Collected = Tender_Collected

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - CalcTotal")
        End Try
    End Sub

    Private Sub Call_RoundOff_Cash_Discount_Amt(ByVal InvTot_EditMode As Boolean, ByVal InvTot_EditingText As String)
        Dim Value As Double
        Try
            Value = Val(Bp_InvTotal.Item(1, 44).Value)
            If Bp_InvTotal.Rows(44).Tag & "" = "Edit" Then
                Value = Prop_Cash_Disc_Amt
                ' Clearing the tag makes later recalculations compare row 44 with itself, so the
                ' correction is made once per Ticket_Dis_Amt.
                Bp_InvTotal.Rows(44).Tag = ""
            End If
            If Prop_Cash_Disc_Perc = 0 And Val(Prop_Cash_Disc_Amt) <> 0 Then

                Dim Bal As Double = Val(Value) - Val(Bp_InvTotal.Item(1, 44).Value)
                If Bal <> 0 Then
                    With Bp_Item
                        .Item("Cash_Discount_Amt_1", 0).Value = Math.Round(Val(.Item("Cash_Discount_Amt_1", 0).Value) + Bal, 2)
                    End With

                    Bp_InvTotal.Item(1, 44).Value = Format(Val(Bp_InvTotal.Item(1, 44).Value) + Bal, "#0.00")
                    Bp_InvTotal.Item(1, 91).Value = Format(Val(Bp_InvTotal.Item(1, 91).Value) - Bal, "#0.00")
                End If

            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Call_RoundOff_Cash_Discount_Amt")
        End Try
    End Sub
#End Region

#Region "Display Methods"
    ''' <summary>
    ''' Clears IsSelected on the panel of every selected line.
    ''' </summary>
    Private Sub Remove_Selected_Item()
        Dim Pan_Item_ As New Cls_ItemPanel
        Try
            With Bp_Item
                For index = 0 To .RowCount - 1
                    If Val(.Item("Mark_Deliv_Qty", index).Value) = 1 Then
                        Pan_Item_ = Pan_Fill.Controls("Pan_Item_" & index)
                        Pan_Item_.IsSelected = False
                    End If
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Remove_Selected_Item")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the tender row from Prop_TenderType and Prop_Split_Count. Each vbLf line is split
    ''' at ":" into a label and an amount, shown in two stacked labels. A total of 300.00, a split
    ''' of 3 and "Cash:300.00" give "Split (3) :" and "Cash :" beside 100.00 and 300.00. A line
    ''' without ":" throws on its amount part, and the error is shown with the row left hidden.
    ''' </summary>
    Private Sub Show_TenderDetails()
        Dim Spl_ch1() As String
        Dim Spl_ch2() As String
        Dim Lbl_Str As String = ""
        Dim Amt_Str As String = ""
        Dim Paym_Result As String
        Try
            Bot_Pan_Balance.Controls("PanLbl_TenderType").Visible = False
            Bot_Lbl_TenderType.Text = ""
            Bot_Lbl_TenderAmt.Text = ""
            Paym_Result = Prop_TenderType
            If Val(Prop_Split_Count) > 0 Then
                Paym_Result = "Split (" & Prop_Split_Count & ")"
                Paym_Result += ":"
                Paym_Result += Format(Val(Bot_Txt_Total.Text) / Val(Prop_Split_Count), "#0.00")
                If Prop_TenderType <> "" Then Paym_Result += vbLf
                Paym_Result += Prop_TenderType
            End If
            ' With nothing to show, the row stays hidden.
            If Paym_Result = "" Then Exit Sub

            Spl_ch1 = Split(Paym_Result, vbLf)
            For index = 0 To Spl_ch1.Length - 1
                Spl_ch2 = Split(Spl_ch1(index), ":")
                If Lbl_Str <> "" Then
                    Lbl_Str &= vbLf
                End If

                If Amt_Str <> "" Then
                    Amt_Str &= vbLf
                End If

                Lbl_Str &= Trim(Spl_ch2(0)) & " :"
                Amt_Str &= Trim(Spl_ch2(1))
            Next

            Bot_Lbl_TenderType.Text = Lbl_Str
            Bot_Lbl_TenderAmt.Text = Amt_Str
            Bot_Pan_Balance.Controls("PanLbl_TenderType").Visible = True
            Bot_Pan_Balance.Controls("PanLbl_TenderType").AutoSize = True

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Show_TenderDetails")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the table id for dine-in tickets and the customer name otherwise, with the steward
    ''' name in brackets when a steward is set. An empty table view is reported as an error.
    ''' </summary>
    Private Sub Show_Table_Data()
        Try
            If Prop_Order_Type = 1 Then
                Top_Txt_Table.Text = Prop_Table_Dv(0)("Table_Id")
            Else
                Top_Txt_Table.Text = Prop_Table_Dv(0)("Bill_Cust_Name")
            End If

            If Prop_Steward_Dv.Count > 0 Then
                Top_Txt_Table.Text &= " (" & Prop_Steward_Dv(0)("Stew_Name") & ")"
            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Show_Table_Data")
        End Try
    End Sub

    ''' <summary>
    ''' Locking sets the status to "Locked" with Tag "1"; unlocking sets "Submitted" and clears the
    ''' Tag. The host is told in both cases.
    ''' </summary>
    Private Sub Show_Ticket_Lock_Status(ByVal Lock_Status As Boolean)
        Try
            If Lock_Status Then
                Top_Txt_Status.Text = "Locked"
                Top_Txt_Status.Tag = "1"
            Else
                Top_Txt_Status.Text = "Submitted"
                Top_Txt_Status.Tag = ""
            End If
            Check_Selected(False)

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Show_Ticket_Lock_Status")
        End Try
    End Sub
#End Region

#Region "Check_Selected"
    ''' <summary>
    ''' Works out the flags for Ticket_Status. With From_New, all selection flags are 0 or False.
    ''' Otherwise the flags come from the selected lines. IsGiftItem is 1 when none is complimented
    ''' and 2 when all are. IsVoidItem follows the same rule for voids among sent lines. IsNew_Item
    ''' is 1 when only unsent lines are selected and 2 when only sent ones are. Mixed selections
    ''' give 0 for the gift and void flags.
    ''' </summary>
    Private Sub Check_Selected(ByVal From_New As Boolean)

        Dim IsGiftItem As Integer
        Dim IsItem As Boolean
        Dim IsVoidItem As Integer
        Dim IsGiftBill As Boolean = False
        Dim IsMulti_Line As Integer
        Dim IsMulti As Boolean
        Dim IsNew_Item As Integer
        Dim IsUnlock As Boolean = False
        Dim Selected_Count As Integer
        Dim IsGift As Boolean = False
        Dim IsHaving As Boolean = False
        Dim IsGiftEnabled As Boolean = False
        Dim IsSubmitted As Boolean = False
        Dim IsVoid As Boolean = False
        Dim IsVoidEnabled As Boolean = False
        Dim i As Integer
        Try
            If Not From_New Then
                With Bp_Item
                    Selected_Count = 0
                    IsNew_Item = 0
                    IsMulti_Line = 0
                    For i = 0 To .RowCount - 1
                        If Val(.Item("Mark_Deliv_Qty", i).Value) = 1 Then
                            IsItem = True
                            Selected_Count = Selected_Count + 1
                            If Val(.Item("Item_Discount_Perc_1", i).Value) <> 0 Then IsGift = True
                            If Val(.Item("Item_Discount_Perc_1", i).Value) = 0 Then IsGiftEnabled = True
                            If Val(.Item("RefNo", i).Value) = 0 Then IsHaving = True
                            If Val(.Item("RefNo", i).Value) <> 0 Then
                                IsHaving = False
                                IsSubmitted = True
                                If Val(.Item("Return_Qty", i).Value) <> 0 Then IsVoid = True
                                If Val(.Item("Return_Qty", i).Value) = 0 Then IsVoidEnabled = True
                            End If
                        End If

                        ' Counts lines with a non-zero quantity across the whole ticket, selected
                        ' or not.
                        If Val(.Item("Qty", i).Value) <> 0 Then IsMulti_Line = IsMulti_Line + 1
                    Next
                End With
                IsMulti = False
                ' A loaded ticket with no line selected counts as sent, which gives IsNew_Item 2.
                If Prop_Bill_No <> 0 And Val(Selected_Count) = 0 Then IsSubmitted = True
                If Val(Selected_Count) > 1 Then IsMulti = True
                If IsGift And Not IsGiftEnabled Then IsGiftItem = 2
                If Not IsGift And IsGiftEnabled Then IsGiftItem = 1
                If IsVoid And Not IsVoidEnabled Then IsVoidItem = 2
                If Not IsVoid And IsVoidEnabled Then IsVoidItem = 1
                If IsHaving And Not IsSubmitted Then IsNew_Item = 1
                If Not IsHaving And IsSubmitted Then IsNew_Item = 2
            Else
                ' -1 makes the first event argument True for a fresh ticket.
                IsMulti_Line = -1
                IsNew_Item = 0
                IsItem = False
                IsMulti = False
                IsGiftItem = 0
                IsVoidItem = 0
            End If

            With Bp_InvTotal
                ' A bill discount of exactly 100 percent reports the bill as complimented.
                If Val(.Item(1, 43).Value) = 100 Then
                    IsGiftBill = True
                End If
            End With

            ' A locked ticket reports IsUnlock as True and a line count of 0.
            If Top_Txt_Status.Tag <> "" Then
                IsUnlock = True
                IsMulti_Line = 0
            End If
            RaiseEvent Ticket_Status(IsMulti_Line <> 0, IsUnlock, IsNew_Item, IsItem, IsMulti, IsGiftItem, IsVoidItem, IsGiftBill)

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Check_Selected")
        End Try
    End Sub
#End Region

#Region "Merge Tickets"
    ''' <summary>
    ''' Merges several tickets into one new ticket in a single transaction. It draws new ticket and
    ''' reference numbers and inserts a head that sums the amounts and takes the minimum of the
    ''' other fields. All lines and notes are copied under the new number, then the old tickets are
    ''' deleted and the numbers stored. It returns the new ticket number, or 0 after a rollback.
    ''' </summary>
    Public Function Merge_Tickets(ByVal Bill_Nos As String) As Long

        Dim Ticket_No, Ticket_Ref_No As Long

        Try
            ' Keep only numeric bill numbers in the list
            Dim Bill_No_List As New List(Of String)
            ' Only parts that parse as whole numbers are kept, so "12, x,15" becomes "12,15". An
            ' empty result leaves "in ()" in the SQL, which SQL Server rejects, so the merge rolls
            ' back and returns 0.
            For Each Bill_No_Part As String In Split(Bill_Nos & "", ",")
                Dim Bill_No_Value As Long
                If Long.TryParse(Trim(Bill_No_Part), Bill_No_Value) Then Bill_No_List.Add(Bill_No_Value.ToString())
            Next
            Bill_Nos = String.Join(",", Bill_No_List)

            Con.Open()
            Con.BeginTransaction()
            ' The numbers are drawn here and stored with Set_RefNum in the same transaction, so a
            ' rollback undoes both.
            Ticket_No = Get_RefNum("Ticket Number", True)
            Ticket_Ref_No = Get_RefNum("TicketRef Number", True)

            Sql = ""
            Sql += "Insert into Tran_Ticket_Head"
            Sql += " Select " & Ticket_No
            Sql += ", " & Ticket_Ref_No
            Sql += ", min(Bill_Date)"
            Sql += ", min(Bill_Order_Type)"
            Sql += ", min(Bill_Table_No)"
            Sql += ", min(Bill_Steward_Code)"
            Sql += ", min(Bill_Cust_Code)"
            Sql += ", sum(Bill_Net_Amt)"
            Sql += ", sum(Bill_Basic_Amt)"
            Sql += ", sum(Bill_Item_Disc_Amt)"
            Sql += ", sum(Bill_Vat_Amt)"
            Sql += ", min(Bill_Cash_Disc1_Perc)"
            Sql += ", sum(Bill_Cash_Disc1_Amt)"
            Sql += ", min(Bill_SrvTax_Perc)"
            Sql += ", sum(Bill_SrvTax_Amt)"
            Sql += ", min(Bill_SrvChrg_Perc)"
            Sql += ", sum(Bill_SrvChrg_Amt)"
            Sql += ", sum(Bill_Round_Off_Amt)"
            Sql += ", sum(Bill_Total_Qty)"
            Sql += ", min(Bill_is_Compliment)"
            Sql += ", min(Bill_is_Printed)"
            Sql += ", min(Bill_Time)"
            Sql += ", min(Bill_Status)"
            Sql += ", min(Bill_Comp)"
            Sql += ", min(Bill_Loca)"
            Sql += ", min(User_Id)"
            Sql += ", min(Ctr_Code)"
            Sql += ", getdate()"
            Sql += " from Tran_Ticket_Head with (nolock)"
            Sql += " where Bill_no in (" & Bill_Nos & ")"
            Con.Execute(Sql)
            Sql = ""
            Sql += "Insert into Tran_Ticket_Dtl"
            Sql += " Select " & Ticket_No
            Sql += ", Bill_Ord_No"
            Sql += ", ROW_NUMBER() OVER(ORDER BY Bill_No, Bill_SNo)"
            Sql += ", Bill_Item_Code"
            Sql += ", Bill_Qty"
            Sql += ", Bill_Void_Qty"
            Sql += ", Bill_Selling"
            Sql += ", Bill_Taxable_Selling"
            Sql += ", Bill_Taxable_PurcAmt"
            Sql += ", Bill_Mast_Selling"
            Sql += ", Bill_MRP"
            Sql += ", Bill_Formula_Id"
            Sql += ", Bill_Basic_Amt"
            Sql += ", Bill_Item_Disc_Perc"
            Sql += ", Bill_Item_Disc_Amt"
            Sql += ", Bill_Vat_Perc"
            Sql += ", Bill_Vat_Amt"
            Sql += ", Bill_Cash_Disc1_Amt"
            Sql += ", Bill_SrvTax_Amt"
            Sql += ", Bill_SrvChrg_Amt"
            Sql += ", Bill_Net_Amt"
            Sql += ", Bill_Ord_Time"
            Sql += ", Bill_is_Compliment"
            Sql += ", Bill_is_Void"
            Sql += ", Bill_Comp"
            Sql += ", Bill_Loca"
            Sql += ", getdate()"
            Sql += ", Bill_Sgst_Amt"
            Sql += ", Bill_Cgst_Amt"
            Sql += " from Tran_Ticket_Dtl with (nolock)"
            Sql += " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            ' Collect the ref nos of the merged tickets
            Dim ReferenceNos As String = String.Empty
            Sql = ""
            ' FOR XML PATH joins the old reference numbers with leading commas, and STUFF drops
            ' the first comma, giving for example "7,9".
            Sql += "SELECT Stuff("
            Sql += "  (SELECT N',' + convert(varchar(max),bill_ref_no) "
            Sql += "  FROM Tran_Ticket_Head with (nolock)"
            Sql += "  where Bill_No in (" & Bill_Nos & ")"
            Sql += "  FOR XML PATH(''),TYPE)"
            Sql += "  .value('text()[1]','nvarchar(max)'),1,1,N'')"
            ReferenceNos = Con.GetValue(Sql)

            ' Insert head note
            Sql = ""
            Sql += "Insert into Tran_Ticket_Head_Note"
            Sql += " Select " & Ticket_No
            ' The vbLf sits outside the quotes, so the note becomes 'Merge-7,9 ' followed by the
            ' smallest old note. HAVING skips the insert when no old ticket had a note.
            Sql += ", 'Merge-" & ReferenceNos & " '" + vbLf + "+min(Bill_Note)"
            Sql += " from Tran_Ticket_Head_Note with (nolock)"
            Sql += " where Bill_no in (" & Bill_Nos & ")"
            Sql += " having isnull(min(Bill_Note), '') <> ''"
            Con.Execute(Sql)

            ' Insert Dtl Note
            Sql = ""
            Sql += "Insert into Tran_Ticket_Dtl_Note"
            Sql += " Select " & Ticket_No
            Sql += ", Bill_Ord_No"
            Sql += ", New_Sno"
            Sql += ", Bill_Note"
            Sql += " from Tran_Ticket_Dtl_Note n with (nolock)"
            Sql += " inner join ("
            Sql += " Select Bill_No, Bill_SNo"
            ' Uses the same ROW_NUMBER ordering as the line copy, so each note lands on its line's
            ' new number.
            Sql += ", ROW_NUMBER() OVER(ORDER BY Bill_No, Bill_SNo) as New_Sno"
            Sql += " from Tran_Ticket_Dtl with (nolock)"
            Sql += " where Bill_no in (" & Bill_Nos & ")"
            Sql += " ) d on d.Bill_no = n.Bill_no and d.Bill_sno = n.Bill_sno"
            Sql += " where n.Bill_no in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            ' Remove the Selected Bills
            Sql = "Delete from Tran_Ticket_Head"
            Sql += " where Bill_No in (" & Bill_Nos & ")"
            ' The old rows are deleted only after every copy has succeeded.
            Con.Execute(Sql)

            Sql = "Delete from Tran_Ticket_Dtl"
            Sql += " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            Sql = "Delete from Tran_Ticket_Head_Note"
            Sql += " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            Sql = "Delete from Tran_Ticket_Dtl_Note"
            Sql += " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            Set_RefNum("Ticket Number", Ticket_No)
            Set_RefNum("TicketRef Number", Ticket_Ref_No)
            Con.CommitTransaction()
            Merge_Tickets = Ticket_No

        Catch ex As Exception
            ' The catch rolls back and closes the connection; Finally closes it again.
            Con.RollBack()
            Con.Close()

            ' Timeout and lock errors get a plainer message; other errors are shown as they are.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper()) Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper()) Then
                ShowErrorMsg(Me.Name, "Merge_Tickets", New Exception("System resource is busy - Please try again later." & vbCrLf & "Transaction locked by another user. Press enter to continue ..."))
            Else
                ShowErrorMsg(Me.Name, "Merge_Tickets", ex)
            End If

            Merge_Tickets = 0

        Finally
            Con.Close()
        End Try

    End Function
#End Region

#Region "Update Data"
    ''' <summary>
    ''' Decides whether a save may run and returns "" on success or a short reason. An empty ticket
    ''' returns "" without saving. A zero-value bill gets an automatic cash result; the user is
    ''' asked first when only the net is zero. The save is refused when no session is open, when a
    ''' started tender falls short, or, with no KOT, when there is no tender result.
    ''' </summary>
    Private Function UpdateData() As String
        Try
            UpdateData = String.Empty
            If Bp_Item.RowCount = 0 Then
                Return UpdateData
            End If
            ' A basic amount of 0 is taken as a zero bill at once. A net of 0 with a basic amount,
            ' such as after a full bill discount, needs the user's confirmation.
            If Trim(Ticket_Paym_Result) = "" And (Val(Bp_InvTotal.Item(1, 40).Value) = 0 Or Val(Bp_InvTotal.Item(1, 91).Value) = 0) Then
                If Val(Bp_InvTotal.Item(1, 40).Value) = 0 Then
                    Prop_Ticket_Paym_Result = ZEOR_Amount_Payment_Cash_Result()
                Else
                    If Bp_Confirm("<SIZE=12>Do you want save <B>ZERO</B> Value Bill</SIZE>", "ZERO Bill", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                        Prop_Ticket_Paym_Result = ZEOR_Amount_Payment_Cash_Result()
                    End If
                End If
            End If
            ' Exit if no session is created
            If Check_Session_Exist.Count = 0 Then
                Bp_Confirm("<COLOR=RED><SIZE=16><B>Ticket/Billing cannot be possible for the closed session</B></SIZE></COLOR>" & vbLf & vbLf & vbLf & "Please re-start the session to proceed ...", "Session", MessageBoxIcon.Warning)
                Return "Session"
            End If
            ' Exit if the tender is not complete
            If Val(Tender_Collected) <> 0 And Val(Tender_Balance) > 0 Then
                Bp_Confirm("<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf & "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," & vbLf & "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ...", "Tender", MessageBoxIcon.Information)
                Return "Tender"
            End If
            ' Exit if no tender collected
            If Val(Prop_With_KOT) = 0 And Trim(Ticket_Paym_Result) = "" Then
                Bp_Confirm("<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf & "Tender collection amount should not be <B>EMPTY</B>" & vbLf & "Please <B>collect the tender</B> to continue ...", "Empty Tender", MessageBoxIcon.Information)
                Return "Empty Tender"
            End If
            Return UpdateData_Sales()
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - UpdateData")
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Checks the ticket before a save and shows a message for the first problem found. The line
    ''' checks stop at the first row with no Sno or Code, and voided lines are skipped.
    ''' </summary>
    Private Function Validate_Sales() As Boolean

        Dim Dv As New DataView
        Dim billtime As DateTime
        Try
            ' A first line with no name fails without a message.
            If Trim(Bp_Item.Item("Name", 0).Value) = String.Empty Then Return False

            If ActionType.ToUpper() = String.Empty Then
                ' The bill date may not be earlier than the last date recorded for this voucher
                ' code.
                billtime = Con.GetValue("Select Tran_Ref_Date from tran_ref_number where Tran_Ref_Id = " & Val(Prop_Voucher_Code))
                If billtime > DtpBillDt.Value Then
                    ShowMsg(Me.Name, "Date Mismatch", "Please check your BILL Date" & vbCrLf & "Your last BILL date is " & Format(billtime, "dd/MM/yyyy") & ", BILL date cannot be less than last transaction date", MsgBoxStyle.Critical)
                    Return False
                End If
            End If

            If Val(Top_lbl_OrdNo.Tag) <> 0 And Prop_Is_EditBill = False Then
                ' A missing ticket head means the ticket was already settled into a bill, so it
                ' cannot be saved as a ticket again. A settled bill opened for editing has none.
                If Val(Con.GetValue("Select Count(*) from Tran_Ticket_Head where Bill_No = " & Val(Top_lbl_OrdNo.Tag)) & "") = 0 Then
                    ShowMsg(Me.Name, "Bill Settled", "Bill settled for this ticket" & vbCrLf & "Please click exit and continue ...", MsgBoxStyle.Critical)
                    Return False
                End If
            End If

            ' NO Bill Validate
            With Bp_InvTotal
                ' A net in row 91 below 0 is refused.
                If Val(.Item(1, 91).Value) < 0 Then
                    ShowMsg(Me.Name, "Negative Bill Amount", "Bill cannot be saved with negative amount", MsgBoxStyle.Critical)
                    Return False
                End If
            End With

            ' Every Item Validate
            With Bp_Item
                For index = 0 To .RowCount - 1
                    ' If empty row then exit
                    If Val(.Item("Sno", index).Value) <> 0 And Val(.Item("Code", index).Value) <> 0 Then
                        ' Voided lines need no quantity, rate or price.
                        If Val(.Item("Return_Qty", index).Value) <> 0 Then
                        Else

                            If Val(.Item("Code", index).Value) <> 0 And Val(.Item("Qty", index).Value) = 0 And Val(.Item("FreeQty", index).Value) = 0 And Val(.Item("Return_Qty", index).Value) = 0 Then
                                ShowMsg(Me.Name, "Empty Quantity", "Item quantity cannot be empty", MsgBoxStyle.Critical)
                                .CurrentCell = .Item("Qty", index)
                                Return False
                            End If
                            If Val(.Item("Code", index).Value) = 0 And Val(.Item("Qty", index).Value) <> 0 Then
                                ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                                .CurrentCell = .Item("Code", index)
                                Return False
                            End If

                            If Val(.Item("Code", index).Value) = 0 And Trim(.Item("Name", index).Value) <> String.Empty Then
                                ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                                .CurrentCell = .Item("Code", index)
                                Return False
                            End If
                            If Val(.Item("Code", index).Value) > 0 And Trim(.Item("Name", index).Value) = String.Empty Then
                                ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
                                .CurrentCell = .Item("Code", index)
                                Return False
                            End If
                            If Val(.Item("Rate", index).Value) = 0 Then
                                ShowMsg(Me.Name, "Empty Rate", "Rate cannot be empty", MsgBoxStyle.Critical)
                                .CurrentCell = .Item("Rate", index)
                                Return False
                            End If

                            If Val(.Item("Selling", index).Value) = 0 Then
                                ShowMsg(Me.Name, "Empty Selling", "Selling price cannot be empty", MsgBoxStyle.Critical)
                                .CurrentCell = .Item("Rate", index)
                                Return False
                            End If
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Sales", ex)
            Return False
        End Try

        Validate_Sales = True

    End Function

    ''' <summary>
    ''' Removes a ticket's or bill's rows before it is written again. For a bill being edited, it
    ''' also passes each stock ledger quantity to batch head and detail updates, then removes the
    ''' bill's stock ledger and payment rows. It runs inside the caller's transaction and returns ""
    ''' or the first error message.
    ''' </summary>
    Public Function UpdateEditData_Sales(ByVal BillNo As Long) As String
        Dim Dv As New DataView
        Dim Bill_Hea, Bill_Det, Bill_HeaNot, Bill_DetNot As String

        UpdateEditData_Sales = String.Empty

        Bill_Hea = "Tran_Ticket_Head"
        Bill_Det = "Tran_Ticket_Dtl"
        Bill_HeaNot = "Tran_Ticket_Head_Note"
        Bill_DetNot = "Tran_Ticket_Dtl_Note"

        Try
            If Prop_Is_EditBill Then
                Bill_Hea = "Tran_Sales_Head"
                Bill_Det = "Tran_Sales_Dtl"
                Bill_HeaNot = "Tran_Sales_Head_Note"
                Bill_DetNot = "Tran_Sales_Dtl_Note"
            End If

            Con.Execute("Delete from " & Bill_Hea & " where bill_no = " & BillNo)
            Con.Execute("Delete from " & Bill_Det & " where bill_no = " & BillNo)
            Con.Execute("Delete from " & Bill_HeaNot & " where bill_no = " & BillNo)
            Con.Execute("Delete from " & Bill_DetNot & " where bill_no = " & BillNo)

            If Prop_Is_EditBill Then

                Sql = "Select StkLed_BatchDtl_Code, BatchDtl_Item_Code, StkLed_Qty as Stock "
                Sql += " from Tran_Stock_Ledger"
                Sql += " inner join (Select BatchDtl_Code, BatchDtl_Item_Code from Mast_Item_Batch_Dtl) BatchDtl on BatchDtl_Code = StkLed_BatchDtl_Code"
                Sql += " where StkLed_Tran_No = " & Val(BillNo)
                Sql += " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)

                Con.Remove_DataTable("UpdateEdit_Stock", False)
                Con.Fill_DataSet(Sql, "UpdateEdit_Stock", False)
                Dv = New DataView(Con.Con_DataSet.Tables("UpdateEdit_Stock"), "", "", DataViewRowState.CurrentRows)

                For index = 0 To Dv.Count - 1
                    ' Each error is thrown so that the catch below turns it into the return value.
                    UpdateEditData_Sales = UpdateEdit_Batch_Sum(Batch_Tran, Val(Dv(index)("BatchDtl_Item_Code") & ""), Val(Dv(index)("Stock") & ""), -1)
                    If UpdateEditData_Sales <> String.Empty Then
                        Throw New Exception(UpdateEditData_Sales)
                    End If
                Next

                ' Update Batch Detail
                For index = 0 To Dv.Count - 1
                    UpdateEditData_Sales = UpdateEdit_Batch_Dtl(Batch_Tran, Val(Dv(index)("StkLed_BatchDtl_Code") & ""), Val(Dv(index)("Stock") & ""), -1)
                    If UpdateEditData_Sales <> String.Empty Then
                        Throw New Exception(UpdateEditData_Sales)
                    End If
                Next
                ' Stock Ledger Remove
                Sql = "Delete from Tran_Stock_Ledger where StkLed_Tran_No = " & Val(BillNo) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)
                Con.Execute(Sql)

                ' Payment Remove
                Sql = "Delete from tran_paym_dtl where Bill_Paym_Tran_Type = " & Val(Prop_Tran_Type) & " and Bill_Paym_Tran_No = " & Val(BillNo)
                Con.Execute(Sql)

            End If

        Catch ex As Exception
            UpdateEditData_Sales = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Saves the ticket. It ends grid edits, validates, stamps the counter, user and time, creates
    ''' the session, checks stock and sets batches. Then, in one transaction, it removes the old
    ''' rows, draws numbers, inserts the payment, head and lines with stock updates, and stores the
    ''' numbers. It returns "" on success or a reason. On failure everything is rolled back, and the
    ''' form loses the numbers it was given.
    ''' </summary>
    Private Function UpdateData_Sales() As String
        Dim TransStatus As String = String.Empty
        Dim Sales_RefNo, DueRecp_RefNo, Sales_No, Sales_Receipt_No, CrNo, Session_No, Ticket_No, Ticket_Order_RefNo, Ticket_RefNo As Long
        Dim i As Integer
        Dim str_res As String
        Dim Result As Object
        Dim FinalResult As String

        Try
            FinalResult = ""
            ' Pending cell edits are committed so that validation and the inserts read the final
            ' values.
            GridCheckandEndEdit(Bp_Item)
            GridCheckandEndEdit(Bp_InvTotal)

            If Not Validate_Sales() Then
                FinalResult = "Validate_Sales"
                Return FinalResult
            End If

            Bp_InvTotal.Item(1, 98).Value = Till_Name
            Bp_InvTotal.Item(1, 110).Value = Login_Id
            Bp_InvTotal.Item(1, 112).Value = GetSqlDateTime()

            ' A re-saved ticket keeps its first bill time.
            If Prop_Bill_No > 0 Then Bp_InvTotal.Item(1, 112).Value = Prop_Bill_time

            ' Create the session if it does not exist
            If Val(Session_No) = 0 Then
                ' Session_No is a fresh local at 0, so this runs on every save. Create_Session
                ' returns text that is split at "=". "Error=..." stops the save with the message;
                ' otherwise the part after "=" is the session number.
                str_res = Create_Session(DtpBillDt.Value, Bp_InvTotal.Item(1, 98).Value, Bp_InvTotal.Item(1, 110).Value)
                Session_No = Val(str_res.Split("=").GetValue(1))
                Result = Split(str_res, "=")
                If Result(0).ToString.ToUpper = "Error".ToUpper Then
                    FinalResult = Result(1).ToString
                    Return FinalResult
                End If

                Session_No = Val(Result(1) & "")
            End If

            ' The session number goes into row 111, which the payment insert reads.
            If ActionType.ToUpper() = "" Then Bp_InvTotal.Item(1, 111).Value = Session_No

            If Check_Session_Exist.Count = 0 Then
                Bp_Confirm("<COLOR=RED><SIZE=16><B>Ticket/Billing cannot be possible for the closed session</B></SIZE></COLOR>" & vbLf & vbLf & vbLf & "Please re-start the session to proceed ...", "Session", MessageBoxIcon.Warning)
                FinalResult = "Ticket/Billing cannot be possible for the closed session, Please re-open the session to proceed ..."
                Return FinalResult
            End If

            ' CHECK STOCK EXISTANCE
            str_res = Check_Stock_Exist(Prop_From_Tran_Type, Bp_Item, ActionType, Prop_Voucher_Code, Val(Prop_Bill_No), TransStatus, 0)
            ' Stock is checked before the transaction begins; a mismatch shows the message and
            ' stops the save.
            If str_res <> "" Then
                Bp_Confirm(str_res, "Stock Mismatch", MessageBoxIcon.Warning)
                FinalResult = False
                Return FinalResult
            End If

            ' SET BATCH
            Set_Stock_Update_Batch_Detail(ActionType, Prop_Voucher_Code, Val(Prop_Bill_No), TransStatus)

            Con.Open()
            Con.BeginTransaction()
            ' An existing ticket's rows are deleted first and rewritten in full below.
            If Prop_Bill_No <> 0 Then
                str_res = UpdateEditData_Sales(Prop_Bill_No)
                If str_res <> String.Empty Then
                    Throw New Exception(str_res)
                End If
            End If

            If ActionType = "" Or ActionType.ToUpper() = "Edit".ToUpper() Then
                If ActionType = "" Then
                    ' New ticket and reference numbers are drawn on every save in this branch.
                    ' They are used and stored only for a new ticket; an existing ticket keeps the
                    ' numbers shown on the form.
                    Ticket_No = Get_RefNum("Ticket Number", True)
                    Ticket_RefNo = Get_RefNum("TicketRef Number", True)

                    ' A tender result turns the save into a sale: sale and receipt numbers and the
                    ' next bill series number are drawn. A series number of 0 means no settings
                    ' exist, and the save aborts.
                    If Prop_Ticket_Paym_Result <> "" Then
                        Sales_No = Get_RefNum("Sales Transaction", True)
                        Sales_Receipt_No = Get_RefNum("Tender Receipt", True)
                        CrNo = GetSeqNo(Con, "Tran_Sales_Head", "", "Bill_Comp", "", "Ctr_Code", "Bill_Ref_No", "Bill_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, Prop_InvoiceTypeCode, Till_Name, DtpBillDt.Value, "", "")
                        If CrNo = 0 Then
                            Throw New Exception("No Master settings for this Transaction")
                        End If
                    End If

                    If PaymTypeCredit > 0 Then Sales_RefNo = Get_RefNum("Receipt_Seq Transaction", True)
                    If PaymTypeDue > 0 Then DueRecp_RefNo = Get_RefNum("DUERecpt_Seq Transaction", True)
                End If

                ' A new ticket shows its reference number and keeps the ticket number in the Tag.
                ' An existing ticket reads both back from the form, with "#" stripped.
                If Prop_Bill_No = 0 Then
                    Top_lbl_OrdNo.Text = Val(Ticket_RefNo)
                    Top_lbl_OrdNo.Tag = Val(Ticket_No)
                    Prop_Ticket_No = Val(Top_lbl_OrdNo.Tag)
                Else
                    Ticket_RefNo = Val(Top_lbl_OrdNo.Text.Replace("#", ""))
                    Ticket_No = CLng(Top_lbl_OrdNo.Tag)
                End If

                ' The tender result is handed to ModTender, whose details are read before the
                ' payment is inserted under the ticket number.
                If Prop_Ticket_Paym_Result <> "" Then
                    ModTender.Paym_Result = Prop_Ticket_Paym_Result
                    Get_Tender_Details(False, 1, 0, 0, 0)

                    str_res = Insert_Payment(Sales_Receipt_No, Prop_Tran_Type, Ticket_No, Val(Bp_InvTotal.Item(1, 111).Value), Bp_InvTotal.Item(1, 98).Value, Bp_InvTotal.Item(1, 110).Value)
                    If str_res <> String.Empty Then Throw New Exception(str_res)
                End If

                ' Insert Head
                str_res = Insert_Ticket_Head(Sales_Tran, Sales_No, CrNo, Ticket_No, Ticket_RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, Prop_BookTypeCode)
                If str_res <> String.Empty Then Throw New Exception(str_res)

                ' BODY LOOP
                Dim Pos As Integer = 0
                ' Pos renumbers the saved lines with no gaps. Lines A (sent), B (new and voided,
                ' so skipped) and C (new) get Sno 1, none and 2.
                For i = 0 To Bp_Item.RowCount - 1
                    If Val(Bp_Item.Item("Sno", i).Value) <> 0 And Val(Bp_Item.Item("Code", i).Value) <> 0 Then

                        ' New items that are already voided are not inserted
                        If Val(Bp_Item.Item("RefNo", i).Value) = 0 And Val(Bp_Item.Item("Return_Qty", i).Value) <> 0 Then Continue For
                        Pos = Pos + 1
                        Bp_Item.Item("Sno", i).Value = Pos
                        ' Stock moves only for a sale, and only for lines that are not voided. The
                        ' batch head update also fills BatchSumId, which the detail insert then
                        ' uses.
                        If Val(Sales_No) <> 0 Then

                            If Val(Bp_Item.Item("Return_Qty", i).Value) = 0 Then

                                str_res = Update_Batch_Sum(Batch_Tran, i, Sales_No, -1)
                                If str_res <> String.Empty Then
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", i)
                                    Throw New Exception(str_res)
                                End If

                                str_res = Insert_Batch_Dtl(Batch_Tran, i, Ticket_No, CrNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, -1)
                                If str_res <> String.Empty Then
                                    Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", i)
                                    Throw New Exception(str_res)
                                End If

                            End If
                        End If

                        ' All unsent lines in this save share one new order number, drawn on the
                        ' first of them.
                        If Val(Bp_Item.Item("RefNo", i).Value) = 0 And Ticket_Order_RefNo = 0 Then
                            Ticket_Order_RefNo = Get_RefNum("TicketOrder Number", True)
                        End If

                        If Val(Bp_Item.Item("RefNo", i).Value) = 0 Then
                            Bp_Item.Item("RefNo", i).Value = Ticket_Order_RefNo
                        End If

                        str_res = Insert_Ticket_Dtl(Sales_Tran, i, Sales_No, Ticket_No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        If str_res <> String.Empty Then
                            Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", i)
                            Throw New Exception(str_res)
                        End If

                    Else
                        Exit For
                    End If
                Next

                'Update order number
                If Ticket_Order_RefNo <> 0 Then Set_RefNum("TicketOrder Number", Ticket_Order_RefNo)
                Prop_Ticket_Order_No = Ticket_Order_RefNo

                ' The numbers are stored only after every insert has succeeded, still inside the
                ' transaction.
                If ActionType = "" And Prop_Bill_No = 0 Then
                    Set_RefNum("Ticket Number", Ticket_No)
                    Set_RefNum("TicketRef Number", Ticket_RefNo)
                End If

                If Prop_Ticket_Paym_Result <> "" Then
                    Set_RefNum("Sales Transaction", Sales_No)
                    Set_RefNum("Tender Receipt", Sales_Receipt_No)

                    ' Stores the bill series number. A result of 0 means no settings exist, and
                    ' the save aborts.
                    CrNo = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, Prop_InvoiceTypeCode, CrNo, DtpBillDt.Value, Till_Name, "")
                    If CrNo = 0 Then
                        Throw New Exception("No Master settings for this Transaction")
                    End If
                End If

                If PaymTypeCredit > 0 Then Set_RefNum("Receipt_Seq Transaction", Sales_RefNo)
                If PaymTypeDue > 0 Then Set_RefNum("DUERecpt_Seq Transaction", DueRecp_RefNo)

            End If

            Con.CommitTransaction()

        Catch ex As Exception

            ' Timeout and lock errors get a plainer message; other errors are shown as they are.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper()) Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper()) Then
                ShowErrorMsg(Me.Name, "UpdateData_Sales", New Exception("System resource is busy - Please try again later." & vbCrLf & "Transaction locked by another user. Press enter to continue ..."))
            Else
                ShowErrorMsg(Me.Name, "UpdateData_Sales", ex)
            End If

            Con.RollBack()
            Con.Close()
            ' The numbers drawn were rolled back too, so they are taken off the form again: a new
            ' ticket shows no number, and the lines given this save's order number are unsaved
            ' again. A retry then draws fresh numbers.
            If Prop_Bill_No = 0 Then Top_lbl_OrdNo.Text = "" : Top_lbl_OrdNo.Tag = "" : Prop_Ticket_No = 0
            For i = 0 To Bp_Item.RowCount - 1
                If Ticket_Order_RefNo <> 0 And Val(Bp_Item.Item("RefNo", i).Value) = Ticket_Order_RefNo Then Bp_Item.Item("RefNo", i).Value = 0
            Next
            FinalResult = ex.Message

        Finally
            Con.Close()
        End Try
        Return FinalResult
    End Function

    ''' <summary>
    ''' Fills a batch head update for an item with a quantity and a direction, runs it, and returns
    ''' its error text or "".
    ''' </summary>
    Public Function UpdateEdit_Batch_Sum(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Item_Code As Long, ByVal Cur_Stock As Double, ByVal PlusMinus As Integer) As String
        With Batch_Tran
            .Batch_Head_Item_Code = Item_Code
            .Batch_Head_Cur_Stock = Cur_Stock
            .Batch_Head_Selling_Type = 0
            .Batch_Head_StockPlusMinus = PlusMinus
            UpdateEdit_Batch_Sum = .Update_Batch_Header(Con, False)
        End With
    End Function

    ''' <summary>
    ''' Fills a batch detail update for one batch detail row with a quantity and a direction, runs
    ''' it, and returns its error text or "".
    ''' </summary>
    Public Function UpdateEdit_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal BatchDtl_Code As Long, ByVal Cur_Stock As Double, ByVal PlusMinus As Integer) As String
        With Batch_Tran
            .Batch_Dtl_Code = Val(BatchDtl_Code)
            .Batch_Dtl_Recd_Qty = Cur_Stock
            .Batch_Dtl_StockPlusMinus = PlusMinus
            UpdateEdit_Batch_Dtl = .Update_Batch_Detail(Con, True)
        End With
    End Function

    ''' <summary>
    ''' Fills the batch head for a grid line and runs it. The line supplies its code, batch id, item
    ''' type, quantity including free quantity, and negative-stock setting. The resulting batch head
    ''' code is written back to BatchSumId.
    ''' </summary>
    Private Function Update_Batch_Sum(ByVal Batch_Tran As Cls_Tran_Batch, ByVal RowCount As Integer, ByVal Code As Long, ByVal PlusMinus As Integer) As String
        Dim Sales_Void_Qty As Double
        With Batch_Tran

            Sales_Void_Qty = GetQty_wtih_Free(Bp_Item, RowCount)

            .Batch_Head_Item_Code = Val(Bp_Item.Item("Code", RowCount).Value)
            .Batch_Head_Code = Val(Bp_Item.Item("BatchSumId", RowCount).Value)
            .Batch_Head_ItemType = Val(Bp_Item.Item("Item_Type", RowCount).Value)
            .Batch_Head_Cur_Stock = Sales_Void_Qty
            .Batch_Head_StockPlusMinus = PlusMinus
            .Batch_Head_Allow_Neg_Stock = Val(Bp_Item.Item("Allow_Neg_Stock", RowCount).Value)
            Update_Batch_Sum = .Update_Batch_Header(Con, False)
            Bp_Item.Item("BatchSumId", RowCount).Value = .Batch_Head_Code
        End With

    End Function

    ''' <summary>
    ''' Code is the ticket number the bill is kept under (an edit finds its stock by it), RefCode the
    ''' bill series number.
    ''' </summary>
    Private Function Insert_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal RowCount As Integer, ByVal Code As Long, ByVal RefCode As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal PlusMinus As Integer) As String
        Dim Sales_Void_Qty As Double
        With Batch_Tran

            ' The quantity includes free quantity, as in Update_Batch_Sum.
            Sales_Void_Qty = GetQty_wtih_Free(Bp_Item, RowCount)

            .Batch_Dtl_Tran_Type = Prop_Voucher_Code
            .Batch_Dtl_Tran_Dt = DtpBillDt.Value
            .Batch_Dtl_Tran_No = Code
            .Batch_Dtl_Tran_RefNo = RefCode
            .Batch_Dtl_Tran_Sno = Val(Bp_Item.Item("Sno", RowCount).Value)
            .Batch_Dtl_Item_Code = Val(Bp_Item.Item("Code", RowCount).Value)
            .Batch_Dtl_ItemType = Val(Bp_Item.Item("Item_Type", RowCount).Value)

            .Batch_Dtl_Recd_Qty = Sales_Void_Qty
            .Batch_Dtl_Free_Qty = 0
            .Batch_Dtl_Batch_Code = Val(Bp_Item.Item("BatchSumId", RowCount).Value)
            .Batch_Dtl_Pur_Taxable_Amt = 0
            .Batch_Dtl_Comp_Code = Comp_Code
            .Batch_Dtl_Loca_Code = Loca_Code
            .Batch_Dtl_StockPlusMinus = PlusMinus
            Insert_Batch_Dtl = .Update_Batch_Detail_Process(Con)
            ' The batch's taxable purchase amount is kept in TaxableCost, and Insert_Ticket_Dtl
            ' writes it on the line, so the batch detail must be inserted before the line.
            Bp_Item.Item("TaxableCost", RowCount).Value = Val(.Batch_Dtl_Pur_Taxable_Amt)
        End With
    End Function

    ''' <summary>
    ''' Fills the head from the table and steward views, the bill date and the given totals column,
    ''' then inserts it. The caller passes Prop_BookTypeCode, which is 1, as that column. Time, user
    ''' and counter come from column 1. The head is complimented when the bill discount is 100
    ''' percent, and printed when the ticket is locked.
    ''' </summary>
    Private Function Insert_Ticket_Head(ByVal Sales_Tran As Cls_Tran_Sales, ByVal Code As Long, ByVal RefCode As Long, ByVal TicketCode As Long, ByVal TicketRefCode As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Split_Comp_Book_count As Integer) As String
        With Sales_Tran
            .Sales_Head_No = Code
            .Sales_Head_RefNo = RefCode
            .Sales_Head_Ticket_No = TicketCode
            .Sales_Head_Ticket_RefNo = TicketRefCode

            .Sales_Head_Order_Type = Val(Prop_Order_Type)
            .Sales_Head_Table_No = Val(Prop_Table_Dv(0)("Table_No") & "")
            If Prop_Order_Type = 1 Then
                .Sales_Head_Steward_Code = Val(Prop_Steward_Dv(0)("Stew_Code") & "")
            Else
                .Sales_Head_Steward_Code = 0
            End If
            .Sales_Head_Date = DtpBillDt.Value
            .Sales_Head_Cust_Code = Val(Prop_Table_Dv(0)("Bill_Cust_Code") & "")

            .Sales_Head_Net_Amt = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 91).Value)
            .Sales_Head_Basic_Amt = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 40).Value)
            .Sales_Head_Item_Disc_Amt = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 41).Value)
            .Sales_Head_Vat_Amt = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 54).Value)
            .Sales_Head_Cash_Disc1_Perc = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 43).Value)
            .Sales_Head_Cash_Disc1_Amt = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 44).Value)
            .Sales_Head_SrvTax_Perc = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 57).Value)
            .Sales_Head_SrvTax_Amt = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 58).Value)

            .Sales_Head_SrvChrg_Perc = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 77).Value)
            .Sales_Head_SrvChrg_Amt = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 78).Value)
            .Sales_Head_Round_Off_Amt = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 90).Value)
            .Sales_Head_Total_Qty = Val(Bp_InvTotal.Item(Split_Comp_Book_count, 109).Value)

            .Sales_Head_Time = Trim(Bp_InvTotal.Item(1, 112).Value)
            .Sales_Head_Is_Compliment = 0
            If Prop_Cash_Disc_Perc = 100 Then
                .Sales_Head_Is_Compliment = 1
            End If
            .Sales_Head_Is_Printed = 0
            If Top_Txt_Status.Tag <> "" Then
                .Sales_Head_Is_Printed = 1
            End If
            .Sales_Head_Status = 1
            .Sales_Head_Comp_Code = Comp_Code
            .Sales_Head_Loca_Code = Loca_Code
            .Sales_Head_User_ID = Bp_InvTotal.Item(1, 110).Value
            .Sales_Head_Ctr_Code = Bp_InvTotal.Item(1, 98).Value
            .Sales_Head_Remarks = Bot_Txt_Note.Text
            Insert_Ticket_Head = .Insert_Ticket_Header(Con)

        End With
    End Function

    ''' <summary>
    ''' Fills one line from its grid row and inserts it.
    ''' </summary>
    Private Function Insert_Ticket_Dtl(ByVal Sales_Tran As Cls_Tran_Sales, ByVal RowCount As Integer, ByVal Code As Long, ByVal TicketCode As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String

        With Sales_Tran
            Dim Sales_Void_Qty, Sales_Void_Free_Qty, Sales_Selling As Double

            Sales_Void_Qty = GetQty_wtih_Free(Bp_Item, RowCount)

            Sales_Void_Free_Qty = Val(Bp_Item.Item("Qty", RowCount).Value)
            Sales_Selling = Val(Bp_Item.Item("Rate", RowCount).Value)
            ' For tax-inclusive lines, the taxable price is the rate less the tax per unit. A rate
            ' of 105 with tax of 10 on quantity 2 gives 105 - 10/2 = 100. A quantity of 0 keeps
            ' the rate.
            If Sales_Void_Free_Qty <> 0 And Val(Bp_Item.Item("Tax_IE", RowCount).Value) = 1 Then
                Sales_Selling = (Sales_Selling - (Val(Bp_Item.Item("Tax_Amt", RowCount).Value) / Sales_Void_Free_Qty))
            End If

            .Sales_Dtl_No = Code
            .Sales_Dtl_Ticket_No = TicketCode
            .Sales_Dtl_Ord_No = Val(Bp_Item.Item("RefNo", RowCount).Value)
            .Sales_Dtl_Sno = Val(Bp_Item.Item("Sno", RowCount).Value)
            .Sales_Dtl_Item_Code = Val(Bp_Item.Item("Code", RowCount).Value)
            .Sales_Dtl_Qty = Val(Bp_Item.Item("Qty", RowCount).Value)
            .Sales_Dtl_Void_Qty = Val(Bp_Item.Item("Return_Qty", RowCount).Value)
            .Sales_Dtl_Selling = Val(Bp_Item.Item("Rate", RowCount).Value)
            .Sales_Dtl_Taxable_Selling = Sales_Selling
            .Sales_Dtl_Taxable_PurcAmt = Val(Bp_Item.Item("TaxableCost", RowCount).Value)
            .Sales_Dtl_Mast_Selling = Val(Bp_Item.Item("Selling", RowCount).Value)
            .Sales_Dtl_Mrp = Val(Bp_Item.Item("Mrp", RowCount).Value)
            .Sales_Dtl_Formula_Id = Val(Bp_Item.Item("Formula_Id", RowCount).Value)
            .Sales_Dtl_BasicAmt = Val(Bp_Item.Item("Amount", RowCount).Value)
            .Sales_Dtl_Item_Disc_Perc = Val(Bp_Item.Item("Item_Discount_Perc_1", RowCount).Value)
            .Sales_Dtl_Item_Disc_Amt = Val(Bp_Item.Item("Item_Discount_Amt_1", RowCount).Value)
            .Sales_Dtl_Vat_Perc = Val(Bp_Item.Item("Tax_Perc", RowCount).Value)
            .Sales_Dtl_Vat_Amt = Val(Bp_Item.Item("Tax_Amt", RowCount).Value)
            .Sales_Dtl_Cash_Disc1_Amt = Val(Bp_Item.Item("Cash_Discount_Amt_1", RowCount).Value)
            .Sales_Dtl_SrvTax_Amt = Val(Bp_Item.Item("ServiceTaxAmt", RowCount).Value)
            .Sales_Dtl_SrvChrg_Amt = Val(Bp_Item.Item("ServiceChargeAmt", RowCount).Value)
            .Sales_Dtl_Net_Amt = Val(Bp_Item.Item("Net_Amt", RowCount).Value)
            .Sales_Dtl_Remarks = Trim(Bp_Item.Item("Cust_Offer_Name", RowCount).Value)

            .Sales_Dtl_Comp_Code = Comp_Code
            .Sales_Dtl_Loca_Code = Loca_Code
            .Sales_Dtl_Is_Compliment = 0
            If Val(Bp_Item.Item("Item_Discount_Perc_1", RowCount).Value) = 100 Then
                .Sales_Dtl_Is_Compliment = 1
            End If

            .Sales_Dtl_Is_Void = 0
            ' A line counts as void only when its Return_Qty Tag holds a void quantity and it has
            ' an original order time. Both come from a loaded line.
            If Val(Bp_Item.Item("Return_Qty", RowCount).Tag & "") <> 0 And Bp_Item.Item("Pkd_Date", RowCount).Value & "" <> "" Then
                .Sales_Dtl_Is_Void = 1
            End If
            ' Loaded lines keep their order time; new lines take the server time.
            .Sales_Dtl_Oder_Time = GetSqlDateTime()
            If Bp_Item.Item("Pkd_Date", RowCount).Value & "" <> "" Then .Sales_Dtl_Oder_Time = Bp_Item.Item("Pkd_Date", RowCount).Value
            Insert_Ticket_Dtl = .Insert_Ticket_Detail(Con)
        End With
    End Function
#End Region

#Region "Print and Lock"
    ''' <summary>
    ''' Saves, marks printed and leaves the ticket. Returns the saved ticket's number, 0 when the save
    ''' failed.
    ''' </summary>
    Public Function Print_Bill() As Long
        Try
            ' The Tag is set during the save and cleared in Finally.
            Bot_Btn_Update.Tag = "."
            ' When the save fails, the function ends here and returns 0.
            If UpdateData() <> "" Then
                Exit Function
            End If

            ' The printed flag is written after the save's transaction has committed, under the
            ' ticket number in the Tag.
            Sql = "Update Tran_Ticket_Head set Bill_Is_Printed = 1 where Bill_No = " & Val(Top_lbl_OrdNo.Tag)
            Con.Execute(Sql)

            Bot_Btn_Update.Tag = ""
            Print_Bill = Val(Top_lbl_OrdNo.Tag)

            ' Tells the host to leave the ticket.
            RaiseEvent Ticket_Exit(True, False)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Print_Bill", ex)
        Finally
            Bot_Btn_Update.Tag = ""
        End Try
    End Function

    ''' <summary>
    ''' Clears the printed flag in the database and shows the ticket as Submitted again.
    ''' </summary>
    Public Sub Unlock_Ticket()
        Try
            Sql = "Update Tran_Ticket_Head set Bill_Is_Printed = 0 where Bill_No = " & Val(Top_lbl_OrdNo.Tag)
            Con.Execute(Sql)

            Show_Ticket_Lock_Status(False)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Unlock_Ticket", ex)
        End Try
    End Sub
#End Region

End Class
