''' <summary>
''' Role master (menu 1002): keeps Mast_Role (Role_Code, Role_Name, Role_Status), the roles
''' FrmRoleRights and the user master offer. Laid out like FrmSubMaster: a name, an Active box, a
''' list of the roles and the function-key strip of screen Nt_Master_Role.
''' </summary>
Partial Public Class FrmUserRole
    Inherits System.Windows.Forms.Form

#Region "Class Variable"
    Dim ScreenCode As ClsTransaction.Transaction
    ''' <summary>Empty for a new role, "Edit" once a role is taken from the list.</summary>
    Dim ActionType As String
    Dim Temp_DataView As DataView
    Dim MyTheme As New Cls_ColorTheme
#End Region

#Region "Class Constructors"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

#Region "Form Events"
    Private Sub FrmUserRole_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MyTheme.UserColourTheme = Def_MyColour
            MyTheme.SetThemes(Me, True, False)
            DesignForm()
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmUserRole_Load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the screen. F1 to F12, alone or with Shift/Ctrl/Alt, run the program bound to
    ''' the key for this screen, as in FrmItem.
    ''' </summary>
    Private Sub FrmUserRole_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                ExitScreen()
                Exit Sub
            End If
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
                    Set_Function_Key(GrpFuncKey, ScreenCode, funct_key)
                    functkeypost = funct_key
                End If
                Dim Function_Key_Program_Code As Integer = Get_Function_Prg_Code(GrpFuncKey, CInt(e.KeyCode) - 111, ScreenCode)
                If Function_Key_Program_Code <> 0 Then
                    FunctionKey_Action(funct_key, Function_Key_Program_Code)
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmUserRole_KeyDown", ex)
        End Try
    End Sub

    Private Sub FrmUserRole_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmUserRole_KeyUp", ex)
        End Try
    End Sub

    Private Sub Role_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Role_Lov.Selected
        Fill_Role_Control(Role_Lov.Mast_Lov)
        If TxtRoleName.Visible = True And TxtRoleName.Enabled = True Then TxtRoleName.Focus()
    End Sub
#End Region

