''' <summary>
''' Points the program's shared connection (ModConnect.Con) at the PostgreSQL stand-in that setup.sh
''' starts, as Get_App_Details does from Register.ini.
''' </summary>
Friend Module TestDb
    Private Connected As Boolean

    Friend Sub Connect()
        If Connected Then Exit Sub
        Con.Build_Connection_Server_DataSource("127.0.0.1")
        Con.Build_Connection_String("127.0.0.1", "Elvilin", "elvilin", "")
        Con.Open()
        Con.Initiate_Dll_Connetion(Con)
        Con.Close()
        Connected = True
    End Sub
End Module
