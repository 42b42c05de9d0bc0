''' <summary>
''' Supplies the current date and time and converts between dd/MM/yyyy and MM/dd/yyyy strings.
''' Values come from SQL Server through ModConnect.Con, or from the local clock when
''' ModTransaction.ChkOffline is set. The module also builds financial-year filters and works out
''' expiry dates.
''' </summary>
Module Mod_Date_Function

    Function GetSqlDate() As Date
        If ModTransaction.ChkOffline Then Return CType(Date.Today, Date)
        Return CType(ModConnect.Con.GetValue("Select convert(varchar(10),getdate(),101)"), Date)
    End Function

    ''' <summary>
    ''' Server style 108 returns only hh:mi:ss, so the resulting Date carries just a time of day.
    ''' </summary>
    Function GetSqlTime() As Date
        If ModTransaction.ChkOffline Then Return CType(Date.Now.ToString("HH:mm:ss"), Date)
        Return CType(ModConnect.Con.GetValue("Select convert(varchar(10),getdate(),108)"), Date)
    End Function

    Function GetSqlDateTime() As DateTime
        If ModTransaction.ChkOffline Then Return Date.Now
        Return CType(ModConnect.Con.GetValue("Select getdate()"), DateTime)
    End Function

    Function Get_FinYear(ByVal FieldName As String, ByVal Check_Financial_Year_Wise As Boolean, ByVal Date_tobe_Check As String) As Object
        If Check_Financial_Year_Wise = True Then
            Return "(" + FieldName + " between '" + Fn_Year_Begin() + "' and '" + Fn_Year_End() + "')"
        Else
            Return "(" + FieldName + " = '" + Replace(Date_tobe_Check, "'", "''") + "')"
        End If
    End Function

    ''' <summary>
    ''' Financial years run April to March: in month 3 of year Y the range is 04/01/(Y-1) to
    ''' 03/31/Y, and in month 4 it is 04/01/Y to 03/31/(Y+1).
    ''' </summary>
    Function Fn_Year_Begin() As Date
        If Month(Date.Today) >= 4 Then
            Return CDate("04/01/" & Year(Date.Today))
        Else
            Return CDate("04/01/" & Year(Date.Today) - 1)
        End If
    End Function

    Function Fn_Year_End() As Date
        If Month(Date.Today) >= 4 Then
            Return CDate("03/31/" & Year(Date.Today) + 1)
        Else
            Return CDate("03/31/" & Year(Date.Today))
        End If
    End Function

    ''' <summary>
    ''' Swaps the dd/MM/yyyy input to MM/dd/yyyy, adds one month, subtracts one day, then passes the
    ''' result through DatePharse again; 15/01/Y becomes 02/14/Y before that last step.
    ''' </summary>
    Public Function GetExpDt_from_ExpDtFormat(ByVal ExpDate As String) As Object
        Dim FinalDate As Object = CDate(DatePharse(ExpDate, True))
        FinalDate = DateAdd("m", 1, CDate(FinalDate))
        FinalDate = DateAdd("d", -1, CDate(FinalDate))
        FinalDate = DatePharse(FinalDate)
        Return FinalDate
    End Function

    ''' <summary>
    ''' PkdDt_DM is the DateAdd interval, such as "d" or "m", applied ShelfLife times before the
    ''' one-day step back.
    ''' </summary>
    Public Function GetExpDt_from_PkdDtFormat(ByVal PkdDt_DM As String, ByVal PkdDate As String, ByVal ShelfLife As Integer) As Object
        Dim FinalDate As Object = CDate(DatePharse(PkdDate, True))
        FinalDate = DateAdd(PkdDt_DM, ShelfLife, CDate(FinalDate))
        FinalDate = DateAdd("d", -1, CDate(FinalDate))
        FinalDate = DatePharse(FinalDate)
        Return FinalDate
    End Function

    ''' <summary>
    ''' Expects exactly dd/MM/yyyy with two-digit fields. The plain path only swaps the first two
    ''' fields by position, so "31/12/Y" becomes "12/31/Y". The flag routes through DateSerial
    ''' instead, which rolls an out-of-range day or month forward rather than failing.
    ''' </summary>
    Public Function DatePharse(ByVal DDMMYY_dateformat_String As String, Optional ByVal ReturnString_as_DateValue As Boolean = False) As String
        '03/03/2013
        If ReturnString_as_DateValue Then
            Return Format(DateSerial(CInt(Mid(DDMMYY_dateformat_String, 7, 4)), CInt(Mid(DDMMYY_dateformat_String, 4, 2)), CInt(Mid(DDMMYY_dateformat_String, 1, 2))), "MM/dd/yyyy")
        Else
            Return Mid(DDMMYY_dateformat_String, 4, 3) & Mid(DDMMYY_dateformat_String, 1, 3) & Mid(DDMMYY_dateformat_String, 7, 4)
        End If
    End Function
End Module
