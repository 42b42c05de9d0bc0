' Loads rows from the database into the shared Bp_Menu grid in one of two layouts: configuration
' entries for the selected screen and group, or users of the selected role. Each fill method
' builds its SQL in the shared Sql variable, refills a named table in Con's DataSet, wraps it in a
' DataView and then writes one grid row per view row. The grid columns are addressed through the
' FlexMu_ and FlexCfg_ column-key fields, so those keys must match the grid's current layout
' before either method runs.
Imports Relax_Dll

Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column keys for the user layout, written by Fill_User.
    ''' </summary>
    Dim FlexMu_Sno, FlexMu_User_Code, FlexMu_User_ID, FlexMu_User_Name, FlexMu_Role_Code As Object
    Dim FlexMu_CompCode As Object
    Dim FlexMu_Allow_Admin As Object
    Dim FlexMu_Status As Object
    ''' <summary>
    ''' Column keys for the configuration layout, written by Fill_Configure.
    ''' </summary>
    Dim FlexCfg_Sno As Object

    Dim FlexCfg_Group As Object
    Dim FlexCfg_Caption As Object
    Dim FlexCfg_LovString As Object

    ''' <summary>
    ''' Shows the configuration rows for the chosen screen and group, turning the value cell into a
    ''' combo box, a check box or a read-only-tagged text cell according to each row's data type.
    ''' </summary>
    Public Sub Fill_Configure()
        Dim Chk_Module_Wise_Items As New DataGridViewCheckBoxCell
        Dim cboItemType_Item As New DataGridViewComboBoxCell

        Dim lovstring As String = ""
        Dim itemname As String = ""
        Dim itemid As String = ""
        Dim Dv As New DataView

        Try
            ' With no groups listed there is no group to filter on, so the grid is left as it is.
            If Cmb_Screen_Group.Items.Count = 0 Then Exit Sub
            Sql = "select * from mast_config"
            ' Val turns a non-numeric screen id into 0. The group name has its apostrophes
            ' doubled, so O'Neil is sent as 'O''Neil'.
            Sql = Sql & " Where Cfg_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id)
            Sql = Sql & " and Cfg_Group = '" & Replace(CStr(Cmb_Screen_Group.Items(Cmb_Screen_Group.SelectedIndex).itemdata_id), "'", "''") & "'"
            Sql = Sql & Get_Installation_Validation()
            Sql = Sql & " Order by Cfg_Group_Order, Cfg_Detail_Order"

            Con.Remove_DataTable("Configure_Mast", False)
            Con.Fill_DataSet(Sql, "Configure_Mast", False)

            ' Empty filter and sort strings keep the group and detail order from the SQL.
            Dv = New DataView(Con.Con_DataSet.Tables("Configure_Mast"), "", "", DataViewRowState.CurrentRows)

            With Bp_Menu
                .Clear_Rows(-1, "")
                ' An empty result leaves the grid cleared and disabled.
                If Dv.Count = 0 Then
                    .ClearSelection()
                    .Enabled = False
                    Exit Sub
                End If
                .RowCount = Dv.Count
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexCfg_Sno, i).value = i + 1
                    ' Appending "" turns DBNull into an empty string, which Val reads as 0.
                    .Item(FlexCfg_Screen_Code, i).value = Val(Dv.Item(i).Item("Cfg_Screen_Code").ToString & "")
                    .Item(FlexCfg_KeyValue, i).value = Val(Dv.Item(i).Item("Cfg_KeyValue").ToString & "")
                    .Item(FlexCfg_Group, i).value = Dv.Item(i).Item("Cfg_Group").ToString & ""
                    .Item(FlexCfg_Caption, i).value = Dv.Item(i).Item("Cfg_caption").ToString & ""
                    .Item(FlexCfg_Data_Type, i).value = Dv.Item(i).Item("Cfg_datatype").ToString & ""
                    .Item(FlexCfg_LovString, i).value = Dv.Item(i).Item("Cfg_lovstring").ToString & ""
                    .Item(FlexCfg_MinValue, i).value = Dv.Item(i).Item("Cfg_min_value").ToString & ""
                    .Item(FlexCfg_MaxValue, i).value = Dv.Item(i).Item("Cfg_max_value").ToString & ""
                    ' Stored first as text; the branches below may replace this cell and read it
                    ' back.
                    .Item(FlexCfg_Value, i).value = Dv.Item(i).Item("Cfg_value").ToString & ""
                    .Item(FlexCfg_Help, i).value = Dv.Item(i).Item("Cfg_help").ToString & ""

                    ' The data type is trimmed and compared case-insensitively; other types keep
                    ' the plain text cell.
                    If Trim(Dv.Item(i).Item("Cfg_datatype").ToString & "").ToUpper = "Combo".ToUpper Then
                        Dim Combo_Search_List As New List(Of ItemData)
                        lovstring = Trim(Dv.Item(i).Item("Cfg_lovstring").ToString & "")

                        cboItemType_Item = New DataGridViewComboBoxCell()
                        With cboItemType_Item
                            .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .FlatStyle = FlatStyle.Flat
                            ' The list string holds entries separated by "@$^*", each written as
                            ' id "!#%&" name. For example, "1!#%&Yes@$^*0!#%&No" yields Yes with
                            ' id 1 and No with id 0. An entry without "!#%&" has no index 1, and
                            ' the resulting exception ends the fill in the Catch.
                            For cml As Integer = 0 To Split(lovstring, "@$^*").ToArray.Count - 1
                                itemname = Split(Split(lovstring, "@$^*").ToArray(cml), "!#%&").ToArray(1)
                                itemid = Split(Split(lovstring, "@$^*").ToArray(cml), "!#%&").ToArray(0)
                                Combo_Search_List.Add(New ItemData(itemname, itemid))
                            Next
                            .DataSource = Combo_Search_List
                            .DisplayMember = "ItemData_Name"
                            .ValueMember = "ItemData_Id"
                            ' The stored value is matched against ItemData_Id, not against the
                            ' displayed name.
                            .Value = Dv.Item(i).Item("Cfg_value").ToString & ""
                        End With
                        .Item(FlexCfg_Value, i) = cboItemType_Item
                    ElseIf Trim(Dv.Item(i).Item("Cfg_datatype").ToString & "").ToUpper = "Check".ToUpper Then
                        Chk_Module_Wise_Items = New DataGridViewCheckBoxCell()
                        Chk_Module_Wise_Items.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ' Reads back the text written above. Only a value of 1 ticks the box;
                        ' anything else leaves it unset.
                        If Val(.Item(FlexCfg_Value, i).value) = 1 Then
                            Chk_Module_Wise_Items.Value = True
                        End If
                        .Item(FlexCfg_Value, i) = Chk_Module_Wise_Items
                    ElseIf Trim(Dv.Item(i).Item("Cfg_datatype").ToString & "").ToUpper = "SelFolder".ToUpper Then
                        .Item(FlexCfg_Value, i).tag = "READONLY"
                    End If
                Next
                If .RowCount > 0 Then
                    ' Puts the cursor on the first row's value column, ready for editing.
                    .CurrentCell = .Item(FlexCfg_Value, 0)
                    .Focus()
                End If
            End With
        Catch ex As Exception
            ' Any failure is shown with the method name as the title, and the rows already written
            ' stay in the grid.
            Bp_Confirm(ex.Message, "Fill_Configure", MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the users whose role code equals the selected role, one grid row per user, sorted by
    ''' User_ID.
    ''' </summary>
    Public Sub Fill_User()
        Dim DV As New DataView
        Try
            sql = "Select * from Mast_User"
            ' A non-numeric role id becomes 0 through Val.
            sql = sql & " Where User_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id)
            Con.Remove_DataTable("User_Manger_Mast", False)
            Con.Fill_DataSet(sql, "User_Manger_Mast", False)

            ' Unlike the configuration view, this one sorts by User_ID.
            Dv = New DataView(Con.Con_DataSet.Tables("User_Manger_Mast"), "", "User_ID", DataViewRowState.CurrentRows)

            With Bp_Menu
                .Clear_Rows(-1, "")
                If Dv.Count = 0 Then
                    .ClearSelection()
                    .Enabled = False
                    Exit Sub
                End If
                .RowCount = Dv.Count
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexMu_Sno, i).value = i + 1
                    .Item(FlexMu_User_Code, i).value = Val(Dv.Item(i).Item("User_Code").ToString & "")
                    .Item(FlexMu_User_ID, i).value = Dv.Item(i).Item("User_Id").ToString & ""
                    .Item(FlexMu_User_Name, i).value = Dv.Item(i).Item("User_Name").ToString & ""
                    ' CInt throws on an empty or non-numeric code, where Val would give 0; that
                    ' exception is caught below.
                    .Item(FlexMu_Role_Code, i).value = CInt(Dv.Item(i).Item("User_Role_Code").ToString & "")
                    .Item(FlexMu_CompCode, i).value = CInt(Dv.Item(i).Item("User_Comp").ToString & "")
                    .Item(FlexMu_Allow_Admin, i).value = Val(Dv.Item(i).Item("User_Admin").ToString & "")
                    .Item(FlexMu_Status, i).value = Val(Dv.Item(i).Item("User_Status").ToString & "")
                Next
                If .RowCount > 0 Then
                    .CurrentCell = .Item(.First_Column, 0)
                    .Focus()
                End If
            End With
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Fill_User", MessageBoxIcon.Error)
        End Try
    End Sub
End Class
