''' <summary>
''' Changes the short date pattern the program sees. There is no machine-wide regional setting to
''' write here (Mono takes the culture from the LANG of the process), so the change reaches this
''' process's culture only: the current thread and threads started later. The caller ends the
''' program right after; it starts with the pattern MM/dd/yyyy when LANG=C (run.sh sets it).
''' </summary>
Public Class SystemDateTimeFormatChange
    Public Shared Sub ChangeDateFormatString(ByVal Pattern As String)
        Dim Culture As Globalization.CultureInfo = CType(Threading.Thread.CurrentThread.CurrentCulture.Clone(), Globalization.CultureInfo)
        Culture.DateTimeFormat.ShortDatePattern = Pattern
        Threading.Thread.CurrentThread.CurrentCulture = Culture
        Globalization.CultureInfo.DefaultThreadCurrentCulture = Culture
    End Sub
End Class
