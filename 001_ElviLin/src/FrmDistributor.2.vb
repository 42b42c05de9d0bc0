' Copies the current row of a grid, passed in as sender, into the distributor form's edit
' controls, after setting ActionType to Edit and passing it to Set_FormHead_Text with the heading
' label. Each cell is read by column name, so the grid must carry every named column; text cells
' go through & "" and numeric ones through Val.
Partial Public Class FrmDistributor
    Inherits Form

    ''' <summary>
    ''' sender is late bound, so any object with RowCount, CurrentRow, Columns and Item will do;
    ''' with no rows or no current row the method returns before changing anything.
    ''' </summary>
    Private Sub Fill_Dist_Control(ByVal sender As Object)
        Try
            With sender
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub
                If Val(.CurrentRow.Index) < 0 Then Exit Sub
                ' The mode is set before any control is filled, so an error partway through leaves
                ' the form in Edit mode with only some fields replaced.
                ActionType = "Edit"
                Set_FormHead_Text(Lblformhead, ActionType, 1, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)

                ' Val keeps only the leading number, so a cell holding "12A" shows as 12 and a
                ' blank cell shows as 0.
                TxtDistCode.Text = Val(.Item(.Columns("Dist_Code").Index, .CurrentRow.Index).Value & "")
                ' Appending "" turns a Nothing cell into an empty string instead of failing.
                TxtDistId.Text = .Item(.Columns("Dist_Id").Index, .CurrentRow.Index).Value & ""
                TxtDistName.Text = .Item(.Columns("Dist_Name").Index, .CurrentRow.Index).Value & ""
                TxtDistPayName.Text = .Item(.Columns("Dist_Payable_Name").Index, .CurrentRow.Index).Value & ""
                ' A zero or blank value fails this test and clears the box, as ClearAll does.
                If Val(.Item(.Columns("Dist_Credit_Days").Index, .CurrentRow.Index).Value & "") Then
                    TxtDistCreditDays.Text = .Item(.Columns("Dist_Credit_Days").Index, .CurrentRow.Index).Value & ""
                Else
                    TxtDistCreditDays.Text = ""
                End If
                CmbPurcType.Text = .Item(.Columns("Purc_Type_Name").Index, .CurrentRow.Index).Value & ""
                CmbDistDefPayment.Text = .Item(.Columns("Dist_Paym_Name").Index, .CurrentRow.Index).Value & ""
                CmbState.Text = .Item(.Columns("State_Name").Index, .CurrentRow.Index).Value & ""
                ' Any nonzero status value gives a checked box; a blank cell gives Val 0 and so an
                ' unchecked box.
                ChkDistStatus.Checked = CBool(Val(.Item(.Columns("Dist_Status").Index, .CurrentRow.Index).Value & ""))

                ' The same Val rule as the code applies here: "2.5x" shows as 2.5.
                TxtDistFormula.Text = Val(.Item(.Columns("Dist_Formula").Index, .CurrentRow.Index).Value & "")
                TxtDistAddr1.Text = .Item(.Columns("Dist_Address_1").Index, .CurrentRow.Index).Value & ""
                TxtDistAddr2.Text = .Item(.Columns("Dist_Address_2").Index, .CurrentRow.Index).Value & ""
                TxtDistAddr3.Text = .Item(.Columns("Dist_Address_3").Index, .CurrentRow.Index).Value & ""
                TxtDistPlace.Text = .Item(.Columns("Dist_Place").Index, .CurrentRow.Index).Value & ""
                TxtDistCity.Text = .Item(.Columns("Dist_City").Index, .CurrentRow.Index).Value & ""
                TxtDistPin.Text = .Item(.Columns("Dist_PinCode").Index, .CurrentRow.Index).Value & ""
                TxtDistContName.Text = .Item(.Columns("Dist_Cont_Person").Index, .CurrentRow.Index).Value & ""
                TxtDistPhone1.Text = .Item(.Columns("Dist_Phone_1").Index, .CurrentRow.Index).Value & ""
                TxtDistPhone2.Text = .Item(.Columns("Dist_Phone_2").Index, .CurrentRow.Index).Value & ""
                TxtDistMobile1.Text = .Item(.Columns("Dist_Mobile_1").Index, .CurrentRow.Index).Value & ""
                TxtDistMobile2.Text = .Item(.Columns("Dist_Mobile_2").Index, .CurrentRow.Index).Value & ""
                TxtDistEmail.Text = .Item(.Columns("Dist_Email").Index, .CurrentRow.Index).Value & ""
                TxtDistGstno.Text = .item(.columns("Dist_Gst_Number").index, .CurrentRow.Index).Value & ""
            End With
        Catch ex As Exception : ShowErrorMsg(Name, "Fill_Brand_Control", ex) : End Try
    End Sub
End Class
