' Checks and saves one distributor master record taken from the form's controls. UpdateData first
' calls Validateall_DistMast, which may build a distributor ID, requires the key fields, and looks
' in Mast_Distributor for another row with the same ID, the same name or, when Cfg_Validate_Tin is
' set, the same GST number. UpdateData then works inside one transaction. It either inserts a new
' row whose code comes from the 'Ledger Master' counter in Ref_Number, or it updates the row keyed
' by TxtDistCode, depending on whether ActionType is empty. Both methods share the Con connection
' object and the Sql string, and each closes Con in its Finally block.
Partial Public Class FrmDistributor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the duplicate-lookup result sorted by Dist_Id, and only its first row is examined.
    ''' </summary>
    Dim Temp_DataView As DataView

    ''' <summary>
    ''' When True, the GST number is added to the duplicate query and to the duplicate checks.
    ''' </summary>
    Dim Cfg_Validate_Tin As Boolean

    Friend WithEvents Ts As System.Windows.Forms.ToolStrip

    Public Function Validateall_DistMast() As Boolean
        Dim ID As String
        Try
            ' This restriction blocks validation and therefore every save, returning False after
            ' the message.
            If Mod_Build_Setup.Master_Update_Restriction = True Then
                Bp_Confirm("Distributor Master cannot be updated", "Update", MessageBoxIcon.Exclamation)
                Return False
            End If

            If Panel_Tab_General.Visible = False Then
                MsgBox("Please open General Tab to proceed ...", MsgBoxStyle.Critical)
                Return False
            End If
            ' An ID is generated only when the ID box is blank and a name is present. The count
            ' covers distributors whose name starts with the same character and whose purchase
            ' type id matches, plus one.
            If Trim(TxtDistId.Text) = String.Empty And Trim(TxtDistName.Text) <> String.Empty Then
                Con.Open()
                ID = Con.GetValue("Select count(Dist_Code) + 1 from Mast_Distributor where substring(dist_name,1,1) = '" & Replace(Mid(TxtDistName.Text, 1, 1), "'", "''") & "' and dist_purc_type = " & Val(CmbPurcType.Items(CmbPurcType.SelectedIndex).itemdata_id))
                Con.Close()
                ' Pads the number to four digits, so a count of 6 gives "00007" and then "0007". A
                ' value above 9999 keeps only its last four digits.
                ID = "0000" & Val(ID)
                ID = ID.Substring(ID.Length - 4, 4)
                ' The ID is the first character of the purchase type text, then the first
                ' character of the name, then the four digits. For example, type "L…" and name
                ' "A…" with the number 7 give "LA0007".
                TxtDistId.Text = Mid(CmbPurcType.Text, 1, 1) & Mid(TxtDistName.Text, 1, 1) & ID
            End If
            ' This runs after ID generation, so a blank name leaves the ID blank, and the name
            ' message is shown before the ID message.
            If TxtDistName.Text = String.Empty Then
                MsgBox("Distributor Name cannot be empty", MsgBoxStyle.Critical)
                If TxtDistName.Enabled = True And TxtDistName.Visible = True Then TxtDistName.Focus()
                Return False
            End If
            If TxtDistId.Text = String.Empty Then
                MsgBox("Distributor ID cannot be empty", MsgBoxStyle.Critical)
                If TxtDistId.Enabled = True And TxtDistId.Visible = True Then TxtDistId.Focus()
                Return False
            End If
            If TxtDistPayName.Text = String.Empty Then
                MsgBox("Distributor Payment Name cannot be empty", MsgBoxStyle.Critical)
                If TxtDistPayName.Enabled = True And TxtDistPayName.Visible = True Then TxtDistPayName.Focus()
                Return False
            End If
            If TxtDistGstno.Text = String.Empty Then
                MsgBox("Distributor GST number cannot be empty", MsgBoxStyle.Critical)
                If TxtDistGstno.Enabled = True And TxtDistGstno.Visible = True Then TxtDistGstno.Focus()
                Return False
            End If
            If TxtDistContName.Text = String.Empty Then
                MsgBox("Distributor Contact Name cannot be empty", MsgBoxStyle.Critical)
                If TxtDistContName.Enabled = True And TxtDistContName.Visible = True Then TxtDistContName.Focus()
                Return False
            End If
            ' At least one of the two phone and two mobile fields must be filled; focus goes to
            ' the first phone box.
            If TxtDistPhone1.Text = String.Empty And TxtDistPhone2.Text = String.Empty And TxtDistMobile1.Text = String.Empty And TxtDistMobile2.Text = String.Empty Then
                MsgBox("Distributor Phone number cannot be empty", MsgBoxStyle.Critical)
                If TxtDistPhone1.Enabled = True And TxtDistPhone1.Visible = True Then TxtDistPhone1.Focus()
                Return False
            End If

            ' Finds other rows that clash on ID or name (or on GST), excluding the record being
            ' edited. For a new record, a blank code gives Val 0, so only code 0 is excluded.
            Sql = "Select Dist_Code"
            Sql &= ", Dist_Id"
            Sql &= ", Dist_Name"
            If Cfg_Validate_Tin = True Then Sql &= ", Dist_GST_Number"
            Sql &= " from Mast_Distributor"
            Sql &= " where (Dist_Id = '" & Replace(TxtDistId.Text, "'", "''") & "' or Dist_Name = '" & Replace(TxtDistName.Text, "'", "''") & "'"
            If Cfg_Validate_Tin = True Then Sql = Sql & " or Dist_GST_number='" & Replace(TxtDistGstno.Text, "'", "''") & "'"
            Sql &= " )"
            Sql = Sql & " and Dist_Code <> " & Val(TxtDistCode.Text)
            ' Clears any leftover table before filling. The view built next keeps its own
            ' reference to the table after it is removed from the data set.
            Con.Remove_DataTable("ValidateDist", False)
            Con.Fill_DataSet(Sql, "ValidateDist", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateDist"), "", "Dist_Id", DataViewRowState.CurrentRows)
            Con.Remove_DataTable("ValidateDist", False)
            ' Only the first clashing row in Dist_Id order is reported. The checks run in the
            ' order ID, then name, then GST, and each compares case-insensitively through UCase.
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView(0)("Dist_Id").ToString) = UCase(TxtDistId.Text) Then
                    MsgBox("Distributor ID already found with" & vbNewLine & _
                    "Distributor Name :" & UCase(Temp_DataView(0)("Dist_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
                If UCase(Temp_DataView(0)("Dist_Name").ToString) = UCase(TxtDistName.Text) Then
                    MsgBox("Distributor Name already found with" & vbNewLine & _
                    "Distributor Id :" & UCase(Temp_DataView(0)("Dist_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
                If Cfg_Validate_Tin = True Then
                    If UCase(Temp_DataView(0)("Dist_Gst_Number").ToString) = UCase(TxtDistGstno.Text) Then
                        MsgBox("GST Number already found with" & vbNewLine & _
                        "Distributor Name :" & UCase(Temp_DataView(0)("Dist_Name").ToString), MsgBoxStyle.Critical)
                        Return False
                    End If
                End If
            End If


        Catch ex As Exception
            ' Errors close the connection, report the failure and return False. Finally also
            ' closes the connection on every path.
            Con.Close()
            ShowErrorMsg(Me.Name, "Validateall_DistMast", ex)
            Return False
        Finally
            Con.Close()
        End Try
        ' Reached only when every check has passed and no exception occurred.
        Return True
    End Function

    ''' <summary>
    ''' Saves nothing and returns False when validation fails. Otherwise it writes the record and
    ''' returns True on commit.
    ''' </summary>
    Private Function UpdateData() As Boolean
        If Validateall_DistMast() = False Then Return False
        Dim Dist_Vat_Percentage As Integer
        Dim Dist_Tin_Percentage As Integer
        Try
            If Val(CmbPurcType.Items(CmbPurcType.SelectedIndex).itemdata_id) <> 2 Then
                Dist_Vat_Percentage = 0
                Dist_Tin_Percentage = 0
            End If
            Dim DivStatus As Integer = 0
            ' The status checkbox is stored as 1 when checked and 0 otherwise.
            If ChkDistStatus.Checked = True Then DivStatus = 1

            Dim Temp_Dist As Long
            Con.Open()

            ' The transaction covers reading the counter, inserting the row and advancing the
            ' counter, so either all of them happen or none do.
            Con.BeginTransaction()
            ' An empty ActionType means a new record is being added; any other value updates the
            ' existing row.
            If ActionType = "" Then
                ' This update changes nothing, but it write-locks the counter row until commit, so
                ' a concurrent save cannot read the same number before this one finishes.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Ledger Master'")
                ' The next code is the stored number plus one, and isnull treats a null number as
                ' 0, giving code 1.
                Temp_Dist = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Ledger Master'")
                ' The new code is written back to the text box so that the insert, the counter
                ' update and the form all use the same value.
                TxtDistCode.Text = Val(Temp_Dist)
                Sql = "Insert into Mast_Distributor "
                Sql &= " (Dist_Code, Dist_Id, Dist_Name, Dist_Payable_Name, Dist_Credit_Days, Dist_Payment_Mode, Dist_Purc_Type"
                Sql &= ", Dist_State, Dist_Status, Dist_Address_1, Dist_Address_2, Dist_Address_3"
                Sql &= ", Dist_Place, Dist_City, Dist_PinCode, Dist_Cont_Person, Dist_Phone_1"
                Sql &= ", Dist_Phone_2, Dist_Mobile_1, Dist_Mobile_2, Dist_Email"
                Sql &= ", Dist_Formula"
                Sql &= ", Dist_GST_Number, Ts)"
                Sql &= " values "
                Sql = Sql & "(" & Val(TxtDistCode.Text)
                Sql = Sql & ", '" & Replace(TxtDistId.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistName.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistPayName.Text, "'", "''") & "'"
                Sql = Sql & ", " & Val(TxtDistCreditDays.Text)
                Sql = Sql & ", " & Val(CmbDistDefPayment.Items(CmbDistDefPayment.SelectedIndex).itemdata_id)
                Sql = Sql & ", " & Val(CmbPurcType.Items(CmbPurcType.SelectedIndex).itemdata_id)
                Sql = Sql & ", " & Val(CmbState.Items(CmbState.SelectedIndex).Itemdata_id)
                Sql = Sql & ", " & DivStatus
                Sql = Sql & ", '" & Replace(TxtDistAddr1.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistAddr2.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistAddr3.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistPlace.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistCity.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistPin.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistContName.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistPhone1.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistPhone2.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistMobile1.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistMobile2.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtDistEmail.Text, "'", "''") & "'"
                ' Appending "" before Val makes a blank formula box store 0.
                Sql = Sql & ", " & Val(TxtDistFormula.Text & "")
                Sql = Sql & ", '" & Replace(TxtDistGstno.Text, "'", "''") & "'"
                ' Ts records the database server's current time, not the client's.
                Sql &= ", getdate()"
                Sql &= ")"

                Con.Execute(Sql)
                ' Sets the counter to the code just used, so a stored 41 becomes 42 and the next
                ' insert gets 43.
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtDistCode.Text) & " where Ref_Type = 'Ledger Master'")
            Else
                ' The row is matched by Dist_Code, which is never changed here; every other field
                ' is rewritten from the form.
                Sql = "Update Mast_Distributor set"
                Sql = Sql & " Dist_Id = '" & Replace(TxtDistId.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Name = '" & Replace(TxtDistName.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Payable_Name = '" & Replace(TxtDistPayName.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Credit_Days = " & Val(TxtDistCreditDays.Text)
                Sql = Sql & ", Dist_Payment_Mode = " & Val(CmbDistDefPayment.Items(CmbDistDefPayment.SelectedIndex).itemdata_id)
                Sql = Sql & ", Dist_Purc_Type = " & Val(CmbPurcType.Items(CmbPurcType.SelectedIndex).itemdata_id)
                Sql = Sql & ", Dist_State=" & Val(CmbState.Items(CmbState.SelectedIndex).Itemdata_Id)
                Sql = Sql & ", Dist_Address_1 = '" & Replace(TxtDistAddr1.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Address_2 = '" & Replace(TxtDistAddr2.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Address_3 = '" & Replace(TxtDistAddr3.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Place = '" & Replace(TxtDistPlace.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_City = '" & Replace(TxtDistCity.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_PinCode = '" & Replace(TxtDistPin.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Cont_Person = '" & Replace(TxtDistContName.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Phone_1 = '" & Replace(TxtDistPhone1.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Phone_2 = '" & Replace(TxtDistPhone2.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Mobile_1 = '" & Replace(TxtDistMobile1.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Mobile_2 = '" & Replace(TxtDistMobile2.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Email = '" & Replace(TxtDistEmail.Text, "'", "''") & "'"
                Sql = Sql & ", Dist_Formula = " & Val(TxtDistFormula.Text & "")
                Sql = Sql & ", Dist_Status = " & DivStatus
                Sql = Sql & ", Dist_Gst_Number='" & Replace(TxtDistGstno.Text, "'", "''") & "'"
                Sql &= ", Ts = Getdate()"
                Sql = Sql & " where Dist_Code = " & Val(TxtDistCode.Text)
                Con.Execute(Sql)
            End If
            ' The commit is reached only after every statement succeeds. Any exception skips to
            ' the rollback instead.
            Con.CommitTransaction()

        Catch ex As Exception
            ' Undoes any partial insert and counter change, then closes the connection and returns
            ' False.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function
End Class
