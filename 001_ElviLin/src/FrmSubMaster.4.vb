' Validates the shared TxtMajCode, TxtMajId and TxtMajName boxes before a master record is saved,
' with one function for each kind: category inter, steward, area, delivery boy, discount, table
' and kitchen note. Each function stops at the first rule that fails. It shows a message, moves
' focus to the box when that box is enabled and visible, and returns False. Required-field checks
' run first. A duplicate query then loads its rows into Con.Con_DataSet under a table name of its
' own, and Temp_DataView reads them back. Sql and Temp_DataView are shared fields that each call
' overwrites, and any exception counts as a failure.
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    Public Function Validateall_CatInterMast() As Boolean
        Try
            ' Category inter records are refused outright in an outlet installation, before any
            ' field is checked or any query is run.
            If Inst_Module_Outlet_Type = "O" Then
                MsgBox("Category Inter Master cannot be updated in outlets", MsgBoxStyle.Critical)
                Return False
            End If

            ' The ID is required only when the code parses to a non-zero number. Val gives 0 for
            ' an empty or non-numeric code, so a blank ID passes then. VB's And evaluates both
            ' sides, which is harmless here because neither side has side effects.
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Inter Category ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            ' The name is required in every case, unlike the ID. A name made only of spaces is not
            ' equal to String.Empty and passes.
            If TxtMajName.Text = String.Empty Then
                MsgBox("Inter Category Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            'Duplicate checking
            Sql = "Select Int_Code"
            Sql &= ", Int_Id"
            Sql &= ", Int_Name"
            Sql &= " from Mast_Category_Inter"
            ' Doubling single quotes keeps an entry such as O'Brien inside the SQL literal. The OR
            ' finds rows that clash on either the ID or the name in a single query.
            Sql &= " where (Int_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Int_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            ' Excluding the record's own code stops an edit from matching itself: with code 5, the
            ' row whose Int_Code is 5 is skipped. Val reads only a leading number, so "12ab"
            ' becomes 12.
            Sql &= " and Int_Code <> " & Val(TxtMajCode.Text)

            ' The result table is dropped and refilled under one name, and the DataView below
            ' looks it up by that same name, so the strings must stay identical.
            Con.Remove_DataTable("ValidateCatInter", False)
            Con.Fill_DataSet(Sql, "ValidateCatInter", False)

            ' Sorting by Int_Id means only the row with the lowest ID in sort order is examined,
            ' even when several rows clash.
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateCatInter"), "", "Int_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                ' For that row, the ID test runs before the name test. Entering ID "A1" and name
                ' "Tea" against rows (A1, Coffee) and (B2, Tea) sorts A1 first and reports the ID.
                ' If only (b2, TEA) returns, "B2" differs from "A1" and the name test matches
                ' "TEA".
                If UCase(Temp_DataView(0)("Int_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Inter Category ID already found with" & vbCrLf & "Inter Category Name :" & UCase(Temp_DataView(0)("Int_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                End If

                ' UCase on both sides makes the comparison case-insensitive. If a returned row
                ' matches neither test, the function falls through and returns True.
                If UCase(Temp_DataView(0)("Int_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Inter Category Name already found with" & vbCrLf & "Inter Category Id :" & UCase(Temp_DataView(0)("Int_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ' The form and method names tell the error report where the failure happened.
            ' Returning False means a query error blocks the save.
            ShowErrorMsg(Me.Name, "Validateall_CatInterMast", ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Follows the category inter rules without the outlet restriction, querying Mast_Steward into
    ''' the ValidateSteward table.
    ''' </summary>
    Public Function Validateall_StewardMast() As Boolean
        Try
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Steward ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Steward Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            'Duplicate checking
            Sql = "Select Stew_Code"
            Sql &= ", Stew_Id"
            Sql &= ", Stew_Name"
            Sql &= " from Mast_Steward"
            Sql &= " where (Stew_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Stew_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql &= " and Stew_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateSteward", False)
            Con.Fill_DataSet(Sql, "ValidateSteward", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateSteward"), "", "Stew_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView(0)("Stew_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Stewrd ID already found with" & vbCrLf & "Steward Name :" & UCase(Temp_DataView(0)("Stew_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                End If

                If UCase(Temp_DataView(0)("Stew_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Steward Name already found with" & vbCrLf & "Steward Id :" & UCase(Temp_DataView(0)("Stew_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_StewardMast", ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Applies the same sequence to Mast_Area, and again the first sorted row decides which
    ''' duplicate message appears.
    ''' </summary>
    Public Function Validateall_AreaMast() As Boolean
        Try
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Area ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Area Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            'Duplicate checking
            Sql = "Select Area_Code"
            Sql &= ", Area_Id"
            Sql &= ", Area_Name"
            Sql &= " from Mast_Area"
            Sql &= " where (Area_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Area_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql &= " and Area_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateArea", False)
            Con.Fill_DataSet(Sql, "ValidateArea", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateArea"), "", "Area_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView(0)("Area_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Area ID already found with" & vbCrLf & "Area Name :" & UCase(Temp_DataView(0)("Area_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                End If

                If UCase(Temp_DataView(0)("Area_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Area Name already found with" & vbCrLf & "Area Id :" & UCase(Temp_DataView(0)("Area_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_AreaMast", ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Adds a required mobile number to the usual ID and name checks. The mobile is checked before
    ''' the duplicate query and is never compared with other records.
    ''' </summary>
    Public Function Validateall_DeliveryBoyMast() As Boolean
        Try
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Delivery Boy ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Delivery Boy Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            If TxtMajMobile.Text = String.Empty Then
                ' This rule reports through Bp_Confirm with a caption and an error icon instead of
                ' MsgBox, but it still fails by returning False.
                Bp_Confirm("Delivery Boy Mobile number cannot be empty", "Empty Mobile No", MessageBoxIcon.Error)
                If TxtMajMobile.Enabled And TxtMajMobile.Visible Then TxtMajMobile.Focus()
                Return False
            End If

            'Duplicate checking
            Sql = "Select DelBoy_Code"
            Sql &= ", DelBoy_Id"
            Sql &= ", DelBoy_Name"
            Sql &= " from Mast_Delivery_Boy"
            Sql &= " where (DelBoy_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or DelBoy_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql &= " and DelBoy_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateDeliveryBoy", False)
            Con.Fill_DataSet(Sql, "ValidateDeliveryBoy", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateDeliveryBoy"), "", "DelBoy_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView(0)("DelBoy_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Delivery Boy ID already found with" & vbCrLf & "Delivery Boy Name :" & UCase(Temp_DataView(0)("DelBoy_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                End If

                If UCase(Temp_DataView(0)("DelBoy_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Delivery Boy Name already found with" & vbCrLf & "Delivery Boy Id :" & UCase(Temp_DataView(0)("DelBoy_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_DeliveryBoyMast", ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Same checks against Mast_Discount. The Dis_Code exclusion lets an existing discount be saved
    ''' again under its own ID and name.
    ''' </summary>
    Public Function Validateall_DiscountMast() As Boolean
        Try
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Discount ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Discount Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            'Duplicate checking
            Sql = "Select Dis_Code"
            Sql &= ", Dis_Id"
            Sql &= ", Dis_Name"
            Sql &= " from Mast_Discount"
            Sql &= " where (Dis_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Dis_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql &= " and Dis_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateDiscount", False)
            Con.Fill_DataSet(Sql, "ValidateDiscount", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateDiscount"), "", "Dis_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView(0)("Dis_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Discount ID already found with" & vbCrLf & "Discount Name :" & UCase(Temp_DataView(0)("Dis_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                End If

                If UCase(Temp_DataView(0)("Dis_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Discount Name already found with" & vbCrLf & "Discount Id :" & UCase(Temp_DataView(0)("Dis_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_DiscountMast", ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Tables have no name to check. The ID is required whatever the code holds, and duplicates are
    ''' looked up on Table_Id alone.
    ''' </summary>
    Public Function Validateall_TableMast() As Boolean
        Try
            If TxtMajId.Text = String.Empty Then
                MsgBox("Table ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            'Duplicate checking
            Sql = "Select Table_No"
            Sql &= ", Table_Id"
            Sql &= " from Mast_Table"
            Sql &= " where (Table_Id = '" & Replace(TxtMajId.Text, "'", "''") & "')"
            ' TxtMajCode holds the table number here and is compared with Table_No, so a table
            ' being edited is left out of its own search.
            Sql &= " and Table_No <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateTable", False)
            Con.Fill_DataSet(Sql, "ValidateTable", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateTable"), "", "Table_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView(0)("Table_Id").ToString) = UCase(TxtMajId.Text) Then
                    ' Both values in this message are IDs, the stored one differing from the entry
                    ' at most in letter case.
                    MsgBox("Table ID already found with" & vbCrLf & "Table ID :" & UCase(Temp_DataView(0)("Table_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_TableMast", ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The same rules applied to Mast_Kitchen_Notes, with the rows held in ValidateKitchenNote.
    ''' </summary>
    Public Function Validateall_KitchenNoteMast() As Boolean
        Try
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Kitchen Note ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Kitchen Note Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            'Duplicate checking
            Sql = "Select Kn_Code"
            Sql &= ", Kn_Id"
            Sql &= ", Kn_Name"
            Sql &= " from Mast_Kitchen_Notes"
            Sql &= " where (Kn_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Kn_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql &= " and Kn_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateKitchenNote", False)
            Con.Fill_DataSet(Sql, "ValidateKitchenNote", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateKitchenNote"), "", "Kn_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView(0)("Kn_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Kitchen Note ID already found with" & vbCrLf & "Kitchen Note Name :" & UCase(Temp_DataView(0)("Kn_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                End If

                If UCase(Temp_DataView(0)("Kn_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Kitchen Note Name already found with" & vbCrLf & "Kitchen Note Id :" & UCase(Temp_DataView(0)("Kn_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_KitchenNoteMast", ex)
            Return False
        End Try

        ' Reached only after every check has passed without an exception.
        Return True
    End Function

End Class
