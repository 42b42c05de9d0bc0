' Stand-in for Relax_Dll.ClsConnection (outside library). PLACEHOLDER: filled by the database work.
Namespace Relax_Dll

    Public Class ClsConnection
        Public ReadOnly Property Con_DataSet As New DataSet
        Public Property Isit_POS As Boolean
        Public Property Data_Local_Path As String
        Public ReadOnly Property Online_Status As Boolean = True

        Public Sub Build_Connection_Server_DataSource(ByVal Server_DataSource As String)
        End Sub
        Public Sub Build_Connection_String(ByVal Server_DataSource As String, ByVal Database As String, ByVal Password As String, ByVal User As String)
        End Sub
        Public Sub Open()
        End Sub
        Public Sub Close()
        End Sub
        Public Sub Initiate_Dll_Connetion(ByVal Connection As ClsConnection)
        End Sub
        Public Function Execute(ByVal Sql As String) As Integer
            Return 0
        End Function
        Public Function GetValue(ByVal Sql As String) As Object
            Return Nothing
        End Function
        Public Function GetValue_Ds(ByVal Field As String, ByVal Table As String, ByVal Condition As String) As Object
            Return Nothing
        End Function
        Public Function GetByte(ByVal Sql As String) As IO.MemoryStream
            Return Nothing
        End Function
        Public Sub Fill_DataSet(ByVal Sql As String, ByVal Table_Name As String, Optional ByVal Keep_Existing As Boolean = False)
        End Sub
        Public Sub Fill_DataSet_Sp(ByVal Procedure_Name As String, ByVal Table_Name As String, ByVal Param_Names As String, ByVal Param_Types As String, ByVal Param_Values As String, Optional ByVal Keep_Existing As Boolean = False)
        End Sub
        Public Sub Remove_DataTable(ByVal Table_Name As String, Optional ByVal Dispose_It As Boolean = False)
        End Sub
        Public Sub Add_DataTable(ByVal Table As DataTable)
        End Sub
        Public Sub BeginTransaction()
        End Sub
        Public Sub CommitTransaction()
        End Sub
        Public Sub RollBack()
        End Sub
    End Class

End Namespace
