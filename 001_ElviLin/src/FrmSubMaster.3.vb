' Handles function-key actions, clearing and saving for a master-entry screen whose behaviour
' depends on Prop_Master_Type. FunctionKey_Action maps each key code to one of four actions: open
' the lookup, save then clear, clear, or exit. A save goes through UpdateData, which hands off to
' one type-specific update routine, and the form is cleared only when that routine reports
' success. The two category validators share the form-level Sql, Con dataset and Temp_DataView.
' Each one blocks outlet installs, checks the required fields, then queries its table for another
' row with the same ID or name.
Option Explicit On
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The key codes come in groups of ten (2x, 3x, 4x, 5x, 8x, 26x, 62x, 75x, 79x, 80x), and in
    ''' every group the last digit picks the action. 1 opens the lookup, 2 saves and then clears, 3
    ''' clears and 4 exits. A code outside these groups does nothing. With Option Strict off,
    ''' shiftvalue and keyvalue are compared late-bound as Objects.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' A nonzero shift value blanks the function-key type label and resets the key group
            ' with mode 0 before the key is handled.
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            Else
            End If
            Select Case keyvalue
                Case 21
                    ' When focus is already on the lookup, pressing the key again neither
                    ' refocuses nor refills it. Enabled is set just before the Visible/Enabled
                    ' test, so the focus only depends on the lookup being visible.
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 22
                    ' The form is cleared only after a successful update, so a rejected save keeps
                    ' the user's input on screen for correction. UpdateData returns False for a
                    ' master type it does not handle, which also leaves the form as it is.
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 23
                    Call ClearAll()
                Case 24
                    Call ExitScreen()
                Case 31
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 32
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 33
                    Call ClearAll()
                Case 34
                    Call ExitScreen()
                Case 41
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 42
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 43
                    Call ClearAll()
                Case 44
                    Call ExitScreen()
                Case 51
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 52
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 53
                    Call ClearAll()
                Case 54
                    Call ExitScreen()
                Case 81
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 82
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 83
                    Call ClearAll()
                Case 84
                    Call ExitScreen()
                Case 261
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 262
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 263
                    Call ClearAll()
                Case 264
                    Call ExitScreen()
                Case 621
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 622
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 623
                    Call ClearAll()
                Case 624
                    Call ExitScreen()
                Case 751
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 752
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 753
                    Call ClearAll()
                Case 754
                    Call ExitScreen()
                Case 791
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 792
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 793
                    Call ClearAll()
                Case 794
                    Call ExitScreen()
                Case 801
                    If ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible = True And .Enabled = True Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 802
                    If UpdateData() = True Then
                        Call ClearAll()
                    End If
                Case 803
                    Call ClearAll()
                Case 804
                    Call ExitScreen()
            End Select
        Catch ex As Exception
            ' Any exception in the key handling is reported with the form and method name and is
            ' not rethrown, so the form stays open.
            Call ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try
    End Sub

    ''' <summary>
    ''' From_Form_Load lets the load path reset the fields even when the screen was opened from
    ''' another master.
    ''' </summary>
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False)
        Try
            ' When the screen was opened from another master, a clear request closes the screen
            ' instead of resetting it, except for the call made during form load.
            If Prop_FromMaster = True And From_Form_Load = False Then
                Call ExitScreen()
            Else
                ' The lookup is redisplayed and then disabled; only the lookup key actions in
                ' FunctionKey_Action enable it again.
                CatMajor_Lov.Display()
                CatMajor_Lov.Enabled = False
                ' The action type is blanked before the heading is rebuilt, so the heading shows
                ' no add or edit state until a record or action is chosen.
                ActionType = ""
                Set_FormHead_Text(Lblformhead, ActionType, 1, ModCommon.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)
                TxtMajCode.Text = ""
                TxtMajId.Text = ""
                TxtMajName.Text = ""
                TxtMajOrder.Text = ""
                TxtMajMobile.Text = ""
                TxtMajDiscount.Text = ""
                TxtMajPrintName.Text = ""
                ' A cleared form defaults the status checkbox to checked.
                ChkMajStatus.Checked = True
                ' Table screens start input on the ID field. Every other type takes the ID box out
                ' of the tab order and starts on the name field. Nothing in this code sets TabStop
                ' back to True.
                If Prop_Master_Type = Screen_Type.Table Then
                    If TxtMajId.Visible = True And TxtMajId.Enabled = True Then TxtMajId.Focus()
                Else
                    TxtMajId.TabStop = False
                    If TxtMajName.Visible = True And TxtMajName.Enabled = True Then TxtMajName.Focus()
                End If
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "ClearAll", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exactly one update routine is called, chosen by Prop_Master_Type. If none of the ten
    ''' branches match, the function result stays at its default of False.
    ''' </summary>
    Private Function UpdateData() As Boolean
        If Prop_Master_Type = Screen_Type.Major_Cat Then
            UpdateData = UpdateData_Major()

        ElseIf Prop_Master_Type = Screen_Type.Minor_Cat Then
            UpdateData = UpdateData_Minor()

        ElseIf Prop_Master_Type = Screen_Type.Inter_Cat Then
            UpdateData = UpdateData_Inter()

        ElseIf Prop_Master_Type = Screen_Type.Area Then
            UpdateData = UpdateData_Area()

        ElseIf Prop_Master_Type = Screen_Type.Steward Then
            UpdateData = UpdateData_Steward()

        ElseIf Prop_Master_Type = Screen_Type.DeliveryBoy Then
            UpdateData = UpdateData_DelivBoy()

        ElseIf Prop_Master_Type = Screen_Type.Discount Then
            UpdateData = UpdateData_Discount()

        ElseIf Prop_Master_Type = Screen_Type.Table Then
            UpdateData = UpdateData_Table()

        ElseIf Prop_Master_Type = Screen_Type.Kitchen_Notes Then
            UpdateData = UpdateData_KitchenNote()

        ElseIf Prop_Master_Type = Screen_Type.Kitchen Then
            UpdateData = UpdateData_Kitchen()

        End If
    End Function

    ''' <summary>
    ''' Returns True only when every check passes. Each failure shows a message, may move focus to
    ''' the offending box, and returns False.
    ''' </summary>
    Function Validateall_CatMajorMast() As Boolean
        Try
            ' Installs whose outlet type is "O" may not change this master, so validation fails
            ' before any field is checked.
            If Inst_Module_Outlet_Type = "O" Then
                MsgBox("Category Major Master cannot be updated in outlets", MsgBoxStyle.Critical)
                Validateall_CatMajorMast = False
                Exit Function
            Else
                ' The ID is required only when TxtMajCode holds a nonzero number, as for an
                ' existing record. A blank code gives Val = 0, so a new record may pass with an
                ' empty ID. The name is required in both cases.
                If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                    MsgBox("Major Category ID cannot be empty", MsgBoxStyle.Critical)
                    If TxtMajId.Enabled = True And TxtMajId.Visible = True Then TxtMajId.Focus()
                    Validateall_CatMajorMast = False
                    Exit Function
                ElseIf TxtMajName.Text = String.Empty Then
                    MsgBox("Major Category Name cannot be empty", MsgBoxStyle.Critical)
                    If TxtMajName.Enabled = True And TxtMajName.Visible = True Then TxtMajName.Focus()
                    Validateall_CatMajorMast = False
                    Exit Function
                End If
                Sql = "Select Maj_Code"
                Sql = Sql & ", Maj_Id"
                Sql = Sql & ", Maj_Name"
                Sql = Sql & " from Mast_Category_Major"
                ' Single quotes are doubled so that an ID or name containing an apostrophe stays
                ' inside its SQL string literal. A row matches when it shares either the ID or the
                ' name.
                Sql = Sql & " where (Maj_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Maj_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
                ' The current record is excluded by its code, so saving a record unchanged does
                ' not report itself as a duplicate. For a new record the code is 0, which excludes
                ' only a row with code 0.
                Sql = Sql & " and Maj_Code <> " & Val(TxtMajCode.Text)
                ' The table name is removed and then filled again, so each validation reads a
                ' fresh result under "ValidateCatMajor".
                Con.Remove_DataTable("ValidateCatMajor", False)
                Con.Fill_DataSet(Sql, "ValidateCatMajor", False)
                ' The view sorts the clashes by Maj_Id, and only the first row is examined below.
                Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateCatMajor"), "", "Maj_Id", DataViewRowState.CurrentRows)
                If Temp_DataView.Count > 0 Then
                    ' The comparison ignores case. If the first row's ID equals the entered ID,
                    ' the ID clash is reported. Otherwise, if its name equals the entered name,
                    ' the name clash is reported. For example, a row with ID "bev" matches an
                    ' entered "BEV", and the message shows that row's name in upper case.
                    If UCase(Temp_DataView.Item(0)("Maj_Id").ToString) = UCase(TxtMajId.Text) Then
                        MsgBox("Major Category ID already found with" & vbNewLine & "Major Category Name :" & UCase(Temp_DataView.Item(0)("Maj_Name").ToString), MsgBoxStyle.Critical)
                        Validateall_CatMajorMast = False
                        Exit Function
                    ElseIf UCase(Temp_DataView.Item(0)("Maj_Name").ToString) = UCase(TxtMajName.Text) Then
                        MsgBox("Major Category Name already found with" & vbNewLine & "Major Category Id :" & UCase(Temp_DataView.Item(0)("Maj_Id").ToString), MsgBoxStyle.Critical)
                        Validateall_CatMajorMast = False
                        Exit Function
                    End If
                End If
            End If
        Catch ex As Exception
            ' A failed query or other exception also returns False, so an error blocks the save
            ' instead of letting it through.
            Call ShowErrorMsg(Me.Name, "Validateall_CatMajorMast", ex)
            Validateall_CatMajorMast = False
            Exit Function
        End Try
        ' Reached only after the outlet, required-field and duplicate checks have all passed
        ' without exiting.
        Validateall_CatMajorMast = True
    End Function

    ''' <summary>
    ''' Uses the same rules as the major-category validator, but against Mast_Category_Minor and its
    ''' Min_ columns. The minor ID, name and code are read from the same TxtMajId, TxtMajName and
    ''' TxtMajCode boxes.
    ''' </summary>
    Function Validateall_CatMinorMast() As Boolean
        Try
            If Inst_Module_Outlet_Type = "O" Then
                MsgBox("Category Minor Master cannot be updated in outlets", MsgBoxStyle.Critical)
                Validateall_CatMinorMast = False
                Exit Function
            Else
                ' As with major categories, an empty ID is rejected only when the code box holds a
                ' nonzero value.
                If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                    MsgBox("Minor Category ID cannot be empty", MsgBoxStyle.Critical)
                    If TxtMajId.Enabled = True And TxtMajId.Visible = True Then TxtMajId.Focus()
                    Validateall_CatMinorMast = False
                    Exit Function
                ElseIf TxtMajName.Text = String.Empty Then
                    MsgBox("Minor Category Name cannot be empty", MsgBoxStyle.Critical)
                    If TxtMajName.Enabled = True And TxtMajName.Visible = True Then TxtMajName.Focus()
                    Validateall_CatMinorMast = False
                    Exit Function
                End If
                Sql = "Select Min_Code"
                Sql = Sql & ", Min_Id"
                Sql = Sql & ", Min_Name"
                Sql = Sql & " from Mast_Category_Minor"
                Sql = Sql & " where (Min_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Min_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
                ' Excluding the current Min_Code keeps an edited record from clashing with itself.
                Sql = Sql & " and Min_Code <> " & Val(TxtMajCode.Text)
                Con.Remove_DataTable("ValidateCatMinor", False)
                Con.Fill_DataSet(Sql, "ValidateCatMinor", False)
                ' The clashes are sorted by Min_Id, and only the first row decides which message,
                ' if any, is shown.
                Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateCatMinor"), "", "Min_Id", DataViewRowState.CurrentRows)
                If Temp_DataView.Count > 0 Then
                    ' The ID is compared before the name, so a row matching both reports only the
                    ' ID clash.
                    If UCase(Temp_DataView.Item(0)("Min_Id").ToString) = UCase(TxtMajId.Text) Then
                        MsgBox("Minor Category ID already found with" & vbNewLine & "Minor Category Name :" & UCase(Temp_DataView.Item(0)("Min_Name").ToString), MsgBoxStyle.Critical)
                        Validateall_CatMinorMast = False
                        Exit Function
                    ElseIf UCase(Temp_DataView.Item(0)("Min_Name").ToString) = UCase(TxtMajName.Text) Then
                        MsgBox("Minor Category Name already found with" & vbNewLine & "Minor Category Id :" & UCase(Temp_DataView.Item(0)("Min_Id").ToString), MsgBoxStyle.Critical)
                        Validateall_CatMinorMast = False
                        Exit Function
                    End If
                End If
            End If
        Catch ex As Exception
            ' As with major categories, any exception during validation returns False after the
            ' error is shown.
            Call ShowErrorMsg(Me.Name, "Validateall_CatMinorMast", ex)
            Validateall_CatMinorMast = False
            Exit Function
        End Try
        ' Reached only after every minor-category check has passed.
        Validateall_CatMinorMast = True
    End Function

End Class
