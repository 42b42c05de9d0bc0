' Builds the item lookup query with its matching caption and width lists, and moves a
' point-of-sale transaction between the screen, a temporary XML file and the hold tables.
' Collect_All_Control_Value_2_Hold turns form controls into one string of name/value segments.
' Hold_Recall_Data writes that string, plus the grid rows of a named table in Con's DataSet, under
' a hold number. Fill_Hold_Data reads the control segments back through
' Assign_All_Control_Value_from_Hold_value and then deletes the hold. The separators
' <<ControlSplit>>, <<ValueSplit>>, <<GridRowSplit>>, <<Column_Name_Value_Sep>> and columnSplitter
' must be the same for the writer and the readers. All database work goes through the shared Con
' object and the shared Sql string.
Partial Module ModTransaction
    ''' <summary>
    ''' Returns the lookup query as text. Its thirteen selected columns line up by position with the
    ''' thirteen entries of Item_Lov_Column_Caption and Item_Lov_Column_Width, so adding or moving a
    ''' column here needs the same change in both.
    ''' </summary>
    Function Item_Lov_Sql_Query(ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, Optional ByVal Show_Child As Boolean = True) As String
        Item_Lov_Sql_Query = "SELECT [Item_Code]"
        Item_Lov_Sql_Query += ", [Item_Id]"
        Item_Lov_Sql_Query += ", [Item_Name]"
        Item_Lov_Sql_Query += ", [Item_Alias]"
        Item_Lov_Sql_Query += ", [Item_Cost]"
        Item_Lov_Sql_Query += ", [Item_Selling]"
        Item_Lov_Sql_Query += ", [Item_Stock]"
        Item_Lov_Sql_Query += ", [Item_Tax_Excempted]"
        Item_Lov_Sql_Query += ", [Item_Tax_IE]"
        Item_Lov_Sql_Query += ", [Item_Pur_TaxCode]"
        Item_Lov_Sql_Query += ", [Item_Sal_TaxCode]"
        Item_Lov_Sql_Query += ", [Item_Decimal]"
        Item_Lov_Sql_Query += ", [Ts]"
        ' The nolock hint lets the lookup read Mast_Item without waiting on locks held by other
        ' writers.
        Item_Lov_Sql_Query += " FROM [Mast_Item] with (nolock)"
        Item_Lov_Sql_Query += " where [Item_Status] = 1"
        ' Child items are dropped only when Show_Child is False; the enum value goes into the text
        ' as its number.
        If Show_Child = False Then Item_Lov_Sql_Query += " and [Item_Type] <> " & Enum_Item_Type.Item_Type_Child
        ' Gift vouchers are excluded whatever Show_Child says.
        Item_Lov_Sql_Query += " and [Item_Type] <> " & Enum_Item_Type.Item_Type_GiftVoucher
    End Function
    ''' <summary>
    ''' Starts from an empty string, so the list opens with an empty caption for Item_Code. Code
    ''' labels Item_Id, Name labels Item_Name, and the last six captions stay blank for the tax,
    ''' decimal and Ts columns.
    ''' </summary>
    Function Item_Lov_Column_Caption() As String
        Item_Lov_Column_Caption = ""
        Item_Lov_Column_Caption += ", Code"
        Item_Lov_Column_Caption += ", Name"
        Item_Lov_Column_Caption += ", Alias_Code"
        Item_Lov_Column_Caption += ", Cost"
        Item_Lov_Column_Caption += ", Selling"
        Item_Lov_Column_Caption += ", Stock"
        Item_Lov_Column_Caption += ", "
        Item_Lov_Column_Caption += ", "
        Item_Lov_Column_Caption += ", "
        Item_Lov_Column_Caption += ", "
        Item_Lov_Column_Caption += ", "
        Item_Lov_Column_Caption += ", "
    End Function
    ''' <summary>
    ''' Gives one width per query column in the same order: the first entry matches Item_Code, 0.5
    ''' matches Item_Name, and the tax, decimal and Ts columns get 0.
    ''' </summary>
    Function Item_Lov_Column_Width() As String
        Item_Lov_Column_Width = "0"
        Item_Lov_Column_Width += ", 0.1"
        Item_Lov_Column_Width += ", 0.5"
        Item_Lov_Column_Width += ", 0.1"
        Item_Lov_Column_Width += ", 0.1"
        Item_Lov_Column_Width += ", 0.1"
        Item_Lov_Column_Width += ", 0.1"
        Item_Lov_Column_Width += ", 0"
        Item_Lov_Column_Width += ", 0"
        Item_Lov_Column_Width += ", 0"
        Item_Lov_Column_Width += ", 0"
        Item_Lov_Column_Width += ", 0"
        Item_Lov_Column_Width += ", 0"
    End Function
    ''' <summary>
    ''' True only on a POS install whose connection reports offline. Hold_Recall_Data refuses to
    ''' hold in that case, and Fill_Hold_Data builds its head view with a Hold_No filter.
    ''' </summary>
    Function ChkOffline() As Boolean
        If Isit_Pos = True And Con.Online_Status = False Then
            ChkOffline = True
        Else
            ChkOffline = False
        End If
    End Function
    ''' <summary>
    ''' True only when no action type is given and the caller passes Nt_None; any non-empty
    ''' ActionType or other FromTransaction value gives False.
    ''' </summary>
    Function Recall_TmpData(ByVal ActionType As String, Optional ByVal From_Tran_Type As ClsTransaction.FromTransaction = ClsTransaction.FromTransaction.Nt_None) As Boolean
        If ActionType <> "" Then Return False
        If From_Tran_Type <> ClsTransaction.FromTransaction.Nt_None Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Restores grid rows saved in an XML file. The file's schema and rows load into a table named
    ''' TableName that is registered with Con, and each row's Tran_Proc_Grid_Data is split by
    ''' columnSplitter into grid cells by column index.
    ''' </summary>
    Sub Fill_Temp_Data(ByVal Bp_Item As Bp_dataGridView, ByVal XmlDir As String, ByVal XmlFileName As String, ByVal TableName As String)
        Dim DtXml As New DataTable
        Dim Cv As New Cls_Variable
        Dim j As Integer
        Dim All_Row_Data As String
        Try
            DtXml = New DataTable(TableName)
            ' A missing file leaves the table empty, which takes the empty branch below.
            If System.IO.File.Exists(XmlDir & System.IO.Path.DirectorySeparatorChar & XmlFileName) = True Then
                DtXml.ReadXmlSchema(XmlDir & System.IO.Path.DirectorySeparatorChar & XmlFileName)
                DtXml.ReadXml(XmlDir & System.IO.Path.DirectorySeparatorChar & XmlFileName)
            End If
            Con.Add_DataTable(DtXml)
            ' With no rows, the registered table is replaced by one filled from Mast_Tran_Process
            ' with a condition that matches nothing (1=-1). Later code that reads TableName then
            ' finds the right columns and no rows.
            If DtXml.Rows.Count = 0 Then
                Con.Remove_DataTable(TableName, False)
                Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", TableName, False)
                Exit Sub
            End If

            With Bp_Item
                ' The grid grows only when it is too short, to the row count plus ten spare rows.
                ' For example, 3 saved rows and 2 grid rows give RowCount 13, while 5 grid rows
                ' stay at 5.
                If .RowCount < DtXml.Rows.Count Then .RowCount = DtXml.Rows.Count + 10

                For i As Integer = 0 To DtXml.Rows.Count - 1
                    All_Row_Data = DtXml.Rows(i).Item("Tran_Proc_Grid_Data").ToString

                    Dim Sp As Array = All_Row_Data.Split(columnSplitter)

                    For j = 0 To Sp.Length - 1
                        ' Fragments are placed by position, so the saved string must list values
                        ' in the grid's column order; more fragments than columns raise an error
                        ' caught below.
                        .Item(j, i).Value = Sp(j)
                    Next

                    ' Sno is rewritten as the 1-based row position, replacing whatever the saved
                    ' string held in that column.
                    .Item("Sno", i).Value = i + 1
                    ' A row whose Code is zero or non-numeric ends the restore, and later saved
                    ' rows are not shown.
                    If Val(.Item("Code", i).Value) = 0 Then Exit Sub
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Fill_Temp_Data", ex)
        Finally
            DtXml.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Saves the current transaction as a held bill. Returns True when it finishes without an
    ''' error, including when there was nothing to save; on an exception it returns False.
    ''' </summary>
    Function Hold_Recall_Data(ByVal Screen_Code As Integer, ByVal Hold_Seq_No As Integer, ByVal Bp_Item As Bp_dataGridView, ByVal TableName As String, ByVal Hold_TableName_Head As String, ByVal Hold_TableName_Dtl As String, ByVal Hold_Date As Date, ByVal Hold_Amount As Double, ByVal Hold_Ref_Name As String, ByVal Hold_All_Control_Data As String, Optional ByVal Not_Bp_Item As Boolean = False) As Boolean
        Dim StrItm As String = String.Empty
        Dim All_Row_Data As String
        Dim DtTran As New DataTable

        Try
            Hold_Recall_Data = False

            ' Holding is refused in offline POS mode before anything is written.
            If ChkOffline() = True Then ShowMsg("ModTransaction", "Hold_Recall_Data", "Hold bill will not support on Offline mode", MsgBoxStyle.Critical) : Hold_Recall_Data = False : Exit Function

            ' An empty Name in the first grid row means an empty bill, so the whole save is
            ' skipped. Not_Bp_Item sets a placeholder so screens without an item grid still save
            ' their control data.
            If Not_Bp_Item = False Then
                StrItm = Bp_Item.Item("Name", 0).Value
            Else
                StrItm = "."
            End If

            With Bp_Item
                If StrItm <> String.Empty Then
                    Check_Temp_Save(Hold_TableName_Head, Hold_TableName_Dtl, Screen_Code)

                    If Hold_Ref_Name <> String.Empty Then
                        ' The reference is read as a name, a comma, then a second part; only the
                        ' first two parts are used.
                        Dim Spi As Array = Hold_Ref_Name.Split(CChar(","))
                        Hold_Ref_Name = Spi(0)

                        If Hold_Ref_Name = String.Empty Then Hold_Ref_Name = "<<Empty>>"

                        ' Trims the name so the stored text fits 50 characters. For 'ABCDEFG,XYZ'
                        ' the name keeps at most 50 - 3 - 2 = 45 characters, giving 'ABCDEFG,
                        ' XYZ'.
                        Hold_Ref_Name = Mid(Hold_Ref_Name, 1, 50 - Spi(1).ToString.Length - 2) & ", " & Spi(1)
                    Else
                        Hold_Ref_Name = "<<Empty>>"
                    End If

                    If Hold_Seq_No = 0 Then
                        ' A new hold number is taken from the 'Hold Transaction' counter only when
                        ' the caller did not pass one.
                        ' The counter row stays locked from Get_RefNum to the commit, so a second till
                        ' waits and takes the next number.
                        Con.Open()
                        Con.BeginTransaction()
                        Hold_Seq_No = Get_RefNum("Hold Transaction", True)
                        Set_RefNum("Hold Transaction", Hold_Seq_No)
                        Con.CommitTransaction()
                    End If

                    If Not_Bp_Item = False Then
                        ' Grid rows come from the named table in Con's shared DataSet, not from
                        ' the grid control, so TableName must already be in that DataSet.
                        DtTran = Con.Con_DataSet.Tables(TableName)

                        For i As Integer = 0 To DtTran.Rows.Count - 1
                            ' Screen_Code is overwritten with each row's own screen code. When
                            ' grid rows exist, the control rows and head row below use the last
                            ' grid row's code.
                            Screen_Code = Val(DtTran.Rows(i).Item("Tran_Proc_Screen_Code").ToString)

                            All_Row_Data = DtTran.Rows(i).Item("Tran_Proc_Grid_Data").ToString

                            Sql = "Insert into " & Hold_TableName_Dtl
                            Sql += " (Hold_Screen_Code, Hold_No, Hold_Sno, Hold_Grid_Data, Ts) values ("
                            Sql &= Screen_Code
                            Sql += "," & Hold_Seq_No

                            ' Grid rows keep their positive Tran_Proc_Sno, while control segments
                            ' below use negative numbers, so both kinds share one detail table
                            ' without clashing.
                            Sql += "," & Val(DtTran.Rows(i).Item("Tran_Proc_Sno").ToString)

                            ' Single quotes are doubled so the text stays inside the N'...'
                            ' literal.
                            Sql += ",N'" & Replace(All_Row_Data, "'", "''") & "'"
                            Sql += ",getdate()"
                            Sql += ")"
                            Con.Execute(Sql)
                        Next
                    End If
                    ' Each control segment becomes one detail row numbered -1, -2, ... by its
                    ' position in the string. Empty segments are skipped but still use up their
                    ' number, so segment 3 stays -3 even if segment 2 was blank.
                    Dim AllCtrlDataSplit As Array = Split(Hold_All_Control_Data, "<<ControlSplit>>")
                    For cd As Integer = 0 To AllCtrlDataSplit.Length - 1
                        If Trim(AllCtrlDataSplit(cd)) <> String.Empty Then
                            Sql = "Insert into " & Hold_TableName_Dtl
                            Sql += " (Hold_Screen_Code, Hold_No, Hold_Sno, Hold_Grid_Data, Ts) values ("
                            Sql &= Screen_Code
                            Sql += "," & Hold_Seq_No
                            Sql += "," & ((cd + 1) * -1)
                            Sql &= ",N'" & Replace(AllCtrlDataSplit(cd).ToString, "'", "''") & "'"
                            Sql += ",getdate()"
                            Sql += ")"
                            Con.Execute(Sql)
                        End If
                    Next

                    ' The head row stores the till name as Hold_Ctr and the whole control string
                    ' again in Hold_All_Control_Data.
                    Sql = "Insert into " & Hold_TableName_Head
                    Sql += " (Hold_Screen_Code, Hold_Ctr, Hold_No, Hold_Dt, Hold_Amount, Hold_Ref_Name, Hold_All_Control_Data, Ts) values ("
                    Sql &= Screen_Code
                    Sql += ", '" & Replace(Till_Name, "'", "''") & "'"
                    Sql += ", " & Hold_Seq_No
                    Sql += ", '" & Hold_Date & "'"
                    ' Invariant culture keeps the decimal point as a period in the SQL text,
                    ' whatever the machine's regional settings are.
                    Sql += ", " & Hold_Amount.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    Sql += ", '" & Replace(Hold_Ref_Name, "'", "''") & "'"
                    Sql += ", '" & Replace(Hold_All_Control_Data, "'", "''") & "'"
                    Sql += ", getdate()"
                    Sql += ")"
                    Con.Execute(Sql)
                End If
            End With

            Hold_Recall_Data = True
        Catch ex As Exception
            ' Any failure rolls back through Con and returns False; Finally closes the connection
            ' on every path.
            Con.RollBack()
            ShowErrorMsg("ModTransaction", "Hold_Recall_Data", ex)
            Hold_Recall_Data = False
        Finally
            Con.Close()
            DtTran.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Recalls a held bill. It reads the control segments (detail rows with Hold_Sno below zero)
    ''' and applies each to the controls under MyCtrl, except those named in Excep_Ctrl_List. It
    ''' then deletes the head and detail rows, so a hold can be recalled once. Grid rows with
    ''' positive Hold_Sno are not read here.
    ''' </summary>
    Sub Fill_Hold_Data(ByVal MyCtrl As Control, ByVal Bp_Item As Bp_dataGridView, ByVal Lov_Hold_No As Integer, ByVal Hold_TableName_Head As String, ByVal Hold_TableName_Dtl As String, ByRef Hold_All_Control_Data As String, ByVal ParamArray Excep_Ctrl_List() As String)
        Dim j As Integer
        Dim Dv_Lov As New DataView

        Try
            Con.Fill_DataSet("Select Hold_All_Control_Data from " & Hold_TableName_Head & " where Hold_No = " & Lov_Hold_No, "Lov_Hold_Head", False)
            If ChkOffline() Then
                Dv_Lov = New DataView(Con.Con_DataSet.Tables("Lov_Hold_Head"), "Hold_No = " & Lov_Hold_No, "", DataViewRowState.CurrentRows)
            Else
                Dv_Lov = New DataView(Con.Con_DataSet.Tables("Lov_Hold_Head"), "", "", DataViewRowState.CurrentRows)
            End If

            Con.Fill_DataSet("Select hold_grid_data from " & Hold_TableName_Dtl & " where Hold_No = " & Lov_Hold_No & " and Hold_Sno < 0", "Lov_Hold_Dtl", False)
            ' Each detail row holds one 'name<<ValueSplit>>value' segment, as written by
            ' Hold_Recall_Data.
            Dv_Lov = New DataView(Con.Con_DataSet.Tables("Lov_Hold_Dtl"), "", "", DataViewRowState.CurrentRows)

            For j = 0 To Dv_Lov.Count - 1
                Assign_All_Control_Value_from_Hold_value(MyCtrl, Dv_Lov(j).Item("hold_grid_data").ToString, Excep_Ctrl_List)
            Next

            ' Deletion happens only after every segment was applied; an exception earlier skips
            ' it, and the hold stays in the tables.
            Con.Execute("Delete from " & Hold_TableName_Head & " where Hold_No = " & Lov_Hold_No)
            Con.Execute("Delete from " & Hold_TableName_Dtl & " where Hold_No = " & Lov_Hold_No)
        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Fill_Hold_Data", ex)
            Exit Sub
        Finally
            Dv_Lov.Dispose()
            ' Removes the head lookup table from Con's DataSet whether or not the recall
            ' succeeded.
            Con.Remove_DataTable("Lov_Hold_Head", False)
        End Try
    End Sub
    ''' <summary>
    ''' Applies a full control string as built by Collect_All_Control_Value_2_Hold, splitting it on
    ''' &lt;&lt;ControlSplit&gt;&gt; and passing each segment to the single-segment routine.
    ''' </summary>
    Sub Assign_All_Control_Value_from_Hold(ByVal MyCtrl As Control, ByVal data As String, ByVal ParamArray Excep_Ctrl_List() As String)
        Dim BigSplit As Array
        Dim amtd As Integer
        Try
            BigSplit = Split(data, "<<ControlSplit>>")
            For amtd = 0 To BigSplit.Length - 1
                Assign_All_Control_Value_from_Hold_value(MyCtrl, BigSplit(amtd).ToString, Excep_Ctrl_List)
            Next
        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Assign_All_Control_Value_from_Hold", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Applies one 'name&lt;&lt;ValueSplit&gt;&gt;value' segment: the part before the separator
    ''' picks the control, searched through all nested children, and the part after it is written
    ''' according to the control's type.
    ''' </summary>
    Private Sub Assign_All_Control_Value_from_Hold_value(ByVal MyCtrl As Control, ByVal data As String, ByVal ParamArray Excep_Ctrl_List() As String)
        Dim Cv As New Cls_Variable
        Dim ctrl As Control
        Dim All_Row_Data As String
        Try
            Dim Ss As Array
            Ss = Split(data, "<<ValueSplit>>")

            ' The search covers every nesting level, so a control inside a panel or tab page is
            ' found directly from the form.
            Dim fd As Control() = MyCtrl.Controls.Find(Ss(0).ToString, True)
            For i As Integer = 0 To fd.Count - 1
                ctrl = fd(i)

                If Not (Excep_Ctrl_List.Contains(ctrl.Name)) Then


                    ' A matched container is searched again with the same segment before its own
                    ' value is handled.
                    If TypeOf (ctrl) Is Panel Then Assign_All_Control_Value_from_Hold_value(ctrl, data, Excep_Ctrl_List)
                    If TypeOf (ctrl) Is GroupBox Then Assign_All_Control_Value_from_Hold_value(ctrl, data, Excep_Ctrl_List)
                    If TypeOf (ctrl) Is TabControl Then Assign_All_Control_Value_from_Hold_value(ctrl, data, Excep_Ctrl_List)

                    If Ss(0).ToString.ToUpper = ctrl.Name.ToUpper Then
                        ' For example, 'txtQty<<ValueSplit>>5' sets that text box's Text to '5'.
                        If TypeOf (ctrl) Is TextBox Or TypeOf (ctrl) Is ComboBox Or TypeOf (ctrl) Is Label Then
                            ctrl.Text = Ss(1).ToString
                        ElseIf TypeOf (ctrl) Is CheckBox Then
                            ' The stored value is the saved CheckState. Tag is not changed
                            ' here.
                            CType(ctrl, CheckBox).CheckState = CType(CInt(Ss(1).ToString), CheckState)
                        End If
                        If TypeOf (ctrl) Is DataGridView Then
                            Dim Dgv As DataGridView = ctrl
                            ' Row auto-sizing is turned off while cells are filled and put back
                            ' afterwards, so the grid does not resize for every cell that is set.
                            Dim Drm As DataGridViewAutoSizeRowsMode = Dgv.AutoSizeRowsMode
                            Dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                            If Ss.Length > 1 Then
                                All_Row_Data = Ss(1).ToString
                                Dim Spli As Array = Split(All_Row_Data, "<<GridRowSplit>>")

                                ' The grid grows to the saved row count but never shrinks.
                                If Dgv.RowCount < Spli.Length Then
                                    Dgv.RowCount = Spli.Length
                                End If

                                For ii As Integer = 0 To Spli.Length - 1
                                    Dim Sp_Colu As Array = Split(Spli(ii).ToString, columnSplitter)
                                    For ic As Integer = 0 To Sp_Colu.Length - 1
                                        Dim Sum_Spc As Array = Split(Sp_Colu(ic).ToString, "<<Column_Name_Value_Sep>>")
                                        ' Cells are matched by column name, not position, so
                                        ' columns may be reordered between save and restore. A
                                        ' saved name missing from the grid raises an error caught
                                        ' below, which ends this segment.
                                        Dgv.Item(Sum_Spc(0).ToString, ii).Value = Sum_Spc(1).ToString
                                    Next
                                Next
                            End If
                            Dgv.AutoSizeRowsMode = Drm
                            Dgv = Nothing
                        End If
                        ' Only the first matching control is set.
                        Exit For
                    End If
                End If
            Next

        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Assign_All_Control_Value_from_Hold_value", ex)
        End Try


    End Sub
    ''' <summary>
    ''' Appends the state of every control under MyCtrl to data, except those named in
    ''' Excep_Ctrl_List, as segments joined by &lt;&lt;ControlSplit&gt;&gt;. This is the format
    ''' Assign_All_Control_Value_from_Hold_value reads back.
    ''' </summary>
    Sub Collect_All_Control_Value_2_Hold(ByVal MyCtrl As Control, ByRef data As String, ByVal ParamArray Excep_Ctrl_List() As String)
        Try
            For Each ctrl As Control In MyCtrl.Controls
                If Not (Excep_Ctrl_List.Contains(ctrl.Name)) Then
                    ' Children of a container are written before the container's own turn. TabPage
                    ' derives from Panel, so tab pages are walked too.
                    If TypeOf (ctrl) Is Panel Then Collect_All_Control_Value_2_Hold(ctrl, data, Excep_Ctrl_List)
                    If TypeOf (ctrl) Is GroupBox Then Collect_All_Control_Value_2_Hold(ctrl, data, Excep_Ctrl_List)
                    If TypeOf (ctrl) Is TabControl Then Collect_All_Control_Value_2_Hold(ctrl, data, Excep_Ctrl_List)

                    ' The separator is added for every non-excluded control once data is
                    ' non-empty, even for one that writes nothing. The string can therefore hold
                    ' empty segments, which Hold_Recall_Data skips.
                    If data <> String.Empty Then data += "<<ControlSplit>>"
                    If TypeOf (ctrl) Is TextBox Or TypeOf (ctrl) Is ComboBox Then
                        data += ctrl.Name & "<<ValueSplit>>" & ctrl.Text
                    End If
                    If TypeOf (ctrl) Is Label Then
                        ' Labels and check boxes are saved only when their Tag contains
                        ' ENABLEHOLDDATA; text boxes and combo boxes are always saved.
                        If InStr(CStr(ctrl.Tag), "ENABLEHOLDDATA") > 0 Then
                            data += ctrl.Name & "<<ValueSplit>>" & ctrl.Text
                        End If
                    End If
                    If TypeOf (ctrl) Is CheckBox Then
                        If InStr(CStr(ctrl.Tag), "ENABLEHOLDDATA") > 0 Then
                            ' The CheckState enum is concatenated as its number, which the restore
                            ' converts back with CInt.
                            data += ctrl.Name & "<<ValueSplit>>" & CType(ctrl, CheckBox).CheckState
                        End If
                    End If

                    If TypeOf (ctrl) Is DataGridView Then
                        With DirectCast(ctrl, DataGridView)
                            Dim All_Row_Data As String = ""
                            For i As Integer = 0 To .RowCount - 1
                                ' For the grid named Bp_Item, collecting stops at the first row
                                ' whose Sno is zero or empty, so its blank spare rows are left
                                ' out.
                                If .Name.ToUpper = "Bp_Item".ToUpper Then
                                    If Val(.Item("Sno", i).Value) = 0 Then Exit For
                                End If

                                If All_Row_Data <> String.Empty Then All_Row_Data += "<<GridRowSplit>>"

                                Dim Cell_All_Data As String = ""
                                For ii As Integer = 0 To .ColumnCount - 1
                                    If Cell_All_Data <> String.Empty Then Cell_All_Data &= columnSplitter

                                    ' Each cell is written as column name, separator, then value,
                                    ' and cells are joined by columnSplitter, e.g.
                                    ' 'Code<<Column_Name_Value_Sep>>12' followed by the next
                                    ' column.
                                    Cell_All_Data &= .Columns(ii).Name & "<<Column_Name_Value_Sep>>" & .Item(ii, i).Value
                                Next
                                All_Row_Data += Cell_All_Data
                            Next
                            ' Rows are joined by <<GridRowSplit>>, the same separator the restore
                            ' splits on.
                            data += .Name & "<<ValueSplit>>" & All_Row_Data
                        End With
                    End If
                End If
            Next
        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Collect_All_Control_Value_2_Hold", ex)
        End Try

    End Sub

End Module
