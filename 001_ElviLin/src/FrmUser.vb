''' <summary>PLACEHOLDER: filled by its master work.</summary>
Public Class FrmUser
    Inherits System.Windows.Forms.Form
End Class
