''' <summary>PLACEHOLDER: filled by its master work.</summary>
Public Class FrmDisplayOrder
    Inherits System.Windows.Forms.Form
End Class
