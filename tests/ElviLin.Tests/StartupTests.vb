Imports System.Reflection
Imports System.Threading

''' <summary>
''' Start-up, registration, licence, print settings, main window, version and client checks, login
''' by PIN, main menu, About and exit, then the rules they rest on. The program is
''' opened as it opens itself: the default FrmMain is shown and its login, menu and dialogs are
''' driven through their own controls; every dialog a test reaches is answered by the test.
''' </summary>
Public Class StartupTests

#Region "Helpers"
    ''' <summary>
    ''' Starts the real program through the default FrmMain after writing Register.ini, waits for
    ''' its login screen, and drives the keypad, menu buttons and dialogs through their own
    ''' controls. Dialogs block the calling test, so Answer is armed before each call that shows
    ''' one. A WinForms timer then ticks inside the modal message loops and handles each named
    ''' dialog in order. Wait_For pumps messages until a condition holds or 30 s pass. Close_Program
    ''' answers the exit confirmation and presses BtnClose, and tests that change Register.ini write
    ''' the server form back. The rule tests call the version, rights and password helpers directly.
    ''' AppDir is the folder of the program assembly.
    ''' </summary>
    Private Shared ReadOnly AppDir As String = IO.Path.GetDirectoryName(GetType(ModConnect).Assembly.Location)

    ''' <summary>Register.ini as the registration dialog writes it for this machine.</summary>
    Private Shared Sub Write_Register(Optional ByVal Installation_Type As String = "Server")
        ' Writes the same four values the registration dialog takes: installation type, till,
        ' server and password.
        Cls_RegisterIni.Write(Installation_Type, "Test_Till", "127.0.0.1", "elvilin")
    End Sub

    Private Shared Function Find_Form(ByVal Form_Name As String, Optional ByVal Skip As HashSet(Of Form) = Nothing) As Form
        For Each F As Form In Application.OpenForms
            ' Matches either the form name or its title. Forms in Skip are passed over, so a
            ' second dialog with the same title is found only once a new form appears.
            If (F.Name = Form_Name Or F.Text = Form_Name) And F.Visible And Not F.IsDisposed Then
                If Skip Is Nothing OrElse Not Skip.Contains(F) Then Return F
            End If
        Next
        Return Nothing
    End Function

    Private Shared Sub Wait_For(ByVal Done As Func(Of Boolean))
        ' DoEvents lets the program's forms appear and handle input while the test thread waits. A
        ' TimeoutException ends the wait after 30 s.
        Dim Until As Date = Now.AddSeconds(30)
        Do Until Done()
            If Now > Until Then Throw New TimeoutException("the screen did not appear")
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Answers the dialogs the next call will show, in order: each step waits for a visible form of
    ''' that name or title and acts on it. Dialogs left over after 30 s are closed, so no test waits.
    ''' </summary>
    Private Shared Function Answer(ByVal ParamArray Steps() As Tuple(Of String, Action(Of Form))) As List(Of String)
        ' Seen is returned at once and filled later by the timer, so callers read it only after
        ' the call that shows the dialogs has returned.
        Dim Seen As New List(Of String), Done As New HashSet(Of Form), Index As Integer = 0
        Dim Until As Date = Now.AddSeconds(30)
        ' A Windows Forms timer ticks on the UI thread, including inside a modal dialog's own
        ' message loop. That is how it reaches dialogs while the test's call is still blocked.
        Dim T As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler T.Tick, Sub()
                               ' After 30 s every modal form still open is closed, so a missing
                               ' step cannot hang the run.
                               If Now > Until Then
                                   T.Stop()
                                   For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If F.Modal Then F.Close()
                                   Next
                                   Exit Sub
                               End If
                               If Index >= Steps.Length Then T.Stop() : Exit Sub
                               Dim Frm As Form = Find_Form(Steps(Index).Item1, Done)
                               If Frm Is Nothing Then Exit Sub
                               Done.Add(Frm)
                               ' Records the title and the texts of the dialog's top-level labels,
                               ' for example "Exit: Do you want to exit ?".
                               Seen.Add(Frm.Text & ": " & String.Join(" ", Frm.Controls.Cast(Of Control).Where(Function(C) TypeOf C Is Label).Select(Function(C) C.Text)))
                               ' The index advances before the action runs. A click can open the
                               ' next dialog, whose loop ticks this timer again, and that nested
                               ' tick must look for the next step.
                               Index += 1
                               Steps(Index - 1).Item2.Invoke(Frm)
                           End Sub
        T.Start()
        Return Seen
    End Function

    Private Shared Function Press(ByVal Dialog_Name As String, ByVal Button_Name As String) As Tuple(Of String, Action(Of Form))
        ' Controls(name) searches only the dialog's direct children.
        Return Tuple.Create(Of String, Action(Of Form))(Dialog_Name, Sub(F) CType(F.Controls(Button_Name), Button).PerformClick())
    End Function

    Private Shared Function Type_And_OK(ByVal Text As String) As Tuple(Of String, Action(Of Form))
        ' Fills the message box's Txt_Input and presses Button1.
        Return Tuple.Create(Of String, Action(Of Form))(Bp_Message_Box.Dialog_Name, Sub(F)
                                                                                     F.Controls("Txt_Input").Text = Text
                                                                                     CType(F.Controls("Button1"), Button).PerformClick()
                                                                                 End Sub)
    End Function

    ''' <summary>Clicks a Cls_Button as a touch does: its caption label raises the click.</summary>
    Private Shared Sub Touch(ByVal Btn As Control)
        ' First throws if the button has no Lbl_Item.
        Dim Lbl As Control = Btn.Controls.Cast(Of Control).First(Function(C) C.Name = "Lbl_Item")
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Lbl, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function Find_Control(ByVal Parent As Control, ByVal Control_Name As String) As Control
        Return Parent.Controls.Find(Control_Name, True).FirstOrDefault
    End Function

    ''' <summary>Starts the program as My.Application does and waits for its login screen.</summary>
    Private Shared Function Open_Program(Optional ByVal Installation_Type As String = "Server") As Form
        Write_Register(Installation_Type)
        ' This is the default instance from My.Forms, the same window the program itself shows.
        Dim Main As FrmMain = ElviLin.My.MyProject.Forms.FrmMain
        Main.Show()
        ' Under xvfb-run no window manager activates the window; activate it as one does.
        If Find_Form("MyFrmLogin") Is Nothing Then
            GetType(Form).GetMethod("OnActivated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, New Object() {EventArgs.Empty})
        End If
        Wait_For(Function() Find_Form("MyFrmLogin") IsNot Nothing)
        Return Main
    End Function

    ''' <summary>Types the PIN on the login keypad and presses Login.</summary>
    Private Shared Sub Login(ByVal Pin As String)
        Dim Login_Form As Form = Find_Form("MyFrmLogin")
        Dim Pad As Control = Find_Control(Login_Form, "Pan_keyPad")
        ' Delete is touched before the digits. Each digit is the keypad control NumPad plus the
        ' digit, so "1234" touches NumPad1 through NumPad4.
        Touch(Pad.Controls("Delete"))
        For Each C As Char In Pin
            Touch(Pad.Controls("NumPad" & C))
        Next
        Touch(Find_Control(Login_Form, "Btn_Enter"))
    End Sub

    Private Shared Sub Close_Program(ByVal Main As Form)
        ' Tests that exit the program themselves leave Main already disposed.
        If Main.IsDisposed Then Exit Sub
        ' The confirmation that BtnClose raises is answered with Button1 before the button is
        ' pressed.
        Answer(Press(Bp_Message_Box.Dialog_Name, "Button1"))
        CType(Find_Control(Main, "BtnClose"), Button).PerformClick()
        Wait_For(Function() Main.IsDisposed)
    End Sub
