' Stand-in for Relax_Dll.ClsMain (outside library): only its item-type numbers are used.
Namespace Relax_Dll

    Public Class ClsMain
        ''' <summary>Mast_Item.Item_Type values that Cls_Tran_Batch tells apart.</summary>
        Public Enum ItemType
            SingleItem = 1
            ComboItem = 2
        End Enum
    End Class

End Namespace
