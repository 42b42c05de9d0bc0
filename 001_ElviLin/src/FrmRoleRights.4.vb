' Loads the access rights of the role selected in CmbRole into the Bp_Menu grid. Fill_Role_Menu
' picks one of four queries by Prop_Security_type, fills the Role_Rights_Mast table of the shared
' Con dataset, and copies each row into grid columns addressed by the FlexMnu_Rights_* fields.
' Those fields must hold valid column keys, and CmbRole must have a selected item before the call.
' Cmb_Screen must also have one in function key and privilege modes.
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column keys for Bp_Menu, passed as the first argument of .Item. They are typed Object, so
    ''' any key form the grid accepts can be stored.
    ''' </summary>
    Private FlexMnu_Rights_Sno, FlexMnu_Rights_Menu_Parent_Code, FlexMnu_Rights_Menu_Code As Object
    Private FlexMnu_Rights_Menu_Name, FlexMnu_Rights_Screen_Code, FlexMnu_Rights_Prg_Code As Object
    Private FlexMnu_Rights_Prg_Name, FlexMnu_Rights_Prg_Name_Dsiplay, FlexMnu_Rights_Role_Code As Object
    Private FlexMnu_Rights_Allow, FlexMnu_Rights_Admin_Approval, FlexMnu_Rights_Menu_Password As Object

    ''' <summary>
    ''' Parent_Id limits the menu-based modes to the children of one menu node. The function key and
    ''' privilege modes ignore it and filter by the screen selected in Cmb_Screen instead.
    ''' </summary>
    Private Sub Fill_Role_Menu(ByVal Parent_Id As Long)
        Dim DV As New DataView
        Try
            ' The left outer join lists every menu under Parent_Id, even when the role has no
            ' rights row. Missing values fall back to the selected role, Allow 1 and
            ' Admin_Approval 0.
            If Prop_Security_type = Role_Security_Type.Role_Based_Menu_Security Then
                Sql = "select Menu_Id, Menu_Parent_Id, 0 Prg_Screen_Code, 0 Prg_Code, Menu_Caption, '' Prg_Name, '' Prg_Name_Display"
                Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                Sql = Sql & ", isnull(Rights_Allow, 1) Rights_Allow"
                Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                Sql = Sql & " from Mast_Menu"
                Sql = Sql & " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ""
                Sql = Sql & " Where Menu_Parent_Id = " & Parent_Id & ""
                Sql = Sql & " and Menu_Id not in (9)"
                Sql = Sql & Get_Menu_List(Installed_Edition)
                Sql = Sql & " Order by Menu_Order"
            ElseIf Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security Then
                ' The rights row must match both the program code and the selected screen, because
                ' the same Prg_Code can appear on several screens.
                Sql = "select 0 Menu_Id, 0 Menu_Parent_Id, Prg_Screen_Code, Prg_Code, '' Menu_Caption, Prg_Name, Prg_Name_Display"
                Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                Sql = Sql & ", isnull(Rights_Allow, 1) Rights_Allow"
                Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                Sql = Sql & " from Mast_Func_Prog_Value"
                Sql = Sql & " left outer join Mast_Role_rights on Rights_Prg_Code = Prg_Code and Rights_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) & " and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ""
                Sql = Sql & " Where Prg_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) & ""
                Sql = Sql & " Order by Prg_Name_Display"
            ElseIf Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
                Sql = "select 0 Menu_Id, 0 Menu_Parent_Id, Previlage_Screen_Code Prg_Screen_Code, Previlage_Code Prg_Code, '' Menu_Caption, Previlage_Name Prg_Name, '' Prg_Name_Display"
                Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                ' Unlike the other modes, a missing rights row takes each privilege's own
                ' Previlage_Def_Value rather than 1.
                Sql = Sql & ", isnull(Rights_Allow, Previlage_Def_Value) Rights_Allow"
                Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                Sql = Sql & " from Mast_Security_Previlage"
                Sql = Sql & " left outer join Mast_Role_rights on Rights_Prg_Code = Previlage_Code and Rights_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) & " and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ""
                Sql = Sql & " Where Previlage_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id) & ""
                Sql = Sql & " Order by Previlage_Name"
            ElseIf Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                ' This is the menu query plus Menu_Password, which only this mode later copies
                ' into the grid.
                Sql = "select Menu_Id, Menu_Parent_Id, Menu_Password, 0 Prg_Screen_Code, 0 Prg_Code, Menu_Caption, '' Prg_Name, '' Prg_Name_Display"
                Sql = Sql & ", isnull(Rights_Role_Code, " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ") Rights_Role_Code"
                Sql = Sql & ", isnull(Rights_Allow, 1) Rights_Allow"
                Sql = Sql & ", isnull(Rights_Admin_Approval, 0) Rights_Admin_Approval"
                Sql = Sql & " from Mast_Menu"
                Sql = Sql & " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id) & ""
                Sql = Sql & " Where Menu_Parent_Id = " & Parent_Id & ""
                Sql = Sql & " and Menu_Id not in (9)"
                Sql = Sql & Get_Menu_List(Installed_Edition)
                Sql = Sql & " Order by Menu_Order"
            ElseIf Prop_Security_type = Role_Security_Type.Configuration Then
                ' Configuration and UserManager leave both the dataset table and the grid
                ' untouched.
                Exit Sub
            ElseIf Prop_Security_type = Role_Security_Type.UserManager Then
                Exit Sub
            End If
            ' Role_Rights_Mast is removed and refilled on every call, so the view built next
            ' reflects only the current role, screen and parent.
            Con.Remove_DataTable("Role_Rights_Mast", False)
            Con.Fill_DataSet(Sql, "Role_Rights_Mast", False)
            DV = New DataView(Con.Con_DataSet.Tables("Role_Rights_Mast"), "", "", DataViewRowState.CurrentRows)
            ' An empty result under a non-root parent returns early and leaves the grid's previous
            ' rows in place. At the root (Parent_Id 0), an empty result still runs the block below
            ' and clears the grid to zero rows.
            If DV.Count = 0 And Parent_Id <> 0 Then Exit Sub

            With Bp_Menu
                .Clear_Rows(-1, "")
                ' Sizing the grid to DV.Count lets view row i map directly to grid row i.
                .RowCount = DV.Count
                Dim i As Integer
                For i = 0 To DV.Count - 1
                    ' The serial number is one-based, so the first row shows 1.
                    .Item(FlexMnu_Rights_Sno, i).value = (i + 1)
                    ' Appending "" and applying Val turns DBNull or empty text into 0. For
                    ' example, the constant 0 Menu_Parent_Id of function key rows gives 0.
                    .Item(FlexMnu_Rights_Menu_Parent_Code, i).value = Val(DV.Item(i)("Menu_Parent_Id").ToString & "")
                    .Item(FlexMnu_Rights_Menu_Code, i).value = Val(DV.Item(i)("Menu_Id").ToString & "")
                    ' Removing "&" strips menu access-key markers, so "&File" is shown as File.
                    .Item(FlexMnu_Rights_Menu_Name, i).value = Replace(Trim(DV.Item(i)("Menu_Caption").ToString & ""), "&", "")
                    .Item(FlexMnu_Rights_Screen_Code, i).value = Val(DV.Item(i)("Prg_Screen_Code").ToString & "")
                    .Item(FlexMnu_Rights_Prg_Code, i).value = Val(DV.Item(i)("Prg_Code").ToString & "")
                    .Item(FlexMnu_Rights_Prg_Name, i).value = Replace(Trim(DV.Item(i)("Prg_Name").ToString & ""), "&", "")
                    .Item(FlexMnu_Rights_Prg_Name_Dsiplay, i).value = Replace(Trim(DV.Item(i)("Prg_Name_Display").ToString & ""), "&", "")

                    .Item(FlexMnu_Rights_Role_Code, i).value = Val(DV.Item(i)("Rights_Role_Code").ToString & "")
                    ' Allow and Admin_Approval are stored as numbers. They always have a value
                    ' here, because the queries apply isnull defaults.
                    .Item(FlexMnu_Rights_Allow, i).value = Val(DV.Item(i)("Rights_Allow").ToString & "")
                    .Item(FlexMnu_Rights_Admin_Approval, i).value = Val(DV.Item(i)("Rights_Admin_Approval").ToString & "")

                    ' Only the SetPassword_4_Menu query selects Menu_Password, so reading that
                    ' column in other modes would fail.
                    If Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                        .Item(FlexMnu_Rights_Menu_Password, i).value = Trim(DV.Item(i)("Menu_Password").ToString & "")
                    End If
                Next
                ' Focus starts on the first row, at the column the user edits in this mode: the
                ' password column in password mode, otherwise the Allow column.
                If .RowCount > 0 Then
                    If Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                        .CurrentCell = .Item(FlexMnu_Rights_Menu_Password, 0)
                    Else
                        .CurrentCell = .Item(FlexMnu_Rights_Allow, 0)
                    End If
                    .Focus()
                End If
            End With
        Catch ex As Exception
            ' Any exception from the query or the grid is shown through Bp_Confirm rather than
            ' passed to the caller.
            Bp_Confirm(ex.Message, "Fill_Role_Menu", MessageBoxIcon.Error)
        End Try
    End Sub

End Class
