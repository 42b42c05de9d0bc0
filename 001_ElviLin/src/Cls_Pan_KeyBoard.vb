' Panel that hosts an on-screen alphabetic keypad, a text box, a title label, a close button and,
' optionally, a 3x3 grid of kitchen-note buttons. Each child is built lazily by a private
' underscore property the first time it is read, and On_CreateControl adds them to the panel. The
' children copy Title, KeyPad_Height, Multiline, Show_Close_Button and Show_KitchenNotes only when
' built, so these must be set before that call. Keypad presses and note selections feed the text
' box, each text change is mirrored into the control given to Set_Control, and the close button
' raises KeyBoard_Result with the current text.
Imports Relax_Dll

Public Class Cls_Pan_KeyBoard
    Inherits Panel

    Private MyTheme As New Cls_ColorTheme

    Dim Key_Alpha As Cls_KeyPad
    Dim Txt_Search As Bp_TextBox
    Dim BtnClose As Cls_Button
    Dim Pan_KitchenNotes As Cls_BtnPanel
    Dim Lbl_Title As Label


    ''' <summary>
    ''' Stays Nothing until Set_Control is called, and while it is Nothing the text is not mirrored
    ''' anywhere.
    ''' </summary>
    Private Prop_MyControl As Bp_TextBox = Nothing
    Public Sub Set_Control(ByRef _TextBox As Bp_TextBox)
        Prop_MyControl = _TextBox
    End Sub

    Private Prop_Title As String = String.Empty
    Public Property Title() As String
        Get
            Return Prop_Title
        End Get
        Set(ByVal value As String)
            Prop_Title = value
        End Set
    End Property

    ''' <summary>
    ''' Height given to Key_Alpha when it is built. It starts at 0 unless set.
    ''' </summary>
    Private Prop_KeyPad_Height As Integer
    Public Property KeyPad_Height() As Integer
        Get
            Return Prop_KeyPad_Height
        End Get
        Set(ByVal value As Integer)
            Prop_KeyPad_Height = value
        End Set
    End Property

    Private Prop_Multiline As Boolean = True
    Public Property Multiline() As Boolean
        Get
            Return Prop_Multiline
        End Get
        Set(ByVal value As Boolean)
            Prop_Multiline = value
        End Set
    End Property

    Private Prop_Show_Close_Button As Boolean = True
    Public Property Show_Close_Button() As Boolean
        Get
            Return Prop_Show_Close_Button
        End Get
        Set(ByVal value As Boolean)
            Prop_Show_Close_Button = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes Txt_Search directly, so it works only after On_CreateControl has built the
    ''' box. Setting it fires TextChanged and therefore also updates the Set_Control target.
    ''' </summary>
    Public Shadows Property Set_Text() As String
        Get
            Return Txt_Search.Text
        End Get
        Set(ByVal value As String)
            Txt_Search.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Decides both whether the notes panel is added and whether its height is taken from the text
    ''' box.
    ''' </summary>
    Private Prop_Show_KitchenNotes As Boolean = False
    Public Property Show_KitchenNotes() As Boolean
        Get
            Return Prop_Show_KitchenNotes
        End Get
        Set(ByVal value As Boolean)
            Prop_Show_KitchenNotes = value
        End Set
    End Property

    ''' <summary>
    ''' Raised with the text box contents when the close button is selected.
    ''' </summary>
    Event KeyBoard_Result(ByVal Data As String)

    ''' <summary>
    ''' On creating the control
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub On_CreateControl()
        ' Key_Alpha and BtnClose are added first so the keypad's docked position exists before
        ' Txt_Search is sized from it. Reading _Txt_Search also builds the title and, if enabled,
        ' the notes panel early, for its height sum.
        MyBase.OnCreateControl()
        MyTheme.UserColourTheme = Def_MyColour


        Me.Controls.Add(Me._Key_Alpha)
        Key_Alpha.On_CreateControl()

        Me.Controls.Add(Me._BtnClose)
        BtnClose.On_CreateControl()

        ' Docked controls added later take the edge first, so the title added last sits at the
        ' very top, then the notes panel, then this box. At the bottom, BtnClose sits below
        ' Key_Alpha.
        Me.Controls.Add(Me._Txt_Search)

        ' The notes panel is neither built nor added unless it is enabled.
        If Prop_Show_KitchenNotes = True Then
            Me.Controls.Add(Me._Pan_KitchenNotes)
            Pan_KitchenNotes.On_CreateControl()
        End If

        Me.Controls.Add(Me._Lbl_Title)
    End Sub

    Private ReadOnly Property _Txt_Search() As Object
        Get
            If Txt_Search Is Nothing Then
                Txt_Search = New Bp_TextBox
                With Txt_Search
                    .Name = "Txt_Search"
                    .Dock = DockStyle.Top
                    .Font = New Font("Verdana", 12, FontStyle.Regular)
                    ' Height is the space above the keypad at creation, less the title and, when
                    ' shown, the notes panel. E.g. client height 600, KeyPad_Height 300 and the
                    ' visible 60-pixel close button put Key_Alpha.Top at 240, so without notes the
                    ' box is 240 less the 36-pixel title, 204 high.
                    Dim Space_Above As Integer = Key_Alpha.Top - CType(Me._Lbl_Title, Label).Height
                    If Prop_Show_KitchenNotes = True Then
                        Space_Above -= CType(Me._Pan_KitchenNotes, Cls_BtnPanel).Height
                    End If
                    .Height = Math.Max(0, Space_Above)
                    .Multiline = Prop_Multiline
                    .Format = Bp_TextBox.Bp_Text_Format.Alpha_Numeric
                    .EnterKey_Move_NextControl = False
                    .Restrict_Background_Color = True
                    AddHandler .TextChanged, AddressOf Obj_TextChanged
                End With
            End If
            Return Txt_Search
        End Get
    End Property

    Private ReadOnly Property _Pan_KitchenNotes() As Object
        Get
            If Pan_KitchenNotes Is Nothing Then
                Pan_KitchenNotes = New Cls_BtnPanel
                With Pan_KitchenNotes
                    .Name = "Pan_KitchenNotes"
                    ' Button data comes from the Mast_Kitchen_Notes table of Con's dataset, which
                    ' must already hold that table for DefaultView to be read.
                    .DView = Con.Con_DataSet.Tables("Mast_Kitchen_Notes").DefaultView
                    .Dock = DockStyle.Top
                    ' Takes 40 percent of the panel's client height at build time, e.g. 600 gives
                    ' 240. The Double result is rounded when assigned to the Integer Height.
                    .Height = (Me.ClientSize.Height * 0.4)
                    .Panel_Type = Enum_ButtonType.Kitchen_Notes
                    .Columns_Count = 3
                    .Rows_Count = 3

                    AddHandler .Button_Selected, AddressOf Obj_KitchenNotes_Selected
                End With

            End If
            Return Pan_KitchenNotes
        End Get
    End Property

    Private ReadOnly Property _Key_Alpha() As Object
        Get
            If Key_Alpha Is Nothing Then
                Key_Alpha = New Cls_KeyPad
                With Key_Alpha
                    .Name = "Key_Alpha"
                    .Dock = DockStyle.Bottom

                    .Key_MarginSpace = 1
                    .KeypadType = Cls_KeyPad.Enum_KeyPad_Type.Alpha

                    ' Width and height are fixed at build time: width from the panel's client
                    ' width then, and height from KeyPad_Height.
                    .Width = Me.ClientSize.Width
                    .Height = Prop_KeyPad_Height

                    AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
                End With
            End If
            Return Key_Alpha
        End Get
    End Property

    Private ReadOnly Property _Lbl_Title() As Object
        Get
            If Lbl_Title Is Nothing Then
                Lbl_Title = New Label
                With Lbl_Title
                    .Name = "Lbl_Title"
                    .AutoSize = False
                    .Dock = DockStyle.Top
                    ' The title is fixed at 36 pixels, and its text is copied from Title only
                    ' once, so later changes to Title do not reach the label.
                    .Height = 36
                    .Font = New Font("Verdana", 16, FontStyle.Regular)
                    .Text = Prop_Title
                    .TextAlign = ContentAlignment.MiddleLeft
                    .BackColor = MyTheme.UserColourGridBackFixedColor
                    .ForeColor = MyTheme.UserColourGridForeFixedColor
                End With
            End If
            Return Lbl_Title
        End Get
    End Property

    Private ReadOnly Property _BtnClose() As Object
        Get
            If BtnClose Is Nothing Then
                BtnClose = New Cls_Button
                With BtnClose
                    .Name = "BtnClose"
                    .Dock = DockStyle.Bottom
                    .Width = Me.ClientSize.Width
                    .Height = 60
                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Label_Text = "Close"
                    .BackColour_1 = Color.Red
                    .BackColour_2 = Color.DarkRed
                    .ForeColour = MyTheme.UserColourTextBackColor
                    .IsGradient = True
                    .IsAutoShrink = True
                    ' The button is hidden rather than left out. A hidden docked control takes no
                    ' space, so Key_Alpha then sits at the very bottom.
                    .Visible = Prop_Show_Close_Button
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return BtnClose
        End Get
    End Property

    Public Enum Enum_KeyBoard_Position
        Top = 1
        bottom = 2
    End Enum
    ''' <summary>
    ''' Moves focus to the text box so keypad and typed input land there.
    ''' </summary>
    Public Sub Show_KeyBoard(ByVal _Position As Enum_KeyBoard_Position)
        With Me
            Txt_Search.Focus()
        End With
    End Sub

    ''' <summary>
    '''Execute When Text Changes in Textbox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Obj_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Copies the whole text on every change, including each intermediate step of a note being
        ' appended.
        If Not Prop_MyControl Is Nothing Then
            Prop_MyControl.Text = Txt_Search.Text
        End If
    End Sub

    Private Sub Obj_Keypad_Text(ByVal Name As String, ByVal Data As String)
        Try
            ' Hands each keypad key to Txt_Search as a KeyPressEventArgs through its KeyPressed
            ' property.
            Txt_Search.KeyPressed = New System.Windows.Forms.KeyPressEventArgs(Data)
            ' Backspace, after being passed on, clears the entire text rather than only the last
            ' character.
            If Data = Chr(Keys.Back) Then
                Txt_Search.Text = ""
            End If
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Keypad_Text")
        End Try
    End Sub

    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Try
            ' Raises the current text. The panel itself is not hidden or removed here.
            RaiseEvent KeyBoard_Result(Set_Text)
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Name & " - Obj_Button_Selected")
        End Try
    End Sub

    Private Sub Obj_KitchenNotes_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Try
            ' Builds a comma-separated list: existing text is trimmed and followed by ", " before
            ' the note name and a trailing space are appended. For example, "No salt " plus a note
            ' named Extra cheese gives "No salt, Extra cheese ".
            If Not Txt_Search.Text = "" Then
                Txt_Search.Text = Txt_Search.Text.Trim
                Txt_Search.Text &= ", "
            End If
            ' The note name is read from Kn_Name in the first row of the DataView that the
            ' selected button passes in.
            Txt_Search.Text &= Dv.Item(0)("Kn_Name") & " "
            ' Puts the caret at the end of the text so further input follows the appended note.
            Txt_Search.SelectionStart = Txt_Search.Text.Length + 1
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Name & " - Obj_KitchenNotes_Selected")
        End Try
    End Sub

End Class
