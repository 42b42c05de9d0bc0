Imports System.Reflection

''' <summary>
''' User master (1001), role master (1002) and FrmRoleRights (1003 menu rights, 1004 configuration,
''' 1005 menu passwords, 1006 function-key rights), opened through FrmMain.Call_Menu as a menu click
''' opens them, and the rules they rest on. Rows the tests make carry a unique tag and are removed.
''' </summary>
Public Class RightsTests

#Region "Helpers"
    ''' <summary>The main window without the start-up work of OnLoad/OnActivated/OnShown (registration, login).</summary>
    Private Class Main_Window
        Inherits FrmMain
        ''' <summary>
        ''' Overriding without calling MyBase.OnLoad keeps the Load event from being raised, so
        ''' nothing FrmMain hooks to start-up runs. The same holds for Activated and Shown below,
        ''' which leaves the window inert until a test logs in.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
        End Sub
    End Class

    ''' <summary>Logs Role in the way FrmMain does after the login screen (users, rights, menu passwords).</summary>
    Private Shared Sub Log_In(ByVal Main As FrmMain, ByVal Role As Integer)
        ' The connection is opened first because the private methods invoked below read users,
        ' role rights and menu passwords through Con.
        TestDb.Connect()
        ' Login_Role and Login_Date are shared state that the screens read, so each login
        ' overwrites what an earlier test left there.
        Login_Role = Role
        Login_Date = Format(Now.Date, "dd/MM/yyyy")
        For Each Name As String In {"CreateUserTable", "Set_Role_Rights", "Set_Menu_Rights"}
            ' These are private instance members of FrmMain, found by name through reflection and
            ' run against Main in this order. If a method is renamed, GetMethod returns Nothing
            ' and the Invoke fails.
            GetType(FrmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing)
        Next
    End Sub

    ''' <summary>Logs in as the admin role, clicks the menu and hands its screen to Use.</summary>
    Private Shared Sub With_Screen(Of T As Form)(ByVal Menu_Id As Integer, ByVal Use As Action(Of T), Optional ByVal Role As Integer = 1)
        ' Using disposes the main window, and with it any MDI child still open, even when Use
        ' throws.
        Using Main As New Main_Window
            Log_In(Main, Role)
            Main.Show()
            Main.Call_Menu(Menu_Id)
            ' Single fails the test when the menu opened no screen of type T, or more than one.
            Dim Frm As T = Main.MdiChildren.OfType(Of T)().Single()
            Try
                Use(Frm)
            Finally
                ' The screen may already have closed itself inside Use, so it is disposed only if
                ' it is still alive.
                If Not Frm.IsDisposed Then Frm.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>Clicks the function key that runs program Prg_Code; returns the messages it showed, each answered.</summary>
    Private Shared Function Press(ByVal Frm As Form, ByVal Prg_Code As Integer) As List(Of String)
        ' Tag & "" turns a button with no tag into an empty string instead of failing the compare.
        ' Single fails when the group holds no key for Prg_Code, or more than one.
        Dim Key As Button = Frm.Controls("GrpFuncKey").Controls.OfType(Of Button)().Single(Function(B) B.Tag & "" = CStr(Prg_Code))
        Return Answer(Sub() Key.PerformClick())
    End Function

    ''' <summary>
    ''' Runs Act while a timer answers each message box: an input box takes the next of Inputs and
    ''' OK, any other box is closed. Returns the texts shown.
    ''' </summary>
    Private Shared Function Answer(ByVal Act As Action, ByVal ParamArray Inputs() As String) As List(Of String)
        ' Seen keeps the message texts in the order the boxes appeared, so a test can assert an
        ' exact sequence such as prompt, refusal, prompt.
        Dim Seen As New List(Of String)
        Dim Left As New Queue(Of String)(Inputs)
        ' A Windows Forms timer ticks on the UI thread, and its ticks still arrive while a modal
        ' box runs its own message loop. That is how a box opened inside Act gets answered while
        ' Act is blocked on it.
        Using Tmr As New Timer With {.Interval = 50}
            AddHandler Tmr.Tick, Sub()
                                     ' OpenForms is copied to a list first because closing a form
                                     ' inside the loop changes the collection being walked.
                                     For Each Frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If Frm.Name = Bp_Message_Box.Dialog_Name AndAlso Frm.Visible Then
                                             ' Carriage returns are stripped so a two-line message
                                             ' compares against text written with vbLf alone.
                                             Seen.Add(Trim(Frm.Controls.Find("Lbl_Message", True)(0).Text.Replace(vbCr, "")))
                                             Dim Input() As Control = Frm.Controls.Find("Txt_Input", True)
                                             ' A box is answered only while inputs remain. A plain
                                             ' message, or a prompt that comes after Inputs has
                                             ' run out, is closed unanswered.
                                             If Input.Length > 0 And Left.Count > 0 Then
                                                 Input(0).Text = Left.Dequeue()
                                                 CType(Frm.Controls.Find("Button1", True)(0), Button).PerformClick()
                                             Else
                                                 Frm.Close()
                                             End If
                                         End If
                                     Next
                                 End Sub
            ' The timer starts before Act, so a box that Act opens synchronously is already
            ' covered. End Using stops the ticks before Seen is returned.
            Tmr.Start()
            Act()
        End Using
        Return Seen
    End Function

    ''' <summary>Picks Text in a chooser of the rights screen as the user does, then presses Load.</summary>
    Private Shared Sub Pick(ByVal Frm As Form, ByVal Combo_Name As String, ByVal Text As String)
        ' Find searches nested containers, so the chooser is found wherever it sits. Indexing with
        ' (0) fails when no control has that name.
        Dim Cmb As ComboBox = Frm.Controls.Find(Combo_Name, True)(0)
        Cmb.SelectedIndex = Cmb.FindStringExact(Text)
        Assert.NotEqual(-1, Cmb.SelectedIndex)
        ' Setting SelectedIndex from code does not raise SelectionChangeCommitted, which only user
        ' changes raise. The protected raiser is therefore invoked through reflection, so the
        ' screen's handler runs as it would for a real pick.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Cmb, {EventArgs.Empty})
        CType(Frm.Controls.Find("Btn_Load", True)(0), Button).PerformClick()
    End Sub

    ''' <summary>The grid row whose Column holds Code.</summary>
    Private Shared Function Row_Of(ByVal Grid As DataGridView, ByVal Column As String, ByVal Code As Long) As Integer
        For Row As Integer = 0 To Grid.RowCount - 1
            ' Val of an empty or null cell is 0, so a Code of 0 would match such a cell. A text
            ' cell like "1002" compares equal to 1002.
            If Val(Grid.Item(Column, Row).Value & "") = Code Then Return Row
        Next
        Throw New Xunit.Sdk.XunitException(Column & " " & Code & " is not in the grid")
    End Function

    ''' <summary>Edits a cell as the user does: it becomes the current cell and takes the value.</summary>
    Private Shared Sub Edit(ByVal Grid As DataGridView, ByVal Column As String, ByVal Row As Integer, ByVal Value As Object)
        ' The cell becomes current before its value changes, so handlers that read CurrentCell to
        ' find the row being saved see this row, as they would after a user's click.
        Grid.CurrentCell = Grid.Item(Column, Row)
        Grid.Item(Column, Row).Value = Value
    End Sub

    ''' <summary>
    ''' Raises Ctl's KeyDown handlers through the protected OnKeyDown, with no keyboard message and
    ''' no focus needed.
    ''' </summary>
    Private Shared Sub Key_Down(ByVal Ctl As Control, ByVal Key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, New Object() {New KeyEventArgs(Key)})
    End Sub

    Private Shared Function Value(ByVal Sql As String) As Object
        Return Con.GetValue(Sql)
    End Function

    ''' <summary>
    ''' Returns the role's rights rows as one text, ordered by menu and then program and separated
    ''' by spaces. Each row reads menu id/screen code/program code=allow followed by approval. For
    ''' example, a row for menu 1002 with both flags at 0 gives "1002/0/0=00", and a role with no
    ''' rows gives an empty string.
    ''' </summary>
    Private Shared Function Rights(ByVal Role As Integer) As String
        ' The earlier copy of the table is dropped first, so Fill_DataSet loads only the current
        ' rows and does not add them to what a previous call left.
        Con.Remove_DataTable("Test_Rights", False)
        Con.Fill_DataSet("Select * from Mast_Role_rights where Rights_Role_Code = " & Role & " order by Rights_Menu_Id, Rights_Prg_Code", "Test_Rights", False)
        Return String.Join(" ", Con.Con_DataSet.Tables("Test_Rights").Rows.Cast(Of DataRow).Select(Function(R) R("Rights_Menu_Id") & "/" & R("Rights_Screen_Code") & "/" & R("Rights_Prg_Code") & "=" & R("Rights_Allow") & R("Rights_Admin_Approval")))
    End Function

    ''' <summary>
    ''' Eight upper-case hex digits from a fresh GUID, used in names so rows from different runs do
    ''' not collide, and read as hex for test PINs.
    ''' </summary>
    Private Shared Function Unique() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper
    End Function

    ''' <summary>A role of its own for a test, removed with its rights afterwards.</summary>
    Private Shared Sub With_Role(ByVal Code As Integer, ByVal Tag As String, ByVal Use As Action)
        TestDb.Connect()
        Con.Execute("Insert into Mast_Role (Role_Code, Role_Name, Role_Status) values (" & Code & ", 'Role " & Tag & "', 1)")
        Try
            Use()
        Finally
            ' The role's rights rows are deleted before the role itself, whether Use passed or
            ' threw.
            Con.Execute("Delete from Mast_Role_rights where Rights_Role_Code = " & Code)
            Con.Execute("Delete from Mast_Role where Role_Code = " & Code)
        End Try
    End Sub
#End Region

#Region "User master (1001)"
    <Fact>
    Public Sub User_Master_Saves_A_User_The_Login_Finds_By_Pin_And_Changes_It_Again()
        Dim Tag As String = Unique()
        ' The tag, read as hex, is folded into a nine-digit PIN starting at 100000000. For
        ' example, tag "0000000A" is 10 and gives PIN 100000010.
        Dim Pin As Long = 100000000 + (CLng("&H" & Tag) Mod 800000000)
        With_Screen(Of FrmUser)(1001,
            Sub(F)
                Try
                    F.TxtUserName.Text = "User " & Tag
                    F.TxtUserPin.Text = CStr(Pin)
                    F.TxtUserPassword.Text = "Pw" & Tag
                    F.CmbUserRole.SelectedValue = 1
                    F.ChkUserAdmin.Checked = True
                    ' The counter is read before the save so the new code can be checked as the
                    ' next number: a counter of 40 expects code 41.
                    Dim Counter As Long = Value("Select ref_number from Ref_Number where Ref_Type = 'User Master'")
                    Assert.Empty(Press(F, 132))
                    Dim Code As Long = Value("Select User_Code from Mast_User where User_Name = 'User " & Tag & "'")
                    Assert.Equal(Counter + 1, Code)
                    ' The user id is "U" plus the code. The stored row also holds the typed PIN
                    ' and password, role 1, admin and active both 1, and User_Comp 0.
                    Assert.Equal("U" & Code & "/" & Pin & "/Pw" & Tag & "/1/1/1/0", Value("Select concat(User_Id, '/', User_Pin, '/', User_Password, '/', User_Role_Code, '/', User_Admin, '/', User_Status, '/', User_Comp) from Mast_User where User_Code = " & Code))
                    Assert.Equal("", F.TxtUserName.Text)

                    ' The login (Frm_Login.Validate_UserID) finds the user by PIN in the user table.
                    GetType(FrmMain).GetMethod("CreateUserTable", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.MdiParent, Nothing)
                    ' The view is sorted on User_Pin so that Find can look up the PIN as the login
                    ' does. Find gives -1 when the PIN is absent, and the indexer then fails the
                    ' test.
                    Dim Users As New DataView(Con.Con_DataSet.Tables("Mast_User"), "", "User_Pin", DataViewRowState.CurrentRows)
                    Assert.Equal("User " & Tag, Users(Users.Find(CStr(Pin)))("User_Name"))

                    ' Key 131 makes the lookup usable: Enter in its search box with the name loads
                    ' the saved user back into the screen.
                    Assert.Empty(Press(F, 131))
                    F.User_Lov.TxtSearch.Text = "User " & Tag
                    Key_Down(F.User_Lov.TxtSearch, Keys.Enter)
                    Assert.Equal(CStr(Pin), F.TxtUserPin.Text)
                    ' Changing the PIN and status and saving again must update the same code
                    ' rather than add a user, as the check by code below shows.
                    F.TxtUserPin.Text = CStr(Pin + 1)
                    F.ChkUserStatus.Checked = False
                    Assert.Empty(Press(F, 132))
                    Assert.Equal((Pin + 1) & "/0", Value("Select concat(User_Pin, '/', User_Status) from Mast_User where User_Code = " & Code))
                Finally
                    Con.Execute("Delete from Mast_User where User_Name = 'User " & Tag & "'")
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub User_Master_Refuses_An_Empty_Name_Or_Pin_And_A_Duplicate_Id_Name_Or_Pin()
        Dim Tag As String = Unique()
        Dim Pin As Long = 100000000 + (CLng("&H" & Tag) Mod 800000000)
        TestDb.Connect()
        ' A user at a negative code is the existing record the duplicates are checked against,
        ' kept away from codes the counter hands out.
        Con.Execute("Insert into Mast_User (User_Code, User_Id, User_Name, User_Pin, User_Status, User_Role_Code) values (-7201, 'D" & Tag & "', 'Dup " & Tag & "', " & Pin & ", 1, 1)")
        Try
            With_Screen(Of FrmUser)(1001,
                Sub(F)
                    ' The checks run in order and stop at the first failure, so each press shows
                    ' exactly one message: empty name, then empty PIN, then duplicate ID, name or
                    ' PIN.
                    Assert.Equal({"User Name cannot be empty"}, Press(F, 132))
                    F.TxtUserName.Text = "Other " & Tag
                    Assert.Equal({"User PIN cannot be empty"}, Press(F, 132))
                    F.TxtUserPin.Text = CStr(Pin + 1)
                    ' This ID differs from the stored one only in case and is still refused, so
                    ' the ID compare ignores case. The message names the holder in upper case.
                    F.TxtUserId.Text = "d" & Tag
                    Assert.Equal({"User ID already found with" & vbLf & "User Name :DUP " & Tag}, Press(F, 132))
                    F.TxtUserId.Text = ""
                    ' The name check likewise ignores case, and its message reports the holder's
                    ' ID.
                    F.TxtUserName.Text = "dup " & Tag
                    Assert.Equal({"User Name already found with" & vbLf & "User Id :D" & Tag}, Press(F, 132))
                    F.TxtUserName.Text = "Other " & Tag
                    F.TxtUserPin.Text = CStr(Pin)
                    Assert.Equal({"User PIN already given to" & vbLf & "User Name :DUP " & Tag}, Press(F, 132))
                    Assert.Equal(0L, CLng(Value("Select count(*) from Mast_User where User_Name = 'Other " & Tag & "'")))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_User where User_Code = -7201")
        End Try
    End Sub
#End Region

#Region "Role master (1002)"
    <Fact>
    Public Sub Role_Master_Saves_A_Role_That_The_Rights_Screens_Then_Offer()
        Dim Tag As String = Unique()
        Try
            With_Screen(Of FrmUserRole)(1002,
                Sub(F)
                    F.TxtRoleName.Text = "Role " & Tag
                    ' The new role is expected to take the counter plus one as its code and to
                    ' start active.
                    Dim Counter As Long = Value("Select ref_number from Ref_Number where Ref_Type = 'Role Master'")
                    Assert.Empty(Press(F, 142))
                    Assert.Equal((Counter + 1) & "/1", Value("Select concat(Role_Code, '/', Role_Status) from Mast_Role where Role_Name = 'Role " & Tag & "'"))
                End Sub)
            ' A fresh main window opens the rights screen, so its role list is loaded after the
            ' save.
            With_Screen(Of FrmRoleRights)(1003,
                Sub(F)
                    Assert.NotEqual(-1, F.CmbRole.FindStringExact("Role " & Tag))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Role where Role_Name = 'Role " & Tag & "'")
        End Try
    End Sub

    <Fact>
    Public Sub Role_Master_Refuses_An_Empty_Or_Duplicate_Name()
        Dim Tag As String = Unique()
        With_Role(-7202, Tag,
            Sub()
                With_Screen(Of FrmUserRole)(1002,
                    Sub(F)
                        Assert.Equal({"Role Name cannot be empty"}, Press(F, 142))
                        ' This name differs from the role With_Role made only in case, and it is
                        ' still refused.
                        F.TxtRoleName.Text = "role " & Tag
                        Assert.Equal({"Role Name already found"}, Press(F, 142))
                        Assert.Equal(1L, CLng(Value("Select count(*) from Mast_Role where Role_Name = 'Role " & Tag & "'")))
                    End Sub)
            End Sub)
    End Sub
#End Region

#Region "Menu rights (1003)"
    <Fact>
    Public Sub Menu_Rights_Taken_From_A_Role_Hide_The_Menu_At_Its_Next_Login()
        Dim Tag As String = Unique()
        With_Role(-7203, Tag,
            Sub()
                With_Screen(Of FrmRoleRights)(1003,
                    Sub(F)
                        Pick(F, "CmbRole", "Role " & Tag)
                        ' Enter on main menu 1's row lists its sub menus in the grid, which Row_Of
                        ' needs in order to find 1002.
                        F.Bp_Menu.CurrentCell = F.Bp_Menu.Item("Menu_Name", Row_Of(F.Bp_Menu, "Menu_Code", 1))
                        Key_Down(F.Bp_Menu, Keys.Enter)
                        ' Unticking saves at once and writes one row for 1002 with Allow and
                        ' approval both 0. Menus left untouched get no row.
                        Edit(F.Bp_Menu, "Allow", Row_Of(F.Bp_Menu, "Menu_Code", 1002), False)
                    End Sub)
                Assert.Equal("1002/0/0=00", Rights(-7203))
                Using Main As New Main_Window
                    Log_In(Main, -7203)
                    ' CreateSubMenuTable builds the logged-in role's menu list. Menu 1001, which
                    ' has no rights row, stays in it, while the refused 1002 is left out.
                    GetType(FrmMain).GetMethod("CreateSubMenuTable", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing)
                    Dim Menus = Con.Con_DataSet.Tables("Mast_SubMenu").Rows.Cast(Of DataRow).Select(Function(R) CInt(R("Menu_Id"))).ToList
                    Assert.Contains(1001, Menus)
                    Assert.DoesNotContain(1002, Menus)
                End Using
            End Sub)
    End Sub

    ''' <summary>A tick clicked in the Show box is saved on the click, before the screen is left.</summary>
    <Fact>
    Public Sub Menu_Right_Ticked_Is_Saved_On_The_Click()
        Dim Tag As String = Unique()
        With_Role(-7208, Tag,
            Sub()
                With_Screen(Of FrmRoleRights)(1003,
                    Sub(F)
                        Pick(F, "CmbRole", "Role " & Tag)
                        F.Bp_Menu.CurrentCell = F.Bp_Menu.Item("Allow", Row_Of(F.Bp_Menu, "Menu_Code", 1))
                        ' CellContentClick is raised directly, with no value set and no cell left,
                        ' so the click alone must write the row for menu 1 with Allow 0.
                        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.Bp_Menu, {New DataGridViewCellEventArgs(F.Bp_Menu.CurrentCell.ColumnIndex, F.Bp_Menu.CurrentCell.RowIndex)})
                        Assert.Equal("1/0/0=00", Rights(-7208))
                    End Sub)
            End Sub)
    End Sub

    ''' <summary>
    ''' Update_Rights inserts the role's row on the first tick (Allow 1 when only the approval is
    ''' ticked) and updates that row afterwards; the menu gate then asks an active admin's password.
    ''' </summary>
    <Fact>
    Public Sub Admin_Approval_Ticked_For_A_Role_Makes_The_Menu_Ask_An_Admin_Password()
        Dim Tag As String = Unique()
        With_Role(-7204, Tag,
            Sub()
                ' An active admin user of role 1, whose password the gate is expected to accept.
                ' Its PIN of -7204 keeps it clear of real PINs.
                Con.Execute("Insert into Mast_User (User_Code, User_Id, User_Name, User_Pin, User_Password, User_Admin, User_Status, User_Role_Code) values (-7204, 'A" & Tag & "', 'Admin " & Tag & "', -7204, 'Pw" & Tag & "', 1, 1, 1)")
                Try
                    With_Screen(Of FrmRoleRights)(1003,
                        Sub(F)
                            Pick(F, "CmbRole", "Role " & Tag)
                            F.Bp_Menu.CurrentCell = F.Bp_Menu.Item("Menu_Name", Row_Of(F.Bp_Menu, "Menu_Code", 2))
                            Key_Down(F.Bp_Menu, Keys.Enter)
                            ' Ticking approval alone inserts one row with Allow 1 as well as
                            ' approval 1.
                            Edit(F.Bp_Menu, "Admin_Approval", Row_Of(F.Bp_Menu, "Menu_Code", 2008), True)
                            Assert.Equal("2008/0/0=11", Rights(-7204))
                            ' Unticking and reticking Allow updates that same row; a second insert
                            ' would show up as a second entry in Rights.
                            Edit(F.Bp_Menu, "Allow", Row_Of(F.Bp_Menu, "Menu_Code", 2008), False)
                            Edit(F.Bp_Menu, "Allow", Row_Of(F.Bp_Menu, "Menu_Code", 2008), True)
                            Assert.Equal("2008/0/0=11", Rights(-7204))
                        End Sub)
                    Using Main As New Main_Window
                        Log_In(Main, -7204)
                        Main.Show()
                        ' The first prompt gets a wrong password and is refused. The refusal box
                        ' has no input, so it is closed. The repeated prompt then gets the admin's
                        ' password.
                        Dim Asked As List(Of String) = Answer(Sub() Main.Call_Menu(2008), "wrong", "Pw" & Tag)
                        Assert.Equal({"Enter Password :", "Invalid Password", "Enter Password :"}, Asked)
                        ' The accepted password opened the sub menu area for 2008 as a single MDI
                        ' child.
                        Dim Area As FrmSubMaster = Main.MdiChildren.OfType(Of FrmSubMaster)().Single()
                        Area.Dispose()
                    End Using
                Finally
                    Con.Execute("Delete from Mast_User where User_Code = -7204")
                End Try
            End Sub)
    End Sub
#End Region

#Region "Configuration (1004)"
    <Fact>
    Public Sub Configuration_Stores_A_Value_The_Program_Reads_And_Refuses_One_Out_Of_Range()
        Dim Tag As String = Unique()
        TestDb.Connect()
        Con.Execute("Insert into Mast_Screen (Screen_Code, Screen_Name) values (-7205, 'Screen " & Tag & "')")
        ' Key 1 is a number limited to 1..10 that starts at 5. Key 2 is a check box that starts at
        ' 0.
        Con.Execute("Insert into Mast_Config (Cfg_Screen_Code, Cfg_KeyValue, Cfg_Value, Cfg_Group, Cfg_Group_Order, Cfg_Detail_Order, Cfg_Caption, Cfg_DataType, Cfg_Help, Cfg_LovString, Cfg_Min_Value, Cfg_Max_Value) values " &
                    "(-7205, 1, '5', 'Group', 1, 1, 'Count', 'Num', '', '', '1', '10'), (-7205, 2, '0', 'Group', 1, 2, 'Flag', 'Check', '', '', '', '')")
        Try
            With_Screen(Of FrmRoleRights)(1004,
                Sub(F)
                    Pick(F, "Cmb_Screen", "Screen " & Tag)
                    Assert.Equal(2, F.Bp_Menu.RowCount)
                    Edit(F.Bp_Menu, "Value", Row_Of(F.Bp_Menu, "KeyValue", 1), "7")
                    ' A ticked check box is stored as "1". Each edit is saved as it is made, so
                    ' Get_Config_Value reads it back at once.
                    Edit(F.Bp_Menu, "Value", Row_Of(F.Bp_Menu, "KeyValue", 2), True)
                    Assert.Equal("7", Get_Config_Value(-7205, 1))
                    Assert.Equal("1", Get_Config_Value(-7205, 2))

                    ' Typed and entered: one message, and the user stays in the cell with the value, also
                    ' when Mono leaves the grid as the main window takes the focus back from the message.
                    F.Bp_Menu.CurrentCell = F.Bp_Menu.Item("Value", Row_Of(F.Bp_Menu, "KeyValue", 1))
                    ' The editor is opened and given text the way typing would, so the range check
                    ' runs at the end of the edit.
                    F.Bp_Menu.BeginEdit(True)
                    F.Bp_Menu.EditingControl.Text = "20"
                    Dim Refused As List(Of String) = Answer(
                        Sub()
                            ' EndEdit returns False because 20 is above the maximum of 10, so the
                            ' edit is refused and stays open.
                            Assert.False(F.Bp_Menu.EndEdit())
                            GetType(DataGridView).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.Bp_Menu, {EventArgs.Empty})
                        End Sub)
                    Assert.Equal({"Value cannot be exceeded 10"}, Refused)
                    Assert.Equal("20", F.Bp_Menu.EditingControl.Text)
                    ' The refused value never reached the store.
                    Assert.Equal("7", Get_Config_Value(-7205, 1))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Config where Cfg_Screen_Code = -7205")
            Con.Execute("Delete from Mast_Screen where Screen_Code = -7205")
        End Try
    End Sub
#End Region

#Region "Menu passwords (1005)"
    <Fact>
    Public Sub Menu_Password_Set_On_A_Menu_Is_Asked_By_The_Menu_Gate()
        Dim Tag As String = Unique()
        TestDb.Connect()
        ' A sub menu under no main menu: listed by the password screen, shown in no menu.
        Con.Execute("Insert into Mast_Menu (Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Level, Menu_Parent_Id, Menu_Order) values (-7206, 'Test', 'Menu " & Tag & "', 1, 0, 99)")
        Try
            With_Screen(Of FrmRoleRights)(1005,
                Sub(F)
                    ' Editing the password cell saves it to the menu's row, which is read back
                    ' below after the screen has closed.
                    Edit(F.Bp_Menu, "Menu_Password", Row_Of(F.Bp_Menu, "Menu_Code", -7206), "Pw" & Tag)
                End Sub)
            Assert.Equal("Pw" & Tag, Value("Select Menu_Password from Mast_Menu where Menu_Id = -7206"))
            Using Main As New Main_Window
                Log_In(Main, 1)
                ' The first answer differs from the password only in case and is refused, so the
                ' gate compares passwords case-sensitively.
                Dim Asked As List(Of String) = Answer(Sub() Main.Call_Menu(-7206), "pw" & Tag, "Pw" & Tag)
                Assert.Equal({"Enter Password :", "Invalid Password", "Enter Password :"}, Asked)
            End Using
        Finally
            Con.Execute("Delete from Mast_Menu where Menu_Id = -7206")
        End Try
    End Sub
#End Region

#Region "Function-key rights (1006)"
    <Fact>
    Public Sub Function_Key_Right_Taken_From_A_Role_Removes_The_Key_And_The_Sales_Action()
        Dim Tag As String = Unique()
        With_Role(-7207, Tag,
            Sub()
                With_Screen(Of FrmRoleRights)(1006,
                    Sub(F)
                        Pick(F, "CmbRole", "Role " & Tag)
                        Pick(F, "Cmb_Screen", "User Master")
                        ' With User Master picked, the grid lists that screen's function keys, and
                        ' unticking 132 saves a refusal.
                        Edit(F.Bp_Menu, "Allow", Row_Of(F.Bp_Menu, "Prg_Code", 132), False)
                        Pick(F, "Cmb_Screen", "Sales")
                        Edit(F.Bp_Menu, "Allow", Row_Of(F.Bp_Menu, "Prg_Code", 158), False)
                    End Sub)
                ' Function-key rights carry menu id 0 together with the picked screen's code: 13
                ' here for User Master and 15 for Sales.
                Assert.Equal("0/13/132=00 0/15/158=00", Rights(-7207))

                ' The role's user master has no Save key; its sales actions (Frm_Sales' query) lack Print Bill.
                With_Screen(Of FrmUser)(1001,
                    Sub(F)
                        ' Only visible keys count, so a key that is hidden for the role is left
                        ' out.
                        Dim Keys_Shown = F.GrpFuncKey.Controls.OfType(Of Button)().Where(Function(B) B.Visible).Select(Function(B) B.Tag & "").ToList
                        Assert.Contains("131", Keys_Shown)
                        Assert.DoesNotContain("132", Keys_Shown)
                    End Sub, -7207)
                ' A Sales program counts as allowed when its rights row has Allow 1, or when it
                ' has no row at all, because isnull gives 1. Program 158's row has Allow 0, so the
                ' count is 0.
                Assert.Equal(0L, CLng(Value("select count(*) from mast_func_prog_value left outer join Mast_Role_rights on Rights_Screen_Code = Prg_Screen_code and Rights_Prg_Code = Prg_Code and Rights_Screen_Code = 15 and Rights_Role_Code = -7207 where Prg_Screen_Code = 15 and isnull(Rights_Allow, 1) = 1 and Prg_Code = 158")))
            End Sub)
    End Sub
#End Region

#Region "Menu list by edition (Get_Menu_List)"
    <Fact>
    Public Sub Menu_List_Filters_By_Edition_And_Modules_With_Exclusions_Last()
        ' Inst_Module_Repack is shared state, so it is saved here and restored in Finally whatever
        ' the asserts do.
        Dim Repack As Boolean = Inst_Module_Repack
        Try
            ' The lists are SQL fragments starting with " and", meant to be appended to a where
            ' clause, as the last check does.
            Dim Enterprise As String = Get_Menu_List(Relax_Edition.Enterprise)
            Assert.DoesNotContain("Menu_Id in (", Enterprise)
            Assert.Contains(" and Menu_Id not in (1044, 1049)", Enterprise)
            Assert.StartsWith(" and Menu_Id in (1, 2, 5,", Get_Menu_List(Relax_Edition.Basic))
            ' With the flag set, the basic edition still leaves out 9001, while the customized
            ' edition lists 9001 and 9002.
            Inst_Module_Repack = True
            Assert.DoesNotContain("9001", Get_Menu_List(Relax_Edition.Basic))
            Assert.Contains("9001, 9002", Get_Menu_List(Relax_Edition.Customized))
            TestDb.Connect()
            ' Appending the enterprise clause to the query for main menu 1's sub menus must not
            ' change the count, so none of them is excluded.
            Assert.Equal(CLng(Value("Select count(*) from Mast_Menu where Menu_Parent_Id = 1")), CLng(Value("Select count(*) from Mast_Menu where Menu_Parent_Id = 1" & Enterprise)))
        Finally
            Inst_Module_Repack = Repack
        End Try
    End Sub
#End Region

End Class
