Partial Class FrmDistributor
    ' PLACEHOLDER: filled by the masters work.
    Private Sub ExitScreen()
    End Sub
End Class
