' Builds and runs SQL inserts that record one distributor outstanding entry and, by default, a
' matching detail row. Callers fill the properties and then call Insert_Outstanding with an open
' connection. It takes the column list from GetSql_Out, appends a values clause built from the
' backing fields, and executes it. When Purc_Out_Insert_Dtl is True, it then points the reference
' fields at the entry itself and calls Insert_Outstanding_Dtl, which does the same using
' GetSql_Out_Dtl. Both inserts return an empty string on success or the exception message on
' failure, and they reuse the same instance fields for query text.
Imports Relax_Dll.ClsMain


Public Class Cls_Out_Distributor

    ''' <summary>
    ''' Scratch text for the statements. Each call to GetSql_Out or GetSql_Out_Dtl overwrites
    ''' Sql_InsertQuery, and each insert method rebuilds Sql_FullQuery from scratch, so these only
    ''' ever hold the last statement built.
    ''' </summary>
    Dim Sql_InsertQuery As String
    Dim Sql_ValueQuery As String
    Dim Sql_FullQuery As String

    Private Prop_Out_Dist_Code As Integer
    Private Prop_Out_Tran_Type As Integer

    Private Prop_Out_Date As Date
    Private Prop_Out_No As Int64
    Private Prop_Out_Seq_No As Int64

    Private Prop_Out_Amt As Double
    Private Prop_Out_Dis_Amt As Double
    Private Prop_Out_RefTranType As Integer
    Private Prop_Out_RefDt As Date
    Private Prop_Out_RefNo As String
    Private Prop_Out_RefAmt As Double
    Private Prop_Out_Paym_Type As Integer
    Private Prop_Out_Paym_RefNo As String
    Private Prop_Out_Paym_RefDt As Date

    Private Prop_Out_Paym_RefName As String
    Private Prop_Out_BookType As Integer
    ''' <summary>
    ''' Starts at 0, so Out_AccVouc_No receives 0 when no account number is set.
    ''' </summary>
    Private Prop_Out_Account_No As Integer = 0


    'Company details
    Private Prop_Out_Comp_Code As Integer = 1
    ''' <summary>
    ''' Company and location both start at 1 and are written to Out_Comp and Out_Loca in both tables
    ''' unless a caller changes them.
    ''' </summary>
    Private Prop_Out_Loca_Code As Integer = 1

    'User details
    Private Prop_Out_User_ID As String
    ''' <summary>
    ''' User and counter codes are written only to the header table, as quoted text with single
    ''' quotes doubled.
    ''' </summary>
    Private Prop_Out_Ctr_Code As String

    ''' <summary>
    ''' When True, Insert_Outstanding follows the header row with a detail row. Set it to False to
    ''' write the header alone.
    ''' </summary>
    Private Prop_Out_Insert_Dtl As Boolean = True

    Public Property Purc_Out_Dist_Code() As Integer
        Get
            Purc_Out_Dist_Code = Prop_Out_Dist_Code
        End Get

        Set(ByVal Value As Integer)
            Prop_Out_Dist_Code = Value
        End Set
    End Property

    Public Property Purc_Out_Tran_Type() As Integer
        Get
            Purc_Out_Tran_Type = Prop_Out_Tran_Type
        End Get

        Set(ByVal Value As Integer)
            Prop_Out_Tran_Type = Value
        End Set
    End Property

    Public Property Purc_Out_Date() As Date
        Get
            Purc_Out_Date = Prop_Out_Date
        End Get

        Set(ByVal Value As Date)
            Prop_Out_Date = Value
        End Set
    End Property

    Public Property Purc_Out_No() As Int64
        Get
            Purc_Out_No = Prop_Out_No
        End Get

        Set(ByVal Value As Int64)
            Prop_Out_No = Value
        End Set
    End Property

    Public Property Purc_Out_Seq_No() As Int64
        Get
            Purc_Out_Seq_No = Prop_Out_Seq_No
        End Get

        Set(ByVal Value As Int64)
            Prop_Out_Seq_No = Value
        End Set
    End Property

    Public Property Purc_Out_Amt() As Double
        Get
            Purc_Out_Amt = Prop_Out_Amt
        End Get

        Set(ByVal Value As Double)
            Prop_Out_Amt = Value
        End Set
    End Property

    Public Property Purc_Out_Dis_Amt() As Double
        Get
            Purc_Out_Dis_Amt = Prop_Out_Dis_Amt
        End Get

        Set(ByVal Value As Double)
            Prop_Out_Dis_Amt = Value
        End Set
    End Property

    Public Property Purc_Out_RefTranType() As Integer
        Get
            Purc_Out_RefTranType = Prop_Out_RefTranType
        End Get

        Set(ByVal Value As Integer)
            Prop_Out_RefTranType = Value
        End Set
    End Property

    Public Property Purc_Out_RefDt() As Date
        Get
            Purc_Out_RefDt = Prop_Out_RefDt
        End Get

        Set(ByVal Value As Date)
            Prop_Out_RefDt = Value
        End Set
    End Property

    Public Property Purc_Out_RefNo() As String
        Get
            Purc_Out_RefNo = Prop_Out_RefNo
        End Get

        Set(ByVal Value As String)
            Prop_Out_RefNo = Value
        End Set
    End Property

    Public Property Purc_Out_RefAmt() As Double
        Get
            Purc_Out_RefAmt = Prop_Out_RefAmt
        End Get

        Set(ByVal Value As Double)
            Prop_Out_RefAmt = Value
        End Set
    End Property

    Public Property Purc_Out_Paym_Type() As Integer
        Get
            Purc_Out_Paym_Type = Prop_Out_Paym_Type
        End Get

        Set(ByVal Value As Integer)
            Prop_Out_Paym_Type = Value
        End Set
    End Property

    Public Property Purc_Out_Paym_RefNo() As String
        Get
            Purc_Out_Paym_RefNo = Prop_Out_Paym_RefNo
        End Get

        Set(ByVal Value As String)
            Prop_Out_Paym_RefNo = Value
        End Set
    End Property

    Public Property Purc_Out_Paym_RefDt() As Date
        Get
            Purc_Out_Paym_RefDt = Prop_Out_Paym_RefDt
        End Get

        Set(ByVal Value As Date)
            Prop_Out_Paym_RefDt = Value
        End Set
    End Property

    Public Property Purc_Out_Paym_RefName() As String
        Get
            Purc_Out_Paym_RefName = Prop_Out_Paym_RefName
        End Get

        Set(ByVal Value As String)
            Prop_Out_Paym_RefName = Value
        End Set
    End Property

    Public Property Purc_Out_BookType() As Integer
        Get
            Purc_Out_BookType = Prop_Out_BookType
        End Get

        Set(ByVal Value As Integer)
            Prop_Out_BookType = Value
        End Set
    End Property

    Public Property Purc_Out_Account_No() As Integer
        Get
            Purc_Out_Account_No = Prop_Out_Account_No
        End Get

        Set(ByVal Value As Integer)
            Prop_Out_Account_No = Value
        End Set
    End Property

    Public Property Purc_Out_Comp_Code() As Integer
        Get
            Purc_Out_Comp_Code = Prop_Out_Comp_Code
        End Get

        Set(ByVal Value As Integer)
            Prop_Out_Comp_Code = Value
        End Set
    End Property

    Public Property Purc_Out_Loca_Code() As Integer
        Get
            Purc_Out_Loca_Code = Prop_Out_Loca_Code
        End Get

        Set(ByVal Value As Integer)
            Prop_Out_Loca_Code = Value
        End Set
    End Property

    Public Property Purc_Out_User_ID() As String
        Get
            Purc_Out_User_ID = Prop_Out_User_ID
        End Get

        Set(ByVal Value As String)
            Prop_Out_User_ID = Value
        End Set
    End Property

    Public Property Purc_Out_Ctr_Code() As String
        Get
            Purc_Out_Ctr_Code = Prop_Out_Ctr_Code
        End Get

        Set(ByVal Value As String)
            Prop_Out_Ctr_Code = Value
        End Set
    End Property

    Public Property Purc_Out_Insert_Dtl() As Boolean
        Get
            Purc_Out_Insert_Dtl = Prop_Out_Insert_Dtl
        End Get

        Set(ByVal Value As Boolean)
            Prop_Out_Insert_Dtl = Value
        End Set
    End Property

    ''' <summary>
    ''' The values below are positional and must follow the exact column order returned by
    ''' GetSql_Out. Returns an empty string when every executed statement succeeds. If the header
    ''' execute throws, the Catch returns its message and no detail row is attempted. Exceptions
    ''' inside Insert_Outstanding_Dtl are caught there, so they arrive here through MyError.
    ''' </summary>
    Function Insert_Outstanding(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        Dim MyError As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Out()

            Sql_FullQuery = Sql_FullQuery + " values "
            ' Numeric fields pass through Val and are written unquoted, so a zero or unset number
            ' still yields a valid 0 in its slot.
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Out_Dist_Code) ' (Out_Dist_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Tran_Type) ' (Out_Tran_Type)

            ' Dates are quoted and get their text from VB's default Date-to-String conversion, so
            ' the literal's format follows the current culture settings.
            Sql_FullQuery = Sql_FullQuery + ", '" & Prop_Out_Date & "'" ' (Out_Date)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_No) ' (Out_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Seq_No) ' (Out_Seq_No)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Amt) ' (Out_Amt)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Dis_Amt) ' (Out_Dis_Amt)
            Sql_FullQuery = Sql_FullQuery + ", '" & Prop_Out_RefDt & "'" '(Out_Ref_Date)
            ' Text fields double each single quote so the value stays inside its literal, e.g.
            ' 12'A is written as '12''A'.
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Out_RefNo, "'", "''") & "'" '(Out_Ref_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_RefAmt) '(Out_Ref_Amt)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Paym_Type) '(Out_Paym_Type)
            Sql_FullQuery = Sql_FullQuery + ", '" & Prop_Out_Paym_RefDt & "'" ' (Out_Paym_Ref_Dt)
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Out_Paym_RefNo, "'", "''") & "'" ' (Out_Paym_Ref_No)
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Out_Paym_RefName, "'", "''") & "'" ' (Out_Paym_Ref_Name)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_BookType) '(Out_Book_Type)

            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Comp_Code) ' (Out_Comp)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Loca_Code) ' (Out_Loca)

            ' The account number goes between location and user, matching Out_AccVouc_No's place
            ' in the column list.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Account_No) ' (Out_AccVouc_No)

            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Out_User_ID, "'", "''") & "'" '(User_Id)
            Sql_FullQuery = Sql_FullQuery + ", '" & Replace(Prop_Out_Ctr_Code, "'", "''") & "'" '(Ctr_Code)
            ' Ts is filled by the database server's getdate() rather than by a value sent from the
            ' client.
            Sql_FullQuery = Sql_FullQuery + ", getdate()"
            Sql_FullQuery = Sql_FullQuery + ")"

            ' If this execute throws, control jumps to the Catch and the detail block below never
            ' runs.
            Con_Tran.Execute(Sql_FullQuery)

            ' These assignments persist on the object. After a call with Insert_Outstanding_Dtl
            ' left True, the reference properties hold the entry's own type, number and amount
            ' instead of whatever the caller set. For example, Out_No 1042 becomes the text "1042"
            ' in Prop_Out_RefNo, which the detail insert turns back into the number 1042 through
            ' Val.
            If Prop_Out_Insert_Dtl = True Then
                Prop_Out_RefTranType = Prop_Out_Tran_Type
                Prop_Out_RefNo = Prop_Out_No
                Prop_Out_RefAmt = Prop_Out_Amt
                ' The detail result replaces MyError, so an empty return means both rows were
                ' written.
                MyError = Insert_Outstanding_Dtl(Con_Tran)
            End If
            Return MyError
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Writes one Out_Distributor_Dtl row linking the entry (code, type, number) to a reference
    ''' type, number and amount. When called directly rather than through Insert_Outstanding, the
    ''' reference fields are whatever the caller last set. Returns an empty string or the exception
    ''' message.
    ''' </summary>
    Function Insert_Outstanding_Dtl(ByVal Con_Tran As Relax_Dll.ClsConnection) As String

        Dim MyError As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Out_Dtl()

            Sql_FullQuery = Sql_FullQuery + " values "
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Out_Dist_Code) ' (Out_Dist_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Tran_Type) ' (Out_Tran_Type)

            ' The entry number goes to Out_Tran_No here, whereas the header stores it in Out_No.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_No) ' (Out_Tran_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_RefTranType) ' (Out_Ref_Type)
            ' The reference number is held as text but written as a number. Val reads leading
            ' digits and stops at the first other character, so "12A" gives 12 and text with no
            ' leading digits gives 0.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_RefNo) ' (Out_Ref_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_RefAmt) ' (Out_Ref_Amt)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Comp_Code) ' (Out_Comp)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Loca_Code) ' (Out_Loca)
            Sql_FullQuery = Sql_FullQuery + ", getdate()"
            Sql_FullQuery = Sql_FullQuery + ")"

            Con_Tran.Execute(Sql_FullQuery)

            Return MyError
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Returns the header column list and also leaves it in Sql_InsertQuery. Because the values
    ''' clause is positional, adding or reordering a name here needs the same change in
    ''' Insert_Outstanding.
    ''' </summary>
    Private Function GetSql_Out() As String

        Sql_InsertQuery = "Insert into Out_Distributor"
        Sql_InsertQuery = Sql_InsertQuery + "("
        Sql_InsertQuery = Sql_InsertQuery + " Out_Dist_Code, Out_Tran_Type, Out_Date, Out_No, Out_Seq_No" '(Out_Dist_Code, Out_Tran_Type, Out_Date, Out_No, Out_Seq_No
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Amt, Out_Dis_Amt, Out_Ref_Date, Out_Ref_No, Out_Ref_Amt" '(Out_Amt, Out_Dis_Amt, Out_Ref_Date, Out_Ref_No, Out_Ref_Amt
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Paym_Type, Out_Paym_Ref_Dt, Out_Paym_Ref_No" '(Out_Paym_Type, Out_Paym_Ref_Dt, Out_Paym_Ref_No
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Paym_Ref_Name, Out_Book_Type" '(Out_Paym_Ref_Name, Out_Book_Type
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Comp, Out_Loca" '(Out_Comp, Out_Loca
        Sql_InsertQuery = Sql_InsertQuery + ", Out_AccVouc_No" '(Out_AccVouc_No)

        Sql_InsertQuery = Sql_InsertQuery + ", User_Id, Ctr_Code" '(User_Id, Ctr_Code
        Sql_InsertQuery = Sql_InsertQuery + ", Ts)" '(Ts)

        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Returns the detail column list, which has no date, sequence, payment, account or user
    ''' columns. Its order must match Insert_Outstanding_Dtl's values.
    ''' </summary>
    Private Function GetSql_Out_Dtl() As String

        Sql_InsertQuery = "Insert into Out_Distributor_Dtl"
        Sql_InsertQuery = Sql_InsertQuery + "("
        Sql_InsertQuery = Sql_InsertQuery + " Out_Dist_Code, Out_Tran_Type, Out_Tran_No" '(Out_Dist_Code, Out_Tran_Type, Out_Tran_No
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Ref_Type, Out_Ref_No, Out_Ref_Amt" '(Out_Ref_Type, Out_Ref_No, Out_Ref_Amt
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Comp, Out_Loca" '(Out_Comp, Out_Loca
        Sql_InsertQuery = Sql_InsertQuery + ", Ts)" '(Ts)

        Return Sql_InsertQuery
    End Function

End Class
