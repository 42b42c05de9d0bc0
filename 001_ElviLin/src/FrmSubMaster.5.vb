' Validates and saves the simple master records edited on this form. Kitchens are only validated
' here, while major, minor and inter categories, stewards, areas and delivery boys are also saved,
' each as a code, an ID, a name, a status flag and sometimes an order or mobile number. All of
' these values come from one shared set of Maj-named text boxes and one checkbox, and the SQL text
' is built in the shared Sql field. Each save first runs its matching validation, then opens Con,
' starts a transaction and inserts or updates depending on whether ActionType is empty. New
' records take their numeric code from a per-type counter row in Ref_Number, which is locked,
' read, used and written back inside that same transaction. An exception rolls back, closes the
' connection, reports through ShowErrorMsg and returns False.
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the kitchen entry passes every check. A failed check shows a message
    ''' box, moves focus where possible and returns False, and an exception is reported and also
    ''' yields False.
    ''' </summary>
    Function Validateall_KitchenMast() As Boolean
        Try
            ' A blank ID is rejected only when the code box holds a nonzero number, i.e. an
            ' existing kitchen is being edited. For a new entry the code box is empty, Val gives
            ' 0, and a blank ID is allowed here.
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Kitchen ID cannot be empty", MsgBoxStyle.Critical)
                ' Focus is requested only for a box that is enabled and visible, so it is never
                ' sent to a control the user cannot reach.
                If TxtMajId.Enabled = True And TxtMajId.Visible = True Then TxtMajId.Focus()
                Return False : Exit Function
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Kitchen Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled = True And TxtMajName.Visible = True Then TxtMajName.Focus()
                Return False : Exit Function
            End If

            Sql = "Select Kn_Code"
            Sql &= ", Kn_Id"
            Sql &= ", Kn_Name"
            Sql &= " from Mast_Kitchen"
            ' Single quotes are doubled so a name such as O'Brien stays inside the SQL string
            ' literal. The query finds any other kitchen that shares either the ID or the name.
            Sql &= " where (Kn_Id = '" & TxtMajId.Text.Replace("'", "''") & "' or Kn_Name = '" & TxtMajName.Text.Replace("'", "''") & "')"
            ' Excluding the record's own code lets an edit keep its unchanged ID and name. For a
            ' new entry Val returns 0, so only a stored row with code 0 would be skipped.
            Sql &= " and Kn_Code <> " & Val(TxtMajCode.Text)

            ' The previous result table is dropped first, so the fill below starts from fresh rows
            ' instead of adding to an earlier run's.
            Con.Remove_DataTable("ValidateKitchen", False)
            Con.Fill_DataSet(Sql, "ValidateKitchen", False)

            ' Only the first row after sorting by Kn_Id is inspected. If one kitchen clashes on ID
            ' and another on name, just one message is shown.
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateKitchen"), "", "Kn_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                ' The ID clash is tested before the name clash, and both comparisons ignore case,
                ' so "k1" matches "K1".
                If UCase(Temp_DataView(0)("Kn_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Kitchen ID already found with" & vbNewLine & "Kitchen Name :" & UCase(Temp_DataView(0)("Kn_Name").ToString), MsgBoxStyle.Critical)
                    Return False : Exit Function
                ElseIf UCase(Temp_DataView(0)("Kn_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Kitchen Name already found with" & vbNewLine & "Kitchen Id :" & UCase(Temp_DataView(0)("Kn_Id").ToString), MsgBoxStyle.Critical)
                    Return False : Exit Function
                End If
            End If

        Catch ex As Exception
            ' Reports the exception together with the form name and method name.
            ShowErrorMsg(Me.Name, "Validateall_KitchenMast", ex)
            Return False : Exit Function
        End Try
        Return True
    End Function

    Private Function UpdateData_Major() As Boolean
        ' Validation runs before the connection is opened, so a rejected entry touches no data.
        If Validateall_CatMajorMast() = False Then Return False : Exit Function
        Dim Pre_Status As Integer
        Try
            ' The checkbox is stored as 1 for checked and 0 otherwise.
            Pre_Status = 0
            If ChkMajStatus.Checked = True Then
                Pre_Status = 1
            End If

            Con.Open()
            ' The counter read, the insert and the counter write share this transaction, so they
            ' commit or roll back together.
            Con.BeginTransaction()
            ' An empty ActionType means a new record. Any other value updates the row whose code
            ' is in the code box.
            If ActionType = "" Then
                ' This update leaves the value unchanged but locks the counter row until commit. A
                ' concurrent save of the same type therefore waits here instead of reading the
                ' same number.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'CatMajor Master'")
                ' The next code is the stored counter plus one, with null treated as 0. With a
                ' counter of 41 the new code is 42, and a blank ID becomes "M42".
                Dim IdTxt As Long = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'CatMajor Master'")
                TxtMajCode.Text = Val(IdTxt)
                ' An ID typed by the user is kept; only a blank one is generated from the code.
                If TxtMajId.Text = "" Then
                    TxtMajId.Text = "M" & Val(IdTxt)
                End If

                Sql = "Insert into Mast_Category_Major "
                Sql &= " (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", " & Val(TxtMajOrder.Text)
                Sql &= ", " & Pre_Status
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                ' The counter is advanced only after the insert succeeds. If the insert throws,
                ' the rollback leaves the counter at its old value.
                Con.Execute("Update Ref_Number set ref_number = " & Val(IdTxt) & " where Ref_Type = 'CatMajor Master'")
            Else
                Sql = "Update Mast_Category_Major set"
                Sql &= " Maj_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Maj_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", Maj_Order = " & Val(TxtMajOrder.Text)
                Sql &= ", Maj_Status = " & Pre_Status
                Sql &= ", Ts = Getdate()"
                ' The update is keyed by code, so both the ID and the name of an existing record
                ' can be changed.
                Sql &= " where Maj_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            ' On failure the transaction is rolled back before the connection is closed. Finally
            ' closes it again on every path.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Major", ex)
            Return False : Exit Function
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    Private Function UpdateData_Minor() As Boolean
        ' Follows the same sequence as the major save, but writes minor categories, has no order
        ' column and uses the 'CatMinor Master' counter row. It still reads the shared Maj-named
        ' boxes and checkbox.
        If Validateall_CatMinorMast() = False Then Return False : Exit Function
        Dim Pre_Status As Integer
        Try
            Pre_Status = 0
            If ChkMajStatus.Checked = True Then
                Pre_Status = 1
            End If

            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'CatMinor Master'")
                Dim IdTxt As Long = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'CatMinor Master'")
                TxtMajCode.Text = Val(IdTxt)
                If TxtMajId.Text = "" Then
                    ' With a counter of 9, the new minor code is 10 and a blank ID becomes "N10".
                    TxtMajId.Text = "N" & Val(IdTxt)
                End If

                Sql = "Insert into Mast_Category_Minor "
                Sql &= " (Min_Code, Min_Id, Min_Name, Min_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", " & Pre_Status
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                Con.Execute("Update Ref_Number set ref_number = " & Val(IdTxt) & " where Ref_Type = 'CatMinor Master'")
            Else
                Sql = "Update Mast_Category_Minor set"
                Sql &= " Min_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Min_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", Min_Status = " & Pre_Status
                Sql &= ", Ts = Getdate()"
                Sql &= " where Min_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Minor", ex)
            Return False : Exit Function
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    Private Function UpdateData_Inter() As Boolean
        If Validateall_CatInterMast() = False Then Return False : Exit Function
        Dim Pre_Status As Integer
        Try
            Pre_Status = 0
            If ChkMajStatus.Checked = True Then
                Pre_Status = 1
            End If

            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'CatInter Master'")
                Dim IdTxt As Long = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'CatInter Master'")
                TxtMajCode.Text = Val(IdTxt)
                If TxtMajId.Text = "" Then
                    ' A counter of 0 or null gives code 1 and the ID "I1".
                    TxtMajId.Text = "I" & Val(IdTxt)
                End If

                Sql = "Insert into Mast_Category_Inter "
                Sql &= " (Int_Code, Int_Id, Int_Name, Int_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", " & Pre_Status
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                Con.Execute("Update Ref_Number set ref_number = " & Val(IdTxt) & " where Ref_Type = 'CatInter Master'")
            Else
                Sql = "Update Mast_Category_Inter set"
                Sql &= " Int_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Int_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", Int_Status = " & Pre_Status
                Sql &= ", Ts = Getdate()"
                Sql &= " where Int_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Inter", ex)
            Return False : Exit Function
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    Private Function UpdateData_Steward() As Boolean
        ' Follows the major save for stewards, including the order column, with the 'Steward
        ' Master' counter and the S prefix.
        If Validateall_StewardMast() = False Then Return False : Exit Function
        Dim Pre_Status As Integer
        Try
            Pre_Status = 0
            If ChkMajStatus.Checked = True Then
                Pre_Status = 1
            End If

            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Steward Master'")
                Dim IdTxt As Long = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Steward Master'")
                TxtMajCode.Text = Val(IdTxt)
                If TxtMajId.Text = "" Then
                    TxtMajId.Text = "S" & Val(IdTxt)
                End If

                Sql = "Insert into Mast_Steward "
                Sql &= " (Stew_Code, Stew_Id, Stew_Name, Stew_Order, Stew_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                ' Val turns a blank or non-numeric order into 0, so the statement always receives
                ' a number here.
                Sql &= ", " & Val(TxtMajOrder.Text)
                Sql &= ", " & Pre_Status
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                Con.Execute("Update Ref_Number set ref_number = " & Val(IdTxt) & " where Ref_Type = 'Steward Master'")
            Else
                Sql = "Update Mast_Steward set"
                Sql &= " Stew_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Stew_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", Stew_Order = " & Val(TxtMajOrder.Text)
                Sql &= ", Stew_Status = " & Pre_Status
                Sql &= ", Ts = Getdate()"
                Sql &= " where Stew_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Steward", ex)
            Return False : Exit Function
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    Private Function UpdateData_Area() As Boolean
        ' Unlike the other saves, status comes straight from the checkbox's CheckState. It
        ' concatenates as its numeric value: 0 for unchecked, 1 for checked and 2 for
        ' indeterminate.
        If Validateall_AreaMast() = False Then Return False : Exit Function
        Dim IdTxt As Long
        Try
            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Area Master'")
                ' IdTxt is declared outside the Try, but it is only assigned and used on the
                ' insert path.
                IdTxt = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Area Master'")
                TxtMajCode.Text = Val(IdTxt)
                If TxtMajId.Text = "" Then
                    TxtMajId.Text = "A" & Val(IdTxt)
                End If

                Sql = "Insert into Mast_Area "
                Sql &= " (Area_Code, Area_Id, Area_Name, Area_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", " & ChkMajStatus.CheckState
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                ' The counter is written from the code box, which was set to the new number above,
                ' so the value equals IdTxt.
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtMajCode.Text) & " where Ref_Type = 'Area Master'")
            Else
                Sql = "Update Mast_Area set"
                Sql &= " Area_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Area_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                ' An edit writes the same CheckState value as an insert, so an indeterminate box
                ' stores 2 in either case.
                Sql &= ", Area_Status = " & ChkMajStatus.CheckState
                Sql &= ", Ts = Getdate()"
                Sql &= " where Area_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Area", ex)
            Return False : Exit Function
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    Private Function UpdateData_DelivBoy() As Boolean
        ' Uses the same flow for delivery boys with the 'DeliveryBoy Master' counter. The mobile
        ' number is stored as quoted text, so leading zeros and symbols are kept.
        If Validateall_DeliveryBoyMast() = False Then Return False : Exit Function
        Dim IdTxt As Long
        Dim Pre_Status As Integer
        Try
            Pre_Status = 0
            If ChkMajStatus.Checked = True Then
                Pre_Status = 1
            End If

            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'DeliveryBoy Master'")
                IdTxt = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'DeliveryBoy Master'")
                TxtMajCode.Text = Val(IdTxt)
                If TxtMajId.Text = "" Then
                    ' The two-letter prefix gives IDs such as "DB7" when the counter was 6.
                    TxtMajId.Text = "DB" & Val(IdTxt)
                End If

                Sql = "Insert into Mast_Delivery_Boy "
                Sql &= " (DelBoy_Code, DelBoy_Id, DelBoy_Name, DelBoy_Mobile, DelBoy_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajMobile.Text.Replace("'", "''") & "'"
                Sql &= ", " & Pre_Status
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                Con.Execute("Update Ref_Number set ref_number = " & Val(IdTxt) & " where Ref_Type = 'DeliveryBoy Master'")
            Else
                Sql = "Update Mast_Delivery_Boy set"
                Sql &= " DelBoy_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", DelBoy_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                ' The mobile text is quote-doubled like the name, and an empty box stores an empty
                ' string rather than null.
                Sql &= ", DelBoy_Mobile = '" & TxtMajMobile.Text.Replace("'", "''") & "'"
                Sql &= ", DelBoy_Status = " & Pre_Status
                Sql &= ", Ts = Getdate()"
                Sql &= " where DelBoy_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_DelivBoy", ex)
            Return False : Exit Function
        Finally
            Con.Close()
        End Try
        Return True
    End Function

End Class
