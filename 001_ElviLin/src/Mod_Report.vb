''' <summary>
''' Formats report period captions and brings an already open form to the front by its Tag.
''' </summary>
Module Mod_Report

    ''' <summary>
    ''' Equal dates give a single date, such as "Period : 05/04/Y"; otherwise the caption shows
    ''' "from to" in dd/MM/yyyy.
    ''' </summary>
    Public Function Get_Report_Period(ByVal FrmDt As Date, ByVal ToDt As Date) As String
        If FrmDt <> ToDt Then
            Return "Period : " + Format(FrmDt, "dd/MM/yyyy") + " to " + Format(ToDt, "dd/MM/yyyy")
        Else
            Return "Period : " + Format(FrmDt, "dd/MM/yyyy")
        End If
    End Function

    ''' <summary>
    ''' Compares tags trimmed and case-insensitively; on any error it shows the message and returns
    ''' True, the same as a found form.
    ''' </summary>
    Public Function ChkIfFormOpen(ByVal Tag_Value As String) As Boolean
        Try
            For Each frm As Form In Application.OpenForms
                If LCase(Trim(CStr(frm.Tag))) = LCase(Trim(Tag_Value)) Then
                    frm.Show()
                    frm.BringToFront()
                    frm.Focus()
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            ShowErrorMsg("", "ChkIfFormOpen", ex)
            Return True
        End Try
    End Function

End Module
