Imports System.Drawing.Printing
Partial Class Cls_Print
    ' PLACEHOLDER: filled by the printing work.
    Public Sub Print_Kot()
    End Sub
    Public Sub Print_Session_Settlement()
    End Sub
    Private Function Get_Multiple_Kitchen_Printer_Name() As String
        Return ""
    End Function
    Private Sub Print_PrintPage_Sales_WinPrint_Job_01(ByVal sender As Object, ByVal e As PrintPageEventArgs)
    End Sub
    Private Sub Print_PrintPage_Sales_WinPrint_Job_02(ByVal sender As Object, ByVal e As PrintPageEventArgs)
    End Sub
End Class
