' Draws a gradient panel button that shows one row of a DataView as a caption, with an optional
' image, a price or status line and an elapsed-time line, each laid out according to the button
' type. Callers set the properties first and then call On_CreateControl, because the lazy label
' builders read Button_Type, DView, ImageFile and Item_Height only once, when they create each
' label. Show_Button then docks and colours the labels and can grow the caption font to fit. Mouse
' and keyboard presses swap border, colours and font weight to give a pressed look, and Click
' raises Button_Selected with the current DataView. Table, delivery and takeaway buttons also run
' a thread-pool timer that marshals a stored-procedure status query onto the UI thread, which
' refreshes the time, the status text and the theme colours.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Threading

Public Class Cls_Button
    Inherits Bp_Panel.Bp_Panel

    ''' <summary>
    ''' Theme loaded in On_CreateControl; Show_ElapsedTime reads the table status colours (occupied,
    ''' printed, available) from it.
    ''' </summary>
    Dim MyTheme As New Cls_ColorTheme
    Private Prop_Item_Position As Enum_Item_Position
    Private Prop_Selling_Position As Enum_Selling_Position = Enum_Selling_Position.Bottom
    Private Prop_Button_Type As Enum_ButtonType
    Private Prop_Label_Text, Prop_ImageFile, Prop_Item_Code As String
    Private Prop_DView As New DataView
    Private Prop_IsGradient, Prop_IsAutoShrink As Boolean
    Private Prop_IsOnOff As Boolean = False
    Private Prop_IsOn As Boolean = False
    ''' <summary>
    ''' Last Bill_Count and Bill_Status seen by Show_ElapsedTime; when both match the new row, the
    ''' status text and colour update are skipped.
    ''' </summary>
    Private Prop_Ticket_Count As Int32 = 0
    Private Prop_Ticket_Status As Int32 = 0
    ''' <summary>
    ''' Starting height of the caption label; for DView-bound types _Lbl_Item replaces it with a
    ''' share of the client height.
    ''' </summary>
    Private Prop_Item_Height As Int32 = 30
    Private Prop_BackColour_1, Prop_BackColour_2, Prop_ForeColour As New Color
    ''' <summary>
    ''' True only while Trigger_Button_Click runs its simulated press.
    ''' </summary>
    Private _Trigger_Event As Boolean = False
    ''' <summary>
    ''' Last value passed to Trigger_Button_Click; a repeat of the same value is ignored, so calls
    ''' must alternate True and False, and a first False call does nothing because this starts
    ''' False.
    ''' </summary>
    Private _Block_KeyDown As Boolean = False
    ''' <summary>
    ''' Guard against overlapping timer ticks; set before the Invoke and cleared on every exit path
    ''' of Show_ElapsedTime and when the Invoke throws.
    ''' </summary>
    Private _Timer_Running As Boolean = False
    Dim ThreadTimerCallBack As TimerCallback
    ''' <summary>
    ''' Created only in _Lbl_Time, for table, delivery and takeaway buttons that have rows; it stays
    ''' Nothing otherwise, so every use checks for Nothing first.
    ''' </summary>
    Dim ThreadTimer As Threading.Timer
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '********************* Create Controls ***********************
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Lbl_Image, Lbl_Item, Lbl_Selling, Lbl_Time As Label
    '**************************************************************

    '**************************************************************
    '********************* Create Events **************************
    '**************************************************************
    Public Event Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
    '**************************************************************

    '**************************************************************
    '********************* Create Common Properties ***************
    '**************************************************************
    Public Property BackColour_1() As Color
        Get
            Return Prop_BackColour_1
        End Get
        Set(ByVal Value As Color)
            Prop_BackColour_1 = Value
        End Set
    End Property
    Public Property BackColour_2() As Color
        Get
            Return Prop_BackColour_2
        End Get
        Set(ByVal Value As Color)
            Prop_BackColour_2 = Value
        End Set
    End Property
    Public Property ForeColour() As Color
        Get
            Return Prop_ForeColour
        End Get
        Set(ByVal Value As Color)
            Prop_ForeColour = Value
        End Set
    End Property
    Public Property IsGradient() As Boolean
        Get
            Return Prop_IsGradient
        End Get
        Set(ByVal Value As Boolean)
            Prop_IsGradient = Value
        End Set
    End Property
    Public Property IsAutoShrink() As Boolean
        Get
            Return Prop_IsAutoShrink
        End Get
        Set(ByVal Value As Boolean)
            Prop_IsAutoShrink = Value
        End Set
    End Property
    Public Property IsOnOff() As Boolean
        Get
            Return Prop_IsOnOff
        End Get
        Set(ByVal Value As Boolean)
            Prop_IsOnOff = Value
        End Set
    End Property
    Public Property IsOn() As Boolean
        Get
            Return Prop_IsOn
        End Get
        Set(ByVal Value As Boolean)
            Prop_IsOn = Value
            ' Setting IsOn repaints the fore colour at once, so a toggle button shows its state
            ' without waiting for Show_Button.
            Set_Colour_OnOff()
        End Set
    End Property
    Public Property Item_Position() As Enum_Item_Position
        Get
            Return Prop_Item_Position
        End Get
        Set(ByVal Value As Enum_Item_Position)
            Prop_Item_Position = Value
        End Set
    End Property
    Public Property Selling_Position() As Enum_Selling_Position
        Get
            Return Prop_Selling_Position
        End Get
        Set(ByVal Value As Enum_Selling_Position)
            Prop_Selling_Position = Value
        End Set
    End Property
    Public Property Button_Type() As Enum_ButtonType
        Get
            Return Prop_Button_Type
        End Get
        Set(ByVal Value As Enum_ButtonType)
            Prop_Button_Type = Value
        End Set
    End Property
    Public Property Label_Text() As String
        Get
            Return Prop_Label_Text
        End Get
        Set(ByVal Value As String)
            Prop_Label_Text = Value
            ' Label_Text may be set before the caption label exists; the stored value is used when
            ' _Lbl_Item builds it.
            If Not Lbl_Item Is Nothing Then
                Lbl_Item.Text = Prop_Label_Text
            End If
        End Set
    End Property
    Public Property Selling_Text() As String
        Get
            ' Reads the label itself, so this is only usable after _Lbl_Selling has created it;
            ' until then Lbl_Selling is Nothing.
            Return Lbl_Selling.Text
        End Get
        Set(ByVal Value As String)
            Lbl_Selling.Text = Value
        End Set
    End Property
    Public Property ImageFile() As String
        Get
            Return Prop_ImageFile
        End Get
        Set(ByVal Value As String)
            Prop_ImageFile = Value
        End Set
    End Property
    Public Property Item_Code() As String
        Get
            Return Prop_Item_Code
        End Get
        Set(ByVal Value As String)
            Prop_Item_Code = Value
        End Set
    End Property
    Public Property DView() As DataView
        Get
            Return Prop_DView
        End Get
        Set(ByVal Value As DataView)
            Prop_DView = Value
        End Set
    End Property
    Public Property Item_Height() As Int32
        Get
            Return Prop_Item_Height
        End Get
        Set(ByVal Value As Int32)
            Prop_Item_Height = Value
        End Set
    End Property
    '**************************************************************
    '********************* On Create Controls *********************
    '**************************************************************
    Private ReadOnly Property _Lbl_Image() As Object
        Get
            ' Each label builder creates its label once and then returns the same instance; wiring
            ' the child's mouse and click events to the button's handlers makes a click on any
            ' label act like a click on the button.
            If Lbl_Image Is Nothing Then
                Lbl_Image = New Label : With Lbl_Image
                    .Name = "Lbl_Image" : .BackColor = Color.Transparent
                    .AutoSize = False : .BorderStyle = BorderStyle.None
                    AddHandler .MouseDown, AddressOf Obj_MouseDown
                    AddHandler .MouseUp, AddressOf Obj_MouseUp
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If
            Return Lbl_Image
        End Get
    End Property
    Private ReadOnly Property _Lbl_Item() As Object
        Get
            If Lbl_Item Is Nothing Then
                Lbl_Item = New Label : With Lbl_Item
                    .Name = "Lbl_Item" : .BackColor = Color.Transparent
                    .AutoSize = False : .Height = Prop_Item_Height
                    .BorderStyle = BorderStyle.None : .Font = New Font(Me.Font.Name, Me.Font.Size, Me.Font.Style)
                    .Text = Prop_Label_Text
                    ' With no rows, the caption keeps Label_Text and Item_Height. The "& """ on
                    ' each column turns DBNull into an empty string. Category, Action and
                    ' Denomination take 60% of the client height (100 px gives 60), and the other
                    ' types take 40% (100 px gives 40).
                    If Prop_DView.Count > 0 Then
                        If Prop_Button_Type = Enum_ButtonType.Category Then
                            .Text = Prop_DView(0)("Maj_Name") & ""
                            .Height = Me.ClientSize.Height * 0.6
                        ElseIf Prop_Button_Type = Enum_ButtonType.Action Then
                            .Text = Prop_DView(0)("Func_Name") & ""
                            .Height = Me.ClientSize.Height * 0.6
                        ElseIf Prop_Button_Type = Enum_ButtonType.Denomination Then
                            .Text = Prop_DView(0)("Denom_Amt") & ""
                            .Height = Me.ClientSize.Height * 0.6
                        ElseIf Prop_Button_Type = Enum_ButtonType.Tender_Type Then
                            .Text = Prop_DView(0)("Description") & ""
                            ' Cash and credit card tenders get an F8 or F9 prefix on their
                            ' caption.
                            If Val(Prop_DView(0)("Tid_Pk") & "") = TenderType.Cash Then
                                .Text = "F8 " & .Text
                            ElseIf Val(Prop_DView(0)("Tid_Pk") & "") = TenderType.CreditCard Then
                                .Text = "F9 " & .Text
                            End If
                            .Height = Me.ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Table Then
                            .Text = Prop_DView(0)("Table_Id") & ""
                            .Height = Me.ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Delivery_Order Then
                            .Text = Prop_DView(0)("Bill_Cust_Name") & ""
                            .Height = Me.ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                            .Text = Prop_DView(0)("Bill_Cust_Name") & ""
                            .Height = Me.ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Kitchen_Notes Then
                            .Text = Prop_DView(0)("Kn_Name") & ""
                            .Height = Me.ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Steward Then
                            .Text = Prop_DView(0)("Stew_Name") & ""
                            .Height = Me.ClientSize.Height * 0.4
                        ElseIf Prop_Button_Type = Enum_ButtonType.Menu Or Prop_Button_Type = Enum_ButtonType.SubMenu Then
                            .Text = Prop_DView(0)("Menu_Caption") & ""
                            ' Menu, SubMenu and Product captions keep Item_Height when an image
                            ' file is set, which leaves the rest of the height to the image.
                            If Prop_ImageFile = "" Then
                                .Height = Me.ClientSize.Height * 0.4
                            End If
                        ElseIf Prop_Button_Type = Enum_ButtonType.Product Then
                            .Text = Prop_DView(0)("Item_Name") & ""
                            If Prop_ImageFile = "" Then
                                .Height = Me.ClientSize.Height * 0.4
                            End If
                        End If
                    End If
                    AddHandler .MouseDown, AddressOf Obj_MouseDown
                    AddHandler .MouseUp, AddressOf Obj_MouseUp
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If
            Return Lbl_Item
        End Get
    End Property
    Private ReadOnly Property _Lbl_Selling() As Object
        Get
            If Lbl_Selling Is Nothing Then
                Lbl_Selling = New Label : With Lbl_Selling
                    .Name = "Lbl_Selling" : .BackColor = Color.Transparent
                    .AutoSize = False : .Height = 15
                    .BorderStyle = BorderStyle.None : .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = ""
                    ' Only Product buttons start with a price, the currency symbol followed by
                    ' Item_Selling in Format_ItemPrice. Table-like buttons get their text later
                    ' from Show_ElapsedTime.
                    If Prop_DView.Count > 0 Then
                        If Prop_Button_Type = Enum_ButtonType.Product Then
                            .Text = Currency_Symbol_Rs & Format(Val(Prop_DView(0)("Item_Selling") & ""), Format_ItemPrice)
                        End If
                    End If
                    .TextAlign = ContentAlignment.MiddleCenter
                    ' Product keeps the 15 px, 8 pt defaults above; the listed types get a 25 px
                    ' line.
                    If Prop_Button_Type = Enum_ButtonType.Tender_Type Or Prop_Button_Type = Enum_ButtonType.Normal Then
                        .Font = New Font("Verdana", 9, FontStyle.Regular) : .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Table Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular) : .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Delivery_Order Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular) : .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular) : .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Kitchen_Notes Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular) : .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Steward Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular) : .Height = 25
                    ElseIf Prop_Button_Type = Enum_ButtonType.Menu Or Prop_Button_Type = Enum_ButtonType.SubMenu Then
                        .Font = New Font("Verdana", 8, FontStyle.Regular) : .Height = 25
                    End If
                    AddHandler .MouseDown, AddressOf Obj_MouseDown
                    AddHandler .MouseUp, AddressOf Obj_MouseUp
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If
            Return Lbl_Selling
        End Get
    End Property
    Private ReadOnly Property _Lbl_Time() As Object
        Get
            If Lbl_Time Is Nothing Then
                Lbl_Time = New Label : With Lbl_Time
                    .Name = "Lbl_Time" : .BackColor = Color.Transparent
                    .AutoSize = False : .Height = 25
                    .BorderStyle = BorderStyle.None : .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Text = ""
                    ' The timer starts only for table, delivery and takeaway buttons with at least
                    ' one row. Due time 0 runs the first status query at once, and it repeats
                    ' every 5000 ms.
                    If Prop_DView.Count > 0 Then
                        If Prop_Button_Type = Enum_ButtonType.Table Or _
                            Prop_Button_Type = Enum_ButtonType.Delivery_Order Or _
                                Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                            ThreadTimerCallBack = New TimerCallback(AddressOf Sync_ElapsedTime)
                            ThreadTimer = New Threading.Timer(ThreadTimerCallBack, Nothing, 0, 5000)
                        End If
                    End If
                    .TextAlign = ContentAlignment.MiddleRight
                    AddHandler .MouseDown, AddressOf Obj_MouseDown
                    AddHandler .MouseUp, AddressOf Obj_MouseUp
                    AddHandler .Click, AddressOf Obj_Click
                End With
            End If
            Return Lbl_Time
        End Get
    End Property
    ''' <summary>
    ''' Public entry point that builds the button. Labels are added in a fixed order: image,
    ''' caption, then the optional selling and time labels.
    ''' </summary>
    Public Sub On_CreateControl()
        MyBase.OnCreateControl()
        ' The theme is loaded before _Lbl_Time can start the timer, so the first tick already has
        ' its status colours.
        MyTheme.UserColourTheme = Def_MyColour
        AddHandler Me.Click, AddressOf Obj_Click
        Me.Controls.Add(_Lbl_Image)
        Me.Controls.Add(_Lbl_Item)
        ' Types outside this list, such as Category, Action, Denomination and Steward, never get a
        ' selling label, and Lbl_Selling stays Nothing for them.
        If Prop_Button_Type = Enum_ButtonType.Product Or _
            Prop_Button_Type = Enum_ButtonType.Tender_Type Or _
            Prop_Button_Type = Enum_ButtonType.Table Or _
            Prop_Button_Type = Enum_ButtonType.Delivery_Order Or _
            Prop_Button_Type = Enum_ButtonType.Takeaway_Order Or _
            Prop_Button_Type = Enum_ButtonType.Kitchen_Notes Or _
            Prop_Button_Type = Enum_ButtonType.Normal Or _
            Prop_Button_Type = Enum_ButtonType.Menu Or _
            Prop_Button_Type = Enum_ButtonType.SubMenu Then
            Me.Controls.Add(_Lbl_Selling)
        End If
        If Prop_Button_Type = Enum_ButtonType.Table Or _
            Prop_Button_Type = Enum_ButtonType.Delivery_Order Or _
            Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
            Me.Controls.Add(_Lbl_Time)
        End If
        Show_Button()
    End Sub
    ''' <summary>
    ''' Set Properties of Objects
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Show_Button()
        ' Applies colours, image, docking and font fitting; any exception is reported through
        ' Mod_Message and is not rethrown.
        Try
            With Me
                .BackColour1 = Prop_BackColour_1
                .BackColour2 = Prop_BackColour_2
                ' Without a gradient, both colour stops get the first colour, so the panel is
                ' painted flat.
                If Prop_IsGradient = False Then .BackColour2 = Prop_BackColour_1
                .ForeColor = Prop_ForeColour
                ' Buttons named after the Caps Lock or Shift keys become toggle buttons, and the
                ' Caps Lock one starts in the keyboard's current lock state.
                If .Name = Keys.Capital.ToString Or .Name = Keys.LShiftKey.ToString Or .Name = Keys.RShiftKey.ToString Then Prop_IsOnOff = True
                If .Name = Keys.Capital.ToString Then Prop_IsOn = Control.IsKeyLocked(Keys.Capital)
                Set_Colour_OnOff()
            End With
            '*******************************************************
            With Lbl_Image
                ' The image takes whatever height the caption leaves, and for image-bearing types
                ' also what the selling line leaves: 100 px minus 40 minus 25 gives 35.
                .Height = Me.ClientSize.Height - Lbl_Item.Height
                If Prop_ImageFile <> "" Or Prop_Button_Type = Enum_ButtonType.Product Or Prop_Button_Type = Enum_ButtonType.Menu Or Prop_Button_Type = Enum_ButtonType.SubMenu Then
                    If Not Lbl_Selling Is Nothing Then .Height = Me.ClientSize.Height - (Lbl_Item.Height + Lbl_Selling.Height)
                    ' With no image file the caption is forced to Middle, centred over the whole
                    ' button, whatever Item_Position was set to.
                    If Prop_ImageFile = "" Then
                        Prop_Item_Position = Enum_Item_Position.Middle
                    ElseIf InStr(Prop_ImageFile, "\", CompareMethod.Text) > 0 Then
                        If System.IO.File.Exists(Prop_ImageFile) Then
                            .BackgroundImage = System.Drawing.Image.FromFile(Prop_ImageFile)
                            .BackgroundImageLayout = ImageLayout.Stretch
                        End If
                    Else
                        .BackgroundImage = My.Resources.ResourceManager.GetObject(Prop_ImageFile)
                        .BackgroundImageLayout = ImageLayout.Zoom
                    End If
                End If
            End With
            '*******************************************************
            With Lbl_Item
                ' The image docks on the side opposite the caption. For Middle, the image fills
                ' the panel and the caption is placed by hand and brought to front: a 100 px
                ' button with a 40 px caption gives Top = 30.
                Select Case Prop_Item_Position
                    Case Enum_Item_Position.Bottom
                        Lbl_Image.Dock = DockStyle.Top
                        Lbl_Item.Dock = DockStyle.Bottom
                        Lbl_Item.TextAlign = ContentAlignment.MiddleCenter
                    Case Enum_Item_Position.Left
                        Lbl_Image.Dock = DockStyle.Right
                        Lbl_Item.Dock = DockStyle.Left
                    Case Enum_Item_Position.Middle
                        Lbl_Image.Dock = DockStyle.Fill
                        Lbl_Item.Width = Me.ClientSize.Width
                        Lbl_Item.Top = (Me.ClientSize.Height - .Height) / 2
                        Lbl_Item.Left = 0
                        Lbl_Item.TextAlign = ContentAlignment.MiddleCenter
                        Lbl_Item.BringToFront()
                    Case Enum_Item_Position.Right
                        Lbl_Image.Dock = DockStyle.Left
                        Lbl_Item.Dock = DockStyle.Right
                    Case Enum_Item_Position.Top
                        Lbl_Image.Dock = DockStyle.Bottom
                        Lbl_Item.Dock = DockStyle.Top
                        Lbl_Item.TextAlign = ContentAlignment.MiddleCenter
                End Select
                ' Steward captions are left-aligned and Menu captions centred, whatever the
                ' position setting.
                If Prop_Button_Type = Enum_ButtonType.Steward Then
                    Lbl_Item.TextAlign = ContentAlignment.MiddleLeft
                ElseIf Prop_Button_Type = Enum_ButtonType.Menu Or Prop_Button_Type = Enum_ButtonType.SubMenu Then
                    Lbl_Item.TextAlign = ContentAlignment.MiddleCenter
                End If
                ' The caption's current size becomes the box that ManageFontSize fits the text
                ' into.
                If IsAutoShrink Then
                    .MaximumSize = New Size(.ClientSize.Width, .ClientSize.Height)
                End If
            End With
            '*******************************************************
            If Prop_Button_Type = Enum_ButtonType.Product Or _
                Prop_Button_Type = Enum_ButtonType.Tender_Type Or _
                    Prop_Button_Type = Enum_ButtonType.Table Or _
                    Prop_Button_Type = Enum_ButtonType.Delivery_Order Or _
                    Prop_Button_Type = Enum_ButtonType.Takeaway_Order Or _
                        Prop_Button_Type = Enum_ButtonType.Kitchen_Notes Or _
                            Prop_Button_Type = Enum_ButtonType.Normal Then
                With Lbl_Selling
                    Select Case Prop_Selling_Position
                        Case Enum_Selling_Position.Bottom : Lbl_Selling.Dock = DockStyle.Bottom
                        Case Enum_Selling_Position.Left : Lbl_Selling.Dock = DockStyle.Left
                        Case Enum_Selling_Position.Middle : Lbl_Selling.Dock = DockStyle.Fill
                        Case Enum_Selling_Position.Right : Lbl_Selling.Dock = DockStyle.Right
                        Case Enum_Selling_Position.Top : Lbl_Selling.Dock = DockStyle.Top
                    End Select
                End With
            End If
            If Prop_Button_Type = Enum_ButtonType.Table Or _
                Prop_Button_Type = Enum_ButtonType.Delivery_Order Or _
                    Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                ' The elapsed-time line sits across the top of table, delivery and takeaway
                ' buttons.
                With Lbl_Time : .Dock = DockStyle.Top : End With
            End If
            Me.ManageFontSize(Lbl_Item)
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(ex.Message, "Button-Align")
        End Try
    End Sub
    ''' <summary>
    ''' Change the Font Size
    ''' </summary>
    ''' <param name="Obj"></param>
    ''' <remarks></remarks>
    Private Sub ManageFontSize(ByVal Obj As Label)
        Try
            ' Grows the font in 0.5 pt steps, starting from the current size, and stops once a
            ' step would break a limit. Each font is applied only after its size passes the test,
            ' so the label keeps the last size that fitted.
            If Prop_IsAutoShrink = False Then Exit Sub
            ' A 1x1 bitmap exists only to supply a Graphics object for MeasureString.
            Dim MyNewImage As Image = New Bitmap(1, 1)
            Dim G As Graphics = Graphics.FromImage(MyNewImage)
            'Multiplication Factor to force Letters per Line A little More to fit all in one Line
            Dim Multi_Factor As Single = 1.0
            Dim W_Width As Int32 = Obj.MaximumSize.Width * 0.95
            Dim W_Height As Int32 = Obj.MaximumSize.Height
            ' Starts 0.5 below the current size so that the first pass measures the current size
            ' itself.
            Dim x As Single = Obj.Font.Size - 0.5

            Dim Letter_Size As SizeF = G.MeasureString("A", Obj.Font)
            While (True)
                x = x + 0.5
                Dim Item_Font As New Font(Obj.Font.Name, x, Obj.Font.Style)
                Dim Item_Len As SizeF = G.MeasureString(Obj.Text, Item_Font)
                Item_Font.Dispose()
                Dim Fact_1 As Single = Obj.Height / Item_Len.Height
                Dim Fact_2 As Single = Obj.Width / Item_Len.Width
                'Check the Width of the String if we consider each letter as Single Charecter
                Dim Char_Per_Line As Single = Letter_Size.Width * Obj.Text.Length / W_Width
                If Char_Per_Line < 2 Then Char_Per_Line = 2
                ' Fact_1 is how many text lines fit in the label's height. The loop stops past 22
                ' pt, when the text is taller than the box, or when it is wider than 95% of the
                ' box and no spare lines remain for wrapping. With a 40 px label, 15 px text gives
                ' 2.67 > 2 and growth continues; at 20 px, 2 <= 2 and it stops.
                If (Obj.MaximumSize.Width <> 0) And (x > 22 Or W_Width < Item_Len.Width And Fact_1 <= Char_Per_Line Or W_Height < Item_Len.Height) Then
                    Exit While
                Else
                    Obj.Font = New Font(Obj.Font.FontFamily, x, Obj.Font.Style)
                End If
            End While
            ' Disposes the measuring surface once the loop has ended.
            G.Dispose() : MyNewImage.Dispose()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(ex.Message, "Button-ManageFontSize")
        End Try
    End Sub
    ''' <summary>
    ''' Change the Background Image of the Button when Clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Obj_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Each call flips the button between its raised and pressed look, so MouseUp calling this
        ' again restores it. For toggle buttons the call flips IsOn instead.
        Try
            '*******************************************************
            'If Item Code is not Correct Then No Function is Available
            '*******************************************************
            If Val(Prop_Item_Code) = -99 Or Me.Name.ToUpper = "<<Empty>>".ToUpper Then Exit Sub

            ' Change(-1, -1) stops the timer while the button is held, so a tick can't recolour it
            ' mid-press. Skipped when no ThreadTimer was created in _Lbl_Time.
            If (Prop_Button_Type = Enum_ButtonType.Table Or _
                    Prop_Button_Type = Enum_ButtonType.Delivery_Order Or _
                        Prop_Button_Type = Enum_ButtonType.Takeaway_Order) AndAlso Not ThreadTimer Is Nothing Then ThreadTimer.Change(-1, -1)
            Dim Border As Int32, First_Colour As Color, Sec_Colour As Color
            Dim scaleBtn As Boolean = Nothing
            ' Toggle buttons flip their on/off state and colour, and leave border, colours and
            ' fonts untouched.
            If Prop_IsOnOff Then
                '*******************************************************
                scaleBtn = True : Prop_IsOn = Not Prop_IsOn : Set_Colour_OnOff()
                '*******************************************************
            Else
                '*******************************************************
                If Me.BorderStyle = BorderStyle.FixedSingle Then
                    ' The border is FixedSingle, so the button is pressed now: restore the flat
                    ' border and the normal colour order.
                    Border = BorderStyle.None : First_Colour = If(Prop_IsGradient, BackColour_2, BackColour_1) : Sec_Colour = BackColour_1 : scaleBtn = True
                Else
                    ' Press: add a border and swap the gradient stops, so the shading runs the
                    ' other way.
                    Border = BorderStyle.FixedSingle : First_Colour = BackColour_1 : Sec_Colour = If(Prop_IsGradient, BackColour_2, BackColour_1) : scaleBtn = False
                End If
                With Me
                    .BorderStyle = Border : .BackColour1 = Sec_Colour : .BackColour2 = First_Colour
                    ' Each child font flips weight: bold becomes regular at 1.25x and regular
                    ' becomes bold at 0.8x. 10 pt regular becomes 8 pt bold and then 10 pt regular
                    ' again, because 0.8 x 1.25 = 1, which keeps the size stable across press and
                    ' release.
                    For J As Int32 = 0 To Me.Controls.Count - 1
                        Dim OldFont As Font = Me.Controls(J).Font
                        Dim FontSty As FontStyle = FontStyle.Regular : Dim FontSiz As Single = OldFont.Size * 1.25
                        If Not OldFont.Bold Then FontSty = FontStyle.Bold : FontSiz = OldFont.Size * 0.8
                        Me.Controls(J).Font = New Font(OldFont.Name, FontSiz, FontSty)
                    Next
                End With
                '*******************************************************
            End If
            If scaleBtn Then
                If _Trigger_Event = False Then
                End If
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(ex.Message, "Button-Obj_MouseDown")
        End Try
    End Sub
    ''' <summary>
    ''' Change the Background Image of the Button when Clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Obj_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' Toggle buttons change state on the press only, so release does nothing for them.
            If Prop_IsOnOff Then Exit Sub
            ' Runs the same flip again to undo the pressed look set on mouse down.
            Obj_MouseDown(sender, e)
            '*******************************************************
            'If Item Code is not Correct Then No Function is Available
            '*******************************************************
            If Val(Prop_Item_Code) = -99 Or Me.Name.ToUpper = "<<Empty>>".ToUpper Then Exit Sub
            ' Restarts the status timer stopped on mouse down, with due time 0 for an immediate
            ' refresh and then a 1000 ms period.
            If (Prop_Button_Type = Enum_ButtonType.Table Or _
                    Prop_Button_Type = Enum_ButtonType.Delivery_Order Or _
                        Prop_Button_Type = Enum_ButtonType.Takeaway_Order) AndAlso Not ThreadTimer Is Nothing Then ThreadTimer.Change(0, 1000)
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(ex.Message, "Button-Obj_MouseUp")
        End Try
    End Sub
    ''' <summary>
    ''' When clicked Raise Event to Call Form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '*******************************************************
        'If Item Code is not Correct Then No Function is Available
        '*******************************************************
        If Val(Prop_Item_Code) = -99 Or Me.Name.ToUpper = "<<Empty>>".ToUpper Then Exit Sub
        ' For table-like buttons the DataView sent here is the latest status row from
        ' Show_ElapsedTime, not the one the button was built with.
        RaiseEvent Button_Selected(Me, Prop_DView)
    End Sub
    ''' <summary>
    ''' Click the Button when Key is Pressed
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Trigger_Button_Click(ByVal Block_KeyDown As Boolean)
        '******************************************************
        'Dont Trigger a Button Clicked twice
        '******************************************************
        If _Block_KeyDown = Block_KeyDown Then Exit Sub
        '******************************************************
        _Block_KeyDown = Block_KeyDown
        ' For the Caps Lock button the release call does nothing, so each key press toggles it
        ' only once.
        If Me.Name = Keys.Capital.ToString And Block_KeyDown = False Then
            '******************************************************
            'Menu KeyDown Doesn't need any Function for Capital Lock
            '******************************************************
            Exit Sub
        End If
        _Trigger_Event = True
        Obj_MouseDown(Me, New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' Only the release call restarts the timer that the press stopped, with due time 0 and a
        ' 1000 ms period.
        If Block_KeyDown = False AndAlso Not ThreadTimer Is Nothing Then ThreadTimer.Change(0, 1000)
        _Trigger_Event = False
    End Sub
    ''' <summary>
    ''' Change Colour If it is On or Off
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Set_Colour_OnOff()
        ' An on toggle shows GreenYellow text; off returns to the configured fore colour.
        If Prop_IsOn Then
            Me.ForeColor = Color.GreenYellow
        Else
            Me.ForeColor = Prop_ForeColour
        End If
    End Sub
    ''' <summary>
    ''' The status timer is released with the button, so a button the panel has disposed stops
    ''' ticking.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing And Not ThreadTimer Is Nothing Then ThreadTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Parameterless delegate used to marshal Show_ElapsedTime onto the UI thread.
    ''' </summary>
    Private Delegate Sub MyDelegate()
    ''' <summary>
    ''' Runs on a thread-pool thread for each timer tick. Invoke blocks until the UI thread has
    ''' finished Show_ElapsedTime, and the flag drops ticks that arrive while one is still pending.
    ''' </summary>
    Private Sub Sync_ElapsedTime()
        Try
            ' A button without a window (one on a page or panel not shown yet) is skipped: Mono
            ' would run its Invoke here on the pool thread, beside the UI thread's queries.
            If _Timer_Running = False And Me.IsHandleCreated Then
                _Timer_Running = True
                Invoke(New MyDelegate(AddressOf Show_ElapsedTime))
            End If
        Catch ex As Exception
            ' If Invoke fails, the flag is cleared so the next tick can try again.
            _Timer_Running = False
        End Try

    End Sub
    ''' <summary>
    ''' Runs on the UI thread and queries this button's status, using the button's Name as the key.
    ''' </summary>
    Private Sub Show_ElapsedTime()
        Try
            ' Tables pass their Name as one int parameter. Delivery and takeaway pass two names
            ' and two types, and ParaVal is the Name followed by a comma, which leaves the second
            ' value empty.
            Dim ProcName As String = "sp_table_status"
            Dim ParaName As String = "@Table_No"
            Dim ParaType As String = "int"
            Dim ParaVal As String = Me.Name
            ' Drops the previous result table so that the fill below starts fresh.
            Con.Remove_DataTable("Mast_Table_Time", False)
            If Prop_Button_Type = Enum_ButtonType.Delivery_Order Then
                ProcName = "sp_DeliveryOrder_status"
                ParaName = "@Cust_Code,@Cust_Name"
                ParaType = "int,Varchar"
                ParaVal = Me.Name & ","
            ElseIf Prop_Button_Type = Enum_ButtonType.Takeaway_Order Then
                ProcName = "sp_TakeawayOrder_status"
                ParaName = "@Cust_Code,@Cust_Name"
                ParaType = "int,Varchar"
                ParaVal = Me.Name & ","
            End If
            Con.Fill_DataSet_Sp(ProcName, "Mast_Table_Time", ParaName, ParaType, ParaVal, False)
            '************************************************
            With Lbl_Time : .Text = ""
                ' Replaces DView with the fresh result, so later clicks pass this row.
                Prop_DView = New System.Data.DataView(Con.Con_DataSet.Tables("Mast_Table_Time"), "", "", DataViewRowState.CurrentRows)
                ' With no row, the time text stays blank and colours and status are not touched.
                If Prop_DView.Count = 0 Then _Timer_Running = False : Exit Sub
                '******Detect if Table is Reserved******
                If Val(Prop_DView(0)("Bill_Status") & "") > Enum_Table_Status.Active Then
                    Dim Cur_Date As Date = GetSqlDateTime()
                    Dim CurrentTime As DateTime = Date.Parse(Cur_Date.ToString)
                    Dim tSpan As TimeSpan = CurrentTime.Subtract(Date.Parse(Prop_DView(0)("Bill_Time") & ""))
                    ' Shows 45 s as "00:45", 3 min 5 s as "03:05" and 1 h 2 min 3 s as "01:02:03".
                    ' TimeSpan.Hours runs 0 to 23, so whole days are not shown.
                    .Text = "00:" & Format(tSpan.Seconds, "#00")
                    If Val(tSpan.Minutes) > 0 Then .Text = Format(tSpan.Minutes, "#00") & ":" & Format(tSpan.Seconds, "#00")
                    If Val(tSpan.Hours) > 0 Then .Text = Format(tSpan.Hours, "#00") & ":" & Format(tSpan.Minutes, "#00") & ":" & Format(tSpan.Seconds, "#00")
                End If
            End With
            '************************************************
            If Prop_Ticket_Status = Val(Prop_DView(0)("Bill_Status") & "") And _
                    Prop_Ticket_Count = Val(Prop_DView(0)("Bill_Count") & "") Then _Timer_Running = False : Exit Sub
            Prop_Ticket_Status = Val(Prop_DView(0)("Bill_Status") & "")
            Prop_Ticket_Count = Val(Prop_DView(0)("Bill_Count") & "")
            With Lbl_Selling : .Text = ""
                If Val(Prop_DView(0)("Bill_Status") & "") = Enum_Table_Status.Occupied Then
                    .Text = "Occupied"
                ElseIf Val(Prop_DView(0)("Bill_Status") & "") = Enum_Table_Status.Printed Then
                    .Text = "Pending"
                End If
                ' A count above 1 is appended to the status, as in "Occupied (3)".
                If .Text <> "" And Val(Prop_DView(0)("Bill_Count") & "") > 1 Then .Text = .Text & " (" & Val(Prop_DView(0)("Bill_Count") & "") & ")"
            End With
            ' The new colours are also saved in the Prop_ fields, so later presses and Show_Button
            ' calls use them; any status other than occupied or printed gets the available
            ' colours.
            If Val(Prop_DView(0)("Bill_Status") & "") = Enum_Table_Status.Occupied Then
                Prop_BackColour_1 = MyTheme.UserColourTableOcuBackColor1
                Prop_BackColour_2 = MyTheme.UserColourTableOcuBackColor2
                Prop_ForeColour = MyTheme.UserColourTableOcuForeColor
                BackColour1 = Prop_BackColour_1 : BackColour2 = Prop_BackColour_2 : Me.ForeColor = Prop_ForeColour
            ElseIf Val(Prop_DView(0)("Bill_Status") & "") = Enum_Table_Status.Printed Then
                Prop_BackColour_1 = MyTheme.UserColourTablePaymBackColor1
                Prop_BackColour_2 = MyTheme.UserColourTablePaymBackColor2
                Prop_ForeColour = MyTheme.UserColourTablePaymForeColor
                BackColour1 = Prop_BackColour_1 : BackColour2 = Prop_BackColour_2 : Me.ForeColor = Prop_ForeColour
            Else
                Prop_BackColour_1 = MyTheme.UserColourTableAvailBackColor1
                Prop_BackColour_2 = MyTheme.UserColourTableAvailBackColor2
                Prop_ForeColour = MyTheme.UserColourTableAvailForeColor
                BackColour1 = Prop_BackColour_1 : BackColour2 = Prop_BackColour_2 : Me.ForeColor = Prop_ForeColour
            End If
            ' Clears the guard so the next timer tick can run another query.
            _Timer_Running = False
        Catch ex As Exception
            _Timer_Running = False
            Mod_Message.ShowErrorMsg(ex.Message, Me.Name & " - Show_ElapsedTime")
        End Try
    End Sub
End Class
