' Stand-in for the outside library RawPrint: sends a file as it is to a printer queue. Here the
' printer is a CUPS queue, so the file is handed to `lp -d <printer>`.
Namespace RawPrint

    Public Class RawPrinterHelper

        Public Function SendFileToPrinter(ByVal szPrinterName As String, ByVal szFileName As String) As Boolean
            Dim Info As New ProcessStartInfo("lp")
            If szPrinterName <> "" Then Info.Arguments = "-d """ & szPrinterName & """ "
            Info.Arguments &= """" & szFileName.Replace("\", "/") & """"
            Info.UseShellExecute = False
            Using Job As Process = Process.Start(Info)
                Job.WaitForExit()
                Return Job.ExitCode = 0
            End Using
        End Function
    End Class

End Namespace
