' Runs a touch-screen customer picker that also serves as its own quick add and edit screen,
' choosing between the two layouts through Lov_Screen_Type before the form loads. In select mode,
' keypad input goes into a hidden search box, and its text filters the customer list by mobile,
' home phone, id or name, using the first of these that matches any rows. After every search the
' side panel of function buttons is rebuilt, so Edit and Select appear only while rows are listed.
' Select raises Customer_Selected. Edit and New hide this form and open a second instance in
' quick-add mode, prefilled through its properties. When that child saves, it raises
' Customer_Exit(False), and this form then closes it, reloads the list and searches for the saved
' mobile. All queries share the Sql string and the Con connection.
Imports Relax_Dll.Validator
Imports Relax_MsgBox.Cls_ColorTheme
Imports Relax_Dll

Public Class Frm_Lov

    ''' <summary>
    ''' Chooses which controls Frm_Load builds and which function buttons CreateFunctionTable
    ''' offers, so it must be set before the form is shown.
    ''' </summary>
    Enum Lov_Type
        Customer_Select = 1
        Customer_Quick_Add = 2
    End Enum

    ''' <summary>
    ''' The quick-add child opened by Edit_Customer or New_Customer; Obj_QA_Customer_Exit reads its
    ''' phone box, then closes and disposes it.
    ''' </summary>
    Private MyQaFrm As Frm_Lov
    Private MyTheme As New Cls_ColorTheme

    ''' <summary>
    ''' Select mode is the default, so a form shown without setting Lov_Screen_Type opens as the
    ''' picker.
    ''' </summary>
    Private Prop_Lov_Screen_Type As Lov_Type = Lov_Type.Customer_Select
    ''' <summary>
    ''' Text carried from the picker into a quick-add child, where it prefills the mobile box if
    ''' numeric and the name box otherwise.
    ''' </summary>
    Private Prop_Search_String As String = ""
    ''' <summary>
    ''' Zero means a new customer: Update_Customer then allocates a fresh code and inserts instead
    ''' of updating.
    ''' </summary>
    Private Prop_Code As Long = 0
    Private Prop_Id As String = ""
    Private Prop_Name As String = ""
    Private Prop_Addr1 As String = ""
    Private Prop_Addr2 As String = ""
    Private Prop_Addr3 As String = ""
    Private Prop_Place As String = ""
    Private Prop_Phone As String = ""

    ''' <summary>
    ''' Rows of function buttons for the side panel, replaced by CreateFunctionTable on every
    ''' Check_Action_Key call.
    ''' </summary>
    Private Function_Dv As New DataView

    ''' <summary>
    ''' Carries a one-row view holding the chosen customer's columns from the list query.
    ''' </summary>
    Public Event Customer_Selected(ByVal Dv As DataView)
    ''' <summary>
    ''' True when the Exit button was pressed, False after Update_Customer has committed a save.
    ''' </summary>
    Public Event Customer_Exit(ByVal Is_Exit As Boolean)

#Region "Form Properties"

    ''' <summary>
    ''' The Prop_ values behind these properties are read only when the control getters first build
    ''' their text boxes, so setting them after the form has loaded changes nothing on screen.
    ''' </summary>
    Public Property Lov_Screen_Type() As Lov_Type
        Get
            Return Prop_Lov_Screen_Type
        End Get
        Set(ByVal value As Lov_Type)
            Prop_Lov_Screen_Type = value
        End Set
    End Property

    Public Property LOV_Search_String() As String
        Get
            Return Prop_Search_String
        End Get
        Set(ByVal value As String)
            Prop_Search_String = value
        End Set
    End Property

    Public Property LOV_Cust_Code() As Long
        Get
            Return Prop_Code
        End Get
        Set(ByVal value As Long)
            Prop_Code = value
        End Set
    End Property

    Public Property LOV_Cust_Id() As String
        Get
            Return Prop_Id
        End Get
        Set(ByVal value As String)
            Prop_Id = value
        End Set
    End Property

    Public Property LOV_Cust_Name() As String
        Get
            Return Prop_Name
        End Get
        Set(ByVal value As String)
            Prop_Name = value
        End Set
    End Property

    Public Property LOV_Cust_Addr1() As String
        Get
            Return Prop_Addr1
        End Get
        Set(ByVal value As String)
            Prop_Addr1 = value
        End Set
    End Property

    Public Property LOV_Cust_Addr2() As String
        Get
            Return Prop_Addr2
        End Get
        Set(ByVal value As String)
            Prop_Addr2 = value
        End Set
    End Property

    Public Property LOV_Cust_Addr3() As String
        Get
            Return Prop_Addr3
        End Get
        Set(ByVal value As String)
            Prop_Addr3 = value
        End Set
    End Property

    Public Property LOV_Cust_Place() As String
        Get
            Return Prop_Place
        End Get
        Set(ByVal value As String)
            Prop_Place = value
        End Set
    End Property

    Public Property LOV_Cust_Phone() As String
        Get
            Return Prop_Phone
        End Get
        Set(ByVal value As String)
            Prop_Phone = value
        End Set
    End Property

#End Region

