' Runs one master-maintenance screen that serves ten kinds of simple record (major, minor and
' inter category, area, steward, delivery boy, discount, table, kitchen notes and kitchen), chosen
' by Prop_Master_Type. DesignForm must run first: it sets ScreenCode and the heading texts,
' positions the panel, shows the extra fields each type needs, and gives the CatMajor_Lov grid its
' SQL, captions, widths and sort column. Fill_CatMajor_Control later copies the grid's current row
' into the edit controls by the column aliases that DesignForm's query defines (Code, Id, Name,
' Status, plus per-type ones), so a query and the matching reads must change together.
' FuncKey_Click turns a clicked function-key button into a program code through the ScreenCode
' that DesignForm set, and hands it to FunctionKey_Action. Each method catches its own exceptions
' and reports them through ShowErrorMsg with the form and method name instead of letting them
' propagate.
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form


    Public Sub DesignForm()
        Try

            ' Each branch sets ScreenCode, which both Design_Function_Key below and FuncKey_Click
            ' depend on; if Prop_Master_Type matches none of the branches, ScreenCode keeps
            ' whatever value it already holds and the headings are left unchanged.
            If Prop_Master_Type = Screen_Type.Major_Cat Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_Major_Cat
                Set_FormHead_Label(Lblformhead, Me.Width, "Major Category Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Major Category", MyTheme)

            ElseIf Prop_Master_Type = Screen_Type.Minor_Cat Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_Minor_Cat
                Set_FormHead_Label(Lblformhead, Me.Width, "Minor Category Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Minor Category", MyTheme)

            ElseIf Prop_Master_Type = Screen_Type.Inter_Cat Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_Inter_Cat
                Set_FormHead_Label(Lblformhead, Me.Width, "Inter Category Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Inter Category", MyTheme)

            ElseIf Prop_Master_Type = Screen_Type.Area Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_Area
                Set_FormHead_Label(Lblformhead, Me.Width, "Area Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Area", MyTheme)

            ElseIf Prop_Master_Type = Screen_Type.Steward Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_Steward
                Set_FormHead_Label(Lblformhead, Me.Width, "Steward Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Steward", MyTheme)
            ElseIf Prop_Master_Type = Screen_Type.DeliveryBoy Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_DeliveryBoy
                Set_FormHead_Label(Lblformhead, Me.Width, "Delivery Boy Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Delivery Boy", MyTheme)

            ElseIf Prop_Master_Type = Screen_Type.Discount Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_Discount
                Set_FormHead_Label(Lblformhead, Me.Width, "Discount Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Discount", MyTheme)

            ElseIf Prop_Master_Type = Screen_Type.Table Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_Table
                Set_FormHead_Label(Lblformhead, Me.Width, "Table Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Table", MyTheme)

            ElseIf Prop_Master_Type = Screen_Type.Kitchen_Notes Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_KitchenNote
                Set_FormHead_Label(Lblformhead, Me.Width, "Kitchen Notes Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Kitchen Notes", MyTheme)

            ElseIf Prop_Master_Type = Screen_Type.Kitchen Then
                ScreenCode = ClsTransaction.Transaction.Nt_Master_Kitchen
                Set_FormHead_Label(Lblformhead, Me.Width, "Kitchen Master", MyTheme)
                Set_Title_Label(LblTitle_General, " Kitchen", MyTheme)

            End If

            ' Must come after ScreenCode is chosen, because the function-key group is built for
            ' that screen code.
            Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)

            With Panel1
                ' Centres Panel1 across the form and places it midway in the space above
                ' GrpFuncKey; for example a 1000-wide form with an 800-wide panel gives Left 100,
                ' and heading 40, title 24, GrpFuncKey.Top 600, heading Top 0 and panel height 400
                ' give Top (40 + 24 + 200) / 2 = 132. The "/" yields a Double that is converted to
                ' Integer, so odd halves are rounded.
                .Location = New Point((Me.Width - .Width) / 2, (Lblformhead.Height + LblTitle_General.Height + (GrpFuncKey.Top - Lblformhead.Top - .Height)) / 2)
            End With

            ' Sets the title label flush to Panel1's left edge and directly above it, with the +1
            ' making the label overlap the panel by one pixel.
            With LblTitle_General
                .Left = Panel1.Left
                .Top = Panel1.Top - (.Height) + 1
            End With

            ' Only these six types get an extra row and have the status row and grid moved down;
            ' Minor_Cat, Inter_Cat, Area and Kitchen_Notes keep the designer positions for those
            ' controls.
            If Prop_Master_Type = Screen_Type.Major_Cat Or Prop_Master_Type = Screen_Type.Steward Or Prop_Master_Type = Screen_Type.DeliveryBoy Or Prop_Master_Type = Screen_Type.Discount Or Prop_Master_Type = Screen_Type.Table Or Prop_Master_Type = Screen_Type.Kitchen Then

                If Prop_Master_Type = Screen_Type.Major_Cat Or Prop_Master_Type = Screen_Type.Steward Then
                    ' The extra row sits at the fixed Top of 86 and copies the Id row's left edge
                    ' and size, so its label and box line up under the Id label and box.
                    With LblMajOrder
                        .Top = 86
                        .Left = LblMajId.Left
                        .Width = LblMajId.Width
                        .Height = LblMajId.Height
                        .Visible = True
                    End With
                    With TxtMajOrder
                        .Top = LblMajOrder.Top
                        .Left = TxtMajId.Left
                        .Width = TxtMajId.Width
                        .Height = TxtMajId.Height
                        .Visible = True
                    End With
                ElseIf Prop_Master_Type = Screen_Type.DeliveryBoy Then
                    With LblMajMobile
                        .Top = 86
                        .Left = LblMajId.Left
                        .Width = LblMajId.Width
                        .Height = LblMajId.Height
                        .Text = "Mobile"
                        .Visible = True
                    End With
                    With TxtMajMobile
                        ' Takes its row from LblMajMobile.Top, so it sits beside its own label.
                        .Top = LblMajMobile.Top
                        .Left = TxtMajId.Left
                        .Width = TxtMajId.Width
                        .Height = TxtMajId.Height
                        .Visible = True
                    End With
                ElseIf Prop_Master_Type = Screen_Type.Discount Then
                    With LblMajDiscount
                        .Top = 86
                        .Left = LblMajId.Left
                        .Width = LblMajId.Width
                        .Height = LblMajId.Height
                        .Text = "Discount %"
                        .Visible = True
                    End With
                    With TxtMajDiscount
                        ' Takes its row from LblMajDiscount.Top.
                        .Top = LblMajDiscount.Top
                        .Left = TxtMajId.Left
                        .Width = TxtMajId.Width
                        .Height = TxtMajId.Height
                        .Visible = True
                    End With
                ElseIf Prop_Master_Type = Screen_Type.Table Then
                    ' Table has no name field: the name label and box are hidden, and the
                    ' price-level label and combo box take over their exact position and size.
                    LblMajName.Visible = False
                    TxtMajName.Visible = False
                    With LblMajPriceLevel
                        .Top = LblMajName.Top
                        .Left = LblMajName.Left
                        .Width = LblMajName.Width
                        .Height = LblMajName.Height
                        .Visible = True
                    End With
                    With CmbMajPriceLevel
                        .Top = TxtMajName.Top
                        .Left = TxtMajName.Left
                        .Width = TxtMajName.Width
                        .Height = TxtMajName.Height
                        .FlatStyle = FlatStyle.Flat
                        .DropDownStyle = ComboBoxStyle.DropDownList
                        ' The Mast_PriceLevel table is removed and refilled on each Table design,
                        ' then bound through a DataView with no row filter, sorted by Pl_Name; the
                        ' combo shows Pl_Name and its value is Pl_Code.
                        Con.Remove_DataTable("Mast_PriceLevel", False)
                        Con.Fill_DataSet("Select Pl_Name, Pl_Code from Mast_PriceLevel", "Mast_PriceLevel", False)
                        .DataSource = New DataView(Con.Con_DataSet.Tables("Mast_PriceLevel"), "", "Pl_Name", DataViewRowState.CurrentRows)
                        .DisplayMember = "Pl_Name"
                        .ValueMember = "Pl_Code"
                        .Visible = True
                    End With
                    ' For Table, the discount label and box are reused for the service-tax
                    ' percentage, and Fill_CatMajor_Control loads the SrvChrg column into
                    ' TxtMajDiscount.
                    With LblMajDiscount
                        .Top = 86
                        .Left = LblMajId.Left
                        .Width = LblMajId.Width
                        .Height = LblMajId.Height
                        .Text = "Srv Tax %"
                        .Visible = True
                    End With
                    With TxtMajDiscount
                        .Top = LblMajDiscount.Top
                        .Left = TxtMajId.Left
                        ' Splits the Id box's width into service-tax box, a 100-wide order label
                        ' and an order box of equal width; with TxtMajId.Width 300 the tax box is
                        ' 100 wide, the label starts 100 further right and the order box 200
                        ' further right, so the row ends flush with the Id box.
                        .Width = (TxtMajId.Width - 100) / 2
                        .Height = TxtMajId.Height
                        .Visible = True
                    End With
                    With LblMajOrder
                        .Top = 86
                        .Left = TxtMajDiscount.Left + TxtMajDiscount.Width
                        .Width = 100
                        .Height = LblMajId.Height
                        .Visible = True
                    End With
                    With TxtMajOrder
                        .Top = LblMajOrder.Top
                        .Left = LblMajOrder.Left + LblMajOrder.Width
                        .Width = TxtMajDiscount.Width
                        .Height = LblMajOrder.Height
                        .Visible = True
                    End With
                ElseIf Prop_Master_Type = Screen_Type.Kitchen Then
                    With LblMajPrintName
                        .Top = 86
                        .Left = LblMajId.Left
                        .Width = LblMajId.Width
                        .Height = LblMajId.Height
                        .Text = "Printer Name"
                        .Visible = True
                    End With
                    With TxtMajPrintName
                        ' Takes its row from LblMajPrintName.Top.
                        .Top = LblMajPrintName.Top
                        .Left = TxtMajId.Left
                        .Width = TxtMajId.Width
                        .Height = TxtMajId.Height
                        .Visible = True
                    End With
                End If

                ' Status row moves to 120 and the grid to 154, below the extra row placed at 86.
                With LblMajStatus
                    .Top = 120
                End With
                With ChkMajStatus
                    .Top = LblMajStatus.Top
                End With
                With CatMajor_Lov
                    .Top = 154
                    ' Stretches the grid from Top 154 to 4 pixels short of its parent's
                    ' client-area bottom.
                    .Height = .Parent.ClientSize.Height - .Top - 4
                End With

            End If

            ' Sets the Id and name captions for every type, including Table, whose name label was
            ' hidden above.
            If Prop_Master_Type = Screen_Type.Major_Cat Then
                LblMajId.Text = "Major Cat Id"
                LblMajName.Text = "* Major Cat Name"
            ElseIf Prop_Master_Type = Screen_Type.Minor_Cat Then
                LblMajId.Text = "Minor Cat Id"
                LblMajName.Text = "* Minor Cat Name"
            ElseIf Prop_Master_Type = Screen_Type.Inter_Cat Then
                LblMajId.Text = "Inter Cat Id"
                LblMajName.Text = "* Inter Cat Name"
            ElseIf Prop_Master_Type = Screen_Type.Area Then
                LblMajId.Text = "Area Id"
                LblMajName.Text = "* Area Name"
            ElseIf Prop_Master_Type = Screen_Type.Steward Then
                LblMajId.Text = "Steward Id"
                LblMajName.Text = "* Steward Name"
            ElseIf Prop_Master_Type = Screen_Type.DeliveryBoy Then
                LblMajId.Text = "DelivBoy Id"
                LblMajName.Text = "* DelivBoy Name"
            ElseIf Prop_Master_Type = Screen_Type.Discount Then
                LblMajId.Text = "Discount Id"
                LblMajName.Text = "* Discount Name"
            ElseIf Prop_Master_Type = Screen_Type.Table Then
                LblMajId.Text = "Table Id"
                LblMajName.Text = "* Table Name"
            ElseIf Prop_Master_Type = Screen_Type.Kitchen_Notes Then
                LblMajId.Text = "Kitchen Note Id"
                LblMajName.Text = "* Kitchen Note Name"
            ElseIf Prop_Master_Type = Screen_Type.Kitchen Then
                LblMajId.Text = "Kitchen Id"
                LblMajName.Text = "* Kitchen Name"
            End If

            ' Column_Caption and Column_Width are comma-separated lists matched position by
            ' position with the query's columns; an empty caption with width 0 hides Code and
            ' Status, and the non-zero widths in each list add up to 1 (for example 0.15 + 0.75 +
            ' 0.1).
            With CatMajor_Lov
                .SetTheme()
                .Show_SortingColumn = True
                If Prop_Master_Type = Screen_Type.Major_Cat Then
                    ' The aliases Code, Id, Name and Status are shared by every type's query,
                    ' which is what lets Fill_CatMajor_Control read them by name for any type.
                    Sql = "Select Maj_Code as Code"
                    Sql += ", Maj_Id as Id"
                    Sql += ", Maj_Name as Name"
                    Sql += ", Maj_Order as Orderby"
                    Sql += ", Maj_Status as Status"
                    Sql += " from Mast_Category_Major"
                    .DataTableName = "CatMajor_Mast"
                    .Column_Caption = ", Id, Name, Order, "
                    .Column_Width = "0,0.15,0.75,0.1,0"
                ElseIf Prop_Master_Type = Screen_Type.Minor_Cat Then
                    Sql = "Select Min_Code as Code"
                    Sql += ", Min_Id as Id"
                    Sql += ", Min_Name as Name"
                    Sql += ", Min_Status as Status"
                    Sql += " from Mast_Category_Minor"
                    .DataTableName = "CatMinor_Mast"
                    .Column_Caption = ", Id, Name, "
                    .Column_Width = "0,0.15,0.85,0"
                ElseIf Prop_Master_Type = Screen_Type.Inter_Cat Then
                    Sql = "Select Int_Code as Code"
                    Sql += ", Int_Id as Id"
                    Sql += ", Int_Name as Name"
                    Sql += ", Int_Status as Status"
                    Sql += " from Mast_Category_Inter"
                    .DataTableName = "CatInter_Mast"
                    .Column_Caption = ", Id, Name, "
                    .Column_Width = "0,0.15,0.85,0"
                ElseIf Prop_Master_Type = Screen_Type.Area Then
                    Sql = "Select Area_Code as Code"
                    Sql += ", Area_Id as Id"
                    Sql += ", Area_Name as Name"
                    Sql += ", Area_Status as Status"
                    Sql += " from Mast_Area"
                    ' Area, Discount, Kitchen_Notes and Kitchen list only rows whose code is above
                    ' 0; the other types list every row.
                    Sql += " where Area_Code > 0"
                    .DataTableName = "Area_Mast"
                    .Column_Caption = ", Area Id, Area Name, "
                    .Column_Width = "0,0.15,0.85,0"

                ElseIf Prop_Master_Type = Screen_Type.Steward Then
                    Sql = "Select Stew_Code as Code"
                    Sql += ", Stew_Id as Id"
                    Sql += ", Stew_Name as Name"
                    ' Orderby feeds TxtMajOrder in Fill_CatMajor_Control and takes the narrow 0.1
                    ' "Order" column.
                    Sql += ", Stew_Order as Orderby"
                    Sql += ", Stew_Status as Status"
                    Sql += " from Mast_Steward"
                    .DataTableName = "Steward_Mast"
                    .Column_Caption = ", Id, Name, Order, "
                    .Column_Width = "0,0.15,0.75,0.1,0"
                ElseIf Prop_Master_Type = Screen_Type.DeliveryBoy Then
                    Sql = "Select DelBoy_Code as Code"
                    Sql += ", DelBoy_Id as Id"
                    Sql += ", DelBoy_Name as Name"
                    ' The Mobile alias is read back into TxtMajMobile.
                    Sql += ", DelBoy_Mobile as Mobile"
                    Sql += ", DelBoy_Status as Status"
                    Sql += " from Mast_Delivery_Boy"
                    .DataTableName = "DelivBoy_Mast"
                    .Column_Caption = ", Id, Name, Mobile, "
                    .Column_Width = "0,0.15,0.7,0.15,0"
                ElseIf Prop_Master_Type = Screen_Type.Discount Then
                    Sql = "Select Dis_Code as Code"
                    Sql += ", Dis_Id as Id"
                    Sql += ", Dis_Name as Name"
                    ' Dis_Perc keeps its own name as the alias, and Fill_CatMajor_Control reads it
                    ' under that name, formatted to two decimals.
                    Sql += ", Dis_Perc as Dis_Perc"
                    Sql += ", Dis_Status as Status"
                    Sql += " from Mast_Discount"
                    Sql += " where Dis_Code > 0"
                    .DataTableName = "Discount_Mast"
                    .Column_Caption = ", Id, Name, Dis%, "
                    .Column_Width = "0,0.15,0.70,0.15,0"

                ElseIf Prop_Master_Type = Screen_Type.Table Then
                    Sql = "Select Table_No as Code"
                    Sql += ", Table_Id as Id"
                    ' Table has no name, so an empty string is aliased as Name to keep the Name
                    ' column that Fill_CatMajor_Control reads; its width of 0 hides it, as does
                    ' the width 0 for PriceLevel_Code.
                    Sql += ", '' as Name"
                    Sql += ", Table_PriceLevel as PriceLevel_Code"
                    Sql += ", Pl_Name as PriceLevel_Name"
                    Sql += ", Table_ServiceTax as SrvChrg"
                    Sql += ", Table_Orderby as Orderby"
                    Sql += ", Table_Status as Status"
                    Sql += " from Mast_Table"
                    ' The inner join drops any table whose Table_PriceLevel has no matching
                    ' Mast_PriceLevel row, so such tables do not appear in the grid.
                    Sql += " inner join Mast_PriceLevel on Pl_Code = Table_PriceLevel"

                    .DataTableName = "Table_Mast"
                    .Column_Caption = ", Table, , , PriceLevel, SrvChrg, Order, "
                    .Column_Width = "0,0.15,0,0,0.55,0.15,0.15,0"

                ElseIf Prop_Master_Type = Screen_Type.Kitchen_Notes Then
                    Sql = "Select Kn_Code as Code"
                    Sql += ", Kn_Id as Id"
                    Sql += ", Kn_Name as Name"
                    Sql += ", Kn_Status as Status"
                    Sql += " from Mast_Kitchen_Notes"
                    Sql += " where Kn_Code > 0"
                    .DataTableName = "KitchenNote_Mast"
                    .Column_Caption = ", Kitchen Note Id, Kitchen Note Name, "
                    .Column_Width = "0,0.15,0.85,0"

                ElseIf Prop_Master_Type = Screen_Type.Kitchen Then
                    Sql = "Select Kn_Code as Code"
                    Sql += ", Kn_Id as Id"
                    Sql += ", Kn_Name as Name"
                    ' The PrinterName alias is read back into TxtMajPrintName.
                    Sql += ", Kn_Printer_Name as PrinterName"
                    Sql += ", Kn_Status as Status"
                    Sql += " from Mast_Kitchen"
                    Sql += " where Kn_Code > 0"
                    .DataTableName = "Kitchen_Mast"
                    .Column_Caption = ", Id, Name, Printer, "
                    .Column_Width = "0,0.15,0.7,0.15,0"

                End If

                ' The grid sorts by Name, except for Table, whose Name column is always empty, so
                ' it sorts by Id instead.
                .Sql_Query = Sql
                .Column_Sort = "Name"
                If Prop_Master_Type = Screen_Type.Table Then
                    .Column_Sort = "Id"
                End If

            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the form in Edit mode and copies the grid's current row into the edit controls, leaving
    ''' everything unchanged when the grid has no rows or no current row.
    ''' </summary>
    Public Sub Fill_CatMajor_Control(ByVal sender As DataGridView)
        Try
            With sender
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub
                If Val(.CurrentRow.Index) < 0 Then Exit Sub

                ' ActionType changes to "Edit" before any field is read, so a failure while
                ' copying still leaves the form in Edit mode with partly filled fields.
                ActionType = "Edit"
                Set_FormHead_Text(Lblformhead, ActionType, 1, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)

                ' Appending "" turns a DBNull cell into an empty string instead of throwing; Code
                ' also goes through Val, so an empty cell gives "0" in TxtMajCode.
                TxtMajCode.Text = Val(.Item(.Columns("Code").Index, .CurrentRow.Index).Value & "")
                TxtMajId.Text = .Item(.Columns("Id").Index, .CurrentRow.Index).Value & ""
                TxtMajName.Text = .Item(.Columns("Name").Index, .CurrentRow.Index).Value & ""
                ' Each type-specific column is read only for the types whose query returns it,
                ' because .Columns of a name the query lacks returns Nothing and .Index would then
                ' throw.
                If Prop_Master_Type = Screen_Type.Major_Cat Or Prop_Master_Type = Screen_Type.Steward Or Prop_Master_Type = Screen_Type.Table Then TxtMajOrder.Text = .Item(.Columns("Orderby").Index, .CurrentRow.Index).Value & ""
                If Prop_Master_Type = Screen_Type.DeliveryBoy Then TxtMajMobile.Text = .Item(.Columns("Mobile").Index, .CurrentRow.Index).Value & ""
                ' Shows the percentage with two decimals, for example 12.5 becomes "12.50" and an
                ' empty cell "0.00".
                If Prop_Master_Type = Screen_Type.Discount Then TxtMajDiscount.Text = Format(Val(.Item(.Columns("Dis_Perc").Index, .CurrentRow.Index).Value & ""), "#0.00")
                If Prop_Master_Type = Screen_Type.Table Then
                    ' The price level is chosen by its displayed name rather than by Pl_Code,
                    ' through the combo's Text.
                    CmbMajPriceLevel.Text = .Item(.Columns("PriceLevel_Name").Index, .CurrentRow.Index).Value & ""
                    TxtMajDiscount.Text = .Item(.Columns("SrvChrg").Index, .CurrentRow.Index).Value & ""
                End If
                If Prop_Master_Type = Screen_Type.Kitchen Then TxtMajPrintName.Text = .Item(.Columns("PrinterName").Index, .CurrentRow.Index).Value & ""

                ' The box is ticked for any non-zero status; 0, an empty cell or DBNull (which Val
                ' turns into 0) leaves it unticked.
                ChkMajStatus.Checked = Not (Val(.Item(.Columns("Status").Index, .CurrentRow.Index).Value & "") = 0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_CatMajor_Control", ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the twelve numbered keys and FuncKey_Type; sender is used late-bound
    ''' through its name.
    ''' </summary>
    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_Type.Click
        Dim Index As Integer
        Try
            ' Clicks on FuncKey_Type are ignored.
            If sender.name = "FuncKey_Type" Then Exit Sub

            ' The key number comes from the button name, for example "FuncKey_7" gives 7, and is
            ' looked up with ScreenCode in GrpFuncKey to get the program code.
            Index = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)

            ' A program code of 0 ends the click without any action.
            If Index = 0 Then Exit Sub
            FunctionKey_Action(functkeypost, Index)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub

End Class
