' Loads the lists for a role-rights form and handles the events of its grids. The fill routines
' build query text in the shared sql field and load it into a named table of Con's dataset. They
' then either copy the rows into ItemData combo items and drop the table, or bind a combo cell to
' a view over the table, which then stays. In configuration mode, the grid handlers check numeric
' values against their row's limits and save check box values at once. They also show the entered
' row's help text and silence the grid's own error box. Fill_Screen_Group reads Cmb_Screen's
' selected item, so Cmb_Screen must have a selection first.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms
Imports Relax_Dll

Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmbRole As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Filled by Fill_Screen_Group with the configuration group names of the selected screen, each
    ''' name serving as both the shown text and the item id.
    ''' </summary>
    Private WithEvents Cmb_Screen_Group As System.Windows.Forms.ComboBox

#Region "Properties"

    'sql  -> sql query 

#End Region

#Region "FlexCfg_Properties"
    ''' <summary>
    ''' Column keys of the configuration grid, passed to Dgv.Item and Dgv.Columns.Item to reach a
    ''' row's screen code, key, data type, limits, value and help text.
    ''' </summary>
    Private FlexCfg_Screen_Code, FlexCfg_KeyValue, FlexCfg_Data_Type, FlexCfg_MinValue, FlexCfg_MaxValue, FlexCfg_Value, FlexCfg_Help As Object
    ''' <summary>
    ''' Set when a wrong value has just been refused with a message. Mono leaves the grid again as
    ''' the main window takes the focus back from the message, which validates the cell once more;
    ''' that pass refuses the value without a second message.
    ''' </summary>
    Private Wrong_Value_Shown As Boolean
#End Region

#Region "Configuration_Validation_&_Update"

    ''' <summary>
    ''' In configuration mode, runs only for the value column and only on rows whose data type is
    ''' Num. The entry and the row's limits go through Val, and a limit of 0 turns that check off.
    ''' For example, with min 5 and max 0, entering 3 is refused with a message, while 1000 is
    ''' accepted because there is no upper check.
    ''' </summary>
    Private Sub Dgv_CellValidating(ByVal Sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        Dim Return_Value As String

        Try

            ' The cast fails for any other grid type, and the catch below reports that.
            Dim Dgv As Bp_Dgv = CType(Sender, Bp_Dgv)

            If Dgv.CurrentCell Is Nothing Then Exit Sub
            ' The flag is cleared on the first later pass, so each message is followed by at most
            ' one silent refusal.
            If Wrong_Value_Shown Then Wrong_Value_Shown = False : e.Cancel = True : Exit Sub

            If Prop_Security_type = Role_Security_Type.Configuration Then
                If Dgv.CurrentCell.ColumnIndex = Dgv.Columns.Item(FlexCfg_Value).Index Then

                    ' The comparison trims and upper-cases the type, so "num" or " Num " also
                    ' matches.
                    Select Case Trim(Dgv.Item(FlexCfg_Data_Type, Dgv.CurrentRow.Index).value).ToUpper
                        Case "Num".ToUpper
                            ' Val of a blank or non-numeric entry is 0, so with min 5 an emptied
                            ' cell is refused too.
                            If Val(Dgv.Item(FlexCfg_MinValue, Dgv.CurrentRow.Index).value) <> 0 And Val(Dgv.Item(FlexCfg_MinValue, Dgv.CurrentRow.Index).value) > Val(e.FormattedValue) Then
                                Bp_Confirm("<SIZE=10>Value cannot be less than <B>" & Val(Dgv.Item(FlexCfg_MinValue, Dgv.CurrentRow.Index).value) & "</B></SIZE>", "Wrong Value", MessageBoxIcon.Exclamation)
                                Wrong_Value_Shown = True
                                e.Cancel = True
                                Exit Sub
                            ElseIf Val(Dgv.Item(FlexCfg_MaxValue, Dgv.CurrentRow.Index).value) <> 0 And Val(Dgv.Item(FlexCfg_MaxValue, Dgv.CurrentRow.Index).value) < Val(e.FormattedValue) Then
                                Bp_Confirm("<SIZE=10>Value cannot be exceeded <B>" & Val(Dgv.Item(FlexCfg_MaxValue, Dgv.CurrentRow.Index).value) & "</B></SIZE>", "Wrong Value", MessageBoxIcon.Exclamation)
                                Wrong_Value_Shown = True
                                e.Cancel = True
                                Exit Sub
                            End If

                        ' Rows of any other data type take any entry.
                        Case Else
                    End Select

                End If
            End If

            Dgv = Nothing

        Catch ex As Exception
            Call ShowErrorMsg(Name, "Dgv_CellValidating", ex)

        End Try
    End Sub

    ''' <summary>
    ''' In configuration mode, a click on a check box in the value column saves the row's setting at
    ''' once through Update_Config as "1" or "0". A click on a combo cell does nothing here. In
    ''' other modes, a check box tick is only committed.
    ''' </summary>
    Private Sub Dgv_CellContentClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Temp As System.Type
        Dim cbocell As DataGridViewComboBoxCell
        Dim chkcell As DataGridViewCheckBoxCell
        Dim config_value As String
        Dim Ischecked As Boolean

        Try

            Dim Dgv As DataGridView = CType(sender, DataGridView)

            If Dgv.CurrentCell Is Nothing Then Exit Sub

            If Prop_Security_type = Role_Security_Type.Configuration Then
                If Dgv.CurrentCell.ColumnIndex = Dgv.Columns.Item(FlexCfg_Value).Index Then

                    Temp = Dgv.Item(Dgv.CurrentCell.ColumnIndex, Dgv.CurrentCell.RowIndex).GetType()
                    cbocell = TryCast(Dgv.CurrentCell, DataGridViewComboBoxCell)
                    chkcell = TryCast(Dgv.CurrentCell, DataGridViewCheckBoxCell)

                    ' Chooses the branch by the cell's runtime class name, so a cell class with
                    ' any other name takes neither branch.
                    If Temp.Name.ToUpper = "DataGridViewComboBoxCell".ToUpper Then

                    ElseIf Temp.Name.ToUpper = "DataGridViewCheckBoxCell".ToUpper Then

                        ' The String gets "0" and is switched to "1" only when the box shows
                        ' ticked.
                        config_value = 0
                        ' EditedFormattedValue already holds the tick this click produced, before
                        ' it is committed, so the saved value matches what the user sees.
                        Ischecked = Dgv.Item(Dgv.CurrentCell.ColumnIndex, Dgv.CurrentRow.Index).EditedFormattedValue
                        If Ischecked = True Then config_value = 1
                        ' The screen code and key are taken from the clicked row and passed
                        ' through Val.
                        Update_Config(Val(Dgv.Item(FlexCfg_Screen_Code, Dgv.CurrentRow.Index).Value), Val(Dgv.Item(FlexCfg_KeyValue, Dgv.CurrentRow.Index).Value), config_value)
                    End If

                End If
            ElseIf TypeOf Dgv.CurrentCell Is DataGridViewCheckBoxCell Then
                ' Mono's grid never raises CurrentCellDirtyStateChanged, so the tick is committed
                ' here, and Dgv_CellValueChanged saves it on the click.
                Dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If

            Dgv = Nothing

        Catch ex As Exception
            Call ShowErrorMsg(Name, "Dgv_CellContentClick", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Puts the help text of the row being entered on the status line, in configuration mode only.
    ''' </summary>
    Private Sub Dgv_Rowenter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try


            If Prop_Security_type = Role_Security_Type.Configuration Then

                Dim Dgv As DataGridView = CType(sender, DataGridView)

                If Dgv.CurrentCell Is Nothing Then Exit Sub

                ' Uses e.RowIndex, the row being entered, rather than CurrentRow.
                Show_Message_Status(Dgv.Item(FlexCfg_Help, e.RowIndex).value)

                Dgv = Nothing
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Name, "Dgv_Rowenter", ex)

        End Try

    End Sub

    Public Sub datagridview1_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        ' Do Nothing
        ' Using Events To Avoid DataGridview Default MessageBox Confirmation.
        ' Deleting When Invalid Entry While(e.cancel = true) on CellValidating.
    End Sub

#End Region

    ''' <summary>
    ''' Fills Cmb_Screen with screens sorted by name. The rows are chosen by Security_Type: screens
    ''' with function keys, screens with privileges, or screens with configuration entries, which
    ''' get a "&lt;&lt;Configuration&gt;&gt;" row with code 0 added in front.
    ''' </summary>
    Private Sub Fill_Screen()
        Dim Dv As New DataView
        Dim Idx As Integer
        Dim Cmb_Text As String

        Try
            ' The sql field is shared by all the fill routines, so it is reset before each query
            ' is built.
            sql = ""
            If Security_Type = Role_Security_Type.Configuration Then
                sql = sql & "Select 0 as Screen_Code, '<<Configuration>>' as Screen_Name"
                sql = sql & " union all "
            End If
            sql = sql & "Select Screen_Code, Screen_Name"
            sql = sql & " From Mast_Screen"

            If Security_Type = Role_Security_Type.Role_Based_FunctionKey_Security Then
                sql = sql & " where Screen_Code in (select distinct Prg_Screen_Code from Mast_Func_Prog_Value)"
            ElseIf Security_Type = Role_Security_Type.Role_Based_Privilage_Security Then
                sql = sql & " where Screen_Code in (select distinct Previlage_Screen_Code from Mast_Security_Previlage)"
            ElseIf Security_Type = Role_Security_Type.Configuration Then
                sql = sql & " where Screen_Code in (select distinct Cfg_Screen_Code from Mast_Config)"
                ' In the Basic and Customized editions, only screens with code -1 pass the filter,
                ' while the union still adds the "<<Configuration>>" row.
                If Installed_Edition = Relax_Edition.Basic Or Installed_Edition = Relax_Edition.Customized Then
                    sql = sql & " and Screen_Code = -1"
                End If
            End If

            ' Dropping the table first means the fill starts with no table of that name.
            Con.Remove_DataTable("Role_Rights_Screen_Mast")
            Con.Fill_DataSet(sql, "Role_Rights_Screen_Mast")

            ' The DataView sorts by Screen_Name, so the code-0 row is placed by its name and not
            ' kept first.
            Dv = New DataView(Con.Con_DataSet.Tables("Role_Rights_Screen_Mast"), "", "Screen_Name", DataViewRowState.CurrentRows)

            With Cmb_Screen
                ' The earlier text is put back after the refill. If the box is left empty, the
                ' first item is selected.
                Cmb_Text = .Text
                .Items.Clear()

                For Idx = 0 To Dv.Count - 1
                    .Items.Add(New ItemData(Dv.Item(Idx)("Screen_Name").ToString, Dv.Item(Idx)("Screen_Code").ToString))
                Next Idx
                If Trim(Cmb_Text) <> "" Then .Text = Cmb_Text
                If .Text = String.Empty Then
                    If .Items.Count > 0 Then .SelectedIndex = 0
                End If
            End With

            ' ItemData keeps only strings, so the table can go once the items are copied. The
            ' Finally block removes it again on both paths.
            Con.Remove_DataTable("Role_Rights_Screen_Mast")

            Dv.Dispose()

        Catch ex As Exception
            Call ShowErrorMsg(Name, "Fill_Screen", ex)

        Finally
            Con.Remove_DataTable("Role_Rights_Screen_Mast")
            Dv.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Lists the distinct configuration groups of the screen selected in Cmb_Screen, in
    ''' Cfg_Group_Order. If nothing is selected, SelectedIndex is -1, the item lookup throws, and
    ''' the error is reported.
    ''' </summary>
    Private Sub Fill_Screen_Group()
        Dim Dv As New DataView
        Dim Idx As Integer
        Dim Cmb_Text As String

        Try
            sql = ""

            sql = "select distinct Cfg_Group_Order, Cfg_Group from mast_config"
            sql = sql & " Where Cfg_Screen_Code = " & Val(Cmb_Screen.Items.Item(Cmb_Screen.SelectedIndex).itemdata_id)
            ' The text from Get_Installation_Validation is appended after the screen condition and
            ' before the ordering.
            sql = sql & Get_Installation_Validation()
            sql = sql & " Order by Cfg_Group_Order"

            Con.Remove_DataTable("Configure_Group_Mast")
            Con.Fill_DataSet(sql, "Configure_Group_Mast")

            ' No sort is given, so the view keeps the query's group order.
            Dv = New DataView(Con.Con_DataSet.Tables("Configure_Group_Mast"), "", "", DataViewRowState.CurrentRows)

            With Cmb_Screen_Group
                Cmb_Text = .Text
                .Items.Clear()

                For Idx = 0 To Dv.Count - 1
                    .Items.Add(New ItemData(Dv.Item(Idx)("Cfg_Group").ToString, Dv.Item(Idx)("Cfg_Group").ToString))
                Next Idx
                If Trim(Cmb_Text) <> "" Then .Text = Cmb_Text
                If .Text = String.Empty Then
                    If .Items.Count > 0 Then .SelectedIndex = 0
                End If
            End With

            Con.Remove_DataTable("Configure_Group_Mast")

            Dv.Dispose()

        Catch ex As Exception
            Call ShowErrorMsg(Name, "Fill_Screen_Group", ex)

        Finally
            Con.Remove_DataTable("Configure_Group_Mast")
            Dv.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Binds the given combo cell to active companies, with a "&lt;&lt;All Company&gt;&gt;" row of
    ''' code 0 added. The table is not removed, because the cell stays bound to the view over it.
    ''' </summary>
    Private Sub Fill_Company(ByVal Fill_By_ComboCell As Object)
        Dim Dv As New DataView

        Try
            sql = "Select '<<All Company>>' as Comp_Name, 0 as Comp_Code"
            sql = sql & " union all "
            ' In SQL, an Order by at the end of a union sorts the whole combined result, the
            ' code-0 row included.
            sql = sql & "Select Comp_Name, Comp_Code from Mast_Company where Comp_Status = 1 Order by Comp_Name"

            Con.Remove_DataTable("User_Comp_Mast")
            Con.Fill_DataSet(sql, "User_Comp_Mast")

            Dv = New DataView(Con.Con_DataSet.Tables("User_Comp_Mast"), "", "", DataViewRowState.CurrentRows)

            With Fill_By_ComboCell
                .DataSource = Dv
                .DisplayMember = "Comp_Name"
                .ValueMember = "Comp_Code"
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Name, "Fill_Company", ex)
        End Try
    End Sub

#Region "Fill Role"

    ''' <summary>
    ''' Without an argument, fills CmbRole with active roles sorted by name as ItemData and drops
    ''' the table. With a combo cell, binds the cell to the view instead and keeps the table for it.
    ''' </summary>
    Private Sub Fill_Role(Optional ByVal Fill_By_ComboCell As Object = Nothing)
        Dim Dv As New DataView
        Dim Idx As Integer
        Dim Cmb_Text As String
        Try
            sql = "Select Role_Code, Role_Name"
            sql = sql & " From Mast_Role"
            sql = sql & " Where Role_Status = 1"

            Con.Remove_DataTable("Role_Rights_Mast")
            Con.Fill_DataSet(sql, "Role_Rights_Mast")

            Dv = New DataView(Con.Con_DataSet.Tables("Role_Rights_Mast"), "", "Role_Name", DataViewRowState.CurrentRows)

            If Fill_By_ComboCell Is Nothing Then
                With CmbRole
                    Cmb_Text = .Text
                    .Items.Clear()
                    For Idx = 0 To Dv.Count - 1
                        .Items.Add(New ItemData(Dv.Item(Idx)("Role_Name").ToString, Dv.Item(Idx)("Role_Code").ToString))
                    Next Idx
                    If Trim(Cmb_Text) <> "" Then .Text = Cmb_Text
                    If .Text = String.Empty Then
                        If .Items.Count > 0 Then .SelectedIndex = 0
                    End If
                End With

                Con.Remove_DataTable("Role_Rights_Mast")
                Dv.Dispose()
            Else
                With Fill_By_ComboCell
                    .DataSource = Dv
                    .DisplayMember = "Role_Name"
                    .ValueMember = "Role_Code"
                End With
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Name, "Fill_Role", ex)

        Finally
            ' The table is removed only when CmbRole was filled, because a bound cell still reads
            ' it.
            If Fill_By_ComboCell Is Nothing Then
                Con.Remove_DataTable("Role_Rights_Mast")
                Dv.Dispose()
            End If

        End Try

    End Sub

#End Region

End Class
