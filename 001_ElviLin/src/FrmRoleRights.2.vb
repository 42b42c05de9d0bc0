' Lets an administrator edit one of several security settings in a single grid, Bp_Menu, with
' Prop_Security_type choosing the mode: configuration values, user records, menu passwords or
' per-role menu rights. A committed combo box choice disables the grid and shows the load button.
' Clicking load hides that button, re-enables the grid and fills it for the current mode. For
' selected columns the dirty-state handler commits edits at once, so the value-changed handler
' runs and writes each change through the matching Update_ routine. Keys on the grid open a folder
' picker for folder-type configuration rows, or refill the menu-rights grid from the chosen row.
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    Friend WithEvents Bp_Menu As Bp_Dgv

    Private WithEvents Cmb_Screen As System.Windows.Forms.ComboBox
    Private WithEvents Btn_Load As System.Windows.Forms.Button
    Private WithEvents Btn_Exit As System.Windows.Forms.Button

#Region "Columns"
    ''' <summary>
    ''' Every grid handler branches on this value to pick its fill, key and update behaviour; any
    ''' value not matched by an earlier branch falls through to the menu-rights path.
    ''' </summary>
    Dim Prop_Security_type As Role_Security_Type
    'column identifiers for the grid collections--------------------

#End Region

    ''' <summary>
    ''' The load and exit buttons share this handler and are told apart by Name. Hiding the load
    ''' button and enabling the grid undoes what ComboBox_SelectionChangeCommitted does, so the grid
    ''' becomes editable again only after a fresh load.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim btn As Button = DirectCast(sender, Button)
            If btn.Name = Btn_Exit.Name Then
                Exitscreen()
                Exit Sub
            End If
            btn.Visible = False
            Bp_Menu.Enabled = True
            If Prop_Security_type = Role_Security_Type.Configuration Then
                Fill_Configure()
            ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                Fill_User()
            Else
                ' Menu-rights mode starts with code 0, the same routine Dgv_KeyDown later calls
                ' with a row's menu code.
                Fill_Role_Menu(0)
            End If
            btn = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Enter in a combo box is sent on as Tab, so focus moves to the next control instead of
    ''' staying put.
    ''' </summary>
    Private Sub ComboBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            With sender
                If e.KeyCode = Keys.Enter Then SendKeys.Send("{Tab}")
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any committed combo change marks the grid as stale until reloaded, and only Cmb_Screen also
    ''' refreshes the screen group list; the lower-case .name on the late-bound sender is resolved
    ''' at run time.
    ''' </summary>
    Private Sub ComboBox_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            With sender
                Btn_Load.Visible = True
                Bp_Menu.Enabled = False
                If .name = Cmb_Screen.Name Then Fill_Screen_Group()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex)
        End Try
    End Sub

    Private Sub Dgv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            With DirectCast(sender, Bp_Dgv)
                If Prop_Security_type = Role_Security_Type.Configuration Then
                    ' Only rows whose data-type cell reads SelFolder, trimmed and compared without
                    ' case, answer Insert with a folder picker.
                    If Trim(.Item(FlexCfg_Data_Type, .CurrentRow.Index).value).ToUpper = "SelFolder".ToUpper Then
                        If e.KeyCode = Keys.Insert Then
                            Using file_path As New FolderBrowserDialog
                            With file_path
                                .RootFolder = Environment.SpecialFolder.Desktop
                                ' The picker opens at the root of the drive that holds MyappPath.
                                .SelectedPath = System.IO.Directory.GetDirectoryRoot(MyappPath)
                                .Description = "Select path to save files"
                                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                    ' A chosen path longer than 100 characters, say 101, only
                                    ' shows a message and leaves the cell unchanged.
                                    If .SelectedPath.Length > 100 Then
                                        Bp_Confirm("Selected path length cannot be greater than 100", "Path Selection", MessageBoxIcon.Information)
                                    Else
                                        ' Moving the current cell to the value column before
                                        ' writing matters: Dgv_CellValueChanged checks the current
                                        ' cell's column, so it sees the value column and saves the
                                        ' path through Update_Config.
                                        DirectCast(sender, Bp_Dgv).CurrentCell = DirectCast(sender, Bp_Dgv).Item(FlexCfg_Value, DirectCast(sender, Bp_Dgv).CurrentRow.Index)
                                        DirectCast(sender, Bp_Dgv).Item(FlexCfg_Value, DirectCast(sender, Bp_Dgv).CurrentRow.Index).value = file_path.SelectedPath
                                    End If
                                End If
                            End With
                            End Using
                        End If
                    End If
                ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                Else
                    If e.KeyCode = Keys.Enter Then
                        ' Val turns a blank or non-numeric menu code into 0, the same code the
                        ' load button passes.
                        Fill_Role_Menu(Val(.Item(FlexMnu_Rights_Menu_Code, .CurrentRow.Index).value))
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Check box and combo edits raise CellValueChanged only once committed, so committing on the
    ''' dirty state saves the listed columns as soon as they are clicked rather than when the cell
    ''' loses focus. Configuration mode commits nothing here, so its values save on an ordinary
    ''' commit.
    ''' </summary>
    Private Sub Dgv_CurrentCellDirtyStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            With DirectCast(sender, DataGridView)
                If .CurrentCell Is Nothing Then Exit Sub

                If Prop_Security_type = Role_Security_Type.Configuration Then

                ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                    If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_User_Name).Index _
                    Or .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Role_Code).Index _
                    Or .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_CompCode).Index _
                    Or .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Allow_Admin).Index _
                    Or .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Status).Index Then
                        If .IsCurrentCellDirty = True Then .CommitEdit(DataGridViewDataErrorContexts.Commit)
                    End If

                Else
                    If .CurrentCell.ColumnIndex = .Columns.Item(FlexMnu_Rights_Allow).Index Or
                        .CurrentCell.ColumnIndex = .Columns.Item(FlexMnu_Rights_Admin_Approval).Index Then
                        If .IsCurrentCellDirty = True Then .CommitEdit(DataGridViewDataErrorContexts.Commit)
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CurrentCellDirtyStateChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every committed edit is routed by mode to one update routine, and only for the columns each
    ''' mode lists; edits in other columns are not written from here.
    ''' </summary>
    Private Sub Dgv_CellValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            With DirectCast(sender, DataGridView)
                If .CurrentCell Is Nothing Then Exit Sub
                If Prop_Security_type = Role_Security_Type.Configuration Then

                    If .CurrentCell.ColumnIndex = .Columns.Item(FlexCfg_Value).Index Then
                        Dim Value As String
                        ' The kind of cell is decided by its run-time class name. A combo value is
                        ' reduced with Val to a number, a check box becomes 1 or 0, and any other
                        ' cell is passed as it stands, all held in the String Value; a ticked box
                        ' gives "1".
                        Dim celltype As Type = .Item(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex).GetType
                        Dim cmb As DataGridViewCell = TryCast(.CurrentCell, DataGridViewComboBoxCell)
                        Dim chb As DataGridViewCell = TryCast(.CurrentCell, DataGridViewCheckBoxCell)
                        If celltype.Name.ToUpper = "DataGridViewComboBoxCell".ToUpper Then
                            Dim cell As DataGridViewComboBoxCell = DirectCast(cmb, DataGridViewComboBoxCell)
                            Value = Val(cell.Value)
                            cell = Nothing
                        ElseIf celltype.Name.ToUpper = "DataGridViewCheckBoxCell".ToUpper Then
                            Value = 0
                            If .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value Then
                                Value = 1
                            End If
                        Else
                            Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value
                        End If
                        ' The row's screen code and key value identify which configuration entry
                        ' receives the new value.
                        Update_Config(Val(.Item(FlexCfg_Screen_Code, .CurrentRow.Index).Value) _
                                              , Val(.Item(FlexCfg_KeyValue, .CurrentRow.Index).Value) _
                                              , Value)
                    End If

                ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                    If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_User_Name).Index _
                    Or .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Role_Code).Index _
                    Or .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_CompCode).Index _
                    Or .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Allow_Admin).Index _
                    Or .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Status).Index Then
                        ' A change in any of the five user columns hands the whole row index to
                        ' Update_User, not the single cell.
                        Update_User(.CurrentRow.Index)
                    End If
                ElseIf Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                    If .CurrentCell.ColumnIndex = .Columns.Item(FlexMnu_Rights_Menu_Password).Index Then
                        ' The password is taken from the cell's Tag, not its Value; the & "" turns
                        ' a Nothing tag into an empty string before trimming.
                        Update_SetPassword(Val(.Item(FlexMnu_Rights_Menu_Code, .CurrentRow.Index).Value) _
                                            , Trim(.Item(FlexMnu_Rights_Menu_Password, .CurrentRow.Index).tag & ""))
                    End If
                Else
                    If .CurrentCell.ColumnIndex = .Columns.Item(FlexMnu_Rights_Allow).Index Or
                        .CurrentCell.ColumnIndex = .Columns.Item(FlexMnu_Rights_Admin_Approval).Index Then
                        ' The allow and admin-approval columns share one call, and the column name
                        ' passed last tells Update_Rights which flag this Boolean belongs to.
                        Dim allow As Boolean = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value

                        Update_Rights(Val(.Item(FlexMnu_Rights_Menu_Code, .CurrentRow.Index).Value) _
                                         , Val(.Item(FlexMnu_Rights_Screen_Code, .CurrentRow.Index).Value) _
                                         , Val(.Item(FlexMnu_Rights_Prg_Code, .CurrentRow.Index).Value) _
                                         , Val(.Item(FlexMnu_Rights_Role_Code, .CurrentRow.Index).Value) _
                                         , allow _
                                         , .Columns(.CurrentCell.ColumnIndex).Name)
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellValueChanged", ex)
        End Try
    End Sub

End Class
