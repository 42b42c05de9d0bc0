' Holds one link between a line of a source transaction and a line of a target transaction, and
' writes that link as a row of Tran_Track_Transaction. A caller sets the seven Track_Dtl_*
' properties and then calls Insert_TranTracking_Detail with a connection. That method joins the
' column list from GetSql_TranTrackDtl with a VALUES list built from the backing fields, and runs
' the statement. It returns an empty string on success, or the exception message on failure; it
' does not throw.
Imports System.Data.OleDb
Public Class Cls_Tran_Tracking
    ''' <summary>
    ''' These are scratch buffers on the instance. Each call rebuilds them from the start, so
    ''' nothing carries over from one insert to the next.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String
    ''' <summary>
    ''' The source side identifies a line by its type text, its transaction number and its line
    ''' serial.
    ''' </summary>
    Private Prop_Dtl_Source_Type As String
    Private Prop_Dtl_Source_No As Long
    Private Prop_Dtl_Source_Sno As Integer

    ''' <summary>
    ''' The target side uses the same three keys as the source side, plus the quantity carried from
    ''' source to target.
    ''' </summary>
    Private Prop_Dtl_Target_Type As String
    Private Prop_Dtl_Target_No As Long
    Private Prop_Dtl_Target_Sno As Integer
    Private Prop_Dtl_Target_Qty As Double

    Property Track_Dtl_Source_Type() As String
        Get
            Return Prop_Dtl_Source_Type
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Source_Type = value
        End Set
    End Property
    Property Track_Dtl_Source_No() As Long
        Get
            Return Prop_Dtl_Source_No
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_Source_No = value
        End Set
    End Property
    Property Track_Dtl_Source_Sno() As Integer
        Get
            Return Prop_Dtl_Source_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Source_Sno = value
        End Set
    End Property
    Property Track_Dtl_Target_Type() As String
        Get
            Return Prop_Dtl_Target_Type
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Target_Type = value
        End Set
    End Property
    Property Track_Dtl_Target_No() As Long
        Get
            Return Prop_Dtl_Target_No
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_Target_No = value
        End Set
    End Property
    Property Track_Dtl_Target_Sno() As Integer
        Get
            Return Prop_Dtl_Target_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Target_Sno = value
        End Set
    End Property
    Property Track_Dtl_Target_Qty() As Double
        Get
            Return Prop_Dtl_Target_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Target_Qty = value
        End Set
    End Property

    ''' <summary>
    ''' The caller must test the result: an empty string means the row was written, and any other
    ''' text is the error message.
    ''' </summary>
    Function Insert_TranTracking_Detail(ByVal Con_Tran As Relax_Dll.ClsConnection) As String
        Dim ResultStr As String = String.Empty
        Try
            Sql_FullQuery = GetSql_TranTrackDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Each single quote inside the type text is doubled, so the value stays one SQL string
            ' literal. For example, PO'X becomes 'PO''X'.
            Sql_FullQuery = Sql_FullQuery & "( '" & Replace(Prop_Dtl_Source_Type, "'", "''") & "'"
            ' Numbers are written into the SQL without quotes. With source PO/12/1, target
            ' GRN/40/3 and quantity 2.5, the statement ends: values ( 'PO', 12, 1, 'GRN', 40, 3,
            ' 2.5).
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Source_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Source_Sno) & ""
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Target_Type, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_No) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_Sno) & ""
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_Qty) & ""
            Sql_FullQuery = Sql_FullQuery & ")"
            ' The statement runs on the connection object the caller passes in, not on a
            ' connection owned by this class.
            Con_Tran.Execute(Sql_FullQuery)
            Return ResultStr
        Catch ex As Exception
            ' Any failure, whether in building the text or in Execute, comes back as its message,
            ' so the caller decides how to report it.
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The order of these columns must match the order of the values appended in
    ''' Insert_TranTracking_Detail, because the values are matched by position.
    ''' </summary>
    Private Function GetSql_TranTrackDtl() As String
        Sql_InsertQuery = "Insert into Tran_Track_Transaction "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Source_Type, Source_Tran_No, Source_Tran_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", Target_Type, Target_Tran_No, Target_Tran_Sno, Target_Tran_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ")"
        Return Sql_InsertQuery
    End Function
End Class
