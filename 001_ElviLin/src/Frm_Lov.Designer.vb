Imports Relax_Dll

Partial Class Frm_Lov
    Inherits System.Windows.Forms.Form

    Private Pan_keyPad As Cls_KeyPad
    Private Panel_Function As Cls_BtnPanel

    Private Lbl_Search As Label
    Private Txt_Search As Bp_TextBox
    Private Cust_Lov As Bp_Lov
    Private Btn_Delete As Cls_Button


    Private Txt_Code As Bp_TextBox
    Private Txt_ID As Bp_TextBox

    Private Lbl_Name As Label
    Private Txt_Name As Bp_TextBox

    Private Lbl_Phone As Label
    Private Txt_Phone As Bp_TextBox

    Private Lbl_Addr1 As Label
    Private Txt_Addr1 As Bp_TextBox

    Private Lbl_Addr2 As Label
    Private Txt_Addr2 As Bp_TextBox

    Private Lbl_Addr3 As Label
    Private Txt_Addr3 As Bp_TextBox

    Private Lbl_Place As Label
    Private Txt_Place As Bp_TextBox

End Class
