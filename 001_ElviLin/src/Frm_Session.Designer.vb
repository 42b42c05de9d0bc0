Partial Class Frm_Session
    Inherits System.Windows.Forms.Form

    Private Pan_Left As Panel
    Private Pan_Right As Panel

    Private Lbl_Session As Label
    Private Btn_Start As Cls_Button
    Private Btn_End As Cls_Button
    Private Btn_Exit As Cls_Button
    Private Lbl_Pend As Label

    Private Pan_Top As Panel
    Private Cmb_Type As ComboBox
    Private Cmb_Period As ComboBox
    Private Cmb_Session As ComboBox
    Private Dtp_From_Date As DateTimePicker
    Private Dtp_To_Date As DateTimePicker
    Private Btn_Refresh As Cls_Button
    Private Btn_Print As Cls_Button
    Private Rtb_Preview As RichTextBox

End Class
