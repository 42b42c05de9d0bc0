''' <summary>
''' Panel that turns the rows of a DataView into a grid of buttons, Rows_Count by Columns_Count per
''' page, with a bar of numbered page buttons docked along the bottom. The caller sets Panel_Type,
''' DView and the grid size, then calls On_CreateControl or Load_Controls. Load_Controls sorts the
''' rows by the column that the panel type uses and works out the page count. It then rebuilds the
''' page bar and fills page 1 through Fill_Buttons. Clicking a page button refills the grid for that
''' page, and clicking an item button raises Button_Selected with a view of that button's own rows.
''' </summary>
Public Class Cls_BtnPanel

    Inherits Panel
#Region "Variable Declaration"
    ''' <summary>
    ''' Colour set for every button. Its theme is chosen in the constructor, and the per-type colour
    ''' properties are read from it on each load.
    ''' </summary>
    Private MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' Holds only the most recently built item button; each one lives on in Flp_Item.Controls, and
    ''' this field is just the working reference while filling.
    ''' </summary>
    Private Btn_Cls As Cls_Button
    ''' <summary>
    ''' Holds only the most recently built page button, as Btn_Cls does for item buttons.
    ''' </summary>
    Private Btn_Page As Cls_Button

    ''' <summary>
    ''' Holds the item buttons. As a FlowLayoutPanel it places them left to right and wraps rows by
    ''' their width, so Fill_Buttons only sets sizes, never positions.
    ''' </summary>
    Private Flp_Item As New FlowLayoutPanel
    ''' <summary>
    ''' Page bar. It is a plain Panel, so page buttons need the explicit Left and Top that
    ''' Load_Controls sets.
    ''' </summary>
    Private Flp_Page As New Panel

    ''' <summary>
    ''' Side length of each square page button; the page bar is this plus 4 pixels tall.
    ''' </summary>
    Private Button_Height As Integer = 40

    ''' <summary>
    ''' Chooses the sort column, key column, font and colours used throughout a load.
    ''' </summary>
    Private Prop_Panel_Type As Enum_ButtonType
    ''' <summary>
    ''' The caller's rows. Load_Controls sets their Sort in place for most panel types, so the
    ''' caller's view is left sorted that way.
    ''' </summary>
    Private Prop_DView As New DataView
    ''' <summary>
    ''' The rows that become buttons: a distinct category table for Category panels, otherwise the
    ''' very same object as Prop_DView.
    ''' </summary>
    Private Prop_Tmp_Dv As DataView
    Private Prop_Columns_Count As Integer
    Private Prop_Rows_Count As Integer
    ''' <summary>
    ''' When False, the page bar is hidden if every row fits on one page.
    ''' </summary>
    Private Prop_Show_PageCount As Boolean = True
#End Region

#Region "Properties"

    Public Property Panel_Type() As Enum_ButtonType
        Get
            Return Prop_Panel_Type
        End Get
        Set(value As Enum_ButtonType)
            Prop_Panel_Type = value
        End Set
    End Property


    Public Property DView() As DataView
        Get
            Return Prop_DView
        End Get
        Set(value As DataView)
            Prop_DView = value
        End Set
    End Property

    Public Property Columns_Count() As Integer
        Get
            Return Prop_Columns_Count
        End Get
        Set(value As Integer)
            Prop_Columns_Count = value
        End Set
    End Property

    Public Property Rows_Count() As Integer
        Get
            Return Prop_Rows_Count
        End Get
        Set(value As Integer)
            Prop_Rows_Count = value
        End Set
    End Property

    Public Property Show_PageCount() As Boolean
        Get
            Return Prop_Show_PageCount
        End Get
        Set(value As Boolean)
            Prop_Show_PageCount = value
        End Set
    End Property
#End Region

