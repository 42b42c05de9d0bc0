' Builds the distributor master screen and routes its keyboard input to function-key programs.
' Load applies the colour theme and fixes the client size of a maximized MDI child. DesignForm
' then lays out the heading, tool strip, search panel and General panel, fills the purchase-type,
' payment and state combos, configures the distributor list's query and columns, and attaches the
' event handlers. ClearAll(True) runs last, so it meets a form that is already built. KeyDown
' keeps the held modifier combination in functkeypost, so the function-key bar is redrawn only
' when that combination changes, and KeyUp sets it back to 0. Escape goes through ExitScreen,
' which either returns to the General tab or closes and disposes the form.
Partial Class FrmDistributor

    ''' <summary>
    ''' One theme instance for the form: Load sets its colour before SetThemes, and DesignForm
    ''' passes it to the heading and title labels so they share the same colours.
    ''' </summary>
    Private MyTheme As New Cls_ColorTheme

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "FORM EVENTS"
    Private Sub FrmDistributor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The user colour is assigned before SetThemes runs, so the themes are applied with the
        ' configured colour.
        MyTheme.UserColourTheme = Def_MyColour
        MyTheme.SetThemes(Me, True, False)
        ' Mono gives a maximized MDI child its maximized size only after Load; the layout in
        ' DesignForm needs it now, as Windows gives it.
        If Me.WindowState = FormWindowState.Maximized And Me.IsMdiChild Then Me.ClientSize = Me.Parent.ClientSize
        DesignForm()
        ' Runs after DesignForm, so the combos and the list it resets are already filled and
        ' wired.
        ClearAll(True)
    End Sub

    Private Sub FrmDistributor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape first returns from the search list to the General tab; it closes the form
            ' only when the list is not showing.
            If e.KeyCode = Keys.Escape Then
                ' The key is marked handled only in the case where ExitScreen switches back to the
                ' General tab instead of closing the form.
                If Panel_Tab_Lov.Visible = True Then e.Handled = True
                ExitScreen()
                Exit Sub
            End If
            ' F1 to F12 (112 to 123), or a held Shift, Ctrl or Alt, as in the item master.
            If (CInt(e.KeyCode) >= 112 And CInt(e.KeyCode) <= 123) Or e.Control = True Or e.Shift = True Or e.Alt = True Then
                ' Modifiers add up as bit weights, Shift 1, Ctrl 2 and Alt 4, so Ctrl+Shift gives
                ' 3 and shows "Ctr Shf", and Shift+Ctrl+Alt gives 7.
                Dim funct_key As Integer = 0
                If e.Shift = True Then funct_key = funct_key + 1
                If e.Control = True Then funct_key = funct_key + 2
                If e.Alt = True Then funct_key = funct_key + 4
                ' Alt alone (4) is skipped, and so is a combination equal to functkeypost, so a
                ' held modifier redraws the bar once rather than on every repeat; a plain F key
                ' (0) redraws only when a modifier set was still showing.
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
                ' Key codes 112 to 123 become key numbers 1 to 12, for example F5 (116) gives 5; a
                ' program code of 0 means nothing is assigned, and the key falls through
                ' unhandled.
                Dim Function_Key_Program_Code As Integer = Get_Function_Prg_Code(Me.GrpFuncKey, CInt(e.KeyCode) - 111, Me.ScreenCode)
                If Function_Key_Program_Code <> 0 Then
                    FunctionKey_Action(funct_key, Function_Key_Program_Code)
                    e.Handled = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmDistributor_KeyDown", ex)
        End Try
    End Sub

    Private Sub FrmDistributor_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Releasing a modifier brings back the plain key set.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                ' Resetting to 0 makes the next modifier press differ from functkeypost, so
                ' KeyDown redraws the bar again.
                functkeypost = 0
                Set_Function_Key(Me.GrpFuncKey, Me.ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmDistributor_KeyUp", ex)
        End Try
    End Sub

    Private Sub ExitScreen()
        Try
            ' The search list showing means the user is browsing, so Escape only switches back to
            ' the General tab there.
            If Panel_Tab_Lov.Visible = True Then
                Ts_Tab_General.PerformClick()
            Else
                ' Close comes before Dispose so the form's closing events still run on a live
                ' form.
                Me.Close()
                Me.Dispose()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ExitScreen", ex)
        End Try
    End Sub
#End Region

#Region "DESIGN"
    Sub DesignForm()
        Try
            ' ScreenCode is set before anything else, because Design_Function_Key and both key
            ' handlers look up the function keys by it.
            ScreenCode = ClsTransaction.Transaction.Nt_Master_Distributor
            Set_FormHead_Label(Lblformhead, Me.Width, "Distributor Master", MyTheme)
            Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)
            Set_Title_Label(LblTitle_General, " Distributor", MyTheme)
            Set_Title_Label(LblTitle_Address, " Address", MyTheme)
            Set_Title_Label(LblTitle_Contact, " Contact", MyTheme)
            With MastToolTip
                .IsBalloon = True
                .BackColor = Me.BackColor
                .ToolTipTitle = Lblformhead.Text
            End With

            ' The tool strip sits under the heading; the search tab fills the space down to the
            ' function keys and the General tab keeps its designed size, centred in that space.
            With Ts
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height
                .Width = Lblformhead.Width
            End With
            With Panel_Tab_Lov
                .Left = 0
                .Width = Lblformhead.Width - 1
                ' The panel starts one pixel up, overlapping the strip's bottom edge, and its
                ' height stops at the top of the function-key group.
                .Top = Ts.Top + Ts.Height - 1
                .Height = GrpFuncKey.Top - .Top
            End With
            With Panel_Tab_General
                ' Centring example: a 600-wide General panel in an 800-wide search area gets Left
                ' 100; Math.Max keeps a panel wider than the area at 0 instead of a negative
                ' offset.
                .Left = Math.Max(0, (Panel_Tab_Lov.Width - .Width) / 2)
                .Top = Panel_Tab_Lov.Top + Math.Max(0, (Panel_Tab_Lov.Height - .Height) / 2)
            End With

            ' The purchase types are Enum_Purchase_Type; the first letter of the name starts a
            ' generated Id (Validateall_DistMast).
            With CmbPurcType
                .Items.Clear()
                .Items.Add(New ItemData("Local", Enum_Purchase_Type.PT_Local))
                .Items.Add(New ItemData("Inter State", Enum_Purchase_Type.PT_InterState))
                .Items.Add(New ItemData("Import", Enum_Purchase_Type.PT_Import))
                .Items.Add(New ItemData("UnRegistered", Enum_Purchase_Type.PT_UnRegistered))
            End With
            ' Payment mode 1 is the one that takes credit days (ComboBox_SelectionChangeCommitted).
            With CmbDistDefPayment
                .Items.Clear()
                .Items.Add(New ItemData("Credit", 1))
                .Items.Add(New ItemData("Cash", 2))
            End With
            With CmbState
                .Items.Clear()
                ' The state table is removed before the fill and again after it, so only the combo
                ' keeps the states; each item carries State_Code as a string.
                Con.Remove_DataTable("Dist_State", False)
                Con.Fill_DataSet("Select State_Name, State_Code from Mast_State Order by State_Name", "Dist_State", False)
                For Each Row As DataRow In Con.Con_DataSet.Tables("Dist_State").Rows
                    .Items.Add(New ItemData(Row("State_Name").ToString, Row("State_Code").ToString))
                Next
                Con.Remove_DataTable("Dist_State", False)
            End With

            With Dist_Lov
                .SetTheme()
                .Left = 0
                .Top = 1
                .Width = Panel_Tab_Lov.Width - 1
                .Height = Panel_Tab_Lov.Height
                ' The names of purchase type and payment mode must match the combos above.
                Sql = "Select Dist_Code, Dist_Id, Dist_Name, Dist_Payable_Name, Dist_Gst_Number, Dist_Credit_Days"
                ' Types 2, 3 and 4 are named, and any other value, including NULL, shows as Local;
                ' likewise only payment mode 1 is Credit and everything else is Cash.
                Sql &= ", Dist_Purc_Type, Case Dist_Purc_Type when 2 then 'Inter State' when 3 then 'Import' when 4 then 'UnRegistered' else 'Local' end Purc_Type_Name"
                Sql &= ", Dist_Payment_Mode, Case when Dist_Payment_Mode = 1 then 'Credit' else 'Cash' end Dist_Paym_Name"
                Sql &= ", Dist_State, State_Name, Dist_Status, Dist_Formula"
                Sql &= ", Dist_Address_1, Dist_Address_2, Dist_Address_3, Dist_Place, Dist_City, Dist_PinCode"
                Sql &= ", Dist_Cont_Person, Dist_Phone_1, Dist_Phone_2, Dist_Mobile_1, Dist_Mobile_2, Dist_Email"
                Sql &= " from Mast_Distributor"
                ' The left join keeps distributors whose state code matches no row in Mast_State;
                ' for them State_Name comes back NULL.
                Sql &= " left outer join (Select State_Code, State_Name from Mast_State) St on State_Code = Dist_State"
                .Sql_Query = Sql
                ' One entry per column of the query above.
                .Column_Caption = ",Distributor Id,Distributor Name,,GST No,,,Type,,,,State,,,,,,,City,,Contact,,,Mobile,,"
                ' The columns with a 0 width are the ones with an empty caption, such as the code,
                ' credit days and address lines.
                .Column_Width = "0,0.1,0.3,0,0.12,0,0,0.08,0,0,0,0.12,0,0,0,0,0,0,0.1,0,0.08,0,0,0.09,0,0"
                .DataTableName = "Distributor"
                .Column_Sort = "Dist_Name"
            End With

            AddHandler Ts_Tab_General.Click, AddressOf ToolStripButton1_Click
            AddHandler Ts_Tab_Search.Click, AddressOf ToolStripButton1_Click
            AddHandler Dist_Lov.Selected, AddressOf Dist_Lov_Selected
            ' The lambda passes the list's inner grid, Mast_Lov, to the scrolling handler instead
            ' of the list control itself.
            AddHandler Dist_Lov.Scrolling, Sub() Dist_Lov_Scrolling(Dist_Lov.Mast_Lov)
            ' Every control in the function-key group gets the same click handler, which works out
            ' the key from the control's name.
            For Each FuncKey As Control In GrpFuncKey.Controls
                AddHandler FuncKey.Click, AddressOf FuncKey_Click
            Next
            ' The three combos share a single SelectionChangeCommitted handler.
            For Each Combo As ComboBox In New ComboBox() {CmbDistDefPayment, CmbPurcType, CmbState}
                AddHandler Combo.SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub
#End Region

End Class
