' Builds a payment-taking panel that spreads a bill total across tender types and keeps a running
' collected and pending or return balance. On_CreateControl loads the tender master into a hidden
' DataGridView. It then lays out either a full screen, with a denomination column, a keypad,
' tender buttons and a discount/split/exact/close row, or, when Show_Only_Cash is set, a compact
' search box with a keypad and a short tender column. Amounts reach the shared entry box from the
' keypad, the denomination buttons or Exact. A tender button or F8/F9 goes through Exitscreen to a
' per-type Validate_/Set_ pair that writes the amount into that tender's grid row. CalcTotal then
' re-sums the grid, updates the balance labels, rebuilds Payment_Result through Set_TenderData and
' raises Tender_Status, so the grid is the store every step reads and writes.
Imports Relax_Dll

Public Class Cls_Tender
    Inherits Panel

    '-Object Variables Start
    Dim MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' Denomination buttons in full layout; each button's DataView row carries Denom_Amt, which
    ''' Obj_Denom_Button_Selected adds into the entry box.
    ''' </summary>
    Dim Pan_ExpDenom As Cls_BtnPanel
    ''' <summary>
    ''' Tender buttons, built by _Pan_TenderType or _Pan_TenderType_Min, both bound to Tender_Dv;
    ''' F8/F9 search this panel's children for a button by Tid_Pk.
    ''' </summary>
    Dim Pan_TenderType As Cls_BtnPanel
    ''' <summary>
    ''' Keypad whose Keypad_Text event feeds Obj_Keypad_Text; the same field holds the full-size or
    ''' compact keypad, depending on the layout.
    ''' </summary>
    Dim Pan_keyPad As Cls_KeyPad
    Dim Pan_Bottom As Panel
    Dim Lbl_Total As Label
    Dim Txt_Total As Label
    Dim Lbl_Collect As Label
    ''' <summary>
    ''' Label holding the collected total as formatted text; CalcTotal writes it, while Reset_Total,
    ''' the discount check and Tender_Exit read it back through Val. It is created with the class,
    ''' so it exists whenever those methods run.
    ''' </summary>
    Dim Txt_Collect As New Label
    ''' <summary>
    ''' Shared entry box for amounts and search text; _Txt_Collect builds it in full layout and
    ''' _Txt_Search in compact layout. Its Tag records how the text got there: "Denom" after
    ''' denomination buttons, "Exact" after the Exact button, empty after typing.
    ''' </summary>
    Dim Txt_Search As Bp_TextBox
    Dim Lbl_Balance As Label
    Dim Txt_Balance As Label
    Dim Btn_Correct As Cls_Button
    Dim Btn_Clear As Cls_Button
    Dim Btn_Dis_Perc As Cls_Button
    Dim Btn_Dis_Amt As Cls_Button
    Dim Btn_Split As Cls_Button
    Dim Btn_Exact As Cls_Button
    Dim Btn_Close As Cls_Button
    ''' <summary>
    ''' Grid used as an in-memory table with one row per tender; it is never added to Controls.
    ''' Columns: 0 numbered description, 1 and 17 collected amount, 2 TenderType, 3 ledger or
    ''' customer code, 7 prevent-excess flag, 14 amount copy for cheque/card/coupon, 19 Tid_pk, 31
    ''' and 22 bank or coupon name, 33 return amount.
    ''' </summary>
    Dim DgvTender As New DataGridView
    '-Object Variables End

    '-Class Variables Start
    Dim Prop_Customer_code As Int64 = 0
    ''' <summary>
    ''' Starts as a comma list of TenderType codes to hide and is rewritten by FillTenderDetail into
    ''' the RowFilter expression applied to Tender_Dv.
    ''' </summary>
    Dim Prop_Hide_Tender_List As String = ""
    Dim Prop_Show_Only_Cash As Boolean = False
    Dim Prop_Total_Amount As Double = 0.0
    Dim Prop_Cash_Disc_Perc As Double = 0.0
    Dim Prop_Cash_Disc_Amt As Double = 0.0
    Dim Prop_Split_Count As Integer = 0
    ''' <summary>
    ''' Serialized tender detail: the cells of each row holding a collected amount, joined with
    ''' "!#%&amp;", and the rows joined with "@$^*"; empty when no tender holds an amount.
    ''' </summary>
    Dim Prop_Payment_Result As String = ""
    ''' <summary>
    ''' View over Mast_Tender shared by the tender panel builders. FillTenderDetail replaces it with
    ''' a sorted view and sets its RowFilter, so it must run before the panel builders bind it.
    ''' </summary>
    Dim Tender_Dv As New DataView
    '-Class Variables End

    '-Class Events Start
    ''' <summary>Event to raise when search custom key is pressed</summary>
    Public Event Search_EnterPressed(ByVal _Text As String)

    ''' <summary>This event will raise when update ticket Key pressed</summary>
    Public Event Ticket_Update(ByVal KeyPressed As Keys)

    ''' <summary>This event will raise when Exit from Ticket screen</summary>
    Public Event Ticket_Exit(ByVal KeyPressed As Keys)

    ''' <summary>This event will raise when Tendering</summary>
    Public Event Ticket_Settle(ByVal KeyPressed As Keys)

    '''<summary>This event will raise when search text changed </summary>
    Public Event Search_TextChanged(ByVal Sender As Object, ByVal e As EventArgs)

    ''' <summary>Raise when Payment status changed</summary>
    Public Event Tender_Status(ByVal Tender_Payment_Result As String, ByVal Tender_Type As String, ByVal Tender_Collected As String)

    ''' <summary>This event will rasie once exit Btn_Close clicked</summary>
    Public Event Tender_Exit(ByVal Tender_Result As String, ByVal Total_Amt As String, ByVal Collected_Amt As String,
                             ByVal Pending_Amt As String)

    ''' <summary>Raise Tender_Discount, when a Discount applied</summary>
    Public Event Tender_Discount(ByVal Discount_Amt As Double, ByVal Is_Perc As Boolean)

    ''' <summary>Raise Tender_Split, when Split option applied</summary>
    Public Event Tender_Split(ByVal Split_Count As Integer)
    '-Class Events End


    Public Property Tender_Hide_Tender_List() As String
        Get
            Tender_Hide_Tender_List = Prop_Hide_Tender_List
        End Get
        Set(ByVal value As String)
            ' Must be set before On_CreateControl, since only FillTenderDetail reads it. Each
            ' entry is compared against a row's TenderType: "2,5" hides grid rows of TenderType 2
            ' or 5, and commas are wrapped around both sides so "5" cannot match "15".
            Prop_Hide_Tender_List = value
        End Set
    End Property

    ''' <summary>Property holds current Customer code</summary>
    Public Property Tender_Customer_Code() As Integer
        Get
            ' The backing field is Int64 but the property is Integer, so values pass through a
            ' narrowing conversion. FillTenderDetail copies it into column 3 of TenderType 3 rows,
            ' so it must be set before On_CreateControl.
            Tender_Customer_Code = Prop_Customer_code
        End Get
        Set(ByVal value As Integer)
            Prop_Customer_code = value
        End Set
    End Property

    ''' <summary>Tender module property to store total amount</summary>
    Public Property Tender_Total_Amount() As Double
        Get
            Tender_Total_Amount = Prop_Total_Amount
        End Get
        Set(ByVal value As Double)
            Prop_Total_Amount = value
            ' Reset_Total writes into labels that only On_CreateControl creates; set before that,
            ' the reference to Txt_Total fails inside Reset_Total's Try and is reported through
            ' ShowErrorMsg.
            Reset_Total()
        End Set
    End Property

    ''' <summary>Tender module property to store Cash discount percent</summary>
    Public Property Tender_Cash_Disc_Perc() As Double
        Get
            Tender_Cash_Disc_Perc = Prop_Cash_Disc_Perc
        End Get
        Set(ByVal value As Double)
            Prop_Cash_Disc_Perc = value
            ' Show_Cash_Disc_Perc has no Try and touches the discount buttons built only in full
            ' layout, so set this after On_CreateControl; in cash-only mode it returns at once.
            Show_Cash_Disc_Perc()
        End Set
    End Property

    ''' <summary>Tender property to store Cash discount amount</summary>
    Public Property Tender_Cash_Disc_Amt() As Double
        Get
            Tender_Cash_Disc_Amt = Prop_Cash_Disc_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Cash_Disc_Amt = value
            ' Same timing as the percent setter: the amount button exists only after
            ' On_CreateControl in full layout. The amount shows on the button only while the
            ' percent is zero.
            Show_Cash_Disc_Amt()
        End Set
    End Property

    ''' <summary>Tender module property to store Split count</summary>
    Public Property Tender_Split_Count() As Integer
        Get
            Tender_Split_Count = Prop_Split_Count
        End Get
        Set(ByVal value As Integer)
            Prop_Split_Count = value
            ' Show_Split_Data recomputes the per-share amount from the current total, so setting
            ' the total after the split count refreshes the share through Reset_Total.
            Show_Split_Data()
        End Set
    End Property

    ''' <summary>
    ''' Untyped property stored into a Boolean field. Set it before On_CreateControl: it picks the
    ''' compact layout, hides the collect and balance labels, and replaces the tender filter with
    ''' one limited to TenderType 1 and 4.
    ''' </summary>
    Public Property Show_Only_Cash()
        Get
            Show_Only_Cash = Prop_Show_Only_Cash
        End Get
        Set(ByVal value)
            Prop_Show_Only_Cash = value
        End Set
    End Property


    ''' <summary>This function is use to get tender module Search TextBox</summary>
    Public ReadOnly Property Get_TextBox() As Bp_TextBox
        Get
            ' Returns whichever entry box the current layout built; it is Nothing until
            ' On_CreateControl has run.
            Get_TextBox = Txt_Search
        End Get
    End Property

    ''' <summary>Property grab current value in Search textbox</summary>
    Public ReadOnly Property Search_Text()
        Get
            ' Raw text of the entry box, which in full layout is amount-formatted by the box
            ' itself.
            Search_Text = Txt_Search.Text
        End Get
    End Property

    ''' <summary>Property to Grab current search textbox tag value</summary>
    Public ReadOnly Property Search_Tag()
        Get
            ' The tag is "Denom", "Exact" or empty, which tells a caller whether the text came
            ' from denomination buttons, the Exact button or typing.
            Search_Tag = Txt_Search.Tag
        End Get
    End Property

    ''' <summary>Tender module Payment result property</summary>
    Public ReadOnly Property Payment_Result() As String
        Get
            ' Refreshed by every CalcTotal and by Close when nothing is pending.
            Payment_Result = Prop_Payment_Result
        End Get
    End Property

    '-Controls Properties Start

    Private ReadOnly Property _Lbl_Total()
        Get
            ' Each builder creates a new control, assigns it to its field and returns it, so a
            ' second call would leave the field pointing at a fresh control; On_CreateControl
            ' calls each once. Sizes are fractions of ClientSize: at 1000x800 this label is 350
            ' wide and 60 high.
            Lbl_Total = New Label
            With Lbl_Total
                .Name = "Lbl_Total"
                .AutoSize = False
                .Top = 0
                .Left = 0
                .Width = ClientSize.Width * 0.35
                .Height = ClientSize.Height * 0.075
                .Text = "Total :"
                .TextAlign = ContentAlignment.MiddleRight
                .Font = New Font("Verdana", 30, FontStyle.Regular)
                ' The total label and box are created hidden; Txt_Total's text is still the total
                ' that CalcTotal, Exitscreen and Close read back.
                .Visible = False
            End With
            Return Lbl_Total
        End Get
    End Property

    Private ReadOnly Property _Txt_Total()
        Get
            Txt_Total = New Label
            With Txt_Total
                .Name = "Txt_Total"
                .BorderStyle = BorderStyle.FixedSingle
                .AutoSize = False
                .Top = Lbl_Total.Top - 3
                .Left = Lbl_Total.Left + Lbl_Total.Width - 3
                ' Worked example at 1000 wide: left is 0 + 350 - 3 = 347 and width is 1000 - 347 -
                ' 3 = 650, so the box runs to three pixels short of the right edge.
                .Width = ClientSize.Width - .Left - 3
                .Height = Lbl_Total.Height
                .Text = ""
                .TextAlign = Lbl_Total.TextAlign
                .Font = Lbl_Total.Font
                ' Hidden like its label, yet its text is the value every balance calculation
                ' reads, so it must always hold the formatted total.
                .Visible = False
            End With
            Return Txt_Total
        End Get
    End Property

    Private ReadOnly Property _Lbl_Collect()
        Get
            Lbl_Collect = New Label
            With Lbl_Collect
                .Name = "Lbl_Collect"
                .AutoSize = False
                .Top = Lbl_Total.Top + Lbl_Total.Height
                .Left = Lbl_Total.Left
                .Width = Lbl_Total.Width
                .Height = Lbl_Total.Height
                .Text = ""
                .TextAlign = Lbl_Total.TextAlign
                .Font = Lbl_Total.Font

                If Prop_Show_Only_Cash = True Then .Visible = False

            End With
            Return Lbl_Collect
        End Get
    End Property

    Private ReadOnly Property _Txt_Collect()
        Get
            ' Builds the full-layout amount box into Txt_Search, the field every other method
            ' reads. It uses the amount format and right alignment, and its handler,
            ' Obj_Collect_KeyDown, reacts only to F6, F8, F9 and F12, not Enter.
            Txt_Search = New Bp_TextBox
            With Txt_Search
                .Name = "Txt_Search"
                .BorderStyle = BorderStyle.FixedSingle
                .Top = Lbl_Collect.Top - 5
                .Left = Txt_Total.Left
                .Width = Txt_Total.Width
                .Height = Lbl_Collect.Height
                .Text = ""
                .Format = Bp_TextBox.Bp_Text_Format.Amount_Format
                .TextAlign = HorizontalAlignment.Right
                .Font = Lbl_Total.Font
                .Restrict_Background_Color = True
                AddHandler .KeyDown, AddressOf Obj_Collect_KeyDown
            End With
            Return Txt_Search
        End Get
    End Property

    Private ReadOnly Property _Lbl_Balance()
        Get
            Lbl_Balance = New Label
            With Lbl_Balance
                .Name = "Lbl_Balance"
                .AutoSize = False
                ' Placed at Lbl_Total.Top, the same row as the hidden total label, so the
                ' pending/return balance occupies that slot; Set_Balance_Colour changes its text
                ' and colour.
                .Top = Lbl_Total.Top
                .Left = Lbl_Total.Left
                .Width = Lbl_Total.Width
                .Height = Lbl_Total.Height
                .Text = "Pending :"
                .TextAlign = Lbl_Collect.TextAlign
                .Font = Lbl_Collect.Font
                If Prop_Show_Only_Cash = True Then .Visible = False
            End With
            Return Lbl_Balance
        End Get
    End Property

    Private ReadOnly Property _Txt_Balance()
        Get
            Txt_Balance = New Label
            With Txt_Balance
                .Name = "Txt_Balance"
                .BorderStyle = BorderStyle.FixedSingle
                .AutoSize = False
                ' The small negative offsets (-3, -4, -5) line the bordered boxes up against the
                ' borderless labels beside them.
                .Top = Lbl_Balance.Top - 4
                .Left = Txt_Total.Left
                .Width = Txt_Total.Width
                .Height = Txt_Total.Height
                .Text = ""
                .TextAlign = Txt_Total.TextAlign
                .Font = Txt_Total.Font
                If Prop_Show_Only_Cash = True Then .Visible = False
            End With
            Return Txt_Balance
        End Get
    End Property

    Private ReadOnly Property _Pan_ExpDenom()
        Get
            Pan_ExpDenom = New Cls_BtnPanel
            With Pan_ExpDenom
                .Name = "Pan_ExpDenom"
                ' Mast_Denomination must already be loaded into Con.Con_DataSet. Rows_Count equals
                ' the view's count so every denomination fits in one column without paging; at 800
                ' high the panel starts at 120 and is 600 tall.
                .DView = Con.Con_DataSet.Tables("Mast_Denomination").DefaultView
                .Top = ClientSize.Height * 0.15
                .Left = 0
                .Width = ClientSize.Width * 0.15
                .Height = (ClientSize.Height * 0.9) - .Top
                .Panel_Type = Enum_ButtonType.Denomination
                .Columns_Count = 1
                .Rows_Count = .DView.Count
                .Show_PageCount = False
                AddHandler .Button_Selected, AddressOf Obj_Denom_Button_Selected
            End With
            Return Pan_ExpDenom
        End Get
    End Property

    Private ReadOnly Property _Pan_TenderType()
        Get
            Pan_TenderType = New Cls_BtnPanel
            With Pan_TenderType
                .Name = "Pan_TenderType"
                ' Binds the view FillTenderDetail built, so its RowFilter decides which tenders
                ' get buttons. At 1000 wide the panel is 200 wide at left 797, with five buttons
                ' per column.
                .DView = Tender_Dv
                .Top = Pan_ExpDenom.Top
                .Width = ClientSize.Width * 0.2
                .Left = ClientSize.Width - .Width - 3
                .Height = Pan_ExpDenom.Height
                .Panel_Type = Enum_ButtonType.Tender_Type
                .Columns_Count = 1
                .Rows_Count = 5
                .Show_PageCount = False
                AddHandler .Button_Selected, AddressOf Obj_Tender_Button_Selected
            End With
            Return Pan_TenderType
        End Get
    End Property

    Private ReadOnly Property _Pan_keyPad()
        Get
            Pan_keyPad = New Cls_KeyPad
            With Pan_keyPad
                .Name = "Pan_keyPad"
                .Top = Pan_ExpDenom.Top
                .Left = Pan_ExpDenom.Left + Pan_ExpDenom.Width
                ' Fills the gap between the denomination column and the tender panel: at 1000
                ' wide, left 150 and width 797 - 150 = 647. It reads Pan_TenderType.Left, so the
                ' tender panel must be built first.
                .Width = Pan_TenderType.Left - .Left
                .Height = Pan_ExpDenom.Height
                AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
            End With
            Return Pan_keyPad
        End Get
    End Property

    Private ReadOnly Property _Pan_Bottom()
        Get
            Pan_Bottom = New Panel
            With Pan_Bottom
                .Name = "Pan_Bottom"
                .Top = Pan_ExpDenom.Top + Pan_ExpDenom.Height
                .Left = Pan_ExpDenom.Left + 3
                ' Spans from just inside the denomination column to the right edge of the tender
                ' panel: at 1000x800, width 797 + 200 - 3 - 3 = 991, top 720 and height 800 - 720
                ' - 3 = 77.
                .Width = Pan_TenderType.Left + Pan_TenderType.Width - .Left - 3
                .Height = ClientSize.Height - .Top - 3
            End With
            Return Pan_Bottom
        End Get
    End Property

    Private ReadOnly Property _Btn_Dis_Perc()
        Get
            Btn_Dis_Perc = New Cls_Button
            With Btn_Dis_Perc
                .Name = "Btn_Dis_Perc"
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .Selling_Position = Enum_Selling_Position.Bottom
                .Top = 0
                .Left = 0
                ' Each of the four left buttons takes a fifth of Pan_Bottom's client width; Close
                ' takes whatever remains after them and their three-pixel gaps.
                .Width = Pan_Bottom.ClientSize.Width * 0.2
                .Height = Pan_Bottom.ClientSize.Height
                .BackColour_1 = MyTheme.UserColourTextBackColor
                .BackColour_2 = MyTheme.UserColourTextFocusBackColor
                .ForeColour = MyTheme.UserColourTextForeColor
                .IsGradient = True
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Label_Text = "Disc %"
                ' All five bottom buttons share Obj_Action_Button_Selected, which tells them apart
                ' by Name, so the names must stay distinct.
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Dis_Perc
        End Get
    End Property

    Private ReadOnly Property _Btn_Dis_Amt()
        Get
            Btn_Dis_Amt = New Cls_Button
            With Btn_Dis_Amt
                .Name = "Btn_Dis_Amt"
                ' Copies its style and size from Btn_Dis_Perc, so that button must be built first,
                ' as the following buttons also require.
                .Button_Type = Btn_Dis_Perc.Button_Type
                .Item_Position = Btn_Dis_Perc.Item_Position
                .Selling_Position = Enum_Selling_Position.Bottom
                .Top = Btn_Dis_Perc.Top
                .Left = Btn_Dis_Perc.Left + Btn_Dis_Perc.Width + 3
                .Width = Btn_Dis_Perc.Width
                .Height = Btn_Dis_Perc.Height
                .BackColour_1 = Btn_Dis_Perc.BackColour_1
                .BackColour_2 = Btn_Dis_Perc.BackColour_2
                .ForeColour = Btn_Dis_Perc.ForeColour
                .IsGradient = Btn_Dis_Perc.IsGradient
                .Font = Btn_Dis_Perc.Font
                .Label_Text = "Disc Amt"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Dis_Amt
        End Get
    End Property

    Private ReadOnly Property _Btn_Split()
        Get
            Btn_Split = New Cls_Button
            With Btn_Split
                .Name = "Btn_Split"
                .Button_Type = Btn_Dis_Perc.Button_Type
                .Item_Position = Btn_Dis_Perc.Item_Position
                .Top = Btn_Dis_Perc.Top
                .Left = Btn_Dis_Amt.Left + Btn_Dis_Amt.Width + 3
                .Width = Btn_Dis_Perc.Width
                .Height = Btn_Dis_Perc.Height
                .BackColour_1 = Btn_Dis_Perc.BackColour_1
                .BackColour_2 = Btn_Dis_Perc.BackColour_2
                .ForeColour = Btn_Dis_Perc.ForeColour
                .IsGradient = Btn_Dis_Perc.IsGradient
                .Font = Btn_Dis_Perc.Font
                .Label_Text = "Split 1/n"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Split
        End Get
    End Property

    Private ReadOnly Property _Btn_Exact()
        Get
            Btn_Exact = New Cls_Button
            With Btn_Exact
                .Name = "Btn_Exact"
                .Button_Type = Btn_Dis_Perc.Button_Type
                .Item_Position = Btn_Dis_Perc.Item_Position
                .Top = Btn_Dis_Perc.Top
                .Left = Btn_Split.Left + Btn_Split.Width + 3
                .Width = Btn_Dis_Perc.Width
                .Height = Btn_Dis_Perc.Height
                .BackColour_1 = Btn_Dis_Perc.BackColour_1
                .BackColour_2 = Btn_Dis_Perc.BackColour_2
                .ForeColour = Btn_Dis_Perc.ForeColour
                .IsGradient = Btn_Dis_Perc.IsGradient
                .Font = Btn_Dis_Perc.Font
                .Label_Text = "Exact"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Exact
        End Get
    End Property

    Private ReadOnly Property _Btn_Close()
        Get
            Btn_Close = New Cls_Button
            With Btn_Close
                .Name = "Btn_Close"
                .Button_Type = Btn_Dis_Perc.Button_Type
                .Item_Position = Btn_Dis_Perc.Item_Position
                .Top = Btn_Dis_Perc.Top
                .Left = Btn_Exact.Left + Btn_Exact.Width + 3
                ' Close fills the rest of the row: with a 991-wide bottom panel and 198-wide
                ' buttons at 0, 201, 402 and 603, it starts at 804 and is 187 wide.
                .Width = Pan_Bottom.ClientSize.Width - .Left
                .Height = Btn_Dis_Perc.Height
                .BackColour_1 = Btn_Dis_Perc.BackColour_1
                .BackColour_2 = Btn_Dis_Perc.BackColour_2
                .ForeColour = Btn_Dis_Perc.ForeColour
                .IsGradient = Btn_Dis_Perc.IsGradient
                .IsAutoShrink = True
                .Font = New Font("Wingdings", 12, FontStyle.Regular)
                .Label_Text = "è"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Close
        End Get
    End Property

    Private ReadOnly Property _Btn_Clear()
        Get
            Btn_Clear = New Cls_Button
            With Btn_Clear
                .Name = "Btn_Clear"
                .Button_Type = Enum_ButtonType.Normal
                .Top = 3
                .Width = 30
                .Height = 30
                ' Pinned to the top-right corner: at 1000 wide, Clear sits at left 965, Correct at
                ' 930 and the search box then stretches 922 wide from left 3.
                .Left = ClientSize.Width - .Width - 5
                .BackColour_1 = Color.Tomato
                .BackColour_2 = Color.DarkRed
                .ForeColour = Color.White
                .IsGradient = True
                .IsAutoShrink = True
                .Font = New Font("Webdings", 10, FontStyle.Regular)
                .Label_Text = "r"
                ' Clear and Correct share Obj_Button_Selected, which dispatches on the sender's
                ' Name.
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Clear
        End Get
    End Property

    Private ReadOnly Property _Btn_Correct()
        Get
            Btn_Correct = New Cls_Button
            With Btn_Correct
                .Name = "Btn_Correct"
                .Button_Type = Enum_ButtonType.Normal
                .Top = Btn_Clear.Top
                .Width = Btn_Clear.Width
                .Height = Btn_Clear.Height
                .Left = Btn_Clear.Left - .Width - 5
                .BackColour_1 = Color.LightGreen
                .BackColour_2 = Color.DarkGreen
                .ForeColour = Color.White
                .IsGradient = True
                .IsAutoShrink = True
                .Font = New Font("Wingdings", 10, FontStyle.Regular)
                .Label_Text = "ü"
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Correct
        End Get
    End Property

    Private ReadOnly Property _Txt_Search()
        Get
            Txt_Search = New Bp_TextBox
            With Txt_Search
                .Name = "Txt_Search"
                .Tag = ""
                .Format = Bp_TextBox.Bp_Text_Format.Others_Format
                .Top = Btn_Correct.Top
                .Left = 3
                .Width = Btn_Correct.Left - .Left - 5
                .Height = Btn_Correct.Height
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                .Restrict_Background_Color = True
                ' The compact box forwards Enter, F10 and the other function keys through
                ' Obj_KeyDown, and each text change through Search_TextChanged.
                AddHandler .KeyDown, AddressOf Obj_KeyDown
                AddHandler .TextChanged, AddressOf Obj_TextChanged
            End With
            Return Txt_Search
        End Get
    End Property

    Private ReadOnly Property _Pan_keyPad_Min()
        Get
            Pan_keyPad = New Cls_KeyPad
            With Pan_keyPad
                .Name = "Pan_keyPad"
                .Top = Txt_Search.Top + Txt_Search.Height
                .Left = Txt_Search.Left - 3
                ' Compact keypad sits under the search box and takes 70% of the width: at 1000x800
                ' it is 700 wide from top 33 down to the bottom.
                .Width = ClientSize.Width * 0.7
                .Height = ClientSize.Height - .Top
                AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
            End With
            Return Pan_keyPad
        End Get
    End Property

    Private ReadOnly Property _Pan_TenderType_Min()
        Get
            Pan_TenderType = New Cls_BtnPanel
            With Pan_TenderType
                .Name = "Pan_TenderType"
                .DView = Tender_Dv
                .Top = Pan_keyPad.Top
                .Left = Pan_keyPad.Left + Pan_keyPad.Width
                ' Fills from the keypad's right edge to two pixels past Btn_Clear's right edge: at
                ' 1000 wide, left 700 and width 965 + 30 - 700 + 2 = 297, with two buttons per
                ' column.
                .Width = Btn_Clear.Left + Btn_Clear.Width - .Left + 2
                .Height = Pan_keyPad.Height
                .Panel_Type = Enum_ButtonType.Tender_Type
                .Columns_Count = 1
                .Rows_Count = 2
                .Show_PageCount = False
                AddHandler .Button_Selected, AddressOf Obj_Tender_Button_Selected
            End With
            Return Pan_TenderType
        End Get
    End Property
    '-Controls Properties End

    Public Sub New()
        MyBase.New()
        ' Double buffering reduces flicker when the many child controls repaint.
        Me.DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Public entry point that builds the panel; the caller sizes it and sets Show_Only_Cash,
    ''' Tender_Hide_Tender_List and Tender_Customer_Code first. The theme and back colour are
    ''' applied here rather than in New.
    ''' </summary>
    Public Sub On_CreateControl()
        OnCreateControl()
        MyTheme.UserColourTheme = Def_MyColour
        Me.BackColor = MyTheme.UserColourTextBackColor

        ' Must come before the builders because it replaces Tender_Dv, which both tender panel
        ' builders bind.
        FillTenderDetail()

        ' Full layout. The order is required because each builder reads the position of controls
        ' built before it: the total label before its box, the denomination panel before the
        ' tender panel, the tender panel before the keypad, and Pan_Bottom before its buttons.
        If Prop_Show_Only_Cash = False Then
            Me.Controls.Add(_Pan_ExpDenom)
            Me.Controls.Add(_Pan_TenderType)
            Me.Controls.Add(_Pan_keyPad)

            Me.Controls.Add(_Lbl_Total)
            Me.Controls.Add(_Txt_Total)
            Me.Controls.Add(_Lbl_Collect)
            Me.Controls.Add(_Txt_Collect)
            Me.Controls.Add(_Lbl_Balance)
            Me.Controls.Add(_Txt_Balance)

            Me.Controls.Add(_Pan_Bottom)
            Pan_Bottom.Controls.Add(_Btn_Dis_Perc)
            Pan_Bottom.Controls.Add(_Btn_Dis_Amt)
            Pan_Bottom.Controls.Add(_Btn_Split)
            Pan_Bottom.Controls.Add(_Btn_Exact)
            Pan_Bottom.Controls.Add(_Btn_Close)

            ' The child controls' own On_CreateControl runs after they have been added and sized,
            ' so they lay out against their final dimensions.
            Pan_ExpDenom.On_CreateControl()
            Pan_TenderType.On_CreateControl()
            Pan_keyPad.On_CreateControl()

            Btn_Dis_Perc.On_CreateControl()
            Btn_Dis_Amt.On_CreateControl()
            Btn_Split.On_CreateControl()
            Btn_Exact.On_CreateControl()
            Btn_Close.On_CreateControl()
        Else
            ' Compact layout, again in dependency order: Clear, then Correct placed left of it,
            ' then the search box left of Correct, then the keypad under the box and the tender
            ' panel beside the keypad.
            Me.Controls.Add(_Btn_Clear)
            Me.Controls.Add(_Btn_Correct)
            Me.Controls.Add(_Txt_Search)

            Me.Controls.Add(_Lbl_Total)
            Me.Controls.Add(_Txt_Total)
            Me.Controls.Add(_Lbl_Collect)
            Me.Controls.Add(_Lbl_Balance)
            Me.Controls.Add(_Txt_Balance)

            Me.Controls.Add(_Pan_keyPad_Min)
            Me.Controls.Add(_Pan_TenderType_Min)
            Pan_TenderType.On_CreateControl()
            Pan_keyPad.On_CreateControl()

            Btn_Clear.On_CreateControl()
            Btn_Correct.On_CreateControl()
        End If

        ' Focus goes to the entry box so keyboard entry and function keys work at once.
        Txt_Search.Focus()

        '-Default amount value added here start
        Txt_Total.Text = Format(Prop_Total_Amount, "#0.00")
        ' Seeds collected, balance and Payment_Result from the grid before any tender is pressed;
        ' with no amounts entered, collected equals PaymAdvanceAmt, so a total of 100 with no
        ' advance shows 100.00 Pending.
        CalcTotal(0)
        '-Default amount value added here end

    End Sub

    Private Sub Obj_Denom_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try
            ' The first denomination press after typing or Exact clears the box; later presses
            ' accumulate, so pressing 100 then 50 leaves 150. The & "" turns a DBNull Denom_Amt
            ' into "", which Val reads as 0.
            If Txt_Search.Tag <> "Denom" Then
                Txt_Search.Tag = "Denom"

                Txt_Search.Text = ""
            End If
            Txt_Search.Text = Val(Txt_Search.Text) + Val(tmp_dv(0).Item("Denom_Amt") & "")

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Denom_Button_Selected")
        End Try
    End Sub

    ''' <summary>If any tender button clicked this will fire and perform tender operation</summary>
    Private Sub Obj_Tender_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try
            ' Passes the pressed button's Tid_Pk and TenderType from its own DataView row to
            ' Exitscreen, which selects the grid row and the per-type handler.
            Exitscreen(True, Sender, Val(tmp_dv(0).Item("Tid_Pk")), Val(tmp_dv(0).Item("TenderType")))
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Button_Selected")
        End Try
    End Sub

    ''' <summary>If correct or clear button selected then this event will fire</summary>
    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        ' Correct replays an Enter key through Obj_KeyDown, so Search_EnterPressed is raised with
        ' the box text exactly as if Enter were pressed; Clear empties the box and its tag.
        If Sender.name = Btn_Correct.Name Then
            Obj_KeyDown(Txt_Search, New KeyEventArgs(Keys.Enter))
        ElseIf Sender.name = Btn_Clear.Name Then
            Search_TextClear(True)
        End If
    End Sub

    Private Sub Obj_Action_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        ' The message carries markup tags that Bp_Confirm renders; it is shared by both discount
        ' branches.
        Dim alert_Message As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Discount cannot be applied/cancelled</COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf & "Collection amount should be ZERO while selecting discount," & vbLf & "Please clear the payment details to continue ..."

        Try
            If Sender.Name = Btn_Dis_Perc.Name Then
                ' Discounts can change only while nothing is collected (Val of an empty
                ' Txt_Collect is 0). The inner test skips the case where no discount exists and
                ' the entry is zero; entering zero over an existing discount cancels it, e.g. 10%
                ' then a blank entry sets the percent to 0 and raises Tender_Discount with 0.
                If Val(Txt_Collect.Text) = 0 Then
                    If Prop_Cash_Disc_Perc <> 0 Or Val(Txt_Search.Text) <> 0 Then
                        Prop_Cash_Disc_Perc = Val(Txt_Search.Text)
                        Show_Cash_Disc_Perc()
                        RaiseEvent Tender_Discount(Val(Txt_Search.Text), True)
                    End If
                Else
                    Bp_Confirm(alert_Message, "Discount", MessageBoxIcon.Asterisk)
                End If
            ElseIf Sender.Name = Btn_Dis_Amt.Name Then
                If Val(Txt_Collect.Text) = 0 Then
                    ' Same rule for an amount discount; the button shows the amount only while the
                    ' percent discount is zero (see Show_Cash_Disc_Amt).
                    If Prop_Cash_Disc_Amt <> 0 Or Val(Txt_Search.Text) <> 0 Then
                        Prop_Cash_Disc_Amt = Val(Txt_Search.Text)
                        Show_Cash_Disc_Amt()
                        RaiseEvent Tender_Discount(Val(Txt_Search.Text), False)
                    End If
                Else
                    Bp_Confirm(alert_Message, "Discount", MessageBoxIcon.Asterisk)
                End If

            ElseIf Sender.Name = Btn_Split.Name Then
                ' The entry is converted to a whole split count; zero puts the label back to
                ' "Split 1/n" and clears the per-share amount.
                Prop_Split_Count = ModKeyPress.Get_Int_From_Double(Val(Txt_Search.Text), False)
                Show_Split_Data()
                RaiseEvent Tender_Split(Prop_Split_Count)

            ElseIf Sender.Name = Btn_Exact.Name Then
                Call Search_TextClear(True)
                ' Copies the balance into the box and tags it "Exact" so the next keypad press
                ' replaces it. Txt_Balance holds the magnitude, so in the Return state the return
                ' amount is copied. Exit Sub skips the closing Search_TextClear, which would wipe
                ' the copied value.
                Txt_Search.Text = Txt_Balance.Text
                Txt_Search.Tag = "Exact"
                Exit Sub

            ElseIf Sender.Name = Btn_Close.Name Then
                Dim Alert_msg As String
                Dim Is_Ok As Boolean = True
                Dim Order_Status As Boolean

                ' Payment_Result is rebuilt only when the balance label does not read Pending;
                ' Tender_Exit is raised in every case with the current texts, leaving the decision
                ' to its handler.
                If Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Then Is_Ok = False
                If Val(Txt_Total.Text = 0) <> 0 Then Is_Ok = False
                If Is_Ok = True Then Set_TenderData()
                RaiseEvent Tender_Exit(Prop_Payment_Result, Txt_Total.Text, Txt_Collect.Text, Txt_Balance.Text)
            End If
            ' Every branch except Exact ends by clearing the entry, so a discount or split value
            ' is not reused as a payment amount.
            Call Search_TextClear(True)
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Action_Button_Selected")
        End Try
    End Sub


    Private Sub Obj_Collect_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Key handler for the full-layout amount box: F6 and F12 are passed to the owner, and
        ' F8/F9 jump straight to a tender; Enter is not handled here.
        If e.KeyCode = Keys.F6 Then
            RaiseEvent Ticket_Update(e.KeyCode)
        ElseIf e.KeyCode = Keys.F12 Then
            RaiseEvent Ticket_Exit(e.KeyCode)
        ElseIf e.KeyCode = Keys.F8 Then
            ' Looks inside Pan_TenderType for the child named Flp_Item (compared
            ' case-insensitively), walks its buttons and calls the click handler for the first one
            ' whose row has Tid_Pk 1, so validation and amount handling match a mouse press. If no
            ' such button exists, nothing happens.
            For Col = 0 To Pan_TenderType.Controls.Count - 1
                If Pan_TenderType.Controls(Col).Name.ToUpper = "Flp_Item".ToUpper Then
                    For Row = 0 To Pan_TenderType.Controls(Col).Controls.Count - 1
                        Dim Btn_Ten_tmp As Cls_Button = Pan_TenderType.Controls(Col).Controls(Row)
                        If Val(Btn_Ten_tmp.DView(0)("Tid_Pk")) = 1 Then
                            Call Obj_Tender_Button_Selected(Pan_TenderType.Controls(Col).Controls(Row), Btn_Ten_tmp.DView)
                            Exit Sub
                        End If
                        Btn_Ten_tmp = Nothing
                    Next
                End If
            Next
        ElseIf e.KeyCode = Keys.F9 Then
            ' Same search as F8, but for the button whose row has Tid_Pk 4.
            For Col = 0 To Pan_TenderType.Controls.Count - 1
                If Pan_TenderType.Controls(Col).Name.ToUpper = "Flp_Item".ToUpper Then
                    For Row = 0 To Pan_TenderType.Controls(Col).Controls.Count - 1
                        Dim Btn_Ten_tmp As Cls_Button = Pan_TenderType.Controls(Col).Controls(Row)
                        If Val(Btn_Ten_tmp.DView(0)("Tid_Pk")) = 4 Then
                            Call Obj_Tender_Button_Selected(Pan_TenderType.Controls(Col).Controls(Row), Btn_Ten_tmp.DView)
                            Exit Sub
                        End If
                        Btn_Ten_tmp = Nothing
                    Next
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Key handler for the compact search box and the Correct button: Enter raises
    ''' Search_EnterPressed with the sender's text, F10 raises Ticket_Settle, and F6, F8, F9 and F12
    ''' act as in the full layout.
    ''' </summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            RaiseEvent Search_EnterPressed(sender.text)
        ElseIf e.KeyCode = Keys.F6 Then
            RaiseEvent Ticket_Update(e.KeyCode)
        ElseIf e.KeyCode = Keys.F10 Then
            RaiseEvent Ticket_Settle(e.KeyCode)
        ElseIf e.KeyCode = Keys.F12 Then
            RaiseEvent Ticket_Exit(e.KeyCode)
        ElseIf e.KeyCode = Keys.F8 Then
            ' Same Flp_Item search as in Obj_Collect_KeyDown, so F8 picks the button with Tid_Pk 1
            ' and F9 the one with Tid_Pk 4.
            For Col = 0 To Pan_TenderType.Controls.Count - 1
                If Pan_TenderType.Controls(Col).Name.ToUpper = "Flp_Item".ToUpper Then
                    For Row = 0 To Pan_TenderType.Controls(Col).Controls.Count - 1
                        Dim Btn_Ten_tmp As Cls_Button = Pan_TenderType.Controls(Col).Controls(Row)
                        If Val(Btn_Ten_tmp.DView(0)("Tid_Pk")) = 1 Then
                            Call Obj_Tender_Button_Selected(Pan_TenderType.Controls(Col).Controls(Row), Btn_Ten_tmp.DView)
                            Exit Sub
                        End If
                        Btn_Ten_tmp = Nothing
                    Next
                End If
            Next
        ElseIf e.KeyCode = Keys.F9 Then
            For Col = 0 To Pan_TenderType.Controls.Count - 1
                If Pan_TenderType.Controls(Col).Name.ToUpper = "Flp_Item".ToUpper Then
                    For Row = 0 To Pan_TenderType.Controls(Col).Controls.Count - 1
                        Dim Btn_Ten_tmp As Cls_Button = Pan_TenderType.Controls(Col).Controls(Row)
                        If Val(Btn_Ten_tmp.DView(0)("Tid_Pk")) = 4 Then
                            Call Obj_Tender_Button_Selected(Pan_TenderType.Controls(Col).Controls(Row), Btn_Ten_tmp.DView)
                            Exit Sub
                        End If
                        Btn_Ten_tmp = Nothing
                    Next
                End If
            Next
        End If
    End Sub

    Private Sub Obj_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Passes the box's TextChanged straight to the owner under this control's event.
        RaiseEvent Search_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Keypad input: any tag means the text came from denomination buttons or Exact, so both are
    ''' cleared first and typing starts fresh. The key is handed to the box through KeyPressed so
    ''' the box applies its own amount formatting.
    ''' </summary>
    Private Sub Obj_Keypad_Text(ByVal Name As String, ByVal Data As String)
        Try

            If Txt_Search.Tag <> "" Then
                Txt_Search.Tag = ""
                Txt_Search.Text = ""
            End If

            Txt_Search.KeyPressed = New KeyPressEventArgs(Data)
            '---For ledger do not clear the text---
            If Data = "" Then Txt_Search.Text = ""

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Keypad_Text")
        End Try
    End Sub

    ''' <summary>
    ''' When a tag is set, both text and tag are emptied; otherwise only non-empty text is emptied.
    ''' Exitscreen and the action buttons call this after acting, so each tender press starts with a
    ''' blank entry.
    ''' </summary>
    Public Sub Search_TextClear(ByVal Clear_Tag As Boolean)
        If Txt_Search.Tag <> "" Then
            If Clear_Tag = True Then Txt_Search.Tag = ""
            Txt_Search.Text = ""
            Txt_Search.Tag = ""
        ElseIf Not Txt_Search.Text = "" Then
            Txt_Search.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Puts the payments saved for a settled bill (Tran_Paym_Dtl, by tender code) on their tender
    ''' rows as collected, so the balance asks only for the rest and the payment result keeps them.
    ''' </summary>
    Public Sub Collect_Bill_Payments(ByVal Bill_No As Long)
        Dim Row As Integer
        Dim Paid As Double

        Try
            With DgvTender
                For Row = 0 To .RowCount - 1
                    ' Loaded tender rows always have a TenderType in column 2; the padding rows
                    ' FillTenderDetail adds have it empty, so the loop stops at the first padding
                    ' row.
                    If Val(.Item(2, Row).Value) = 0 Then Exit For
                    ' Sums saved payments for this bill and tender code (column 19) with
                    ' parameters @p0 and @p1. When there are none the sum is DBNull, & "" makes it
                    ' "", Val gives 0, and the row is left unchanged.
                    Paid = Val(Con.GetValue("select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = @p0 and Bill_Paym_TenderCode = @p1", Bill_No, CLng(Val(.Item(19, Row).Value))) & "")
                    If Paid <> 0 Then
                        ' Writes the same amount into columns 17, 1 and 14, as the cheque and card
                        ' handlers do: CalcTotal counts column 1 and Set_TenderData includes rows
                        ' with column 17 set.
                        .Item(17, Row).Value = Format(Paid, "#0.00")
                        .Item(1, Row).Value = Format(Paid, "#0.00")
                        .Item(14, Row).Value = Format(Paid, "#0.00")
                    End If
                Next
            End With
            ' Recalculating right after the load lets the balance ask only for the unpaid rest,
            ' e.g. a 500 bill with 300 already paid shows 200.00 Pending.
            CalcTotal(0)
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Collect_Bill_Payments", ex)
        End Try
    End Sub

    ''' <summary>This function use to load tender info in tender grid view</summary>
    Private Sub FillTenderDetail()
        Dim Brs As Long
        Dim Rowh As Long
        Dim IsCheq As Boolean
        Dim i As Integer

        Dim Tender_Coupon_Denom_dv As New DataView
        Dim Alert_msg As String = ""

        Try
            ' Built without a filter so every tender gets a grid row, sorted by Displayorder, so
            ' grid row n matches view row n throughout the loop. The filter is applied only after
            ' the loop.
            Tender_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Tender"), "", "Displayorder", DataViewRowState.CurrentRows)
            With DgvTender
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ScrollBars = ScrollBars.None
                ' Thirty-five columns are created up front because the tender handlers address
                ' cells by fixed index.
                .ColumnCount = 35
                .RowCount = Tender_Dv.Count

                For Rows = 0 To .RowCount - 1
                    ' Column 0 is "index. description", e.g. "0. Cash"; CalcTotal splits on "." to
                    ' recover the name for its summary.
                    .Item(0, Rows).Value = Trim(Rows) & ". " & Tender_Dv(Rows)("Description")
                    .Item(19, Rows).Value = Tender_Dv(Rows)("Tid_pk")
                    .Item(2, Rows).Value = Tender_Dv(Rows)("TenderType")
                    .Item(3, Rows).Value = Tender_Dv(Rows)("Acc_Ledger_Fk")
                    .Item(4, Rows).Value = Tender_Dv(Rows)("Pop_Cash_Drawer")
                    .Item(5, Rows).Value = Tender_Dv(Rows)("Maximum_Amount")
                    .Item(6, Rows).Value = Tender_Dv(Rows)("SurCharge")
                    .Item(15, Rows).Value = Tender_Dv(Rows)("SurCharge") 'default surcharge
                    .Item(7, Rows).Value = Tender_Dv(Rows)("Prevent_excess_tender")
                    .Item(8, Rows).Value = Tender_Dv(Rows)("Den_Req")
                    .Item(9, Rows).Value = Tender_Dv(Rows)("Details_Must")
                    ' The & "" before Val turns a DBNull master value into 0 instead of raising a
                    ' conversion error.
                    .Item(20, Rows).Value = Val(Tender_Dv(Rows)("surch_editable") & "")
                    .Item(21, Rows).Value = Val(Tender_Dv(Rows)("selectAcctLedger") & "")
                    .Item(26, Rows).Value = Val(Tender_Dv(Rows)("CcBankNameHide") & "")
                    .Item(27, Rows).Value = Val(Tender_Dv(Rows)("CcCustNameHide") & "")
                    .Item(28, Rows).Value = Val(Tender_Dv(Rows)("CcExpDateHide") & "")
                    .Item(29, Rows).Value = Val(Tender_Dv(Rows)("CcAuthNoHide") & "")
                    .Item(30, Rows).Value = Val(Tender_Dv(Rows)("CcSlipNoHide") & "")
                    .Item(32, Rows).Value = Val(Tender_Dv(Rows)("Denom_Valid") & "")
                    .Item(34, Rows).Value = Val(Tender_Dv(Rows)("Post_Date_Chq") & "")

                    .Item(0, Rows).Value = ReplaceAlphaNumeric(.Item(0, Rows).Value)
                    ' The ElseIf chain means only the first matching rule hides a row and appends
                    ' its Tid_Pk to Alert_msg. Without credit, type 3 is always hidden and type 2
                    ' unless PaymShowCheque; on a sale return only types 1 and 3 remain; with
                    ' cards disallowed, types 2, 4 and 9 go; without due, type 6; otherwise the
                    ' master Hide flag decides.
                    If PaymCreditAllowed = False And (Val(Tender_Dv(Rows)("TenderType") & "") = 2 Or Val(Tender_Dv(Rows)("TenderType") & "") = 3) Then
                        If Val(Tender_Dv(Rows)("TenderType") & "") = 3 Or PaymShowCheque = False Then
                            .Rows(Rows).Visible = False
                            If Alert_msg <> "" Then Alert_msg = Alert_msg & ","
                            Alert_msg = Alert_msg & Val(Tender_Dv(Rows)("Tid_Pk") & "")
                        End If
                    ElseIf PaymSaleReturn = True And Not (Val(Tender_Dv(Rows)("TenderType") & "") = 3 Or Val(Tender_Dv(Rows)("TenderType") & "") = 1) Then
                        .Rows(Rows).Visible = False
                        If Alert_msg <> "" Then Alert_msg = Alert_msg & ","
                        Alert_msg = Alert_msg & Val(Tender_Dv(Rows)("Tid_Pk") & "")
                    ElseIf PaymCreditCardDontAllowed = True And (Val(Tender_Dv(Rows)("TenderType") & "") = 2 Or Val(Tender_Dv(Rows)("TenderType") & "") = 4 Or Val(Tender_Dv(Rows)("TenderType") & "") = 9) Then
                        .Rows(Rows).Visible = False
                        If Alert_msg <> "" Then Alert_msg = Alert_msg & ","
                        Alert_msg = Alert_msg & Val(Tender_Dv(Rows)("Tid_Pk") & "")
                    ElseIf PaymDueAllowed = False And Val(Tender_Dv(Rows)("TenderType") & "") = 6 Then
                        .Rows(Rows).Visible = False
                        If Alert_msg <> "" Then Alert_msg = Alert_msg & ","
                        Alert_msg = Alert_msg & Val(Tender_Dv(Rows)("Tid_Pk") & "")
                    ElseIf Val(Tender_Dv(Rows)("Hide") & "") = 1 Then
                        .Rows(Rows).Visible = False
                        If Alert_msg <> "" Then Alert_msg = Alert_msg & ","
                        Alert_msg = Alert_msg & Val(Tender_Dv(Rows)("Tid_Pk") & "")
                    End If
                    ' The hide list is matched against TenderType and hides only the grid row; it
                    ' adds nothing to Alert_msg. With "2,5", the text ",2,5," is searched for
                    ' ",5," on a TenderType 5 row.
                    If Prop_Hide_Tender_List <> "" Then
                        If (InStr(1, "," & Prop_Hide_Tender_List & ",", "," & Tender_Dv(Rows)("TenderType") & ",")) <> 0 Then
                            .Rows(Rows).Visible = False
                        End If
                    End If

                    ' TenderType 8 rows are hidden in the grid but not added to the filter list.
                    If Val(Tender_Dv(Rows)("TenderType") & "") = 8 Then .Rows(Rows).Visible = False
                    ' For TenderType 3 rows, column 3 holds the customer code instead of the
                    ' master ledger key.
                    If Val(Tender_Dv(Rows)("TenderType") & "") = 3 Then .Item(3, Rows).Value = Prop_Customer_code
                    If Val(Tender_Dv(Rows)("TenderType") & "") = 4 Then
                        ' TenderType 4 and 9 rows look up a bank name by the code in column 3:
                        ' from the offline dataset when ChkOffline is true, otherwise by query.
                        ' The name is copied into column 22.
                        If ChkOffline() = True Then
                            .Item(31, Rows).Value = Con.GetValue_Ds("Bank_Name", "Tender_CreditCard_Mast", "Bank_Code = " & Val(.Item(3, Rows).Value))
                        Else
                            .Item(31, Rows).Value = Con.GetValue("select Bank_Name from Mast_Bank where Bank_Code = " & Val(.Item(3, Rows).Value))
                        End If
                        .Item(22, Rows).Value = .Item(31, Rows).Value

                    End If
                    If Val(Tender_Dv(Rows)("TenderType") & "") = 9 Then
                        If ChkOffline() = True Then
                            .Item(31, Rows).Value = Con.GetValue_Ds("Bank_Name", "Tender_CreditCard_Mast", "Bank_Code = " & Val(.Item(3, Rows).Value))
                        Else
                            .Item(31, Rows).Value = Con.GetValue("select Bank_Name from Mast_Bank where Bank_Code = " & Val(.Item(3, Rows).Value))
                        End If
                        .Item(22, Rows).Value = .Item(31, Rows).Value
                    End If


                    ' Each coupon tender reloads the Tender_Coupdenom table for its own
                    ' Coupon_Code; offline, the view is also filtered by that code. Column 22
                    ' copies column 31 even when no coupon was found and 31 stays blank.
                    If Val(Tender_Dv(Rows)("TenderType") & "") = 5 Then
                        Sql = "select Coupon_Name, Coupon_Code, Coupon_Seq_No_Reg from Mast_Coupon"
                        Sql = Sql & " where Coupon_Code = " & Val(.Item(3, Rows).Value)
                        Con.Remove_DataTable("Tender_Coupdenom", False)

                        Con.Fill_DataSet(Sql, "Tender_Coupdenom", False)
                        If ChkOffline() = True Then
                            Tender_Coupon_Denom_dv = New DataView(Con.Con_DataSet.Tables("Tender_Coupdenom"), "Coupon_Code = " & Val(.Item(3, Rows).Value), "", DataViewRowState.CurrentRows)
                        Else
                            Tender_Coupon_Denom_dv = New DataView(Con.Con_DataSet.Tables("Tender_Coupdenom"), "", "", DataViewRowState.CurrentRows)
                        End If
                        If Tender_Coupon_Denom_dv.Count > 0 Then .Item(31, Rows).Value = Trim(Tender_Coupon_Denom_dv(0)("Coupon_Name") & "")
                        .Item(22, Rows).Value = .Item(31, Rows).Value

                        Tender_Coupon_Denom_dv.Dispose()

                    End If
                    ' Sums the heights of every row, hidden ones included, for the grid height set
                    ' below.
                    Rowh = Rowh + .Rows(Rows).Height
                Next
                ' Making the first cell current ensures CurrentRow is never Nothing when CalcTotal
                ' later writes column 33.
                .CurrentCell = .Item(0, 0)
                ' Pads the grid to twenty rows. The padding rows have an empty column 2, which is
                ' where the loops in Set_TenderData and Collect_Bill_Payments stop.
                If .RowCount < 20 Then .RowCount = 20
                ' Mono scrolls even this hidden grid to its current row, which fails unless the
                ' heading fits as well.
                .Height = Rowh + .ColumnHeadersHeight
            End With
            ' Example: a hide list of "2,5" with hidden ids "3,7" gives the filter "Tid_PK not in
            ' (2,5,3,7)"; with nothing to hide there is no filter. After this point, the Tender_Hide_Tender_List getter returns this filter
            ' expression rather than the list that was set.
            If Alert_msg <> "" And Prop_Hide_Tender_List <> "" Then Alert_msg = "," & Alert_msg
            Prop_Hide_Tender_List = Prop_Hide_Tender_List & Alert_msg
            If Prop_Hide_Tender_List <> "" Then Prop_Hide_Tender_List = "Tid_PK not in (" & Prop_Hide_Tender_List & ")"
            If Prop_Show_Only_Cash = True Then
                ' Cash-only mode replaces the whole filter, dropping both the hide list and the
                ' hidden ids, and keeps only TenderType 1 and 4 rows whose Hide is 0.
                Prop_Hide_Tender_List = "TenderType in (1,4) and Hide = 0"
            End If
            ' The filter applies to Tender_Dv alone, so the panels show only allowed tenders while
            ' the grid keeps every row and its index.
            Tender_Dv.RowFilter = Prop_Hide_Tender_List
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FillTenderDetail", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Routes a tender press: positions the grid on that tender's row, then runs the per-type
    ''' validate-and-store handler, which writes into the current row.
    ''' </summary>
    Private Sub Exitscreen(ByVal CMDOK_Pressed As Boolean, ByVal Sender As Object, ByVal TnderCode As Integer, ByVal TnderType As Integer, Optional ByVal Goto_RowNo As Integer = -1, Optional ByVal Navigate_TenderGrid_MoveDown As Boolean = True)
        'TnderCode -> Tender Code from Tender Grid
        'TnderType -> Tender Type get from Tender Grid OK button selected
        Dim Row As Integer

        Try
            ' With a zero total there is nothing to tender, so presses are ignored.
            If Val(Txt_Total.Text) = 0 Then Exit Sub
            With DgvTender

                Tender_Balance = 0
                Paym_Result = ""
                ' A TenderType of 0 hides and disposes the panel instead of recording a payment.
                If TnderType = 0 Then Me.Hide() : Me.Dispose() : Exit Sub

                'added since during return for loop should goto the right tender method not freom top
                For Row = 0 To .RowCount - 1
                    ' The Set_ handlers write into CurrentRow, so matching column 19 against the
                    ' tender code here picks the row that receives the amount. If no row matches,
                    ' the previous current row stays selected.
                    If Val(.Item(19, Row).Value) = Val(TnderCode) Then
                        .CurrentCell = .Item(0, Row)
                        Exit For
                    End If
                Next

                ' Only TenderType 1 to 6 have handlers; any other type, such as 9, changes nothing
                ' here. A failed validation exits before Search_TextClear, so the rejected amount
                ' stays in the box for correction.
                Select Case TnderType
                    Case 1
                        If Set_CashData(Sender) = False Then Exit Sub
                    Case 2
                        If Set_ChequeData(Sender) = False Then Exit Sub
                    Case 3
                        If Set_CreditData(Sender) = False Then Exit Sub
                    Case 4
                        If Set_CreditCardData(Sender) = False Then Exit Sub
                    Case 5
                        If Set_CouponData(Sender) = False Then Exit Sub
                    Case 6
                        If Set_DueData(Sender) = False Then Exit Sub
                End Select

            End With
            Call Search_TextClear(True) 'added since tag should get cleared when go throgh  tender module
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Exitscreen", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checked only when the tender's prevent-excess flag in column 7 is 1. It rejects a non-zero
    ''' entry when the balance is no longer Pending or when the entry exceeds the pending amount:
    ''' with 40 pending, 50 is refused and 40 accepted. A zero entry always passes.
    ''' </summary>
    Private Function Validate_CashData() As Boolean
        Validate_CashData = True
        Try

            If Val(Txt_Search.Text) <> 0 Then
                With DgvTender
                    If Val(.Item(7, .CurrentRow.Index).Value) = 1 Then
                        With Txt_Search
                            If Not Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Or _
                            (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                                Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Asterisk)
                                Validate_CashData = False : Exit Function
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_CashData", ex)
        End Try
    End Function

    ''' <summary>
    ''' The entry replaces, not adds to, the row's amount: pressing Cash with 50 and then with 20
    ''' leaves 20. A zero or blank entry clears the row. The pressed button shows the stored amount
    ''' through Selling_Text.
    ''' </summary>
    Private Function Set_CashData(ByVal Sender) As Boolean
        Dim Collect_Amount As Double
        Set_CashData = True

        Try

            If Validate_CashData() = False Then Set_CashData = False : Exit Function
            With DgvTender
                Collect_Amount = Val(Txt_Search.Text)
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If Collect_Amount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(1, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                End If
                ' Sender must be a Cls_Button; F8/F9 pass the found tender button, so the cast
                ' holds for keyboard routing too.
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)

            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_CashData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Unlike cash, the excess check here does not depend on column 7, so cheques can never exceed
    ''' the pending amount.
    ''' </summary>
    Private Function Validate_ChequeData() As Boolean
        Validate_ChequeData = True
        Try

            If Val(Txt_Search.Text) <> 0 Then
                With Txt_Search
                    If Not Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Or _
                    (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                        Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Asterisk)
                        Validate_ChequeData = False : Exit Function
                    End If
                End With
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_ChequeData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Besides the amount columns 17, 1 and 14, a cheque entry clears columns 11 to 13, so any
    ''' details stored against an earlier amount do not stay with the new one.
    ''' </summary>
    Private Function Set_ChequeData(ByVal Sender) As Boolean
        Dim Collect_Amount As Double
        Set_ChequeData = True

        Try

            If Validate_ChequeData() = False Then Set_ChequeData = False : Exit Function

            With DgvTender
                Collect_Amount = Val(Txt_Search.Text)
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                .Item(14, .CurrentRow.Index).Value = ""
                .Item(11, .CurrentRow.Index).Value = ""
                .Item(12, .CurrentRow.Index).Value = ""
                .Item(13, .CurrentRow.Index).Value = ""

                If Collect_Amount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(1, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(14, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")

                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)

            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_ChequeData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Same rule as Validate_CashData: the excess check applies only when column 7 is 1.
    ''' </summary>
    Private Function Validate_CouponData() As Boolean
        Validate_CouponData = True
        Try

            If Val(Txt_Search.Text) <> 0 Then
                With DgvTender
                    If Val(.Item(7, .CurrentRow.Index).Value) = 1 Then
                        With Txt_Search
                            If Not Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Or _
                            (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                                Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Asterisk)
                                Validate_CouponData = False : Exit Function
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_CouponData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Clears columns 16 and 18 with the amounts, then writes the amount into 17, 1 and 14 and sets
    ''' column 18 to an empty coupon number.
    ''' </summary>
    Private Function Set_CouponData(ByVal Sender) As Boolean

        Dim Collect_Amount As Double
        Dim couponnoreq As String
        Set_CouponData = True
        Try

            If Validate_CouponData() = False Then Set_CouponData = False : Exit Function

            With DgvTender
                Collect_Amount = Val(Txt_Search.Text)
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                .Item(14, .CurrentRow.Index).Value = ""
                .Item(16, .CurrentRow.Index).Value = ""
                .Item(18, .CurrentRow.Index).Value = ""
                If Collect_Amount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(1, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(14, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    couponnoreq = ""
                    .Item(18, .CurrentRow.Index).Value = couponnoreq
                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_CouponData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Card amounts are always held to the pending balance, whatever column 7 holds.
    ''' </summary>
    Private Function Validate_CreditCardData() As Boolean
        Validate_CreditCardData = True
        Try

            If Val(Txt_Search.Text) <> 0 Then
                With Txt_Search
                    If Not Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Or _
                    (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                        Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Asterisk)
                        Validate_CreditCardData = False : Exit Function
                    End If
                End With
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_CreditCardData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Stores the card amount in columns 17, 1 and 14 and clears column 16, then recalculates.
    ''' </summary>
    Private Function Set_CreditCardData(ByVal Sender) As Boolean
        Dim Collect_Amount As Double
        Set_CreditCardData = True

        Try
            If Validate_CreditCardData() = False Then Set_CreditCardData = False : Exit Function
            With DgvTender
                Collect_Amount = Val(Txt_Search.Text)
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                .Item(14, .CurrentRow.Index).Value = ""
                .Item(16, .CurrentRow.Index).Value = ""
                If Collect_Amount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(1, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(14, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_CreditCardData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Credit amounts are always held to the pending balance.
    ''' </summary>
    Private Function Validate_CreditData() As Boolean
        Validate_CreditData = True
        Try

            If Val(Txt_Search.Text) <> 0 Then
                With Txt_Search
                    If Not Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Or _
                    (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                        Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Asterisk)
                        Validate_CreditData = False : Exit Function
                    End If
                End With
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_CreditData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Credit stores only columns 17 and 1; column 3 of this row already holds the customer code
    ''' set by FillTenderDetail.
    ''' </summary>
    Private Function Set_CreditData(ByVal Sender) As Boolean
        Dim Collect_Amount As Double
        Set_CreditData = True

        Try
            If Validate_CreditData() = False Then Set_CreditData = False : Exit Function
            With DgvTender
                Collect_Amount = Val(Txt_Search.Text)
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If Collect_Amount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(1, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_CreditData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Due amounts are always held to the pending balance.
    ''' </summary>
    Private Function Validate_DueData() As Boolean
        Validate_DueData = True
        Try

            If Val(Txt_Search.Text) <> 0 Then
                With Txt_Search
                    If Not Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND" Or _
                    (Val(Txt_Search.Text) > Val(Txt_Balance.Text) And Mid(Lbl_Balance.Text, 1, 4).ToUpper = "PEND") Then
                        Bp_Confirm("Excess tender not allowed", Me.Name, MessageBoxIcon.Asterisk)
                        Validate_DueData = False : Exit Function
                    End If
                End With
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_DueData", ex)
        End Try
    End Function

    ''' <summary>
    ''' Due stores only columns 17 and 1, the same as credit.
    ''' </summary>
    Private Function Set_DueData(ByVal Sender) As Boolean
        Dim Collect_Amount As Double
        Set_DueData = True

        Try

            If Validate_DueData() = False Then Set_DueData = False : Exit Function
            With DgvTender
                Collect_Amount = Val(Txt_Search.Text)
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If Collect_Amount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                    .Item(1, .CurrentRow.Index).Value = Format(Collect_Amount, "#0.00")
                End If
                CType(Sender, Cls_Button).Selling_Text = .Item(17, .CurrentRow.Index).Value
                CalcTotal(0)
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_DueData", ex)
        End Try
    End Function

    ''' <summary>
    ''' A non-zero percent appears on its button and clears the amount button, so the percent takes
    ''' precedence; a zero percent clears only its own button.
    ''' </summary>
    Private Sub Show_Cash_Disc_Perc()

        If Prop_Show_Only_Cash = True Then Exit Sub
        Btn_Dis_Perc.Selling_Text = ""
        If Not Prop_Cash_Disc_Perc = 0 Then
            Btn_Dis_Perc.Selling_Text = Format(Prop_Cash_Disc_Perc, "#0.00")
            Btn_Dis_Amt.Selling_Text = ""
        End If
    End Sub

    Private Sub Show_Cash_Disc_Amt()

        If Prop_Show_Only_Cash = True Then Exit Sub
        Btn_Dis_Amt.Selling_Text = ""
        ' The amount is shown only while no percent discount is set, matching the precedence in
        ' Show_Cash_Disc_Perc.
        If Prop_Cash_Disc_Perc = 0 And Not Prop_Cash_Disc_Amt = 0 Then
            Btn_Dis_Amt.Selling_Text = Format(Prop_Cash_Disc_Amt, "#0.00")
        End If
    End Sub

    Private Sub Show_Split_Data()

        If Prop_Show_Only_Cash = True Then Exit Sub
        Btn_Split.Label_Text = "Split 1/n"
        Btn_Split.Selling_Text = ""
        If Not Val(Prop_Split_Count) = 0 Then
            Btn_Split.Label_Text = "Split 1/" & Prop_Split_Count
            ' The share divides the undiscounted Prop_Total_Amount: 100 split 3 shows "Split 1/3"
            ' and 33.33.
            Btn_Split.Selling_Text = Format(Prop_Total_Amount / Prop_Split_Count, "#0.00")
        End If
    End Sub

    Private Sub Reset_Total()
        Try
            ' The balance counts what is already collected, as CalcTotal shows it; the collected
            ' tender rows stay as they are until the next CalcTotal.
            Txt_Total.Text = Format(Prop_Total_Amount, "#0.00")
            ' Example: a new total of 150 with 100 collected shows 50.00 Pending; a total of 80
            ' with 100 collected shows 20.00 Return.
            Txt_Balance.Text = Format(Math.Abs(Prop_Total_Amount - Val(Txt_Collect.Text)), "#0.00")
            Set_Balance_Colour(Val(Txt_Collect.Text) >= Prop_Total_Amount)
            Show_Split_Data()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Reset_Total", ex)
        End Try
    End Sub

    ''' <summary>This sub use to check for entered tender details and recalculate tender balance and Total amt</summary>
    Private Sub CalcTotal(ByVal EnterAmount As Double)
        Dim Total_Amt As Double
        Dim Row As Integer
        Dim Alert_Msg As String = ""
        Dim Bal_Amt As Double
        Dim Collect_Amt As Double

        Try

            With DgvTender
                ' Starts from PaymAdvanceAmt, so an advance counts as collected before any tender
                ' row is added.
                Collect_Amt = PaymAdvanceAmt
                Bal_Amt = 0
                For Row = 0 To .RowCount - 1
                    Bal_Amt = Bal_Amt + Val(.Item(16, Row).Value)
                    Collect_Amt = Collect_Amt + Val(.Item(1, Row).Value)

                    If Not Val(.Item(1, Row).Value) = 0 Then
                        If Alert_Msg <> "" Then Alert_Msg = Alert_Msg & vbLf
                        ' Builds one summary line per tender holding an amount, from the text
                        ' between the first and second "." of column 0: "0. Cash" with 50 gives "
                        ' Cash: 50.00". Lines are joined with line feeds and sent as
                        ' Tender_Status's second argument.
                        Alert_Msg = Alert_Msg & Split(.Item(0, Row).Value, ".").ToArray()(1) & ": " & Format(Val(.Item(1, Row).Value), "#0.00")
                    End If
                Next

                Txt_Collect.Text = Format(Val(Collect_Amt), "#0.00")
                Total_Amt = Val(Txt_Total.Text)
                ' The balance is a magnitude whose direction comes from the label: a total of 100
                ' with 120 collected gives 20.00, marked Return below.
                Txt_Balance.Text = Format(Math.Abs(Total_Amt - Collect_Amt), "#0.00")

                ' Zero collected is shown as blank; readers use Val, which still reads it as 0.
                If Val(Txt_Collect.Text) = 0 Then Txt_Collect.Text = ""
                If Val(Txt_Collect.Text) >= Val(Total_Amt) Then
                    Set_Balance_Colour(True)
                Else
                    Set_Balance_Colour(False)
                End If

                With DgvTender
                    ' The current row's return amount is reset to 0 first, so a stale value does
                    ' not linger, then set to the balance only when the label reads Return and the
                    ' balance is non-zero.
                    .Item(33, .CurrentRow.Index).Value = 0
                    If UCase(Mid(Lbl_Balance.Text, 1, 4)) = "RETU" And Not Val(Txt_Balance.Text) = 0 Then .Item(33, .CurrentRow.Index).Value = Val(Txt_Balance.Text)
                End With

                ' Payment_Result is rebuilt before the event so handlers of Tender_Status read the
                ' value matching the new balance.
                Set_TenderData()
                RaiseEvent Tender_Status(Prop_Payment_Result, Alert_Msg, Txt_Collect.Text)
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "CalcTotal", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The label text is the state flag: the validators, CalcTotal and Close test its first four
    ''' letters ("PEND" or "RETU"), so changing these words changes behaviour.
    ''' </summary>
    Private Sub Set_Balance_Colour(ByVal Isreturn As Boolean)
        If Isreturn Then
            Lbl_Balance.Text = "Return :"
            Lbl_Balance.ForeColor = MyTheme.UserColourBoldBackColor
            Txt_Balance.ForeColor = MyTheme.UserColourBoldBackColor
        Else
            Lbl_Balance.Text = "Pending :"
            Lbl_Balance.ForeColor = Color.Red
            Txt_Balance.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Serializes every tender row holding an amount into Prop_Payment_Result and copies the
    ''' balance magnitude into Tender_Balance.
    ''' </summary>
    Private Sub Set_TenderData()
        Dim Cols As Integer
        Dim Row As Integer
        Dim Rows As String
        Dim Cols_s As String
        Dim Prop_Payment_Result_Tmp As String

        Try
            With DgvTender
                Prop_Payment_Result_Tmp = ""
                Prop_Payment_Result = Prop_Payment_Result_Tmp
                For Row = 0 To .RowCount - 1
                    ' Stops at the first padding row, whose TenderType cell is empty.
                    If Val(.Item(2, Row).Value) = 0 Then Exit For
                    If Not Val(.Item(17, Row).Value) = 0 Then
                        Cols_s = ""
                        For Cols = 0 To .ColumnCount - 1
                            ' The separator is skipped while the built string is still blank;
                            ' column 0 of a loaded row holds its numbered description, so every
                            ' later cell is preceded by "!#%&".
                            If Not Trim(Cols_s) = "" Then Cols_s = Cols_s & "!#%&"
                            Cols_s = Cols_s & .Item(Cols, Row).Value
                        Next
                        If Not Trim(Prop_Payment_Result_Tmp) = "" Then Prop_Payment_Result_Tmp = Prop_Payment_Result_Tmp & "@$^*"
                        Prop_Payment_Result_Tmp = Prop_Payment_Result_Tmp & Cols_s
                    End If
                Next
                Tender_Balance = 0
                ' Tender_Balance receives the balance magnitude whether it is pending or return.
                Tender_Balance = Val(Txt_Balance.Text)
                Prop_Payment_Result = Prop_Payment_Result_Tmp
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_TenderData", ex)
        End Try
    End Sub

End Class
