''' <summary>
''' The database stand-in: T-SQL as the program writes it, sent through Con (Relax_Dll.ClsConnection)
''' to the PostgreSQL that setup.sh loads. Rows a test writes carry its own unique numbers and are
''' rolled back or deleted again.
''' </summary>
Public Class ConnectionTests
    ''' <summary>
    ''' Random.Next excludes its upper bound, so Unique lies between 900000001 and 999999998, well
    ''' inside Integer range. xUnit builds a new instance for every test, so each test draws its own
    ''' value: a draw of 42 names the scratch table TmpRep_Test900000042_Sal.
    ''' </summary>
    Private ReadOnly Unique As Integer = 900000000 + New Random().Next(1, 99999999)

    Public Sub New()
        ' Because xUnit constructs the class once per test, TestDb.Connect runs before each test
        ' rather than once for the class.
        TestDb.Connect()
    End Sub

    <Fact>
    Public Sub Start_Up_Reads_The_Seeded_Database()
        ' These asserts pin the seeded values; the Info_Version query is the same one FrmAbout
        ' shows as the database version.
        Assert.Equal(Date.Today, GetSqlDate())
        Assert.Equal("1", Get_Config_Value(15, 3))
        Assert.Equal(1, CInt(Con.GetValue("Select COUNT(*) from Mast_User where User_Code = 1 and User_Pin = 1234")))
        Assert.Equal("9.0.0.5", Con.GetValue("Select Ver_Cur from Info_Version"))
    End Sub

    ''' <summary>
    ''' Each row is a T-SQL form and the first value it should give. 'MNU_SALES' finding Sales means
    ''' names compare without regard to case. dateadd turns 13:15:30 into 14:15:30, so style 108 cut
    ''' to five characters gives 14:15. len('ab  ') is 2 because trailing blanks are not counted,
    ''' and with charindex giving 2 the sum is 4. Dividing 10 by money 4 gives 2.5.
    ''' </summary>
    <Theory>
    <InlineData("select top 2 Menu_Id from Mast_Menu where Menu_Id > 6000 order by Menu_Id desc", "6003")>
    <InlineData("select [Menu_Caption] from Mast_Menu with (nolock) where Menu_Name = N'Mnu_Sales'", "Sales")>
    <InlineData("select Menu_Caption from Mast_Menu where Menu_Name = 'MNU_SALES'", "Sales")>
    <InlineData("select count(*) from Elvilin_Audit..Aud_Master (nolock) where Aud_No = -1", "0")>
    <InlineData("select name from master..sysdatabases where name = 'ElviLinUpdates'", "elvilinupdates")>
    <InlineData("select convert(varchar(10), dateadd(hour, 1, '03/05/2024 13:15:30'), 101)", "03/05/2024")>
    <InlineData("select convert(varchar(20), dateadd(hour, 1, '03/05/2024 13:15:30'), 107)", "Mar 05, 2024")>
    <InlineData("select CONVERT(VARCHAR(5), dateadd(hour, 1, '03/05/2024 13:15:30'), 108)", "14:15")>
    <InlineData("select datepart(hh, dateadd(hour, 1, '03/05/2024 13:15:30'))", "14")>
    <InlineData("select 'A' + convert(varchar(10), 12) + 'B'", "A12B")>
    <InlineData("select isnull(max(Menu_Id), '') from Mast_Menu where Menu_Id = -1", "0")>
    <InlineData("select 10 / cast(isnull(null, 4) as money)", "2.5")>
    <InlineData("select len('ab  ') + charindex('b', 'abc') + year(getdate()) - year(getdate())", "4")>
    <InlineData("SELECT Stuff((SELECT N',' + convert(varchar(max),Menu_Id) FROM Mast_Menu with (nolock) where Menu_Id in (3,1,2) FOR XML PATH(''),TYPE).value('text()[1]','nvarchar(max)'),1,1,N'')", "1,2,3")>
    Public Sub Rewrite_Runs_Each_TSql_Form(ByVal Sql As String, ByVal Expected As String)
        Dim Value As Object = Con.GetValue(Sql)
        ' Numeric Expected texts are compared as numbers through Val on both sides, so "0" matches
        ' an integer 0 and "2.5" a decimal; all other rows compare as strings.
        If IsNumeric(Expected) Then Assert.Equal(Val(Expected), Val(Value)) Else Assert.Equal(Expected, CStr(Value))
    End Sub

    <Fact>
    Public Sub Hostname_Of_Sysprocesses_Is_This_Machine()
        ' The count needs at least one session from this machine, so Con is opened first, and
        ' Finally closes it whether or not the assert passes.
        Con.Open()
        Try
            Assert.True(CInt(Con.GetValue("select count(*) from master..sysprocesses where dbid > 0 and DB_NAME(dbid) = 'Elvilin' and hostname = '" & Environment.MachineName & "'")) >= 1)
        Finally
            Con.Close()
        End Try
    End Sub

    ''' <summary>The scratch-table forms of the reports and held bills (ModItemGrid_Const, FrmRep_*.3).</summary>
    <Fact>
    Public Sub If_Exists_Select_Into_And_Drop_Work_On_Scratch_Tables()
        ' Unique keeps this scratch name apart from other runs; Exists counts user tables of that
        ' name and is reused after each step.
        Dim Table As String = "TmpRep_Test" & Unique & "_Sal"
        Dim Exists As String = "Select count(*) FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & Table & "') and [Type] = 'U'"
        ' select top 0 * into copies only the columns of Tran_Hold_Head, and the if not exists
        ' guard makes a repeat of this statement do nothing.
        Con.Execute("if not exists (Select 1 FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & Table & "') and [Type] = 'U') begin select top 0 * into " & Table & " from Tran_Hold_Head end")
        Assert.Equal(1, CInt(Con.GetValue(Exists)))
        Con.Execute("if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & Table & "') and [Type] = 'U') Drop table " & Table)
        Assert.Equal(0, CInt(Con.GetValue(Exists)))

        ' Select into now both creates the table and fills it with Menu_Id 3, whose caption the
        ' theory rows also expect to be Sales.
        Con.Execute("Select Menu_Id, Menu_Caption into " & Table & " from Mast_Menu with (nolock) where Menu_Id = 3")
        Try
            Assert.Equal("Sales", Con.GetValue("select Menu_Caption from " & Table))
        Finally
            ' This drop finds the table another way, by name on .sysobjects; being in Finally, it
            ' removes the table even when the read fails, and the last assert checks that it did.
            Con.Execute("if exists (Select * FROM .sysobjects (nolock) WHERE name=(N'" & Table & "') and [Type] = 'U') Drop table " & Table)
        End Try
        Assert.Equal(0, CInt(Con.GetValue(Exists)))
    End Sub

    ''' <summary>The hourly sales report (FrmRep_Sales.6): STUFF(... FOR XML) lists the hours, PIVOT spreads them.</summary>
    <Fact>
    Public Sub Hourly_Pivot_Spreads_Sales_By_Hour()
        Dim Table As String = "TmpRep_Test" & Unique & "_Sal"
        ' Band names the hour a bill falls in together with the next hour: 9:15 AM gives 09_10,
        ' and 11:40 PM gives 23_00, because dateadd wraps 23 round to 0 and RIGHT('0' + ..., 2)
        ' pads it to 00.
        Dim Band As String = "RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"
        ' where 1=-1 is never true, so the table gets the three columns and no rows.
        Con.Execute("Select Bill_Date, Bill_Time, Bill_Net_Amt into " & Table & " from Tran_Sales_Head where 1=-1")
        Try
            Con.Execute("Insert into " & Table & " values ('03/05/2024', '03/05/2024 9:15:00 AM', 10), ('03/05/2024', '03/05/2024 9:45:00 AM', 5), ('03/05/2024', '03/05/2024 11:40:00 PM', 7)")
            ' The 9:15 and 9:45 bills share 09_10, and distinct with order by 1 yields each band
            ' once, in order, already bracketed for the pivot's IN list.
            Dim Hours As String = Con.GetValue("select STUFF((SELECT  distinct ',' + '[' + " & Band & " + ']' from " & Table & " group by Bill_Time order by 1 FOR XML PATH(''), TYPE ).value('.', 'NVARCHAR(MAX)') ,1,1,'')")
            Assert.Equal("[09_10],[23_00]", Hours)
            ' Hours is spliced into the IN list, so the Hrs_ aliases must name the same bands;
            ' isnull turns a band with no sales into 0.
            Con.Fill_DataSet("Select Bill_Date, Sum(isnull([09_10], 0)) as 'Hrs_09_10', Sum(isnull([23_00], 0)) as 'Hrs_23_00'" &
                             " From ( Select Bill_Date, " & Band & " as bill_time, Sum(Bill_Net_Amt) as Bill_Net_Amt from " & Table & " Group by Bill_Date, " & Band & ") d" &
                             " pivot ( sum(Bill_Net_Amt) for bill_time in (" & Hours & " ) ) piv Group by Bill_Date", "Test_Hourly")
            Dim Row As DataRow = Con.Con_DataSet.Tables("Test_Hourly").Rows(0)
            ' All three bills share one Bill_Date, so row 0 holds 10 + 5 = 15 under 09_10 and 7
            ' under 23_00.
            Assert.Equal(15, Val(Row("Hrs_09_10")))
            Assert.Equal(7, Val(Row("Hrs_23_00")))
        Finally
            Con.Execute("Drop table " & Table)
        End Try
    End Sub

    <Fact>
    Public Sub Rollback_Undoes_The_Statements_Of_The_Transaction()
        ' Ref_Type carries Unique so that the row cannot meet an existing counter.
        Dim Ref_Type As String = "Test " & Unique
        Con.Open()
        Con.BeginTransaction()
        Con.Execute("Insert into Ref_Number (Ref_Type, Ref_Number) values ('" & Ref_Type & "', 5)")
        ' The update sets ref_number to itself, so the read inside the transaction gives 5 + 1 =
        ' 6.
        Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = '" & Ref_Type & "'")
        Assert.Equal(6, CInt(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = '" & Ref_Type & "'")))
        Con.RollBack()
        Con.Close()
        ' After RollBack the inserted row is gone. Because isnull acts per row and there is no
        ' row, GetValue gives Nothing rather than 1.
        Assert.Null(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = '" & Ref_Type & "'"))
    End Sub

    ''' <summary>'' into a date column (Frm_Lov quick-add customer) is 1 Jan 1900, as in SQL Server.</summary>
    <Fact>
    Public Sub Empty_Text_Into_A_Date_Column_Reads_As_1900()
        Con.BeginTransaction()
        Try
            ' The row is looked up again by Cust_Code = Unique, and RollBack in Finally discards
            ' it whether or not the year check passes.
            Con.Execute(Get_SqlCustomerMast() & " values (" & Unique & ", '', 'T" & Unique & "', 'Test', 0, 0, '', '', '', '', '', '', '', '', 0, 0, 0, '', '', 0, '', 1, getdate())")
            Assert.Equal(1900, CInt(Con.GetValue("select year(Cust_DOB) from Mast_Customer where Cust_Code = " & Unique)))
        Finally
            Con.RollBack()
        End Try
    End Sub

    ''' <summary>Fill_DataSet_Sp as the table screen calls it: "select * from sp_table_status(@p0)".</summary>
    <Fact>
    Public Sub Procedures_Report_Open_Tickets_Per_Table_And_Customer()
        Try
            Con.Execute("Insert into Mast_Table (Table_No, Table_Id, Table_PriceLevel, Table_ServiceTax, Table_OrderBy, Table_Status, Ts) values (" & Unique & ", 'T', 1, 5, 1, 1, getdate())")
            Con.Execute("Insert into Tran_Ticket_Head (Bill_No, Bill_Order_Type, Bill_Table_No, Bill_Cust_Code, Bill_Steward_Code, Bill_is_Printed, Bill_Time) values (" & Unique & ", 1, " & Unique & ", 0, 7, 0, getdate())")
            ' The ticket sits on the new table with steward 7 and is not printed; sp_table_status
            ' is expected to report status 2, one bill, this bill number, steward 7 and the
            ' table's price level 1.
            Con.Fill_DataSet_Sp("sp_table_status", "Test_Table", "@Table_No", "int", CStr(Unique), False)
            Dim Row As DataRow = Con.Con_DataSet.Tables("Test_Table").Rows(0)
            Assert.Equal({"2", "1", CStr(Unique), "7", "1"}, {Row("Bill_Status"), Row("Bill_Count"), Row("Bill_No"), Row("Bill_Steward_Code"), Row("Table_PriceLevel")}.Select(Function(v) CStr(v)).ToArray)

            ' Names, types and values are comma lists, yet the value text has three pieces for two
            ' parameters. The test expects "Smith, John" back whole, so everything after the first
            ' comma must reach @Cust_Name. No ticket has this customer, hence status 1 and count
            ' 0.
            Con.Fill_DataSet_Sp("sp_DeliveryOrder_status", "Test_Delivery", "@Cust_Code,@Cust_Name", "int,Varchar", Unique & ",Smith, John", False)
            Row = Con.Con_DataSet.Tables("Test_Delivery").Rows(0)
            Assert.Equal({CStr(Unique), "Smith, John", "1", "0"}, {Row("Bill_Cust_Code"), Row("Bill_Cust_Name"), Row("Bill_Status"), Row("Bill_Count")}.Select(Function(v) CStr(v)).ToArray)
        Finally
            ' Tickets are deleted before the table they point at, and both deletes run even when
            ' an assert fails.
            Con.Execute("Delete from Tran_Ticket_Head where Bill_No = " & Unique)
            Con.Execute("Delete from Mast_Table where Table_No = " & Unique)
        End Try
    End Sub

    ''' <summary>Result columns carry the spelling of the statement, else of the schema, and
    ''' GetValue gives Nothing for no row.</summary>
    <Fact>
    Public Sub Columns_Come_Back_As_Spelled_And_No_Row_Is_Nothing()
        Con.Fill_DataSet("Select * from Mast_Tender where hide = 0", "Test_Tender")
        Dim Columns = Con.Con_DataSet.Tables("Test_Tender").Columns
        ' select * returns the schema's spelling, so column 5 comes back as Hide even though the
        ' filter writes hide.
        Assert.Equal({"Tid_Pk", "Description", "TenderType", "Hide"}, {Columns(0).ColumnName, Columns(1).ColumnName, Columns(2).ColumnName, Columns(5).ColumnName})
        Con.Fill_DataSet("Select Prg_Code as Func_Code, prg_name from Mast_Func_Prog_Value where Prg_Screen_Code = 15", "Test_Func")
        ' An alias keeps the statement's spelling, Func_Code, while the plain prg_name returns as
        ' Prg_Name from the schema.
        Assert.Equal({"Func_Code", "Prg_Name"}, Con.Con_DataSet.Tables("Test_Func").Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
        Assert.Null(Con.GetValue("select Menu_Id from Mast_Menu where Menu_Id = -1"))
    End Sub
End Class
