Partial Class FrmSubMaster
    ' PLACEHOLDER: filled by the sub-masters work.
    Public Property Master_Type() As Screen_Type
        Get
            Return Prop_Master_Type
        End Get
        Set(ByVal value As Screen_Type)
            Prop_Master_Type = value
        End Set
    End Property
    Public Property FromMaster() As Boolean
        Get
            Return Prop_FromMaster
        End Get
        Set(ByVal value As Boolean)
            Prop_FromMaster = value
        End Set
    End Property
    Private Sub ExitScreen()
    End Sub
End Class