#Region "Controls"

    ''' <summary>
    ''' Each control getter creates its control only on first use, so later calls return the same
    ''' instance, and getters that position one control from another force the earlier one into
    ''' existence.
    ''' </summary>
    Private ReadOnly Property _Lbl_Search() As Object
        Get
            If Lbl_Search Is Nothing Then
                Lbl_Search = New Label
                With Lbl_Search
                    .Name = "Lbl_Search"
                    .Text = "Search"
                    .AutoSize = False
                    .Top = 2
                    .Left = 2
                    .Width = 120
                    .Height = 40
                    .Font = New Font("Verdana", 20, FontStyle.Regular)
                    .TextAlign = ContentAlignment.MiddleRight
                    .Visible = False
                End With
            End If
            Return Lbl_Search
        End Get
    End Property

    Private ReadOnly Property _Txt_Search() As Object
        Get
            If Txt_Search Is Nothing Then
                Txt_Search = New Bp_TextBox
                With Txt_Search
                    .Name = "Txt_Search"
                    .Text = ""
                    .Font = New Font("Verdana", 20, FontStyle.Regular)
                    ' Sits on the same row as the label, directly to its right.
                    .Top = Lbl_Search.Top
                    .Left = Lbl_Search.Left + Lbl_Search.Width
                    .Height = Lbl_Search.Height
                    ' Stays inside the left 80% of the form, which the function panel leaves free,
                    ' and keeps a square gap as wide as the box is high for the delete button. For
                    ' example, with a client width of 1000: 800 - 122 - 40 - 5 = 633.
                    .Width = ClientSize.Width * 0.8 - .Left - .Height - 5
                    .Format = Bp_TextBox.Bp_Text_Format.Text
                    .TextAlign = HorizontalAlignment.Left
                    .Visible = False
                    ' The keypad types here, out of sight; the search runs from this text.
                    AddHandler .TextChanged, AddressOf Obj_TextChanged
                End With
            End If
            Return Txt_Search
        End Get
    End Property

    ''' <summary>
    ''' A hidden box that holds the customer code in quick-add mode; Update_Customer reads it with
    ''' Val and writes any newly allocated code back into it.
    ''' </summary>
    Private ReadOnly Property _Txt_Code() As Object
        Get
            If Txt_Code Is Nothing Then
                Txt_Code = New Bp_TextBox
                With Txt_Code
                    .Name = "Txt_Code"
                    .Text = ""
                    .Font = New Font("Verdana", 20, FontStyle.Regular)
                    .Top = 0
                    .Left = 0
                    .Height = 20
                    .Width = 100
                    .Format = Bp_TextBox.Bp_Text_Format.Text
                    .TextAlign = HorizontalAlignment.Left
                    .Text = ""
                    ' Code 0 leaves the box empty, so Val returns 0 and the record is treated as
                    ' new.
                    If Prop_Code <> 0 Then .Text = Prop_Code
                    .Visible = False
                End With
            End If
            Return Txt_Code
        End Get
    End Property

    ''' <summary>
    ''' A hidden box that holds the customer id; when it is empty, Update_Customer derives an id
    ''' from the code.
    ''' </summary>
    Private ReadOnly Property _Txt_ID() As Object
        Get
            If Txt_ID Is Nothing Then
                Txt_ID = New Bp_TextBox
                With Txt_ID
                    .Name = "Txt_Id"
                    .Text = ""
                    .Font = New Font("Verdana", 20, FontStyle.Regular)
                    .Top = 0
                    .Left = 0
                    .Height = 20
                    .Width = 100
                    .Format = Bp_TextBox.Bp_Text_Format.Text
                    .TextAlign = HorizontalAlignment.Left
                    .Text = ""
                    If Prop_Id <> "" Then .Text = Prop_Id
                    .Visible = False
                End With
            End If
            Return Txt_ID
        End Get
    End Property

    Private ReadOnly Property _Lbl_Name() As Object
        Get
            If Lbl_Name Is Nothing Then
                Lbl_Name = New Label
                With Lbl_Name
                    .Name = "Lbl_Name"
                    .Text = "Name"
                    .AutoSize = False
                    .Top = 10
                    .Left = 2
                    .Width = 120
                    .Height = 40
                    .Font = New Font("Verdana", 20, FontStyle.Regular)
                    .TextAlign = ContentAlignment.MiddleRight
                End With
            End If
            Return Lbl_Name
        End Get
    End Property

    Private ReadOnly Property _Txt_Name() As Object
        Get
            If Txt_Name Is Nothing Then
                Txt_Name = New Bp_TextBox
                With Txt_Name
                    .Name = "Txt_Name"
                    .Text = ""
                    .Font = New Font("Verdana", 20, FontStyle.Regular)
                    .Top = Lbl_Name.Top
                    .Left = Lbl_Name.Left + Lbl_Name.Width
                    .Height = Lbl_Name.Height
                    ' Has the same right edge as the search box, without the delete-button gap,
                    ' because quick-add mode has no delete button.
                    .Width = ClientSize.Width * 0.8 - .Left - 5
                    .Format = Bp_TextBox.Bp_Text_Format.Text
                    .MaxLength = 50
                    .TextAlign = HorizontalAlignment.Left
                    .WaterMark_Text = "Enter Customer Name ..."
                    ' A non-numeric search string from the picker is taken to be a name.
                    If Prop_Search_String <> "" Then If IsNumeric(Prop_Search_String) = False Then .Text = Prop_Search_String
                    ' An existing customer's name is shown read-only and skipped by Tab, so
                    ' editing cannot rename the customer.
                    If Prop_Name <> "" Then
                        .Text = Prop_Name
                        .ReadOnly = True
                        .TabStop = False
                    End If
                End With
            End If
            Return Txt_Name
        End Get
    End Property

    Private ReadOnly Property _Lbl_Phone() As Object
        Get
            If Lbl_Phone Is Nothing Then
                Lbl_Phone = New Label
                With Lbl_Phone
                    .Name = "Lbl_Phone"
                    .Text = "Mobile"
                    .AutoSize = False
                    ' Each label after the first sits 6 pixels below the one above and copies its
                    ' size, font and alignment, so changing Lbl_Name reflows the whole column.
                    .Top = Lbl_Name.Top + Lbl_Name.Height + 6
                    .Left = Lbl_Name.Left
                    .Width = Lbl_Name.Width
                    .Height = Lbl_Name.Height
                    .Font = Lbl_Name.Font
                    .TextAlign = Lbl_Name.TextAlign
                End With
            End If
            Return Lbl_Phone
        End Get
    End Property

    Private ReadOnly Property _Txt_Phone() As Object
        Get
            If Txt_Phone Is Nothing Then
                Txt_Phone = New Bp_TextBox
                With Txt_Phone
                    .Name = "Txt_Phone"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Phone.Top
                    .Left = Txt_Name.Left
                    .Height = Txt_Name.Height
                    .Width = Txt_Name.Width
                    ' Uses the numeric format, so the keypad fills it with digits; MaxLength caps
                    ' it at ten characters.
                    .Format = Bp_TextBox.Bp_Text_Format.Numeric
                    .MaxLength = 10
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Mobile Number ..."
                    ' A numeric search string is taken to be a mobile number; a stored phone on
                    ' the next line overrides it.
                    If Prop_Search_String <> "" Then If IsNumeric(Prop_Search_String) Then .Text = Prop_Search_String
                    If Prop_Phone <> "" Then .Text = Prop_Phone
                End With
            End If
            Return Txt_Phone
        End Get
    End Property

    Private ReadOnly Property _Lbl_Addr1() As Object
        Get
            If Lbl_Addr1 Is Nothing Then
                Lbl_Addr1 = New Label
                With Lbl_Addr1
                    .Name = "Lbl_Addr1"
                    .Text = "Addr 1"
                    .AutoSize = False
                    .Top = Lbl_Phone.Top + Lbl_Phone.Height + 6
                    .Left = Lbl_Phone.Left
                    .Width = Lbl_Phone.Width
                    .Height = Lbl_Phone.Height
                    .Font = Lbl_Phone.Font
                    .TextAlign = Lbl_Phone.TextAlign
                End With
            End If
            Return Lbl_Addr1
        End Get
    End Property

    Private ReadOnly Property _Txt_Addr1() As Object
        Get
            If Txt_Addr1 Is Nothing Then
                Txt_Addr1 = New Bp_TextBox
                With Txt_Addr1
                    .Name = "Txt_Addr1"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Addr1.Top
                    .Left = Txt_Phone.Left
                    .Height = Txt_Phone.Height
                    .Width = Txt_Phone.Width
                    .Format = Bp_TextBox.Bp_Text_Format.Text
                    .MaxLength = 50
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Door#/Building Name ..."
                    If Prop_Addr1 <> "" Then .Text = Prop_Addr1
                End With
            End If
            Return Txt_Addr1
        End Get
    End Property

    Private ReadOnly Property _Lbl_Addr2() As Object
        Get
            If Lbl_Addr2 Is Nothing Then
                Lbl_Addr2 = New Label
                With Lbl_Addr2
                    .Name = "Lbl_Addr2"
                    .Text = "Addr 2"
                    .AutoSize = False
                    .Top = Lbl_Addr1.Top + Lbl_Addr1.Height + 6
                    .Left = Lbl_Addr1.Left
                    .Width = Lbl_Addr1.Width
                    .Height = Lbl_Addr1.Height
                    .Font = Lbl_Addr1.Font
                    .TextAlign = Lbl_Addr1.TextAlign
                End With
            End If
            Return Lbl_Addr2
        End Get
    End Property

    Private ReadOnly Property _Txt_Addr2() As Object
        Get
            If Txt_Addr2 Is Nothing Then
                Txt_Addr2 = New Bp_TextBox
                With Txt_Addr2
                    .Name = "Txt_Addr2"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Addr2.Top
                    .Left = Txt_Addr1.Left
                    .Height = Txt_Addr1.Height
                    .Width = Txt_Addr1.Width
                    .Format = Bp_TextBox.Bp_Text_Format.Text
                    .MaxLength = 50
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Street/Road Name ..."
                    If Prop_Addr2 <> "" Then .Text = Prop_Addr2
                End With
            End If
            Return Txt_Addr2
        End Get
    End Property

    Private ReadOnly Property _Lbl_Addr3() As Object
        Get
            If Lbl_Addr3 Is Nothing Then
                Lbl_Addr3 = New Label
                With Lbl_Addr3
                    .Name = "Lbl_Addr3"
                    .Text = "Addr 3"
                    .AutoSize = False
                    .Top = Lbl_Addr2.Top + Lbl_Addr2.Height + 6
                    .Left = Lbl_Addr2.Left
                    .Width = Lbl_Addr2.Width
                    .Height = Lbl_Addr2.Height
                    .Font = Lbl_Addr2.Font
                    .TextAlign = Lbl_Addr2.TextAlign
                End With
            End If
            Return Lbl_Addr3
        End Get
    End Property

    Private ReadOnly Property _Txt_Addr3() As Object
        Get
            If Txt_Addr3 Is Nothing Then
                Txt_Addr3 = New Bp_TextBox
                With Txt_Addr3
                    .Name = "Txt_Addr3"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Addr3.Top
                    .Left = Txt_Addr2.Left
                    .Height = Txt_Addr2.Height
                    .Width = Txt_Addr2.Width
                    .Format = Bp_TextBox.Bp_Text_Format.Text
                    .MaxLength = 50
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Area/Nagar/Colony Name ..."
                    If Prop_Addr3 <> "" Then .Text = Prop_Addr3
                End With
            End If
            Return Txt_Addr3
        End Get
    End Property

    Private ReadOnly Property _Lbl_Place() As Object
        Get
            If Lbl_Place Is Nothing Then
                Lbl_Place = New Label
                With Lbl_Place
                    .Name = "Lbl_Place"
                    .Text = "Place"
                    .AutoSize = False
                    .Top = Lbl_Addr3.Top + Lbl_Addr3.Height + 6
                    .Left = Lbl_Addr3.Left
                    .Width = Lbl_Addr3.Width
                    .Height = Lbl_Addr3.Height
                    .Font = Lbl_Addr3.Font
                    .TextAlign = Lbl_Addr3.TextAlign
                End With
            End If
            Return Lbl_Place
        End Get
    End Property

    Private ReadOnly Property _Txt_Place() As Object
        Get
            If Txt_Place Is Nothing Then
                Txt_Place = New Bp_TextBox
                With Txt_Place
                    .Name = "Txt_Place"
                    .Text = ""
                    .Font = Txt_Name.Font
                    .Top = Lbl_Place.Top
                    .Left = Txt_Addr3.Left
                    .Height = Txt_Addr3.Height
                    .Width = Txt_Addr3.Width
                    .Format = Bp_TextBox.Bp_Text_Format.Text
                    ' Place is limited to 20 characters, while name and address lines allow 50.
                    .MaxLength = 20
                    .TextAlign = Txt_Name.TextAlign
                    .WaterMark_Text = "Enter Place ..."
                    If Prop_Place <> "" Then .Text = Prop_Place
                End With
            End If
            Return Txt_Place
        End Get
    End Property

    Private ReadOnly Property _Btn_Delete() As Object
        Get
            If Btn_Delete Is Nothing Then
                Btn_Delete = New Cls_Button
                With Btn_Delete
                    .Name = "Btn_Delete"
                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    ' Built from Txt_Search, so Txt_Search (and therefore Lbl_Search) must already
                    ' exist.
                    .Top = Txt_Search.Top
                    .Height = Txt_Search.Height - 1
                    .Width = Txt_Search.Height - 1
                    ' With the example width of 1000, it starts at 122 + 633 + 2 = 757 and is 39
                    ' wide, ending at 796, inside the 800 pixels left by the panel.
                    .Left = Txt_Search.Left + Txt_Search.Width + 2
                    .BackColour_1 = Color.Tomato
                    .BackColour_2 = Color.DarkRed
                    .ForeColour = Color.White
                    .IsGradient = True
                    .Font = New Font("Verdana", 12, FontStyle.Regular)
                    .Label_Text = "X"
                    .Visible = False
                    ' Pressing it clears the search text; see Obj_Action_Button_Selected.
                    AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
                End With
            End If
            Return Btn_Delete
        End Get
    End Property

    Private ReadOnly Property _Panel_Function() As Object
        Get
            If Panel_Function Is Nothing Then
                Panel_Function = New Cls_BtnPanel
                With Panel_Function
                    .Name = "Func_Panel"
                    ' The panel takes whatever view Function_Dv holds when it is built, so
                    ' Frm_Load assigns that view first.
                    .DView = Function_Dv
                    ' Takes the right 20% of the width, 2 pixels from the edge; for a width of
                    ' 1000 that is 200 wide starting at 798.
                    .Width = ClientSize.Width * 0.2
                    .Left = ClientSize.Width - .Width - 2
                    .Top = 0
                    .Height = ClientSize.Height
                    .Panel_Type = Enum_ButtonType.Action
                    .Columns_Count = 1
                    .Rows_Count = 8
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Function
        End Get
    End Property

    ''' <summary>
    ''' Fills the bottom 35% of the form under the left 80%, and its key events feed
    ''' Obj_Keypad_Text.
    ''' </summary>
    Private ReadOnly Property _Pan_keyPad() As Object
        Get
            If Pan_keyPad Is Nothing Then
                Pan_keyPad = New Cls_KeyPad
                With Pan_keyPad
                    .Name = "Pan_keyPad"
                    .Left = 2
                    .Height = ClientSize.Height * 0.35
                    .Width = ClientSize.Width * 0.8 - .Left
                    .Top = ClientSize.Height - .Height
                    .KeypadType = Cls_KeyPad.Enum_KeyPad_Type.Alpha
                    AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
                End With
            End If
            Return Pan_keyPad
        End Get
    End Property

    ''' <summary>
    ''' Sized from Btn_Delete and Pan_keyPad, so both must exist before this is first read; Frm_Load
    ''' adds the keypad before the list for this reason.
    ''' </summary>
    Private ReadOnly Property _Cust_Lov() As Object
        Get
            If Cust_Lov Is Nothing Then
                Cust_Lov = New Bp_Lov(Color_Theme.Option_3)
                With Cust_Lov
                    .Name = "Cust_Lov"
                    .Touch_Screen = True
                    .Top = Lbl_Search.Top
                    .Left = Lbl_Search.Left
                    ' Spans from the search label to the right edge of the delete button, covering
                    ' the search row, which is hidden in any case.
                    .Width = Btn_Delete.Left + Btn_Delete.Width - .Left
                    ' Stops 5 pixels above the keypad.
                    .Height = Pan_keyPad.Top - .Top - 5
                    ' Loads every customer, with no WHERE clause; the search filters this loaded
                    ' set on the client.
                    .Sql_Query = "Select Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Phone_Res, Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place" &
                                 " from mast_customer"
                    .DataTableName = "Cust_Qadd_LOV"
                    ' The nine captions and nine widths line up with the nine selected columns;
                    ' the shown widths, 0.70 + 0.15 + 0.15, add up to 1, and every other column is
                    ' 0.
                    .Column_Caption = ",,Name,Mobile,Phone,Address1,Address2,Address3,Place"
                    .Column_Width = "0,0,0.70,0.15,0.15,0,0,0,0"
                    .Column_Sort = "Cust_Mobile"
                    .SetTheme()
                    .Display()
                    ' Typing in the list's own search box also runs the shared search handler.
                    AddHandler .TxtSearch.TextChanged, AddressOf Obj_TextChanged
                    AddHandler .Selected, AddressOf Lov_Selected
                End With
            End If
            Return Cust_Lov
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Builds the controls for the chosen mode. The order of adds matters because each getter sizes
    ''' its control from ones created before it, and the list depends on both the delete button and
    ''' the keypad.
    ''' </summary>
    Private Sub Frm_Cust_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Under Mono a maximized MDI child opened while another one is open keeps its design size
        ' until it is shown; the layout below is taken from ClientSize, so it takes the maximized size.
        If Me.IsMdiChild And Me.WindowState = FormWindowState.Maximized Then Me.ClientSize = Me.MdiParent.Controls.OfType(Of MdiClient)().First().ClientSize
        ' ModCommon.Def_MyColour sets the colour theme before any control is built.
        MyTheme.UserColourTheme = ModCommon.Def_MyColour
        If Prop_Lov_Screen_Type = Lov_Type.Customer_Select Then
            Me.Controls.Add(_Lbl_Search)
            Me.Controls.Add(_Txt_Search)
            Me.Controls.Add(_Btn_Delete)
            ' On_CreateControl is called right after each custom control is added, once it has its
            ' parent.
            Btn_Delete.On_CreateControl()
        ElseIf Prop_Lov_Screen_Type = Lov_Type.Customer_Quick_Add Then
            Me.Controls.Add(_Txt_Code)
            Me.Controls.Add(_Txt_ID)

            Me.Controls.Add(_Lbl_Name)
            Me.Controls.Add(_Txt_Name)

            Me.Controls.Add(_Lbl_Phone)
            Me.Controls.Add(_Txt_Phone)

            Me.Controls.Add(_Lbl_Addr1)
            Me.Controls.Add(_Txt_Addr1)

            Me.Controls.Add(_Lbl_Addr2)
            Me.Controls.Add(_Txt_Addr2)

            Me.Controls.Add(_Lbl_Addr3)
            Me.Controls.Add(_Txt_Addr3)

            Me.Controls.Add(_Lbl_Place)
            Me.Controls.Add(_Txt_Place)
        End If
        Me.Controls.Add(_Pan_keyPad)
        Pan_keyPad.On_CreateControl()

        ' Only select mode has a customer list, so in quick-add mode Cust_Lov stays Nothing, which
        ' Get_Action_Key checks for.
        If Prop_Lov_Screen_Type = Lov_Type.Customer_Select Then Me.Controls.Add(_Cust_Lov)

        ' The function table depends on the mode and, in select mode, on whether the list has
        ' rows, so it is built after the list has loaded.
        Function_Dv = CreateFunctionTable()
        Me.Controls.Add(_Panel_Function)
        Panel_Function.On_CreateControl()
    End Sub