#Region "New"

    ''' <summary>
    ''' Only builds the two docked sub-panels; no buttons exist until Load_Controls runs. Any
    ''' exception is shown through ShowErrorMsg and swallowed, which can leave the panel partly set
    ''' up.
    ''' </summary>
    Public Sub New() 'Constructor
        Try
            MyTheme.UserColourTheme = Def_MyColour

            'Initial Page Control
            With Flp_Page
                .Parent = Me
                .Name = "Flp_Page"
                .Margin = New Padding(5)
                ' Starts at full height; Load_Controls may later shrink it to 3 and hide it.
                .Height = Button_Height + 4
                .Dock = DockStyle.Bottom
                .BackColor = Color.White
            End With

            With Flp_Item
                .Parent = Me
                .Margin = New Padding(5)
                .Name = "Flp_Item"
                .Dock = DockStyle.Top
                .BackColor = Color.White
            End With

        Catch exp As Exception
            ShowErrorMsg(exp.Message, "Panel-New")
        End Try
    End Sub
#End Region

#Region "Events"

    ''' <summary>
    ''' Raised only for item buttons, because page buttons are handled inside the panel. Dv is
    ''' whatever the item button reports, and Fill_Buttons gives each button its own filtered view.
    ''' </summary>
    Public Event Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)

    ''' <summary>
    ''' Named differently from the framework's OnCreateControl and declared Overloads, so WinForms
    ''' does not call it. The owner must call it after setting Panel_Type, DView, Rows_Count and
    ''' Columns_Count. It sizes the item area to what the page bar leaves and then loads.
    ''' </summary>
    Public Overloads Sub On_CreateControl()
        MyBase.OnCreateControl()
        Flp_Item.Height = Me.ClientSize.Height - Flp_Page.Height
        Load_Controls()
    End Sub

    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        RaiseEvent Button_Selected(Sender, Dv)
    End Sub

    Private Sub Obj_PageButton_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        ' Page buttons are named with their page number, so Val of the sender's name gives the
        ' page to fill. For example, the button named 3 fills the rows from index 2 × slots per
        ' page. The name is read late-bound through Object.
        Fill_Buttons(Val(Sender.name))
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds everything from the current properties and can be called again after DView or the
    ''' grid size changes, because the old buttons are disposed first. Rows_Count and Columns_Count
    ''' are divisors in the page and size arithmetic, so both need positive values.
    ''' </summary>
    Public Sub Load_Controls()

        Dim Middle_X, It As Integer
#Region "Set Button Size"
        ' Used as the horizontal gap between page buttons, not as a height.
        Dim Buttons_Height As Integer = 10
#End Region
        Dim Prop_Page_Count As Integer

        Try
#Region "Load Page"

            With Flp_Page
                ' Old page buttons are disposed before the page count is worked out again.
                Clear_Dispose(.Controls)
                ' The page bar is hidden only when the page count is switched off and all rows fit
                ' on one page. Otherwise it is shown again at its full height.
                If Prop_Show_PageCount = False And Prop_DView.Count <=
                    (Prop_Rows_Count * Prop_Columns_Count) Then
                    .Visible = False
                    ' Hidden but still 3 pixels high, so the item area below gets the client
                    ' height minus 3.
                    .Height = 3
                Else
                    .Visible = True
                    .Height = Button_Height + 4
                End If
            End With

#End Region

#Region "Load Item"

            With Flp_Item
                Clear_Dispose(.Controls)
                ' This has to run after the page bar height is settled above, because the item
                ' area takes the rest of the client height.
                .Height = Me.ClientSize.Height - Flp_Page.Height
            End With

            If Prop_Panel_Type = Enum_ButtonType.Category Then
                ' Category panels show one button per category, not per row. ToTable with True
                ' keeps rows distinct over the three category columns together, and the new view
                ' orders them by Maj_Order. The full rows stay in Prop_DView for the per-button
                ' views.
                Prop_DView.Sort = "Maj_Code"
                Prop_Tmp_Dv = New DataView(Prop_DView.ToTable(True, "Maj_Code", "Maj_Name", "Maj_Order"), _
                         "", "Maj_Order", DataViewRowState.CurrentRows)
            ElseIf Prop_Panel_Type = Enum_ButtonType.Action Then
                Prop_DView.Sort = "Func_Order"
                ' From here on, each type sorts the caller's view in place and uses it directly as
                ' the button source.
                Prop_Tmp_Dv = Prop_DView
            ElseIf Prop_Panel_Type = Enum_ButtonType.Denomination Then
                Prop_DView.Sort = "Denom_Amt Desc"
                Prop_Tmp_Dv = Prop_DView
            ElseIf Prop_Panel_Type = Enum_ButtonType.Tender_Type Then
                Prop_DView.Sort = "DisplayOrder"
                Prop_Tmp_Dv = Prop_DView
            ElseIf Prop_Panel_Type = Enum_ButtonType.Steward Then
                Prop_DView.Sort = "Stew_Order"
                Prop_Tmp_Dv = Prop_DView
            ElseIf (Prop_Panel_Type = Enum_ButtonType.Menu) Or (Prop_Panel_Type = Enum_ButtonType.SubMenu) Then
                Prop_DView.Sort = "Menu_Order"
                Prop_Tmp_Dv = Prop_DView
            ElseIf Prop_Panel_Type = Enum_ButtonType.Table Then
                Prop_DView.Sort = "Table_OrderBy"
                Prop_Tmp_Dv = Prop_DView
            ElseIf Prop_Panel_Type = Enum_ButtonType.Delivery_Order Then
                Prop_DView.Sort = "Delivery_OrderBy"
                Prop_Tmp_Dv = Prop_DView
            ElseIf Prop_Panel_Type = Enum_ButtonType.Takeaway_Order Then
                Prop_DView.Sort = "TakeAway_OrderBy"
                Prop_Tmp_Dv = Prop_DView
            ElseIf Prop_Panel_Type = Enum_ButtonType.Kitchen_Notes Then
                Prop_DView.Sort = "Kn_Name"
                Prop_Tmp_Dv = Prop_DView
            Else
                ' Types without a branch here, such as Product, keep whatever order the caller's
                ' view already has.
                Prop_Tmp_Dv = Prop_DView
            End If


            It = Prop_Tmp_Dv.Count
            ' Slots per page is Rows_Count × Columns_Count, and the row count divided by it is
            ' passed to Get_Int_From_Double with True to get the number of pages. Example: 25 rows
            ' on a 4 × 3 grid gives 25 / 12 ≈ 2.08 before conversion.
            Prop_Page_Count = ModKeyPress.Get_Int_From_Double(Prop_Tmp_Dv.Count / (Prop_Rows_Count * Prop_Columns_Count), True)

            ' This is the start X for the page buttons. Example: width 600 and 3 pages gives (600
            ' - (120 + 20)) / 2 = 230. Assigning the Double to an Integer rounds it.
            Middle_X = (Flp_Page.ClientSize.Width - ((Button_Height * Prop_Page_Count) + (Buttons_Height * (Prop_Page_Count - 1)))) / 2

            'Fill Page button
            For Page_Count = 1 To Prop_Page_Count
                ' One button is built per page, and each is placed one button width plus the
                ' 10-pixel gap to the right of the previous one, so the row starts at the centred
                ' Middle_X.
                Btn_Page = New Cls_Button
                With Btn_Page
                    ' The page number used as the name is what Obj_PageButton_Selected reads back.
                    .Name = Page_Count
                    .Top = 2
                    .Left = Middle_X
                    .Width = Button_Height
                    .Height = Button_Height
                    .Button_Type = Enum_ButtonType.Normal
                    .Label_Text = Page_Count
                    .Item_Position = Enum_Item_Position.Middle
                    .IsGradient = True

                    If Prop_Panel_Type = Enum_ButtonType.Category Then
                        ' Page buttons take the panel type's theme colours with the two back
                        ' colours in reverse order to the item buttons, except SubMenu, which uses
                        ' the same order for both.
                        .BackColour_1 = MyTheme.UserColourCategoryBackColor2
                        .BackColour_2 = MyTheme.UserColourCategoryBackColor1
                        .ForeColour = MyTheme.UserColourCategoryForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Action Then
                        .BackColour_1 = MyTheme.UserColourFunctionBackColor2
                        .BackColour_2 = MyTheme.UserColourFunctionBackColor1
                        .ForeColour = MyTheme.UserColourFunctionForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Denomination Then
                        .BackColour_1 = MyTheme.UserColourDenomBackColor2
                        .BackColour_2 = MyTheme.UserColourDenomBackColor1
                        .ForeColour = MyTheme.UserColourDenomForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Tender_Type Then
                        .BackColour_1 = MyTheme.UserColourTenderBackColor2
                        .BackColour_2 = MyTheme.UserColourTenderBackColor1
                        .ForeColour = MyTheme.UserColourTenderForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Table Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor2
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor1
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Delivery_Order Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor2
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor1
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Takeaway_Order Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor2
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor1
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Kitchen_Notes Then
                        .BackColour_1 = MyTheme.UserColourKitchenNoteBackColor2
                        .BackColour_2 = MyTheme.UserColourKitchenNoteBackColor1
                        .ForeColour = MyTheme.UserColourKitchenNoteForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Steward Then
                        .BackColour_1 = MyTheme.UserColourStewBackColor2
                        .BackColour_2 = MyTheme.UserColourStewBackColor1
                        .ForeColour = MyTheme.UserColourStewForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Menu Then
                        .BackColour_1 = MyTheme.UserColourMenuBackColor2
                        .BackColour_2 = MyTheme.UserColourMenuBackColor1
                        .ForeColour = MyTheme.UserColourMenuForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.SubMenu Then
                        .BackColour_1 = MyTheme.UserColourSubMenuBackColor1
                        .BackColour_2 = MyTheme.UserColourSubMenuBackColor2
                        .ForeColour = MyTheme.UserColourSubMenuForeColor
                    Else
                        .BackColour_1 = MyTheme.UserColourButtonBackColor2
                        .BackColour_2 = MyTheme.UserColourButtonBackColor1
                        .ForeColour = MyTheme.UserColourButtonForeColor
                    End If
                    .Font = New Font("Verdana", 12, FontStyle.Regular)
                    ' Advances the next left edge by 40 + 10. Example: a start of 230 places three
                    ' page buttons at 230, 280 and 330.
                    Middle_X += Button_Height + Buttons_Height
                    AddHandler .Button_Selected, AddressOf Obj_PageButton_Selected
                End With
                ' With a single page, the button is built and given a handler but never added, so
                ' the page bar stays empty.
                If Prop_Page_Count > 1 Then
                    Flp_Page.Controls.Add(Btn_Page)
                    Btn_Page.On_CreateControl()
                End If
            Next


            ' Every load starts on page 1.
            Fill_Buttons(1)

#End Region

        Catch exp As Exception
            ' Errors are shown and swallowed, which may leave the page bar cleared or only partly
            ' filled.
            ShowErrorMsg(exp.Message, "Panel-Load_Controls")
        End Try
    End Sub

    ''' <summary>
    ''' Builds exactly Rows_Count × Columns_Count buttons for the given 1-based page and sizes them
    ''' so the grid fills Flp_Item. Slots past the last row are padded with empty buttons, so the
    ''' grid is always full.
    ''' </summary>
    Private Sub Fill_Buttons(ByVal _CurPage As Integer)
        ' The item panel's margin, 5 from the constructor, serves as both the gap between buttons
        ' and the edge allowance.
        Dim Spacing As Integer = Flp_Item.Margin.Bottom
        Dim Tmp_Height, Tmp_Width, New_Height As Integer
        Try
            Tmp_Height = Flp_Item.ClientSize.Height
            Tmp_Width = Flp_Item.ClientSize.Width

            ' New_Height holds the button width, despite its name. It is the client width minus
            ' edge spacing (two edges for several columns, one for a single column), minus the
            ' gaps between columns, divided by the column count. Example: width 600 with 3 columns
            ' gives 600 − 10 = 590, then 590 − 10 = 580, then 580 / 3 ≈ 193.3 before conversion.
            New_Height = Get_Int_From_Double(Tmp_Width - Spacing * IIf(Prop_Columns_Count > 1, 2, 1), False)
            New_Height = Get_Int_From_Double(New_Height - Spacing * (Prop_Columns_Count - 1), False)
            New_Height = Get_Int_From_Double(New_Height / Prop_Columns_Count, False)

            Dim Middle_Button, New_Width As Integer
            ' New_Width likewise holds the button height. It is the client height minus one or two
            ' spacings depending on whether the page bar is visible, minus the row gaps, divided
            ' by Rows_Count. Example: height 400, page bar visible and 4 rows give 400 − 10 = 390,
            ' then 390 − 15 = 375, then 375 / 4 = 93.75 before conversion.
            New_Width = Get_Int_From_Double(Tmp_Height - Spacing * IIf(Flp_Page.Visible = True, 2, 1), False)
            New_Width = Get_Int_From_Double(New_Width - Spacing * (Prop_Rows_Count - 1), False)
            New_Width = Get_Int_From_Double(New_Width / Prop_Rows_Count, False)

            Dim Start_Loop, End_Loop, Current_Button As Integer

            ' Middle_Button is the number of slots per page.
            Middle_Button = Prop_Rows_Count * Prop_Columns_Count
            ' Zero-based row range for the page. For a 4 × 3 grid, page 2 covers indices 12 to 23.
            Start_Loop = (Middle_Button * (_CurPage - 1))
            End_Loop = Start_Loop + (Middle_Button - 1)

            ' The previous page's buttons are disposed before the new set is added.
            Clear_Dispose(Flp_Item.Controls)
            For current_button = Start_Loop To End_Loop

                Btn_Cls = New Cls_Button
                With Btn_Cls
                    ' Slots past the last row become placeholders named <<Empty>> with Item_Code
                    ' -99. They still get colours, size and the click handler like real buttons.
                    If current_button > (Prop_Tmp_Dv.Count - 1) Then
                        .Name = "<<Empty>>"
                        .Item_Code = "-99"
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Category Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Maj_Code") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Maj_Code") & ""
                        ' Each button gets its own view over a copy of all rows, filtered on its
                        ' key with the value quoted as text. For a category, that is all rows of
                        ' that category, ordered by Item_Order.
                        .DView = New DataView(Prop_DView.ToTable, "Maj_Code = '" & .Name & "'", "Item_Order", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 12, FontStyle.Regular)
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Action Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Func_Code") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Func_Code") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Func_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 10, FontStyle.Regular)
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Denomination Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Denom_Amt") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Denom_Amt") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Denom_Amt = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 12, FontStyle.Regular)
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Tender_Type Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Tid_Pk") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Tid_Pk") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Tid_Pk = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 12, FontStyle.Regular)
                        .Selling_Position = Enum_Selling_Position.Bottom
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Table Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Table_No") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Table_No") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Table_No = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 20, FontStyle.Regular)
                        .Selling_Position = Enum_Selling_Position.Bottom
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Delivery_Order Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Bill_Cust_Code") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Bill_Cust_Code") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Bill_Cust_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 20, FontStyle.Regular)
                        .Selling_Position = Enum_Selling_Position.Bottom
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Takeaway_Order Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Bill_Cust_Code") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Bill_Cust_Code") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Bill_Cust_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 20, FontStyle.Regular)
                        .Selling_Position = Enum_Selling_Position.Bottom
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Kitchen_Notes Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Kn_Code") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Kn_Code") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Kn_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 12, FontStyle.Regular)
                        .Selling_Position = Enum_Selling_Position.Bottom
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Steward Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Stew_Code") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Stew_Code") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Stew_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 12, FontStyle.Regular)
                        .Selling_Position = Enum_Selling_Position.Bottom
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Menu Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Menu_Id") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Menu_Id") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Menu_Id = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Arial", 12, FontStyle.Regular)
                        .Selling_Position = Enum_Selling_Position.Bottom
                        .ImageFile = Prop_Tmp_Dv.Item(current_button)("Menu_Image") & ""
                    ElseIf Prop_Panel_Type = Enum_ButtonType.SubMenu Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Menu_Id") & ""
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Menu_Id") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Menu_Id = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 12, FontStyle.Regular)
                        .Selling_Position = Enum_Selling_Position.Bottom
                        .ImageFile = Prop_Tmp_Dv.Item(current_button)("Menu_Image") & ""
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Product Then
                        .Name = Prop_Tmp_Dv.Item(current_button)("Item_Code") & ""
                        ' Product buttons are named by Item_Code but carry Maj_Code as their
                        ' Item_Code.
                        .Item_Code = Prop_Tmp_Dv.Item(current_button)("Maj_Code") & ""
                        .DView = New DataView(Prop_DView.ToTable, "Item_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                        .Font = New Font("Verdana", 8, FontStyle.Regular)
                        .IsAutoShrink = True
                    End If
                    ' Category colours are the default. The branches below replace them for each
                    ' type they name, while Category and any unnamed type keep them.
                    .BackColour_1 = MyTheme.UserColourCategoryBackColor1
                    .BackColour_2 = MyTheme.UserColourCategoryBackColor2
                    .ForeColour = MyTheme.UserColourCategoryForeColor
                    .Button_Type = Prop_Panel_Type
                    .Item_Position = Enum_Item_Position.Middle

                    If Prop_Panel_Type = Enum_ButtonType.Product Then
                        .BackColour_1 = MyTheme.UserColourButtonBackColor1
                        .BackColour_2 = MyTheme.UserColourButtonBackColor2
                        .ForeColour = MyTheme.UserColourButtonForeColor
                        .Item_Position = Enum_Item_Position.Bottom
                        .Selling_Position = Enum_Selling_Position.Bottom
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Action Then
                        .BackColour_1 = MyTheme.UserColourFunctionBackColor1
                        .BackColour_2 = MyTheme.UserColourFunctionBackColor2
                        .ForeColour = MyTheme.UserColourFunctionForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Denomination Then
                        .BackColour_1 = MyTheme.UserColourDenomBackColor1
                        .BackColour_2 = MyTheme.UserColourDenomBackColor2
                        .ForeColour = MyTheme.UserColourDenomForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Tender_Type Then
                        .BackColour_1 = MyTheme.UserColourTenderBackColor1
                        .BackColour_2 = MyTheme.UserColourTenderBackColor2
                        .ForeColour = MyTheme.UserColourTenderForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Table Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor1
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor2
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                        ' Table colour follows the Table_Status of the table's first row. A status
                        ' of 2 or 3 switches to the occupied or payment colours, and any other
                        ' value, or no row at all, keeps the available colours.
                        If .DView.Count > 0 Then
                            If Val(.DView.Item(0)("Table_Status") & "") = 2 Then
                                'Ocuppied
                                .BackColour_1 = MyTheme.UserColourTableOcuBackColor1
                                .BackColour_2 = MyTheme.UserColourTableOcuBackColor2
                                .ForeColour = MyTheme.UserColourTableOcuForeColor
                            ElseIf Val(.DView.Item(0)("Table_Status") & "") = 3 Then
                                'Payment
                                .BackColour_1 = MyTheme.UserColourTablePaymBackColor1
                                .BackColour_2 = MyTheme.UserColourTablePaymBackColor2
                                .ForeColour = MyTheme.UserColourTablePaymForeColor
                            End If
                        End If
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Delivery_Order Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor1
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor2
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Takeaway_Order Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor1
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor2
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Kitchen_Notes Then
                        .BackColour_1 = MyTheme.UserColourKitchenNoteBackColor1
                        .BackColour_2 = MyTheme.UserColourKitchenNoteBackColor2
                        .ForeColour = MyTheme.UserColourKitchenNoteForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Steward Then
                        .BackColour_1 = MyTheme.UserColourStewBackColor1
                        .BackColour_2 = MyTheme.UserColourStewBackColor2
                        .ForeColour = MyTheme.UserColourStewForeColor
                    ElseIf Prop_Panel_Type = Enum_ButtonType.Menu Then
                        .BackColour_1 = MyTheme.UserColourMenuBackColor1
                        .BackColour_2 = MyTheme.UserColourMenuBackColor2
                        .ForeColour = MyTheme.UserColourMenuForeColor
                        .Item_Position = Enum_Item_Position.Right
                        .Selling_Position = Enum_Selling_Position.Right
                    ElseIf Prop_Panel_Type = Enum_ButtonType.SubMenu Then
                        .BackColour_1 = MyTheme.UserColourSubMenuBackColor1
                        .BackColour_2 = MyTheme.UserColourSubMenuBackColor2
                        .ForeColour = MyTheme.UserColourSubMenuForeColor
                        .Item_Position = Enum_Item_Position.Bottom
                        .Selling_Position = Enum_Selling_Position.Right
                    End If
                    .IsGradient = True
                    ' Width and height look swapped only by name: New_Height was worked out from
                    ' the width and New_Width from the height.
                    .Width = New_Height
                    .Height = New_Width
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
                ' The button is added first and then its On_CreateControl is called, the same
                ' order used for page buttons.
                Flp_Item.Controls.Add(Btn_Cls)
                Btn_Cls.On_CreateControl()
            Next
        Catch exp As Exception
            ShowErrorMsg(exp.Message, "Panel-Fill_Buttons")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the controls to an array before clearing, so disposing never walks a collection that
    ''' is changing. An empty collection gives Old(-1), a zero-length array, and nothing is
    ''' disposed.
    ''' </summary>
    Private Sub Clear_Dispose(ByVal Ctls As Control.ControlCollection)
        Dim Old(Ctls.Count - 1) As Control
        Ctls.CopyTo(Old, 0)
        Ctls.Clear()
        For Each Ctl As Control In Old
            ' Clear has already detached each control, so here it is only released.
            Ctl.Dispose()
        Next
    End Sub
End Class
