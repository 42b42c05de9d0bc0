Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

#Region "Columns"
    ''' <summary>
    ''' Text columns Design_Bp_Menu creates and then addresses by index: Columns(0) to (10) in the
    ''' configuration grid, Columns(0) to (3) in the user grid (the combo and check columns follow).
    ''' </summary>
    Const FlexCfg_Cols As Integer = 11
    Const FlexMu_Cols As Integer = 4

    ''' <summary>
    ''' Names of the grid columns. Only one grid lives in a form, so the three sets may share names.
    ''' </summary>
    Private Sub Set_Column_Names()
        FlexMnu_Rights_Sno = "Sno"
        FlexMnu_Rights_Menu_Parent_Code = "Menu_Parent_Code"
        FlexMnu_Rights_Menu_Code = "Menu_Code"
        FlexMnu_Rights_Menu_Name = "Menu_Name"
        FlexMnu_Rights_Screen_Code = "Screen_Code"
        FlexMnu_Rights_Prg_Code = "Prg_Code"
        FlexMnu_Rights_Prg_Name = "Prg_Name"
        FlexMnu_Rights_Prg_Name_Dsiplay = "Prg_Name_Display"
        FlexMnu_Rights_Role_Code = "Role_Code"
        FlexMnu_Rights_Allow = "Allow"
        FlexMnu_Rights_Admin_Approval = "Admin_Approval"
        FlexMnu_Rights_Menu_Password = "Menu_Password"

        FlexMu_Sno = "Sno"
        FlexMu_User_Code = "User_Code"
        FlexMu_User_ID = "User_ID"
        FlexMu_User_Name = "User_Name"
        FlexMu_Role_Code = "Role_Code"
        FlexMu_CompCode = "CompCode"
        FlexMu_Allow_Admin = "Allow_Admin"
        FlexMu_Status = "Status"

        FlexCfg_Sno = "Sno"
        FlexCfg_Screen_Code = "Screen_Code"
        FlexCfg_KeyValue = "KeyValue"
        FlexCfg_Group = "Group"
        FlexCfg_Caption = "Caption"
        FlexCfg_Data_Type = "Data_Type"
        FlexCfg_LovString = "LovString"
        FlexCfg_MinValue = "MinValue"
        FlexCfg_MaxValue = "MaxValue"
        FlexCfg_Value = "Value"
        FlexCfg_Help = "Help"
    End Sub
#End Region

#Region "Properties"
    Public Property Security_Type() As Role_Security_Type
        Get
            Return Prop_Security_type
        End Get
        Set(ByVal value As Role_Security_Type)
            Prop_Security_type = value
        End Set
    End Property
#End Region

#Region "Class Constructors"
    Dim MyTheme As New Cls_ColorTheme

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Set_Column_Names()
        AddHandler Btn_Load.Click, AddressOf Button_Click
        AddHandler Btn_Exit.Click, AddressOf Button_Click
        For Each Cmb As ComboBox In New ComboBox() {CmbRole, Cmb_Screen, Cmb_Screen_Group}
            AddHandler Cmb.SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
            AddHandler Cmb.KeyDown, AddressOf ComboBox_KeyDown
        Next
        AddHandler Bp_Menu.DataError, AddressOf datagridview1_DataError
    End Sub
#End Region

    ''' <summary>
    ''' Shows the choosers the mode uses, fills them, lays out the grid and loads it. The rights
    ''' modes load as if Load were pressed; Configuration and UserManager are loaded by
    ''' Design_Bp_Menu itself.
    ''' </summary>
    Private Sub FrmRoleRights_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MyTheme.UserColourTheme = Def_MyColour
            MyTheme.SetThemes(Me, True, False)
            Select Case Prop_Security_type
                Case Role_Security_Type.Role_Based_Menu_Security : Set_FormHead_Label(Lblformhead, Me.Width, "Role vs Menu Rights", MyTheme)
                Case Role_Security_Type.Role_Based_FunctionKey_Security : Set_FormHead_Label(Lblformhead, Me.Width, "Role vs Function Key Rights", MyTheme)
                Case Role_Security_Type.Role_Based_Privilage_Security : Set_FormHead_Label(Lblformhead, Me.Width, "Role vs Privilege Rights", MyTheme)
                Case Role_Security_Type.Configuration : Set_FormHead_Label(Lblformhead, Me.Width, "Configuration", MyTheme)
                Case Role_Security_Type.UserManager : Set_FormHead_Label(Lblformhead, Me.Width, "User Manager", MyTheme)
                Case Role_Security_Type.SetPassword_4_Menu : Set_FormHead_Label(Lblformhead, Me.Width, "Menu Password", MyTheme)
            End Select

            ' The menu password grid still reads the (hidden) role list.
            Fill_Role()
            LblRole.Visible = (Prop_Security_type <> Role_Security_Type.Configuration)
            CmbRole.Visible = LblRole.Visible

            LblScreen.Visible = (Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security _
                                 Or Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security _
                                 Or Prop_Security_type = Role_Security_Type.Configuration)
            Cmb_Screen.Visible = LblScreen.Visible
            If Cmb_Screen.Visible Then Fill_Screen()

            LblScreen_Group.Visible = (Prop_Security_type = Role_Security_Type.Configuration)
            Cmb_Screen_Group.Visible = LblScreen_Group.Visible
            If Cmb_Screen_Group.Visible Then Fill_Screen_Group()

            Design_Bp_Menu()
            If Prop_Security_type = Role_Security_Type.Configuration Or Prop_Security_type = Role_Security_Type.UserManager Then
                Btn_Load.Visible = False
            Else
                Button_Click(Btn_Load, EventArgs.Empty)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRoleRights_Load", ex)
        End Try
    End Sub

    Private Sub Exitscreen()
        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Exitscreen", ex)
        End Try
    End Sub
End Class
