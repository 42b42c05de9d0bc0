Imports Bp_Panel.Mod_Message
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Selects the security mode the form works in; Update_Rights reads Prop_Security_type against
    ''' these members to choose how a rights row is keyed.
    ''' </summary>
    Public Enum Role_Security_Type
        Role_Based_Menu_Security
        Role_Based_FunctionKey_Security
        Role_Based_Privilage_Security
        Configuration
        UserManager
        SetPassword_4_Menu
    End Enum


    ''' <summary>
    ''' Saves only the single field whose column holds the grid's current cell, so each edit issues
    ''' one UPDATE for that user's row, keyed by the user code in RowIndex.
    ''' </summary>
    Private Sub Update_User(ByVal RowIndex As Integer)
        Try
            With Bp_Menu
                Sql = "Update Mast_User set"
                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_User_Name).Index Then
                    ' Single quotes are doubled so a name such as O'Neil stays inside the SQL
                    ' string literal.
                    Sql = Sql & " User_Name = '" & Replace(.Item(FlexMu_User_Name, RowIndex).value & "", "'", "''") & "'"
                End If

                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Role_Code).Index Then
                    Sql = Sql & " User_Role_Code = " & Val(.Item(FlexMu_Role_Code, RowIndex).value)
                End If

                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_CompCode).Index Then
                    Sql = Sql & " User_Comp = " & Val(.Item(FlexMu_CompCode, RowIndex).value)
                End If

                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Allow_Admin).Index Then
                    Dim Flag As Integer = 1
                    ' The checkbox value is read from the current cell and row rather than from
                    ' RowIndex, and any value that is not True is stored as 0.
                    If CBool(.Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value) = False Then Flag = 0
                    Sql = Sql & " User_Admin = " & Val(Flag)
                End If

                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Status).Index Then
                    Dim Flag As Integer = 1
                    If CBool(.Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value) = False Then Flag = 0
                    Sql = Sql & " User_Status = " & Val(Flag)
                End If
                ' The comma joins Ts onto the one column clause added above, so exactly one of
                ' those branches must have matched for the statement to be valid.
                Sql = Sql & ", Ts = Getdate()"
                Sql = Sql & " where User_Code = " & Val(.Item(FlexMu_User_Code, RowIndex).value)
                Con.Execute(Sql)
            End With
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Update_User", MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Upserts one role rights flag by counting matching rows in Mast_Role_rights, then inserting a
    ''' full row if none exist or updating just the chosen column otherwise.
    ''' </summary>
    Private Sub Update_Rights(ByVal Menu_Code As Long, ByVal Screen_Code As Long, ByVal Prg_Code As Long, ByVal Role_Code As Long, ByVal Mark_Selected As Boolean, ByVal Column_Name As String)
        Dim Col As String = String.Empty
        Dim Tval As Integer
        Dim Fn As String = String.Empty
        Dim I As Integer
        I = 1
        If Mark_Selected = False Then I = 0
        If Column_Name = FlexMnu_Rights_Allow Then
            Col = "Rights_Allow"
        ElseIf Column_Name = FlexMnu_Rights_Admin_Approval Then
            Col = "Rights_Admin_Approval"
        End If


        ' Menu security keys rights by menu and role, while function key and privilege security
        ' key them by screen, program and role instead.
        Fn = "Rights_Menu_Id = " & Menu_Code & " And Rights_Role_Code = " & Role_Code
        If Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security Or Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
            Fn = "Rights_Screen_Code = " & Screen_Code & " and Rights_Prg_Code = " & Prg_Code & " and Rights_Role_Code = " & Role_Code
        End If

        Sql = "Select Count(Rights_Allow) from Mast_Role_rights where " & Fn
        ' Concatenating "" before Val turns a null count into 0, which sends control to the insert
        ' branch.
        Tval = Val(Con.GetValue(Sql) & "")
        If Tval = 0 Then
            Sql = "Insert into Mast_Role_rights (Rights_Menu_Id, Rights_Role_Code, Rights_Screen_Code, Rights_Prg_Code, Rights_Allow, Rights_Admin_Approval, Ts)"
            Sql = Sql & " values "
            Sql = Sql & "(" & Menu_Code
            Sql = Sql & "," & Role_Code
            Sql = Sql & "," & Screen_Code
            Sql = Sql & "," & Prg_Code
            ' A new row takes the clicked flag for its own column and defaults for the other, e.g.
            ' checking admin approval gives Rights_Allow 1 and Rights_Admin_Approval 1, while
            ' unchecking allow gives 0 and 0.
            If Column_Name = FlexMnu_Rights_Allow Then
                Sql = Sql & "," & I
            Else
                Sql = Sql & "," & 1
            End If
            If Column_Name = FlexMnu_Rights_Admin_Approval Then
                Sql = Sql & "," & I
            Else
                Sql = Sql & "," & 0
            End If
            Sql = Sql & ",getdate()"
            Sql = Sql & ")"
        Else
            ' An existing row keeps its other flag and only the column named by Column_Name
            ' changes.
            Sql = "Update Mast_Role_rights set " & Col & " = " & I & ", Ts = Getdate() where " & Fn
        End If
        Con.Execute(Sql)
    End Sub

    Public Sub Update_Config(ByVal Screen_Code As Long, ByVal Key_Value As Integer, ByVal Result_Data As String)
        Try
            ' The value is stored as quoted text with quotes doubled, and the row is matched on
            ' screen code and key value together.
            Sql = "Update Mast_Config set Cfg_value = '" & Replace(Result_Data, "'", "''") & "' where Cfg_screen_code = " & Val(Screen_Code) & " and Cfg_KeyValue = " & Val(Key_Value)
            Con.Execute(Sql)
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Update_Config", MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Update_SetPassword(ByVal Menu_Code As Long, ByVal Password As String)
        Try
            ' Writes the menu password as given, with quotes doubled, onto the Mast_Menu row whose
            ' Menu_Id equals Menu_Code.
            Sql$ = "Update Mast_Menu set Menu_Password = '" & Replace(Password, "'", "''") & "' where Menu_Id = " & Menu_Code
            Con.Execute(Sql)
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Update_SetPassword", MessageBoxIcon.Error)
        End Try
    End Sub

    Public Function Get_Installation_Validation() As String
        Dim Returnval As String = ""

        Return Returnval
    End Function
End Class
