Partial Class FrmCustomer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCustomer))
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Me.Ts_Tab_General = New System.Windows.Forms.ToolStripButton
        Me.LblTitle_General = New CButtonLib.CButton
        Me.FuncKey_11 = New System.Windows.Forms.Button
        Me.MastToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChkCustStatus = New System.Windows.Forms.CheckBox
        Me.CmbCustTitle = New System.Windows.Forms.ComboBox
        Me.ChkCustAllowCredit = New System.Windows.Forms.CheckBox
        Me.CmbCustType = New System.Windows.Forms.ComboBox
        Me.CmbCustAreaCode = New System.Windows.Forms.ComboBox
        Me.CmbCustDiscount = New System.Windows.Forms.ComboBox
        Me.DtpMD = New System.Windows.Forms.DateTimePicker
        Me.DtpDOB = New System.Windows.Forms.DateTimePicker
        Me.TxtCustCreditDays = New Relax_Dll.Bp_TextBox
        Me.TxtCustCreditLimit = New Relax_Dll.Bp_TextBox
        Me.TxtCustRemark = New Relax_Dll.Bp_TextBox
        Me.TxtCustPin = New Relax_Dll.Bp_TextBox
        Me.TxtCustCity = New Relax_Dll.Bp_TextBox
        Me.TxtCustPlace = New Relax_Dll.Bp_TextBox
        Me.TxtCustAddr3 = New Relax_Dll.Bp_TextBox
        Me.TxtCustAddr2 = New Relax_Dll.Bp_TextBox
        Me.TxtCustAddr1 = New Relax_Dll.Bp_TextBox
        Me.TxtCustMobile = New Relax_Dll.Bp_TextBox
        Me.TxtCustName = New Relax_Dll.Bp_TextBox
        Me.TxtCustId = New Relax_Dll.Bp_TextBox
        Me.TxtCustPhoneRes = New Relax_Dll.Bp_TextBox
        Me.LblTitle_Address = New CButtonLib.CButton
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripSeparator
        Me.LblTitle_Personal = New CButtonLib.CButton
        Me.Ts_Tab_Search = New System.Windows.Forms.ToolStripButton
        Me.Ts = New System.Windows.Forms.ToolStrip
        Me.LblTitle_Setting = New CButtonLib.CButton
        Me.Lblformhead = New CButtonLib.CButton
        Me.Panel_General = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtCustCode = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel_Tab_Lov = New System.Windows.Forms.Panel
        Me.Cust_Lov = New Relax_Dll.Bp_Lov
        Me.Label14 = New System.Windows.Forms.Label
        Me.FuncKey_7 = New System.Windows.Forms.Button
        Me.Panel_Tab_General = New System.Windows.Forms.Panel
        Me.Panel_Setting = New System.Windows.Forms.Panel
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Panel_Personal = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Panel_Address = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.GrpFuncKey = New System.Windows.Forms.Panel
        Me.FuncKey_Type = New System.Windows.Forms.Button
        Me.FuncKey_8 = New System.Windows.Forms.Button
        Me.FuncKey_9 = New System.Windows.Forms.Button
        Me.FuncKey_10 = New System.Windows.Forms.Button
        Me.FuncKey_12 = New System.Windows.Forms.Button
        Me.FuncKey_1 = New System.Windows.Forms.Button
        Me.FuncKey_2 = New System.Windows.Forms.Button
        Me.FuncKey_3 = New System.Windows.Forms.Button
        Me.FuncKey_4 = New System.Windows.Forms.Button
        Me.FuncKey_5 = New System.Windows.Forms.Button
        Me.FuncKey_6 = New System.Windows.Forms.Button
        Me.Ts.SuspendLayout()
        Me.Panel_General.SuspendLayout()
        Me.Panel_Tab_Lov.SuspendLayout()
        Me.Panel_Tab_General.SuspendLayout()
        Me.Panel_Setting.SuspendLayout()
        Me.Panel_Personal.SuspendLayout()
        Me.Panel_Address.SuspendLayout()
        Me.GrpFuncKey.SuspendLayout()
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
        'LblTitle_General
        '
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.CenterPtTracker = DesignerRectTracker9
        CBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems5.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_General.ColorFillBlend = CBlendItems5
        Me.LblTitle_General.Corners.All = CType(-1, Short)
        Me.LblTitle_General.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_General.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_General.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_General.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_General.Enabled = False
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.FocusPtTracker = DesignerRectTracker10
        Me.LblTitle_General.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle_General.ImageIndex = 0
        Me.LblTitle_General.LabelType = True
        Me.LblTitle_General.Location = New System.Drawing.Point(5, 3)
        Me.LblTitle_General.Name = "LblTitle_General"
        Me.LblTitle_General.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_General.TabIndex = 49
        Me.LblTitle_General.Text = ""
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
        'MastToolTip
        '
        Me.MastToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'ChkCustStatus
        '
        Me.ChkCustStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkCustStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkCustStatus.Location = New System.Drawing.Point(114, 150)
        Me.ChkCustStatus.Name = "ChkCustStatus"
        Me.ChkCustStatus.Size = New System.Drawing.Size(20, 20)
        Me.ChkCustStatus.TabIndex = 6
        Me.MastToolTip.SetToolTip(Me.ChkCustStatus, "Select Customer Status.")
        Me.ChkCustStatus.UseVisualStyleBackColor = True
        '
        'CmbCustTitle
        '
        Me.CmbCustTitle.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbCustTitle.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbCustTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCustTitle.DropDownWidth = 146
        Me.CmbCustTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbCustTitle.FormattingEnabled = True
        Me.CmbCustTitle.Location = New System.Drawing.Point(114, 47)
        Me.CmbCustTitle.Name = "CmbCustTitle"
        Me.CmbCustTitle.Size = New System.Drawing.Size(146, 21)
        Me.CmbCustTitle.TabIndex = 1
        Me.MastToolTip.SetToolTip(Me.CmbCustTitle, "Select Customer Title.")
        '
        'ChkCustAllowCredit
        '
        Me.ChkCustAllowCredit.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkCustAllowCredit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkCustAllowCredit.Location = New System.Drawing.Point(112, 64)
        Me.ChkCustAllowCredit.Name = "ChkCustAllowCredit"
        Me.ChkCustAllowCredit.Size = New System.Drawing.Size(20, 20)
        Me.ChkCustAllowCredit.TabIndex = 14
        Me.MastToolTip.SetToolTip(Me.ChkCustAllowCredit, "Option to Enable/Disable Credit Payment for this Customer")
        Me.ChkCustAllowCredit.UseVisualStyleBackColor = True
        '
        'CmbCustType
        '
        Me.CmbCustType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbCustType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbCustType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCustType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbCustType.FormattingEnabled = True
        Me.CmbCustType.Location = New System.Drawing.Point(114, 123)
        Me.CmbCustType.Name = "CmbCustType"
        Me.CmbCustType.Size = New System.Drawing.Size(360, 21)
        Me.CmbCustType.TabIndex = 5
        Me.MastToolTip.SetToolTip(Me.CmbCustType, "Select Customer Type.")
        '
        'CmbCustAreaCode
        '
        Me.CmbCustAreaCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbCustAreaCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbCustAreaCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCustAreaCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbCustAreaCode.FormattingEnabled = True
        Me.CmbCustAreaCode.Location = New System.Drawing.Point(114, 22)
        Me.CmbCustAreaCode.Name = "CmbCustAreaCode"
        Me.CmbCustAreaCode.Size = New System.Drawing.Size(189, 21)
        Me.CmbCustAreaCode.TabIndex = 6
        Me.MastToolTip.SetToolTip(Me.CmbCustAreaCode, "Select Customer Area Code.")
        '
        'CmbCustDiscount
        '
        Me.CmbCustDiscount.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbCustDiscount.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbCustDiscount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCustDiscount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbCustDiscount.FormattingEnabled = True
        Me.CmbCustDiscount.Location = New System.Drawing.Point(112, 20)
        Me.CmbCustDiscount.Name = "CmbCustDiscount"
        Me.CmbCustDiscount.Size = New System.Drawing.Size(361, 21)
        Me.CmbCustDiscount.TabIndex = 13
        Me.MastToolTip.SetToolTip(Me.CmbCustDiscount, "Select Customer Price Level.")
        '
        'DtpMD
        '
        Me.DtpMD.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpMD.CustomFormat = "dd MMMM"
        Me.DtpMD.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpMD.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpMD.Location = New System.Drawing.Point(114, 48)
        Me.DtpMD.Name = "DtpMD"
        Me.DtpMD.Size = New System.Drawing.Size(189, 21)
        Me.DtpMD.TabIndex = 23
        Me.MastToolTip.SetToolTip(Me.DtpMD, "Select Wedding Anniversary Date of the customer, Year is not required")
        Me.DtpMD.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'DtpDOB
        '
        Me.DtpDOB.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpDOB.CustomFormat = "dd MMMM"
        Me.DtpDOB.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpDOB.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpDOB.Location = New System.Drawing.Point(114, 22)
        Me.DtpDOB.Name = "DtpDOB"
        Me.DtpDOB.Size = New System.Drawing.Size(189, 21)
        Me.DtpDOB.TabIndex = 22
        Me.MastToolTip.SetToolTip(Me.DtpDOB, "Select Date of Birth of the customer, Year is not required")
        Me.DtpDOB.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'TxtCustCreditDays
        '
        Me.TxtCustCreditDays.After_Date = New Date(CType(0, Long))
        Me.TxtCustCreditDays.After_Days = -1
        Me.TxtCustCreditDays.Allow_Minus = False
        Me.TxtCustCreditDays.Allow_UpperCase = False
        Me.TxtCustCreditDays.AllowDouble_Quote = False
        Me.TxtCustCreditDays.AllowSingle_Quote = False
        Me.TxtCustCreditDays.Before_Date = New Date(CType(0, Long))
        Me.TxtCustCreditDays.Before_Days = -1
        Me.TxtCustCreditDays.Date_Validation_Error_Msg = ""
        Me.TxtCustCreditDays.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustCreditDays.DecimalPlace = 0
        Me.TxtCustCreditDays.DecimalRoundOff = 1
        Me.TxtCustCreditDays.DownKey_Move_NextControl = True
        Me.TxtCustCreditDays.EnterKey_Move_NextControl = True
        Me.TxtCustCreditDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustCreditDays.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustCreditDays.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCustCreditDays.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustCreditDays.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustCreditDays.Location = New System.Drawing.Point(428, 63)
        Me.TxtCustCreditDays.MaimumValue = 0
        Me.TxtCustCreditDays.Name = "TxtCustCreditDays"
        Me.TxtCustCreditDays.Regional_Language = ""
        Me.TxtCustCreditDays.Restrict_Background_Color = False
        Me.TxtCustCreditDays.Size = New System.Drawing.Size(45, 21)
        Me.TxtCustCreditDays.TabIndex = 16
        Me.TxtCustCreditDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCustCreditDays.TextBackColor = System.Drawing.Color.White
        Me.TxtCustCreditDays.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustCreditDays.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustCreditDays.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustCreditDays, "Enter Distributor Mobile Number.")
        Me.TxtCustCreditDays.UpKey_Move_NextControl = True
        Me.TxtCustCreditDays.WaterMark_Text = ""
        '
        'TxtCustCreditLimit
        '
        Me.TxtCustCreditLimit.After_Date = New Date(CType(0, Long))
        Me.TxtCustCreditLimit.After_Days = -1
        Me.TxtCustCreditLimit.Allow_Minus = False
        Me.TxtCustCreditLimit.Allow_UpperCase = False
        Me.TxtCustCreditLimit.AllowDouble_Quote = False
        Me.TxtCustCreditLimit.AllowSingle_Quote = False
        Me.TxtCustCreditLimit.Before_Date = New Date(CType(0, Long))
        Me.TxtCustCreditLimit.Before_Days = -1
        Me.TxtCustCreditLimit.Date_Validation_Error_Msg = ""
        Me.TxtCustCreditLimit.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustCreditLimit.DecimalPlace = 0
        Me.TxtCustCreditLimit.DecimalRoundOff = 1
        Me.TxtCustCreditLimit.DownKey_Move_NextControl = True
        Me.TxtCustCreditLimit.EnterKey_Move_NextControl = True
        Me.TxtCustCreditLimit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustCreditLimit.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustCreditLimit.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCustCreditLimit.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustCreditLimit.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustCreditLimit.Location = New System.Drawing.Point(244, 63)
        Me.TxtCustCreditLimit.MaimumValue = 0
        Me.TxtCustCreditLimit.Name = "TxtCustCreditLimit"
        Me.TxtCustCreditLimit.Regional_Language = ""
        Me.TxtCustCreditLimit.Restrict_Background_Color = False
        Me.TxtCustCreditLimit.Size = New System.Drawing.Size(83, 21)
        Me.TxtCustCreditLimit.TabIndex = 15
        Me.TxtCustCreditLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCustCreditLimit.TextBackColor = System.Drawing.Color.White
        Me.TxtCustCreditLimit.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustCreditLimit.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustCreditLimit.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustCreditLimit, "Enter Distributor Mobile Number.")
        Me.TxtCustCreditLimit.UpKey_Move_NextControl = True
        Me.TxtCustCreditLimit.WaterMark_Text = ""
        '
        'TxtCustRemark
        '
        Me.TxtCustRemark.After_Date = New Date(CType(0, Long))
        Me.TxtCustRemark.After_Days = -1
        Me.TxtCustRemark.Allow_Minus = False
        Me.TxtCustRemark.Allow_UpperCase = False
        Me.TxtCustRemark.AllowDouble_Quote = False
        Me.TxtCustRemark.AllowSingle_Quote = False
        Me.TxtCustRemark.Before_Date = New Date(CType(0, Long))
        Me.TxtCustRemark.Before_Days = -1
        Me.TxtCustRemark.Date_Validation_Error_Msg = ""
        Me.TxtCustRemark.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustRemark.DecimalPlace = 0
        Me.TxtCustRemark.DecimalRoundOff = 1
        Me.TxtCustRemark.DownKey_Move_NextControl = True
        Me.TxtCustRemark.EnterKey_Move_NextControl = True
        Me.TxtCustRemark.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustRemark.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustRemark.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Title_Case
        Me.TxtCustRemark.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustRemark.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustRemark.Location = New System.Drawing.Point(114, 74)
        Me.TxtCustRemark.MaimumValue = 0
        Me.TxtCustRemark.Name = "TxtCustRemark"
        Me.TxtCustRemark.Regional_Language = ""
        Me.TxtCustRemark.Restrict_Background_Color = False
        Me.TxtCustRemark.Size = New System.Drawing.Size(189, 21)
        Me.TxtCustRemark.TabIndex = 24
        Me.TxtCustRemark.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCustRemark.TextBackColor = System.Drawing.Color.White
        Me.TxtCustRemark.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustRemark.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustRemark.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustRemark, "Enter any remarks about the customer")
        Me.TxtCustRemark.UpKey_Move_NextControl = True
        Me.TxtCustRemark.WaterMark_Text = ""
        '
        'TxtCustPin
        '
        Me.TxtCustPin.After_Date = New Date(CType(0, Long))
        Me.TxtCustPin.After_Days = -1
        Me.TxtCustPin.Allow_Minus = False
        Me.TxtCustPin.Allow_UpperCase = False
        Me.TxtCustPin.AllowDouble_Quote = False
        Me.TxtCustPin.AllowSingle_Quote = False
        Me.TxtCustPin.Before_Date = New Date(CType(0, Long))
        Me.TxtCustPin.Before_Days = -1
        Me.TxtCustPin.Date_Validation_Error_Msg = ""
        Me.TxtCustPin.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustPin.DecimalPlace = 0
        Me.TxtCustPin.DecimalRoundOff = 1
        Me.TxtCustPin.DownKey_Move_NextControl = True
        Me.TxtCustPin.EnterKey_Move_NextControl = True
        Me.TxtCustPin.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustPin.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustPin.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCustPin.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustPin.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustPin.Location = New System.Drawing.Point(114, 178)
        Me.TxtCustPin.MaimumValue = 999999
        Me.TxtCustPin.MaxLength = 6
        Me.TxtCustPin.Name = "TxtCustPin"
        Me.TxtCustPin.Regional_Language = ""
        Me.TxtCustPin.Restrict_Background_Color = False
        Me.TxtCustPin.Size = New System.Drawing.Size(189, 21)
        Me.TxtCustPin.TabIndex = 12
        Me.TxtCustPin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCustPin.TextBackColor = System.Drawing.Color.White
        Me.TxtCustPin.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustPin.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustPin.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustPin, "Enter Customer Pincode.")
        Me.TxtCustPin.UpKey_Move_NextControl = True
        Me.TxtCustPin.WaterMark_Text = ""
        '
        'TxtCustCity
        '
        Me.TxtCustCity.After_Date = New Date(CType(0, Long))
        Me.TxtCustCity.After_Days = -1
        Me.TxtCustCity.Allow_Minus = False
        Me.TxtCustCity.Allow_UpperCase = False
        Me.TxtCustCity.AllowDouble_Quote = False
        Me.TxtCustCity.AllowSingle_Quote = False
        Me.TxtCustCity.Before_Date = New Date(CType(0, Long))
        Me.TxtCustCity.Before_Days = -1
        Me.TxtCustCity.Date_Validation_Error_Msg = ""
        Me.TxtCustCity.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustCity.DecimalPlace = 0
        Me.TxtCustCity.DecimalRoundOff = 1
        Me.TxtCustCity.DownKey_Move_NextControl = True
        Me.TxtCustCity.EnterKey_Move_NextControl = True
        Me.TxtCustCity.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustCity.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustCity.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Title_Case
        Me.TxtCustCity.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustCity.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustCity.Location = New System.Drawing.Point(114, 152)
        Me.TxtCustCity.MaimumValue = 0
        Me.TxtCustCity.MaxLength = 20
        Me.TxtCustCity.Name = "TxtCustCity"
        Me.TxtCustCity.Regional_Language = ""
        Me.TxtCustCity.Restrict_Background_Color = False
        Me.TxtCustCity.Size = New System.Drawing.Size(189, 21)
        Me.TxtCustCity.TabIndex = 11
        Me.TxtCustCity.TextBackColor = System.Drawing.Color.White
        Me.TxtCustCity.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustCity.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustCity.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustCity, "Enter Customer City.")
        Me.TxtCustCity.UpKey_Move_NextControl = True
        Me.TxtCustCity.WaterMark_Text = ""
        '
        'TxtCustPlace
        '
        Me.TxtCustPlace.After_Date = New Date(CType(0, Long))
        Me.TxtCustPlace.After_Days = -1
        Me.TxtCustPlace.Allow_Minus = False
        Me.TxtCustPlace.Allow_UpperCase = False
        Me.TxtCustPlace.AllowDouble_Quote = False
        Me.TxtCustPlace.AllowSingle_Quote = False
        Me.TxtCustPlace.Before_Date = New Date(CType(0, Long))
        Me.TxtCustPlace.Before_Days = -1
        Me.TxtCustPlace.Date_Validation_Error_Msg = ""
        Me.TxtCustPlace.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustPlace.DecimalPlace = 0
        Me.TxtCustPlace.DecimalRoundOff = 1
        Me.TxtCustPlace.DownKey_Move_NextControl = True
        Me.TxtCustPlace.EnterKey_Move_NextControl = True
        Me.TxtCustPlace.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustPlace.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustPlace.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Title_Case
        Me.TxtCustPlace.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustPlace.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustPlace.Location = New System.Drawing.Point(114, 126)
        Me.TxtCustPlace.MaimumValue = 0
        Me.TxtCustPlace.MaxLength = 20
        Me.TxtCustPlace.Name = "TxtCustPlace"
        Me.TxtCustPlace.Regional_Language = ""
        Me.TxtCustPlace.Restrict_Background_Color = False
        Me.TxtCustPlace.Size = New System.Drawing.Size(189, 21)
        Me.TxtCustPlace.TabIndex = 10
        Me.TxtCustPlace.TextBackColor = System.Drawing.Color.White
        Me.TxtCustPlace.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustPlace.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustPlace.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustPlace, "Enter Customer Place.")
        Me.TxtCustPlace.UpKey_Move_NextControl = True
        Me.TxtCustPlace.WaterMark_Text = ""
        '
        'TxtCustAddr3
        '
        Me.TxtCustAddr3.After_Date = New Date(CType(0, Long))
        Me.TxtCustAddr3.After_Days = -1
        Me.TxtCustAddr3.Allow_Minus = False
        Me.TxtCustAddr3.Allow_UpperCase = False
        Me.TxtCustAddr3.AllowDouble_Quote = False
        Me.TxtCustAddr3.AllowSingle_Quote = False
        Me.TxtCustAddr3.Before_Date = New Date(CType(0, Long))
        Me.TxtCustAddr3.Before_Days = -1
        Me.TxtCustAddr3.Date_Validation_Error_Msg = ""
        Me.TxtCustAddr3.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustAddr3.DecimalPlace = 0
        Me.TxtCustAddr3.DecimalRoundOff = 1
        Me.TxtCustAddr3.DownKey_Move_NextControl = True
        Me.TxtCustAddr3.EnterKey_Move_NextControl = True
        Me.TxtCustAddr3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustAddr3.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustAddr3.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Title_Case
        Me.TxtCustAddr3.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustAddr3.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustAddr3.Location = New System.Drawing.Point(114, 100)
        Me.TxtCustAddr3.MaimumValue = 0
        Me.TxtCustAddr3.MaxLength = 50
        Me.TxtCustAddr3.Name = "TxtCustAddr3"
        Me.TxtCustAddr3.Regional_Language = ""
        Me.TxtCustAddr3.Restrict_Background_Color = False
        Me.TxtCustAddr3.Size = New System.Drawing.Size(360, 21)
        Me.TxtCustAddr3.TabIndex = 9
        Me.TxtCustAddr3.TextBackColor = System.Drawing.Color.White
        Me.TxtCustAddr3.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustAddr3.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustAddr3.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustAddr3, "Enter Customer Address.")
        Me.TxtCustAddr3.UpKey_Move_NextControl = True
        Me.TxtCustAddr3.WaterMark_Text = ""
        '
        'TxtCustAddr2
        '
        Me.TxtCustAddr2.After_Date = New Date(CType(0, Long))
        Me.TxtCustAddr2.After_Days = -1
        Me.TxtCustAddr2.Allow_Minus = False
        Me.TxtCustAddr2.Allow_UpperCase = False
        Me.TxtCustAddr2.AllowDouble_Quote = False
        Me.TxtCustAddr2.AllowSingle_Quote = False
        Me.TxtCustAddr2.Before_Date = New Date(CType(0, Long))
        Me.TxtCustAddr2.Before_Days = -1
        Me.TxtCustAddr2.Date_Validation_Error_Msg = ""
        Me.TxtCustAddr2.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustAddr2.DecimalPlace = 0
        Me.TxtCustAddr2.DecimalRoundOff = 1
        Me.TxtCustAddr2.DownKey_Move_NextControl = True
        Me.TxtCustAddr2.EnterKey_Move_NextControl = True
        Me.TxtCustAddr2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustAddr2.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustAddr2.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Title_Case
        Me.TxtCustAddr2.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustAddr2.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustAddr2.Location = New System.Drawing.Point(113, 75)
        Me.TxtCustAddr2.MaimumValue = 0
        Me.TxtCustAddr2.MaxLength = 50
        Me.TxtCustAddr2.Name = "TxtCustAddr2"
        Me.TxtCustAddr2.Regional_Language = ""
        Me.TxtCustAddr2.Restrict_Background_Color = False
        Me.TxtCustAddr2.Size = New System.Drawing.Size(360, 21)
        Me.TxtCustAddr2.TabIndex = 8
        Me.TxtCustAddr2.TextBackColor = System.Drawing.Color.White
        Me.TxtCustAddr2.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustAddr2.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustAddr2.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustAddr2, "Enter Customer Address.")
        Me.TxtCustAddr2.UpKey_Move_NextControl = True
        Me.TxtCustAddr2.WaterMark_Text = ""
        '
        'TxtCustAddr1
        '
        Me.TxtCustAddr1.After_Date = New Date(CType(0, Long))
        Me.TxtCustAddr1.After_Days = -1
        Me.TxtCustAddr1.Allow_Minus = False
        Me.TxtCustAddr1.Allow_UpperCase = False
        Me.TxtCustAddr1.AllowDouble_Quote = False
        Me.TxtCustAddr1.AllowSingle_Quote = False
        Me.TxtCustAddr1.Before_Date = New Date(CType(0, Long))
        Me.TxtCustAddr1.Before_Days = -1
        Me.TxtCustAddr1.Date_Validation_Error_Msg = ""
        Me.TxtCustAddr1.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustAddr1.DecimalPlace = 0
        Me.TxtCustAddr1.DecimalRoundOff = 1
        Me.TxtCustAddr1.DownKey_Move_NextControl = True
        Me.TxtCustAddr1.EnterKey_Move_NextControl = True
        Me.TxtCustAddr1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustAddr1.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustAddr1.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Title_Case
        Me.TxtCustAddr1.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustAddr1.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustAddr1.Location = New System.Drawing.Point(114, 48)
        Me.TxtCustAddr1.MaimumValue = 0
        Me.TxtCustAddr1.MaxLength = 50
        Me.TxtCustAddr1.Name = "TxtCustAddr1"
        Me.TxtCustAddr1.Regional_Language = ""
        Me.TxtCustAddr1.Restrict_Background_Color = False
        Me.TxtCustAddr1.Size = New System.Drawing.Size(360, 21)
        Me.TxtCustAddr1.TabIndex = 7
        Me.TxtCustAddr1.TextBackColor = System.Drawing.Color.White
        Me.TxtCustAddr1.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustAddr1.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustAddr1.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustAddr1, "Enter Customer Address.")
        Me.TxtCustAddr1.UpKey_Move_NextControl = True
        Me.TxtCustAddr1.WaterMark_Text = ""
        '
        'TxtCustMobile
        '
        Me.TxtCustMobile.After_Date = New Date(CType(0, Long))
        Me.TxtCustMobile.After_Days = -1
        Me.TxtCustMobile.Allow_Minus = False
        Me.TxtCustMobile.Allow_UpperCase = False
        Me.TxtCustMobile.AllowDouble_Quote = False
        Me.TxtCustMobile.AllowSingle_Quote = False
        Me.TxtCustMobile.Before_Date = New Date(CType(0, Long))
        Me.TxtCustMobile.Before_Days = -1
        Me.TxtCustMobile.Date_Validation_Error_Msg = ""
        Me.TxtCustMobile.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustMobile.DecimalPlace = 0
        Me.TxtCustMobile.DecimalRoundOff = 1
        Me.TxtCustMobile.DownKey_Move_NextControl = True
        Me.TxtCustMobile.EnterKey_Move_NextControl = True
        Me.TxtCustMobile.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustMobile.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustMobile.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCustMobile.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustMobile.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustMobile.Location = New System.Drawing.Point(114, 98)
        Me.TxtCustMobile.MaimumValue = 0
        Me.TxtCustMobile.Name = "TxtCustMobile"
        Me.TxtCustMobile.Regional_Language = ""
        Me.TxtCustMobile.Restrict_Background_Color = False
        Me.TxtCustMobile.Size = New System.Drawing.Size(146, 21)
        Me.TxtCustMobile.TabIndex = 3
        Me.TxtCustMobile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCustMobile.TextBackColor = System.Drawing.Color.White
        Me.TxtCustMobile.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustMobile.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustMobile.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustMobile, "Enter Customer Mobile/Phone Number. Empty cannot be entered.")
        Me.TxtCustMobile.UpKey_Move_NextControl = True
        Me.TxtCustMobile.WaterMark_Text = ""
        '
        'TxtCustName
        '
        Me.TxtCustName.After_Date = New Date(CType(0, Long))
        Me.TxtCustName.After_Days = -1
        Me.TxtCustName.Allow_Minus = False
        Me.TxtCustName.Allow_UpperCase = True
        Me.TxtCustName.AllowDouble_Quote = False
        Me.TxtCustName.AllowSingle_Quote = False
        Me.TxtCustName.Before_Date = New Date(CType(0, Long))
        Me.TxtCustName.Before_Days = -1
        Me.TxtCustName.Date_Validation_Error_Msg = ""
        Me.TxtCustName.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustName.DecimalPlace = 0
        Me.TxtCustName.DecimalRoundOff = 1
        Me.TxtCustName.DownKey_Move_NextControl = True
        Me.TxtCustName.EnterKey_Move_NextControl = True
        Me.TxtCustName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustName.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustName.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Title_Case
        Me.TxtCustName.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustName.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustName.Location = New System.Drawing.Point(114, 73)
        Me.TxtCustName.MaimumValue = 0
        Me.TxtCustName.Name = "TxtCustName"
        Me.TxtCustName.Regional_Language = ""
        Me.TxtCustName.Restrict_Background_Color = False
        Me.TxtCustName.Size = New System.Drawing.Size(360, 21)
        Me.TxtCustName.TabIndex = 2
        Me.TxtCustName.TextBackColor = System.Drawing.Color.White
        Me.TxtCustName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustName, "Enter Customer Name, Empty cannot be entered.")
        Me.TxtCustName.UpKey_Move_NextControl = True
        Me.TxtCustName.WaterMark_Text = ""
        '
        'TxtCustId
        '
        Me.TxtCustId.After_Date = New Date(CType(0, Long))
        Me.TxtCustId.After_Days = -1
        Me.TxtCustId.Allow_Minus = False
        Me.TxtCustId.Allow_UpperCase = True
        Me.TxtCustId.AllowDouble_Quote = False
        Me.TxtCustId.AllowSingle_Quote = False
        Me.TxtCustId.Before_Date = New Date(CType(0, Long))
        Me.TxtCustId.Before_Days = -1
        Me.TxtCustId.Date_Validation_Error_Msg = ""
        Me.TxtCustId.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustId.DecimalPlace = 0
        Me.TxtCustId.DecimalRoundOff = 1
        Me.TxtCustId.DownKey_Move_NextControl = True
        Me.TxtCustId.EnterKey_Move_NextControl = True
        Me.TxtCustId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustId.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustId.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Title_Case
        Me.TxtCustId.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustId.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustId.Location = New System.Drawing.Point(114, 21)
        Me.TxtCustId.MaimumValue = 0
        Me.TxtCustId.Name = "TxtCustId"
        Me.TxtCustId.Regional_Language = ""
        Me.TxtCustId.Restrict_Background_Color = False
        Me.TxtCustId.Size = New System.Drawing.Size(146, 21)
        Me.TxtCustId.TabIndex = 0
        Me.TxtCustId.TextBackColor = System.Drawing.Color.White
        Me.TxtCustId.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustId.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustId.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustId, "Enter Customer ID, Leave Empty to auto generate.")
        Me.TxtCustId.UpKey_Move_NextControl = True
        Me.TxtCustId.WaterMark_Text = ""
        '
        'TxtCustPhoneRes
        '
        Me.TxtCustPhoneRes.After_Date = New Date(CType(0, Long))
        Me.TxtCustPhoneRes.After_Days = -1
        Me.TxtCustPhoneRes.Allow_Minus = False
        Me.TxtCustPhoneRes.Allow_UpperCase = False
        Me.TxtCustPhoneRes.AllowDouble_Quote = False
        Me.TxtCustPhoneRes.AllowSingle_Quote = False
        Me.TxtCustPhoneRes.Before_Date = New Date(CType(0, Long))
        Me.TxtCustPhoneRes.Before_Days = -1
        Me.TxtCustPhoneRes.Date_Validation_Error_Msg = ""
        Me.TxtCustPhoneRes.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustPhoneRes.DecimalPlace = 0
        Me.TxtCustPhoneRes.DecimalRoundOff = 1
        Me.TxtCustPhoneRes.DownKey_Move_NextControl = True
        Me.TxtCustPhoneRes.EnterKey_Move_NextControl = True
        Me.TxtCustPhoneRes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustPhoneRes.ForeColor = System.Drawing.Color.Gray
        Me.TxtCustPhoneRes.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCustPhoneRes.Format_Hour = Relax_Dll.Bp_TextBox.Bp_Text_HourFormat._24Hrs
        Me.TxtCustPhoneRes.Format_Year = Relax_Dll.Bp_TextBox.Bp_Text_YearFormat.Full
        Me.TxtCustPhoneRes.Location = New System.Drawing.Point(341, 98)
        Me.TxtCustPhoneRes.MaimumValue = 0
        Me.TxtCustPhoneRes.Name = "TxtCustPhoneRes"
        Me.TxtCustPhoneRes.Regional_Language = ""
        Me.TxtCustPhoneRes.Restrict_Background_Color = False
        Me.TxtCustPhoneRes.Size = New System.Drawing.Size(133, 21)
        Me.TxtCustPhoneRes.TabIndex = 4
        Me.TxtCustPhoneRes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCustPhoneRes.TextBackColor = System.Drawing.Color.White
        Me.TxtCustPhoneRes.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCustPhoneRes.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCustPhoneRes.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtCustPhoneRes, "Enter Customer Phone Number.")
        Me.TxtCustPhoneRes.UpKey_Move_NextControl = True
        Me.TxtCustPhoneRes.WaterMark_Text = ""
        '
        'LblTitle_Address
        '
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Address.CenterPtTracker = DesignerRectTracker11
        CBlendItems6.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems6.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Address.ColorFillBlend = CBlendItems6
        Me.LblTitle_Address.Corners.All = CType(-1, Short)
        Me.LblTitle_Address.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Address.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Address.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Address.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Address.Enabled = False
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Address.FocusPtTracker = DesignerRectTracker12
        Me.LblTitle_Address.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Address.ImageIndex = 0
        Me.LblTitle_Address.LabelType = True
        Me.LblTitle_Address.Location = New System.Drawing.Point(5, 230)
        Me.LblTitle_Address.Name = "LblTitle_Address"
        Me.LblTitle_Address.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Address.TabIndex = 50
        Me.LblTitle_Address.Text = ""
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(6, 25)
        '
        'LblTitle_Personal
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Personal.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Personal.ColorFillBlend = CBlendItems1
        Me.LblTitle_Personal.Corners.All = CType(-1, Short)
        Me.LblTitle_Personal.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Personal.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Personal.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Personal.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Personal.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Personal.FocusPtTracker = DesignerRectTracker2
        Me.LblTitle_Personal.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Personal.ImageIndex = 0
        Me.LblTitle_Personal.LabelType = True
        Me.LblTitle_Personal.Location = New System.Drawing.Point(511, 230)
        Me.LblTitle_Personal.Name = "LblTitle_Personal"
        Me.LblTitle_Personal.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Personal.TabIndex = 52
        Me.LblTitle_Personal.Text = ""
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
        Me.Ts.TabIndex = 52
        Me.Ts.Text = "ToolStrip1"
        '
        'LblTitle_Setting
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Setting.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems2.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Setting.ColorFillBlend = CBlendItems2
        Me.LblTitle_Setting.Corners.All = CType(-1, Short)
        Me.LblTitle_Setting.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Setting.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Setting.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Setting.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Setting.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Setting.FocusPtTracker = DesignerRectTracker4
        Me.LblTitle_Setting.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Setting.ImageIndex = 0
        Me.LblTitle_Setting.LabelType = True
        Me.LblTitle_Setting.Location = New System.Drawing.Point(511, 3)
        Me.LblTitle_Setting.Name = "LblTitle_Setting"
        Me.LblTitle_Setting.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Setting.TabIndex = 51
        Me.LblTitle_Setting.Text = ""
        '
        'Lblformhead
        '
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker5
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems3.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = CBlendItems3
        Me.Lblformhead.Enabled = False
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker6
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 20)
        Me.Lblformhead.TabIndex = 53
        Me.Lblformhead.Text = "CButton1"
        '
        'Panel_General
        '
        Me.Panel_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_General.Controls.Add(Me.TxtCustPhoneRes)
        Me.Panel_General.Controls.Add(Me.Label15)
        Me.Panel_General.Controls.Add(Me.TxtCustMobile)
        Me.Panel_General.Controls.Add(Me.Label20)
        Me.Panel_General.Controls.Add(Me.CmbCustType)
        Me.Panel_General.Controls.Add(Me.Label6)
        Me.Panel_General.Controls.Add(Me.CmbCustTitle)
        Me.Panel_General.Controls.Add(Me.TxtCustName)
        Me.Panel_General.Controls.Add(Me.TxtCustId)
        Me.Panel_General.Controls.Add(Me.ChkCustStatus)
        Me.Panel_General.Controls.Add(Me.Label7)
        Me.Panel_General.Controls.Add(Me.Label4)
        Me.Panel_General.Controls.Add(Me.TxtCustCode)
        Me.Panel_General.Controls.Add(Me.Label3)
        Me.Panel_General.Controls.Add(Me.Label2)
        Me.Panel_General.Controls.Add(Me.Label1)
        Me.Panel_General.Location = New System.Drawing.Point(5, 23)
        Me.Panel_General.Name = "Panel_General"
        Me.Panel_General.Size = New System.Drawing.Size(490, 204)
        Me.Panel_General.TabIndex = 39
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(265, 98)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 21)
        Me.Label15.TabIndex = 51
        Me.Label15.Text = "Res. Phone"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(5, 98)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(103, 21)
        Me.Label20.TabIndex = 47
        Me.Label20.Text = "* Mobile"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(5, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 21)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Customer Type"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 21)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Active"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 21)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "* Name"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCustCode
        '
        Me.TxtCustCode.Location = New System.Drawing.Point(318, 22)
        Me.TxtCustCode.Name = "TxtCustCode"
        Me.TxtCustCode.Size = New System.Drawing.Size(50, 20)
        Me.TxtCustCode.TabIndex = 3
        Me.TxtCustCode.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 21)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Title"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "User Defined Id"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(265, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code"
        Me.Label1.Visible = False
        '
        'Panel_Tab_Lov
        '
        Me.Panel_Tab_Lov.Controls.Add(Me.Cust_Lov)
        Me.Panel_Tab_Lov.Location = New System.Drawing.Point(480, 12)
        Me.Panel_Tab_Lov.Name = "Panel_Tab_Lov"
        Me.Panel_Tab_Lov.Size = New System.Drawing.Size(744, 28)
        Me.Panel_Tab_Lov.TabIndex = 50
        Me.Panel_Tab_Lov.Visible = False
        '
        'Cust_Lov
        '
        Me.Cust_Lov.Allow_Ctrl_Enter = False
        Me.Cust_Lov.Allow_Delete = False
        Me.Cust_Lov.BackColor = System.Drawing.SystemColors.Control
        Me.Cust_Lov.ChildLOV_AlignLeft = False
        Me.Cust_Lov.Column_Caption = Nothing
        Me.Cust_Lov.Column_MultiSelect = Nothing
        Me.Cust_Lov.Column_Sort = Nothing
        Me.Cust_Lov.Column_Sort_Order = Nothing
        Me.Cust_Lov.Column_Width = Nothing
        Me.Cust_Lov.DataTableName = Nothing
        Me.Cust_Lov.Default_Filter = Nothing
        Me.Cust_Lov.Display_SearchFilter = False
        Me.Cust_Lov.DisplayFormat = True
        Me.Cust_Lov.Height = CType(411, Long)
        Me.Cust_Lov.Location = New System.Drawing.Point(2, 2)
        Me.Cust_Lov.Name = "Cust_Lov"
        Me.Cust_Lov.Return_By_Rows = False
        Me.Cust_Lov.Selected_Rows = ""
        Me.Cust_Lov.Show_Data_not_Found = False
        Me.Cust_Lov.Show_SortingColumn = True
        Me.Cust_Lov.Size = New System.Drawing.Size(737, 411)
        Me.Cust_Lov.Sql_DataView = Nothing
        Me.Cust_Lov.Sql_Query = Nothing
        Me.Cust_Lov.TabIndex = 0
        Me.Cust_Lov.Touch_Screen = False
        Me.Cust_Lov.Width = CType(737, Long)
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(5, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(103, 21)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Address 1"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'Panel_Tab_General
        '
        Me.Panel_Tab_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Setting)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Personal)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Address)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_General)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_General)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Address)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Personal)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Setting)
        Me.Panel_Tab_General.Location = New System.Drawing.Point(7, 55)
        Me.Panel_Tab_General.Name = "Panel_Tab_General"
        Me.Panel_Tab_General.Size = New System.Drawing.Size(1007, 459)
        Me.Panel_Tab_General.TabIndex = 51
        '
        'Panel_Setting
        '
        Me.Panel_Setting.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Setting.Controls.Add(Me.CmbCustDiscount)
        Me.Panel_Setting.Controls.Add(Me.Label25)
        Me.Panel_Setting.Controls.Add(Me.TxtCustCreditDays)
        Me.Panel_Setting.Controls.Add(Me.Label28)
        Me.Panel_Setting.Controls.Add(Me.TxtCustCreditLimit)
        Me.Panel_Setting.Controls.Add(Me.Label27)
        Me.Panel_Setting.Controls.Add(Me.ChkCustAllowCredit)
        Me.Panel_Setting.Controls.Add(Me.Label21)
        Me.Panel_Setting.Location = New System.Drawing.Point(511, 22)
        Me.Panel_Setting.Name = "Panel_Setting"
        Me.Panel_Setting.Size = New System.Drawing.Size(490, 204)
        Me.Panel_Setting.TabIndex = 43
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(4, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(103, 21)
        Me.Label25.TabIndex = 47
        Me.Label25.Text = "Discount"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(345, 63)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(77, 21)
        Me.Label28.TabIndex = 37
        Me.Label28.Text = "Credit Days"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(137, 63)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(101, 21)
        Me.Label27.TabIndex = 35
        Me.Label27.Text = "Credit Limit"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(4, 63)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(103, 21)
        Me.Label21.TabIndex = 24
        Me.Label21.Text = "Allow Credit"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_Personal
        '
        Me.Panel_Personal.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Personal.Controls.Add(Me.DtpMD)
        Me.Panel_Personal.Controls.Add(Me.DtpDOB)
        Me.Panel_Personal.Controls.Add(Me.TxtCustRemark)
        Me.Panel_Personal.Controls.Add(Me.Label17)
        Me.Panel_Personal.Controls.Add(Me.Label18)
        Me.Panel_Personal.Controls.Add(Me.Label19)
        Me.Panel_Personal.Location = New System.Drawing.Point(511, 249)
        Me.Panel_Personal.Name = "Panel_Personal"
        Me.Panel_Personal.Size = New System.Drawing.Size(490, 207)
        Me.Panel_Personal.TabIndex = 44
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(5, 74)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(103, 21)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Remarks"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(5, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(103, 21)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Marriage Date"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(5, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(103, 21)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Date of Birth"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_Address
        '
        Me.Panel_Address.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Address.Controls.Add(Me.CmbCustAreaCode)
        Me.Panel_Address.Controls.Add(Me.Label8)
        Me.Panel_Address.Controls.Add(Me.TxtCustPin)
        Me.Panel_Address.Controls.Add(Me.TxtCustCity)
        Me.Panel_Address.Controls.Add(Me.TxtCustPlace)
        Me.Panel_Address.Controls.Add(Me.TxtCustAddr3)
        Me.Panel_Address.Controls.Add(Me.TxtCustAddr2)
        Me.Panel_Address.Controls.Add(Me.TxtCustAddr1)
        Me.Panel_Address.Controls.Add(Me.Label9)
        Me.Panel_Address.Controls.Add(Me.Label10)
        Me.Panel_Address.Controls.Add(Me.Label11)
        Me.Panel_Address.Controls.Add(Me.Label12)
        Me.Panel_Address.Controls.Add(Me.Label13)
        Me.Panel_Address.Controls.Add(Me.Label14)
        Me.Panel_Address.Location = New System.Drawing.Point(5, 249)
        Me.Panel_Address.Name = "Panel_Address"
        Me.Panel_Address.Size = New System.Drawing.Size(490, 207)
        Me.Panel_Address.TabIndex = 41
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(5, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 21)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "AreaCode"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(5, 178)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 21)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "PinCode"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(5, 152)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 21)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "City"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(5, 126)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(103, 21)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Place"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(5, 100)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(103, 21)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Address 3"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(5, 74)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(103, 21)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Address 2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.GrpFuncKey.TabIndex = 49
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
        'FrmCustomer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1034, 558)
        Me.ControlBox = False
        Me.Controls.Add(Me.Ts)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Panel_Tab_Lov)
        Me.Controls.Add(Me.Panel_Tab_General)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.KeyPreview = True
        Me.Name = "FrmCustomer"
        Me.Text = "FrmCust"
        Me.Ts.ResumeLayout(False)
        Me.Ts.PerformLayout()
        Me.Panel_General.ResumeLayout(False)
        Me.Panel_General.PerformLayout()
        Me.Panel_Tab_Lov.ResumeLayout(False)
        Me.Panel_Tab_General.ResumeLayout(False)
        Me.Panel_Setting.ResumeLayout(False)
        Me.Panel_Setting.PerformLayout()
        Me.Panel_Personal.ResumeLayout(False)
        Me.Panel_Personal.PerformLayout()
        Me.Panel_Address.ResumeLayout(False)
        Me.Panel_Address.PerformLayout()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents LblTitle_Address As CButtonLib.CButton
    Friend WithEvents LblTitle_General As CButtonLib.CButton
    Friend WithEvents LblTitle_Personal As CButtonLib.CButton
    Friend WithEvents LblTitle_Setting As CButtonLib.CButton
    Friend WithEvents MastToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Panel_Address As System.Windows.Forms.Panel
    Friend WithEvents Panel_General As System.Windows.Forms.Panel
    Friend WithEvents Panel_Personal As System.Windows.Forms.Panel
    Friend WithEvents Panel_Setting As System.Windows.Forms.Panel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripSeparator
    Private components As System.ComponentModel.IContainer
End Class
