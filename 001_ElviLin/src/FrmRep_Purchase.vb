<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The constructor body runs after the field initializers below, so the filter objects, report
    ''' object and theme already exist when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' MyBase.Dispose sits in Finally so the base form is still released if disposing the
        ' component container throws.
        Try
            ' Managed components are released only on an explicit Dispose; a finalizer call with
            ' disposing False must not touch them.
            If disposing AndAlso components IsNot Nothing Then
                ' This releases whatever was added to the container that InitializeComponent
                ' creates; the child controls themselves are released through the base form.
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRep_Purchase))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Me.CmdGo = New System.Windows.Forms.Button
        Me.DtpToDt = New System.Windows.Forms.DateTimePicker
        Me.DtpFromDt = New System.Windows.Forms.DateTimePicker
        Me.CmbPeriod = New System.Windows.Forms.ComboBox
        Me.LblToDt = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Tv_RepBar = New System.Windows.Forms.TreeView
        Me.Pan_Date = New Bp_Panel.Bp_Panel
        Me.LblCancel = New System.Windows.Forms.Label
        Me.ChkCancel = New System.Windows.Forms.CheckBox
        Me.LblFromDt = New System.Windows.Forms.Label
        Me.Pan_Rep = New Bp_Panel.Bp_Panel
        Me.Lblformhead = New CButtonLib.CButton
        Me.Pan_Date.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdGo
        '
        Me.CmdGo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGo.Location = New System.Drawing.Point(154, 89)
        Me.CmdGo.Name = "CmdGo"
        Me.CmdGo.Size = New System.Drawing.Size(80, 23)
        Me.CmdGo.TabIndex = 77
        Me.CmdGo.Text = "&Go"
        Me.CmdGo.UseVisualStyleBackColor = True
        '
        'DtpToDt
        '
        Me.DtpToDt.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpToDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpToDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpToDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpToDt.Location = New System.Drawing.Point(86, 58)
        Me.DtpToDt.Name = "DtpToDt"
        Me.DtpToDt.Size = New System.Drawing.Size(148, 21)
        Me.DtpToDt.TabIndex = 29
        Me.DtpToDt.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'DtpFromDt
        '
        Me.DtpFromDt.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpFromDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpFromDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpFromDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpFromDt.Location = New System.Drawing.Point(86, 33)
        Me.DtpFromDt.Name = "DtpFromDt"
        Me.DtpFromDt.Size = New System.Drawing.Size(148, 21)
        Me.DtpFromDt.TabIndex = 28
        Me.DtpFromDt.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'CmbPeriod
        '
        Me.CmbPeriod.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbPeriod.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPeriod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbPeriod.FormattingEnabled = True
        Me.CmbPeriod.Location = New System.Drawing.Point(86, 7)
        Me.CmbPeriod.Name = "CmbPeriod"
        Me.CmbPeriod.Size = New System.Drawing.Size(148, 21)
        Me.CmbPeriod.TabIndex = 27
        '
        'LblToDt
        '
        Me.LblToDt.BackColor = System.Drawing.Color.Transparent
        Me.LblToDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblToDt.Location = New System.Drawing.Point(7, 58)
        Me.LblToDt.Name = "LblToDt"
        Me.LblToDt.Size = New System.Drawing.Size(73, 21)
        Me.LblToDt.TabIndex = 25
        Me.LblToDt.Text = "To Date"
        Me.LblToDt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 21)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Period"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Tv_RepBar
        '
        Me.Tv_RepBar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Tv_RepBar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tv_RepBar.Location = New System.Drawing.Point(0, 177)
        Me.Tv_RepBar.Name = "Tv_RepBar"
        Me.Tv_RepBar.ShowLines = False
        Me.Tv_RepBar.Size = New System.Drawing.Size(240, 327)
        Me.Tv_RepBar.TabIndex = 78
        '
        'Pan_Date
        '
        Me.Pan_Date.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Date.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Date.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Date.Controls.Add(Me.LblCancel)
        Me.Pan_Date.Controls.Add(Me.ChkCancel)
        Me.Pan_Date.Controls.Add(Me.CmdGo)
        Me.Pan_Date.Controls.Add(Me.DtpToDt)
        Me.Pan_Date.Controls.Add(Me.DtpFromDt)
        Me.Pan_Date.Controls.Add(Me.CmbPeriod)
        Me.Pan_Date.Controls.Add(Me.Label5)
        Me.Pan_Date.Controls.Add(Me.LblToDt)
        Me.Pan_Date.Controls.Add(Me.LblFromDt)
        Me.Pan_Date.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Date.Location = New System.Drawing.Point(0, 26)
        Me.Pan_Date.Name = "Pan_Date"
        Me.Pan_Date.Size = New System.Drawing.Size(240, 125)
        Me.Pan_Date.TabIndex = 81
        '
        'LblCancel
        '
        Me.LblCancel.BackColor = System.Drawing.Color.Transparent
        Me.LblCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCancel.Location = New System.Drawing.Point(4, 87)
        Me.LblCancel.Name = "LblCancel"
        Me.LblCancel.Size = New System.Drawing.Size(76, 21)
        Me.LblCancel.TabIndex = 78
        Me.LblCancel.Text = "Cancel Only"
        Me.LblCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkCancel
        '
        Me.ChkCancel.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkCancel.Location = New System.Drawing.Point(86, 89)
        Me.ChkCancel.Name = "ChkCancel"
        Me.ChkCancel.Size = New System.Drawing.Size(20, 20)
        Me.ChkCancel.TabIndex = 30
        Me.ChkCancel.TabStop = False
        Me.ChkCancel.UseVisualStyleBackColor = True
        '
        'LblFromDt
        '
        Me.LblFromDt.BackColor = System.Drawing.Color.Transparent
        Me.LblFromDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFromDt.Location = New System.Drawing.Point(7, 33)
        Me.LblFromDt.Name = "LblFromDt"
        Me.LblFromDt.Size = New System.Drawing.Size(73, 21)
        Me.LblFromDt.TabIndex = 24
        Me.LblFromDt.Text = "From Date"
        Me.LblFromDt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Rep
        '
        Me.Pan_Rep.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Rep.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Rep.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Rep.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Rep.Location = New System.Drawing.Point(266, 26)
        Me.Pan_Rep.Name = "Pan_Rep"
        Me.Pan_Rep.Size = New System.Drawing.Size(742, 224)
        Me.Pan_Rep.TabIndex = 80
        '
        'Lblformhead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems1
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker2
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(1020, 20)
        Me.Lblformhead.TabIndex = 79
        Me.Lblformhead.Text = "CButton1"
        '
        'FrmRep_Purchase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 514)
        Me.ControlBox = False
        Me.Controls.Add(Me.Tv_RepBar)
        Me.Controls.Add(Me.Pan_Date)
        Me.Controls.Add(Me.Pan_Rep)
        Me.Controls.Add(Me.Lblformhead)
        Me.KeyPreview = True
        Me.Name = "FrmRep_Purchase"
        Me.Text = "FrmRep_Purchase"
        Me.Pan_Date.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to whatever control each field holds;
    ''' InitializeComponent assigns them all.
    ''' </summary>
    Friend WithEvents CmdGo As System.Windows.Forms.Button
    Friend WithEvents DtpToDt As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' Both date pickers use a Custom format, so they display dates as dd/MM/yyyy regardless of the
    ''' system date style.
    ''' </summary>
    Friend WithEvents DtpFromDt As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' DropDownList style lets the user pick only listed entries, and no entries are added here.
    ''' </summary>
    Friend WithEvents CmbPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents LblToDt As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' The tree sits below Pan_Date and takes the lower left strip of the form, while Pan_Rep fills
    ''' the area to the right.
    ''' </summary>
    Friend WithEvents Tv_RepBar As System.Windows.Forms.TreeView
    Friend WithEvents Pan_Date As Bp_Panel.Bp_Panel
    Friend WithEvents LblFromDt As System.Windows.Forms.Label
    Friend WithEvents Pan_Rep As Bp_Panel.Bp_Panel
    Friend WithEvents Lblformhead As CButtonLib.CButton
    ''' <summary>
    ''' TabStop is False, so keyboard tabbing passes over this check box.
    ''' </summary>
    Friend WithEvents ChkCancel As System.Windows.Forms.CheckBox
    Friend WithEvents LblCancel As System.Windows.Forms.Label

    ''' <summary>
    ''' Each form instance creates its own panel and filter objects, and InitializeComponent adds
    ''' none of them to a Controls collection.
    ''' </summary>
    Private Panel_Filter As New Bp_Panel.Bp_Panel()
    Private RepFilt_Distributor As New Cls_Report_Filter
    Private RepFilt_Prod_Type As New Cls_Report_Filter
    Private RepFilt_Item As New Cls_Report_Filter
    Private RepFilt_Floor As New Cls_Report_Filter
    Private RepFilt_Major As New Cls_Report_Filter
    Private RepFilt_Minor As New Cls_Report_Filter
    Private RepFilt_Inter As New Cls_Report_Filter

    ''' <summary>
    ''' Stays Nothing until some code assigns a table name.
    ''' </summary>
    Private TmpSqlTable As String
    ''' <summary>
    ''' Starts at 1 for every new form.
    ''' </summary>
    Private Drill_Down_Report_Book_Type As Integer = 1

    ''' <summary>
    ''' Each form owns a separate report object.
    ''' </summary>
    Private MyRep As New Relax_Dll.Bp_Report()

    ''' <summary>
    ''' Copied once when the form is created, so later changes to Multiple_Company_Code or
    ''' Multiple_Location_Code do not reach this form.
    ''' </summary>
    Private Prop_Multiple_Company_Code As Integer = Multiple_Company_Code
    Private Prop_Multiple_Location_Code As Integer = Multiple_Location_Code

    ''' <summary>
    ''' All six flags start False.
    ''' </summary>
    Private Is_Var_Avail As Boolean = False
    Private Is_Var_Brand As Boolean = False
    Private Is_Var_Style As Boolean = False
    Private Is_Var_Design As Boolean = False
    Private Is_Var_Colour As Boolean = False
    Private Is_Var_Size As Boolean = False

    ''' <summary>
    ''' Bill_Wise applies until a caller sets Report_Type.
    ''' </summary>
    Private Prop_Tran_Type As Report_Purchase = Report_Purchase.Bill_Wise
    ' <summary>sets the report type </summary>
    Public Property Report_Type() As Report_Purchase
        Get
            ' Returns the stored value as is, with no lookup or recalculation.
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As Report_Purchase)
            ' Any Report_Purchase value is stored without validation.
            Prop_Tran_Type = value
        End Set
    End Property

    ''' <summary>
    ''' A theme object is created for each form instance.
    ''' </summary>
    Private MyTheme As New Cls_ColorTheme

End Class
