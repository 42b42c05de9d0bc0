' Saves discount, table, kitchen-note and kitchen master records for the form, sharing the form's
' Con connection, Sql string and input controls. Each UpdateData_ routine validates first, then
' opens Con and starts a transaction. When ActionType is empty it inserts a new row whose code
' comes from that record kind's Ref_Number counter; otherwise it updates the row keyed by the code
' already in TxtMajCode. The transaction is committed only after every statement succeeds; any
' exception rolls back, is reported through ShowErrorMsg and makes the routine return False.
Imports Relax_Dll
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the first member is numbered explicitly, so the rest follow in order: Minor_Cat is 2
    ''' and Kitchen is 10.
    ''' </summary>
    Public Enum Screen_Type As Integer

        Major_Cat = 1
        Minor_Cat
        Inter_Cat
        Area
        Steward
        DeliveryBoy
        Discount
        Table
        Kitchen_Notes
        Kitchen
    End Enum

    Private Function UpdateData_Discount() As Boolean
        Dim MasCode As Long
        ' Exit Function returns the Boolean default False, so a failed validation looks like a
        ' failed save to the caller, and no connection is opened.
        If Not Validateall_DiscountMast() Then Exit Function
        Try
            Dim iStatus As Integer = 0
            If ChkMajStatus.Checked = True Then iStatus = 1
            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                ' This self-assignment writes nothing but locks the counter row inside the
                ' transaction. Concurrent saves then wait for this commit before reading the
                ' counter, so two saves cannot get the same code.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Discount Master'")
                ' isnull makes a NULL counter yield code 1; a counter of 41 yields 42.
                MasCode = CType(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Discount Master'"), Long)
                TxtMajCode.Text = CStr(Val(MasCode))
                ' A blank Id defaults to "D" plus the code, for example "D42". An Id the user
                ' typed is kept as is.
                If TxtMajId.Text = "" Then TxtMajId.Text = "D" & CStr(Val(MasCode))
                Sql = "Insert into Mast_Discount "
                Sql &= " (Dis_Code, Dis_Id, Dis_Name, Dis_Perc, Dis_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                ' Single quotes are doubled so the text stays inside its SQL string literal, for
                ' example O'Neil becomes O''Neil.
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                ' Val reads the leading number and ignores the rest, so "12.5%" stores 12.5 and
                ' non-numeric text stores 0.
                Sql &= ", " & Val(TxtMajDiscount.Text)
                Sql &= ", " & iStatus
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                ' The counter is advanced only after the insert succeeds. A rollback undoes both
                ' statements together.
                Con.Execute("Update Ref_Number set ref_number = " & Val(MasCode) & " where Ref_Type = 'Discount Master'")
            Else
                Sql = "Update Mast_Discount set"
                Sql &= " Dis_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Dis_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", Dis_Perc = " & Val(TxtMajDiscount.Text)
                Sql &= ", Dis_Status = " & iStatus
                Sql &= ", Ts = Getdate()"
                ' The edit path depends on TxtMajCode still holding the code of the record that
                ' was loaded for editing.
                Sql &= " where Dis_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            ' The connection is closed here and again in Finally, which runs even after Return
            ' False.
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Discount", ex)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function


    Private Function UpdateData_Table() As Boolean
        Dim MasCode As Long
        If Not Validateall_TableMast() Then Exit Function
        Try
            Dim iStatus As Integer = 0
            If ChkMajStatus.Checked = True Then iStatus = 1
            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Table Master'")
                ' Unlike the discount path, a blank TxtMajId gets no default here and is inserted
                ' as an empty string.
                MasCode = CType(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Table Master'"), Long)
                TxtMajCode.Text = CStr(Val(MasCode))
                Sql = "Insert into Mast_Table "
                Sql &= " (Table_No, Table_Id, Table_PriceLevel, Table_ServiceTax, Table_OrderBy, Table_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                ' SelectedValue is passed through Val, so a combo box with no selection stores
                ' price level 0.
                Sql &= ", " & Val(CmbMajPriceLevel.SelectedValue)
                ' The table master reuses the discount text box for the service tax value.
                Sql &= ", " & Val(TxtMajDiscount.Text)
                Sql &= ", " & Val(TxtMajOrder.Text)
                Sql &= ", " & iStatus
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                Con.Execute("Update Ref_Number set ref_number = " & Val(MasCode) & " where Ref_Type = 'Table Master'")
            Else
                Sql = "Update Mast_Table set"
                Sql &= " Table_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Table_PriceLevel = " & Val(CmbMajPriceLevel.SelectedValue)
                Sql &= ", Table_ServiceTax = " & Val(TxtMajDiscount.Text)
                Sql &= ", Table_OrderBy = " & Val(TxtMajOrder.Text)
                Sql &= ", Table_Status = " & iStatus
                Sql &= ", Ts = Getdate()"
                Sql &= " where Table_No = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Table", ex)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    Private Function UpdateData_KitchenNote() As Boolean
        Dim MajCode As Long
        If Not Validateall_KitchenNoteMast() Then Exit Function
        Try
            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'KitchenNote Master'")
                MajCode = CType(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'KitchenNote Master'"), Long)
                TxtMajCode.Text = CStr(Val(MajCode))
                If TxtMajId.Text = "" Then TxtMajId.Text = "KN" & CStr(Val(MajCode))
                Sql = "Insert into Mast_Kitchen_Notes "
                Sql &= " (Kn_Code, Kn_Id, Kn_Name, Kn_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                ' CheckState is concatenated as its numeric value: 0 when unchecked and 1 when
                ' checked.
                Sql &= ", " & ChkMajStatus.CheckState
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                ' The counter is set from TxtMajCode, which holds the same value as MajCode
                ' assigned just above.
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtMajCode.Text) & " where Ref_Type = 'KitchenNote Master'")
            Else
                Sql = "Update Mast_Kitchen_Notes set"
                Sql &= " Kn_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Kn_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", Kn_Status = " & ChkMajStatus.CheckState
                Sql &= ", Ts = Getdate()"
                Sql &= " where Kn_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_KitchenNote", ex)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    Private Function UpdateData_Kitchen() As Boolean
        Dim MajCode As Long
        If Not Validateall_KitchenMast() Then Exit Function
        Try
            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Kitchen Master'")
                MajCode = CType(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Kitchen Master'"), Long)
                TxtMajCode.Text = CStr(Val(MajCode))
                ' Kitchens get the same "KN" plus code default Id as kitchen notes, for example
                ' "KN7".
                If TxtMajId.Text = "" Then TxtMajId.Text = "KN" & CStr(Val(MajCode))
                Sql = "Insert into Mast_Kitchen "
                Sql &= " (Kn_Code, Kn_Id, Kn_Name, Kn_Printer_Name, Kn_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", '" & TxtMajName.Text.Replace("'", "''") & "'"
                ' The printer name is stored as typed, with quotes escaped. No validation of it
                ' appears here.
                Sql &= ", '" & TxtMajPrintName.Text.Replace("'", "''") & "'"
                Sql &= ", " & ChkMajStatus.CheckState
                Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute(Sql)
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtMajCode.Text) & " where Ref_Type = 'Kitchen Master'")
            Else
                Sql = "Update Mast_Kitchen set"
                Sql &= " Kn_Id = '" & TxtMajId.Text.Replace("'", "''") & "'"
                Sql &= ", Kn_Name = '" & TxtMajName.Text.Replace("'", "''") & "'"
                Sql &= ", Kn_Printer_Name = '" & TxtMajPrintName.Text.Replace("'", "''") & "'"
                Sql &= ", Kn_Status = " & ChkMajStatus.CheckState
                Sql &= ", Ts = Getdate()"
                ' Insert and update write the same five data columns, so both paths keep a kitchen
                ' row complete.
                Sql &= " where Kn_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)
            End If
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Kitchen", ex)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function


End Class
