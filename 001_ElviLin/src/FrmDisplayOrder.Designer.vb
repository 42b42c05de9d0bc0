<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDisplayOrder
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Me.Lblformhead = New CButtonLib.CButton
        Me.LblTitle_Category = New CButtonLib.CButton
        Me.LblTitle_Item = New CButtonLib.CButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DgvCategory = New System.Windows.Forms.DataGridView
        Me.DgvItem = New System.Windows.Forms.DataGridView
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
        CType(Me.DgvCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvItem, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(1, 1)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 25)
        Me.Lblformhead.TabIndex = 43
        '
        'LblTitle_Category
        '
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Category.ColorFillBlend = cBlendItems2
        Me.LblTitle_Category.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Category.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Category.Enabled = False
        Me.LblTitle_Category.LabelType = True
        Me.LblTitle_Category.Location = New System.Drawing.Point(0, 0)
        Me.LblTitle_Category.Name = "LblTitle_Category"
        Me.LblTitle_Category.Size = New System.Drawing.Size(360, 22)
        Me.LblTitle_Category.TabIndex = 51
        '
        'LblTitle_Item
        '
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems3.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Item.ColorFillBlend = cBlendItems3
        Me.LblTitle_Item.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Item.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Item.Enabled = False
        Me.LblTitle_Item.LabelType = True
        Me.LblTitle_Item.Location = New System.Drawing.Point(378, 0)
        Me.LblTitle_Item.Name = "LblTitle_Item"
        Me.LblTitle_Item.Size = New System.Drawing.Size(360, 22)
        Me.LblTitle_Item.TabIndex = 52
        '
        'DgvCategory
        '
        Me.DgvCategory.AllowUserToAddRows = False
        Me.DgvCategory.AllowUserToDeleteRows = False
        Me.DgvCategory.AllowUserToResizeRows = False
        Me.DgvCategory.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DgvCategory.Location = New System.Drawing.Point(0, 21)
        Me.DgvCategory.MultiSelect = False
        Me.DgvCategory.Name = "DgvCategory"
        Me.DgvCategory.RowHeadersVisible = False
        Me.DgvCategory.Size = New System.Drawing.Size(360, 500)
        Me.DgvCategory.TabIndex = 0
        '
        'DgvItem
        '
        Me.DgvItem.AllowUserToAddRows = False
        Me.DgvItem.AllowUserToDeleteRows = False
        Me.DgvItem.AllowUserToResizeRows = False
        Me.DgvItem.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DgvItem.Location = New System.Drawing.Point(378, 21)
        Me.DgvItem.MultiSelect = False
        Me.DgvItem.Name = "DgvItem"
        Me.DgvItem.RowHeadersVisible = False
        Me.DgvItem.Size = New System.Drawing.Size(360, 500)
        Me.DgvItem.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.LblTitle_Category)
        Me.Panel1.Controls.Add(Me.DgvCategory)
        Me.Panel1.Controls.Add(Me.LblTitle_Item)
        Me.Panel1.Controls.Add(Me.DgvItem)
        Me.Panel1.Location = New System.Drawing.Point(269, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(738, 525)
        Me.Panel1.TabIndex = 34
        '
        'GrpFuncKey
        '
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(12, 607)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 35
        Me.GrpFuncKey.Visible = False
        Me.FuncKey_Type.Name = "FuncKey_Type"
        Me.FuncKey_1.Name = "FuncKey_1"
        Me.FuncKey_2.Name = "FuncKey_2"
        Me.FuncKey_3.Name = "FuncKey_3"
        Me.FuncKey_4.Name = "FuncKey_4"
        Me.FuncKey_5.Name = "FuncKey_5"
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_7.Name = "FuncKey_7"
        Me.FuncKey_8.Name = "FuncKey_8"
        Me.FuncKey_9.Name = "FuncKey_9"
        Me.FuncKey_10.Name = "FuncKey_10"
        Me.FuncKey_11.Name = "FuncKey_11"
        Me.FuncKey_12.Name = "FuncKey_12"
        '
        'FrmDisplayOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1201, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.Name = "FrmDisplayOrder"
        Me.Text = "Display Order"
        CType(Me.DgvCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents LblTitle_Category As CButtonLib.CButton
    Friend WithEvents LblTitle_Item As CButtonLib.CButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DgvCategory As System.Windows.Forms.DataGridView
    Friend WithEvents DgvItem As System.Windows.Forms.DataGridView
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
End Class
