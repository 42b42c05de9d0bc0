' Copies the current row of a grid, passed in as sender, into the customer form's edit controls
' and puts the form into edit mode. The sender is used late-bound, and each cell is looked up by
' column name in that row. Any error, such as a missing column name, is reported instead of being
' raised.
Option Explicit On

Imports System.Data.OleDb
Imports Relax_Dll.Relax_MsgBox
Imports Relax_Dll.Mod_Relax

Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form

#Region " Fill_Cust_Control fill customer details "
    ''' <summary>
    ''' Does nothing when the grid is empty, has no current row or reports a negative row index.
    ''' </summary>
    Private Sub Fill_Cust_Control(ByVal sender As Object)
        Try
            With sender
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub

                If Val(.CurrentRow.Index) < 0 Then Exit Sub
                ' ActionType is set to "Edit" before the fields are filled, and the header label
                ' is refreshed with no transaction or purchase context.
                ActionType = "Edit"
                Call ModCommon.Set_FormHead_Text(Lblformhead, ActionType, ClsTransaction.Transaction.Nt_None, ModCommon.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False)

                ' Val reduces the code to its number, so "007" shows as 7 and an empty cell shows
                ' as 0.
                TxtCustCode.Text = Val(.Item(.Columns("Cust_Code").Index, .CurrentRow.Index).Value & "")
                ' Appending "" turns a null cell into an empty string before it is assigned.
                CmbCustTitle.Text = .Item(.Columns("Cust_Title").Index, .CurrentRow.Index).Value & ""
                TxtCustId.Text = .Item(.Columns("Cust_Id").Index, .CurrentRow.Index).Value & ""
                TxtCustName.Text = .Item(.Columns("Cust_Name").Index, .CurrentRow.Index).Value & ""
                TxtCustMobile.Text = .Item(.Columns("Cust_Mobile").Index, .CurrentRow.Index).Value & ""
                ' The combo boxes get the joined name columns, such as Cust_Type_Name, rather than
                ' the codes.
                CmbCustType.Text = .Item(.Columns("Cust_Type_Name").Index, .CurrentRow.Index).Value & ""
                ' A flag is checked when Val of the cell is non-zero, such as 1 or -1. Empty or
                ' non-numeric text gives 0, which leaves the box unchecked.
                ChkCustStatus.Checked = Not (Val(.Item(.Columns("Cust_Status").Index, .CurrentRow.Index).Value & "") = 0)
                CmbCustAreaCode.Text = .Item(.Columns("Cust_Area_Name").Index, .CurrentRow.Index).Value & ""
                TxtCustAddr1.Text = .Item(.Columns("Cust_Address_1").Index, .CurrentRow.Index).Value & ""
                TxtCustAddr2.Text = .Item(.Columns("Cust_Address_2").Index, .CurrentRow.Index).Value & ""
                TxtCustAddr3.Text = .Item(.Columns("Cust_Address_3").Index, .CurrentRow.Index).Value & ""
                TxtCustPlace.Text = .Item(.Columns("Cust_Place").Index, .CurrentRow.Index).Value & ""
                TxtCustCity.Text = .Item(.Columns("Cust_City").Index, .CurrentRow.Index).Value & ""
                TxtCustPin.Text = .Item(.Columns("Cust_PinCode").Index, .CurrentRow.Index).Value & ""
                CmbCustDiscount.Text = .Item(.Columns("Cust_Dis_Name").Index, .CurrentRow.Index).Value & ""
                ChkCustAllowCredit.Checked = Not (Val(.Item(.Columns("Cust_Credit_Allowed").Index, .CurrentRow.Index).Value & "") = 0)
                TxtCustCreditLimit.Text = .Item(.Columns("Cust_Credit_Limit").Index, .CurrentRow.Index).Value & ""
                TxtCustCreditDays.Text = .Item(.Columns("Cust_Credit_Days").Index, .CurrentRow.Index).Value & ""
                TxtCustRemark.Text = .Item(.Columns("Cust_Emotion_Remark").Index, .CurrentRow.Index).Value & ""
                TxtCustPhoneRes.Text = .Item(.Columns("Cust_Phone_Res").Index, .CurrentRow.Index).Value & ""
                ' An empty or non-date value shows 01/01/1900, the blank date that ClearAll sets.
                If IsDate(.Item(.Columns("Cust_DOB").Index, .CurrentRow.Index).Value & "") Then DtpDOB.Value = CDate(.Item(.Columns("Cust_DOB").Index, .CurrentRow.Index).Value & "") Else DtpDOB.Value = "01/01/1900"
                ' The anniversary date follows the same blank-date rule as the date of birth.
                If IsDate(.Item(.Columns("Cust_MD").Index, .CurrentRow.Index).Value & "") Then DtpMD.Value = CDate(.Item(.Columns("Cust_MD").Index, .CurrentRow.Index).Value & "") Else DtpMD.Value = "01/01/1900"

            End With
        Catch ex As Exception
            ' If a lookup fails partway, the controls before the failing field keep their new
            ' values.
            Call ShowErrorMsg(Me.Name, "Fill_Cust_Control", ex)
        End Try
    End Sub
#End Region
End Class
