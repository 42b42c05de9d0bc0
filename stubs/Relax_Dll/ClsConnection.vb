' Stand-in for Relax_Dll.ClsConnection (outside library): the program's connection to its SQL Server
' database and the DataSet it fills. Here PostgreSQL stands in for SQL Server (Npgsql): the T-SQL the
' program sends is rewritten just before sending (Rewrite, one rule per T-SQL form PostgreSQL cannot
' parse), and what PostgreSQL can take as a function, operator or view is in stubs/sql/01_compat.sql.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

Namespace Relax_Dll

    Public Class ClsConnection
#Region "Declaration"
        Private Prop_Host As String = "127.0.0.1"
        Private Prop_Port As Integer = 5432
        Private Prop_Connection_String As String
        Private Prop_Connection As NpgsqlConnection
        Private Prop_Transaction As NpgsqlTransaction
        ' Column spellings as the schema wrote them (dbo.column_spelling), keyed by lower case.
        Private Prop_Spelling As Dictionary(Of String, String)
        ' Columns of every table in order, and which of them are dates (for '' into a date).
        Private Prop_Table_Columns As Dictionary(Of String, List(Of String))
        Private Prop_Date_Columns As HashSet(Of String)

        ''' <summary>The connection handed to the library's other parts (Bp_Lov) by Initiate_Dll_Connetion.</summary>
        Friend Shared Property Dll_Connection As ClsConnection

        Public ReadOnly Property Con_DataSet As New DataSet
        Public Property Isit_POS As Boolean
        Public Property Data_Local_Path As String
        Public ReadOnly Property Online_Status As Boolean = True
#End Region

#Region "Connection"
        ''' <summary>Server as SQL Server names it: host, optionally ",port" or "\instance" (ignored).</summary>
        Public Sub Build_Connection_Server_DataSource(ByVal Server_DataSource As String)
            Dim Parts() As String = (Server_DataSource & "").Split("\"c)(0).Split(","c)
            Prop_Host = If(Parts(0).Trim = "" Or Parts(0).Trim = ".", "127.0.0.1", Parts(0).Trim)
            If Parts.Length > 1 AndAlso Val(Parts(1)) > 0 Then Prop_Port = CInt(Val(Parts(1)))
        End Sub

        ''' <summary>An empty user logs in as sa. The machine name goes as application name: it is the
        ''' hostname of master..sysprocesses.</summary>
        Public Sub Build_Connection_String(ByVal Server_DataSource As String, ByVal Database As String, ByVal Password As String, ByVal User As String)
            Build_Connection_Server_DataSource(Server_DataSource)
            Dim Builder As New NpgsqlConnectionStringBuilder
            Builder.Host = Prop_Host
            Builder.Port = Prop_Port
            Builder.Database = Database
            Builder.Username = If(User & "" = "", "sa", User)
            Builder.Password = Password
            Builder.ApplicationName = Environment.MachineName
            If TimeZoneInfo.Local.Id.Contains("/") Then Builder.Timezone = TimeZoneInfo.Local.Id
            Builder.Enlist = False
            Prop_Connection_String = Builder.ConnectionString
            Close()
            Prop_Connection = Nothing
        End Sub

        Public Sub Open()
            If Prop_Connection Is Nothing Then Prop_Connection = New NpgsqlConnection(Prop_Connection_String)
            If Prop_Connection.State <> ConnectionState.Open Then Prop_Connection.Open()
            If Prop_Spelling Is Nothing Then Load_Catalogue()
        End Sub

        ''' <summary>Closing rolls back a transaction still open, as SQL Server does.</summary>
        Public Sub Close()
            RollBack()
            If Prop_Connection IsNot Nothing AndAlso Prop_Connection.State <> ConnectionState.Closed Then Prop_Connection.Close()
        End Sub

        Public Sub Initiate_Dll_Connetion(ByVal Connection As ClsConnection)
            Dll_Connection = Connection
        End Sub

        ''' <summary>Runs Work on an open connection: one the caller opened stays open, one opened here is
        ''' closed again.</summary>
        Private Function On_Connection(Of T)(ByVal Work As Func(Of T)) As T
            Dim Was_Open As Boolean = Prop_Connection IsNot Nothing AndAlso Prop_Connection.State = ConnectionState.Open
            Open()
            Try
                Return Work()
            Finally
                If Not Was_Open Then Close()
            End Try
        End Function

        Private Function New_Command(ByVal Sql As String) As NpgsqlCommand
            Return New NpgsqlCommand(Sql, Prop_Connection, Prop_Transaction)
        End Function

        Private Sub Load_Catalogue()
            Prop_Spelling = New Dictionary(Of String, String)
            Prop_Table_Columns = New Dictionary(Of String, List(Of String))
            Prop_Date_Columns = New HashSet(Of String)
            Using Reader = New_Command("select name::text from dbo.column_spelling").ExecuteReader()
                While Reader.Read()
                    Prop_Spelling(Reader.GetString(0).ToLowerInvariant) = Reader.GetString(0)
                End While
            End Using
            Using Reader = New_Command("select table_name::text, column_name::text, data_type::text from information_schema.columns where table_schema = 'public' order by table_name, ordinal_position").ExecuteReader()
                While Reader.Read()
                    If Not Prop_Table_Columns.ContainsKey(Reader.GetString(0)) Then Prop_Table_Columns(Reader.GetString(0)) = New List(Of String)
                    Prop_Table_Columns(Reader.GetString(0)).Add(Reader.GetString(1))
                    If Reader.GetString(2).StartsWith("timestamp") Then Prop_Date_Columns.Add(Reader.GetString(0) & "." & Reader.GetString(1))
                End While
            End Using
        End Sub
#End Region

#Region "Transaction"
        Public Sub BeginTransaction()
            Open()
            Prop_Transaction = Prop_Connection.BeginTransaction()
        End Sub

        Public Sub CommitTransaction()
            Prop_Transaction.Commit()
            Prop_Transaction = Nothing
        End Sub

        ''' <summary>Called from error handlers, also when no transaction was begun.</summary>
        Public Sub RollBack()
            If Prop_Transaction Is Nothing Then Exit Sub
            Try
                If Prop_Transaction.Connection IsNot Nothing Then Prop_Transaction.Rollback()
            Finally
                Prop_Transaction = Nothing
            End Try
        End Sub
#End Region

#Region "Statements"
        ''' <summary>Runs a statement; returns the number of rows it changed.</summary>
        Public Function Execute(ByVal Sql As String) As Integer
            Return On_Connection(Function() New_Command(Rewrite(Sql)).ExecuteNonQuery())
        End Function

        ''' <summary>First column of the first row; Nothing when no row comes back or it is NULL. Values, when
        ''' given, are passed as the parameters @p0, @p1, ... of Sql.</summary>
        Public Function GetValue(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
            Return On_Connection(Function()
                                     Dim Command As NpgsqlCommand = New_Command(Rewrite(Sql))
                                     For i As Integer = 0 To Values.Length - 1
                                         Command.Parameters.AddWithValue("p" & i, Values(i))
                                     Next
                                     Using Reader = Command.ExecuteReader()
                                         If Reader.Read() AndAlso Not Reader.IsDBNull(0) Then Return Reader.GetValue(0)
                                     End Using
                                     Return Nothing
                                 End Function)
        End Function

        Public Function GetByte(ByVal Sql As String) As IO.MemoryStream
            Dim Value As Object = GetValue(Sql)
            If Value Is Nothing Then Return Nothing
            Return New IO.MemoryStream(CType(Value, Byte()))
        End Function

        ''' <summary>Fills the DataSet table Table_Name with the rows of Sql, replacing a table of that name
        ''' unless Keep_Existing, which adds the rows to it.</summary>
        Public Sub Fill_DataSet(ByVal Sql As String, ByVal Table_Name As String, Optional ByVal Keep_Existing As Boolean = False)
            Fill(Sql, Table_Name, Keep_Existing, Function() New_Command(Rewrite(Sql)))
        End Sub

        ''' <summary>Calls a procedure (a function returning a table) with parameters given as lists:
        ''' names "@A,@B", types "int,Varchar", values "1,Name" (the last value takes any further commas).</summary>
        Public Sub Fill_DataSet_Sp(ByVal Procedure_Name As String, ByVal Table_Name As String, ByVal Param_Names As String, ByVal Param_Types As String, ByVal Param_Values As String, Optional ByVal Keep_Existing As Boolean = False)
            Dim Names() As String = Param_Names.Split(","c)
            Dim Types() As String = Param_Types.Split(","c)
            Dim Values() As String = (Param_Values & "").Split(New Char() {","c}, Names.Length)
            Fill(Procedure_Name, Table_Name, Keep_Existing,
                 Function()
                     Dim Cmd As NpgsqlCommand = New_Command("")
                     Dim Args As New List(Of String)
                     For i As Integer = 0 To Names.Length - 1
                         Dim Value As String = If(i < Values.Length, Values(i), "")
                         Select Case Types(i).Trim.ToLowerInvariant
                             Case "int", "integer", "bigint", "smallint"
                                 Cmd.Parameters.AddWithValue("p" & i, NpgsqlDbType.Integer, CInt(Val(Value)))
                             Case "date", "datetime", "smalldatetime"
                                 Cmd.Parameters.AddWithValue("p" & i, NpgsqlDbType.Timestamp, If(Value.Trim = "", CObj(DBNull.Value), Date.Parse(Value, CultureInfo.InvariantCulture)))
                             Case Else
                                 Cmd.Parameters.AddWithValue("p" & i, NpgsqlDbType.Text, Value)
                         End Select
                         Args.Add("@p" & i)
                     Next
                     Cmd.CommandText = "select * from " & Procedure_Name & "(" & String.Join(", ", Args) & ")"
                     Return Cmd
                 End Function)
        End Sub

        Private Sub Fill(ByVal Sql As String, ByVal Table_Name As String, ByVal Keep_Existing As Boolean, ByVal Make_Command As Func(Of NpgsqlCommand))
            Dim Table As DataTable = Con_DataSet.Tables(Table_Name)
            If Table Is Nothing Or Not Keep_Existing Then Table = New DataTable(Table_Name)
            On_Connection(Function()
                              Using Adapter As New NpgsqlDataAdapter(Make_Command())
                                  Adapter.Fill(Table)
                              End Using
                              Return 0
                          End Function)
            Restore_Column_Names(Table, Sql)
            If Table.DataSet Is Nothing Then
                Remove_DataTable(Table_Name)
                Con_DataSet.Tables.Add(Table)
            End If
        End Sub

        ''' <summary>A result column comes back as the statement spells it (with capitals), else as the schema does,
        ''' instead of PostgreSQL's lower case. Duplicates keep their number (Bill_No1).</summary>
        Private Sub Restore_Column_Names(ByVal Table As DataTable, ByVal Sql As String)
            For Each Column As DataColumn In Table.Columns
                Dim Name As String = Column.ColumnName
                If Name <> Name.ToLowerInvariant Then Continue For
                Dim Parts As Match = Regex.Match(Name, "^(\w+?)(\d*)$")
                If Not Parts.Success Then Continue For
                For Each Base As String In {Name, Parts.Groups(1).Value}
                    Dim Spelled As Match = (From m As Match In Regex.Matches(Sql, "\b" & Base & "\b", RegexOptions.IgnoreCase) Where m.Value <> Base).FirstOrDefault
                    If Spelled IsNot Nothing Then
                        Column.ColumnName = Spelled.Value & Name.Substring(Base.Length)
                        Exit For
                    ElseIf Prop_Spelling IsNot Nothing AndAlso Prop_Spelling.ContainsKey(Base) Then
                        Column.ColumnName = Prop_Spelling(Base) & Name.Substring(Base.Length)
                        Exit For
                    End If
                Next
            Next
        End Sub
#End Region

#Region "DataSet"
        Public Function GetValue_Ds(ByVal Field As String, ByVal Table As String, ByVal Condition As String) As Object
            If Con_DataSet.Tables(Table) Is Nothing Then Return Nothing
            Dim Rows() As DataRow = Con_DataSet.Tables(Table).Select(Condition)
            If Rows.Length = 0 Then Return Nothing
            Return Rows(0)(Field)
        End Function

        Public Sub Remove_DataTable(ByVal Table_Name As String, Optional ByVal Dispose_It As Boolean = False)
            Dim Table As DataTable = Con_DataSet.Tables(Table_Name)
            If Table Is Nothing Then Exit Sub
            Con_DataSet.Tables.Remove(Table)
            If Dispose_It Then Table.Dispose()
        End Sub

        Public Sub Add_DataTable(ByVal Table As DataTable)
            Remove_DataTable(Table.TableName)
            Con_DataSet.Tables.Add(Table)
        End Sub
#End Region

#Region "T-SQL rewrite"
        ' A string literal is masked as \x01<n>\x02 while the rules run, so they only see code.
        Private Const Lit As String = "\x01(\d+)\x02"

        ''' <summary>Rewrites the T-SQL forms PostgreSQL cannot parse. Each rule is one form.</summary>
        Friend Function Rewrite(ByVal Sql As String) As String
            Dim Literals As New List(Of String)
            Dim Code As String = Regex.Replace(Sql, "'(?:[^']|'')*'", Function(m)
                                                                          Literals.Add(m.Value)
                                                                          Return ChrW(1) & (Literals.Count - 1) & ChrW(2)
                                                                      End Function)
            Code = Rewrite_Code(Code, Literals)
            Return Regex.Replace(Code, Lit, Function(m) Literals(CInt(m.Groups(1).Value)))
        End Function

        Private Function Rewrite_Code(ByVal Code As String, ByVal Literals As List(Of String)) As String
            Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

            ' IF [NOT] EXISTS (query) [BEGIN] statement [END]  ->  a DO block.
            Dim Cond As Match = Regex.Match(Code, "^\s*if\s+(not\s+)?exists\s*\(", Opt)
            If Cond.Success Then
                Dim Close_At As Integer = Closing_Paren(Code, Cond.Index + Cond.Length - 1)
                Dim Body As String = Code.Substring(Close_At + 1)
                Dim Block As Match = Regex.Match(Body, "^\s*begin\s+(.*?)\s*end\s*;?\s*$", Opt)
                If Block.Success Then Body = Block.Groups(1).Value
                Return "do $$begin if " & Cond.Groups(1).Value & "exists (" &
                    Rewrite_Code(Code.Substring(Cond.Index + Cond.Length, Close_At - Cond.Index - Cond.Length), Literals) &
                    ") then " & Rewrite_Code(Body, Literals) & "; end if; end$$"
            End If

            ' N'text' -> 'text'
            Code = Regex.Replace(Code, "(?<!\w)N(?=\x01)", "", Opt)
            ' Table hints: with (nolock), (nolock)
            Code = Regex.Replace(Code, "(\bwith\s*)?\(\s*nolock\s*\)", "", Opt)

            ' PIVOT (sum(v) FOR col IN ([a],[b])) p: dropped, each [a] elsewhere becomes
            ' "case when col = 'a' then v end" (the query already groups what PIVOT grouped).
            Dim Pivot As Match = Regex.Match(Code, "\bpivot\s*\(\s*\w+\s*\(\s*([\w.]+)\s*\)\s*for\s+([\w.]+)\s+in\s*\(([^)]*)\)\s*\)\s*\w*", Opt)
            If Pivot.Success Then
                Code = Code.Remove(Pivot.Index, Pivot.Length)
                For Each Item As Match In Regex.Matches(Pivot.Groups(3).Value, "\[([^\]]*)\]")
                    Code = Code.Replace(Item.Value, "case when " & Pivot.Groups(2).Value & " = '" & Item.Groups(1).Value & "' then " & Pivot.Groups(1).Value & " end")
                Next
            End If
            ' Column alias as 'text' -> as "text"
            Code = Regex.Replace(Code, "\bas\s+" & Lit, Function(m) "as """ & Literals(CInt(m.Groups(1).Value)).Trim("'"c).Replace("''", "'") & """", Opt)

            ' [name] -> name
            Code = Regex.Replace(Code, "\[((?:[^\]]|\]\])*)\]", Function(m) m.Groups(1).Value.Replace("]]", "]"))
            ' Db..Object -> Db.Object (other databases are schemas); "from .Object" -> Object
            Code = Regex.Replace(Code, "(\w+)\.\.(?=\w)", "$1.")
            Code = Regex.Replace(Code, "\b(from\s+)\.(?=\w)", "$1", Opt)

            ' varchar(max) -> text; cast(x as money) -> numeric
            Code = Regex.Replace(Code, "\bn?varchar\s*\(\s*max\s*\)", "text", Opt)
            Code = Regex.Replace(Code, "\bas\s+money\b", "as numeric", Opt)
            ' CONVERT(type, x [, style]) -> cast, through to_char for the date styles 101, 107, 108
            Code = Replace_Calls(Code, "convert", Function(Args)
                                                      Dim Value As String = Args(1)
                                                      If Args.Count > 2 Then
                                                          Select Case Val(Args(2))
                                                              Case 101 : Value = "to_char(" & Value & ", 'MM/DD/YYYY')"
                                                              Case 107 : Value = "to_char(" & Value & ", 'Mon DD, YYYY')"
                                                              Case 108 : Value = "to_char(" & Value & ", 'HH24:MI:SS')"
                                                          End Select
                                                      End If
                                                      Return "cast(" & Value & " as " & Args(0) & ")"
                                                  End Function)
            ' DATEPART(hh, x), DATEADD(hour, n, x): the date part becomes text for the functions of the same name.
            Code = Regex.Replace(Code, "\b(datepart|dateadd)\s*\(\s*(\w+)\s*,", "$1('$2',", Opt)

            ' STUFF((SELECT sep + x FROM ... FOR XML PATH(''), TYPE).value(...), 1, 1, '') -> string_agg
            Code = Replace_Calls(Code, "stuff", Function(Args)
                                                    Dim Agg As Match = Regex.Match(Args(0), "^\s*\(\s*select\s+(distinct\s+)?(" & Lit & ")\s*\+\s*(.*?)\s+(from\s.*?)(\s+order\s+by\s+[\w\s,]*?)?\s*for\s+xml\s+path\s*\(\s*" & Lit & "\s*\)\s*(,\s*type\s*)?\)\s*\.\s*value\s*\(.*\)\s*$", Opt)
                                                    If Not Agg.Success Then Return Nothing
                                                    Return "(select string_agg(x, " & Agg.Groups(2).Value & " order by x) from (select " & Agg.Groups(1).Value & Agg.Groups(4).Value & " as x " & Agg.Groups(5).Value & ") s)"
                                                End Function)

            ' SELECT TOP n ... -> SELECT ... LIMIT n
            Dim Top As Match = Regex.Match(Code, "\bselect(\s+distinct)?\s+top\s*\(?\s*(\d+)\s*\)?", Opt)
            If Top.Success Then
                Code = Code.Remove(Top.Index, Top.Length).Insert(Top.Index, "select" & Top.Groups(1).Value & " ").TrimEnd(" "c, ";"c, vbCr, vbLf, vbTab) & " limit " & Top.Groups(2).Value
            End If
            ' SELECT list INTO table FROM ... -> CREATE TABLE table AS SELECT list FROM ...
            Code = Regex.Replace(Code, "^\s*select\s+(.*?)\s+into\s+([\w.]+)\s+(from\s.*)$", "create table $2 as select $1 $3", Opt)
            ' Procedure 'a', 'b' -> select procedure('a', 'b')
            Code = Regex.Replace(Code, "^\s*(sp_\w+)\s+(" & Lit & "(?:\s*,\s*" & Lit & ")*)\s*;?\s*$", "select $1($2)", Opt)

            ' '' (or a time alone) into a date column: SQL Server reads it as 1 Jan 1900.
            Return Date_Defaults(Code, Literals)
        End Function

        ''' <summary>Index of the parenthesis closing the one at Open_At.</summary>
        Private Shared Function Closing_Paren(ByVal Code As String, ByVal Open_At As Integer) As Integer
            Dim Depth As Integer = 0
            For i As Integer = Open_At To Code.Length - 1
                If Code(i) = "("c Then Depth += 1
                If Code(i) = ")"c Then Depth -= 1
                If Depth = 0 Then Return i
            Next
            Return Code.Length - 1
        End Function

        ''' <summary>Replaces each call Name(args) by what Make returns for its arguments (split at top-level
        ''' commas, trimmed); Nothing leaves the call as it is.</summary>
        Private Shared Function Replace_Calls(ByVal Code As String, ByVal Name As String, ByVal Make As Func(Of List(Of String), String)) As String
            Dim Start As Integer = 0
            Do
                Dim Found As Match = Regex.Match(Code.Substring(Start), "\b" & Name & "\s*\(", RegexOptions.IgnoreCase)
                If Not Found.Success Then Return Code
                Dim Open_At As Integer = Start + Found.Index + Found.Length - 1
                Dim Close_At As Integer = Closing_Paren(Code, Open_At)
                Dim Args As New List(Of String)
                Dim Depth As Integer = 0, Arg_Start As Integer = Open_At + 1
                For i As Integer = Open_At + 1 To Close_At
                    If Code(i) = "("c Then Depth += 1
                    If Code(i) = ")"c Then Depth -= 1
                    If (Code(i) = ","c And Depth = 0) Or i = Close_At Then
                        Args.Add(Code.Substring(Arg_Start, i - Arg_Start).Trim)
                        Arg_Start = i + 1
                    End If
                Next
                Dim Made As String = Make(Args)
                If Made Is Nothing Then
                    Start = Open_At + 1
                Else
                    Code = Code.Substring(0, Start + Found.Index) & Made & Code.Substring(Close_At + 1)
                    Start = Start + Found.Index + Made.Length
                End If
            Loop
        End Function

        ''' <summary>In INSERT INTO t [(cols)] VALUES (...) and in "col = value" of INSERT/UPDATE t, an
        ''' empty or time-only literal for a date column of t becomes a date on 1 Jan 1900.</summary>
        Private Function Date_Defaults(ByVal Code As String, ByVal Literals As List(Of String)) As String
            Dim Target As Match = Regex.Match(Code, "^\s*(?:insert\s+into|update)\s+([\w.]+)", RegexOptions.IgnoreCase)
            If Not Target.Success OrElse Prop_Table_Columns Is Nothing Then Return Code
            Dim Table As String = Target.Groups(1).Value.ToLowerInvariant
            If Not Prop_Table_Columns.ContainsKey(Table) Then Return Code
            Dim Fix = Sub(Column As String, Literal_No As Integer)
                          Dim Text As Match = Regex.Match(Literals(Literal_No), "^'\s*(\d{1,2}:\d{2}(:\d{2})?\s*([AP]M)?)?\s*'$", RegexOptions.IgnoreCase)
                          If Text.Success And Prop_Date_Columns.Contains(Table & "." & Column.Trim.ToLowerInvariant) Then
                              Literals(Literal_No) = "'01/01/1900 " & Text.Groups(1).Value & "'"
                          End If
                      End Sub
            Dim Insert As Match = Regex.Match(Code, "^\s*insert\s+into\s+[\w.]+\s*(?:\(([^)]*)\))?\s*values\s*\((.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Insert.Success Then
                Dim Columns As List(Of String) = If(Insert.Groups(1).Success, Insert.Groups(1).Value.Split(","c).ToList, Prop_Table_Columns(Table))
                Dim Values As List(Of String) = Nothing
                Replace_Calls("values(" & Insert.Groups(2).Value & ")", "values", Function(Args)
                                                                                     Values = Args
                                                                                     Return Nothing
                                                                                 End Function)
                For i As Integer = 0 To Math.Min(Columns.Count, Values.Count) - 1
                    Dim Value As Match = Regex.Match(Values(i), "^" & Lit & "$")
                    If Value.Success Then Fix(Columns(i), CInt(Value.Groups(1).Value))
                Next
            End If
            For Each Pair As Match In Regex.Matches(Code, "(\w+)\s*=\s*" & Lit)
                Fix(Pair.Groups(1).Value, CInt(Pair.Groups(2).Value))
            Next
            Return Code
        End Function
#End Region
    End Class

End Namespace