#Region "LOV Events"

    ''' <summary>
    ''' Selecting in the list grid acts like the Select Customer button.
    ''' </summary>
    Private Sub Lov_Selected(ByVal Sender As Object, ByVal e As EventArgs)
        Try
            Select_Customer()
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Lov_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Shared search handler for the hidden search box and the list's own search box; it sorts out
    ''' the source from the sender's Name.
    ''' </summary>
    Private Sub Obj_TextChanged(ByVal Sender As Object, ByVal e As EventArgs)
        Dim Lov_Dv As New DataView
        Dim Obj_MyLov As Bp_Lov
        Try
            ' Text typed in the list's box is copied into Txt_Search, and the search is then rerun
            ' with Txt_Search as the sender.
            If Sender.name = Cust_Lov.TxtSearch.Name Then
                Txt_Search.Text = Sender.text
                If Txt_Search.Text <> "" Then Obj_TextChanged(Txt_Search, New EventArgs)
            ElseIf Sender.name = Txt_Search.Name Then
                Obj_MyLov = Cust_Lov
                Lov_Dv = Cust_Lov.Get_DataView
                '--- Mobile Number Search
                Lov_Dv.RowFilter = "Cust_Mobile like '" & Escape_Like_Text(Replace(Txt_Search.Text, "'", "''")) & "%'"
                If Lov_Dv.Count > 0 Then
                    If Lov_Dv.Sort.ToUpper <> "Cust_Mobile".ToUpper Then Lov_Dv.Sort = "Cust_Mobile"
                    ' Mirrors the winning text into the list's own search box.
                    Obj_MyLov.TxtSearch.Text = Txt_Search.Text
                    Exit Sub
                End If

                '--- Phone Number Search
                Lov_Dv.RowFilter = "Cust_Phone_Res like '" & Escape_Like_Text(Replace(Txt_Search.Text, "'", "''")) & "%'"
                If Lov_Dv.Count > 0 Then
                    If Lov_Dv.Sort.ToUpper <> "Cust_Phone_Res".ToUpper Then Lov_Dv.Sort = "Cust_Phone_Res"
                    Obj_MyLov.TxtSearch.Text = Txt_Search.Text
                    Exit Sub
                End If

                '--- Customer Id Search
                Lov_Dv.RowFilter = "Cust_ID like '" & Escape_Like_Text(Replace(Txt_Search.Text, "'", "''")) & "%'"
                If Lov_Dv.Count > 0 Then
                    If Lov_Dv.Sort.ToUpper <> "Cust_ID".ToUpper Then Lov_Dv.Sort = "Cust_ID"
                    Obj_MyLov.TxtSearch.Text = Txt_Search.Text
                    Exit Sub
                End If

                '--- Customer Name Search
                Lov_Dv.RowFilter = "Cust_Name like '" & Escape_Like_Text(Replace(Txt_Search.Text, "'", "''")) & "%'"
                If Lov_Dv.Count > 0 Then
                    If Lov_Dv.Sort.ToUpper <> "Cust_Name".ToUpper Then Lov_Dv.Sort = "Cust_Name"
                    Obj_MyLov.TxtSearch.Text = Txt_Search.Text
                    Exit Sub
                End If

                ' When no column matches, the name filter stays on the view and it shows no rows.
                Obj_MyLov = Nothing
            End If
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Obj_TextChanged")
        Finally
            ' Runs after every search, matched or not, so the Edit and Select buttons follow the
            ' current row count.
            Call Check_Action_Key()
        End Try
    End Sub

#End Region

#Region "Key Pad Events"

    ''' <summary>
    ''' Receives keypad keys; an empty Data value means clear.
    ''' </summary>
    Private Sub Obj_Keypad_Text(ByVal Name As String, ByVal Data As String)
        Try
            ' In select mode, every key goes to the hidden search box whatever has focus; a clear
            ' empties both search boxes.
            If Prop_Lov_Screen_Type = Lov_Type.Customer_Select Then
                Txt_Search.KeyPressed = New KeyPressEventArgs(Data)
                If Data = "" Then
                    Txt_Search.Text = ""
                    Cust_Lov.TxtSearch.Text = ""
                End If
            ElseIf Prop_Lov_Screen_Type = Lov_Type.Customer_Quick_Add Then
                ' In quick-add mode, keys go to whichever Bp_TextBox has focus; if focus is on
                ' something else, the key is dropped.
                If TypeOf Me.ActiveControl Is Bp_TextBox Then
                    DirectCast(Me.ActiveControl, Bp_TextBox).KeyPressed = New KeyPressEventArgs(Data)
                    If Data = "" Then
                        CType(Me.ActiveControl, Bp_TextBox).Contol_IsEditing = True
                        CType(Me.ActiveControl, Bp_TextBox).Text = ""
                    End If
                End If
            End If
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Obj_Keypad_Text")
        End Try
    End Sub

