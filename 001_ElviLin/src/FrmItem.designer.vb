Partial Class FrmItem
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmItem))
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Ts_Tab_General = New System.Windows.Forms.ToolStripButton()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.CmbItemType = New System.Windows.Forms.ComboBox()
        Me.Panel_General = New System.Windows.Forms.Panel()
        Me.TxtItemReceipes = New Relax_Dll.Bp_TextBox()
        Me.LblItemReceipes = New System.Windows.Forms.Label()
        Me.ChkItemVeg = New System.Windows.Forms.CheckBox()
        Me.LblItemVeg = New System.Windows.Forms.Label()
        Me.CmbItemSalTax = New System.Windows.Forms.ComboBox()
        Me.LblItemSalTax = New System.Windows.Forms.Label()
        Me.CmbItemPurTax = New System.Windows.Forms.ComboBox()
        Me.LblItemPurTax = New System.Windows.Forms.Label()
        Me.ChkItemTaxInclusive = New System.Windows.Forms.CheckBox()
        Me.LblItemTaxInclusive = New System.Windows.Forms.Label()
        Me.ChkItemTaxable = New System.Windows.Forms.CheckBox()
        Me.LblItemTaxable = New System.Windows.Forms.Label()
        Me.CmbItemInter = New System.Windows.Forms.ComboBox()
        Me.LblItemInter = New System.Windows.Forms.Label()
        Me.CmbItemMinor = New System.Windows.Forms.ComboBox()
        Me.LblItemMinor = New System.Windows.Forms.Label()
        Me.CmbItemMajor = New System.Windows.Forms.ComboBox()
        Me.LblItemMajor = New System.Windows.Forms.Label()
        Me.TxtItemStock = New Relax_Dll.Bp_TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtItemWs_2 = New Relax_Dll.Bp_TextBox()
        Me.LblItemMrp = New System.Windows.Forms.Label()
        Me.TxtItemWs_1 = New Relax_Dll.Bp_TextBox()
        Me.LblItemNetCost = New System.Windows.Forms.Label()
        Me.TxtItemBasicCost = New Relax_Dll.Bp_TextBox()
        Me.LblItemBasicCost = New System.Windows.Forms.Label()
        Me.TxtItemSelling = New Relax_Dll.Bp_TextBox()
        Me.LblItemSelling = New System.Windows.Forms.Label()
        Me.TxtItemDecimal = New Relax_Dll.Bp_TextBox()
        Me.LblItemDecimal = New System.Windows.Forms.Label()
        Me.TxtItemLngPrintName = New Relax_Dll.Bp_TextBox()
        Me.TxtItemName = New Relax_Dll.Bp_TextBox()
        Me.LblName = New System.Windows.Forms.Label()
        Me.TxtItemAliasCode = New Relax_Dll.Bp_TextBox()
        Me.LblAliasCode = New System.Windows.Forms.Label()
        Me.LblType = New System.Windows.Forms.Label()
        Me.TxtItemPrintName = New Relax_Dll.Bp_TextBox()
        Me.TxtItemId = New Relax_Dll.Bp_TextBox()
        Me.ChkItemStatus = New System.Windows.Forms.CheckBox()
        Me.LblActive = New System.Windows.Forms.Label()
        Me.LblPrintName = New System.Windows.Forms.Label()
        Me.TxtItemCode = New System.Windows.Forms.TextBox()
        Me.LblUdId = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MastToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Ts_Tab_Search = New System.Windows.Forms.ToolStripButton()
        Me.LblTitle_General = New CButtonLib.CButton()
        Me.Ts = New System.Windows.Forms.ToolStrip()
        Me.Panel_Tab_General = New System.Windows.Forms.Panel()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.Item_Lov = New Relax_Dll.Bp_Lov()
        Me.Panel_Tab_Lov = New System.Windows.Forms.Panel()
        Me.CmbKitchen = New System.Windows.Forms.ComboBox()
        Me.LblKitchen = New System.Windows.Forms.Label()
        Me.GrpFuncKey.SuspendLayout()
        Me.Panel_General.SuspendLayout()
        Me.Ts.SuspendLayout()
        Me.Panel_Tab_General.SuspendLayout()
        Me.Panel_Tab_Lov.SuspendLayout()
        Me.SuspendLayout()
        '
        'Ts_Tab_General
        '
        Me.Ts_Tab_General.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Ts_Tab_General.Image = CType(resources.GetObject("Ts_Tab_General.Image"), System.Drawing.Image)
        Me.Ts_Tab_General.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ts_Tab_General.Name = "Ts_Tab_General"
        Me.Ts_Tab_General.Size = New System.Drawing.Size(66, 22)
        Me.Ts_Tab_General.Text = " &2. General"
        '
        'GrpFuncKey
        '
        Me.GrpFuncKey.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.GrpFuncKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_Type)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_7)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_8)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_9)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_10)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_11)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_12)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_1)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_2)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_3)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_4)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_5)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_6)
        Me.GrpFuncKey.Location = New System.Drawing.Point(0, 608)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 54
        Me.GrpFuncKey.Visible = False
        '
        'FuncKey_Type
        '
        Me.FuncKey_Type.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_Type.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_Type.Location = New System.Drawing.Point(-1, 1)
        Me.FuncKey_Type.Name = "FuncKey_Type"
        Me.FuncKey_Type.Size = New System.Drawing.Size(39, 34)
        Me.FuncKey_Type.TabIndex = 26
        Me.FuncKey_Type.TabStop = False
        Me.FuncKey_Type.UseVisualStyleBackColor = False
        '
        'FuncKey_7
        '
        Me.FuncKey_7.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_7.Location = New System.Drawing.Point(697, 1)
        Me.FuncKey_7.Name = "FuncKey_7"
        Me.FuncKey_7.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_7.TabIndex = 20
        Me.FuncKey_7.TabStop = False
        Me.FuncKey_7.UseVisualStyleBackColor = False
        '
        'FuncKey_8
        '
        Me.FuncKey_8.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_8.Location = New System.Drawing.Point(802, 2)
        Me.FuncKey_8.Name = "FuncKey_8"
        Me.FuncKey_8.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_8.TabIndex = 21
        Me.FuncKey_8.TabStop = False
        Me.FuncKey_8.UseVisualStyleBackColor = False
        '
        'FuncKey_9
        '
        Me.FuncKey_9.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_9.Location = New System.Drawing.Point(905, 2)
        Me.FuncKey_9.Name = "FuncKey_9"
        Me.FuncKey_9.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_9.TabIndex = 22
        Me.FuncKey_9.TabStop = False
        Me.FuncKey_9.UseVisualStyleBackColor = False
        '
        'FuncKey_10
        '
        Me.FuncKey_10.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_10.Location = New System.Drawing.Point(1010, 2)
        Me.FuncKey_10.Name = "FuncKey_10"
        Me.FuncKey_10.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_10.TabIndex = 23
        Me.FuncKey_10.TabStop = False
        Me.FuncKey_10.UseVisualStyleBackColor = False
        '
        'FuncKey_11
        '
        Me.FuncKey_11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_11.Location = New System.Drawing.Point(1113, 2)
        Me.FuncKey_11.Name = "FuncKey_11"
        Me.FuncKey_11.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_11.TabIndex = 24
        Me.FuncKey_11.TabStop = False
        Me.FuncKey_11.UseVisualStyleBackColor = False
        '
        'FuncKey_12
        '
        Me.FuncKey_12.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_12.Location = New System.Drawing.Point(1217, 2)
        Me.FuncKey_12.Name = "FuncKey_12"
        Me.FuncKey_12.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_12.TabIndex = 25
        Me.FuncKey_12.TabStop = False
        Me.FuncKey_12.UseVisualStyleBackColor = False
        '
        'FuncKey_1
        '
        Me.FuncKey_1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_1.Location = New System.Drawing.Point(50, 1)
        Me.FuncKey_1.Name = "FuncKey_1"
        Me.FuncKey_1.Size = New System.Drawing.Size(95, 34)
        Me.FuncKey_1.TabIndex = 14
        Me.FuncKey_1.TabStop = False
        Me.FuncKey_1.UseVisualStyleBackColor = False
        '
        'FuncKey_2
        '
        Me.FuncKey_2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_2.Location = New System.Drawing.Point(143, 2)
        Me.FuncKey_2.Name = "FuncKey_2"
        Me.FuncKey_2.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_2.TabIndex = 15
        Me.FuncKey_2.TabStop = False
        Me.FuncKey_2.UseVisualStyleBackColor = False
        '
        'FuncKey_3
        '
        Me.FuncKey_3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_3.Location = New System.Drawing.Point(271, 2)
        Me.FuncKey_3.Name = "FuncKey_3"
        Me.FuncKey_3.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_3.TabIndex = 16
        Me.FuncKey_3.TabStop = False
        Me.FuncKey_3.UseVisualStyleBackColor = False
        '
        'FuncKey_4
        '
        Me.FuncKey_4.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_4.Location = New System.Drawing.Point(376, 2)
        Me.FuncKey_4.Name = "FuncKey_4"
        Me.FuncKey_4.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_4.TabIndex = 17
        Me.FuncKey_4.TabStop = False
        Me.FuncKey_4.UseVisualStyleBackColor = False
        '
        'FuncKey_5
        '
        Me.FuncKey_5.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_5.Location = New System.Drawing.Point(479, 2)
        Me.FuncKey_5.Name = "FuncKey_5"
        Me.FuncKey_5.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_5.TabIndex = 18
        Me.FuncKey_5.TabStop = False
        Me.FuncKey_5.UseVisualStyleBackColor = False
        '
        'FuncKey_6
        '
        Me.FuncKey_6.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_6.Location = New System.Drawing.Point(583, 2)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'CmbItemType
        '
        Me.CmbItemType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemType.FormattingEnabled = True
        Me.CmbItemType.Location = New System.Drawing.Point(114, 126)
        Me.CmbItemType.Name = "CmbItemType"
        Me.CmbItemType.Size = New System.Drawing.Size(152, 21)
        Me.CmbItemType.TabIndex = 5
        Me.MastToolTip.SetToolTip(Me.CmbItemType, "Select Item Type.")
        '
        'Panel_General
        '
        Me.Panel_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_General.Controls.Add(Me.CmbKitchen)
        Me.Panel_General.Controls.Add(Me.LblKitchen)
        Me.Panel_General.Controls.Add(Me.TxtItemReceipes)
        Me.Panel_General.Controls.Add(Me.LblItemReceipes)
        Me.Panel_General.Controls.Add(Me.ChkItemVeg)
        Me.Panel_General.Controls.Add(Me.LblItemVeg)
        Me.Panel_General.Controls.Add(Me.CmbItemSalTax)
        Me.Panel_General.Controls.Add(Me.LblItemSalTax)
        Me.Panel_General.Controls.Add(Me.CmbItemPurTax)
        Me.Panel_General.Controls.Add(Me.LblItemPurTax)
        Me.Panel_General.Controls.Add(Me.ChkItemTaxInclusive)
        Me.Panel_General.Controls.Add(Me.LblItemTaxInclusive)
        Me.Panel_General.Controls.Add(Me.ChkItemTaxable)
        Me.Panel_General.Controls.Add(Me.LblItemTaxable)
        Me.Panel_General.Controls.Add(Me.CmbItemInter)
        Me.Panel_General.Controls.Add(Me.LblItemInter)
        Me.Panel_General.Controls.Add(Me.CmbItemMinor)
        Me.Panel_General.Controls.Add(Me.LblItemMinor)
        Me.Panel_General.Controls.Add(Me.CmbItemMajor)
        Me.Panel_General.Controls.Add(Me.LblItemMajor)
        Me.Panel_General.Controls.Add(Me.TxtItemStock)
        Me.Panel_General.Controls.Add(Me.Label2)
        Me.Panel_General.Controls.Add(Me.TxtItemWs_2)
        Me.Panel_General.Controls.Add(Me.LblItemMrp)
        Me.Panel_General.Controls.Add(Me.TxtItemWs_1)
        Me.Panel_General.Controls.Add(Me.LblItemNetCost)
        Me.Panel_General.Controls.Add(Me.TxtItemBasicCost)
        Me.Panel_General.Controls.Add(Me.LblItemBasicCost)
        Me.Panel_General.Controls.Add(Me.TxtItemSelling)
        Me.Panel_General.Controls.Add(Me.LblItemSelling)
        Me.Panel_General.Controls.Add(Me.TxtItemDecimal)
        Me.Panel_General.Controls.Add(Me.LblItemDecimal)
        Me.Panel_General.Controls.Add(Me.TxtItemLngPrintName)
        Me.Panel_General.Controls.Add(Me.TxtItemName)
        Me.Panel_General.Controls.Add(Me.LblName)
        Me.Panel_General.Controls.Add(Me.TxtItemAliasCode)
        Me.Panel_General.Controls.Add(Me.LblAliasCode)
        Me.Panel_General.Controls.Add(Me.CmbItemType)
        Me.Panel_General.Controls.Add(Me.LblType)
        Me.Panel_General.Controls.Add(Me.TxtItemPrintName)
        Me.Panel_General.Controls.Add(Me.TxtItemId)
        Me.Panel_General.Controls.Add(Me.ChkItemStatus)
        Me.Panel_General.Controls.Add(Me.LblActive)
        Me.Panel_General.Controls.Add(Me.LblPrintName)
        Me.Panel_General.Controls.Add(Me.TxtItemCode)
        Me.Panel_General.Controls.Add(Me.LblUdId)
        Me.Panel_General.Controls.Add(Me.Label1)
        Me.Panel_General.Location = New System.Drawing.Point(5, 23)
        Me.Panel_General.Name = "Panel_General"
        Me.Panel_General.Size = New System.Drawing.Size(720, 506)
        Me.Panel_General.TabIndex = 39
        '
        'TxtItemReceipes
        '
        Me.TxtItemReceipes.After_Date = New Date(CType(0, Long))
        Me.TxtItemReceipes.After_Days = -1
        Me.TxtItemReceipes.Allow_Minus = False
        Me.TxtItemReceipes.Allow_UpperCase = False
        Me.TxtItemReceipes.AllowDouble_Quote = False
        Me.TxtItemReceipes.AllowSingle_Quote = False
        Me.TxtItemReceipes.Before_Date = New Date(CType(0, Long))
        Me.TxtItemReceipes.Before_Days = -1
        Me.TxtItemReceipes.Date_Validation_Error_Msg = ""
        Me.TxtItemReceipes.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemReceipes.DecimalPlace = 0
        Me.TxtItemReceipes.DecimalRoundOff = 1
        Me.TxtItemReceipes.DownKey_Move_NextControl = True
        Me.TxtItemReceipes.EnterKey_Move_NextControl = True
        Me.TxtItemReceipes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemReceipes.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemReceipes.Format = CType(3, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemReceipes.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemReceipes.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemReceipes.Help_Message_Text = ""
        Me.TxtItemReceipes.Location = New System.Drawing.Point(114, 451)
        Me.TxtItemReceipes.MaimumValue = 0.0R
        Me.TxtItemReceipes.MaxLength = 200
        Me.TxtItemReceipes.Multiline = True
        Me.TxtItemReceipes.Name = "TxtItemReceipes"
        Me.TxtItemReceipes.Regional_Language = ""
        Me.TxtItemReceipes.Restrict_Background_Color = False
        Me.TxtItemReceipes.Size = New System.Drawing.Size(593, 46)
        Me.TxtItemReceipes.TabIndex = 22
        Me.TxtItemReceipes.TextBackColor = System.Drawing.Color.White
        Me.TxtItemReceipes.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemReceipes.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemReceipes.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemReceipes, "Enter Decimal value of the item")
        Me.TxtItemReceipes.UpKey_Move_NextControl = True
        Me.TxtItemReceipes.WaterMark_Text = ""
        '
        'LblItemReceipes
        '
        Me.LblItemReceipes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemReceipes.Location = New System.Drawing.Point(6, 451)
        Me.LblItemReceipes.Name = "LblItemReceipes"
        Me.LblItemReceipes.Size = New System.Drawing.Size(103, 21)
        Me.LblItemReceipes.TabIndex = 180
        Me.LblItemReceipes.Text = "Receipe"
        Me.LblItemReceipes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemVeg
        '
        Me.ChkItemVeg.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemVeg.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemVeg.Location = New System.Drawing.Point(114, 384)
        Me.ChkItemVeg.Name = "ChkItemVeg"
        Me.ChkItemVeg.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemVeg.TabIndex = 19
        Me.MastToolTip.SetToolTip(Me.ChkItemVeg, "Select Customer Status.")
        Me.ChkItemVeg.UseVisualStyleBackColor = True
        '
        'LblItemVeg
        '
        Me.LblItemVeg.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemVeg.Location = New System.Drawing.Point(6, 384)
        Me.LblItemVeg.Name = "LblItemVeg"
        Me.LblItemVeg.Size = New System.Drawing.Size(103, 21)
        Me.LblItemVeg.TabIndex = 179
        Me.LblItemVeg.Text = "Vegetarian"
        Me.LblItemVeg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemSalTax
        '
        Me.CmbItemSalTax.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemSalTax.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemSalTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemSalTax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemSalTax.FormattingEnabled = True
        Me.CmbItemSalTax.Location = New System.Drawing.Point(544, 358)
        Me.CmbItemSalTax.Name = "CmbItemSalTax"
        Me.CmbItemSalTax.Size = New System.Drawing.Size(163, 21)
        Me.CmbItemSalTax.TabIndex = 21
        Me.MastToolTip.SetToolTip(Me.CmbItemSalTax, "Select Sales Tax Perc")
        '
        'LblItemSalTax
        '
        Me.LblItemSalTax.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemSalTax.Location = New System.Drawing.Point(436, 358)
        Me.LblItemSalTax.Name = "LblItemSalTax"
        Me.LblItemSalTax.Size = New System.Drawing.Size(102, 21)
        Me.LblItemSalTax.TabIndex = 176
        Me.LblItemSalTax.Text = "Sales Tax"
        Me.LblItemSalTax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemPurTax
        '
        Me.CmbItemPurTax.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemPurTax.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemPurTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemPurTax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemPurTax.FormattingEnabled = True
        Me.CmbItemPurTax.Location = New System.Drawing.Point(543, 332)
        Me.CmbItemPurTax.Name = "CmbItemPurTax"
        Me.CmbItemPurTax.Size = New System.Drawing.Size(164, 21)
        Me.CmbItemPurTax.TabIndex = 20
        Me.MastToolTip.SetToolTip(Me.CmbItemPurTax, "Select Purchase Tax Perc")
        '
        'LblItemPurTax
        '
        Me.LblItemPurTax.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemPurTax.Location = New System.Drawing.Point(435, 332)
        Me.LblItemPurTax.Name = "LblItemPurTax"
        Me.LblItemPurTax.Size = New System.Drawing.Size(102, 21)
        Me.LblItemPurTax.TabIndex = 175
        Me.LblItemPurTax.Text = "Purchase Tax"
        Me.LblItemPurTax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemTaxInclusive
        '
        Me.ChkItemTaxInclusive.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemTaxInclusive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemTaxInclusive.Location = New System.Drawing.Point(114, 358)
        Me.ChkItemTaxInclusive.Name = "ChkItemTaxInclusive"
        Me.ChkItemTaxInclusive.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemTaxInclusive.TabIndex = 18
        Me.MastToolTip.SetToolTip(Me.ChkItemTaxInclusive, "Option to Enable/Disable Tax Inclusive.")
        Me.ChkItemTaxInclusive.UseVisualStyleBackColor = True
        '
        'LblItemTaxInclusive
        '
        Me.LblItemTaxInclusive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemTaxInclusive.Location = New System.Drawing.Point(6, 358)
        Me.LblItemTaxInclusive.Name = "LblItemTaxInclusive"
        Me.LblItemTaxInclusive.Size = New System.Drawing.Size(103, 21)
        Me.LblItemTaxInclusive.TabIndex = 174
        Me.LblItemTaxInclusive.Text = "Tax Inclusive"
        Me.LblItemTaxInclusive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemTaxable
        '
        Me.ChkItemTaxable.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemTaxable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemTaxable.Location = New System.Drawing.Point(113, 332)
        Me.ChkItemTaxable.Name = "ChkItemTaxable"
        Me.ChkItemTaxable.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemTaxable.TabIndex = 17
        Me.MastToolTip.SetToolTip(Me.ChkItemTaxable, "Option to select Taxable or Excempted Item.")
        Me.ChkItemTaxable.UseVisualStyleBackColor = True
        '
        'LblItemTaxable
        '
        Me.LblItemTaxable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemTaxable.Location = New System.Drawing.Point(5, 332)
        Me.LblItemTaxable.Name = "LblItemTaxable"
        Me.LblItemTaxable.Size = New System.Drawing.Size(103, 21)
        Me.LblItemTaxable.TabIndex = 173
        Me.LblItemTaxable.Text = "Taxable"
        Me.LblItemTaxable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemInter
        '
        Me.CmbItemInter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemInter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemInter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemInter.FormattingEnabled = True
        Me.CmbItemInter.Location = New System.Drawing.Point(114, 242)
        Me.CmbItemInter.Name = "CmbItemInter"
        Me.CmbItemInter.Size = New System.Drawing.Size(310, 21)
        Me.CmbItemInter.TabIndex = 9
        Me.MastToolTip.SetToolTip(Me.CmbItemInter, "Select Inter Category Name.")
        '
        'LblItemInter
        '
        Me.LblItemInter.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemInter.Location = New System.Drawing.Point(6, 242)
        Me.LblItemInter.Name = "LblItemInter"
        Me.LblItemInter.Size = New System.Drawing.Size(103, 21)
        Me.LblItemInter.TabIndex = 166
        Me.LblItemInter.Text = "Inter Cat"
        Me.LblItemInter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemMinor
        '
        Me.CmbItemMinor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemMinor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemMinor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemMinor.FormattingEnabled = True
        Me.CmbItemMinor.Location = New System.Drawing.Point(114, 216)
        Me.CmbItemMinor.Name = "CmbItemMinor"
        Me.CmbItemMinor.Size = New System.Drawing.Size(310, 21)
        Me.CmbItemMinor.TabIndex = 8
        Me.MastToolTip.SetToolTip(Me.CmbItemMinor, "Select Minor Category Name.")
        '
        'LblItemMinor
        '
        Me.LblItemMinor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMinor.Location = New System.Drawing.Point(6, 216)
        Me.LblItemMinor.Name = "LblItemMinor"
        Me.LblItemMinor.Size = New System.Drawing.Size(103, 21)
        Me.LblItemMinor.TabIndex = 165
        Me.LblItemMinor.Text = "Minor Cat"
        Me.LblItemMinor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemMajor
        '
        Me.CmbItemMajor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemMajor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemMajor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemMajor.FormattingEnabled = True
        Me.CmbItemMajor.Location = New System.Drawing.Point(114, 190)
        Me.CmbItemMajor.Name = "CmbItemMajor"
        Me.CmbItemMajor.Size = New System.Drawing.Size(310, 21)
        Me.CmbItemMajor.TabIndex = 7
        Me.MastToolTip.SetToolTip(Me.CmbItemMajor, "Select Major Category Name.")
        '
        'LblItemMajor
        '
        Me.LblItemMajor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMajor.Location = New System.Drawing.Point(6, 190)
        Me.LblItemMajor.Name = "LblItemMajor"
        Me.LblItemMajor.Size = New System.Drawing.Size(103, 21)
        Me.LblItemMajor.TabIndex = 164
        Me.LblItemMajor.Text = "Major Cat"
        Me.LblItemMajor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemStock
        '
        Me.TxtItemStock.After_Date = New Date(CType(0, Long))
        Me.TxtItemStock.After_Days = -1
        Me.TxtItemStock.Allow_Minus = False
        Me.TxtItemStock.Allow_UpperCase = False
        Me.TxtItemStock.AllowDouble_Quote = False
        Me.TxtItemStock.AllowSingle_Quote = False
        Me.TxtItemStock.Before_Date = New Date(CType(0, Long))
        Me.TxtItemStock.Before_Days = -1
        Me.TxtItemStock.Date_Validation_Error_Msg = ""
        Me.TxtItemStock.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemStock.DecimalPlace = 2
        Me.TxtItemStock.DecimalRoundOff = 1
        Me.TxtItemStock.DownKey_Move_NextControl = True
        Me.TxtItemStock.EnterKey_Move_NextControl = True
        Me.TxtItemStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemStock.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemStock.Format = CType(2, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemStock.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemStock.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemStock.Help_Message_Text = ""
        Me.TxtItemStock.Location = New System.Drawing.Point(543, 294)
        Me.TxtItemStock.MaimumValue = 999999.0R
        Me.TxtItemStock.Name = "TxtItemStock"
        Me.TxtItemStock.Regional_Language = ""
        Me.TxtItemStock.Restrict_Background_Color = False
        Me.TxtItemStock.Size = New System.Drawing.Size(164, 21)
        Me.TxtItemStock.TabIndex = 16
        Me.TxtItemStock.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemStock.TextBackColor = System.Drawing.Color.White
        Me.TxtItemStock.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemStock.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemStock.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemStock, "Enter M.R.P Price.")
        Me.TxtItemStock.UpKey_Move_NextControl = True
        Me.TxtItemStock.WaterMark_Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(447, 294)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 21)
        Me.Label2.TabIndex = 160
        Me.Label2.Text = "Stock"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemWs_2
        '
        Me.TxtItemWs_2.After_Date = New Date(CType(0, Long))
        Me.TxtItemWs_2.After_Days = -1
        Me.TxtItemWs_2.Allow_Minus = False
        Me.TxtItemWs_2.Allow_UpperCase = False
        Me.TxtItemWs_2.AllowDouble_Quote = False
        Me.TxtItemWs_2.AllowSingle_Quote = False
        Me.TxtItemWs_2.Before_Date = New Date(CType(0, Long))
        Me.TxtItemWs_2.Before_Days = -1
        Me.TxtItemWs_2.Date_Validation_Error_Msg = ""
        Me.TxtItemWs_2.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemWs_2.DecimalPlace = 2
        Me.TxtItemWs_2.DecimalRoundOff = 1
        Me.TxtItemWs_2.DownKey_Move_NextControl = True
        Me.TxtItemWs_2.EnterKey_Move_NextControl = True
        Me.TxtItemWs_2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemWs_2.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemWs_2.Format = CType(2, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemWs_2.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemWs_2.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemWs_2.Help_Message_Text = ""
        Me.TxtItemWs_2.Location = New System.Drawing.Point(543, 268)
        Me.TxtItemWs_2.MaimumValue = 999999.0R
        Me.TxtItemWs_2.Name = "TxtItemWs_2"
        Me.TxtItemWs_2.Regional_Language = ""
        Me.TxtItemWs_2.Restrict_Background_Color = False
        Me.TxtItemWs_2.Size = New System.Drawing.Size(164, 21)
        Me.TxtItemWs_2.TabIndex = 15
        Me.TxtItemWs_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemWs_2.TextBackColor = System.Drawing.Color.White
        Me.TxtItemWs_2.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemWs_2.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemWs_2.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemWs_2, "Enter M.R.P Price.")
        Me.TxtItemWs_2.UpKey_Move_NextControl = True
        Me.TxtItemWs_2.WaterMark_Text = ""
        '
        'LblItemMrp
        '
        Me.LblItemMrp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMrp.Location = New System.Drawing.Point(447, 268)
        Me.LblItemMrp.Name = "LblItemMrp"
        Me.LblItemMrp.Size = New System.Drawing.Size(90, 21)
        Me.LblItemMrp.TabIndex = 158
        Me.LblItemMrp.Text = "Delivery Price"
        Me.LblItemMrp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemWs_1
        '
        Me.TxtItemWs_1.After_Date = New Date(CType(0, Long))
        Me.TxtItemWs_1.After_Days = -1
        Me.TxtItemWs_1.Allow_Minus = False
        Me.TxtItemWs_1.Allow_UpperCase = False
        Me.TxtItemWs_1.AllowDouble_Quote = False
        Me.TxtItemWs_1.AllowSingle_Quote = False
        Me.TxtItemWs_1.Before_Date = New Date(CType(0, Long))
        Me.TxtItemWs_1.Before_Days = -1
        Me.TxtItemWs_1.Date_Validation_Error_Msg = ""
        Me.TxtItemWs_1.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemWs_1.DecimalPlace = 2
        Me.TxtItemWs_1.DecimalRoundOff = 1
        Me.TxtItemWs_1.DownKey_Move_NextControl = True
        Me.TxtItemWs_1.EnterKey_Move_NextControl = True
        Me.TxtItemWs_1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemWs_1.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemWs_1.Format = CType(2, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemWs_1.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemWs_1.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemWs_1.Help_Message_Text = ""
        Me.TxtItemWs_1.Location = New System.Drawing.Point(543, 242)
        Me.TxtItemWs_1.MaimumValue = 999999.0R
        Me.TxtItemWs_1.Name = "TxtItemWs_1"
        Me.TxtItemWs_1.Regional_Language = ""
        Me.TxtItemWs_1.Restrict_Background_Color = False
        Me.TxtItemWs_1.Size = New System.Drawing.Size(164, 21)
        Me.TxtItemWs_1.TabIndex = 14
        Me.TxtItemWs_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemWs_1.TextBackColor = System.Drawing.Color.White
        Me.TxtItemWs_1.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemWs_1.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemWs_1.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemWs_1, "Enter Net Cost Price (Including discount value).")
        Me.TxtItemWs_1.UpKey_Move_NextControl = True
        Me.TxtItemWs_1.WaterMark_Text = ""
        '
        'LblItemNetCost
        '
        Me.LblItemNetCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemNetCost.Location = New System.Drawing.Point(447, 242)
        Me.LblItemNetCost.Name = "LblItemNetCost"
        Me.LblItemNetCost.Size = New System.Drawing.Size(90, 21)
        Me.LblItemNetCost.TabIndex = 157
        Me.LblItemNetCost.Text = "A/c Price"
        Me.LblItemNetCost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemBasicCost
        '
        Me.TxtItemBasicCost.After_Date = New Date(CType(0, Long))
        Me.TxtItemBasicCost.After_Days = -1
        Me.TxtItemBasicCost.Allow_Minus = False
        Me.TxtItemBasicCost.Allow_UpperCase = False
        Me.TxtItemBasicCost.AllowDouble_Quote = False
        Me.TxtItemBasicCost.AllowSingle_Quote = False
        Me.TxtItemBasicCost.Before_Date = New Date(CType(0, Long))
        Me.TxtItemBasicCost.Before_Days = -1
        Me.TxtItemBasicCost.Date_Validation_Error_Msg = ""
        Me.TxtItemBasicCost.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemBasicCost.DecimalPlace = 2
        Me.TxtItemBasicCost.DecimalRoundOff = 1
        Me.TxtItemBasicCost.DownKey_Move_NextControl = True
        Me.TxtItemBasicCost.EnterKey_Move_NextControl = True
        Me.TxtItemBasicCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemBasicCost.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemBasicCost.Format = CType(2, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemBasicCost.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemBasicCost.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemBasicCost.Help_Message_Text = ""
        Me.TxtItemBasicCost.Location = New System.Drawing.Point(543, 190)
        Me.TxtItemBasicCost.MaimumValue = 999999.0R
        Me.TxtItemBasicCost.Name = "TxtItemBasicCost"
        Me.TxtItemBasicCost.Regional_Language = ""
        Me.TxtItemBasicCost.Restrict_Background_Color = False
        Me.TxtItemBasicCost.Size = New System.Drawing.Size(164, 21)
        Me.TxtItemBasicCost.TabIndex = 12
        Me.TxtItemBasicCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemBasicCost.TextBackColor = System.Drawing.Color.White
        Me.TxtItemBasicCost.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemBasicCost.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemBasicCost.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemBasicCost, "Enter Basic Cost Price (Without discount and tax value).")
        Me.TxtItemBasicCost.UpKey_Move_NextControl = True
        Me.TxtItemBasicCost.WaterMark_Text = ""
        '
        'LblItemBasicCost
        '
        Me.LblItemBasicCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemBasicCost.Location = New System.Drawing.Point(447, 190)
        Me.LblItemBasicCost.Name = "LblItemBasicCost"
        Me.LblItemBasicCost.Size = New System.Drawing.Size(90, 21)
        Me.LblItemBasicCost.TabIndex = 156
        Me.LblItemBasicCost.Text = "Cost"
        Me.LblItemBasicCost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemSelling
        '
        Me.TxtItemSelling.After_Date = New Date(CType(0, Long))
        Me.TxtItemSelling.After_Days = -1
        Me.TxtItemSelling.Allow_Minus = False
        Me.TxtItemSelling.Allow_UpperCase = False
        Me.TxtItemSelling.AllowDouble_Quote = False
        Me.TxtItemSelling.AllowSingle_Quote = False
        Me.TxtItemSelling.Before_Date = New Date(CType(0, Long))
        Me.TxtItemSelling.Before_Days = -1
        Me.TxtItemSelling.Date_Validation_Error_Msg = ""
        Me.TxtItemSelling.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemSelling.DecimalPlace = 2
        Me.TxtItemSelling.DecimalRoundOff = 1
        Me.TxtItemSelling.DownKey_Move_NextControl = True
        Me.TxtItemSelling.EnterKey_Move_NextControl = True
        Me.TxtItemSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemSelling.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemSelling.Format = CType(2, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemSelling.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemSelling.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemSelling.Help_Message_Text = ""
        Me.TxtItemSelling.Location = New System.Drawing.Point(543, 216)
        Me.TxtItemSelling.MaimumValue = 999999.0R
        Me.TxtItemSelling.Name = "TxtItemSelling"
        Me.TxtItemSelling.Regional_Language = ""
        Me.TxtItemSelling.Restrict_Background_Color = False
        Me.TxtItemSelling.Size = New System.Drawing.Size(164, 21)
        Me.TxtItemSelling.TabIndex = 13
        Me.TxtItemSelling.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemSelling.TextBackColor = System.Drawing.Color.White
        Me.TxtItemSelling.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemSelling.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemSelling.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemSelling, "Enter Selling Price")
        Me.TxtItemSelling.UpKey_Move_NextControl = True
        Me.TxtItemSelling.WaterMark_Text = ""
        '
        'LblItemSelling
        '
        Me.LblItemSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemSelling.Location = New System.Drawing.Point(447, 216)
        Me.LblItemSelling.Name = "LblItemSelling"
        Me.LblItemSelling.Size = New System.Drawing.Size(90, 21)
        Me.LblItemSelling.TabIndex = 155
        Me.LblItemSelling.Text = "Selling"
        Me.LblItemSelling.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemDecimal
        '
        Me.TxtItemDecimal.After_Date = New Date(CType(0, Long))
        Me.TxtItemDecimal.After_Days = -1
        Me.TxtItemDecimal.Allow_Minus = False
        Me.TxtItemDecimal.Allow_UpperCase = False
        Me.TxtItemDecimal.AllowDouble_Quote = False
        Me.TxtItemDecimal.AllowSingle_Quote = False
        Me.TxtItemDecimal.Before_Date = New Date(CType(0, Long))
        Me.TxtItemDecimal.Before_Days = -1
        Me.TxtItemDecimal.Date_Validation_Error_Msg = ""
        Me.TxtItemDecimal.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemDecimal.DecimalPlace = 0
        Me.TxtItemDecimal.DecimalRoundOff = 1
        Me.TxtItemDecimal.DownKey_Move_NextControl = True
        Me.TxtItemDecimal.EnterKey_Move_NextControl = True
        Me.TxtItemDecimal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemDecimal.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemDecimal.Format = CType(1, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemDecimal.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemDecimal.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemDecimal.Help_Message_Text = ""
        Me.TxtItemDecimal.Location = New System.Drawing.Point(114, 294)
        Me.TxtItemDecimal.MaimumValue = 999999.0R
        Me.TxtItemDecimal.Name = "TxtItemDecimal"
        Me.TxtItemDecimal.Regional_Language = ""
        Me.TxtItemDecimal.Restrict_Background_Color = False
        Me.TxtItemDecimal.Size = New System.Drawing.Size(152, 21)
        Me.TxtItemDecimal.TabIndex = 11
        Me.TxtItemDecimal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemDecimal.TextBackColor = System.Drawing.Color.White
        Me.TxtItemDecimal.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemDecimal.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemDecimal.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemDecimal, "Enter Decimal value of the item")
        Me.TxtItemDecimal.UpKey_Move_NextControl = True
        Me.TxtItemDecimal.WaterMark_Text = ""
        '
        'LblItemDecimal
        '
        Me.LblItemDecimal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemDecimal.Location = New System.Drawing.Point(6, 294)
        Me.LblItemDecimal.Name = "LblItemDecimal"
        Me.LblItemDecimal.Size = New System.Drawing.Size(103, 21)
        Me.LblItemDecimal.TabIndex = 150
        Me.LblItemDecimal.Text = "Decimal"
        Me.LblItemDecimal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemLngPrintName
        '
        Me.TxtItemLngPrintName.After_Date = New Date(CType(0, Long))
        Me.TxtItemLngPrintName.After_Days = -1
        Me.TxtItemLngPrintName.Allow_Minus = False
        Me.TxtItemLngPrintName.Allow_UpperCase = False
        Me.TxtItemLngPrintName.AllowDouble_Quote = True
        Me.TxtItemLngPrintName.AllowSingle_Quote = True
        Me.TxtItemLngPrintName.Before_Date = New Date(CType(0, Long))
        Me.TxtItemLngPrintName.Before_Days = -1
        Me.TxtItemLngPrintName.Date_Validation_Error_Msg = ""
        Me.TxtItemLngPrintName.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemLngPrintName.DecimalPlace = 0
        Me.TxtItemLngPrintName.DecimalRoundOff = 1
        Me.TxtItemLngPrintName.DownKey_Move_NextControl = True
        Me.TxtItemLngPrintName.EnterKey_Move_NextControl = True
        Me.TxtItemLngPrintName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemLngPrintName.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemLngPrintName.Format = CType(3, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemLngPrintName.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemLngPrintName.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemLngPrintName.Help_Message_Text = ""
        Me.TxtItemLngPrintName.Location = New System.Drawing.Point(441, 74)
        Me.TxtItemLngPrintName.MaimumValue = 0.0R
        Me.TxtItemLngPrintName.Name = "TxtItemLngPrintName"
        Me.TxtItemLngPrintName.Regional_Language = ""
        Me.TxtItemLngPrintName.Restrict_Background_Color = False
        Me.TxtItemLngPrintName.Size = New System.Drawing.Size(266, 21)
        Me.TxtItemLngPrintName.TabIndex = 3
        Me.TxtItemLngPrintName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemLngPrintName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemLngPrintName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemLngPrintName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemLngPrintName, "Enter Language print name.")
        Me.TxtItemLngPrintName.UpKey_Move_NextControl = True
        Me.TxtItemLngPrintName.Visible = False
        Me.TxtItemLngPrintName.WaterMark_Text = ""
        '
        'TxtItemName
        '
        Me.TxtItemName.After_Date = New Date(CType(0, Long))
        Me.TxtItemName.After_Days = -1
        Me.TxtItemName.Allow_Minus = False
        Me.TxtItemName.Allow_UpperCase = True
        Me.TxtItemName.AllowDouble_Quote = False
        Me.TxtItemName.AllowSingle_Quote = False
        Me.TxtItemName.Before_Date = New Date(CType(0, Long))
        Me.TxtItemName.Before_Days = -1
        Me.TxtItemName.Date_Validation_Error_Msg = ""
        Me.TxtItemName.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemName.DecimalPlace = 0
        Me.TxtItemName.DecimalRoundOff = 1
        Me.TxtItemName.DownKey_Move_NextControl = True
        Me.TxtItemName.EnterKey_Move_NextControl = True
        Me.TxtItemName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemName.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemName.Format = CType(3, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemName.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemName.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemName.Help_Message_Text = ""
        Me.TxtItemName.Location = New System.Drawing.Point(114, 48)
        Me.TxtItemName.MaimumValue = 0.0R
        Me.TxtItemName.Name = "TxtItemName"
        Me.TxtItemName.Regional_Language = ""
        Me.TxtItemName.Restrict_Background_Color = False
        Me.TxtItemName.Size = New System.Drawing.Size(593, 21)
        Me.TxtItemName.TabIndex = 1
        Me.TxtItemName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemName, "Enter Item Name, Empty cannot be entered.")
        Me.TxtItemName.UpKey_Move_NextControl = True
        Me.TxtItemName.WaterMark_Text = ""
        '
        'LblName
        '
        Me.LblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(5, 48)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(103, 21)
        Me.LblName.TabIndex = 49
        Me.LblName.Text = "* Name"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemAliasCode
        '
        Me.TxtItemAliasCode.After_Date = New Date(CType(0, Long))
        Me.TxtItemAliasCode.After_Days = -1
        Me.TxtItemAliasCode.Allow_Minus = False
        Me.TxtItemAliasCode.Allow_UpperCase = True
        Me.TxtItemAliasCode.AllowDouble_Quote = False
        Me.TxtItemAliasCode.AllowSingle_Quote = False
        Me.TxtItemAliasCode.Before_Date = New Date(CType(0, Long))
        Me.TxtItemAliasCode.Before_Days = -1
        Me.TxtItemAliasCode.Date_Validation_Error_Msg = ""
        Me.TxtItemAliasCode.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemAliasCode.DecimalPlace = 0
        Me.TxtItemAliasCode.DecimalRoundOff = 1
        Me.TxtItemAliasCode.DownKey_Move_NextControl = True
        Me.TxtItemAliasCode.EnterKey_Move_NextControl = True
        Me.TxtItemAliasCode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemAliasCode.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemAliasCode.Format = CType(3, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemAliasCode.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemAliasCode.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemAliasCode.Help_Message_Text = ""
        Me.TxtItemAliasCode.Location = New System.Drawing.Point(114, 100)
        Me.TxtItemAliasCode.MaimumValue = 0.0R
        Me.TxtItemAliasCode.Name = "TxtItemAliasCode"
        Me.TxtItemAliasCode.Regional_Language = ""
        Me.TxtItemAliasCode.Restrict_Background_Color = False
        Me.TxtItemAliasCode.Size = New System.Drawing.Size(152, 21)
        Me.TxtItemAliasCode.TabIndex = 4
        Me.TxtItemAliasCode.TextBackColor = System.Drawing.Color.White
        Me.TxtItemAliasCode.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemAliasCode.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemAliasCode.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemAliasCode, "Enter Alias Code.")
        Me.TxtItemAliasCode.UpKey_Move_NextControl = True
        Me.TxtItemAliasCode.WaterMark_Text = ""
        '
        'LblAliasCode
        '
        Me.LblAliasCode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAliasCode.Location = New System.Drawing.Point(5, 100)
        Me.LblAliasCode.Name = "LblAliasCode"
        Me.LblAliasCode.Size = New System.Drawing.Size(103, 21)
        Me.LblAliasCode.TabIndex = 47
        Me.LblAliasCode.Text = "Alias Code"
        Me.LblAliasCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblType
        '
        Me.LblType.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblType.Location = New System.Drawing.Point(5, 126)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(103, 21)
        Me.LblType.TabIndex = 44
        Me.LblType.Text = "* Type"
        Me.LblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemPrintName
        '
        Me.TxtItemPrintName.After_Date = New Date(CType(0, Long))
        Me.TxtItemPrintName.After_Days = -1
        Me.TxtItemPrintName.Allow_Minus = False
        Me.TxtItemPrintName.Allow_UpperCase = True
        Me.TxtItemPrintName.AllowDouble_Quote = False
        Me.TxtItemPrintName.AllowSingle_Quote = False
        Me.TxtItemPrintName.Before_Date = New Date(CType(0, Long))
        Me.TxtItemPrintName.Before_Days = -1
        Me.TxtItemPrintName.Date_Validation_Error_Msg = ""
        Me.TxtItemPrintName.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemPrintName.DecimalPlace = 0
        Me.TxtItemPrintName.DecimalRoundOff = 1
        Me.TxtItemPrintName.DownKey_Move_NextControl = True
        Me.TxtItemPrintName.EnterKey_Move_NextControl = True
        Me.TxtItemPrintName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemPrintName.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemPrintName.Format = CType(3, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemPrintName.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemPrintName.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemPrintName.Help_Message_Text = ""
        Me.TxtItemPrintName.Location = New System.Drawing.Point(114, 74)
        Me.TxtItemPrintName.MaimumValue = 0.0R
        Me.TxtItemPrintName.MaxLength = 20
        Me.TxtItemPrintName.Name = "TxtItemPrintName"
        Me.TxtItemPrintName.Regional_Language = ""
        Me.TxtItemPrintName.Restrict_Background_Color = False
        Me.TxtItemPrintName.Size = New System.Drawing.Size(593, 21)
        Me.TxtItemPrintName.TabIndex = 2
        Me.TxtItemPrintName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemPrintName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemPrintName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemPrintName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemPrintName, "Enter Item Print Name, Empty cannot be entered.")
        Me.TxtItemPrintName.UpKey_Move_NextControl = True
        Me.TxtItemPrintName.WaterMark_Text = ""
        '
        'TxtItemId
        '
        Me.TxtItemId.After_Date = New Date(CType(0, Long))
        Me.TxtItemId.After_Days = -1
        Me.TxtItemId.Allow_Minus = False
        Me.TxtItemId.Allow_UpperCase = True
        Me.TxtItemId.AllowDouble_Quote = False
        Me.TxtItemId.AllowSingle_Quote = False
        Me.TxtItemId.Before_Date = New Date(CType(0, Long))
        Me.TxtItemId.Before_Days = -1
        Me.TxtItemId.Date_Validation_Error_Msg = ""
        Me.TxtItemId.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemId.DecimalPlace = 0
        Me.TxtItemId.DecimalRoundOff = 1
        Me.TxtItemId.DownKey_Move_NextControl = True
        Me.TxtItemId.EnterKey_Move_NextControl = True
        Me.TxtItemId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemId.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemId.Format = CType(3, Relax_Dll.Bp_TextBox.Bp_Text_Format)
        Me.TxtItemId.Format_Hour = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_HourFormat)
        Me.TxtItemId.Format_Year = CType(0, Relax_Dll.Bp_TextBox.Bp_Text_YearFormat)
        Me.TxtItemId.Help_Message_Text = ""
        Me.TxtItemId.Location = New System.Drawing.Point(114, 22)
        Me.TxtItemId.MaimumValue = 0.0R
        Me.TxtItemId.Name = "TxtItemId"
        Me.TxtItemId.Regional_Language = ""
        Me.TxtItemId.Restrict_Background_Color = False
        Me.TxtItemId.Size = New System.Drawing.Size(152, 21)
        Me.TxtItemId.TabIndex = 0
        Me.TxtItemId.TextBackColor = System.Drawing.Color.White
        Me.TxtItemId.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemId.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemId.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemId, "Enter Item ID, Leave Empty to auto generate.")
        Me.TxtItemId.UpKey_Move_NextControl = True
        Me.TxtItemId.WaterMark_Text = ""
        '
        'ChkItemStatus
        '
        Me.ChkItemStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemStatus.Location = New System.Drawing.Point(114, 152)
        Me.ChkItemStatus.Name = "ChkItemStatus"
        Me.ChkItemStatus.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemStatus.TabIndex = 6
        Me.MastToolTip.SetToolTip(Me.ChkItemStatus, "Select Customer Status.")
        Me.ChkItemStatus.UseVisualStyleBackColor = True
        '
        'LblActive
        '
        Me.LblActive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblActive.Location = New System.Drawing.Point(5, 152)
        Me.LblActive.Name = "LblActive"
        Me.LblActive.Size = New System.Drawing.Size(103, 21)
        Me.LblActive.TabIndex = 22
        Me.LblActive.Text = "Active"
        Me.LblActive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblPrintName
        '
        Me.LblPrintName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrintName.Location = New System.Drawing.Point(5, 74)
        Me.LblPrintName.Name = "LblPrintName"
        Me.LblPrintName.Size = New System.Drawing.Size(103, 21)
        Me.LblPrintName.TabIndex = 6
        Me.LblPrintName.Text = "* Print Name"
        Me.LblPrintName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemCode
        '
        Me.TxtItemCode.Location = New System.Drawing.Point(415, 22)
        Me.TxtItemCode.Name = "TxtItemCode"
        Me.TxtItemCode.Size = New System.Drawing.Size(50, 20)
        Me.TxtItemCode.TabIndex = 3
        Me.TxtItemCode.Visible = False
        '
        'LblUdId
        '
        Me.LblUdId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUdId.Location = New System.Drawing.Point(5, 22)
        Me.LblUdId.Name = "LblUdId"
        Me.LblUdId.Size = New System.Drawing.Size(103, 21)
        Me.LblUdId.TabIndex = 1
        Me.LblUdId.Text = "User Defined Id"
        Me.LblUdId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(362, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code"
        Me.Label1.Visible = False
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(6, 25)
        '
        'MastToolTip
        '
        Me.MastToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'Ts_Tab_Search
        '
        Me.Ts_Tab_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Ts_Tab_Search.Image = CType(resources.GetObject("Ts_Tab_Search.Image"), System.Drawing.Image)
        Me.Ts_Tab_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ts_Tab_Search.Name = "Ts_Tab_Search"
        Me.Ts_Tab_Search.Size = New System.Drawing.Size(61, 22)
        Me.Ts_Tab_Search.Text = " &1. Search"
        '
        'LblTitle_General
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.SystemColors.Window, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_General.ColorFillBlend = CBlendItems1
        Me.LblTitle_General.Corners.All = CType(-1, Short)
        Me.LblTitle_General.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_General.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_General.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_General.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_General.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.FocusPtTracker = DesignerRectTracker2
        Me.LblTitle_General.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle_General.ImageIndex = 0
        Me.LblTitle_General.LabelType = True
        Me.LblTitle_General.Location = New System.Drawing.Point(5, 3)
        Me.LblTitle_General.Name = "LblTitle_General"
        Me.LblTitle_General.Size = New System.Drawing.Size(720, 20)
        Me.LblTitle_General.TabIndex = 49
        Me.LblTitle_General.Text = ""
        '
        'Ts
        '
        Me.Ts.AutoSize = False
        Me.Ts.BackColor = System.Drawing.Color.Transparent
        Me.Ts.Dock = System.Windows.Forms.DockStyle.None
        Me.Ts.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Ts_Tab_Search, Me.ToolStripLabel1, Me.Ts_Tab_General})
        Me.Ts.Location = New System.Drawing.Point(0, 21)
        Me.Ts.Name = "Ts"
        Me.Ts.Size = New System.Drawing.Size(295, 25)
        Me.Ts.TabIndex = 57
        Me.Ts.Text = "ToolStrip1"
        '
        'Panel_Tab_General
        '
        Me.Panel_Tab_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Tab_General.Controls.Add(Me.Panel_General)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_General)
        Me.Panel_Tab_General.Location = New System.Drawing.Point(7, 55)
        Me.Panel_Tab_General.Name = "Panel_Tab_General"
        Me.Panel_Tab_General.Size = New System.Drawing.Size(1007, 532)
        Me.Panel_Tab_General.TabIndex = 56
        '
        'Lblformhead
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems2.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = CBlendItems2
        Me.Lblformhead.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker4
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 20)
        Me.Lblformhead.TabIndex = 58
        Me.Lblformhead.Text = "CButton1"
        '
        'Item_Lov
        '
        Me.Item_Lov.Allow_Ctrl_Enter = False
        Me.Item_Lov.Allow_Delete = False
        Me.Item_Lov.BackColor = System.Drawing.SystemColors.Control
        Me.Item_Lov.ChildLOV_AlignLeft = False
        Me.Item_Lov.Column_Caption = Nothing
        Me.Item_Lov.Column_MultiSelect = Nothing
        Me.Item_Lov.Column_Sort = Nothing
        Me.Item_Lov.Column_Sort_Order = Nothing
        Me.Item_Lov.Column_Width = Nothing
        Me.Item_Lov.DataTableName = Nothing
        Me.Item_Lov.Default_Filter = Nothing
        Me.Item_Lov.Display_SearchFilter = False
        Me.Item_Lov.DisplayFormat = True
        Me.Item_Lov.Height = CType(411, Long)
        Me.Item_Lov.Location = New System.Drawing.Point(2, 2)
        Me.Item_Lov.Name = "Item_Lov"
        Me.Item_Lov.Regional_FieldName = Nothing
        Me.Item_Lov.Regional_Language = Nothing
        Me.Item_Lov.Regional_Language_FontSize = 0
        Me.Item_Lov.Return_By_Rows = False
        Me.Item_Lov.Selected_Rows = ""
        Me.Item_Lov.Show_Data_not_Found = False
        Me.Item_Lov.Show_Search = True
        Me.Item_Lov.Show_SortingColumn = True
        Me.Item_Lov.Size = New System.Drawing.Size(737, 411)
        Me.Item_Lov.Sql_DataView = Nothing
        Me.Item_Lov.Sql_Query = Nothing
        Me.Item_Lov.TabIndex = 0
        Me.Item_Lov.Touch_Screen = False
        Me.Item_Lov.Width = CType(737, Long)
        '
        'Panel_Tab_Lov
        '
        Me.Panel_Tab_Lov.Controls.Add(Me.Item_Lov)
        Me.Panel_Tab_Lov.Location = New System.Drawing.Point(480, 12)
        Me.Panel_Tab_Lov.Name = "Panel_Tab_Lov"
        Me.Panel_Tab_Lov.Size = New System.Drawing.Size(744, 28)
        Me.Panel_Tab_Lov.TabIndex = 55
        Me.Panel_Tab_Lov.Visible = False
        '
        'CmbKitchen
        '
        Me.CmbKitchen.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbKitchen.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbKitchen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbKitchen.FormattingEnabled = True
        Me.CmbKitchen.Location = New System.Drawing.Point(114, 268)
        Me.CmbKitchen.Name = "CmbKitchen"
        Me.CmbKitchen.Size = New System.Drawing.Size(310, 21)
        Me.CmbKitchen.TabIndex = 10
        Me.MastToolTip.SetToolTip(Me.CmbKitchen, "Select Inter Category Name.")
        '
        'LblKitchen
        '
        Me.LblKitchen.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblKitchen.Location = New System.Drawing.Point(6, 268)
        Me.LblKitchen.Name = "LblKitchen"
        Me.LblKitchen.Size = New System.Drawing.Size(103, 21)
        Me.LblKitchen.TabIndex = 183
        Me.LblKitchen.Text = "Kitchen"
        Me.LblKitchen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Ts)
        Me.Controls.Add(Me.Panel_Tab_General)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Panel_Tab_Lov)
        Me.KeyPreview = True
        Me.Name = "FrmItem"
        Me.Text = "FrmItem"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Panel_General.ResumeLayout(False)
        Me.Panel_General.PerformLayout()
        Me.Ts.ResumeLayout(False)
        Me.Ts.PerformLayout()
        Me.Panel_Tab_General.ResumeLayout(False)
        Me.Panel_Tab_Lov.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
