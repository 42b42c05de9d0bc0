' Runs a customer entry screen with two panels: a General panel of customer fields and a search
' panel holding the Cust_Lov list. ToolStripButton1_Click switches between them by the sender's
' name, and picking from the list fills the fields and returns to General. FuncKey_Click maps a
' function-key button to a program code through Get_Function_Prg_Code and ScreenCode, then
' FunctionKey_Action acts on it: 71 opens the search, 72 saves and then clears, 73 clears, and 74
' exits. ClearAll resets every field to its default, or exits instead when Prop_FromMaster is set
' and it is not called from form load.
Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtCustId As Relax_Dll.Bp_TextBox
    Friend WithEvents Ts_Tab_General As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChkCustStatus As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCustCity As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtCustName As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtCustPin As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtCustPlace As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtCustAddr3 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtCustRemark As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtCustAddr2 As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtCustAddr1 As Relax_Dll.Bp_TextBox
    Friend WithEvents Cust_Lov As Relax_Dll.Bp_Lov
    Friend WithEvents Ts_Tab_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents TxtCustCode As System.Windows.Forms.TextBox
    Friend WithEvents Panel_Tab_Lov As System.Windows.Forms.Panel
    Friend WithEvents Panel_Tab_General As System.Windows.Forms.Panel
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents CmbCustTitle As System.Windows.Forms.ComboBox
    Friend WithEvents ChkCustAllowCredit As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCustCreditDays As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtCustCreditLimit As Relax_Dll.Bp_TextBox
    Friend WithEvents CmbCustType As System.Windows.Forms.ComboBox
    Friend WithEvents TxtCustMobile As Relax_Dll.Bp_TextBox
    Friend WithEvents CmbCustAreaCode As System.Windows.Forms.ComboBox
    Friend WithEvents CmbCustDiscount As System.Windows.Forms.ComboBox
    Friend WithEvents DtpDOB As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpMD As System.Windows.Forms.DateTimePicker
    Friend WithEvents TxtCustPhoneRes As Relax_Dll.Bp_TextBox

#Region "Declaration"
    ''' <summary>
    ''' Passed with GrpFuncKey to Get_Function_Prg_Code and Set_Function_Key, which use it to pick
    ''' this screen's function-key set.
    ''' </summary>
    Private ScreenCode As Integer
    ''' <summary>
    ''' Reset to empty by ClearAll and passed to Set_FormHead_Text to build the heading in
    ''' Lblformhead.
    ''' </summary>
    Private ActionType As String
#End Region

#Region "Form Specific Properties"
    ''' <summary>
    ''' When True, ClearAll closes the screen rather than resetting it, unless called with
    ''' From_Form_Load.
    ''' </summary>
    Private Prop_FromMaster As Boolean
#End Region

#Region "TAB EVENTS"
    ''' <summary>
    ''' Sender names are compared in upper case, so name casing does not matter. Clicking the tab
    ''' that is already showing returns early, so focus is not moved.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If UCase(sender.name) = UCase("Ts_Tab_Search") And Panel_Tab_Lov.Visible Then
            Exit Sub
        ElseIf UCase(sender.name) = UCase("Ts_Tab_General") And Panel_Tab_General.Visible Then
            Exit Sub
        End If
        ' Both panels are hidden and both buttons unchecked first, so that only the chosen tab
        ' ends up visible and checked.
        Panel_Tab_General.Visible = False : Panel_Tab_Lov.Visible = False
        Ts_Tab_General.Checked = False : Ts_Tab_Search.Checked = False
        Select Case UCase(sender.name)
            Case UCase("Ts_Tab_General")
                Ts_Tab_General.Checked = True
                Panel_Tab_General.Visible = True
                If TxtCustId.Visible Then TxtCustId.Focus()
            Case UCase("Ts_Tab_Search")
                Ts_Tab_Search.Checked = True
                Panel_Tab_Lov.Visible = True
                If Cust_Lov.Visible Then Cust_Lov.Focus()

        End Select
    End Sub


#End Region

#Region "LOV EVENTS"
    Private Sub Cust_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Fills the fields from the selected row, then performs a click on the General tab button.
        Fill_Cust_Control(sender)
        Ts_Tab_General.PerformClick()
    End Sub

    Private Sub Cust_Lov_Scrolling(ByVal sender As Object)
    End Sub
#End Region

#Region "FUNCTION KEY AND FUNCTION KEY ACTION"
    Private Sub FuncKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If sender.Name = "FuncKey_Type" Then Exit Sub
            Dim Result As Integer
            ' Takes the number after "FuncKey_" in the button name, so "FuncKey_3" gives 3.
            ' FuncKey_Type is skipped above because Val("Type") would give 0.
            Result = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
            ' A zero Result counts as False, so unmapped keys do nothing.
            If Result Then Call FunctionKey_Action(functkeypost, Result)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub
    Private Sub FunctionKey_Action(ByVal shiftvalue, ByVal keyvalue)
        Try
            ' In a single-line If, every statement joined by a colon runs only when the condition
            ' holds. A non-zero shift value therefore both blanks FuncKey_Type and resets the key
            ' set to 0.
            If shiftvalue <> 0 Then FuncKey_Type.Text = "" : Call Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            Select Case keyvalue
                Case 71
                    ' The list stays disabled after ClearAll until this key enables it.
                    Cust_Lov.Enabled = True
                    Ts_Tab_Search.PerformClick()

                Case 72
                    ' Clears only when UpdateData returns True, so a failed save keeps the entered
                    ' data on screen.
                    If UpdateData() Then Call ClearAll()

                Case 73
                    Call ClearAll()
                Case 74
                    Call ExitScreen()
                Case 75
                Case 76
                Case 77

            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try
    End Sub
#End Region

#Region "CLEAR ALL CONTROL ON ESCAPE AND OTHERS"
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False)
        Try
            If Prop_FromMaster And Not From_Form_Load Then
                Call ExitScreen()
                Exit Sub
            End If
            ' Refreshes the list, then disables it until function key 71 enables it again.
            Call Cust_Lov.Display()
            Cust_Lov.Enabled = False
            ActionType = ""
            Call Set_FormHead_Text(Lblformhead, ActionType, 1, ModCommon.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)
            TxtCustCode.Text = ""
            TxtCustId.Text = ""
            TxtCustName.Text = ""
            ChkCustStatus.Checked = True
            CmbCustTitle.SelectedIndex = 0
            CmbCustType.SelectedIndex = 0
            CmbCustAreaCode.SelectedIndex = 0
            CmbCustDiscount.SelectedIndex = 0
            TxtCustAddr1.Text = ""
            TxtCustAddr2.Text = ""
            TxtCustAddr3.Text = ""
            TxtCustCity.Text = ""
            TxtCustPlace.Text = ""
            TxtCustPin.Text = ""
            TxtCustMobile.Text = ""
            TxtCustPhoneRes.Text = ""
            ChkCustAllowCredit.Checked = True
            TxtCustCreditLimit.Text = ""
            TxtCustCreditDays.Text = ""
            ' Reads the same under day-first or month-first formats, giving 1 January 1900, which
            ' is the cleared value for both dates.
            DtpDOB.Value = "01/01/1900"
            DtpMD.Value = "01/01/1900"
            TxtCustRemark.Text = ""
            Ts_Tab_General.Checked = True
            Ts_Tab_General.PerformClick()
            ' Focus is only attempted when the box is visible and enabled.
            If TxtCustId.Visible And TxtCustId.Enabled Then TxtCustId.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex)
        End Try
    End Sub


#End Region

End Class
