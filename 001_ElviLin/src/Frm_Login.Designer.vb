Partial Class Frm_Login
    Inherits System.Windows.Forms.Form

    Private Pan_Logo As Panel
    Private Pb_Logo As PictureBox
    Private Pan_keyPad As Cls_KeyPad
    Private Btn_Enter As Cls_Button
    Private Lbl_Pin As Label
    Private Txt_Pin As Relax_Dll.Bp_TextBox

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'Frm_User
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Name = "Frm_User"
        Me.Text = "Frm_User"
        Me.ResumeLayout(False)

    End Sub
End Class
