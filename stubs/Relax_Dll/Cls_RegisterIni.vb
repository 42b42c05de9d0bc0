' Stand-in for Relax_Dll.Cls_RegisterIni, Relax_Dll.FrmRegister and Relax_Dll.FrmAbout (outside
' library). Register.ini lies beside the program (the folder of this library, which is the folder
' of ElviLin.exe) and is a plain ini file:
'     [Register]
'     Installation_Type=Server        (Server or Client)
'     Till_Name=<name of this till>
'     Server=<database server address>
'     Password=<database password>
' FrmRegister asks for these four values and writes the file on OK; Cancel writes nothing and
' gives DialogResult.Cancel. Cls_RegisterIni reads each value from the file when it is asked for.
' FrmAbout shows the program's name and version, the licence state and the database.
Namespace Relax_Dll

    Public Class Cls_RegisterIni
        Public Const File_Name As String = "Register.ini"
        Public Const Key_Installation_Type As String = "Installation_Type"
        Public Const Key_Till_Name As String = "Till_Name"
        Public Const Key_Server As String = "Server"
        Public Const Key_Password As String = "Password"

        ''' <summary>Register.ini beside the program.</summary>
        Public Shared ReadOnly Property File_Path As String
            Get
                Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Cls_RegisterIni).Assembly.Location), File_Name)
            End Get
        End Property

        Public ReadOnly Property Get_Installation_Type As String
            Get
                Return Read_Value(Key_Installation_Type)
            End Get
        End Property

        Public ReadOnly Property Get_Till_Name As String
            Get
                Return Read_Value(Key_Till_Name)
            End Get
        End Property

        Public ReadOnly Property Get_Server_DataSource As String
            Get
                Return Read_Value(Key_Server)
            End Get
        End Property

        Public ReadOnly Property Get_Server_Password As String
            Get
                Return Read_Value(Key_Password)
            End Get
        End Property

        ''' <summary>The value after "Key=" in Register.ini; "" when the file or the key is missing.</summary>
        Private Function Read_Value(ByVal Key As String) As String
            If Not IO.File.Exists(File_Path) Then Return ""
            For Each Line As String In IO.File.ReadAllLines(File_Path)
                Dim Pos As Integer = Line.IndexOf("="c)
                If Pos > 0 AndAlso String.Equals(Line.Substring(0, Pos).Trim, Key, StringComparison.OrdinalIgnoreCase) Then
                    Return Line.Substring(Pos + 1).Trim
                End If
            Next
            Return ""
        End Function

        ''' <summary>Writes Register.ini with the four values.</summary>
        Public Shared Sub Write(ByVal Installation_Type As String, ByVal Till_Name As String, ByVal Server As String, ByVal Password As String)
            IO.File.WriteAllLines(File_Path, New String() {"[Register]",
                Key_Installation_Type & "=" & Installation_Type,
                Key_Till_Name & "=" & Till_Name,
                Key_Server & "=" & Server,
                Key_Password & "=" & Password})
        End Sub
    End Class

    ''' <summary>
    ''' The registration dialog. Its controls are named Cmb_Installation_Type, Txt_Till_Name,
    ''' Txt_Server, Txt_Password, Btn_OK and Btn_Cancel, each with an AccessibleName.
    ''' </summary>
    Public Class FrmRegister
        Inherits Form

        Private ReadOnly Cmb_Installation_Type As New ComboBox
        Private ReadOnly Txt_Till_Name As New TextBox
        Private ReadOnly Txt_Server As New TextBox
        Private ReadOnly Txt_Password As New TextBox
        Private ReadOnly Lbl_Database As New Label
        Private ReadOnly Btn_OK As New Button
        Private ReadOnly Btn_Cancel As New Button
        Private Prop_Database_Name As String = ""

        Public Property Database_Name As String
            Get
                Return Prop_Database_Name
            End Get
            Set(value As String)
                Prop_Database_Name = value & ""
                Lbl_Database.Text = "Database : " & Prop_Database_Name
            End Set
        End Property

        Public Sub New()
            Name = "FrmRegister"
            Text = "Register"
            AccessibleName = Text
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            Font = New Font("Verdana", 9)
            ClientSize = New Size(400, 250)
            Dim Top As Integer = 16
            Add_Row("Installation type", Cmb_Installation_Type, "Cmb_Installation_Type", Top)
            With Cmb_Installation_Type
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Items.AddRange(New Object() {"Server", "Client"})
                .SelectedIndex = 0
            End With
            Add_Row("Till name", Txt_Till_Name, "Txt_Till_Name", Top)
            Txt_Till_Name.Text = Environment.MachineName
            Add_Row("Server", Txt_Server, "Txt_Server", Top)
            Add_Row("Password", Txt_Password, "Txt_Password", Top)
            Txt_Password.PasswordChar = "*"c
            Lbl_Database.SetBounds(16, Top, 368, 20)
            Controls.Add(Lbl_Database)
            Add_Button(Btn_OK, "Btn_OK", "&OK", 200)
            Add_Button(Btn_Cancel, "Btn_Cancel", "&Cancel", 296)
            Btn_Cancel.DialogResult = DialogResult.Cancel
            AddHandler Btn_OK.Click, AddressOf Btn_OK_Click
            AcceptButton = Btn_OK
            CancelButton = Btn_Cancel
        End Sub

        Private Sub Add_Row(ByVal Caption As String, ByVal Ctl As Control, ByVal Ctl_Name As String, ByRef Top As Integer)
            Dim Lbl As New Label With {.Text = Caption, .AutoSize = False}
            Lbl.SetBounds(16, Top + 3, 130, 20)
            Ctl.Name = Ctl_Name
            Ctl.AccessibleName = Caption
            Ctl.SetBounds(150, Top, 234, 24)
            Controls.Add(Lbl)
            Controls.Add(Ctl)
            Top += 36
        End Sub

        Private Sub Add_Button(ByVal Btn As Button, ByVal Btn_Name As String, ByVal Caption As String, ByVal Left As Integer)
            Btn.Name = Btn_Name
            Btn.Text = Caption
            Btn.AccessibleName = Caption.Replace("&", "")
            Btn.SetBounds(Left, ClientSize.Height - 46, 88, 30)
            Controls.Add(Btn)
        End Sub

        Private Sub Btn_OK_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Cls_RegisterIni.Write(Cmb_Installation_Type.Text, Txt_Till_Name.Text.Trim, Txt_Server.Text.Trim, Txt_Password.Text)
                DialogResult = DialogResult.OK
            Catch ex As Exception
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' The About box: program name and version, the licence state (Cls_License finds no licence, so
    ''' the program runs as DEMO) and the database with its version. Its close button is Btn_OK.
    ''' </summary>
    Public Class FrmAbout
        Inherits Form

        Public Property About_Connection As ClsConnection
        Public Property Database_Name As String

        Private ReadOnly Lbl_About As New Label
        Private ReadOnly Btn_OK As New Button

        Public Sub New()
            Name = "FrmAbout"
            Text = "About"
            AccessibleName = Text
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            Font = New Font("Verdana", 9)
            ClientSize = New Size(420, 210)
            With Lbl_About
                .Name = "Lbl_About"
                .AutoSize = False
                .SetBounds(16, 16, 388, 140)
            End With
            With Btn_OK
                .Name = "Btn_OK"
                .Text = "&OK"
                .AccessibleName = "OK"
                .DialogResult = DialogResult.OK
                .SetBounds(316, 166, 88, 30)
            End With
            Controls.Add(Lbl_About)
            Controls.Add(Btn_OK)
            AcceptButton = Btn_OK
            CancelButton = Btn_OK
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            Dim Lic As New Cls_License
            Lic.License_Connection = About_Connection
            Lic.License_Product_Name = Database_Name
            Lic.Check_Validity()
            Dim Licence As String = Lic.License_Comp_Name
            If Licence = "" Then Licence = "DEMO (no licence found)"
            Dim Db_Version As String = ""
            Try
                If About_Connection IsNot Nothing Then Db_Version = About_Connection.GetValue("Select Ver_Cur from Info_Version") & ""
            Catch ex As Exception
                Db_Version = ex.Message
            End Try
            Lbl_About.Text = Application.ProductName & vbLf & "Version " & Application.ProductVersion & vbLf & vbLf &
                             "Licensed to : " & Licence & vbLf & vbLf &
                             "Database : " & Database_Name & vbLf &
                             "Database version : " & Db_Version
            Lbl_About.AccessibleName = Lbl_About.Text
        End Sub
    End Class

End Namespace
