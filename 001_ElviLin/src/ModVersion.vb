Imports System.IO

Module ModVersion

    ''' <summary>
    ''' Parts of the version string that Exe_Version joins with dots.
    ''' </summary>
    Private Version_Major As Integer = 9
    Private Version_Minor As Integer = 0
    Private Version_Build As Integer = 0
    Private Version_Revision As Integer = 5

    Public Function Exe_Version() As String
        Exe_Version = Version_Major & "." & Version_Minor & "." & Version_Build & "." & Version_Revision
    End Function

    Public Function Version_Convert(ByVal Version_No As String) As Long
        Dim Full_Ver As String
        Full_Ver = ""
        If Version_No = String.Empty Then Version_No = Exe_Version()

        For i = 0 To Version_No.Split(CChar(".")).ToArray.Count - 1
            Full_Ver = Full_Ver & Strings.Right(New String(CChar("0"), 4) & Version_No.Split(CChar(".")).ToArray(i), 4)
        Next
        Return Full_Ver
    End Function

    ''' <summary>
    ''' Pulls an update archive from the ElviLinUpdates database, extracts it with 7z and, if an
    ''' updater executable results, starts it and ends this program.
    ''' </summary>
    Public Sub AutoElviLinUpdate()
        Dim Dt_View As New DataView
        Dim Memory_Stream As New MemoryStream
        Dim Psi As New ProcessStartInfo
        Dim Pss As New Process
        Dim fs1 As FileStream = Nothing

        Try
            If Directory.Exists(MyappPath & "\ElviLin_Updates") = False Then Directory.CreateDirectory(MyappPath & "\ElviLin_Updates")

            ' The zip is created or truncated first, so it stays empty when the update database is
            ' absent.
            fs1 = File.Create(MyappPath & "\ElviLin_Updates\ElviLinUpdates.zip")
            Show_Message_Status("Downloading ElviLin supported files")
            Sql = "select name from master..sysdatabases where name='ElviLinUpdates'"
            Con.Remove_DataTable("ElviLin_Updates", False)
            Con.Fill_DataSet(Sql, "ElviLin_Updates", False)
            ' Any row in the view means the ElviLinUpdates database exists on the server.
            Dt_View = New DataView(Con.Con_DataSet.Tables("ElviLin_Updates"), "", "", DataViewRowState.CurrentRows)
            If Dt_View.Count > 0 Then
                Sql = "select Updt_ServicePack from ElviLinUpdates..Rlx_Updates"
                Memory_Stream = Con.GetByte(Sql)
                Memory_Stream.WriteTo(fs1)
            End If
            ' Both streams are closed here so the zip is fully written and released before 7z
            ' opens it.
            Memory_Stream.Dispose()
            fs1.Dispose()

            Show_Message_Status("Checking ElviLin supported files")
            Psi = New ProcessStartInfo()
            Psi.FileName = """" & MyappPath & "\zip\7z"""
            ' -y answers yes to 7z prompts, so existing extracted files are overwritten without
            ' stopping.
            Psi.Arguments = "  -y x """ & MyappPath & "\ElviLin_Updates\ElviLinUpdates.zip"" -o""" & MyappPath & "\ElviLin_Updates\Extract"
            Psi.WindowStyle = ProcessWindowStyle.Minimized
            Pss = New Process
            Pss.StartInfo = Psi
            Pss.Start()
            ' Waiting ensures extraction is finished before the updater's presence is checked.
            Pss.WaitForExit()

            Show_Message_Status("Start Updating ElviLin supported files")
            If File.Exists(MyappPath & "\ElviLin_Updates\Extract\ElviLinUpdates.exe") = True Then
                Psi = New ProcessStartInfo
                Psi.FileName = """" & MyappPath & "\ElviLin_Updates\Extract\ElviLinUpdates.exe"""
                Psi.Arguments = """" & MyappPath & """"
                Psi.WindowStyle = ProcessWindowStyle.Minimized
                Pss = New Process
                Pss.StartInfo = Psi
                ' The updater receives the application folder; this process then ends at once
                ' without waiting for it.
                Pss.Start()
                End
            End If
        Catch ex As Exception
            ' Releases the zip file handle when a step fails after it was created.
            If fs1 IsNot Nothing Then fs1.Dispose()
            ShowMsg("", "AutoElviLinUpdate", ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Module
