' The PIN login form. The left half of the form shows the logo; the right half holds a PIN keypad,
' a masked PIN box, an optional hint label and a Login button. OnCreateControl builds every
' control through the read-only builder properties, in an order where each control is placed
' relative to ones already built. Keypad digits and the Login button both feed the Enter-key
' handler. That handler looks up the PIN in the Mast_User table, fills the Login_* values, runs
' the licence check, closes the form and raises User_Selected. If Relax_Backup.exe is present and
' not already running, it is then started.
Imports System.IO
Imports System.Data.OleDb
Partial Public Class Frm_Login
    Private MyTheme As New Cls_ColorTheme

    Public Event User_Selected(ByVal Dv As DataView)
    Public Event Exit_Selected()

    Public Sub New()
        DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Each builder property creates a new control on every read and stores it in the form field.
    ''' It must be read exactly once, in OnCreateControl; a second read would replace the field with
    ''' a new control that is not on the form.
    ''' </summary>
    Private ReadOnly Property _Pan_Logo() As Object
        Get
            Pan_Logo = New Panel
            With Pan_Logo
                .Name = "Pan_Logo"
                .Dock = DockStyle.Left
                .Width = CInt(ClientSize.Width * 0.5)
                .BackColor = Color.White
            End With
            Return Pan_Logo
        End Get
    End Property

    Private ReadOnly Property _Pb_Logo() As Object
        Get
            Pb_Logo = New PictureBox
            With Pb_Logo
                .Name = "Pb_Logo"
                .Dock = DockStyle.Fill
                .BackgroundImageLayout = Windows.Forms.ImageLayout.Center
                .BackgroundImage = My.Resources.Elvilin_png
            End With
            Return Pb_Logo
        End Get
    End Property

    ''' <summary>
    ''' The keypad size comes from the client height and its position from the client width. For an
    ''' 800×600 client: height 330, width 300, top (600−330)/2 = 135, left 400 + (400−300)/2 = 450.
    ''' This centres the keypad in the right half of the form.
    ''' </summary>
    Private ReadOnly Property _Pan_keyPad() As Object
        Get
            Pan_keyPad = New Cls_KeyPad
            With Pan_keyPad
                .Name = "Pan_keyPad"
                .Height = ClientSize.Height * 0.55
                .Width = ClientSize.Height * 0.5
                .Top = (ClientSize.Height - .Height) / 2
                .Left = ClientSize.Width * 0.5 + (ClientSize.Width * 0.5 - .Width) / 2
                .KeypadType = Cls_KeyPad.Enum_KeyPad_Type.Pin
                AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
            End With
            Return Pan_keyPad
        End Get
    End Property
    ''' <summary>
    ''' Reads Pan_keyPad, so the keypad must be built first. The button sits 20 pixels below the
    ''' keypad, is the size of one key, and is centred under it.
    ''' </summary>
    Private ReadOnly Property _Btn_Enter() As Object
        Get
            Btn_Enter = New Cls_Button
            With Btn_Enter
                .Name = "Btn_Enter"
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .Top = Pan_keyPad.Top + Pan_keyPad.Height + 20
                .Height = Pan_keyPad.Key_Height
                .Width = Pan_keyPad.Key_Width
                .Left = Pan_keyPad.Left + (Pan_keyPad.Width - .Width) / 2
                .BackColour_1 = Color.Red
                .BackColour_2 = Color.DarkRed
                .ForeColour = Color.White
                .IsGradient = True
                .Font = New System.Drawing.Font("Verdana", 12, FontStyle.Regular)
                .Label_Text = "Login"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Enter
        End Get
    End Property

    ''' <summary>
    ''' Placed directly above the keypad, using the height the box has once its font is set. The
    ''' KeyDown handler attached here is where a login attempt starts.
    ''' </summary>
    Private ReadOnly Property _Txt_Pin() As Object
        Get
            Txt_Pin = New Relax_Dll.Bp_TextBox
            With Txt_Pin
                .Name = "Txt_Pin"
                .Font = New System.Drawing.Font("Verdana", 20, FontStyle.Regular)
                .PasswordChar = "*"c
                .Top = Pan_keyPad.Top - .Height
                .Left = Pan_keyPad.Left
                .Width = Pan_keyPad.Width
                .Restrict_Background_Color = True
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            Return Txt_Pin
        End Get
    End Property
    ''' <summary>
    ''' Depends on Txt_Pin already being built. The label sits above the PIN box and stays hidden
    ''' unless Show_Def_Pin finds the default admin PIN.
    ''' </summary>
    Private ReadOnly Property _Lbl_Pin() As Object
        Get
            Lbl_Pin = New Label
            With Lbl_Pin
                .Name = "Lbl_Pin"
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .AutoSize = False
                .Height = 40
                .ForeColor = Color.Gray
                .Top = Txt_Pin.Top - .Height
                .Left = Txt_Pin.Left
                .Width = Txt_Pin.Width
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .Visible = False
            End With
            Return Lbl_Pin
        End Get
    End Property

    ''' <summary>
    ''' The order matters: the keypad is added before the PIN box and the button, and the PIN box
    ''' before the label, because each builder reads the controls built before it. On_CreateControl
    ''' runs on the keypad and the button only after they have been added to the form.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        MyTheme.UserColourTheme = Def_MyColour
        Me.Controls.Add(_Pan_Logo)
        Pan_Logo.Controls.Add(_Pb_Logo)
        Me.Controls.Add(_Pan_keyPad)
        Pan_keyPad.On_CreateControl()
        Me.Controls.Add(_Txt_Pin)
        Me.Controls.Add(_Lbl_Pin)
        Me.Controls.Add(_Btn_Enter)
        Btn_Enter.On_CreateControl()
        Show_Def_Pin()
    End Sub
    ''' <summary>
    ''' The hint appears only when user code 1 still has PIN 1234, meaning the count is exactly 1.
    ''' Any error is swallowed, and the hint simply stays hidden.
    ''' </summary>
    Private Sub Show_Def_Pin()
        Try
            Lbl_Pin.Visible = False

            Sql = "Select COUNT(*) from Mast_User where User_Code = 1 and User_Pin = 1234"

            ' The shared Sql variable first holds the query, and is then reused for the hint text.
            If Val(Con.GetValue(Sql) & "") = 1 Then
                Sql = "Admin PIN : 1234" & vbLf & "Changing PIN will hide this hint"
                Lbl_Pin.Text = Sql
                Lbl_Pin.Visible = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only the Enter key does anything. On a valid PIN the order is: licence check, DialogResult
    ''' OK, close and dispose, then User_Selected with the default view of Mast_User. Last comes the
    ''' backup start.
    ''' </summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then
                If Validate_UserID() = True Then
                    Call MyLic.Check_Validity()
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                    Me.Dispose(False)
                    RaiseEvent User_Selected(Con.Con_DataSet.Tables("Mast_User").DefaultView)

                    '------------Back Up Checking-----------
                    If IO.File.Exists("Relax_Backup.exe") = True Then
                        ' The backup program is looked for in the current working directory. It is
                        ' started only when Check_Application_Running reports that it is not
                        ' already running.
                        If Check_Application_Running("Relax_Backup", "") = False Then
                            Dim App As New Process()
                            Process.Start("Relax_Backup")
                        End If
                        '---------------------------------------

                    Else

                    End If

                Else

                End If
            Else

            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - " & "Obj_KeyDown")
        End Try
    End Sub
    ''' <summary>
    ''' The Login button reuses the keyboard path by passing a made-up Enter key event.
    ''' </summary>
    Private Sub Obj_Action_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        If Sender.name = Btn_Enter.Name Then
            Obj_KeyDown(Me, New KeyEventArgs(Keys.Enter))
        End If
    End Sub
    ''' <summary>
    ''' The keypad reports the Escape key by name, and that raises Exit_Selected. Any other key
    ''' passes the first character of Data to the PIN box. An empty Data string also clears the PIN
    ''' box.
    ''' </summary>
    Private Sub Obj_Keypad_Text(ByVal Name As String, ByVal Data As String)
        Try
            If Keys.Escape.ToString = Name Then
                RaiseEvent Exit_Selected()
            Else
                Txt_Pin.KeyPressed = New KeyPressEventArgs(CChar(Data))
                If Data = "" Then
                    Txt_Pin.Text = ""
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - " & "Obj_Keypad_Text")
        End Try
    End Sub
    Private Function Validate_UserID() As Boolean
        Dim Dv As New DataView
        Try
            Validate_UserID = False

            ' The view is sorted on User_Pin, so Find searches that column for the typed text.
            ' Find returns the row index, or −1 when no row matches.
            Dv = New DataView(Con.Con_DataSet.Tables("Mast_User"), "", "User_Pin", DataViewRowState.CurrentRows)
            Dim Rec_Pos As Integer = Dv.Find(Txt_Pin.Text)
            If Rec_Pos < 0 Then
                MsgBox("User not found", MsgBoxStyle.Critical, "Login")
                With Txt_Pin
                    If .Enabled = True And .Visible = True Then
                        .Focus()
                    End If
                End With
                ' The function returns False here, having already shown a message and put focus
                ' back in the PIN box.
                Exit Function
            End If
            Login_Code = CLng(Dv(Rec_Pos).Item("User_Code").ToString)
            Login_Id = Dv(Rec_Pos).Item("User_Id").ToString
            Login_Name = Dv(Rec_Pos).Item("User_Name").ToString
            Login_Date = Format(Now.Date, "dd/MM/yyyy")
            ' Any nonzero User_Admin value grants admin rights. For example, "2" gives True, while
            ' an empty value has a Val of 0 and gives False.
            Login_AdminRights = IIf(Val(Dv(Rec_Pos).Item("User_Admin").ToString) = 0, False, True)
            Login_Role = Val(Dv(Rec_Pos).Item("User_Role_Code").ToString)

            Call Show_Login_Name_Status(Login_Name)
            Call Show_Ctr_Name_Status(Till_Name)

            ' True is set only after every Login_* value and the status bar text have been set. An
            ' exception leaves the result False.
            Validate_UserID = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_UserID", ex)
        End Try
    End Function
End Class
