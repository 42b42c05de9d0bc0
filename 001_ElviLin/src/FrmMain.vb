' Hosts the application as an MDI parent that opens a login screen when activated, then a menu, a
' table picker and a sales screen as maximized children, and wires each child's events back to
' handlers here. Children are built by read-only properties that create an instance and attach
' handlers. Callers keep that instance in a field and afterwards only hide or show it, so a screen
' keeps its state between visits. Data reaches the sales screen through Table_Dv, Steward_Dv,
' Order_Type and Load_Prev_Bill, which are set just before the form becomes visible. On load the
' form reads configuration and builds lookup tables; on first show it compares executable and
' database versions and limits how many workstations may share the database.
Partial Public Class FrmMain
    ''' <summary>
    ''' Theme whose colour scheme is set in the constructor; its text colours later paint the title
    ''' bar gradient.
    ''' </summary>
    Dim Mytheme As New Cls_ColorTheme
    Dim Temp_DataView As DataView

    Dim Menu_Count As Integer = 0
    ' Is Version Check
    Dim Is_Version_Check As Boolean = False

#Region "'    Main Form's Control Declarations'"
    Dim MyMenuStrip As New MenuStrip
    Dim Pan_Main As New Bp_Panel.Bp_Panel
    Dim Pan_Top As Panel
    Dim Pan_Bot As Panel
    Dim Lbl_Exit As Cls_Button
    Dim BtnMin As New Button
    Dim BtnClose As New Button
    Dim ImgIco As New PictureBox

#End Region

#Region "'    Forms Declarations'"
    Dim MyFrmLogin As Frm_Login

    Dim MyFrmMenu As Frm_Menu
    Dim MyFrmTable As Frm_Table
    Dim MyFrmLov As Frm_Lov

    ''' <summary>
    ''' A second table-picker instance, used only to move an open bill to another table. It is
    ''' created on the first change request and after that only hidden and shown.
    ''' </summary>
    Dim MyFrmTable_Change As Frm_Table
    ''' <summary>
    ''' Customer picker used from the sales screen, created lazily the same way as the table change
    ''' picker.
    ''' </summary>
    Dim MyFrmCustomer_Change As Frm_Lov

    ' Fast Food Form's
    Dim MyFrmSales As Frm_Sales

#End Region

