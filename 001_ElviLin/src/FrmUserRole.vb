''' <summary>PLACEHOLDER: filled by its master work.</summary>
Public Class FrmUserRole
    Inherits System.Windows.Forms.Form
End Class
