''' <summary>
''' User master (menu 1001): keeps Mast_User as the login (User_Pin), the admin-approval prompt
''' (User_Password of an active admin) and the rights (User_Role_Code) read it. Laid out like
''' FrmSubMaster: the fields, a list of the users and the function-key strip of screen
''' Nt_Master_User.
''' </summary>
Partial Public Class FrmUser
    Inherits System.Windows.Forms.Form

#Region "Class Variable"
    ''' <summary>
    ''' Set in DesignForm to Nt_Master_User and passed to every function-key call, so DesignForm
    ''' must run before Design_Function_Key builds the strip and before any key is handled.
    ''' </summary>
    Dim ScreenCode As ClsTransaction.Transaction
    ''' <summary>Empty for a new user, "Edit" once a user is taken from the list.</summary>
    Dim ActionType As String
    ''' <summary>
    ''' Scratch view over the ValidateUser table; only Validateall_UserMast reads it, and it is
    ''' rebuilt on each call.
    ''' </summary>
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
    Private Sub FrmUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MyTheme.UserColourTheme = Def_MyColour
            MyTheme.SetThemes(Me, True, False)
            ' Mono gives a maximized MDI child its maximized size only after Load; the layout in
            ' DesignForm needs it now, as Windows gives it.
            If Me.WindowState = FormWindowState.Maximized And Me.IsMdiChild Then Me.ClientSize = Me.Parent.ClientSize
            ' DesignForm must come before ClearAll: it sets ScreenCode, fills the role list and
            ' gives User_Lov its query, and ClearAll then selects the first role and calls
            ' User_Lov.Display.
            DesignForm()
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmUser_Load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the screen. F1 to F12, alone or with Shift/Ctrl/Alt, run the program bound to
    ''' the key for this screen, as in FrmItem.
    ''' </summary>
    Private Sub FrmUser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                ExitScreen()
                Exit Sub
            End If
            ' Key codes 112 to 123 are Keys.F1 to Keys.F12. A modifier pressed alone also enters
            ' here, so the strip switches sets as soon as Shift, Ctrl or Alt goes down, before any
            ' F key.
            If (CInt(e.KeyCode) >= 112 And CInt(e.KeyCode) <= 123) Or e.Control = True Or e.Shift = True Or e.Alt = True Then
                Dim funct_key As Integer = 0
                If e.Shift = True Then funct_key = funct_key + 1
                If e.Control = True Then funct_key = funct_key + 2
                ' The bits add up: Shift+Ctrl gives 3, Ctrl+Alt 6 and all three 7. Alt alone (4)
                ' is left out below, so Alt by itself keeps the set already shown.
                If e.Alt = True Then funct_key = funct_key + 4
                ' functkeypost holds the set now shown; comparing against it redraws the strip
                ' once while a modifier is held, not on every key repeat.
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
                ' Subtracting 111 turns F1..F12 into button numbers 1..12, e.g. F5 (116) gives 5.
                ' The lookup uses the strip as just switched, so Shift+F5 finds the program on
                ' button 5 of the Shift set.
                Dim Function_Key_Program_Code As Integer = Get_Function_Prg_Code(GrpFuncKey, CInt(e.KeyCode) - 111, ScreenCode)
                If Function_Key_Program_Code <> 0 Then
                    ' e.Handled is set only when a program is bound, so unbound keys still reach
                    ' the focused control.
                    FunctionKey_Action(funct_key, Function_Key_Program_Code)
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmUser_KeyDown", ex)
        End Try
    End Sub

    Private Sub FrmUser_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Releasing any one modifier drops back to the plain set (0), even while another is
            ' still held; the next KeyDown with the remaining modifier switches again.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmUser_KeyUp", ex)
        End Try
    End Sub

    Private Sub User_Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles User_Lov.Selected
        ' Mast_Lov is the grid inside the list control; its current row is the user that was
        ' picked.
        Fill_User_Control(User_Lov.Mast_Lov)
        If TxtUserName.Visible = True And TxtUserName.Enabled = True Then TxtUserName.Focus()
    End Sub
#End Region

#Region "Design"
    Public Sub DesignForm()
        Try
            ScreenCode = ClsTransaction.Transaction.Nt_Master_User
            Set_FormHead_Label(Lblformhead, Me.Width, "User Master", MyTheme)
            Set_Title_Label(LblTitle_General, " User", MyTheme)
            Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)

            ' Centred as FrmSubMaster centres its panel, with the title directly above it.
            With Panel1
                ' X centres the panel across the form; Y splits the free space between the heading
                ' and the function-key strip, counting the title's height. Example: form width
                ' 1000, panel 600 by 400, heading 40 high at top 0, title 20, strip top 700 gives
                ' X = 200 and Y = (40 + 20 + 300) / 2 = 180.
                .Location = New Point((Me.Width - .Width) / 2, (Lblformhead.Height + LblTitle_General.Height + (GrpFuncKey.Top - Lblformhead.Top - .Height)) / 2)
            End With
            With LblTitle_General
                .Left = Panel1.Left
                ' The title sits one pixel into the panel so the two read as one box.
                .Top = Panel1.Top - (.Height) + 1
            End With

            ' Active roles only, as FrmRoleRights offers them.
            With CmbUserRole
                ' The old User_Role_Mast table is removed from Con_DataSet first, so the roles are
                ' read again rather than reusing rows already loaded.
                Con.Remove_DataTable("User_Role_Mast", False)
                Con.Fill_DataSet("Select Role_Code, Role_Name from Mast_Role where Role_Status = 1", "User_Role_Mast", False)
                ' Sorted by Role_Name, so SelectedIndex 0 in ClearAll is the first active role by
                ' name; SelectedValue is its Role_Code.
                .DataSource = New DataView(Con.Con_DataSet.Tables("User_Role_Mast"), "", "Role_Name", DataViewRowState.CurrentRows)
                .DisplayMember = "Role_Name"
                .ValueMember = "Role_Code"
            End With

            ' PIN and password come with the row (width 0) so that an edit keeps them.
            With User_Lov
                .SetTheme()
                .Show_SortingColumn = True
                Sql = "Select User_Code as Code"
                Sql += ", User_Id as Id"
                Sql += ", User_Name as Name"
                Sql += ", User_Pin as Pin"
                Sql += ", User_Password as Password"
                Sql += ", User_Role_Code as Role_Code"
                Sql += ", Role_Name as Role"
                Sql += ", User_Admin as Admin"
                Sql += ", User_Status as Status"
                Sql += " from Mast_User"
                ' The left join keeps users whose role code has no Mast_Role row; their Role
                ' column is empty.
                Sql += " left outer join Mast_Role on Role_Code = User_Role_Code"
                .DataTableName = "User_Mast"
                ' Captions and widths go by position over the nine selected columns; a width is a
                ' share of the grid (0.15 + 0.5 + 0.35 = 1), and 0 hides a column that
                ' Fill_User_Control still reads by its alias.
                .Column_Caption = ", Id, Name, , , , Role, , "
                .Column_Width = "0,0.15,0.5,0,0,0,0.35,0,0"
                .Sql_Query = Sql
                .Column_Sort = "Name"
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the grid's current row into the fields and switches to edit mode, so the next save
    ''' updates that User_Code instead of inserting. Called both on a pick and when program 131
    ''' opens the list.
    ''' </summary>
    Public Sub Fill_User_Control(ByVal sender As DataGridView)
        Try
            With sender
                ' On an empty grid or with no current row nothing changes and the form keeps its
                ' present mode.
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub
                If Val(.CurrentRow.Index) < 0 Then Exit Sub

                ActionType = "Edit"
                Set_FormHead_Text(Lblformhead, ActionType, 1, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)
                ' Cells are read by the aliases of the list query (Code, Id, Name and so on);
                ' appending "" turns a DBNull into an empty string before Val.
                TxtUserCode.Text = Val(.Item(.Columns("Code").Index, .CurrentRow.Index).Value & "")
                TxtUserId.Text = .Item(.Columns("Id").Index, .CurrentRow.Index).Value & ""
                TxtUserName.Text = .Item(.Columns("Name").Index, .CurrentRow.Index).Value & ""
                TxtUserPin.Text = .Item(.Columns("Pin").Index, .CurrentRow.Index).Value & ""
                TxtUserPassword.Text = .Item(.Columns("Password").Index, .CurrentRow.Index).Value & ""
                ' A null role code becomes 0 through Val; the combo is set by Role_Code, not by
                ' position.
                CmbUserRole.SelectedValue = CInt(Val(.Item(.Columns("Role_Code").Index, .CurrentRow.Index).Value & ""))
                ' Any non-zero Admin or Status value ticks the box, matching the 1 or 0 that
                ' UpdateData writes.
                ChkUserAdmin.Checked = Not (Val(.Item(.Columns("Admin").Index, .CurrentRow.Index).Value & "") = 0)
                ChkUserStatus.Checked = Not (Val(.Item(.Columns("Status").Index, .CurrentRow.Index).Value & "") = 0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_User_Control", ex)
        End Try
    End Sub
#End Region

#Region "Function Keys"
    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FuncKey_Type.Click, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        Dim Index As Integer
        Try
            ' The label that shows the modifier set is wired to the same handler but runs nothing.
            If sender.name = "FuncKey_Type" Then Exit Sub
            ' The button number comes from the control name: "FuncKey_7" becomes "7" and Val gives
            ' 7. A click carries no modifier state, so functkeypost decides which set applies.
            Index = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
            If Index = 0 Then Exit Sub
            FunctionKey_Action(functkeypost, Index)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Programs of screen Nt_Master_User (13): 131 opens the list, 132 saves, 133 clears and 134
    ''' exits.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' A program reached through a modifier set puts the strip back to the plain set;
            ' functkeypost itself is left unchanged until the modifier key is released.
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
            Select Case keyvalue
                Case 131
                    ' Skipped when the list already has the focus, so pressing the key again does
                    ' not reload the fields.
                    If ActiveControl.Name <> User_Lov.Name Then
                        With User_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            ' Opening the list fills the fields from its current row at once, so
                            ' the form is in edit mode even before the user picks.
                            Fill_User_Control(User_Lov.Mast_Lov)
                        End With
                    End If
                Case 132
                    ' The form is cleared only after a successful save; a failed validation or
                    ' write keeps what was typed.
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 133
                    Call ClearAll()
                Case 134
                    Call ExitScreen()
            End Select
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try
    End Sub
#End Region

#Region "Clear, Validate, Update"
    ''' <summary>
    ''' Puts the form back in new-user mode (ActionType empty), so the next save inserts. Runs on
    ''' Load, after each save and on program 133.
    ''' </summary>
    Private Sub ClearAll()
        Try
            User_Lov.Display()
            ' The list stays disabled until program 131 enables it.
            User_Lov.Enabled = False
            ActionType = ""
            Set_FormHead_Text(Lblformhead, ActionType, 1, ModCommon.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)
            TxtUserCode.Text = ""
            TxtUserId.Text = ""
            TxtUserName.Text = ""
            TxtUserPin.Text = ""
            TxtUserPassword.Text = ""
            ' Defaults to the first role by name; with no active roles the combo stays unselected
            ' and validation then stops the save.
            If CmbUserRole.Items.Count > 0 Then CmbUserRole.SelectedIndex = 0
            ChkUserAdmin.Checked = False
            ' A new user starts active and without admin rights.
            ChkUserStatus.Checked = True
            If TxtUserName.Visible = True And TxtUserName.Enabled = True Then TxtUserName.Focus()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "ClearAll", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Name, PIN and role are required. Id, name and PIN may not be another user's: the login
    ''' finds a user by the PIN alone.
    ''' </summary>
    Function Validateall_UserMast() As Boolean
        Try
            ' Checks run in order and stop at the first failure, focusing the field at fault.
            If Trim(TxtUserName.Text) = String.Empty Then
                Bp_Confirm("User Name cannot be empty", "User Master", MessageBoxIcon.Error)
                If TxtUserName.Enabled = True And TxtUserName.Visible = True Then TxtUserName.Focus()
                Return False
            ElseIf Val(TxtUserPin.Text) = 0 Then
                Bp_Confirm("User PIN cannot be empty", "User Master", MessageBoxIcon.Error)
                If TxtUserPin.Enabled = True And TxtUserPin.Visible = True Then TxtUserPin.Focus()
                Return False
            ElseIf CmbUserRole.SelectedIndex < 0 Then
                Bp_Confirm("User Role cannot be empty", "User Master", MessageBoxIcon.Error)
                If CmbUserRole.Enabled = True And CmbUserRole.Visible = True Then CmbUserRole.Focus()
                Return False
            End If
            ' One query finds any other user sharing the Id, the name or the PIN. The own
            ' User_Code is excluded so an edited user does not clash with itself; a new user's
            ' empty code gives 0.
            Sql = "Select User_Code, User_Id, User_Name, User_Pin from Mast_User"
            Sql &= " where (User_Id = '" & Replace(Trim(TxtUserId.Text), "'", "''") & "'"
            Sql &= " or User_Name = '" & Replace(Trim(TxtUserName.Text), "'", "''") & "'"
            ' The PIN goes in as the number Val gives, so it is compared and stored as a number,
            ' e.g. "0042" as 42.
            Sql &= " or User_Pin = " & Val(TxtUserPin.Text) & ")"
            Sql &= " and User_Code <> " & Val(TxtUserCode.Text)
            Con.Remove_DataTable("ValidateUser", False)
            Con.Fill_DataSet(Sql, "ValidateUser", False)
            ' Rows are sorted by User_Id and only the first one is reported.
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateUser"), "", "User_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                ' The message names the first row's match in the order Id, then name, then PIN,
                ' compared without case; if that row matches on more than one, the Id message
                ' wins.
                If UCase(Temp_DataView.Item(0)("User_Id").ToString) = UCase(Trim(TxtUserId.Text)) Then
                    Bp_Confirm("User ID already found with" & vbNewLine & "User Name :" & UCase(Temp_DataView.Item(0)("User_Name").ToString), "User Master", MessageBoxIcon.Error)
                ElseIf UCase(Temp_DataView.Item(0)("User_Name").ToString) = UCase(Trim(TxtUserName.Text)) Then
                    Bp_Confirm("User Name already found with" & vbNewLine & "User Id :" & UCase(Temp_DataView.Item(0)("User_Id").ToString), "User Master", MessageBoxIcon.Error)
                Else
                    Bp_Confirm("User PIN already given to" & vbNewLine & "User Name :" & UCase(Temp_DataView.Item(0)("User_Name").ToString), "User Master", MessageBoxIcon.Error)
                End If
                Return False
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validateall_UserMast", ex)
            ' Any error during the check blocks the save.
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' A new user takes the next 'User Master' number inside the transaction that inserts it, as
    ''' the other masters do, and "U" and that number as Id when none is typed; an edited user is
    ''' updated by its code. A new user belongs to every company (User_Comp 0).
    ''' </summary>
    Private Function UpdateData() As Boolean
        ' Validation runs before the connection opens, so a rejected form touches no data.
        If Validateall_UserMast() = False Then Return False
        ' Checkbox states are written as 1 or 0.
        Dim Pre_Admin As Integer = 0
        Dim Pre_Status As Integer = 0
        Try
            If ChkUserAdmin.Checked = True Then Pre_Admin = 1
            If ChkUserStatus.Checked = True Then Pre_Status = 1
            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                ' This update leaves the value as it is but takes a write lock on the counter row
                ' inside the transaction, so a second save waits for the commit instead of reading
                ' the same number.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'User Master'")
                ' Example: ref_number 7 gives 8; the user gets code 8 and, with no Id typed, Id
                ' "U8", and the counter is then stored as 8. A null ref_number counts as 0, giving
                ' 1.
                Dim IdTxt As Long = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'User Master'")
                TxtUserCode.Text = Val(IdTxt)
                If Trim(TxtUserId.Text) = "" Then TxtUserId.Text = "U" & Val(IdTxt)
                Sql = "Insert into Mast_User (User_Code, User_Id, User_Name, User_Pin, User_Password, User_Role_Code, User_Admin, User_Status, User_Comp, Ts)"
                Sql &= " values (" & Val(TxtUserCode.Text)
                Sql &= ", '" & Trim(TxtUserId.Text).Replace("'", "''") & "'"
                Sql &= ", '" & Trim(TxtUserName.Text).Replace("'", "''") & "'"
                Sql &= ", " & Val(TxtUserPin.Text)
                Sql &= ", '" & TxtUserPassword.Text.Replace("'", "''") & "'"
                Sql &= ", " & Val(CmbUserRole.SelectedValue)
                Sql &= ", " & Pre_Admin
                Sql &= ", " & Pre_Status
                Sql &= ", 0"
                Sql &= ", getdate())"
                Con.Execute(Sql)
                ' The counter is written back only after the insert, in the same transaction, so a
                ' failed insert rolls both back and the number is not used up.
                Con.Execute("Update Ref_Number set ref_number = " & Val(IdTxt) & " where Ref_Type = 'User Master'")
            Else
                Sql = "Update Mast_User set"
                Sql &= " User_Id = '" & Trim(TxtUserId.Text).Replace("'", "''") & "'"
                Sql &= ", User_Name = '" & Trim(TxtUserName.Text).Replace("'", "''") & "'"
                Sql &= ", User_Pin = " & Val(TxtUserPin.Text)
                Sql &= ", User_Password = '" & TxtUserPassword.Text.Replace("'", "''") & "'"
                Sql &= ", User_Role_Code = " & Val(CmbUserRole.SelectedValue)
                Sql &= ", User_Admin = " & Pre_Admin
                Sql &= ", User_Status = " & Pre_Status
                Sql &= ", Ts = Getdate()"
                ' An edit changes neither User_Code nor User_Comp.
                Sql &= " where User_Code = " & Val(TxtUserCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            ' The Finally block still runs after the Return False below.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reached from Escape and from program 134.
    ''' </summary>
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
