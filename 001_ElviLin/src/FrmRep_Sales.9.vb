Partial Public Class FrmRep_Sales
    ' PLACEHOLDER: filled by the sales reports work.

    Private Sub Report_Card()
    End Sub

    Private Sub Report_Coupon()
    End Sub

    Private Sub Report_CreditNote()
    End Sub

    Private Sub Report_CustBillWise()
    End Sub

    Private Sub Report_CustLoyRedem()
    End Sub

    Private Sub Report_CustMis()
    End Sub

    Private Sub Report_CustNew()
    End Sub

    Private Sub Report_CustSum()
    End Sub

    Private Sub Report_DistInvProdSum()
    End Sub

    Private Sub Report_DistInvSum()
    End Sub

    Private Sub Report_DistProdSum()
    End Sub

    Private Sub Report_DistSum()
    End Sub

    Private Sub Report_Due()
    End Sub

    Private Sub Report_InterGrpSum()
    End Sub

    Private Sub Report_InterSum()
    End Sub

    Private Sub Report_MajorGrpSum()
    End Sub

    Private Sub Report_MajorSum()
    End Sub

    Private Sub Report_MinorGrpSum()
    End Sub

    Private Sub Report_MinorSum()
    End Sub

    Private Sub Report_OTAMajorGrpSum()
    End Sub

    Private Sub Report_OTAMajorSum()
    End Sub

    Private Sub Report_OTAProdSum()
    End Sub

    Private Sub Report_OTQMajorGrpSum()
    End Sub

    Private Sub Report_OTQMajorSum()
    End Sub

    Private Sub Report_OTQProdSum()
    End Sub

    Private Sub Report_ProdDtl()
    End Sub

    Private Sub Report_ProfitProdDtl()
    End Sub

    Private Sub Report_ProfitProdSum()
    End Sub

    Private Sub Report_SretProdSum()
    End Sub

    Private Sub Report_TaxDtl()
    End Sub

    Private Sub Report_TaxSum()
    End Sub

    Private Sub Report_TimeMonSum()
    End Sub
End Class