#Region "'    Forms Creation'"
    ''' <summary>
    ''' Closes and disposes any previous login instance before building a new one, so repeated
    ''' activations never leave two login children under this form. Each new instance gets its own
    ''' user and exit handlers.
    ''' </summary>
    Private ReadOnly Property _MyFrmLogin() As Object
        Get
            If Not MyFrmLogin Is Nothing Then
                MyFrmLogin.Close()
                MyFrmLogin.Dispose()
            End If
            MyFrmLogin = New Frm_Login
            With MyFrmLogin
                .Name = "MyFrmLogin"
                .Tag = "MyFrmLogin"
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                AddHandler .User_Selected, AddressOf Obj_User_Selected
                AddHandler .Exit_Selected, AddressOf Obj_Exit_Selected
            End With
            Return MyFrmLogin
        End Get
    End Property

    ''' <summary>
    ''' Unlike the login property, each read builds another menu form without releasing the old one.
    ''' For that reason it is read only while MyFrmMenu is Nothing.
    ''' </summary>
    Private ReadOnly Property _MyFrmMenu() As Object
        Get
            MyFrmMenu = New Frm_Menu
            With MyFrmMenu
                .Name = "MyFrmMenu"
                .Tag = "MyFrmMenu"
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                AddHandler .Menu_Selected, AddressOf Obj_Menu_Selected
            End With
            Return MyFrmMenu
        End Get
    End Property

    Private ReadOnly Property _MyFrmTable() As Object
        Get
            MyFrmTable = New Frm_Table
            With MyFrmTable
                .Name = "MyFrmTable"
                .Tag = "MyFrmTable"
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                AddHandler .Table_Selected, AddressOf Obj_Table_Selected
                AddHandler .Delivery_Selected, AddressOf Obj_Delivery_Selected
                AddHandler .TakeAway_Selected, AddressOf Obj_TakeAway_Selected
                AddHandler .Table_BacktoMenu, AddressOf Obj_Table_BacktoMenu
            End With
            Return MyFrmTable
        End Get
    End Property

    ''' <summary>
    ''' Builds a second Frm_Table with the order type and steward choices hidden. Its Table_Selected
    ''' goes to Obj_TableChange_Selected rather than Obj_Table_Selected, so picking a table here
    ''' only updates Table_Dv of the existing sales form.
    ''' </summary>
    Private ReadOnly Property _MyFrmTableChange() As Object
        Get
            MyFrmTable_Change = New Frm_Table
            With MyFrmTable_Change
                .Name = "MyFrmTable_Change"
                .Tag = "MyFrmTable_Change"
                .Show_OrderType = False
                .Show_Steward = False
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Text = ""
                AddHandler .Table_Selected, AddressOf Obj_TableChange_Selected
            End With
            Return MyFrmTable_Change
        End Get
    End Property

    ''' <summary>
    ''' Opens Frm_Lov in customer-selection mode; the chosen row arrives in Obj_Customer_Selected.
    ''' </summary>
    Private ReadOnly Property _MyFrmCustomer_Change() As Object
        Get
            MyFrmCustomer_Change = New Frm_Lov
            With MyFrmCustomer_Change
                .Name = "MyFrmCustomer_Change"
                .Tag = "MyFrmCustomer_Change"
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Lov_Screen_Type = Frm_Lov.Lov_Type.Customer_Select
                AddHandler .Customer_Selected, AddressOf Obj_Customer_Selected
            End With
            Return MyFrmCustomer_Change
        End Get
    End Property

    Private ReadOnly Property _MyFrmSales() As Object
        Get
            MyFrmSales = New Frm_Sales
            With MyFrmSales
                .Name = "MyFrmSales"
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Text = ""
                AddHandler .Sales_Exit, AddressOf Obj_Sales_Exit
                AddHandler .Sales_ChangeTable, AddressOf Obj_Sales_ChangeTable
                AddHandler .Sales_ChangeCustomer, AddressOf Obj_Sales_ChangeCustomer
            End With
            Return MyFrmSales
        End Get
    End Property

    Private ReadOnly Property _Pan_Top() As Object
        Get
            Pan_Top = New Panel
            With Pan_Top
                .Name = "Pan_Top"
                .Height = 20
                .Dock = DockStyle.Top
                ' Records the first usable line below this panel for modal forms. At creation Top
                ' is 0 and Height is 20, so ModalForm_Top becomes 20.
                ModalForm_Top = .Top + .Height
            End With
            Return Pan_Top
        End Get
    End Property

    Private ReadOnly Property _Pan_Bot() As Object
        Get
            Pan_Bot = New Panel
            With Pan_Bot
                .Name = "Pan_Bot"
                .Height = 20
                .Dock = DockStyle.Bottom
                ' Depends on ModalForm_Top having been set by reading _Pan_Top first; the
                ' subtraction uses this panel's Top as it stands at creation.
                ModalForm_Height = .Top - ModalForm_Top
            End With
            Return Pan_Bot
        End Get
    End Property

    Private ReadOnly Property _Lbl_Exit() As Object
        Get
            Lbl_Exit = New Cls_Button
            With Lbl_Exit
                .Name = "Lbl_Exit"
                .AutoSize = False
                .Height = 20
                .Width = 20
                ' Pan_Top must be created beforehand. With a 20 px panel the 20 px button sits at
                ' Top 0, and on an 800 px wide panel its Left is 800 - 20 - 3 = 777, flush right
                ' with a 3 px margin.
                .Top = Pan_Top.Height - .Height
                .Left = Pan_Top.ClientSize.Width - .Width - 3
                .Button_Type = Enum_ButtonType.Normal
                .Label_Text = "r"
                .Font = New System.Drawing.Font("webdings", 10.0!, System.Drawing.FontStyle.Regular)
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Pan_Top.BackColor
                .BackColour_2 = Pan_Top.BackColor
                .ForeColour = Pan_Top.ForeColor
                ' Clicking it reaches Obj_Button_Selected, which closes and disposes the main
                ' form.
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Lbl_Exit
        End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.ControlBox = False
        ' Call by default Theme
        ' based on the inserted color code
        Mytheme.UserColourTheme = Def_MyColour

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim Wnd_ExStyle As Integer
        ' Reading Me.Handle creates the window handle if it does not exist yet. The current
        ' extended style is read, WS_EX_COMPOSITED is ORed in and the result is written back, so
        ' the other style bits are kept. The composited style makes Windows paint the form and its
        ' children double-buffered from bottom to top, which reduces flicker.
        Wnd_ExStyle = NativeWinAPI.GetWindowLong(Me.Handle, NativeWinAPI.GWL_EXSTYLE)
        Wnd_ExStyle = Wnd_ExStyle Or NativeWinAPI.WS_EX_COMPOSITED
        NativeWinAPI.SetWindowLong(Me.Handle, NativeWinAPI.GWL_EXSTYLE, Wnd_ExStyle)
    End Sub
#End Region

#Region "Main Form's Events "
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' In an MDI parent, MainMenuStrip is the strip that child form menus merge into.
        Me.MainMenuStrip = MyMenuStrip
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Key events reach this form before they reach the active child.
        Me.KeyPreview = True

        ' Check the regional Date format
        Check_Regional_Date_Format()

        ' Get the Application details
        ' (installation/Trial/Connection Setting etc)
        Get_App_Details()

        ' Get The Configuration Variables
        Get_Config_Variable_Details()
        ' Print settings for each document kind are loaded one by one after the general
        ' configuration variables.
        Get_Sales_Print_Config()
        Get_KOT_Print_Config()
        Get_Session_Print_Config()
        Get_Purchase_Print_Config()

        ' Display BPS Name in
        ' Status Bar
        Show_ELLERA_Name(Application.CompanyName)
        Show_Server_Name("Server : " & Server_DataSource)

        ' The in-memory lookup tables are built before Get_General_Cfg_Value and DesignForm run.
        ' DesignForm comes last, after all loading work.
        Me.CreateItemTable()
        Me.CreateDenomTable()
        Me.CreateTenderTable()
        Me.CreateTableTable()
        Me.CreateStewardTable()
        Me.CreateKitchenNotesTable()
        Me.CreateTranRefMasterTable()
        Me.CreateUserTable()
        Get_General_Cfg_Value()
        Me.DesignForm()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        ' Refuses to close while any MDI child remains, so Close from the exit paths only takes
        ' effect once the children are gone.
        If Me.MdiChildren.Count > 0 Then
            e.Cancel = True
        End If
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        If Not MyFrmLogin Is Nothing Then
            ' Both sides are upper-cased, so the tag comparison ignores case. After
            ' Obj_User_Selected tags the login as opened, later activations leave it alone; until
            ' then each activation replaces the login form with a fresh one.
            If MyFrmLogin.Tag.ToString.ToUpper = "MyFrmLoginOPENED".ToUpper Then
                Exit Sub
            End If
        End If
        MyFrmLogin = _MyFrmLogin
        MyFrmLogin.Show()
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        ' Concatenation binds tighter than comparison, and Not binds tighter than And. The block
        ' therefore runs only while the check has not yet passed and Instal_Type is non-empty,
        ' with Nothing treated as empty by the concatenation.
        If Not Is_Version_Check And Not Instal_Type & "" = "" Then
            Show_Version(Exe_Version())
            '******************** Version Compare With Server and Local ******************************

            If Db_Version = String.Empty Then
                ' Reads the database version only when none has been loaded yet.
                Set_Db_Version()
            End If


            ' When the versions differ the process ends with End after Dispose. The newer-database
            ' branch first runs AutoElviLinUpdate.
            If Version_Convert("") > Version_Convert(Db_Version) Then
                ' The database is older than the executable. The message asks for updates on the
                ' server, and the program ends without running any update.
                ShowMsg(Me.Text, "", "Database version " & Db_Version & " is less than" & vbCrLf & vbCrLf & "Exe version " & Exe_Version() & vbCrLf & vbCrLf & _
                                    "Please apply ElviLin Updates " & Exe_Version() & " in server to proceed....", MsgBoxStyle.Information)
                Me.Dispose()
                End
            End If
            If Version_Convert("") < Version_Convert(Db_Version) Then
                ' The database is newer: AutoElviLinUpdate runs after the message and the program
                ' ends as well. Equal versions are the only way to continue past this point.
                ShowMsg(Me.Text, "", "Database version " & Db_Version & " is greater than" & vbCrLf & vbCrLf & "Exe version " & Exe_Version() & vbCrLf & vbCrLf & _
                                    "Upgrading ElviLin features ...", MsgBoxStyle.Information)
                Call AutoElviLinUpdate()
                Me.Dispose()
                End
            End If

            ' A server installation skips the workstation limit entirely.
            If Instal_Type.ToUpper = "Server".ToUpper Then
            Else
                Dim Dv As DataView
                ' Check ClientList
                If Not ChkOffline() Then
                    Dim Machine_Name As String = System.Net.Dns.GetHostName()
                    ' Lists the distinct host names holding a session on the Elvilin database,
                    ' excluding this machine and blank host names. Dv.Count is therefore the
                    ' number of other connected workstations, the server included.
                    Sql = "select distinct DB_NAME(dbid) as DBName, hostname from master..sysprocesses where dbid > 0 and DB_NAME(dbid) = 'Elvilin'"
                    ' Single quotes in the host name are doubled before it goes into the SQL
                    ' literal.
                    Sql = Sql & " and hostname <> '" & Replace(Machine_Name, "'", "''") & "' and hostname <> ''"
                    ' Drops any earlier result table of the same name before refilling, so a
                    ' repeated check starts from fresh rows.
                    Con.Remove_DataTable("Check_Client_List", False)
                    Con.Fill_DataSet(Sql, "Check_Client_List", False)

                    Dv = New DataView()
                    Dim I As Integer
                    Dim Str_Client As String = ""

                    ' A view over the whole filled table with no filter or sort, so its Count
                    ' equals the number of rows returned.
                    Dv = New DataView(Con.Con_DataSet.Tables("Check_Client_List"), "", "", DataViewRowState.CurrentRows)

                    For I = 0 To Dv.Count - 1
                        ' Builds one line per other host, numbered from 1, for the warning text.
                        Str_Client = Str_Client & "System " & (I + 1) & " - " & Dv(I)("hostname") & vbLf
                    Next

                    ' With InstComp_Clients of 3 the limit is 4 other hosts. Three others plus
                    ' this machine make 1 server and 3 clients and pass; a fourth other host gives
                    ' 4 >= 4 and ends the program. A non-numeric setting gives Val 0, so any other
                    ' connected host stops startup.
                    If (Dv.Count >= Val(InstComp_Clients) + 1) Then
                        Dim Msg As String = ""
                        Msg = "<FONT=Verdana><SIZE=11><B><COLOR=Red> You are entitled to use only "
                        Msg = Msg & "1 Server"
                        Msg = Msg & " + " & Val(InstComp_Clients) & " client(s)"
                        Msg = Msg & "</COLOR> </B></SIZE></FONT>. <B>" & vbLf & vbLf
                        Msg = Msg & Dv.Count
                        Msg = Msg & " system(s) are already running </B>." & vbLf & vbLf
                        Msg = Msg & Str_Client

                        Bp_Confirm(Msg, "Client count mismatch", MessageBoxIcon.Warning)

                        End
                    End If
                    Dv.Dispose()
                End If
            End If
            ' Set only after every check has passed, so a later OnShown skips the whole block.
            Is_Version_Check = True
        End If
        MyBase.OnShown(e)
    End Sub

    Private Sub Obj_Sales_Exit()
        ' Hides the sales form rather than closing it so it can be reused. RefreshOrderType runs
        ' before the table picker appears again.
        MyFrmSales.Visible = False
        MyFrmTable.RefreshOrderType()
        MyFrmTable.Show()
    End Sub

    Private Sub Obj_Sales_ChangeTable()
        MyFrmSales.Visible = False
        ' The first use builds the change picker; later uses only make it visible again.
        If MyFrmTable_Change Is Nothing Then
            MyFrmTable_Change = _MyFrmTableChange
            MyFrmTable_Change.Show()
        Else
            MyFrmTable_Change.Visible = True
        End If
    End Sub

    Private Sub Obj_Sales_ChangeCustomer()
        MyFrmSales.Visible = False
        If MyFrmCustomer_Change Is Nothing Then
            MyFrmCustomer_Change = _MyFrmCustomer_Change
            MyFrmCustomer_Change.Show()
        Else
            MyFrmCustomer_Change.Visible = True
        End If
    End Sub
#End Region

#Region "Login Form's Events"

    Private Sub Obj_User_Selected(ByVal Dv As DataView)
        ' After login, the menu tables and rights are built in this order before the menu appears.
        ' The login is then hidden and tagged so OnActivated stops recreating it.
        CreateMainMenuTable()
        CreateSubMenuTable()
        Set_Role_Rights()
        Set_Menu_Rights()
        Set_Db_Version()
        MyFrmLogin.Hide()
        MyFrmLogin.Tag = "MyFrmLoginOPENED"
        If MyFrmMenu Is Nothing Then
            MyFrmMenu = _MyFrmMenu
            MyFrmMenu.Show()
        Else
            MyFrmMenu.Visible = True
        End If
    End Sub

    Private Sub Obj_Exit_Selected()
        ' The login child is closed and disposed before the main form, so OnClosing no longer
        ' counts it as an open child.
        With MyFrmLogin
            .Close()
            .Dispose()
        End With
        With Me
            .Close()
            .Dispose()
        End With
    End Sub
#End Region

#Region "Menu Form's Events"

    Private Sub Obj_Menu_Selected(ByVal Dv As DataView)
        ' Only the first row's Menu_ID is used. Appending an empty string turns a DBNull into
        ' text, so a missing ID gives Val("") = 0 and the call becomes Call_Menu(0, False, 0, 0).
        Call_Menu(CInt(Val(Dv(0).Item("Menu_ID") & "")), False, 0, 0)
    End Sub

#End Region

#Region "Table Form's Events "

    ''' <summary>
    ''' Order_Type 1 marks a table order. The sales form is built on first use and reused
    ''' afterwards. In both paths Table_Dv, Steward_Dv and Order_Type are assigned before the form
    ''' becomes visible, so it sees the new selection when it appears.
    ''' </summary>
    Private Sub Obj_Table_Selected(ByVal Dv As DataView, ByVal Stew_Dv As DataView)
        MyFrmTable.Hide()
        If MyFrmSales Is Nothing Then
            MyFrmSales = _MyFrmSales
            MyFrmSales.Table_Dv = Dv
            MyFrmSales.Steward_Dv = Stew_Dv
            MyFrmSales.Order_Type = 1
            MyFrmSales.Show()
        Else
            MyFrmSales.Table_Dv = Dv
            MyFrmSales.Steward_Dv = Stew_Dv
            MyFrmSales.Order_Type = 1
            MyFrmSales.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' A delivery selection uses Order_Type 2; Steward_Dv is not assigned here.
    ''' </summary>
    Private Sub Obj_Delivery_Selected(ByVal Dv As DataView)
        MyFrmTable.Hide()
        If MyFrmSales Is Nothing Then
            MyFrmSales = _MyFrmSales
            MyFrmSales.Table_Dv = Dv
            MyFrmSales.Order_Type = 2
            MyFrmSales.Show()
        Else
            MyFrmSales.Table_Dv = Dv
            MyFrmSales.Order_Type = 2
            ' Handle the case if Table
            ' After showing Sales Form
            ' If User click out side if the form 
            ' Screen became invisible.
            MyFrmSales.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' A takeaway selection uses Order_Type 3 and otherwise follows the delivery path.
    ''' </summary>
    Private Sub Obj_TakeAway_Selected(ByVal Dv As DataView)
        MyFrmTable.Hide()
        If MyFrmSales Is Nothing Then
            MyFrmSales = _MyFrmSales
            MyFrmSales.Table_Dv = Dv
            MyFrmSales.Order_Type = 3
            MyFrmSales.Show()
        Else
            MyFrmSales.Table_Dv = Dv
            MyFrmSales.Order_Type = 3
            MyFrmSales.Visible = True
        End If
    End Sub

    Private Sub Obj_Table_BacktoMenu()
        ' Only hides the table picker and maximizes the menu. MyFrmMenu must already exist, which
        ' holds once a user has logged in.
        MyFrmTable.Hide()
        MyFrmMenu.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub Obj_TableChange_Selected(ByVal Dv As DataView, ByVal Stew_Dv As DataView)
        ' Only the table changes here: Order_Type and Steward_Dv keep their values, and
        ' Load_Prev_Bill is cleared before the sales form reappears.
        MyFrmTable_Change.Visible = False
        MyFrmSales.Table_Dv = Dv
        MyFrmSales.Load_Prev_Bill = False
        MyFrmSales.Visible = True
    End Sub

