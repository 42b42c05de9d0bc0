<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects one of four report families through Report_Type. Load builds the extra filter panel
    ''' only for Item_Wise, and ExitScreen removes a different fixed set of cached table names for
    ''' each value.
    ''' </summary>
    Public Enum Report_Sales
        Bill_Wise
        Item_Wise
        SRet_Bill_Wise
        SRet_Item_Wise
    End Enum

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ExitScreen sets this panel visible again when the last Bp_Report in Pan_Rep is closed. While
    ''' a report remains, it leaves the panel's visibility alone.
    ''' </summary>
    Dim Panel_Filter As New Bp_Panel.Bp_Panel
    Dim RepFilt_Prod_Type As New Cls_Report_Filter
    Dim RepFilt_Major As New Cls_Report_Filter
    Dim RepFilt_Minor As New Cls_Report_Filter
    Dim RepFilt_Inter As New Cls_Report_Filter

    ''' <summary>
    ''' Name of a SQL table that ExitScreen drops when the form closes. It starts as Nothing, which
    ''' ExitScreen treats the same as an empty name.
    ''' </summary>
    Dim TmpSqlTable As String

    Dim Drill_Down_Report_Query As String
    Dim Drill_Down_Report_Book_Type As Integer = 1
    Dim MyRep As New Relax_Dll.Bp_Report

    ''' <summary>
    ''' Both values are copied once when the form is constructed. Later changes to the globals do
    ''' not reach this form.
    ''' </summary>
    Dim Prop_Multiple_Company_Code As Integer = Multiple_Company_Code
    Dim Prop_Multiple_Location_Code As Integer = Multiple_Location_Code

    Dim Is_Var_Avail As Boolean = False
    Dim Is_Var_Brand As Boolean = False
    Dim Is_Var_Style As Boolean = False
    Dim Is_Var_Design As Boolean = False
    Dim Is_Var_Colour As Boolean = False
    Dim Is_Var_Size As Boolean = False
    ''' <summary>
    ''' Defaults to Bill_Wise, so a caller that never sets Report_Type gets the Bill_Wise cache
    ''' cleanup and no item filter panel.
    ''' </summary>
    Dim Prop_Tran_Type As Report_Sales = Report_Sales.Bill_Wise

    ''' <summary>
    ''' Load copies Def_MyColour into this theme and applies it to the whole form before DesignForm
    ''' runs.
    ''' </summary>
    Dim MyTheme As New Cls_ColorTheme

    ''' <summary>
    ''' Only InitializeComponent runs here. DesignForm and Designform_Filter are left to Load, so
    ''' Report_Type can still be set between construction and showing the form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even when disposing the components throws.
        Try
            ' A finalizer call passes disposing as False and skips the components. The Nothing
            ' check covers a Dispose that arrives before InitializeComponent has created them.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRep_Sales))
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Tv_RepBar = New System.Windows.Forms.TreeView()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.Pan_Rep = New Bp_Panel.Bp_Panel()
        Me.Pan_Date = New Bp_Panel.Bp_Panel()
        Me.CmdGo = New System.Windows.Forms.Button()
        Me.DtpToDt = New System.Windows.Forms.DateTimePicker()
        Me.DtpFromDt = New System.Windows.Forms.DateTimePicker()
        Me.CmbPeriod = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LblCancel = New System.Windows.Forms.Label()
        Me.ChkRegional = New System.Windows.Forms.CheckBox()
        Me.Pan_Date.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tv_RepBar
        '
        Me.Tv_RepBar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Tv_RepBar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tv_RepBar.Location = New System.Drawing.Point(0, 177)
        Me.Tv_RepBar.Name = "Tv_RepBar"
        Me.Tv_RepBar.ShowLines = False
        Me.Tv_RepBar.Size = New System.Drawing.Size(240, 327)
        Me.Tv_RepBar.TabIndex = 0
        '
        'Lblformhead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(ResourceManager.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems2.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = CBlendItems2
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(ResourceManager.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker2
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(1020, 20)
        Me.Lblformhead.TabIndex = 70
        Me.Lblformhead.Text = "CButton1"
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
        Me.Pan_Rep.TabIndex = 75
        '
        'Pan_Date
        '
        Me.Pan_Date.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Date.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Date.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Date.Controls.Add(Me.LblCancel)
        Me.Pan_Date.Controls.Add(Me.ChkRegional)
        Me.Pan_Date.Controls.Add(Me.CmdGo)
        Me.Pan_Date.Controls.Add(Me.DtpToDt)
        Me.Pan_Date.Controls.Add(Me.DtpFromDt)
        Me.Pan_Date.Controls.Add(Me.CmbPeriod)
        Me.Pan_Date.Controls.Add(Me.Label5)
        Me.Pan_Date.Controls.Add(Me.Label18)
        Me.Pan_Date.Controls.Add(Me.Label19)
        Me.Pan_Date.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Date.Location = New System.Drawing.Point(0, 26)
        Me.Pan_Date.Name = "Pan_Date"
        Me.Pan_Date.Size = New System.Drawing.Size(240, 125)
        Me.Pan_Date.TabIndex = 77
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
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(7, 58)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(73, 21)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "To Date"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(7, 33)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(73, 21)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "From Date"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblCancel
        '
        Me.LblCancel.BackColor = System.Drawing.Color.Transparent
        Me.LblCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCancel.Location = New System.Drawing.Point(4, 87)
        Me.LblCancel.Name = "LblCancel"
        Me.LblCancel.Size = New System.Drawing.Size(76, 21)
        Me.LblCancel.TabIndex = 80
        Me.LblCancel.Text = "Regional"
        Me.LblCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkRegional
        '
        Me.ChkRegional.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRegional.Location = New System.Drawing.Point(86, 89)
        Me.ChkRegional.Name = "ChkRegional"
        Me.ChkRegional.Size = New System.Drawing.Size(20, 20)
        Me.ChkRegional.TabIndex = 79
        Me.ChkRegional.TabStop = False
        Me.ChkRegional.UseVisualStyleBackColor = True
        '
        'FrmRep_Sales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 516)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Date)
        Me.Controls.Add(Me.Pan_Rep)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Tv_RepBar)
        Me.KeyPreview = True
        Me.Name = "FrmRep_Sales"
        Me.Text = "FrmRep_Sales"
        Me.Pan_Date.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Tv_RepBar As System.Windows.Forms.TreeView
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents Pan_Rep As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Date As Bp_Panel.Bp_Panel
    Friend WithEvents DtpToDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpFromDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmbPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CmdGo As System.Windows.Forms.Button
    ''' <summary>
    ''' Despite its name, this label shows the text Regional and sits beside ChkRegional in
    ''' Pan_Date.
    ''' </summary>
    Friend WithEvents LblCancel As System.Windows.Forms.Label
    Friend WithEvents ChkRegional As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Set this before the form loads and keep it unchanged while the form is open. Load and
    ''' ExitScreen both read it, and ExitScreen uses it to pick which cached tables to remove.
    ''' </summary>
    Public Property Report_Type() As Report_Sales
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As Report_Sales)
            Prop_Tran_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Escape closes one open report per press. Only once none remain does it drop the temporary
    ''' table, clear the cache and close the form.
    ''' </summary>
    Private Sub ExitScreen()
        Dim Ctrl_Grp As Control
        Dim Ctrl_Sub As Control
        ' Controls are scanned in collection order, so the report closed is the first Bp_Report
        ' found. Any other control type in Pan_Rep is passed over and never closed here.
        For Each Ctrl_Grp In Pan_Rep.Controls
            If TypeOf Ctrl_Grp Is Relax_Dll.Bp_Report Then
                Ctrl_Grp.Visible = False
                ' Disposing a control removes it from Pan_Rep.Controls, so the loop must not
                ' continue past this point. Both paths below exit straight away.
                Ctrl_Grp.Dispose()
                ' This scans the reports that are still open. If one remains, its grid gets the
                ' focus and the filter panel stays hidden.
                For Each Ctrl_Sub In Pan_Rep.Controls
                    If TypeOf Ctrl_Sub Is Relax_Dll.Bp_Report Then
                        ' Only the first remaining report gets the focus. Any further open reports
                        ' are left as they are.
                        CType(Ctrl_Sub, Relax_Dll.Bp_Report).Dgv_Body.Focus()
                        Exit Sub
                    End If
                Next
                ' With the last report closed, the filter panel is shown again.
                Panel_Filter.Visible = True
                ' Returning here leaves TmpSqlTable, the cached tables and the form itself
                ' untouched until a later press finds no report.
                Exit Sub
            End If
        Next
        ' Nothing compares equal to String.Empty here, so an unset name also skips the drop.
        If TmpSqlTable <> String.Empty Then
            ' Quotes are doubled for the N'' literal and ] is doubled for the bracketed name. The
            ' table is dropped only if it exists as a user table ('U'), so a name with no table
            ' behind it does nothing.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable.Replace("'", "''") & "') and [Type] = 'U') Drop table [" & TmpSqlTable.Replace("]", "]]") & "]"
            ' Example: a name a'b]c gives N'dbo.a''b]c' in the lookup and [a'b]]c] in the Drop, so
            ' neither a quote nor a bracket ends the literal or the identifier early.
            Con.Execute(Sql)

        End If
        ' Only the cached tables for the current Report_Type are removed. Cached data for the
        ' other report types is left in place.
        If Prop_Tran_Type = Report_Sales.Bill_Wise Then
            ' Bill_Wise clears twenty names here, Item_Wise sixteen, SRet_Bill_Wise five and
            ' SRet_Item_Wise four. A cached table whose name is not listed in its branch is not
            ' removed by ExitScreen.
            Con.Remove_DataTable("Sales_MonSum_Report", False)
            Con.Remove_DataTable("Sales_DailySum_Report", False)
            Con.Remove_DataTable("Sales_CtrUserSum_Report", False)
            Con.Remove_DataTable("Sales_Dtl_Report", False)
            Con.Remove_DataTable("Sales_ChequeDtl_Report", False)
            Con.Remove_DataTable("Sales_CreditDtl_Report", False)
            Con.Remove_DataTable("Sales_CreditCardDtl_Report", False)
            Con.Remove_DataTable("Sales_CouponDtl_Report", False)
            Con.Remove_DataTable("Sales_DueDtl_Report", False)
            Con.Remove_DataTable("Sales_CrditNoteDtl_Report", False)

            Con.Remove_DataTable("Sales_TimeMonSum_Report", False)
            Con.Remove_DataTable("Sales_TimeDailySum_Report", False)

            Con.Remove_DataTable("Sales_Profit_MonSum_Report", False)
            Con.Remove_DataTable("Sales_Profit_DailySum_Report", False)
            Con.Remove_DataTable("Sales_Profit_Dtl_Report", False)

            Con.Remove_DataTable("Sales_CustNew_Report", False)
            Con.Remove_DataTable("Sales_CustMis_Report", False)
            Con.Remove_DataTable("Sales_CustSum_Report", False)
            Con.Remove_DataTable("Sales_CustBillWise_Report", False)
            Con.Remove_DataTable("Sales_CustLoyRedem_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.Item_Wise Then
            ' These names belong to the one report type for which Load also calls
            ' Designform_Filter.
            Con.Remove_DataTable("Sales_ProdSum_Report", False)
            Con.Remove_DataTable("Sales_MajorSum_Report", False)
            Con.Remove_DataTable("Sales_MinorSum_Report", False)
            Con.Remove_DataTable("Sales_InterSum_Report", False)

            Con.Remove_DataTable("Sales_MajorGrpSum_Report", False)
            Con.Remove_DataTable("Sales_MinorGrpSum_Report", False)
            Con.Remove_DataTable("Sales_InterGrpSum_Report", False)

            Con.Remove_DataTable("Sales_DistSum_Report", False)
            Con.Remove_DataTable("Sales_DistProdSum_Report", False)
            Con.Remove_DataTable("Sales_DistInvSum_Report", False)
            Con.Remove_DataTable("Sales_DistInvProdSum_Report", False)
            Con.Remove_DataTable("Sales_ProdDtl_Report", False)
            Con.Remove_DataTable("Sales_TaxSum_Report", False)
            Con.Remove_DataTable("Sales_TaxDtl_Report", False)


            Con.Remove_DataTable("Sales_ProfitProdSum_Report", False)
            Con.Remove_DataTable("Sales_ProfitProdDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Sales.SRet_Bill_Wise Then
            ' The sales return names use the SalesRet_ prefix, so they never overlap the Sales_
            ' names cleared by the two sales branches.
            Con.Remove_DataTable("SalesRet_MonSum_Report", False)
            Con.Remove_DataTable("SalesRet_DailySum_Report", False)
            Con.Remove_DataTable("SalesRet_Dtl_Report", False)
            Con.Remove_DataTable("SalesRet_CreditDtl_Report", False)
            Con.Remove_DataTable("SalesRet_CreditNoteDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Sales.SRet_Item_Wise Then
            Con.Remove_DataTable("SalesRet_ProdSum_Report", False)

            Con.Remove_DataTable("SalesRet_ProdDtl_Report", False)
            Con.Remove_DataTable("SalesRet_TaxSum_Report", False)
            Con.Remove_DataTable("SalesRet_TaxDtl_Report", False)

        End If

        ' This clears the status hint set in Load, so it does not stay on screen after the form
        ' closes.
        Show_Message_Status("")

        ' Close raises the form's closing events before Dispose releases the form and its
        ' components through the override above.
        Me.Close()
        Me.Dispose()

    End Sub
    ''' <summary>
    ''' Each Escape press runs ExitScreen once. With two reports open, it takes three presses to
    ''' close the form: two to close the reports and a third to clean up and close.
    ''' </summary>
    Private Sub FrmRep_Sales_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


        ' KeyPreview is on, so the form sees Escape before the focused control does.
        ' SuppressKeyPress stops that control from also acting on it.
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            ExitScreen()
        End If
    End Sub
    Private Sub FrmRep_Sales_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Mono maximizes an MDI child only after it is shown, and DesignForm sizes the panels from the
        ' client area, so the form first takes the size of its parent's client area.
        If Me.MdiParent IsNot Nothing Then Me.Size = Me.MdiParent.Controls.OfType(Of MdiClient)().First().ClientSize

        MyTheme.UserColourTheme = Def_MyColour
        MyTheme.SetThemes(Me, True, False)
        DesignForm()
        ' Bill_Wise and both return types skip Designform_Filter. Changing Report_Type after this
        ' point does not add or remove that panel, but it does change what ExitScreen clears.
        If Prop_Tran_Type = Report_Sales.Item_Wise Then
            Designform_Filter()
        End If
        ' The hint is shown on every load, whatever the Report_Type.
        Show_Message_Status("Press Ctrl to toggle filter in reports")
    End Sub
End Class
