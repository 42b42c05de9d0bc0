''' <summary>PLACEHOLDER: filled by the start-up work.</summary>
Public Class SystemDateTimeFormatChange
    Public Shared Sub ChangeDateFormatString(ByVal Pattern As String)
    End Sub
End Class
