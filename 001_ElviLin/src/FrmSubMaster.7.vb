Partial Class FrmSubMaster
    ''' <summary>
    ''' Picks the master this form edits. FrmMain sets it before Show, so Load lays the form out for
    ''' it.
    ''' </summary>
    Public Property Master_Type() As Screen_Type
        Get
            Return Prop_Master_Type
        End Get
        Set(ByVal value As Screen_Type)
            Prop_Master_Type = value
        End Set
    End Property
    ''' <summary>
    ''' True when opened as a dialog from another master: clearing then closes the form.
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
    Private Sub FrmSubMaster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyTheme.UserColourTheme = Def_MyColour
        MyTheme.SetThemes(Me, True, False)
        ' Mono gives a maximized MDI child its maximized size only after Load; the layout in
        ' DesignForm needs it now, as Windows gives it.
        If Me.WindowState = FormWindowState.Maximized And Me.IsMdiChild Then Me.ClientSize = Me.Parent.ClientSize
        DesignForm()
        ClearAll(True)
    End Sub

    '--- Form Shown ---
    Private Sub FrmSubMaster_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The focus ClearAll gives during Load does not last until the form shows; give it again.
        If Prop_Master_Type = Screen_Type.Table Then TxtMajId.Focus() Else TxtMajName.Focus()
    End Sub

    '--- Form Key Down ---
    Private Sub FrmSubMaster_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape first leaves the list for the entry fields, the lookup disabled again as
            ' ClearAll leaves it; it closes the form only when the list does not have the focus.
            If e.KeyCode = Keys.Escape Then
                e.Handled = True
                If ActiveControl Is CatMajor_Lov Then
                    CatMajor_Lov.Enabled = False
                    If Prop_Master_Type = Screen_Type.Table Then TxtMajId.Focus() Else TxtMajName.Focus()
                Else
                    ExitScreen()
                End If
                Exit Sub
            End If
            ' F1 to F12 run the program on that key. Shift adds 1, Ctrl 2 and Alt 4 to pick the
            ' key set; Alt alone (4) never switches it.
            If (CInt(e.KeyCode) >= 112 And CInt(e.KeyCode) <= 123) Or e.Control = True Or e.Shift = True Or e.Alt = True Then
                Dim funct_key As Integer = 0
                If e.Shift = True Then funct_key = funct_key + 1
                If e.Control = True Then funct_key = funct_key + 2
                If e.Alt = True Then funct_key = funct_key + 4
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
                Dim Function_Key_Program_Code As Integer = Get_Function_Prg_Code(Me.GrpFuncKey, CInt(e.KeyCode) - 111, Me.ScreenCode)
                If Function_Key_Program_Code <> 0 Then
                    e.Handled = True
                    FunctionKey_Action(funct_key, Function_Key_Program_Code)
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmSubMaster_KeyDown", ex)
        End Try
    End Sub

    '--- Form Key Up ---
    Private Sub FrmSubMaster_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Releasing Shift, Ctrl or Alt (Menu) brings back the plain key set.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                functkeypost = 0
                Set_Function_Key(Me.GrpFuncKey, Me.ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmSubMaster_KeyUp", ex)
        End Try
    End Sub

    '--- Lov Selected ---
    Private Sub CatMajor_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles CatMajor_Lov.Selected
        Fill_CatMajor_Control(sender)
    End Sub

    '--- Exit Screen ---
    Private Sub ExitScreen()
        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ExitScreen", ex)
        End Try
    End Sub
End Class
