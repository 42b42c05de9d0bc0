' Stand-in for Relax_Dll.ItemData (outside library): a text and an id placed as one item in a
' ComboBox or CheckedListBox; the list shows the text.
Namespace Relax_Dll

    Public Class ItemData
        Public Property ItemData_Name As String
        Public Property ItemData_Id As String

        Public Sub New(ByVal Name As String, ByVal Id As String)
            ItemData_Name = Name
            ItemData_Id = Id
        End Sub

        Public Overrides Function ToString() As String
            Return ItemData_Name
        End Function
    End Class

End Namespace
