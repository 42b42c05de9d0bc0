Partial Class FrmItem
    ' PLACEHOLDER: filled by the masters work.
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False, Optional ByVal Confirmed As Boolean = False)
    End Sub
    Private Sub FunctionKey_Action(ByVal Funct_Key As Object, ByVal Function_Key_Program_Code As Object)
    End Sub
    Private Sub Set_Kitchen()
    End Sub
    Private Sub Set_Item_Tax()
    End Sub
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    End Sub
End Class