#Region "Design"
    Public Sub DesignForm()
        Try
            ScreenCode = ClsTransaction.Transaction.Nt_Master_Role
            Set_FormHead_Label(Lblformhead, Me.Width, "Role Master", MyTheme)
            Set_Title_Label(LblTitle_General, " Role", MyTheme)
            Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)

            ' Centred as FrmSubMaster centres its panel, with the title directly above it.
            With Panel1
                .Location = New Point((Me.Width - .Width) / 2, (Lblformhead.Height + LblTitle_General.Height + (GrpFuncKey.Top - Lblformhead.Top - .Height)) / 2)
            End With
            With LblTitle_General
                .Left = Panel1.Left
                .Top = Panel1.Top - (.Height) + 1
            End With

            With Role_Lov
                .SetTheme()
                .Show_SortingColumn = True
                Sql = "Select Role_Code as Code"
                Sql += ", Role_Name as Name"
                Sql += ", Role_Status as Status"
                Sql += " from Mast_Role"
                .DataTableName = "Role_Mast"
                .Column_Caption = ", Name, "
                .Column_Width = "0,1,0"
                .Sql_Query = Sql
                .Column_Sort = "Name"
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub

    Public Sub Fill_Role_Control(ByVal sender As DataGridView)
        Try
            With sender
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub
                If Val(.CurrentRow.Index) < 0 Then Exit Sub

                ActionType = "Edit"
                Set_FormHead_Text(Lblformhead, ActionType, 1, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)
                TxtRoleCode.Text = Val(.Item(.Columns("Code").Index, .CurrentRow.Index).Value & "")
                TxtRoleName.Text = .Item(.Columns("Name").Index, .CurrentRow.Index).Value & ""
                ChkRoleStatus.Checked = Not (Val(.Item(.Columns("Status").Index, .CurrentRow.Index).Value & "") = 0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Role_Control", ex)
        End Try
    End Sub
#End Region

#Region "Function Keys"
    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FuncKey_Type.Click, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        Dim Index As Integer
        Try
            If sender.name = "FuncKey_Type" Then Exit Sub
            Index = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
            If Index = 0 Then Exit Sub
            FunctionKey_Action(functkeypost, Index)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Programs of screen Nt_Master_Role (14): 141 opens the list, 142 saves, 143 clears and 144
    ''' exits.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
            Select Case keyvalue
                Case 141
                    If ActiveControl.Name <> Role_Lov.Name Then
                        With Role_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_Role_Control(Role_Lov.Mast_Lov)
                        End With
                    End If
                Case 142
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 143
                    Call ClearAll()
                Case 144
                    Call ExitScreen()
            End Select
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try
    End Sub
#End Region

#Region "Clear, Validate, Update"
    Private Sub ClearAll()
        Try
            Role_Lov.Display()
            Role_Lov.Enabled = False
            ActionType = ""
            Set_FormHead_Text(Lblformhead, ActionType, 1, ModCommon.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)
            TxtRoleCode.Text = ""
            TxtRoleName.Text = ""
            ChkRoleStatus.Checked = True
            If TxtRoleName.Visible = True And TxtRoleName.Enabled = True Then TxtRoleName.Focus()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "ClearAll", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The name is required and may not be another role's name, in any case.
    ''' </summary>
    Function Validateall_RoleMast() As Boolean
        Try
            If Trim(TxtRoleName.Text) = String.Empty Then
                Bp_Confirm("Role Name cannot be empty", "Role Master", MessageBoxIcon.Error)
                If TxtRoleName.Enabled = True And TxtRoleName.Visible = True Then TxtRoleName.Focus()
                Return False
            End If
            Sql = "Select Role_Code, Role_Name from Mast_Role"
            Sql &= " where Role_Name = '" & Replace(Trim(TxtRoleName.Text), "'", "''") & "'"
            Sql &= " and Role_Code <> " & Val(TxtRoleCode.Text)
            Con.Remove_DataTable("ValidateRole", False)
            Con.Fill_DataSet(Sql, "ValidateRole", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateRole"), "", "", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                Bp_Confirm("Role Name already found", "Role Master", MessageBoxIcon.Error)
                If TxtRoleName.Enabled = True And TxtRoleName.Visible = True Then TxtRoleName.Focus()
                Return False
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validateall_RoleMast", ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' A new role takes the next 'Role Master' number inside the transaction that inserts it, as
    ''' the other masters do; an edited role is updated by its code.
    ''' </summary>
    Private Function UpdateData() As Boolean
        If Validateall_RoleMast() = False Then Return False
        Dim Pre_Status As Integer = 0
        Try
            If ChkRoleStatus.Checked = True Then Pre_Status = 1
            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Role Master'")
                Dim IdTxt As Long = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Role Master'")
                TxtRoleCode.Text = Val(IdTxt)
                Sql = "Insert into Mast_Role (Role_Code, Role_Name, Role_Status, Ts)"
                Sql &= " values (" & Val(TxtRoleCode.Text)
                Sql &= ", '" & Trim(TxtRoleName.Text).Replace("'", "''") & "'"
                Sql &= ", " & Pre_Status
                Sql &= ", getdate())"
                Con.Execute(Sql)
                Con.Execute("Update Ref_Number set ref_number = " & Val(IdTxt) & " where Ref_Type = 'Role Master'")
            Else
                Sql = "Update Mast_Role set"
                Sql &= " Role_Name = '" & Trim(TxtRoleName.Text).Replace("'", "''") & "'"
                Sql &= ", Role_Status = " & Pre_Status
                Sql &= ", Ts = Getdate()"
                Sql &= " where Role_Code = " & Val(TxtRoleCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    Private Sub ExitScreen()
        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ExitScreen", ex)
        End Try
    End Sub
#End Region

End Class
