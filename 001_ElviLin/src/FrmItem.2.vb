' Builds and drives the Item Master screen. On load it applies the theme, sizes and places its
' panels, fills the category and type combos and points the list-of-values control at a query of
' every item. It then answers keystrokes: Escape backs out of the list view or closes the form,
' and F1–F12 or modifier presses run configured function-key programs. The held-modifier state
' lives in functkeypost and is reset by KeyUp. The shared Sql and Temp_DataView fields are
' overwritten by each combo filler in turn, and each filler creates and then drops its own named
' table in Con's dataset.
Imports Bp_Panel.ModuleSkin
Imports Relax_Dll
Imports Relax_Dll.ClsMain
Partial Public Class FrmItem
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only reads and writes the Prop_FromMaster field; nothing in this class reacts when it
    ''' changes.
    ''' </summary>
    Public Property FromMaster() As Boolean
        Get
            Return Prop_FromMaster
        End Get
        Set(ByVal value As Boolean)
            Prop_FromMaster = value
        End Set
    End Property
    '--- Form Load ---
    Private Sub FrmItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The colour is assigned before SetThemes so the themed controls pick it up, and both run
        ' before DesignForm, which hands MyTheme to the header and title label setup.
        MyTheme.UserColourTheme = Def_MyColour
        MyTheme.SetThemes(Me, True, False)
        ' Mono gives a maximized MDI child its maximized size only after Load; the layout in
        ' DesignForm needs it now, as Windows gives it.
        If Me.WindowState = FormWindowState.Maximized And Me.IsMdiChild Then Me.ClientSize = Me.Parent.ClientSize
        ' Layout and combo filling come first so that ClearAll resets controls that already hold
        ' their items.
        DesignForm()
        ClearAll(True, False)
    End Sub
    '--- Form Key Down ---
    Private Sub FrmItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                ' The key is consumed only when the list panel is open, because ExitScreen then
                ' just returns to the General tab; otherwise the form closes.
                If Panel_Tab_Lov.Visible = True Then e.Handled = True
                ExitScreen()
                Exit Sub
            End If
            ' Key codes 112 to 123 are F1 to F12; any press with Shift, Ctrl or Alt held also
            ' enters this branch.
            If (CInt(e.KeyCode) >= 112 And CInt(e.KeyCode) <= 123) Or e.Control = True Or e.Shift = True Or e.Alt = True Then
                ' The modifiers form a bit mask: Shift 1, Ctrl 2, Alt 4. For example, Ctrl+Shift
                ' gives 3 and shows "Ctr Shf".
                Dim funct_key As Integer = 0
                If e.Shift = True Then funct_key = funct_key + 1
                If e.Control = True Then funct_key = funct_key + 2
                If e.Alt = True Then funct_key = funct_key + 4
                ' Alt alone (4) never relabels the keys. Comparing with functkeypost stops
                ' auto-repeated KeyDown events from redrawing the key group for a mask already
                ' shown. A plain function key gives 0, which resets the group without setting a
                ' label.
                If funct_key <= 7 And funct_key <> 4 And functkeypost <> funct_key Then
                    Select Case funct_key
                        Case 1 : FuncKey_Type.Text = "Shift"
                        Case 2 : FuncKey_Type.Text = "Ctrl"
                        Case 3 : FuncKey_Type.Text = "Ctr Shf"
                        Case 5 : FuncKey_Type.Text = "Shf Alt"
                        Case 6 : FuncKey_Type.Text = "Ctr Alt"
                        Case 7 : FuncKey_Type.Text = "C+S Alt"
                    End Select
                    Set_Function_Key(Me.GrpFuncKey, Me.ScreenCode, funct_key)
                    functkeypost = funct_key
                End If
                ' Subtracting 111 turns the key code into a key number, so F1 gives 1 and F12
                ' gives 12. A nonzero program code runs with the current modifier mask and the key
                ' is consumed.
                Dim Function_Key_Program_Code As Integer = Get_Function_Prg_Code(Me.GrpFuncKey, CInt(e.KeyCode) - 111, Me.ScreenCode)
                If Function_Key_Program_Code <> 0 Then
                    FunctionKey_Action(funct_key, Function_Key_Program_Code)
                    e.Handled = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItem_KeyDown", ex)
        End Try
    End Sub
    '--- Form Key Up ---
    Private Sub FrmItem_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Keys.Menu is Alt. Releasing any one of the three modifiers resets the mask to 0 and
            ' clears the label, even if another modifier is still held, so the next press redraws
            ' the group.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                functkeypost = 0
                Set_Function_Key(Me.GrpFuncKey, Me.ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
                Exit Sub
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItem_KeyUp", ex)
        End Try
    End Sub
    '--- Exit Screen ---
    Private Sub ExitScreen()
        Try
            ' The list and General panels share one rectangle, and the list panel's visibility
            ' decides the action. Clearing Load_Existing before clicking the General tab button
            ' returns to the editor, while in the other case the form is closed and disposed.
            If Panel_Tab_Lov.Visible = True Then
                Load_Existing = False
                Ts_Tab_General.PerformClick()
            Else
                Me.Close()
                Me.Dispose()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItem_ExitScreen", ex)
        End Try
    End Sub
    '--- Design Screen ---
    Sub DesignForm()
        Try
            ' ScreenCode must be set first, because Design_Function_Key here and the key handlers
            ' later look up function keys by it.
            ScreenCode = ClsTransaction.Transaction.Nt_Master_Item
            Set_FormHead_Label(Lblformhead, Me.Width, "Item Master", MyTheme)
            Design_Function_Key(Me, GrpFuncKey, Me.ScreenCode, False)
            Set_Title_Label(LblTitle_General, " Item", MyTheme)
            Set_Item_Type()
            Set_Item_Major()
            Set_Item_Minor()
            Set_Item_Inter()
            Set_Kitchen()
            Set_Item_Tax()
            Dim Ctrl_Left, Ctrl_Top, Ctrl_Height, Ctrl_Width As Long
            '----
            Ctrl_Width = Me.Lblformhead.Width
            Ctrl_Height = Me.GrpFuncKey.Top - (Me.Lblformhead.Top + Me.Lblformhead.Height)
            ' An owner-drawn balloon tip, titled with the header text and coloured like the form.
            With MastToolTip
                .IsBalloon = True
                .BackColor = Me.BackColor
                .ToolTipTitle = Lblformhead.Text
                .OwnerDraw = True
            End With
            'Buttonstrip 
            With Ts
                ' The tool strip sits directly under the header label and spans its width.
                .Left = 0
                .Top = Me.Lblformhead.Top + Me.Lblformhead.Height
                .Width = (Me.Lblformhead.Width)
            End With
            ' The General panel overlaps the tool strip by one pixel and runs down to the top of
            ' the function-key group.
            With Panel_Tab_General
                .Left = 0
                .Width = Me.Lblformhead.Width - 1
                .Top = (Ts.Top + Ts.Height - 1)
                .Height = GrpFuncKey.Top - .Top
            End With
            ' Both tab panels get the same bounds, so only one can be seen at a time, and
            ' switching tabs depends on visibility alone.
            With Panel_Tab_Lov
                .Left = Panel_Tab_General.Left
                .Width = Panel_Tab_General.Width
                .Top = Panel_Tab_General.Top
                .Height = Panel_Tab_General.Height
            End With
            'General Tab
            Ctrl_Width = Panel_Tab_General.Width
            Ctrl_Height = Panel_Tab_General.Height
            ' The inner panel is centred inside the tab panel. The Double quotient is rounded to
            ' even when stored as Long: with widths 1001 and 600, (1001 − 600) / 2 = 200.5 gives
            ' 200.
            Ctrl_Left = (Ctrl_Width - Panel_General.Width) / 2
            Ctrl_Top = (Ctrl_Height - Panel_General.Height) / 2
            With Panel_General
                .Top = Ctrl_Top
                .Left = Ctrl_Left
                ' The title label sits just above the panel and overlaps it by one pixel.
                LblTitle_General.Top = .Top - LblTitle_General.Height + 1
                LblTitle_General.Left = .Left
                Ctrl_Left = (.Left * 2 + .Width)
                Ctrl_Top = .Top * 2 + .Height
            End With

            '---------------- User Control Value Population ---------------------------
            'Lov=================================================================================================================================================================
            With Item_Lov
                ' The list control fills the list panel. GetSqlItem with no argument adds no where
                ' clause, so the list holds every item, sorted by name.
                .SetTheme()
                .Left = 0
                .Top = 1
                .Width = Panel_Tab_Lov.Width - 1
                .Height = Panel_Tab_Lov.Height
                Sql = GetSqlItem()
                .Sql_Query = Sql
                ' The caption and width strings are matched to the query's columns by position, so
                ' all three must be changed together.
                .Column_Caption = GetLovCaption()
                .Column_Width = GetLovWidth()
                .DataTableName = "Item"
                .Column_Sort = "Item_Name"
            End With
            '----------------------------------------------------------------------------------------
            'Editing Control Restriction
            With Me.TxtItemId
                ' Key presses in the item ID box also go to TextBox_KeyDown, in addition to the
                ' form-level handler.
                AddHandler CType(TxtItemId, Control).KeyDown, AddressOf TextBox_KeyDown
            End With
            ' Any non-empty language value is first given to the print-name box.
            If Config_Var_Regional_Language_Value <> String.Empty Then TxtItemPrintName.Regional_Language = Config_Var_Regional_Language_Value
            ' A value longer than four characters is used as a font name instead. For "Tamil", the
            ' print-name box loses its language, the second print-name box gets "ta" and an
            ' 11-point Tamil font in its current style, and it is shown. A two-letter value such
            ' as "ta" stays on the first box.
            If Config_Var_Regional_Language_Value.Length > 4 Then
                TxtItemPrintName.Regional_Language = ""
                If Config_Var_Regional_Language_Value.ToUpper = "tamil".ToUpper Then TxtItemLngPrintName.Regional_Language = "ta"
                CType(TxtItemLngPrintName, Control).Font = New Font(Config_Var_Regional_Language_Value, 11, CType(TxtItemLngPrintName, Control).Font.Style)
                CType(TxtItemLngPrintName, Control).Visible = True
            End If
            ' With the restriction on, an item's ID and name cannot be edited.
            If Master_Update_Restriction = True Then
                CType(TxtItemId, Control).Enabled = False
                CType(TxtItemName, Control).Enabled = False
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub
    '------------------------------Lov Data ----------------------------------------
    Private Function GetSqlItem(Optional ByVal Item_Code As Long = 0) As String

        ' Every join is a left outer join, so items missing a type, category, kitchen or tax still
        ' appear, with null names. A missing type name reads 'Direct', and Item_Veg = 1 gives
        ' 'Veg' while any other value, null included, gives 'Non-Veg'. Mast_Tax is joined twice
        ' under the PurTax and SalTax aliases, so purchase and sales tax names both resolve. The
        ' select lists 33 columns, indexes 0 to 32.
        GetSqlItem = "Select "
        GetSqlItem += " Item_Code"
        GetSqlItem += ", Item_Id"
        GetSqlItem += ", Item_Name"
        GetSqlItem += ", Item_Short_Name"
        GetSqlItem += ", Item_LngShort_Name"
        GetSqlItem += ", Item_Alias"
        GetSqlItem += ", Item_Type"
        GetSqlItem += ", isnull(Item_Type_Name,'Direct') Item_Type_Name"
        GetSqlItem += ", Item_Veg"
        GetSqlItem += ", Case when Item_Veg = 1 then 'Veg' else 'Non-Veg' end Item_Veg_Name"
        GetSqlItem += ", Item_Receipes"
        GetSqlItem += ", Item_Cat_Major"
        GetSqlItem += ", Item_Cat_Major_Name"
        GetSqlItem += ", Item_Cat_Minor"
        GetSqlItem += ", Item_Cat_Minor_Name"
        GetSqlItem += ", Item_Cat_Inter"
        GetSqlItem += ", Item_Cat_Inter_Name"
        GetSqlItem += ", Item_Kitchen"
        GetSqlItem += ", Item_Kitchen_Name"
        GetSqlItem += ", Item_Cost"
        GetSqlItem += ", Item_Selling"
        GetSqlItem += ", Item_Stock"
        GetSqlItem += ", Item_Ws_1"
        GetSqlItem += ", Item_Ws_2"
        GetSqlItem += ", Item_Tax_Excempted"
        GetSqlItem += ", Item_Tax_IE"
        GetSqlItem += ", Item_Pur_TaxCode"
        GetSqlItem += ", Item_Pur_TaxCode_Name"
        GetSqlItem += ", Item_Sal_TaxCode"
        GetSqlItem += ", Item_Sal_TaxCode_Name"
        GetSqlItem += ", Item_Decimal"
        GetSqlItem += ", Item_Status"
        GetSqlItem += ", Ts"
        GetSqlItem += " from Mast_Item"
        GetSqlItem += " Left outer join (Select Item_Type_Code, Item_Type_Name from Mast_Item_Type) ItmTyp on Item_Type_Code = Item_type"
        GetSqlItem += " left outer join (Select Maj_Code, Maj_Name as Item_Cat_Major_Name from Mast_Category_Major) Maj on Maj_Code = Item_Cat_Major"
        GetSqlItem += " left outer join (Select Min_Code, Min_Name as Item_Cat_Minor_Name from Mast_Category_Minor) Min on Min_Code = Item_Cat_Minor"
        GetSqlItem += " left outer join (Select Int_Code, Int_Name as Item_Cat_Inter_Name from Mast_Category_Inter) Int on Int_Code = Item_Cat_Inter"
        GetSqlItem += " left outer join (Select Kn_Code, Kn_Name as Item_Kitchen_Name from Mast_Kitchen) Kn on Kn_Code = Item_Kitchen"
        GetSqlItem += " left outer join (Select Tax_Code, Tax_Name as Item_Pur_TaxCode_Name from Mast_Tax) PurTax on PurTax.Tax_Code = Item_Pur_TaxCode"
        GetSqlItem += " left outer join (Select Tax_Code, Tax_Name as Item_Sal_TaxCode_Name from Mast_Tax) SalTax on SalTax.Tax_Code = Item_Sal_TaxCode"
        ' Only a positive code adds the where clause. The default of 0 returns all items.
        If Val(Item_Code) > 0 Then GetSqlItem += " where Item_Code = " & Val(Item_Code)
    End Function

    Private Function GetLovCaption() As String
        ' The leading empty entry belongs to Item_Code. Named entries sit at positions 1, 2, 5, 9,
        ' 19, 20, 22 and 23.
        GetLovCaption = ""
        ' Against the query, position 1 is Item_Id, 9 is Item_Veg_Name, 19 and 20 are cost and
        ' selling, and 22 and 23 are Item_Ws_1 and Item_Ws_2. There are 33 entries in all.
        GetLovCaption += ",Item Code"
        GetLovCaption += ",Item Name"
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ",Item Alias"
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ",Food Type"
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ",Cost"
        GetLovCaption += ",Selling"
        GetLovCaption += ","
        GetLovCaption += ",A/c Price"
        GetLovCaption += ",Parcel Price"
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
        GetLovCaption += ","
    End Function
    Private Function GetLovWidth() As String
        ' There are 33 entries, one per query column. The nonzero ones sit at exactly the
        ' captioned positions and add up to 0.99 (0.1 + 0.33 + 0.1 + 0.06 + 4 × 0.1).
        GetLovWidth = "0"
        GetLovWidth += ",0.1"
        GetLovWidth += ",0.33"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0.1"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0.06"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0.1"
        GetLovWidth += ",0.1"
        GetLovWidth += ",0"
        GetLovWidth += ",0.1"
        GetLovWidth += ",0.1"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
        GetLovWidth += ",0"
    End Function
    ''' <summary>
    ''' The type list is fixed rather than loaded. Each entry pairs display text with its stored
    ''' code, and list order differs from code order, so Food (code 2) appears first.
    ''' </summary>
    Private Sub Set_Item_Type()
        Try
            With CmbItemType

                .Items.Clear()
                .Items.Add(New ItemData("Food", 2))
                .Items.Add(New ItemData("Direct", 1))
                .Items.Add(New ItemData("Ingrediants", 3))
                .Items.Add(New ItemData("Packing Material", 4))

            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Item_Type", ex)
        End Try
    End Sub
    Private Sub Set_Item_Major()
        Try
            Dim Display_Index As Integer, Combo_Text As String
            ' This filler and the minor and inter ones follow one pattern. A stale table of the
            ' same name is dropped, the active rows are loaded, and the combo is rebuilt from
            ' name–code pairs. The view has no filter or sort, so its rows line up with the
            ' table's row indexes used by the loop.
            Sql = "Select Maj_Name, Maj_Code from Mast_Category_Major where Maj_Status = 1 Order by Maj_Name"
            Con.Remove_DataTable("Item_Major_Mast", False)
            Con.Fill_DataSet(Sql, "Item_Major_Mast", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables.Item("Item_Major_Mast"), "", "", DataViewRowState.CurrentRows)
            With CmbItemMajor
                ' The typed text is saved before clearing so a refresh keeps the user's choice. If
                ' the text no longer matches and comes back empty, the first entry is selected. A
                ' blank starting text selects nothing.
                Combo_Text = .Text
                .Items.Clear()
                For Display_Index = 0 To Con.Con_DataSet.Tables.Item("Item_Major_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView.Item(Display_Index)("Maj_Name").ToString, Temp_DataView.Item(Display_Index)("Maj_Code").ToString))
                Next

                If Combo_Text.Trim <> "" Then
                    .Text = Combo_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            ' The table exists only for the refill; it is removed and the view disposed so the
            ' next refresh starts from a fresh load.
            Con.Remove_DataTable("Item_Major_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Item_Major", ex)
        End Try
    End Sub
    Private Sub Set_Item_Minor()
        Try
            ' Same steps as Set_Item_Major, for active minor categories ordered by name under the
            ' table name Item_Minor_Mast.
            Sql = "Select Min_Name, Min_Code from Mast_Category_Minor where Min_Status = 1 Order by Min_Name"
            Dim Display_Index As Integer, Combo_Text As String
            Con.Remove_DataTable("Item_Minor_Mast", False)
            Con.Fill_DataSet(Sql, "Item_Minor_Mast", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables.Item("Item_Minor_Mast"), "", "", DataViewRowState.CurrentRows)
            With CmbItemMinor
                Combo_Text = .Text
                .Items.Clear()
                For Display_Index = 0 To Con.Con_DataSet.Tables.Item("Item_Minor_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView.Item(Display_Index)("Min_Name").ToString, Temp_DataView.Item(Display_Index)("Min_Code").ToString))
                Next

                If Combo_Text.Trim <> "" Then
                    .Text = Combo_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            Con.Remove_DataTable("Item_Minor_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Item_Minor", ex)
        End Try
    End Sub
    Private Sub Set_Item_Inter()
        Try
            ' Same steps again for active intermediate categories, using the table name
            ' Item_Inter_Mast.
            Sql = "Select Int_Name, Int_Code from Mast_Category_Inter where Int_Status = 1 Order by Int_Name"
            Dim Display_Index As Integer, Combo_Text As String
            Con.Remove_DataTable("Item_Inter_Mast", False)
            Con.Fill_DataSet(Sql, "Item_Inter_Mast", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables.Item("Item_Inter_Mast"), "", "", DataViewRowState.CurrentRows)
            With CmbItemInter
                Combo_Text = .Text
                .Items.Clear()
                For Display_Index = 0 To Con.Con_DataSet.Tables.Item("Item_Inter_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView.Item(Display_Index)("Int_Name").ToString, Temp_DataView.Item(Display_Index)("Int_Code").ToString))
                Next

                If Combo_Text.Trim <> "" Then
                    .Text = Combo_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            Con.Remove_DataTable("Item_Inter_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Item_Inter", ex)
        End Try
    End Sub
End Class
