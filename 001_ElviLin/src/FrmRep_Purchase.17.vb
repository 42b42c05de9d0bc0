Partial Public Class FrmRep_Purchase
    ' PLACEHOLDER: filled by the purchase reports work.
    Private Sub Designform_Filter()
    End Sub
    Private Function Get_Default_Filter() As String
        Return ""
    End Function
    Private Function Get_Distributor_Filter() As String
        Return ""
    End Function
    Private Sub Drill_Down_Report(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)
    End Sub
    Private Sub TreeView_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub TreeView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    End Sub
    Private Sub CmbBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub CmbBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    End Sub
    Private Sub Dtp_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub Dtp_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    End Sub
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub Report_AckPendSum()
    End Sub

    Private Sub Report_Annexure1()
    End Sub

    Private Sub Report_Annexure2_Date()
    End Sub

    Private Sub Report_Annexure3()
    End Sub

    Private Sub Report_Annexure5()
    End Sub

    Private Sub Report_Annexure7()
    End Sub

    Private Sub Report_Aud_PrDtl()
    End Sub

    Private Sub Report_BrandSum()
    End Sub

    Private Sub Report_Detail()
    End Sub

    Private Sub Report_DistGrpDetail()
    End Sub

    Private Sub Report_LRClosed()
    End Sub

    Private Sub Report_MajorSum()
    End Sub

    Private Sub Report_MfrSum()
    End Sub

    Private Sub Report_MinorSum()
    End Sub

    Private Sub Report_PRetDailySum()
    End Sub

    Private Sub Report_PRetDetail()
    End Sub

    Private Sub Report_PRetProdDtl()
    End Sub

    Private Sub Report_PRetProdSum()
    End Sub

    Private Sub Report_PRetTaxDtl()
    End Sub

    Private Sub Report_PRetTaxSum()
    End Sub

    Private Sub Report_PoSummary()
    End Sub

    Private Sub Report_ProdSum()
    End Sub

    Private Sub Report_PurRnDailySum()
    End Sub

    Private Sub Report_PurRnMonSum()
    End Sub

    Private Sub Report_PurRnProdDtl()
    End Sub

    Private Sub Report_PurRnProdSum()
    End Sub

    Private Sub Report_PurcStatDistMonSum()
    End Sub

    Private Sub Report_PurcStatDistSum()
    End Sub

    Private Sub Report_ReorderDist()
    End Sub

    Private Sub Report_StiMonSum()
    End Sub

    Private Sub Report_TaxDtl()
    End Sub

    Private Sub Report_TaxSum()
    End Sub
End Class