#End Region

#Region "Panel Function Button Click Events"

    ''' <summary>
    ''' Clearing Txt_Search fires its TextChanged, which reruns the search and refreshes the
    ''' function buttons.
    ''' </summary>
    Private Sub Obj_Action_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        If Sender.name = Btn_Delete.Name Then
            Txt_Search.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Ignores empty button data, and passes only action-type buttons on to Execute_Action.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Dim Qa_Dv As New DataView
        Dim Qa_Counter As Integer = 1
        Try
            If Dv.Count = 0 Then Exit Sub

            If CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Action Then
                Execute_Action(Sender)
            End If
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Obj_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Runs in the picker when its quick-add child raises Customer_Exit.
    ''' </summary>
    Private Sub Obj_QA_Customer_Exit(ByVal Is_Exit As Boolean)
        Dim Ph As String = ""
        Try
            ' The phone is read before the child is disposed, because its controls are gone after
            ' that.
            If Not Is_Exit Then Ph = MyQaFrm.Txt_Phone.Text

            ' Closes and disposes the child whether it saved or exited, then shows the hidden
            ' picker again.
            MyQaFrm.Close()
            MyQaFrm.Dispose()

            Me.Visible = True
            ' After a save, the list is displayed again and searched by the saved mobile, so the
            ' new or edited customer is listed.
            If Not Is_Exit Then Cust_Lov.Display()
            If Not Is_Exit Then Cust_Lov.TxtSearch.Text = Ph
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Obj_QA_Customer_Exit")
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the button's Name, which the panel takes from Func_Code, matched against the
    ''' Cls_Action codes used in CreateFunctionTable.
    ''' </summary>
    Private Sub Execute_Action(ByVal sender As Object)
        Dim Obj_Action As New Cls_Action
        Try
            With CType(sender, Cls_Button)
                If .Name = Obj_Action.QA_Select_Customer Then
                    Select_Customer()
                ElseIf .Name = Obj_Action.QA_Edit_Customer Then
                    Edit_Customer()
                ElseIf .Name = Obj_Action.QA_New_Customer Then
                    New_Customer()
                ElseIf .Name = Obj_Action.QA_Update Then
                    Update_Customer()
                ElseIf .Name = Obj_Action.QA_Exit Then
                    ' In a quick-add child this hands control back to the picker, which closes the
                    ' child; in the picker it leaves closing to whoever listens.
                    RaiseEvent Customer_Exit(True)
                End If

            End With
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Execute_Action")
        End Try
    End Sub

#End Region

#Region "Update Cust Code and Id number"

    ''' <summary>
    ''' Returns False, and focuses the offending box when it can take focus, for a missing name or
    ''' mobile, or for a name another customer already uses.
    ''' </summary>
    Private Function Validate_Customer()
        Dim Qa_Dv As New DataView
        Try
            If Txt_Name.Text = String.Empty Then
                MsgBox("Customer Name cannot be empty", MsgBoxStyle.Critical)
                If Txt_Name.Enabled And Txt_Name.Visible Then Txt_Name.Focus()
                Return False
            End If
            If Txt_Phone.Text = String.Empty Then
                MsgBox("Customer Mobile number cannot be empty", MsgBoxStyle.Critical)
                If Txt_Phone.Enabled And Txt_Phone.Visible Then Txt_Phone.Focus()
                Return False
            End If

            ' Looks up other customers with exactly this name. A new record has code 0, so the <>
            ' test excludes only the record being edited.
            Sql = "Select Cust_Code"
            Sql += ", Cust_Id"
            Sql += ", Cust_Name"
            Sql += " from Mast_Customer"

            Sql += " where (Cust_Name = '" & Replace(Txt_Name.Text, "'", "''") & "')"
            Sql += " and Cust_Code <> " & Val(Txt_Code.Text)

            ' The result table is dropped and refilled each time, so an earlier check's rows
            ' cannot remain.
            Con.Remove_DataTable("Qa_Validate_Cust", False)
            Con.Fill_DataSet(Sql, "Qa_Validate_Cust", False)
            ' Sorted by Cust_Id, so the clash message reports the lowest id among duplicates.
            Qa_Dv = New DataView(Con.Con_DataSet.Tables("Qa_Validate_Cust"), "", "Cust_Id", DataViewRowState.CurrentRows)
            Con.Remove_DataTable("ValidateDist", False)

            If Qa_Dv.Count > 0 Then
                ' The name comparison here ignores case.
                If UCase(Qa_Dv(0)("Cust_Name").ToString) = UCase(Txt_Name.Text) Then
                    MsgBox("Customer Name already found with" & Chr(13) & Chr(10) & "Customer Id :" & UCase(Qa_Dv(0)("Cust_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
            Return True
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Validate_Customer")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the quick-add form inside one transaction. A new code is allocated when Txt_Code is
    ''' empty, an id is derived when Txt_ID is empty, and a row is then inserted or updated. On
    ''' success the child signals the picker; on failure it rolls back and restores the boxes so a
    ''' retry starts clean.
    ''' </summary>
    Private Sub Update_Customer()
        Dim Obj_Identity As Long = 0
        Dim St_Cust_Id As String = ""
        Dim TmpStr As String = ""
        Try
            ' Validation runs before the connection is opened, so a rejected entry never starts a
            ' transaction.
            If Not Validate_Customer() Then Exit Sub
            ' The entered id is kept so it can be restored if the save fails after an id has been
            ' generated.
            St_Cust_Id = Txt_ID.Text
            Con.Open()
            Con.BeginTransaction()

            ' Code 0 marks a new customer, and the code is taken from the 'Ledger Master' counter
            ' row.
            If Val(Txt_Code.Text) = 0 Then
                ' The no-op update takes a write lock on the counter row until commit, so another
                ' save reading the counter at the same time waits instead of getting the same
                ' number.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Ledger Master'")
                ' Returns the next code, and starts at 1 when the counter is null.
                Obj_Identity = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Ledger Master'")
                Txt_Code.Text = Obj_Identity
            End If

            ' The id is derived from the code as C plus the last five digits, padded with zeros.
            ' For example, code 42 gives "000042", whose last five characters give C00042; codes
            ' above 99999 keep only their last five digits.
            If Trim(Txt_ID.Text) = String.Empty And Trim(Txt_Name.Text) <> String.Empty Then
                TmpStr = "0000" & Val(Txt_Code.Text)
                TmpStr = TmpStr.Substring(TmpStr.Length - 5, 5)
                Txt_ID.Text = "C" & TmpStr
            End If

            ' A nonzero Obj_Identity means a code was allocated above, so the record is new and is
            ' inserted; an existing code leads to the update branch.
            If Val(Obj_Identity) <> 0 Then
                ' Get_SqlCustomerMast supplies the INSERT column list; the values below are
                ' positional and must stay in that column order.
                Sql = Get_SqlCustomerMast()
                Sql += " values "
                Sql += "(" & Val(Txt_Code.Text)
                Sql += ", ''"
                Sql += ", '" & Replace(Txt_ID.Text, "'", "''") & "'"
                Sql += ", '" & Replace(Txt_Name.Text, "'", "''") & "'"
                Sql += ", " & 0
                Sql += ", " & 0
                Sql += ", '" & Replace(Txt_Addr1.Text, "'", "''") & "'"
                Sql += ", '" & Replace(Txt_Addr2.Text, "'", "''") & "'"
                Sql += ", '" & Replace(Txt_Addr3.Text, "'", "''") & "'"
                Sql += ", '" & Replace(Txt_Place.Text, "'", "''") & "'"
                Sql += ", ''"
                Sql += ", ''"
                Sql += ", '" & Replace(Txt_Phone.Text, "'", "''") & "'"
                Sql += ", ''"
                Sql += ", " & 0
                Sql += ", " & 0
                Sql += ", " & 0
                Sql += ", ''"
                Sql += ", ''"
                Sql += ", " & 0
                Sql += ", ''"
                Sql += ", " & 1
                Sql += ", getdate()"
                Sql += ")"
            Else
                ' An edit rewrites the name, addresses, place and mobile of the row with this
                ' code, plus its timestamp.
                Sql = "Update Mast_Customer set"
                Sql += " Cust_Name = '" & Replace(Txt_Name.Text, "'", "''") & "'"
                Sql += ", Cust_Address_1 = '" & Replace(Txt_Addr1.Text, "'", "''") & "'"
                Sql += ", Cust_Address_2 = '" & Replace(Txt_Addr2.Text, "'", "''") & "'"
                Sql += ", Cust_Address_3 = '" & Replace(Txt_Addr3.Text, "'", "''") & "'"
                Sql += ", Cust_Place = '" & Replace(Txt_Place.Text, "'", "''") & "'"
                Sql += ", Cust_Mobile = '" & Replace(Txt_Phone.Text, "'", "''") & "'"
                Sql += ", Ts = Getdate()"
                Sql += " where Cust_Code = " & Val(Txt_Code.Text)
            End If

            Con.Execute(Sql)
            ' The counter is set to the code just used, within the same transaction, so a rollback
            ' also undoes the allocation.
            If Obj_Identity <> 0 Then Con.Execute("Update Ref_Number set ref_number = " & Val(Obj_Identity) & " where Ref_Type = 'Ledger Master'")

            Con.CommitTransaction()

            ' The event is raised after the commit in its own Try, so an error in the listener is
            ' reported without reaching the outer Catch and its rollback.
            Try
                RaiseEvent Customer_Exit(False)
            Catch Ex As Exception
                Call ShowErrorMsg(Ex.Message, Me.Name & " - After Update_Customer")
            End Try
        Catch Ex As Exception
            ' Undoes any insert, update or counter change made in this attempt.
            Con.RollBack()
            Con.Close()
            ' If a code was allocated, the code box is cleared and the id is reset to what was
            ' entered, so the next Update allocates again instead of reusing a rolled-back number.
            If Obj_Identity <> 0 Then
                Txt_Code.Text = ""
                Txt_ID.Text = St_Cust_Id
            End If
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Update_Customer")
        Finally
            Con.Close()
        End Try
    End Sub

#Region "Set Action Key & Add New Customer"

    ''' <summary>
    ''' Rebuilds the function table and reloads the panel's buttons, so the set of buttons follows
    ''' the list's current row count.
    ''' </summary>
    Private Sub Check_Action_Key()
        Try
            Function_Dv = CreateFunctionTable()
            With Panel_Function
                .DView = Function_Dv
                .Load_Controls()
            End With
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Check_Action_Key")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a filter on Func_Code for CreateFunctionTable. New and Exit are always included; Edit
    ''' and Select are added only when the list exists and its view has rows, for example "Func_Code
    ''' in (n,x,e,s)" with the four codes.
    ''' </summary>
    Private Function Get_Action_Key()
        Dim Obj_Action As New Cls_Action
        Try
            Dim Action_Key As String = ""

            Action_Key = Obj_Action.QA_New_Customer
            Action_Key += "," & Obj_Action.QA_Exit
            ' In quick-add mode there is no list, so only New and Exit remain.
            If Cust_Lov Is Nothing Then
            Else
                If Cust_Lov.Get_DataView.Count = 0 Then
                Else
                    Action_Key += "," & Obj_Action.QA_Edit_Customer
                    Action_Key += "," & Obj_Action.QA_Select_Customer
                End If
            End If

            ' The result is appended after "where" in the select-mode query.
            Return "Func_Code in (" & Action_Key & ")"
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Get_Action_Key")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the button rows from constant SELECTs joined by UNION ALL, each carrying a code, a
    ''' caption and an order value, and loads them into the shared dataset table "Function_Master",
    ''' replacing any earlier copy.
    ''' </summary>
    Private Function CreateFunctionTable() As DataView
        Dim Dv As New DataView
        Dim Obj_Action As New Cls_Action
        ' Select mode offers Select, Edit, New and Exit, cut down by Get_Action_Key.
        If Prop_Lov_Screen_Type = Lov_Type.Customer_Select Then
            Sql = "Select Func_Code, Func_Name, Func_Order"
            Sql += " from ("
            Sql += "Select " & Obj_Action.QA_Select_Customer & " as Func_Code, 'Select Customer' as Func_Name, 0 as Func_Order"
            Sql += " union all "
            Sql += "Select " & Obj_Action.QA_Edit_Customer & " as Func_Code, 'Edit Customer' as Func_Name, 1 as Func_Order"
            Sql += " union all "
            Sql += "Select " & Obj_Action.QA_New_Customer & " as Func_Code, 'New Customer' as Func_Name, 2 as Func_Order"
            Sql += " union all "
            Sql += "Select " & Obj_Action.QA_Exit & " as Func_Code, 'Exit' as Func_Name, 3 as Func_Order"
            Sql += ") a"
            Sql += " where "
            Sql += Get_Action_Key()
        ElseIf Prop_Lov_Screen_Type = Lov_Type.Customer_Quick_Add Then
            Sql = "Select Func_Code, Func_Name, Func_Order"
            Sql += " from ("
            Sql += "Select " & Obj_Action.QA_Update & " as Func_Code, 'Update' as Func_Name, 0 as Func_Order"
            Sql += " union all "
            Sql += "Select " & Obj_Action.QA_Exit & " as Func_Code, 'Exit' as Func_Name, 1 as Func_Order"
            Sql += ") a"
        End If


        Con.Remove_DataTable("Function_Master", False)
        Con.Fill_DataSet(Sql, "Function_Master", False)
        Dv = New DataView(Con.Con_DataSet.Tables("Function_Master"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function

#End Region

#End Region

#Region "Local Functions"

    ''' <summary>
    ''' Takes the Cust_Code of the grid's current row and raises Customer_Selected with a view over
    ''' a copy of the list data, filtered to that code.
    ''' </summary>
    Private Sub Select_Customer()
        Dim Dv As New DataView
        Dim Obj_GridView As DataGridView
        Try
            Obj_GridView = Cust_Lov.Mast_Lov
            ' With no current row, no event is raised.
            If Obj_GridView.CurrentRow Is Nothing Then
            Else
                ' ToTable copies the currently filtered list rows, so the view passed out is
                ' independent of later filtering of the list.
                Dv = New DataView(Cust_Lov.Get_DataView.ToTable, "Cust_Code = " & Val(Obj_GridView.Item("Cust_Code", Obj_GridView.CurrentRow.Index).Value & ""), "", DataViewRowState.CurrentRows)
                RaiseEvent Customer_Selected(Dv)
            End If
            Obj_GridView = Nothing
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Select_Customer")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the current row's customer in a quick-add child for editing; with no current row it
    ''' does nothing.
    ''' </summary>
    Private Sub Edit_Customer()
        Dim Dv As New DataView
        Dim Obj_GridView As DataGridView
        Try
            Obj_GridView = Cust_Lov.Mast_Lov
            If Obj_GridView.CurrentRow Is Nothing Then
                Exit Sub
            Else
                ' Same one-row lookup as Select_Customer; if codes repeat, the first matching row
                ' is used below.
                Dv = New DataView(Cust_Lov.Get_DataView.ToTable, "Cust_Code = " & Val(Obj_GridView.Item("Cust_Code", Obj_GridView.CurrentRow.Index).Value & ""), "", DataViewRowState.CurrentRows)
            End If
            Obj_GridView = Nothing

            ' The picker hides while the child is open and is shown again by Obj_QA_Customer_Exit.
            Me.Visible = False

            ' Every property must be set before Show, because the child's Load builds its boxes
            ' from them.
            MyQaFrm = New Frm_Lov
            With MyQaFrm
                .MdiParent = Me.MdiParent
                .WindowState = FormWindowState.Maximized
                .Lov_Screen_Type = Lov_Type.Customer_Quick_Add
                ' A nonzero code makes the child's Update run the edit branch, and the stored name
                ' makes its name box read-only.
                .LOV_Cust_Code = Val(Dv(0)("Cust_Code") & "")
                .LOV_Cust_Id = Trim(Dv(0)("Cust_ID") & "")
                .LOV_Cust_Name = Trim(Dv(0)("Cust_Name") & "")
                .LOV_Cust_Addr1 = Trim(Dv(0)("Cust_Address_1") & "")
                .LOV_Cust_Addr2 = Trim(Dv(0)("Cust_Address_2") & "")
                .LOV_Cust_Addr3 = Trim(Dv(0)("Cust_Address_3") & "")
                .LOV_Cust_Place = Trim(Dv(0)("Cust_Place") & "")
                .LOV_Cust_Phone = Trim(Dv(0)("Cust_Mobile") & "")
                .LOV_Search_String = Txt_Search.Text
                ' The handler is attached after Show; the child raises Customer_Exit only on a
                ' later button press.
                .Show()
                AddHandler .Customer_Exit, AddressOf Obj_QA_Customer_Exit
            End With
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - Select_Customer")
        End Try
    End Sub

    ''' <summary>
    ''' Opens an empty quick-add child for a new customer, with code 0 so Update inserts a new row.
    ''' </summary>
    Private Sub New_Customer()
        Try
            Me.Visible = False

            MyQaFrm = New Frm_Lov
            With MyQaFrm
                .MdiParent = Me.MdiParent
                .WindowState = FormWindowState.Maximized
                .Lov_Screen_Type = Lov_Type.Customer_Quick_Add
                ' The search text prefills the child's mobile box if it is numeric, otherwise its
                ' name box.
                .LOV_Search_String = Txt_Search.Text
                .Show()
                AddHandler .Customer_Exit, AddressOf Obj_QA_Customer_Exit
            End With
        Catch Ex As Exception
            Call ShowErrorMsg(Ex.Message, Me.Name & " - New_Customer")
        End Try
    End Sub

#End Region

End Class
