<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPurchase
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
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblDist As System.Windows.Forms.Label
    Friend WithEvents TxtDistId As Relax_Dll.Bp_TextBox
    Friend WithEvents LblDistName As System.Windows.Forms.Label
    Friend WithEvents TxtDistCode As Relax_Dll.Bp_TextBox
    Friend WithEvents LblInvNo As System.Windows.Forms.Label
    Friend WithEvents TxtInvNo As Relax_Dll.Bp_TextBox
    Friend WithEvents LblInvDate As System.Windows.Forms.Label
    Friend WithEvents DtpInvDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblPurcDate As System.Windows.Forms.Label
    Friend WithEvents DtpPurcDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Bp_Item As Bp_Panel.Bp_dataGridView
    Friend WithEvents Dgv_Total As ElviLin.Bp_dataGridViewTotal
    Friend WithEvents Dist_Lov As Relax_Dll.Bp_Lov
    Friend WithEvents Item_Lov As Relax_Dll.Bp_Lov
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
        Me.Lblformhead = New CButtonLib.CButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LblDist = New System.Windows.Forms.Label
        Me.TxtDistId = New Relax_Dll.Bp_TextBox
        Me.LblDistName = New System.Windows.Forms.Label
        Me.TxtDistCode = New Relax_Dll.Bp_TextBox
        Me.LblInvNo = New System.Windows.Forms.Label
        Me.TxtInvNo = New Relax_Dll.Bp_TextBox
        Me.LblInvDate = New System.Windows.Forms.Label
        Me.DtpInvDate = New System.Windows.Forms.DateTimePicker
        Me.LblPurcDate = New System.Windows.Forms.Label
        Me.DtpPurcDate = New System.Windows.Forms.DateTimePicker
        Me.Bp_Item = New Bp_Panel.Bp_dataGridView
        Me.Dgv_Total = New ElviLin.Bp_dataGridViewTotal
        Me.Dist_Lov = New Relax_Dll.Bp_Lov
        Me.Item_Lov = New Relax_Dll.Bp_Lov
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
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dgv_Total, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpFuncKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lblformhead
        '
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lblformhead.ColorFillBlend = cBlendItems1
        Me.Lblformhead.Enabled = False
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(1, 1)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 25)
        Me.Lblformhead.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.LblDist)
        Me.Panel1.Controls.Add(Me.TxtDistId)
        Me.Panel1.Controls.Add(Me.LblDistName)
        Me.Panel1.Controls.Add(Me.TxtDistCode)
        Me.Panel1.Controls.Add(Me.LblInvNo)
        Me.Panel1.Controls.Add(Me.TxtInvNo)
        Me.Panel1.Controls.Add(Me.LblInvDate)
        Me.Panel1.Controls.Add(Me.DtpInvDate)
        Me.Panel1.Controls.Add(Me.LblPurcDate)
        Me.Panel1.Controls.Add(Me.DtpPurcDate)
        Me.Panel1.Location = New System.Drawing.Point(0, 22)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1200, 62)
        Me.Panel1.TabIndex = 0
        '
        'LblDist
        '
        Me.LblDist.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblDist.Location = New System.Drawing.Point(4, 8)
        Me.LblDist.Name = "LblDist"
        Me.LblDist.Size = New System.Drawing.Size(110, 18)
        Me.LblDist.Text = "* Distributor"
        Me.LblDist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistId
        '
        Me.TxtDistId.Allow_UpperCase = True
        Me.TxtDistId.EnterKey_Move_NextControl = True
        Me.TxtDistId.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.TxtDistId.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Alpha_Numeric
        Me.TxtDistId.Location = New System.Drawing.Point(120, 8)
        Me.TxtDistId.MaxLength = 30
        Me.TxtDistId.Name = "TxtDistId"
        Me.TxtDistId.Size = New System.Drawing.Size(120, 21)
        Me.TxtDistId.TabIndex = 0
        '
        'LblDistName
        '
        Me.LblDistName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LblDistName.Location = New System.Drawing.Point(246, 8)
        Me.LblDistName.Name = "LblDistName"
        Me.LblDistName.Size = New System.Drawing.Size(330, 18)
        Me.LblDistName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDistCode
        '
        Me.TxtDistCode.Location = New System.Drawing.Point(580, 8)
        Me.TxtDistCode.Name = "TxtDistCode"
        Me.TxtDistCode.Size = New System.Drawing.Size(60, 21)
        Me.TxtDistCode.TabStop = False
        Me.TxtDistCode.Visible = False
        '
        'LblInvNo
        '
        Me.LblInvNo.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblInvNo.Location = New System.Drawing.Point(4, 36)
        Me.LblInvNo.Name = "LblInvNo"
        Me.LblInvNo.Size = New System.Drawing.Size(110, 18)
        Me.LblInvNo.Text = "Invoice No"
        Me.LblInvNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtInvNo
        '
        Me.TxtInvNo.Allow_UpperCase = True
        Me.TxtInvNo.EnterKey_Move_NextControl = True
        Me.TxtInvNo.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.TxtInvNo.Format = Relax_Dll.Bp_TextBox.Bp_Text_Format.Others_Format
        Me.TxtInvNo.Location = New System.Drawing.Point(120, 36)
        Me.TxtInvNo.MaxLength = 30
        Me.TxtInvNo.Name = "TxtInvNo"
        Me.TxtInvNo.Size = New System.Drawing.Size(120, 21)
        Me.TxtInvNo.TabIndex = 1
        '
        'LblInvDate
        '
        Me.LblInvDate.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblInvDate.Location = New System.Drawing.Point(246, 36)
        Me.LblInvDate.Name = "LblInvDate"
        Me.LblInvDate.Size = New System.Drawing.Size(100, 18)
        Me.LblInvDate.Text = "Invoice Date"
        Me.LblInvDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DtpInvDate
        '
        Me.DtpInvDate.CustomFormat = "dd/MM/yyyy"
        Me.DtpInvDate.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.DtpInvDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpInvDate.Location = New System.Drawing.Point(352, 36)
        Me.DtpInvDate.Name = "DtpInvDate"
        Me.DtpInvDate.Size = New System.Drawing.Size(110, 21)
        Me.DtpInvDate.TabIndex = 2
        '
        'LblPurcDate
        '
        Me.LblPurcDate.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblPurcDate.Location = New System.Drawing.Point(466, 36)
        Me.LblPurcDate.Name = "LblPurcDate"
        Me.LblPurcDate.Size = New System.Drawing.Size(110, 18)
        Me.LblPurcDate.Text = "Purchase Date"
        Me.LblPurcDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DtpPurcDate
        '
        Me.DtpPurcDate.CustomFormat = "dd/MM/yyyy"
        Me.DtpPurcDate.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.DtpPurcDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpPurcDate.Location = New System.Drawing.Point(582, 36)
        Me.DtpPurcDate.Name = "DtpPurcDate"
        Me.DtpPurcDate.Size = New System.Drawing.Size(110, 21)
        Me.DtpPurcDate.TabIndex = 3
        '
        'Bp_Item
        '
        Me.Bp_Item.AllowUserToResizeRows = False
        Me.Bp_Item.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bp_Item.BackgroundColor = System.Drawing.Color.White
        Me.Bp_Item.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Bp_Item.Location = New System.Drawing.Point(0, 88)
        Me.Bp_Item.MultiSelect = False
        Me.Bp_Item.Name = "Bp_Item"
        Me.Bp_Item.RowHeadersVisible = False
        Me.Bp_Item.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Bp_Item.Size = New System.Drawing.Size(880, 500)
        Me.Bp_Item.TabIndex = 4
        '
        'Dgv_Total
        '
        Me.Dgv_Total.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dgv_Total.Location = New System.Drawing.Point(884, 88)
        Me.Dgv_Total.Name = "Dgv_Total"
        Me.Dgv_Total.Size = New System.Drawing.Size(300, 200)
        Me.Dgv_Total.TabIndex = 5
        '
        'Dist_Lov
        '
        Me.Dist_Lov.Location = New System.Drawing.Point(120, 60)
        Me.Dist_Lov.Name = "Dist_Lov"
        Me.Dist_Lov.Show_Search = True
        Me.Dist_Lov.Size = New System.Drawing.Size(600, 300)
        Me.Dist_Lov.TabIndex = 6
        Me.Dist_Lov.Visible = False
        '
        'Item_Lov
        '
        Me.Item_Lov.Location = New System.Drawing.Point(120, 120)
        Me.Item_Lov.Name = "Item_Lov"
        Me.Item_Lov.Show_Search = True
        Me.Item_Lov.Size = New System.Drawing.Size(760, 340)
        Me.Item_Lov.TabIndex = 7
        Me.Item_Lov.Visible = False
        '
        'GrpFuncKey
        '
        Me.GrpFuncKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        'FrmPurchase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1201, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.Dist_Lov)
        Me.Controls.Add(Me.Item_Lov)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Bp_Item)
        Me.Controls.Add(Me.Dgv_Total)
        Me.KeyPreview = True
        Me.Name = "FrmPurchase"
        Me.Text = "Purchase Entry"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dgv_Total, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
