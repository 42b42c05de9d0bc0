<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAlpha_Calc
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Dgv_Total = New ElviLin.Bp_Dgv()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Lbl_total_Lbl = New System.Windows.Forms.Label()
        Me.Lbl_total_Txt = New System.Windows.Forms.Label()
        CType(Me.Dgv_Total, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Dgv_Total
        '
        Me.Dgv_Total.Allow_AlternateColour = False
        Me.Dgv_Total.AllowUserToAddRows = False
        Me.Dgv_Total.AllowUserToDeleteRows = False
        Me.Dgv_Total.AllowUserToResizeRows = False
        Me.Dgv_Total.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Total.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Total.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn1})
        Me.Dgv_Total.EnableHeadersVisualStyles = False
        Me.Dgv_Total.First_Column = ""
        Me.Dgv_Total.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Total.Location = New System.Drawing.Point(2, 2)
        Me.Dgv_Total.Name = "Dgv_Total"
        Me.Dgv_Total.Redraw = True
        Me.Dgv_Total.Restrict_New_Rows = False
        Me.Dgv_Total.RowHeadersVisible = False
        Me.Dgv_Total.Size = New System.Drawing.Size(435, 429)
        Me.Dgv_Total.Sno_Name = ""
        Me.Dgv_Total.StandardTab = True
        Me.Dgv_Total.TabIndex = 0
        Me.Dgv_Total.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'Lbl_total_Lbl
        '
        Me.Lbl_total_Lbl.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_total_Lbl.Location = New System.Drawing.Point(196, 437)
        Me.Lbl_total_Lbl.Name = "Lbl_total_Lbl"
        Me.Lbl_total_Lbl.Size = New System.Drawing.Size(100, 23)
        Me.Lbl_total_Lbl.TabIndex = 1
        Me.Lbl_total_Lbl.Text = "Total :"
        Me.Lbl_total_Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_total_Txt
        '
        Me.Lbl_total_Txt.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_total_Txt.Location = New System.Drawing.Point(302, 437)
        Me.Lbl_total_Txt.Name = "Lbl_total_Txt"
        Me.Lbl_total_Txt.Size = New System.Drawing.Size(135, 23)
        Me.Lbl_total_Txt.TabIndex = 2
        Me.Lbl_total_Txt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmAlpha_Calc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 466)
        Me.Controls.Add(Me.Lbl_total_Txt)
        Me.Controls.Add(Me.Lbl_total_Lbl)
        Me.Controls.Add(Me.Dgv_Total)
        Me.KeyPreview = True
        Me.Name = "FrmAlpha_Calc"
        Me.Text = "Alphabet Calculation"
        CType(Me.Dgv_Total, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Dgv_Total As ElviLin.Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lbl_total_Lbl As System.Windows.Forms.Label
    Friend WithEvents Lbl_total_Txt As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
