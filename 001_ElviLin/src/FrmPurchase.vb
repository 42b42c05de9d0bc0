''' <summary>PLACEHOLDER: filled by the purchase work.</summary>
Public Class FrmPurchase
    Inherits System.Windows.Forms.Form
    Public Property Transaction_Type As ClsTransaction.Transaction
End Class