#End Region

#Region "Customer Selection "
    Private Sub Obj_Customer_Selected(ByVal Dv As DataView)
        MyFrmCustomer_Change.Visible = False
        ' Delivery change
        If MyFrmSales.Order_Type = 2 Then
            ' For a delivery bill the customer's delivery table is rebuilt and the sales form is
            ' pointed at its default view. Cust_Code goes through Val, so a non-numeric code
            ' becomes 0.
            CreateDelvieryTable(Val(Dv(0)("Cust_Code")), Dv(0)("Cust_Name"))
            MyFrmSales.Table_Dv = Con.Con_DataSet.Tables("Delivery_Bills_Cust").DefaultView()
        ElseIf MyFrmSales.Order_Type = 3 Then
            ' Takeaway Change'
            CreateTakeAwayTable(Val(Dv(0)("Cust_Code")), Dv(0)("Cust_Name"))
            ' The takeaway path does the same with its own table name.
            MyFrmSales.Table_Dv = Con.Con_DataSet.Tables("TakeAway_Bills_Cust").DefaultView()
        End If
        ' For a table order (type 1) neither branch runs, and only these two lines take effect.
        MyFrmSales.Load_Prev_Bill = False
        MyFrmSales.Visible = True
    End Sub
#End Region

#Region "Button Selected"
    ''' <summary>
    ''' Handler for Lbl_Exit. It ends the main form with Close then Dispose, and the Close is
    ''' subject to OnClosing's child check.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal sender As System.Object, ByVal Dv As DataView)
        ' End Program
        Close()
        Dispose()
    End Sub
#End Region

#Region "Main Form's Top Panel's Event"
    Private Sub Pan_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Using sf As New StringFormat
            Dim Str As String
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            Str = " " & Application.ProductName & " [" & InstComp_Name.ToUpper & "]"
            Using Title_Font As New Font("Verdana", 8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte)), Shadow_Brush As New SolidBrush(Color.Gray), Text_Brush As New SolidBrush(Color.White)
                ' The same text is drawn twice, gray 1 px right and 1 px lower than the white
                ' copy, to give a drop shadow. The vertical position uses the form's Font height,
                ' not Title_Font: with a 23 px panel and a Font.Height of 13, the gray copy starts
                ' at 5 and the white at 4.
                e.Graphics.DrawString(Str, Title_Font, Shadow_Brush, ImgIco.Left + ImgIco.Width + 1, (Pan_Main.ClientSize.Height - Font.Height) / 2, sf)
                e.Graphics.DrawString(Str, Title_Font, Text_Brush, ImgIco.Left + ImgIco.Width, (Pan_Main.ClientSize.Height - Font.Height) / 2 - 1, sf)
            End Using
        End Using
    End Sub

    Private Sub Form_Minimize(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim Btn As Button = DirectCast(sender, Button)
            ' Both title buttons share this handler and are told apart by Name. A sender that is
            ' not a Button makes DirectCast throw, and the error lands in the Catch.
            If Btn.Name = BtnMin.Name Then
                WindowState = FormWindowState.Minimized
            ElseIf Btn.Name = BtnClose.Name Then
                Me.ExitScreen()
            End If
            Btn = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Form_Minimize", ex)
        End Try
    End Sub

    Private Sub ExitScreen(Optional ByVal Confirmed As Boolean = False)
        Try
            Dim I As Integer
            Dim Open_Form_Count As Integer
            ' Open_Form_Count works as a flag, 0 or 1. Any visible form other than this one, the
            ' menu and the login blocks exit; the POS forms are hidden, not closed, when left.
            For I = 0 To Application.OpenForms.Count - 1
                ' Application.OpenForms includes hidden forms, so the Visible test is what lets
                ' hidden screens pass.
                If Application.OpenForms(I).Name = Me.Name Or Application.OpenForms(I).Name.ToUpper = "MyFrmMenu".ToUpper _
                        Or Application.OpenForms(I).Name.ToUpper = "MyFrmLogin".ToUpper Or Not Application.OpenForms(I).Visible Then
                Else
                    Open_Form_Count = 1
                End If
            Next
            If Open_Form_Count > 0 Then
                Bp_Confirm("<SIZE=10><COLOR=Red><B>Please close all the screens before exit ...</B></COLOR></SIZE>", "Exit", MessageBoxIcon.Information, 1, "&Ok", 5)
                Exit Sub
            End If
            If Confirmed = False Then
                ' Callers that pass Confirmed = True skip the question. Otherwise
                ' Default_Exit_Screen is passed to Bp_Confirm with the Yes and No captions, and
                ' only a No answer cancels the exit.
                If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            Close()
            Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ExitScreen", ex)
        End Try
    End Sub

#End Region

#Region "Initializations"
    ' Set The Forms Design
    Private Sub DesignForm()
        ' Button positions come from Pan_Main.ClientSize at this moment. The title buttons are
        ' anchored to the right, so they follow a window that is maximized after loading (under
        ' Mono the window manager maximizes it later).
        Try
            ' Pan_Main becomes the 23 px title bar docked at the top, with a horizontal gradient
            ' between two theme colours; its Paint event draws the title text.
            With Pan_Main
                .Parent = Me
                .Name = "Pan_Main"
                .Dock = DockStyle.Top
                .Height = 23
                .BackColour1 = Mytheme.UserColourTextForeColor
                .BackColour2 = Mytheme.UserColourTextBackColor
                .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
                AddHandler .Paint, AddressOf Pan_Paint
            End With
            With ImgIco
                .Parent = Pan_Main
                .Name = "ImgIco"
                ' The icon is a 21 px square placed 1 px inside the 23 px bar.
                .Height = Pan_Main.Height - 2
                .Width = .Height
                .Top = 1
                .Left = 1
                .BackColor = Color.Transparent
                .SizeMode = PictureBoxSizeMode.StretchImage
                .Image = CType(My.Resources.ResourceManager.GetObject("Elvilin_png"), Image)
            End With
            ' Close Button
            With BtnClose
                .Parent = Pan_Main
                .Name = "BtnClose"
                .Height = Pan_Main.Height - 2
                .Width = .Height
                .Top = 1
                ' On a 1000 px wide bar the 21 px close button gets Left 978, and BtnMin below
                ' lands at 978 - 21 - 1 = 956.
                .Left = Pan_Main.ClientSize.Width - .Width - 1
                .Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
                .BackColor = Color.Transparent
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                .FlatAppearance.MouseOverBackColor = Color.White
                .FlatAppearance.MouseDownBackColor = Pan_Main.BackColour2
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = "X"
                .TabStop = False
                .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                AddHandler .Click, AddressOf Form_Minimize
            End With
            ' Minimize Button
            With BtnMin
                .Parent = Pan_Main
                .Name = "BtnMin"
                ' BtnMin copies its size, position and appearance from BtnClose, so BtnClose must
                ' be configured first.
                .Height = BtnClose.Height
                .Width = .Height
                .Top = BtnClose.Top
                .Left = BtnClose.Left - .Width - 1
                .Font = BtnClose.Font
                .BackColor = BtnClose.BackColor
                .FlatStyle = BtnClose.FlatStyle
                .FlatAppearance.BorderSize = BtnClose.FlatAppearance.BorderSize
                .FlatAppearance.MouseOverBackColor = BtnClose.FlatAppearance.MouseOverBackColor
                .FlatAppearance.MouseDownBackColor = BtnClose.FlatAppearance.MouseDownBackColor
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = "_"
                .TabStop = False
                .Anchor = BtnClose.Anchor
                AddHandler .Click, AddressOf Form_Minimize
            End With

            ''''''''
            ' Status Strip
            ' Appear at the bottom of the screen
            ''''''''
            ' Under Mono the window is maximized only after Load; the panels take the maximized size.
            If Me.WindowState = FormWindowState.Maximized Then Me.Size = Screen.FromControl(Me).Bounds.Size
            With StatusBar
                .Left = 2
                ' Top and Width are set before docking; Dock = Bottom then governs the final
                ' position and width.
                .Top = Me.Height - .Height - 2
                .Width = Me.ClientSize.Width
                .Dock = DockStyle.Bottom
                .AutoSize = False
                .Visible = True
            End With
            ' The shares sum to 100% less 15 px; Message gives up MdiStatus_BPS's fixed designer width
            ' and the 9 px Mono adds to RecentlyUsed for its arrow, so every panel fits. With a 1000 px
            ' bar, Message gets 221 px and RecentlyUsed 185 px.
            MdiStatus_Message.Width = StatusBar.ClientSize.Width * 0.35 - MdiStatus_BPS.Width - 9
            ' On a 1000 px bar the fixed shares give Ctr 50, ServerName 150, ServerStatus 45,
            ' UserName 150 and Version 55 px.
            MdiStatus_Ctr.Width = StatusBar.ClientSize.Width * 0.05
            MdiStatus_ServerName.Width = StatusBar.ClientSize.Width * 0.15
            MdiStatus_ServerStatus.Width = StatusBar.ClientSize.Width * 0.045
            MdiStatus_UserName.Width = StatusBar.ClientSize.Width * 0.15
            MdiStatus_Version.Width = StatusBar.ClientSize.Width * 0.055
            MdiStatus_RecentlyUsed.Width = (StatusBar.ClientSize.Width * 0.2) - 15

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub

#End Region
End Class