#End Region

#Region "Jobs"
    <Fact>
    Public Sub Date_Format_Changed_To_MMddyyyy_Passes_Check()
        ' The culture is saved so that the finally block can restore it for later tests.
        Dim Saved As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            SystemDateTimeFormatChange.ChangeDateFormatString("MM/dd/yyyy")
            Assert.Equal("MM/dd/yyyy", Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern)
            ' With the pattern right the check shows nothing and does not end the program.
            ModConnect.Check_Regional_Date_Format()
        Finally
            Thread.CurrentThread.CurrentCulture = Saved
            ' Clears any default culture for new threads, so the changed pattern does not carry
            ' into other tests.
            Globalization.CultureInfo.DefaultThreadCurrentCulture = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub First_Start_Registers_And_Reads_Register_Ini()
        ' Without Register.ini, Get_App_Details shows FrmRegister. The queued answer fills it as a
        ' Client install.
        IO.File.Delete(Cls_RegisterIni.File_Path)
        Try
            Answer(Tuple.Create(Of String, Action(Of Form))("FrmRegister", Sub(F)
                                                                             F.Controls("Cmb_Installation_Type").Text = "Client"
                                                                             F.Controls("Txt_Till_Name").Text = "Till_Typed"
                                                                             F.Controls("Txt_Server").Text = "127.0.0.1"
                                                                             F.Controls("Txt_Password").Text = "elvilin"
                                                                             CType(F.Controls("Btn_OK"), Button).PerformClick()
                                                                         End Sub))
            Get_App_Details()
            Assert.Equal("Client", Instal_Type)
            Assert.Equal("Till_Typed", Till_Name)
            Assert.Equal("127.0.0.1", Server_DataSource)
            Assert.True(IO.File.Exists(IO.Path.Combine(MyappPath, "Register.ini")))
        Finally
            ' Restores the server registration that the other tests rely on.
            Write_Register()
        End Try
    End Sub

    <Fact>
    Public Sub Connects_And_Runs_As_Demo_Without_Licence()
        Write_Register()
        Get_App_Details()
        ' Without a licence the program runs as DEMO with no client seats.
        Assert.False(MyLic.Check_Validity())
        Assert.Equal("DEMO", InstComp_Name)
        Assert.Equal(0, Val(InstComp_Clients))
        Assert.Equal(1, Val(Con.GetValue("Select count(*) from Info_Version") & ""))
    End Sub

    <Fact>
    Public Sub Print_Settings_Read_From_Shipped_Ini_Files()
        ' The values are reset first, so the assertions show they were read from the ini files
        ' shipped beside the assembly.
        MyappPath = AppDir
        Session_Print_Ini.RawPrint = False
        Sales_Print_Ini.Message_1 = ""
        Get_Config_Variable_Details()
        Get_Sales_Print_Config()
        Get_KOT_Print_Config()
        Get_Session_Print_Config()
        Assert.True(Session_Print_Ini.RawPrint)
        Assert.Equal("Thank You - Visit Again", Sales_Print_Ini.Message_1)
        Assert.Equal(1, KOT_Print_Ini.Profile_Id)
    End Sub

    <Fact>
    Public Sub Main_Window_Loads_Masters_And_Passes_Start_Checks()
        ' A Client installation with no other machine connected passes the client count as well.
        Dim Main As Form = Open_Program("Client")
        Try
            Assert.Equal("ElviLin", ElviLin.My.MyProject.Forms.FrmMain.MdiStatus_BPS.Text)
            Assert.Equal(Exe_Version(), ElviLin.My.MyProject.Forms.FrmMain.MdiStatus_Version.Text)
            Assert.Equal(Version_Convert(""), Version_Convert(Db_Version))
            Assert.True(ElviLin.My.MyProject.Forms.FrmMain.StatusBar.Visible)
            ' These masters must be loaded into the shared dataset once the main window is up.
            For Each Table As String In {"Item_Master", "Mast_Denomination", "Mast_Tender", "Mast_Table", "Mast_Steward", "Mast_Kitchen_Notes", "Tran_Ref_Master", "Mast_User"}
                Assert.NotNull(Con.Con_DataSet.Tables(Table))
            Next
            Dim Title As Bp_Panel.Bp_Panel = CType(Find_Control(Main, "Pan_Main"), Bp_Panel.Bp_Panel)
            Assert.NotEqual(Title.BackColour1, Title.BackColour2)
        Finally
            ' The register is rewritten before closing because this test registered a Client
            ' install.
            Write_Register()
            Close_Program(Main)
        End Try
    End Sub

    <Fact>
    Public Sub Login_By_Pin_Opens_Main_Menu()
        Dim Main As Form = Open_Program()
        Try
            Assert.Contains("Admin PIN : 1234", Find_Control(Find_Form("MyFrmLogin"), "Lbl_Pin").Text)
            ' A wrong PIN shows a dialog titled Login. The queued step closes it and records its
            ' text.
            Dim Messages As List(Of String) = Answer(Tuple.Create(Of String, Action(Of Form))("Login", Sub(F) F.Close()))
            Login("9")
            Wait_For(Function() Messages.Count = 1)
            Assert.StartsWith("Login", Messages(0))
            Assert.Null(Find_Form("MyFrmMenu"))
            Login("1234")
            Wait_For(Function() Find_Form("MyFrmMenu") IsNot Nothing)
            Assert.Equal(1, Login_Code)
            Assert.True(Login_AdminRights)
            ' Login_Date is held as a dd/MM/yyyy string.
            Assert.Equal(Format(Now.Date, "dd/MM/yyyy"), Login_Date)
        Finally
            Close_Program(Main)
        End Try
    End Sub

    <Fact>
    Public Sub Main_Buttons_Show_Sub_Menus_And_About()
        Dim Main As Form = Open_Program()
        Try
            Login("1234")
            Wait_For(Function() Find_Form("MyFrmMenu") IsNot Nothing)
            Dim Menu As Form = Find_Form("MyFrmMenu")
            Dim Main_Pan As Control = Find_Control(Menu, "Pan_MainMenu"), Sub_Pan As Control = Find_Control(Menu, "Pan_SubMenu")
            For Each Row As DataRowView In Con.Con_DataSet.Tables("Mast_MainMenu").DefaultView
                Dim Id As Integer = CInt(Row("Menu_Id"))
                ' Menus 4 and 5 are skipped: 4 opens About, which is tested below, and 5 exits the
                ' program.
                If Id = 4 Or Id = 5 Then Continue For
                Touch(Find_Control(Main_Pan, CStr(Id)))
                ' Only the first 18 sub-menus by Menu_Order are checked for a control on the
                ' sub-menu panel.
                For Each Child As DataRow In Con.Con_DataSet.Tables("Mast_SubMenu").Select("Menu_Parent_Id = " & Id, "Menu_Order").Take(18)
                    Assert.NotNull(Find_Control(Sub_Pan, Child("Menu_Id").ToString))
                Next
            Next
            Dim Seen As List(Of String) = Answer(Press("FrmAbout", "Btn_OK"))
            Touch(Find_Control(Main_Pan, "4"))
            Assert.Contains("Licensed to : DEMO", Seen(0))
            Assert.Contains("Elvilin", Seen(0))
        Finally
            Close_Program(Main)
        End Try
    End Sub

    <Fact>
    Public Sub Exit_From_Menu_Asks_And_Closes()
        Dim Main As Form = Open_Program()
        Login("1234")
        Wait_For(Function() Find_Form("MyFrmMenu") IsNot Nothing)
        ' The first confirmation is answered with Button2, so the program stays open; the second
        ' with Button1, so it closes. Both dialogs show the same text.
        Dim Seen As List(Of String) = Answer(Press(Bp_Message_Box.Dialog_Name, "Button2"), Press(Bp_Message_Box.Dialog_Name, "Button1"))
        Dim Exit_Button As Control = Find_Control(Find_Form("MyFrmMenu"), "5")
        Touch(Exit_Button)
        Assert.False(Main.IsDisposed)
        Touch(Exit_Button)
        Assert.True(Main.IsDisposed)
        Assert.Equal({"Exit: Do you want to exit ?", "Exit: Do you want to exit ?"}, Seen)
    End Sub

    <Fact>
    Public Sub Escape_On_Login_Keypad_Closes_Without_Asking()
        Dim Main As Form = Open_Program()
        ' No answer is armed, so any dialog here would block the test until the 30 s timeout.
        Touch(Find_Control(Find_Form("MyFrmLogin"), "Escape"))
        Assert.True(Main.IsDisposed)
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub Version_Convert_Pads_Each_Part_To_Four_Digits()
        Assert.Equal(9000000000005L, Version_Convert("9.0.0.5"))
        Assert.Equal(Version_Convert("9.0.0.5"), Version_Convert(""))
        ' The padding makes comparison numeric: 0010 > 0009, and 10000000000000 > 9000900090009.
        Assert.True(Version_Convert("9.0.0.10") > Version_Convert("9.0.0.9"))
        Assert.True(Version_Convert("10.0.0.0") > Version_Convert("9.9.9.9"))
    End Sub

    ''' <summary>
    ''' Builds a one-row rights view for one menu with the given approval flag, with screen and
    ''' program codes set to 0.
    ''' </summary>
    Private Shared Function Rights(ByVal Menu_Id As Integer, ByVal Approval As Integer) As DataView
        Dim Dt As New DataTable
        Dt.Columns.Add("Rights_Menu_Id", GetType(Integer))
        Dt.Columns.Add("Rights_Screen_Code", GetType(Integer))
        Dt.Columns.Add("Rights_Prg_Code", GetType(Integer))
        Dt.Columns.Add("Rights_Admin_Approval", GetType(Integer))
        Dt.Rows.Add(Menu_Id, 0, 0, Approval)
        Return Dt.DefaultView
    End Function

    Private Shared Function Admin_Password() As String
        TestDb.Connect()
        Con.Remove_DataTable("Mast_User", False)
        Con.Fill_DataSet("Select * from Mast_User where User_status = 1", "Mast_User", False)
        ' Reloads the active users and returns the first admin password that is not empty.
        ' Indexing (0) throws if there is none.
        Return Con.Con_DataSet.Tables("Mast_User").Select("User_Admin = 1 and User_Password <> ''")(0)("User_Password").ToString
    End Function

    <Fact>
    Public Sub Get_Role_Admin_Approval_Asks_An_Admin_Password_Only_When_Flagged()
        Dim Password As String = Admin_Password()
        ' A row with approval 0 passes without asking. For a menu with no row the result follows
        ' the last argument: the default gives True and False gives False.
        Assert.True(Get_Role_Admin_Approval(1001, 0, 0, Rights(1001, 0)))
        Assert.True(Get_Role_Admin_Approval(2001, 0, 0, Rights(1001, 1)))
        Assert.False(Get_Role_Admin_Approval(2001, 0, 0, Rights(1001, 0), False))

        ' A wrong password is typed, the error box is acknowledged, and then the right password is
        ' typed. Seen(1) is that error box.
        Dim Seen As List(Of String) = Answer(Type_And_OK(Password & "x"), Press(Bp_Message_Box.Dialog_Name, "Button1"), Type_And_OK(Password))
        Assert.True(Get_Role_Admin_Approval(1001, 0, 0, Rights(1001, 1)))
        Assert.Equal("Security: Invalid Password", Seen(1))

        ' Confirming an empty input refuses the approval.
        Answer(Type_And_OK(""))
        Assert.False(Get_Role_Admin_Approval(1001, 0, 0, Rights(1001, 1)))
    End Sub

    <Fact>
    Public Sub Check_Runtime_Password_Takes_An_Admin_Password_Not_The_Date()
        Dim Password As String = Admin_Password()
        ' Types into the first TextBox of the Runtime dialog and presses its AcceptButton.
        Dim Type_In_Box = Function(Text As String) Tuple.Create(Of String, Action(Of Form))("Runtime", Sub(F)
                                                                                                             F.Controls.OfType(Of TextBox).First.Text = Text
                                                                                                             F.AcceptButton.PerformClick()
                                                                                                         End Sub)
        ' Today's date as yyyyMMdd is refused, while an admin password is accepted.
        Answer(Type_In_Box(Format(Date.Today, "yyyyMMdd")))
        Assert.False(Check_Runtime_Password("Runtime", "Password", ""))
        Answer(Type_In_Box(Password))
        Assert.True(Check_Runtime_Password("Runtime", "Password", ""))
    End Sub

    <Fact>
    Public Sub Get_Menu_Approval_Asks_The_Menu_Password()
        Dim Dt As New DataTable("Mast_Menu_Rights_Password")
        Dt.Columns.Add("Menu_Id", GetType(Integer))
        Dt.Columns.Add("Menu_Password", GetType(String))
        Dt.Rows.Add(1001, "Secret")
        Dt.Rows.Add(1002, "")
        ' Replaces any table of that name in the shared dataset, so it matches the view passed in.
        Con.Remove_DataTable("Mast_Menu_Rights_Password", False)
        Con.Con_DataSet.Tables.Add(Dt)
        Dim Dv As New DataView(Dt)

        ' A menu with an empty password is approved without any dialog, which is why no answer is
        ' armed.
        Assert.True(Get_Menu_Approval(1002, Dv))
        ' The check is case-sensitive: "secret" is refused and "Secret" passes.
        Dim Seen As List(Of String) = Answer(Type_And_OK("secret"), Press(Bp_Message_Box.Dialog_Name, "Button1"), Type_And_OK("Secret"))
        Assert.True(Get_Menu_Approval(1001, Dv))
        Assert.Equal("Menu Password: Invalid Password", Seen(1))
        ' The literal MENU_MASTER_PASSWORD is refused, and the empty input that follows refuses
        ' the approval.
        Answer(Type_And_OK("MENU_MASTER_PASSWORD"), Press(Bp_Message_Box.Dialog_Name, "Button1"), Type_And_OK(""))
        Assert.False(Get_Menu_Approval(1001, Dv))
        Answer(Type_And_OK(""))
        Assert.False(Get_Menu_Approval(1001, Dv))
    End Sub
#End Region

End Class
