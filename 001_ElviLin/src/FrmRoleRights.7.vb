Partial Class FrmRoleRights
    ' PLACEHOLDER: filled by the rights work.
    Friend WithEvents Pan_Fill As Panel
    Friend WithEvents LblRole As Label
    Const FlexMu_Cols As Integer = 0
    Const FlexCfg_Cols As Integer = 0
    Public Property Security_Type() As Role_Security_Type
        Get
            Return Prop_Security_type
        End Get
        Set(ByVal value As Role_Security_Type)
            Prop_Security_type = value
        End Set
    End Property
    Private Sub Exitscreen()
    End Sub
End Class
