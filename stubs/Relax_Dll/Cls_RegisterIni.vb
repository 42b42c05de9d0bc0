' Stand-in for Relax_Dll.Cls_RegisterIni and Relax_Dll.FrmRegister (outside library).
' PLACEHOLDER: filled by the start-up work.
Namespace Relax_Dll

    Public Class Cls_RegisterIni
        Public ReadOnly Property Get_Installation_Type As String = ""
        Public ReadOnly Property Get_Till_Name As String = ""
        Public ReadOnly Property Get_Server_DataSource As String = ""
        Public ReadOnly Property Get_Server_Password As String = ""
    End Class

    Public Class FrmRegister
        Inherits Form
        Public Property Database_Name As String
    End Class

    Public Class FrmAbout
        Inherits Form
        Public Property About_Connection As ClsConnection
        Public Property Database_Name As String
    End Class

End Namespace
