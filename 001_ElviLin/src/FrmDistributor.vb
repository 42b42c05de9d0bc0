' Drives a distributor master screen with a general-details panel of text boxes and combos and a
' search panel that hosts a lookup list. The two tool-strip tab buttons decide which panel is
' visible, and choosing a lookup row fills the fields and returns to the general tab. Function-key
' buttons are turned into action codes by Get_Function_Prg_Code and handed to FunctionKey_Action,
' which can search, save, clear or exit. ClearAll resets every field and the lookup, and it runs
' again after a successful save.
Imports Bp_Panel
Imports Relax_Dll.clsMain

Partial Public Class FrmDistributor
    Inherits System.Windows.Forms.Form

    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents Panel_Tab_Lov As System.Windows.Forms.Panel
    Friend WithEvents Panel_Tab_General As System.Windows.Forms.Panel
    Friend WithEvents TxtDistEmail As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistMobile2 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistMobile1 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistPhone2 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistPhone1 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistContName As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistPin As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistCity As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistPlace As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistAddr3 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistAddr2 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistAddr1 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistPayName As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistName As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistId As Relax_Dll.Bp_TextBox
    Friend WithEvents CmbPurcType As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDistDefPayment As System.Windows.Forms.ComboBox
    Friend WithEvents ChkDistStatus As System.Windows.Forms.CheckBox
    Friend WithEvents TxtDistCode As System.Windows.Forms.TextBox
    Friend WithEvents Ts_Tab_General As System.Windows.Forms.ToolStripButton
    Friend WithEvents Ts_Tab_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents Dist_Lov As Relax_Dll.Bp_Lov
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents TxtDistCreditDays As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtDistFormula As System.Windows.Forms.TextBox
    Friend WithEvents CmbState As System.Windows.Forms.ComboBox
    Friend WithEvents TxtDistGstno As Relax_Dll.Bp_TextBox
    'Runtime Used
    Dim ScreenCode As Integer
    ''' <summary>
    ''' Set to empty by ClearAll and passed to Set_FormHead_Text so the header text follows the
    ''' current action.
    ''' </summary>
    Dim ActionType As String
    ''' <summary>
    ''' When True, ClearAll closes the screen instead of clearing it, except when called with
    ''' From_Form_Load.
    ''' </summary>
    Dim Prop_FromMaster As Boolean

    Private Sub Dgv_KeyDown(Sender As Object, e As KeyEventArgs)
        Try
            Dim Dgv As Bp_Dgv = Sender
            Dgv = Nothing
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Dgv_KeyDown", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Credit days can be edited only while the default-payment item's itemdata_id gives 1 through
    ''' Val. For example, "1" enables the box and "0" or "2" disables it. Enabled is written only
    ''' when it actually changes.
    ''' </summary>
    Private Sub ComboBox_SelectionChangeCommitted(sender As Object, e As System.EventArgs)
        Dim Combo As ComboBox = sender
        If Combo.Name = CmbDistDefPayment.Name Then
            Dim B As Boolean = False
            If Val(Combo.Items(Combo.SelectedIndex).itemdata_id) = 1 Then
                B = True
            End If
            If TxtDistCreditDays.Enabled <> B Then TxtDistCreditDays.Enabled = B
        End If
        Combo = Nothing
    End Sub
    ''' <summary>
    ''' Names are compared case-insensitively. If the requested tab is already showing, the method
    ''' leaves at once. Otherwise both panels are hidden and both buttons unchecked, then only the
    ''' chosen tab is shown and its first control focused.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As System.EventArgs)
        If UCase(sender.name) = UCase("Ts_Tab_Search") And Panel_Tab_Lov.Visible = True Then Exit Sub
        If UCase(sender.name) = UCase("Ts_Tab_General") And Panel_Tab_General.Visible = True Then Exit Sub
        Panel_Tab_General.Visible = False
        Panel_Tab_Lov.Visible = False
        Ts_Tab_General.Checked = False
        Ts_Tab_Search.Checked = False
        If UCase(sender.name) = UCase("Ts_Tab_General") Then
            Ts_Tab_General.Checked = True
            Panel_Tab_General.Visible = True
            If TxtDistId.Visible Then TxtDistId.Focus()
        End If
        If UCase(sender.name) = UCase("Ts_Tab_Search") Then
            Ts_Tab_Search.Checked = True
            Panel_Tab_Lov.Visible = True
            If Dist_Lov.Visible = True Then Dist_Lov.Focus()
        End If
        sender = Nothing
    End Sub
    ''' <summary>
    ''' PerformClick raises the General button's Click, so the form moves back to the details tab
    ''' after the fields are filled.
    ''' </summary>
    Private Sub Dist_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs)
        Fill_Dist_Control(sender)
        Ts_Tab_General.PerformClick()
    End Sub

    Private Sub Dist_Lov_Scrolling(ByVal sender As Object)

    End Sub

#Region "Function Key Assign"

    Private Sub FuncKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The type-indicator button lives in the same panel but has no action code, so it is
            ' ignored.
            If sender.name = "FuncKey_Type" Then Exit Sub
            Dim FunctKeyPostValue As Integer
            ' The key number is taken from the button name, so "FuncKey_3" gives 3. It is looked
            ' up together with the panel and ScreenCode, and a result of 0 means no action.
            FunctKeyPostValue = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
            If FunctKeyPostValue <> 0 Then FunctionKey_Action(functkeypost, FunctKeyPostValue)
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub

    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' A nonzero shift value clears the type indicator and resets the key panel to set 0
            ' before the action runs.
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
            ' 61 enables the lookup and opens the search tab, 62 clears only when UpdateData
            ' returns True, 63 clears after confirmation and 64 exits. Codes 65 to 67 do nothing.
            Select Case keyvalue
                Case 61
                    Dist_Lov.Enabled = True
                    Ts_Tab_Search.PerformClick()
                Case 62
                    If UpdateData() Then ClearAll()
                Case 63
                    ClearAll(, True)
                Case 64
                    ExitScreen()
                    Exit Sub
                Case 65
                Case 66
                Case 67
            End Select
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try
    End Sub
#End Region

#Region "Clear All Function"
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False, Optional ByVal Confirmed As Boolean = False)
        Try
            If Prop_FromMaster And From_Form_Load = False Then
                ExitScreen()
                Exit Sub
            End If

            ' Answering No returns before anything is reset, so the entered data stays as it was.
            If Confirmed = True Then
                If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.No Then Exit Sub
            End If
            Dist_Lov.Display()
            ' The lookup stays disabled after a clear until action 61 enables it again.
            Dist_Lov.Enabled = False
            ActionType = "" : Set_FormHead_Text(Lblformhead, ActionType, 1, ModCommon.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)
            TxtDistCode.Text = ""
            TxtDistId.Text = ""
            TxtDistName.Text = ""
            TxtDistPayName.Text = ""
            ChkDistStatus.Checked = True
            ' Index 0 is the default choice, so each of these combos needs at least one item at
            ' this point.
            CmbDistDefPayment.SelectedIndex = 0
            CmbPurcType.SelectedIndex = 0
            CmbState.SelectedIndex = 0
            TxtDistAddr1.Text = ""
            TxtDistAddr2.Text = ""
            TxtDistAddr3.Text = ""
            TxtDistCity.Text = ""
            TxtDistPlace.Text = ""
            TxtDistPin.Text = ""
            TxtDistContName.Text = ""
            TxtDistPhone1.Text = ""
            TxtDistPhone2.Text = ""
            TxtDistMobile1.Text = ""
            TxtDistMobile2.Text = ""
            TxtDistEmail.Text = ""
            TxtDistFormula.Text = ""
            TxtDistCreditDays.Text = ""
            TxtDistGstno.Text = ""

            ' The tab handler returns early when the general panel is already visible, so the
            ' button is checked here first to keep it checked in that case.
            Ts_Tab_General.Checked = True
            Ts_Tab_General.PerformClick()
            ' Focus is set only when the box can accept it.
            If TxtDistId.Visible And TxtDistId.Enabled Then TxtDistId.Focus()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "ClearAll", ex)

        End Try
    End Sub

#End Region

End Class
