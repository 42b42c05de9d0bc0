<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRoleRights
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
    Friend WithEvents Pan_Top As System.Windows.Forms.Panel
    Friend WithEvents Pan_Fill As System.Windows.Forms.Panel
    Friend WithEvents LblRole As System.Windows.Forms.Label
    Friend WithEvents LblScreen As System.Windows.Forms.Label
    Friend WithEvents LblScreen_Group As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Me.Lblformhead = New CButtonLib.CButton
        Me.Pan_Top = New System.Windows.Forms.Panel
        Me.LblRole = New System.Windows.Forms.Label
        Me.CmbRole = New System.Windows.Forms.ComboBox
        Me.LblScreen = New System.Windows.Forms.Label
        Me.Cmb_Screen = New System.Windows.Forms.ComboBox
        Me.LblScreen_Group = New System.Windows.Forms.Label
        Me.Cmb_Screen_Group = New System.Windows.Forms.ComboBox
        Me.Btn_Load = New System.Windows.Forms.Button
        Me.Btn_Exit = New System.Windows.Forms.Button
        Me.Pan_Fill = New System.Windows.Forms.Panel
        Me.Bp_Menu = New ElviLin.Bp_Dgv
        Me.Pan_Top.SuspendLayout()
        Me.Pan_Fill.SuspendLayout()
        CType(Me.Bp_Menu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lblformhead
        '
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems1
        Me.Lblformhead.Enabled = False
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(1000, 25)
        Me.Lblformhead.TabStop = False
        '
        'Pan_Top
        '
        Me.Pan_Top.Controls.Add(Me.LblRole)
        Me.Pan_Top.Controls.Add(Me.CmbRole)
        Me.Pan_Top.Controls.Add(Me.LblScreen)
        Me.Pan_Top.Controls.Add(Me.Cmb_Screen)
        Me.Pan_Top.Controls.Add(Me.LblScreen_Group)
        Me.Pan_Top.Controls.Add(Me.Cmb_Screen_Group)
        Me.Pan_Top.Controls.Add(Me.Btn_Load)
        Me.Pan_Top.Controls.Add(Me.Btn_Exit)
        Me.Pan_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(1000, 40)
        Me.Pan_Top.TabIndex = 0
        '
        'LblRole
        '
        Me.LblRole.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblRole.Location = New System.Drawing.Point(6, 11)
        Me.LblRole.Name = "LblRole"
        Me.LblRole.Size = New System.Drawing.Size(50, 18)
        Me.LblRole.Text = "Role"
        Me.LblRole.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbRole
        '
        Me.CmbRole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRole.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbRole.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbRole.Location = New System.Drawing.Point(62, 9)
        Me.CmbRole.Name = "CmbRole"
        Me.CmbRole.Size = New System.Drawing.Size(200, 21)
        Me.CmbRole.TabIndex = 0
        '
        'LblScreen
        '
        Me.LblScreen.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblScreen.Location = New System.Drawing.Point(268, 11)
        Me.LblScreen.Name = "LblScreen"
        Me.LblScreen.Size = New System.Drawing.Size(60, 18)
        Me.LblScreen.Text = "Screen"
        Me.LblScreen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cmb_Screen
        '
        Me.Cmb_Screen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Screen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_Screen.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Cmb_Screen.Location = New System.Drawing.Point(334, 9)
        Me.Cmb_Screen.Name = "Cmb_Screen"
        Me.Cmb_Screen.Size = New System.Drawing.Size(200, 21)
        Me.Cmb_Screen.TabIndex = 1
        '
        'LblScreen_Group
        '
        Me.LblScreen_Group.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblScreen_Group.Location = New System.Drawing.Point(540, 11)
        Me.LblScreen_Group.Name = "LblScreen_Group"
        Me.LblScreen_Group.Size = New System.Drawing.Size(60, 18)
        Me.LblScreen_Group.Text = "Group"
        Me.LblScreen_Group.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cmb_Screen_Group
        '
        Me.Cmb_Screen_Group.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Screen_Group.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_Screen_Group.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Cmb_Screen_Group.Location = New System.Drawing.Point(606, 9)
        Me.Cmb_Screen_Group.Name = "Cmb_Screen_Group"
        Me.Cmb_Screen_Group.Size = New System.Drawing.Size(200, 21)
        Me.Cmb_Screen_Group.TabIndex = 2
        '
        'Btn_Load
        '
        Me.Btn_Load.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Btn_Load.Location = New System.Drawing.Point(812, 7)
        Me.Btn_Load.Name = "Btn_Load"
        Me.Btn_Load.Size = New System.Drawing.Size(80, 25)
        Me.Btn_Load.TabIndex = 3
        Me.Btn_Load.Text = "&Load"
        '
        'Btn_Exit
        '
        Me.Btn_Exit.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Btn_Exit.Location = New System.Drawing.Point(898, 7)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(80, 25)
        Me.Btn_Exit.TabIndex = 4
        Me.Btn_Exit.Text = "E&xit"
        '
        'Pan_Fill
        '
        Me.Pan_Fill.Controls.Add(Me.Bp_Menu)
        Me.Pan_Fill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.TabIndex = 1
        '
        'Bp_Menu
        '
        Me.Bp_Menu.AllowUserToAddRows = False
        Me.Bp_Menu.AllowUserToDeleteRows = False
        Me.Bp_Menu.AllowUserToResizeRows = False
        Me.Bp_Menu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bp_Menu.BackgroundColor = System.Drawing.Color.White
        Me.Bp_Menu.Location = New System.Drawing.Point(0, 0)
        Me.Bp_Menu.MultiSelect = False
        Me.Bp_Menu.Name = "Bp_Menu"
        Me.Bp_Menu.RowHeadersVisible = False
        Me.Bp_Menu.Size = New System.Drawing.Size(1000, 600)
        Me.Bp_Menu.TabIndex = 0
        '
        'FrmRoleRights
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 665)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Lblformhead)
        Me.KeyPreview = True
        Me.Name = "FrmRoleRights"
        Me.Text = "FrmRoleRights"
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Bp_Menu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
