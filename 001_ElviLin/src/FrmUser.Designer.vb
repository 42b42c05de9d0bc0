<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmUser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents LblTitle_General As CButtonLib.CButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtUserCode As Relax_Dll.Bp_TextBox
    Friend WithEvents LblUserId As System.Windows.Forms.Label
    Friend WithEvents TxtUserId As Relax_Dll.Bp_TextBox
    Friend WithEvents LblUserName As System.Windows.Forms.Label
    Friend WithEvents TxtUserName As Relax_Dll.Bp_TextBox
    Friend WithEvents LblUserPin As System.Windows.Forms.Label
    Friend WithEvents TxtUserPin As Relax_Dll.Bp_TextBox
    Friend WithEvents LblUserPassword As System.Windows.Forms.Label
    Friend WithEvents TxtUserPassword As Relax_Dll.Bp_TextBox
    Friend WithEvents LblUserRole As System.Windows.Forms.Label
    Friend WithEvents CmbUserRole As System.Windows.Forms.ComboBox
    Friend WithEvents LblUserAdmin As System.Windows.Forms.Label
    Friend WithEvents ChkUserAdmin As System.Windows.Forms.CheckBox
    Friend WithEvents LblUserStatus As System.Windows.Forms.Label
    Friend WithEvents ChkUserStatus As System.Windows.Forms.CheckBox
    Friend WithEvents User_Lov As Relax_Dll.Bp_Lov
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Me.Lblformhead = New CButtonLib.CButton
        Me.LblTitle_General = New CButtonLib.CButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TxtUserCode = New Relax_Dll.Bp_TextBox
        Me.LblUserId = New System.Windows.Forms.Label
        Me.TxtUserId = New Relax_Dll.Bp_TextBox
        Me.LblUserName = New System.Windows.Forms.Label
        Me.TxtUserName = New Relax_Dll.Bp_TextBox
        Me.LblUserPin = New System.Windows.Forms.Label
        Me.TxtUserPin = New Relax_Dll.Bp_TextBox
        Me.LblUserPassword = New System.Windows.Forms.Label
        Me.TxtUserPassword = New Relax_Dll.Bp_TextBox
        Me.LblUserRole = New System.Windows.Forms.Label
        Me.CmbUserRole = New System.Windows.Forms.ComboBox
        Me.LblUserAdmin = New System.Windows.Forms.Label
        Me.ChkUserAdmin = New System.Windows.Forms.CheckBox
        Me.LblUserStatus = New System.Windows.Forms.Label
        Me.ChkUserStatus = New System.Windows.Forms.CheckBox
        Me.User_Lov = New Relax_Dll.Bp_Lov
        Me.GrpFuncKey = New System.Windows.Forms.Panel
        Me.FuncKey_Type = New System.Windows.Forms.Button
        Me.FuncKey_1 = New System.Windows.Forms.Button
        Me.FuncKey_2 = New System.Windows.Forms.Button
        Me.FuncKey_3 = New System.Windows.Forms.Button
        Me.FuncKey_4 = New System.Windows.Forms.Button
        Me.FuncKey_5 = New System.Windows.Forms.Button
        Me.FuncKey_6 = New System.Windows.Forms.Button
        Me.FuncKey_7 = New System.Windows.Forms.Button
        Me.FuncKey_8 = New System.Windows.Forms.Button
        Me.FuncKey_9 = New System.Windows.Forms.Button
        Me.FuncKey_10 = New System.Windows.Forms.Button
        Me.FuncKey_11 = New System.Windows.Forms.Button
        Me.FuncKey_12 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.GrpFuncKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lblformhead
        '
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems1
        Me.Lblformhead.Enabled = False
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(1, 1)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 25)
        Me.Lblformhead.TabStop = False
        '
        'LblTitle_General
        '
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_General.ColorFillBlend = cBlendItems2
        Me.LblTitle_General.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_General.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_General.Enabled = False
        Me.LblTitle_General.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_General.LabelType = True
        Me.LblTitle_General.Location = New System.Drawing.Point(269, 53)
        Me.LblTitle_General.Name = "LblTitle_General"
        Me.LblTitle_General.Size = New System.Drawing.Size(738, 20)
        Me.LblTitle_General.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.TxtUserCode)
        Me.Panel1.Controls.Add(Me.LblUserId)
        Me.Panel1.Controls.Add(Me.TxtUserId)
        Me.Panel1.Controls.Add(Me.LblUserName)
        Me.Panel1.Controls.Add(Me.TxtUserName)
        Me.Panel1.Controls.Add(Me.LblUserPin)
        Me.Panel1.Controls.Add(Me.TxtUserPin)
        Me.Panel1.Controls.Add(Me.LblUserPassword)
        Me.Panel1.Controls.Add(Me.TxtUserPassword)
        Me.Panel1.Controls.Add(Me.LblUserRole)
        Me.Panel1.Controls.Add(Me.CmbUserRole)
        Me.Panel1.Controls.Add(Me.LblUserAdmin)
        Me.Panel1.Controls.Add(Me.ChkUserAdmin)
        Me.Panel1.Controls.Add(Me.LblUserStatus)
        Me.Panel1.Controls.Add(Me.ChkUserStatus)
        Me.Panel1.Controls.Add(Me.User_Lov)
        Me.Panel1.Location = New System.Drawing.Point(269, 79)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(738, 525)
        Me.Panel1.TabIndex = 0
        '
        'TxtUserCode
        '
        Me.TxtUserCode.Location = New System.Drawing.Point(14, 22)
        Me.TxtUserCode.Name = "TxtUserCode"
        Me.TxtUserCode.Size = New System.Drawing.Size(60, 21)
        Me.TxtUserCode.TabStop = False
        Me.TxtUserCode.Visible = False
        '
        'LblUserId
        '
        Me.LblUserId.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblUserId.Location = New System.Drawing.Point(184, 12)
        Me.LblUserId.Name = "LblUserId"
        Me.LblUserId.Size = New System.Drawing.Size(114, 18)
        Me.LblUserId.Text = "User Id"
        Me.LblUserId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtUserId
        '
        Me.TxtUserId.Allow_UpperCase = True
        Me.TxtUserId.EnterKey_Move_NextControl = True
        Me.TxtUserId.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.TxtUserId.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Alpha_Numeric
        Me.TxtUserId.Location = New System.Drawing.Point(304, 12)
        Me.TxtUserId.MaxLength = 30
        Me.TxtUserId.Name = "TxtUserId"
        Me.TxtUserId.Size = New System.Drawing.Size(264, 21)
        Me.TxtUserId.TabIndex = 0
        '
        'LblUserName
        '
        Me.LblUserName.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblUserName.Location = New System.Drawing.Point(184, 40)
        Me.LblUserName.Name = "LblUserName"
        Me.LblUserName.Size = New System.Drawing.Size(114, 18)
        Me.LblUserName.Text = "* User Name"
        Me.LblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtUserName
        '
        Me.TxtUserName.Allow_UpperCase = False
        Me.TxtUserName.EnterKey_Move_NextControl = True
        Me.TxtUserName.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.TxtUserName.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Alpha_Numeric
        Me.TxtUserName.Location = New System.Drawing.Point(304, 40)
        Me.TxtUserName.MaxLength = 100
        Me.TxtUserName.Name = "TxtUserName"
        Me.TxtUserName.Size = New System.Drawing.Size(264, 21)
        Me.TxtUserName.TabIndex = 1
        '
        'LblUserPin
        '
        Me.LblUserPin.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblUserPin.Location = New System.Drawing.Point(184, 68)
        Me.LblUserPin.Name = "LblUserPin"
        Me.LblUserPin.Size = New System.Drawing.Size(114, 18)
        Me.LblUserPin.Text = "* PIN"
        Me.LblUserPin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtUserPin
        '
        Me.TxtUserPin.Allow_UpperCase = False
        Me.TxtUserPin.EnterKey_Move_NextControl = True
        Me.TxtUserPin.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.TxtUserPin.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtUserPin.Location = New System.Drawing.Point(304, 68)
        Me.TxtUserPin.MaxLength = 9
        Me.TxtUserPin.Name = "TxtUserPin"
        Me.TxtUserPin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtUserPin.Size = New System.Drawing.Size(264, 21)
        Me.TxtUserPin.TabIndex = 2
        '
        'LblUserPassword
        '
        Me.LblUserPassword.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblUserPassword.Location = New System.Drawing.Point(184, 96)
        Me.LblUserPassword.Name = "LblUserPassword"
        Me.LblUserPassword.Size = New System.Drawing.Size(114, 18)
        Me.LblUserPassword.Text = "Password"
        Me.LblUserPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtUserPassword
        '
        Me.TxtUserPassword.Allow_UpperCase = False
        Me.TxtUserPassword.EnterKey_Move_NextControl = True
        Me.TxtUserPassword.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.TxtUserPassword.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Alpha_Numeric
        Me.TxtUserPassword.Location = New System.Drawing.Point(304, 96)
        Me.TxtUserPassword.MaxLength = 50
        Me.TxtUserPassword.Name = "TxtUserPassword"
        Me.TxtUserPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtUserPassword.Size = New System.Drawing.Size(264, 21)
        Me.TxtUserPassword.TabIndex = 3
        '
        'LblUserRole
        '
        Me.LblUserRole.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblUserRole.Location = New System.Drawing.Point(184, 124)
        Me.LblUserRole.Name = "LblUserRole"
        Me.LblUserRole.Size = New System.Drawing.Size(114, 18)
        Me.LblUserRole.Text = "* Role"
        Me.LblUserRole.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbUserRole
        '
        Me.CmbUserRole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUserRole.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbUserRole.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbUserRole.Location = New System.Drawing.Point(304, 124)
        Me.CmbUserRole.Name = "CmbUserRole"
        Me.CmbUserRole.Size = New System.Drawing.Size(264, 21)
        Me.CmbUserRole.TabIndex = 4
        '
        'LblUserAdmin
        '
        Me.LblUserAdmin.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblUserAdmin.Location = New System.Drawing.Point(184, 152)
        Me.LblUserAdmin.Name = "LblUserAdmin"
        Me.LblUserAdmin.Size = New System.Drawing.Size(114, 18)
        Me.LblUserAdmin.Text = "Admin"
        Me.LblUserAdmin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkUserAdmin
        '
        Me.ChkUserAdmin.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkUserAdmin.Location = New System.Drawing.Point(304, 152)
        Me.ChkUserAdmin.Name = "ChkUserAdmin"
        Me.ChkUserAdmin.Size = New System.Drawing.Size(20, 20)
        Me.ChkUserAdmin.TabIndex = 5
        '
        'LblUserStatus
        '
        Me.LblUserStatus.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblUserStatus.Location = New System.Drawing.Point(184, 180)
        Me.LblUserStatus.Name = "LblUserStatus"
        Me.LblUserStatus.Size = New System.Drawing.Size(114, 18)
        Me.LblUserStatus.Text = "Active"
        Me.LblUserStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkUserStatus
        '
        Me.ChkUserStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkUserStatus.Location = New System.Drawing.Point(304, 180)
        Me.ChkUserStatus.Name = "ChkUserStatus"
        Me.ChkUserStatus.Size = New System.Drawing.Size(20, 20)
        Me.ChkUserStatus.TabIndex = 6
        '
        'User_Lov
        '
        Me.User_Lov.Location = New System.Drawing.Point(2, 210)
        Me.User_Lov.Name = "User_Lov"
        Me.User_Lov.Show_Search = True
        Me.User_Lov.Size = New System.Drawing.Size(733, 311)
        Me.User_Lov.TabIndex = 7
        '
        'GrpFuncKey
        '
        Me.GrpFuncKey.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.GrpFuncKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GrpFuncKey.Location = New System.Drawing.Point(12, 607)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.Visible = False
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_Type)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_1)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_2)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_3)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_4)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_5)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_6)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_7)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_8)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_9)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_10)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_11)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_12)
        '
        'FuncKey_Type
        '
        Me.FuncKey_Type.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_Type.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_Type.Name = "FuncKey_Type"
        Me.FuncKey_Type.Size = New System.Drawing.Size(39, 34)
        Me.FuncKey_Type.TabStop = False
        Me.FuncKey_Type.UseVisualStyleBackColor = False
        '
        'FuncKey_1
        '
        Me.FuncKey_1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_1.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_1.Name = "FuncKey_1"
        Me.FuncKey_1.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_1.TabStop = False
        Me.FuncKey_1.UseVisualStyleBackColor = False
        '
        'FuncKey_2
        '
        Me.FuncKey_2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_2.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_2.Name = "FuncKey_2"
        Me.FuncKey_2.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_2.TabStop = False
        Me.FuncKey_2.UseVisualStyleBackColor = False
        '
        'FuncKey_3
        '
        Me.FuncKey_3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_3.Name = "FuncKey_3"
        Me.FuncKey_3.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_3.TabStop = False
        Me.FuncKey_3.UseVisualStyleBackColor = False
        '
        'FuncKey_4
        '
        Me.FuncKey_4.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_4.Name = "FuncKey_4"
        Me.FuncKey_4.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_4.TabStop = False
        Me.FuncKey_4.UseVisualStyleBackColor = False
        '
        'FuncKey_5
        '
        Me.FuncKey_5.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_5.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_5.Name = "FuncKey_5"
        Me.FuncKey_5.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_5.TabStop = False
        Me.FuncKey_5.UseVisualStyleBackColor = False
        '
        'FuncKey_6
        '
        Me.FuncKey_6.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'FuncKey_7
        '
        Me.FuncKey_7.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_7.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_7.Name = "FuncKey_7"
        Me.FuncKey_7.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_7.TabStop = False
        Me.FuncKey_7.UseVisualStyleBackColor = False
        '
        'FuncKey_8
        '
        Me.FuncKey_8.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_8.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_8.Name = "FuncKey_8"
        Me.FuncKey_8.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_8.TabStop = False
        Me.FuncKey_8.UseVisualStyleBackColor = False
        '
        'FuncKey_9
        '
        Me.FuncKey_9.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_9.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_9.Name = "FuncKey_9"
        Me.FuncKey_9.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_9.TabStop = False
        Me.FuncKey_9.UseVisualStyleBackColor = False
        '
        'FuncKey_10
        '
        Me.FuncKey_10.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_10.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_10.Name = "FuncKey_10"
        Me.FuncKey_10.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_10.TabStop = False
        Me.FuncKey_10.UseVisualStyleBackColor = False
        '
        'FuncKey_11
        '
        Me.FuncKey_11.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_11.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_11.Name = "FuncKey_11"
        Me.FuncKey_11.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_11.TabStop = False
        Me.FuncKey_11.UseVisualStyleBackColor = False
        '
        'FuncKey_12
        '
        Me.FuncKey_12.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_12.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FuncKey_12.Name = "FuncKey_12"
        Me.FuncKey_12.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_12.TabStop = False
        Me.FuncKey_12.UseVisualStyleBackColor = False
        '
        'FrmUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1201, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblTitle_General)
        Me.KeyPreview = True
        Me.Name = "FrmUser"
        Me.Text = "User Master"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
