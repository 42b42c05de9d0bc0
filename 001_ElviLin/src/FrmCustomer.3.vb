' Checks and saves the customer being edited on this form as one Mast_Customer row.
' Validateall_DistMast checks that the General tab panel is visible, that the required fields are
' filled and that the credit fields agree with Allow Credit. It then queries for another customer
' with the same ID or name. UpdateData runs that validation first, then in one transaction either
' inserts a new row or updates the existing one, depending on whether ActionType is empty. A new
' row takes its code from the 'Ledger Master' counter in Ref_Number, and the connection Con and
' statement text Sql are shared by both methods.
Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the duplicate-check rows sorted by Cust_Id, and is replaced on each validation.
    ''' </summary>
    Dim Temp_DataView As DataView

    Friend WithEvents Ts As System.Windows.Forms.ToolStrip

    ''' <summary>
    ''' The result stays False unless every check passes; each failure shows a message, focuses the
    ''' offending control if it is enabled and visible, and exits.
    ''' </summary>
    Public Function Validateall_DistMast() As Boolean
        Validateall_DistMast = False
        Try
            If Panel_Tab_General.Visible = False Then
                MsgBox("Please open General Tab to proceed ...", MsgBoxStyle.Critical)
                Exit Function
            End If
            If TxtCustName.Text = String.Empty Then
                MsgBox("Customer Name cannot be empty", MsgBoxStyle.Critical)
                If TxtCustName.Enabled = True And TxtCustName.Visible = True Then
                    TxtCustName.Focus()
                End If
                Exit Function
            End If
            ' The ID is required only for an existing record with a nonzero code; a new record,
            ' whose code is blank or 0 under Val, may leave it empty because UpdateData generates
            ' one.
            If (Val(TxtCustCode.Text) <> 0) And TxtCustId.Text = String.Empty Then
                MsgBox("Customer ID cannot be empty", MsgBoxStyle.Critical)
                If TxtCustId.Enabled = True And TxtCustId.Visible = True Then
                    TxtCustId.Focus()
                End If
                Exit Function
            End If
            If TxtCustMobile.Text = String.Empty Then
                MsgBox("Customer Mobile number cannot be empty", MsgBoxStyle.Critical)
                If TxtCustMobile.Enabled = True And TxtCustMobile.Visible = True Then
                    TxtCustMobile.Focus()
                End If
                Exit Function
            End If
            ' A limit or days value above zero needs Allow Credit checked; for example, a limit of
            ' "500" with the box unchecked fails, while non-numeric text gives 0 under Val and
            ' passes.
            If ChkCustAllowCredit.Checked = False And (Val(TxtCustCreditLimit.Text) > 0 Or Val(TxtCustCreditDays.Text) > 0) Then
                MsgBox("Customer Credit Limit and Credit Days cannot be valid" & vbNewLine & "Please enable [Allow Credit] ...", MsgBoxStyle.Critical)
                If ChkCustAllowCredit.Enabled = True And ChkCustAllowCredit.Visible = True Then
                    ChkCustAllowCredit.Focus()
                End If
                Exit Function
            End If

            Sql = "Select Cust_Code"
            Sql = Sql & ", Cust_Id"
            Sql = Sql & ", Cust_Name"
            Sql = Sql & " from Mast_Customer"
            ' Quotes are doubled so that a name containing an apostrophe stays inside the literal;
            ' rows with this record's own code are excluded so that an edit does not match itself.
            Sql = Sql & " where (Cust_Id = '" & Replace(TxtCustId.Text, "'", "''") & "'" & " or Cust_Name = '" & Replace(TxtCustName.Text, "'", "''") & "')"
            Sql = Sql & " and Cust_Code <> " & Val(TxtCustCode.Text)

            ' The table is dropped before filling so that rows from an earlier check are not mixed
            ' into this one.
            Con.Remove_DataTable("ValidateDist", False)
            Con.Fill_DataSet(Sql, "ValidateDist", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateDist"), "", "Cust_Id", DataViewRowState.CurrentRows)
            Con.Remove_DataTable("ValidateDist", False)
            ' Only the first row in Cust_Id order is examined, and an ID clash is reported before
            ' a name clash; UCase makes both comparisons ignore case.
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView.Item(0)("Cust_Id").ToString) = UCase(TxtCustId.Text) Then
                    MsgBox("Customer ID already found with" & vbNewLine & "Customer Name :" & UCase(Temp_DataView.Item(0)("Cust_Name").ToString), MsgBoxStyle.Critical)
                    Validateall_DistMast = False
                    Exit Function
                End If
                If UCase(Temp_DataView.Item(0)("Cust_Name").ToString) = UCase(TxtCustName.Text) Then
                    MsgBox("Customer Name already found with" & vbNewLine & "Customer Id :" & UCase(Temp_DataView.Item(0)("Cust_Id").ToString), MsgBoxStyle.Critical)
                    Validateall_DistMast = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            Con.Close()
            ShowErrorMsg(Me.Name, "Validateall_DistMast", ex)
            Validateall_DistMast = False
            Exit Function
        Finally
            ' Finally also runs on the Exit Function paths above, so the connection is closed
            ' after every validation.
            Con.Close()
        End Try
        ' Reached only when no check exited early.
        Validateall_DistMast = True
    End Function

    ''' <summary>
    ''' Returns True only after a successful commit; a failed validation returns False before any
    ''' connection is opened.
    ''' </summary>
    Private Function UpdateData() As Boolean
        UpdateData = False
        If Validateall_DistMast() = False Then
            Exit Function
        End If
        Dim Cust_Code As Long
        Dim CustId As String
        Try
            Con.Open()
            Con.BeginTransaction()
            ' An empty ActionType means a new customer; any other value updates the row whose
            ' Cust_Code matches TxtCustCode.
            If ActionType = "" Then
                ' This update changes nothing, but it writes to the counter row inside the
                ' transaction before reading it, so the row stays locked until the commit or
                ' rollback.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Ledger Master'")
                ' The next code is the stored number plus one, and a NULL counter gives 1.
                Cust_Code = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Ledger Master'")
                TxtCustCode.Text = Val(Cust_Code)
                If (Trim(TxtCustId.Text) = String.Empty) And (Trim(TxtCustName.Text) <> String.Empty) Then
                    ' The code is padded with zeros and its last five characters are kept: for
                    ' example, 42 becomes "000042", then "00042", then "C00042"; 123456 becomes
                    ' "C23456".
                    CustId = "0000" & Val(Cust_Code)
                    CustId = CustId.Substring(CustId.Length - 5, 5)
                    TxtCustId.Text = "C" & CustId
                End If

                ' The values below must follow the column order of the statement returned by
                ' Get_SqlCustomerMast.
                Sql = Get_SqlCustomerMast()
                Sql = Sql & " values "
                Sql = Sql & "(" & Val(TxtCustCode.Text)
                Sql = Sql & ", '" & Replace(CmbCustTitle.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustId.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustName.Text, "'", "''") & "'"
                ' The combos store each selected item's itemdata_id, not its text.
                Sql = Sql & ", " & Val(CmbCustType.Items(CmbCustType.SelectedIndex).itemdata_id)
                Sql = Sql & ", " & Val(CmbCustAreaCode.Items(CmbCustAreaCode.SelectedIndex).itemdata_id)
                Sql = Sql & ", '" & Replace(TxtCustAddr1.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustAddr2.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustAddr3.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustPlace.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustCity.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustPin.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustMobile.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtCustPhoneRes.Text, "'", "''") & "'"
                ' CheckState is written as its number: 0 for unchecked, 1 for checked, 2 for
                ' indeterminate.
                Sql = Sql & ", " & ChkCustAllowCredit.CheckState
                Sql = Sql & ", " & Val(TxtCustCreditLimit.Text)
                Sql = Sql & ", " & Val(TxtCustCreditDays.Text)
                ' The date is written as the picker value's string form in the current culture, so
                ' the server must parse that format.
                Sql = Sql & ", '" & DtpDOB.Value & "'"
                Sql = Sql & ", '" & DtpMD.Value & "'"
                Sql = Sql & ", " & Val(CmbCustDiscount.Items(CmbCustDiscount.SelectedIndex).itemdata_id)
                Sql = Sql & ", '" & Replace(TxtCustRemark.Text, "'", "''") & "'"
                Sql = Sql & ", " & ChkCustStatus.CheckState
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"
                Con.Execute(Sql)

                ' Writing the code that was used advances the counter; because this happens in the
                ' same transaction, a failed insert also leaves the counter unchanged.
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtCustCode.Text) & " where Ref_Type = 'Ledger Master'")
            Else

                ' An edit keeps Cust_Code and restamps Ts with the server time.
                Sql = "Update Mast_Customer set"
                Sql = Sql & " Cust_Id = '" & Replace(TxtCustId.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Title = '" & Replace(CmbCustTitle.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Name = '" & Replace(TxtCustName.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Type = " & Val(CmbCustType.Items(CmbCustType.SelectedIndex).itemdata_id)
                Sql = Sql & ", Cust_Area_Code = " & Val(CmbCustAreaCode.Items(CmbCustAreaCode.SelectedIndex).itemdata_id)
                Sql = Sql & ", Cust_Address_1 = '" & Replace(TxtCustAddr1.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Address_2 = '" & Replace(TxtCustAddr2.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Address_3 = '" & Replace(TxtCustAddr3.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Place = '" & Replace(TxtCustPlace.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_City = '" & Replace(TxtCustCity.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_PinCode = '" & Replace(TxtCustPin.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Mobile = '" & Replace(TxtCustMobile.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Phone_Res = '" & Replace(TxtCustPhoneRes.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Credit_Allowed = " & ChkCustAllowCredit.CheckState
                Sql = Sql & ", Cust_Credit_Limit = " & Val(TxtCustCreditLimit.Text)
                Sql = Sql & ", Cust_Credit_Days = " & Val(TxtCustCreditDays.Text)
                Sql = Sql & ", Cust_DOB = '" & DtpDOB.Value & "'"
                Sql = Sql & ", Cust_MD = '" & DtpMD.Value & "'"
                Sql = Sql & ", Cust_Dis_Code = " & Val(CmbCustDiscount.Items(CmbCustDiscount.SelectedIndex).itemdata_id)
                Sql = Sql & ", Cust_Emotion_Remark = '" & Replace(TxtCustRemark.Text, "'", "''") & "'"
                Sql = Sql & ", Cust_Status = " & ChkCustStatus.CheckState
                Sql = Sql & ", Ts = Getdate()"
                Sql = Sql & " where Cust_Code = " & Val(TxtCustCode.Text)
                Con.Execute(Sql)
            End If
            ' The commit comes only after every statement has run, so a failure at any point rolls
            ' back the insert together with the counter change.
            Con.CommitTransaction()
        Catch ex As Exception
            ' The rollback comes before the close so that partial work is discarded, not left
            ' pending.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex)
            UpdateData = False
            Exit Function
        Finally
            Con.Close()
        End Try
        ' This is reached only on success, since the Catch exits; the <B> markup is passed through
        ' to Bp_Confirm.
        Bp_Confirm("Customer ID : <B>" & TxtCustId.Text & "</B> updated sucessfully", "Customer", MessageBoxIcon.None)
        UpdateData = True
    End Function

End Class
