Imports Relax_Dll
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

#Region "Sub & Function"

    ''' <summary>
    ''' Adds the filters of the report type to Panel_Filter: the distributor for the bill-wise and
    ''' item-wise types, and product type, item and the categories for the item-wise types. The
    ''' other report types use no filter.
    ''' </summary>
    Private Sub Designform_Filter()
        ' Prop_Tran_Type is compared with the purchase, receipt-note and return form of each kind,
        ' so all three item-wise types share one filter layout and all three bill-wise types share
        ' another.
        Dim Item_Wise As Boolean = Prop_Tran_Type = Report_Purchase.Item_Wise Or Prop_Tran_Type = Report_Purchase.PurRn_Item_Wise Or Prop_Tran_Type = Report_Purchase.PRet_Item_Wise
        Dim Bill_Wise As Boolean = Prop_Tran_Type = Report_Purchase.Bill_Wise Or Prop_Tran_Type = Report_Purchase.PurRn_Bill_Wise Or Prop_Tran_Type = Report_Purchase.PRet_Bill_Wise
        Try
            ' For any other report type both flags are False, so the panel gets no filter control
            ' and the tab-order loop below is never reached.
            If Not Item_Wise And Not Bill_Wise Then Exit Sub
            ' The distributor filter is set up first and acts as the template: every item-wise
            ' filter below copies its BorderStyle and Height, so changing those two values here
            ' restyles the whole panel.
            With RepFilt_Distributor
                .Name = "RepFilt_Distributor"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Distributor
                .BorderStyle = BorderStyle.FixedSingle
                .Height = 50
            End With
            Panel_Filter.Controls.Add(RepFilt_Distributor)
            ' With Dock Top, WinForms docks the child with the highest index first, so that child
            ' sits at the top; moving each newly added control to index 0 places it below every
            ' control added before it.
            Panel_Filter.Controls.SetChildIndex(RepFilt_Distributor, 0)
            ' Only the item-wise types get the product type, item and three category filters; the
            ' bill-wise types end with the distributor filter alone.
            If Item_Wise Then
                With RepFilt_Prod_Type
                    .Name = "RepFilt_Prod_Type"
                    .Dock = DockStyle.Top
                    .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Product_Type
                    .BorderStyle = RepFilt_Distributor.BorderStyle
                    .Height = RepFilt_Distributor.Height
                End With
                With RepFilt_Item
                    .Name = "RepFilt_Item"
                    .Dock = DockStyle.Top
                    .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Item
                    .BorderStyle = RepFilt_Distributor.BorderStyle
                    .Height = RepFilt_Distributor.Height
                End With
                With RepFilt_Major
                    .Name = "RepFilt_Major"
                    .Dock = DockStyle.Top
                    .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Major
                    .BorderStyle = RepFilt_Distributor.BorderStyle
                    .Height = RepFilt_Distributor.Height
                End With
                With RepFilt_Minor
                    .Name = "RepFilt_Minor"
                    .Dock = DockStyle.Top
                    .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Minor
                    .BorderStyle = RepFilt_Distributor.BorderStyle
                    .Height = RepFilt_Distributor.Height
                End With
                With RepFilt_Inter
                    .Name = "RepFilt_Inter"
                    .Dock = DockStyle.Top
                    .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Inter
                    .BorderStyle = RepFilt_Distributor.BorderStyle
                    .Height = RepFilt_Distributor.Height
                End With
                ' As in the sales report, each filter moves to child index 0, so the filters show
                ' top to bottom in the order they are added.
                Panel_Filter.Controls.Add(RepFilt_Prod_Type)
                Panel_Filter.Controls.SetChildIndex(RepFilt_Prod_Type, 0)
                Panel_Filter.Controls.Add(RepFilt_Item)
                Panel_Filter.Controls.SetChildIndex(RepFilt_Item, 0)
                Panel_Filter.Controls.Add(RepFilt_Major)
                Panel_Filter.Controls.SetChildIndex(RepFilt_Major, 0)
                Panel_Filter.Controls.Add(RepFilt_Minor)
                Panel_Filter.Controls.SetChildIndex(RepFilt_Minor, 0)
                Panel_Filter.Controls.Add(RepFilt_Inter)
                Panel_Filter.Controls.SetChildIndex(RepFilt_Inter, 0)
            End If
            ' After the SetChildIndex calls, child indexes run opposite to screen order, so
            ' TabIndex is reversed. With all six filters, the distributor at index 5 gets TabIndex
            ' 0 and the lowest filter at index 0 gets TabIndex 5, so Tab walks the filters top to
            ' bottom.
            For I As Integer = 0 To Panel_Filter.Controls.Count - 1
                Panel_Filter.Controls(I).TabIndex = Panel_Filter.Controls.Count - 1 - I
                ' Every child of Panel_Filter is cast to Cls_Report_Filter, so any other kind of
                ' control in the panel raises an InvalidCastException, which the Catch reports.
                ' Each filter starts with Expand_Mode off.
                CType(Panel_Filter.Controls(I), Cls_Report_Filter).Expand_Mode = False
            Next
        Catch ex As Exception
            ' The error is shown and not rethrown, so a failure leaves whatever filters were
            ' already added and returns normally to the caller.
            Call ShowErrorMsg(Me.Name, "Designform_Filter", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when no filter has a selection, else the selected lists ANDed in parentheses, e.g.
    ''' "( Purc_Dist_Code in (3) and  Maj_Code in (5))". Report_PoDtl renames Purc_Dist_Code for its
    ''' own query. An error also yields "", meaning no filter.
    ''' </summary>
    Private Function Get_Default_Filter() As String
        ' Ret_Qry collects the clauses. Each block adds " and " only when something is already
        ' collected, so the first selected filter never gets a leading "and".
        Dim Ret_Qry As String = String.Empty
        Dim Filt_Col As String = String.Empty
        Try
            ' Each of the six blocks repeats one pattern: Get_Selected gives the inner list, which
            ' is wrapped as "column in (list)", and an empty result skips that column. The query
            ' that receives the string must expose every column named here; Report_PoSummary joins
            ' Mast_Item and the three category master tables for that reason.
            Filt_Col = RepFilt_Distributor.Get_Selected
            If Filt_Col <> "" Then
                Filt_Col = " Purc_Dist_Code in (" & Filt_Col & ")"
                If Ret_Qry <> "" Then Ret_Qry &= " and "
                Ret_Qry &= Filt_Col
            End If
            Filt_Col = RepFilt_Prod_Type.Get_Selected
            If Filt_Col <> "" Then
                Filt_Col = " Item_Type in (" & Filt_Col & ")"
                If Ret_Qry <> "" Then Ret_Qry &= " and "
                Ret_Qry &= Filt_Col
            End If
            Filt_Col = RepFilt_Item.Get_Selected
            If Filt_Col <> "" Then
                Filt_Col = " Item_Code in (" & Filt_Col & ")"
                If Ret_Qry <> "" Then Ret_Qry &= " and "
                Ret_Qry &= Filt_Col
            End If
            Filt_Col = RepFilt_Major.Get_Selected
            If Filt_Col <> "" Then
                Filt_Col = " Maj_Code in (" & Filt_Col & ")"
                If Ret_Qry <> "" Then Ret_Qry &= " and "
                Ret_Qry &= Filt_Col
            End If
            Filt_Col = RepFilt_Minor.Get_Selected
            If Filt_Col <> "" Then
                Filt_Col = " Min_Code in (" & Filt_Col & ")"
                If Ret_Qry <> "" Then Ret_Qry &= " and "
                Ret_Qry &= Filt_Col
            End If
            Filt_Col = RepFilt_Inter.Get_Selected
            If Filt_Col <> "" Then
                Filt_Col = " Int_Code in (" & Filt_Col & ")"
                If Ret_Qry <> "" Then Ret_Qry &= " and "
                Ret_Qry &= Filt_Col
            End If
            ' The outer parentheses keep the whole chain as one unit when a caller appends it
            ' after its own " And ".
            If Ret_Qry <> "" Then Ret_Qry = "(" & Ret_Qry & ")"
            Return Ret_Qry
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Get_Default_Filter", ex)
            ' Returning an empty string on failure makes a caller such as Report_PoSummary run
            ' without the filter, so the report is not aborted.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The checked distributors as "Dist_Code = 3 or Dist_Code = 7"; the callers wrap it in
    ''' parentheses. "" when none is checked or on an error.
    ''' </summary>
    Private Function Get_Distributor_Filter() As String
        Try
            ' Unlike Get_Default_Filter, this call passes the column name in, so the text names
            ' Dist_Code directly. That matches the Mast_Distributor join in Report_AckPendSum.
            Return RepFilt_Distributor.Get_Selected("Dist_Code")
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Get_Distributor_Filter", ex)
            ' An empty result drops the distributor condition, so a failure here does not stop the
            ' report.
            Return ""
        End Try
    End Function

#End Region

#Region "Form Event"

    ''' <summary>
    ''' The selected node's Name is the report key that Show_Report dispatches on. Node names must
    ''' therefore be the same keys that the drill-down setups below pass, such as "ProdDetail" or
    ''' "PoDtl".
    ''' </summary>
    Private Sub TreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        With Tv_RepBar
            Show_Report(.SelectedNode.Name)
        End With
    End Sub
    ''' <summary>
    ''' Pressing Enter on the tree opens the same report as a double click. Other keys keep their
    ''' default tree behaviour.
    ''' </summary>
    Private Sub TreeView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        With Tv_RepBar
            If e.KeyCode = Keys.Enter Then Show_Report(.SelectedNode.Name)
        End With
    End Sub
    ''' <summary>
    ''' Enter is turned into Tab so that keyboard users move on to the next control. SendKeys posts
    ''' the keystroke to the active window.
    ''' </summary>
    Private Sub CmbBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{Tab}")
    End Sub
    ''' <summary>
    ''' This handler may serve several combo boxes, so the sender's Name decides what happens; only
    ''' the period box changes the dates.
    ''' </summary>
    Private Sub CmbBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Cmb_Period As ComboBox = DirectCast(sender, ComboBox)
        If Cmb_Period.Name = CmbPeriod.Name Then
            ' Both dates are reset to today and locked before the period code is read. As a
            ' result, every fixed period starts from today, and only the custom choice leaves the
            ' pickers editable.
            DtpFromDt.Value = Date.Today
            DtpToDt.Value = Date.Today
            DtpFromDt.TabStop = False
            DtpToDt.TabStop = False
            DtpFromDt.Enabled = False
            DtpToDt.Enabled = False
            ' The period code comes from the selected item's itemdata_id through late binding and
            ' Val, so a non-numeric id becomes 0 and behaves like code 0, which gives today.
            If Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 0 Then
                DtpFromDt.Value = Date.Today
                DtpToDt.Value = Date.Today
            ElseIf Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 1 Then
                ' Code 1 moves both dates back by one day, giving a single-day range for the day
                ' before today.
                DtpFromDt.Value = Date.Today.AddDays(-1)
                DtpToDt.Value = Date.Today.AddDays(-1)
            ElseIf Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 3 Then
                ' Code 3 starts at the first day of the year. It subtracts DayOfYear - 1 days from
                ' today: on day 45 it takes off 44 days and lands on day 1.
                DtpFromDt.Value = Date.Today.AddDays((Date.Today.DayOfYear - 1) * -1)
                DtpToDt.Value = Date.Today
            ElseIf Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 2 Then
                ' Code 2 starts at the first of the month. It subtracts Day - 1 from
                ' DtpFromDt.Value, which equals today only because of the reset above: on the
                ' 15th, 14 days are taken off to reach the 1st.
                DtpFromDt.Value = DtpFromDt.Value.AddDays((Date.Today.Day - 1) * -1)
                DtpToDt.Value = Date.Today
            ElseIf Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 4 Then
                ' Code 4 re-enables both pickers and their tab stops, leaving them at today for
                ' the user to change. Codes other than 0 to 4 leave both dates locked at today.
                DtpFromDt.TabStop = True
                DtpToDt.TabStop = True
                DtpFromDt.Enabled = True
                DtpToDt.Enabled = True
            End If
        End If
    End Sub
    Private Sub Dtp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{Tab}")
    End Sub
    ''' <summary>
    ''' Setting Value in code also raises ValueChanged when the value differs. If this handler is
    ''' attached to those pickers, a period choice that moves the dates therefore disables Tv_RepBar
    ''' as well.
    ''' </summary>
    Private Sub Dtp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Tv_RepBar.Enabled = False
    End Sub

    ''' <summary>The cancelled-bills check box shows the theme's focus colour while it has focus.</summary>
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is cast to Control rather than to a specific type, so the same pair of
        ' handlers works for any control they are attached to.
        CType(sender, Control).BackColor = MyTheme.UserColourTextFocusBackColor
    End Sub
    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Transparent is restored on leaving, whatever colour the control had before it got focus.
        CType(sender, Control).BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' The drill-down query and book type are held in fields only while Show_Report runs, as in
    ''' the sales report.
    ''' </summary>
    Private Sub Drill_Down_Report(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)
        ' The report methods read these two fields: Get_Drill_Book_Where writes them into the
        ' where clause, and New_Report keeps the current report while the query is non-empty.
        Drill_Down_Report_Query = Drill_Down_Query
        Drill_Down_Report_Book_Type = Repor_Book_Type
        Show_Report(Report_Type)
        ' Resetting here makes the next report opened from the tree dispose the current one and
        ' filter on book type 1 with no extra criterion, as if no drill-down had happened.
        Drill_Down_Report_Query = String.Empty
        Drill_Down_Report_Book_Type = 1
    End Sub

#End Region

#Region "Report Helpers"

    ''' <summary>
    ''' Replaces the open report with a new one over Dv (during a drill-down the earlier report stays
    ''' under it). With a book-type column the stored query carries the @Book@ token, as in
    ''' Report_MonSum.
    ''' </summary>
    Private Sub New_Report(ByVal Dv As DataView, ByVal Title As String, ByVal Book_Column As String)
        ' On first use MyRep is Nothing and nothing is disposed. Outside a drill-down the current
        ' report is disposed before MyRep is replaced; during a drill-down it is left alone.
        If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
        MyRep = New Bp_Report
        MyRep.Parent = Pan_Rep
        MyRep.Dock = DockStyle.Fill
        ' Sql is the form-wide field that the calling report method has just built and filled the
        ' dataset with. Every caller must therefore set Sql before calling New_Report.
        MyRep.Report_Query = Sql
        If Book_Column <> "" Then
            ' Example: with book type 1, Get_Drill_Book_Where wrote "Purc_Book_Type = 1", which
            ' becomes "Purc_Book_Type = @Book@". With book type 0 no such clause exists and the
            ' query is stored unchanged. The match needs exactly column, space, "=", space, value.
            MyRep.Report_Query = Replace(Sql, Book_Column & " = " & Drill_Down_Report_Book_Type, Book_Column & " = @Book@")
            MyRep.Report_Book_Type_Column = Book_Column
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
        End If
        ' The view and title are set here, and the caller adds the columns afterwards, before
        ' Show_New_Report runs the report.
        MyRep.Report_View = Dv
        MyRep.Report_Show_AlternateColor = False
        MyRep.Report_Title = Title
    End Sub

    Private Sub Show_New_Report()
        ' Execute runs only after the caller has added every column through MyRep.Add. New_Report,
        ' the Add calls and Show_New_Report must run in that order.
        MyRep.Execute()
        MyRep.BringToFront()
        MyRep.Focus()
        ' Each new Bp_Report gets the handler once, after Execute. A drill-down raised by this
        ' report calls Drill_Down_Report with the criterion, the report type and the book type.
        AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
    End Sub

    ''' <summary>The drill-down criterion and the book type, as Report_ProdDtl joins them.</summary>
    Private Function Get_Drill_Book_Where(ByVal Book_Column As String) As String
        Dim Where_Str As String = String.Empty
        ' The drill-down criterion is inserted as raw SQL, so it must use columns of the table
        ' being queried. Example: "Purc_Item_Code = '12'" with book type 1 gives " where
        ' Purc_Item_Code = '12' and  Purc_Book_Type = 1".
        If Drill_Down_Report_Query <> String.Empty Then Where_Str = " where " & Drill_Down_Report_Query
        ' A book type of 0 or less adds no book condition, so rows of every book type are
        ' included. With no drill-down query, the book condition alone opens the where clause.
        If Drill_Down_Report_Book_Type > 0 Then Where_Str &= IIf(Where_Str = "", " where ", " and ") & " " & Book_Column & " = " & Drill_Down_Report_Book_Type
        Return Where_Str
    End Function

    ''' <summary>The configured manual deduction and addition columns of a purchase table.</summary>
    Private Function Get_Manual_Fields(ByVal Prefix As String, ByVal Summed As Boolean) As String
        Dim Fields As String = String.Empty
        ' Names and Captions are parallel arrays: entries 0 to 2 are the deductions and 3 to 5 the
        ' additions, and a non-empty configured caption switches a column on. Add_Manual_Columns
        ' holds the same two arrays, so both must change together or the selected fields and the
        ' report columns drift apart.
        Dim Names() As String = {"Manual_Disc1", "Manual_Disc2", "Manual_Disc3", "Manual_Add1", "Manual_Add2", "Manual_Add3"}
        Dim Captions() As String = {Config_Var_FlexInv_Manual_Ded1_Value, Config_Var_FlexInv_Manual_Ded2_Value, Config_Var_FlexInv_Manual_Ded3_Value, Config_Var_FlexInv_Manual_Add1_Value, Config_Var_FlexInv_Manual_Add2_Value, Config_Var_FlexInv_Manual_Add3_Value}
        For I As Integer = 0 To Names.Length - 1
            If Captions(I) <> String.Empty Then
                ' The summed form is for grouped queries, and its alias keeps the plain column
                ' name. Example: with only Ded1 captioned and Prefix "PurRn", the result is ",
                ' Sum(PurRn_Manual_Disc1_Amt) as PurRn_Manual_Disc1_Amt"; the unsummed form is ",
                ' PurRn_Manual_Disc1_Amt".
                If Summed Then
                    Fields &= ", Sum(" & Prefix & "_" & Names(I) & "_Amt) as " & Prefix & "_" & Names(I) & "_Amt"
                Else
                    Fields &= ", " & Prefix & "_" & Names(I) & "_Amt"
                End If
            End If
        Next
        ' Every fragment starts with a comma, so the result must follow at least one selected
        ' field; with no captions set it is empty.
        Return Fields
    End Function

    Private Sub Add_Manual_Columns(ByVal Prefix As String)
        Dim Names() As String = {"Manual_Disc1", "Manual_Disc2", "Manual_Disc3", "Manual_Add1", "Manual_Add2", "Manual_Add3"}
        Dim Captions() As String = {Config_Var_FlexInv_Manual_Ded1_Value, Config_Var_FlexInv_Manual_Ded2_Value, Config_Var_FlexInv_Manual_Ded3_Value, Config_Var_FlexInv_Manual_Add1_Value, Config_Var_FlexInv_Manual_Add2_Value, Config_Var_FlexInv_Manual_Add3_Value}
        For I As Integer = 0 To Names.Length - 1
            ' The configured caption becomes the column heading. Each manual column is formatted
            ' to two decimals and totalled.
            If Captions(I) <> String.Empty Then MyRep.Add(Prefix & "_" & Names(I) & "_Amt", Captions(I), 100, False, "#0.00", "Sum", "R")
        Next
    End Sub

    ''' <summary>
    ''' The summed quantity and amount columns of the item tables of purchases ("Purc"), receipt
    ''' notes ("PurRn") and purchase returns ("PurRet").
    ''' </summary>
    Private Function Get_Item_Sums(ByVal Prefix As String) As String
        Dim Fields As String = String.Empty
        ' Return tables have a single PurRet_Qty column, while purchase and receipt-note tables
        ' split the received and free quantities. Add_Item_Sum_Columns uses the same branches, so
        ' each summed alias has a report column.
        If Prefix = "PurRet" Then
            Fields &= ", Sum(PurRet_Qty) as PurRet_Qty"
        Else
            Fields &= ", Sum(" & Prefix & "_Recd_Qty) as " & Prefix & "_Recd_Qty"
            Fields &= ", Sum(" & Prefix & "_Free_Qty) as " & Prefix & "_Free_Qty"
        End If
        ' Each amount is summed under its own column name. For example, "Purc" with "Vat_Amt"
        ' gives ", Sum(Purc_Vat_Amt) as Purc_Vat_Amt", so report columns can use the plain field
        ' names.
        For Each Field As String In New String() {"Net_Amt", "Basic_Amt", "Item_Disc_Amt", "Item_Disc2_Amt", "Cash_Disc1_Amt", "Cash_Disc2_Amt", "Vat_Amt", "Freight_Amt"}
            Fields &= ", Sum(" & Prefix & "_" & Field & ") as " & Prefix & "_" & Field
        Next
        ' Packing is summed only for purchases; receipt notes and returns have no packing column.
        If Prefix = "Purc" Then Fields &= ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        Return Fields
    End Function

    ''' <summary>
    ''' The order of these Add calls is the column order of the report. Every field named here must
    ''' be one of the aliases that Get_Item_Sums produces for the same prefix.
    ''' </summary>
    Private Sub Add_Item_Sum_Columns(ByVal Prefix As String)
        If Prefix = "PurRet" Then
            MyRep.Add("PurRet_Qty", "Qty", 100, False, "", "Sum", "R")
        Else
            MyRep.Add(Prefix & "_Recd_Qty", "Qty", 100, False, "", "Sum", "R")
            MyRep.Add(Prefix & "_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
        End If
        MyRep.Add(Prefix & "_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R")
        MyRep.Add(Prefix & "_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R")
        MyRep.Add(Prefix & "_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
        MyRep.Add(Prefix & "_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R")
        MyRep.Add(Prefix & "_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R")
        MyRep.Add(Prefix & "_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R")
        MyRep.Add(Prefix & "_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R")
        MyRep.Add(Prefix & "_Freight_Amt", "Freight Amt", 100, False, "#0.00", "Sum", "R")
        If Prefix = "Purc" Then MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#0.00", "Sum", "R")
    End Sub

    ''' <summary>
    ''' Product ("Item") or manufacturer, brand or category summary of an item table, as
    ''' Report_InterSum; a product row opens the product detail, any other row the product summary.
    ''' A line without that master groups under code 0.
    ''' </summary>
    Private Sub Report_Item_Sum(ByVal Prefix As String, ByVal Group_Key As String, ByVal Caption As String, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim MstView As New DataView
        Dim Select_Str As String
        Dim Group_Str As String
        ' For the master groupings, the code column is Group_Key plus "_Code", so "Maj" gives
        ' Maj_Code; the item grouping overrides this just below.
        Dim Code_Field As String = Group_Key & "_Code"
        Try
            If Group_Key = "Item" Then
                ' Purchase and receipt-note tables name the item code with their prefix, while the
                ' return table uses plain Item_Code.
                Code_Field = IIf(Prefix = "PurRet", "Item_Code", Prefix & "_Item_Code")
                Select_Str = Code_Field & ", Item_Id, Item_Name"
                Group_Str = Select_Str
            Else
                ' The Group by repeats the whole isnull expression because a SQL Server Group by
                ' cannot refer to a select alias. The alias keeps the plain column name for the
                ' report columns and the drill-down parameter.
                Select_Str = "isnull(" & Code_Field & ", 0) as " & Code_Field & ", " & Group_Key & "_Id, " & Group_Key & "_Name"
                Group_Str = "isnull(" & Code_Field & ", 0), " & Group_Key & "_Id, " & Group_Key & "_Name"
            End If
            Sql = "Select " & Select_Str
            Sql &= Get_Item_Sums(Prefix)
            Sql &= " from " & TmpSqlTable
            ' The book column gets the table's prefix, for example PurRet_Book_Type. The same text
            ' is later handed to New_Report, so the @Book@ swap finds it.
            Sql &= Get_Drill_Book_Where(Prefix & "_Book_Type")
            Sql &= " Group by " & Group_Str

            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            ' Rows are sorted by the group's name column, for example Maj_Name.
            MstView = New DataView(Con.Con_DataSet.Tables(Table_Name), "", Group_Key & "_Name", DataViewRowState.CurrentRows)

            New_Report(MstView, Title, Prefix & "_Book_Type")
            If Group_Key = "Item" Then
                ' Item codes are quoted in the drill pattern. The master pattern compares the same
                ' isnull expression numerically, so a row grouped under 0 drills to the product
                ' summary of items that lack that master.
                MyRep.Report_Drill_Down_Query = Code_Field & " = '{0}'"
                ' The nested IIf picks the product detail of the same source: "ProdDetail" for
                ' Purc, "PurRnProdDetail" for PurRn, and "PRetProdDetail" for any other prefix.
                MyRep.Report_Drill_Down_Report_Type = IIf(Prefix = "Purc", "ProdDetail", IIf(Prefix = "PurRn", "PurRnProdDetail", "PRetProdDetail"))
            Else
                MyRep.Report_Drill_Down_Query = "isnull(" & Code_Field & ", 0) = {0}"
                MyRep.Report_Drill_Down_Report_Type = "ProdSum"
            End If
            ' Report_Drill_Down_Param names the column whose value fills {0}, so that column must
            ' exist in MstView. It is added below with width 0.
            MyRep.Report_Drill_Down_Param = Code_Field

            MyRep.Add(Code_Field, Caption & "Code", 0, True, "", "", "L")
            MyRep.Add(Group_Key & "_Id", Caption & " Id", 80, False, "", "", "L")
            ' Only the name column gets the eighth argument True in this method.
            MyRep.Add(Group_Key & "_Name", Caption & " Name", 250, False, "", "", "L", True)
            Add_Item_Sum_Columns(Prefix)
            Show_New_Report()
        Catch ex As Exception
            ' The routine name comes from the wrapper, so each error is reported under the name of
            ' the report that failed.
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' One row per line of a receipt-note ("PurRn") or return ("PurRet") item table, as
    ''' Report_ProdDtl lists purchase lines.
    ''' </summary>
    Private Sub Report_Item_Detail(ByVal Prefix As String, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim MstView As New DataView
        ' The code column follows the same naming as in Report_Item_Sum: prefixed for receipt
        ' notes and plain Item_Code for returns.
        Dim Code_Field As String = IIf(Prefix = "PurRet", "Item_Code", Prefix & "_Item_Code")
        Try
            Sql = "Select "
            Sql &= " " & Prefix & "_No, " & Prefix & "_Date, " & Prefix & "_Ref_No, " & Prefix & "_Sno"
            Sql &= ", " & Code_Field & ", Item_Id, Item_Name"
            ' Variant columns are selected only for the two business types, each behind its own
            ' flag. The same conditions guard the MyRep.Add calls below, and the two blocks must
            ' stay in step so that no report column names a field the query never selected.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then Sql &= ", Var_Brand_Name"
                If Is_Var_Style Then Sql &= ", Var_Style_Name"
                If Is_Var_Design Then Sql &= ", Var_Design_Code"
                If Is_Var_Colour Then Sql &= ", Var_Colour_Name"
                If Is_Var_Size Then Sql &= ", Var_Size_Name"
            End If
            ' Any prefix other than PurRet selects the quantities by their fixed PurRn_ names, so
            ' this method serves receipt notes and returns only.
            If Prefix = "PurRet" Then
                Sql &= ", PurRet_Qty"
            Else
                Sql &= ", PurRn_Recd_Qty, PurRn_Free_Qty"
            End If
            ' There is no Group by, so each row of the temporary table becomes one report row; the
            ' rows are sorted by the bill number.
            Sql &= ", " & Prefix & "_Cost, Batch_Selling, Batch_Mrp, " & Prefix & "_Net_Amt, " & Prefix & "_Basic_Amt"
            Sql &= ", " & Prefix & "_Item_Disc_Perc, " & Prefix & "_Item_Disc_Amt, " & Prefix & "_Item_Disc2_Perc, " & Prefix & "_Item_Disc2_Amt"
            Sql &= ", " & Prefix & "_Cash_Disc1_Amt, " & Prefix & "_Cash_Disc2_Amt, " & Prefix & "_Vat_Perc, " & Prefix & "_Vat_Amt, " & Prefix & "_Freight_Amt"
            Sql &= ", Batch_Cust_Off"
            Sql &= " from " & TmpSqlTable
            Sql &= Get_Drill_Book_Where(Prefix & "_Book_Type")

            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            MstView = New DataView(Con.Con_DataSet.Tables(Table_Name), "", Prefix & "_No", DataViewRowState.CurrentRows)

            New_Report(MstView, Title, Prefix & "_Book_Type")
            ' The bill number and the item code are added with width 0, which keeps them in the
            ' view.
            MyRep.Add(Prefix & "_No", Prefix & "_No", 0, True, "", "", "L")
            MyRep.Add(Prefix & "_Date", "Date", 80, False, "dd/MM/yyyy", "", "L")
            MyRep.Add(Prefix & "_Ref_No", "No", 70, False, "", "", "L")
            MyRep.Add(Code_Field, "Item Code", 0, True, "", "", "L")
            MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True)
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100)
                If Is_Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100)
                If Is_Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100)
                If Is_Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100)
                If Is_Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100)
            End If
            ' These quantity columns mirror the branch in the select above, so both places must
            ' use the same prefix test.
            If Prefix = "PurRet" Then
                MyRep.Add("PurRet_Qty", "Qty", 100, False, "", "Sum", "R")
            Else
                MyRep.Add("PurRn_Recd_Qty", "Qty", 100, False, "", "Sum", "R")
                MyRep.Add("PurRn_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
            End If
            MyRep.Add(Prefix & "_Cost", "Cost", 80, False, "#0.0000", "", "R")
            MyRep.Add("Batch_Selling", "Selling", 80, False, "#0.00", "", "R")
            MyRep.Add("Batch_Mrp", "MRP", 80, False, "#0.00", "", "R")
            MyRep.Add(Prefix & "_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Item_Disc_Perc", "Item Disc %", 80, False, "#0.00", "", "R")
            MyRep.Add(Prefix & "_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Item_Disc2_Perc", "Scheme Disc %", 80, False, "#0.00", "", "R")
            MyRep.Add(Prefix & "_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Vat_Perc", "Vat %", 80, False, "#0.00", "", "R")
            MyRep.Add(Prefix & "_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Freight_Amt", "Freight Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, False, "", "", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Monthly or daily summary of a bill table of receipt notes ("PurRn") or returns ("PurRet"),
    ''' as Report_MonSum and Report_DailySum sum purchases; a row drills down to Drill_Report.
    ''' </summary>
    Private Sub Report_Bill_Sum(ByVal Prefix As String, ByVal Monthly As Boolean, ByVal Drill_Report As String, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim Vw1 As New DataView
        ' Date_Field, for example "PurRn_Date", is the sort key, the graph field and the base of
        ' the month and year column names.
        Dim Date_Field As String = Prefix & "_Date"
        Try
            Sql = "Select"
            If Monthly Then
                ' A month row carries its month and year numbers for the drill-down, plus min of
                ' the date as one real date within that month. That date is shown as "MMMM yyyy"
                ' and keeps the rows in calendar order when sorted by Date_Field.
                Sql &= " month(" & Date_Field & ") Month_" & Date_Field & ", year(" & Date_Field & ") Year_" & Date_Field & ", min(" & Date_Field & ") " & Date_Field
            Else
                Sql &= " " & Date_Field
            End If
            ' These are the same eight amount columns as in Get_Item_Sums, here read from the bill
            ' table and followed by the configured manual columns and the round-off.
            For Each Field As String In New String() {"Net_Amt", "Basic_Amt", "Item_Disc_Amt", "Item_Disc2_Amt", "Cash_Disc1_Amt", "Cash_Disc2_Amt", "Vat_Amt", "Freight_Amt"}
                Sql &= ", Sum(" & Prefix & "_" & Field & ") as " & Prefix & "_" & Field
            Next
            Sql &= Get_Manual_Fields(Prefix, True)
            Sql &= ", Sum(" & Prefix & "_Round_Off_Amt) as " & Prefix & "_Round_Off_Amt"
            Sql &= " from " & TmpSqlTable
            Sql &= Get_Drill_Book_Where(Prefix & "_Book_Type")
            If Monthly Then
                ' Grouping by month and year together keeps the same month of different years
                ' apart.
                Sql &= " Group by month(" & Date_Field & "), year(" & Date_Field & ")"
            Else
                Sql &= " Group by " & Date_Field
            End If

            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            Vw1 = New DataView(Con.Con_DataSet.Tables(Table_Name), "", Date_Field, DataViewRowState.CurrentRows)

            New_Report(Vw1, Title, Prefix & "_Book_Type")
            MyRep.Report_Graph_Field = Date_Field
            If Monthly Then
                ' The two placeholders take the month and year columns, in the order listed in
                ' Report_Drill_Down_Param. For example, month 3 gives "month(PurRn_Date) = 3 and
                ' year(PurRn_Date) = " followed by that row's year.
                MyRep.Report_Drill_Down_Query = "month(" & Date_Field & ") = {0} and year(" & Date_Field & ") = {1}"
                MyRep.Report_Drill_Down_Param = "Month_" & Date_Field & ", Year_" & Date_Field
                MyRep.Add("Month_" & Date_Field, "Month", 0, True, "", "", "L", True)
                MyRep.Add("Year_" & Date_Field, "Year", 0, True, "", "", "L", True)
                MyRep.Add(Date_Field, "Date", 110, False, "MMMM yyyy", "", "L", True)
            Else
                ' The daily pattern quotes the date value, and the drilled report adds it to its
                ' where clause through Get_Drill_Book_Where.
                MyRep.Report_Drill_Down_Query = Date_Field & " = '{0}'"
                MyRep.Report_Drill_Down_Param = Date_Field
                MyRep.Add(Date_Field, "Date", 110, False, "dd/MM/yyyy", "", "L", True)
            End If
            MyRep.Report_Drill_Down_Report_Type = Drill_Report
            ' Only PurRet is labelled "Return Amount"; any other prefix, here receipt notes, gets
            ' "Rn Amount". Only this amount column receives the ninth argument True.
            MyRep.Add(Prefix & "_Net_Amt", IIf(Prefix = "PurRet", "Return Amount", "Rn Amount"), 100, False, "#0.00", "Sum", "R", False, True)
            MyRep.Add(Prefix & "_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Freight_Amt", "Freight Amount", 100, False, "#0.00", "Sum", "R")
            Add_Manual_Columns(Prefix)
            MyRep.Add(Prefix & "_Round_Off_Amt", "Round Off", 80, False, "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' One row per purchase ("Purc") or purchase return ("PurRet") of the bill table, as
    ''' Report_PurRnDetail lists receipt notes, in the given order.
    ''' </summary>
    Private Sub Report_Bill_Detail(ByVal Prefix As String, ByVal Sort_Fields As String, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim Dv As New DataView
        Try
            Sql = "Select"
            ' Number, reference and date are read under the prefix, for example PurRet_No,
            ' PurRet_Ref_No and PurRet_Date.
            Sql &= " " & Prefix & "_No, " & Prefix & "_Ref_No, " & Prefix & "_Date"
            Sql &= ", " & Prefix & "_Dist_Code, Dist_Id, Dist_Name"
            ' Seller invoice fields, packing and the profit columns exist only for purchases. The
            ' same Prefix = "Purc" tests add them again as report columns below.
            If Prefix = "Purc" Then Sql &= ", Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"
            Sql &= ", " & Prefix & "_Net_Amt, " & Prefix & "_Basic_Amt"
            Sql &= ", " & Prefix & "_Item_Disc_Amt, " & Prefix & "_Item_Disc2_Amt, " & Prefix & "_Cash_Disc1_Perc, " & Prefix & "_Cash_Disc1_Amt"
            Sql &= ", " & Prefix & "_Cash_Disc2_Perc, " & Prefix & "_Cash_Disc2_Amt"
            Sql &= ", " & Prefix & "_Vat_Amt, " & Prefix & "_Freight_Amt"
            If Prefix = "Purc" Then Sql &= ", Purc_Packing_Amt"
            Sql &= Get_Manual_Fields(Prefix, False)
            Sql &= ", " & Prefix & "_Round_Off_Amt"
            If Prefix = "Purc" Then Sql &= ", Taxable_Sales_Value, Profit_Amt, Profit_Perc, ROI_Perc"
            Sql &= ", User_Id, Ctr_Code"
            Sql &= " from " & TmpSqlTable
            Sql &= Get_Drill_Book_Where(Prefix & "_Book_Type")

            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            ' Sort_Fields is the DataView sort string supplied by each wrapper, such as
            ' "Dist_Name, Purc_Date, Purc_No".
            Dv = New DataView(Con.Con_DataSet.Tables(Table_Name), "", Sort_Fields, DataViewRowState.CurrentRows)

            New_Report(Dv, Title, Prefix & "_Book_Type")
            MyRep.Add(Prefix & "_No", "Number", 0, True, "", "", "")
            ' When the sort starts with Dist_Name, the distributor name becomes the second column
            ' and gets the eighth argument True; otherwise it follows Dist_Id. Exactly one of
            ' these two Add calls runs.
            If Sort_Fields.StartsWith("Dist_Name") Then MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", True)
            ' Any prefix other than Purc is captioned as a return.
            MyRep.Add(Prefix & "_Ref_No", IIf(Prefix = "Purc", "Purc No", "Ret No"), 70, False, "", "", "L")
            MyRep.Add(Prefix & "_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
            MyRep.Add("Dist_Id", "Dist Id", 70, False, "", "", "L")
            If Not Sort_Fields.StartsWith("Dist_Name") Then MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L")
            If Prefix = "Purc" Then
                MyRep.Add("Purc_Inv_Dt", "Inv Date", 80, False, "dd/MM/yyyy", "", "L")
                MyRep.Add("Purc_Inv_no", "Inv No", 80, False, "", "", "L")
                MyRep.Add("Purc_Inv_Amt", "Inv Amount", 100, False, "#0.00", "", "R")
            End If
            MyRep.Add(Prefix & "_Net_Amt", IIf(Prefix = "Purc", "Purchase Amount", "Return Amount"), 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Cash_Disc1_Perc", "Cash1 Disc%", 70, False, "#0.00", "", "R")
            MyRep.Add(Prefix & "_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Cash_Disc2_Perc", "Cash2 Disc%", 70, False, "#0.00", "", "R")
            MyRep.Add(Prefix & "_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Freight_Amt", "Freight Amount", 100, False, "#0.00", "Sum", "R")
            If Prefix = "Purc" Then MyRep.Add("Purc_Packing_Amt", "Packing Amount", 100, False, "#0.00", "Sum", "R")
            Add_Manual_Columns(Prefix)
            MyRep.Add(Prefix & "_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R")
            If Prefix = "Purc" Then
                MyRep.Add("Taxable_Sales_Value", "SalesAmt WO-Tax", 100, False, "#0.00", "Sum", "R")
                MyRep.Add("Profit_Amt", "Profit Amt", 100, False, "#0.00", "Sum", "R")
                MyRep.Add("ROI_Perc", "R.O.I %", 70, False, "#0.00", "", "R")
                MyRep.Add("Profit_Perc", "Profit %", 70, False, "#0.00", "", "R")
            End If
            MyRep.Add("User_Id", "User", 70, False, "", "", "L")
            MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L")
            ' The distributor code is added last, with width 0.
            MyRep.Add(Prefix & "_Dist_Code", "Dist_Code", 0, True, "", "", "L")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Taxable value (net less tax) and tax per tax rate of an item table, in total or per bill.
    ''' </summary>
    Private Sub Report_Item_Tax(ByVal Prefix As String, ByVal Per_Bill As Boolean, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim Dv As New DataView
        ' The bill fields appear both in the select and in the Group by, so the per-bill form
        ' yields one row per bill and tax rate.
        Dim Bill_Fields As String = Prefix & "_No, " & Prefix & "_Ref_No, " & Prefix & "_Date"
        Try
            Sql = "Select "
            If Per_Bill Then Sql &= Bill_Fields & ", "
            Sql &= Prefix & "_Vat_Perc"
            ' The taxable value is net minus tax, summed. Example: a line with net 1180 and tax
            ' 180 at rate 18 adds 1000 to Amount, 180 to tax and 1180 to Total_Amount.
            Sql &= ", Sum(" & Prefix & "_Net_Amt - " & Prefix & "_Vat_Amt) as Amount"
            Sql &= ", Sum(" & Prefix & "_Vat_Amt) as tax"
            Sql &= ", Sum(" & Prefix & "_Net_Amt) as Total_Amount"
            Sql &= " from " & TmpSqlTable
            Sql &= Get_Drill_Book_Where(Prefix & "_Book_Type")
            Sql &= " Group by "
            If Per_Bill Then Sql &= Bill_Fields & ", "
            Sql &= Prefix & "_Vat_Perc"

            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            ' The sort is, for example, "Purc_No, Purc_Vat_Perc" per bill and only the rate
            ' otherwise. IIf returns Object, and the concatenation turns it back into text.
            Dv = New DataView(Con.Con_DataSet.Tables(Table_Name), "", IIf(Per_Bill, Prefix & "_No, ", "") & Prefix & "_Vat_Perc", DataViewRowState.CurrentRows)

            New_Report(Dv, Title, Prefix & "_Book_Type")
            If Per_Bill Then
                ' These calls leave optional arguments out, so Bp_Report's defaults apply to them.
                MyRep.Add(Prefix & "_No", "No", 0, True)
                MyRep.Add(Prefix & "_Date", "Date", 80, , "dd/MM/yyyy")
                MyRep.Add(Prefix & "_Ref_No", IIf(Prefix = "Purc", "Purc No", "Ret No"), 70)
            End If
            MyRep.Add("Amount", "Taxable Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add(Prefix & "_Vat_Perc", "Tax Rate", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Amount", 80, , "#0.00", "Sum", "R")
            MyRep.Add("Total_Amount", "Total Value", 100, , "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Purchase or purchase return lines per seller invoice and tax rate, with the seller's tax
    ''' number, in the layout of Report_Annexure_15. Where_Str picks the lines.
    ''' </summary>
    Private Sub Report_Purc_Annexure(ByVal Prefix As String, ByVal Where_Str As String, ByVal Table_Name As String, ByVal Title As String, ByVal Sheet_Name As String, ByVal Routine_Name As String)
        Dim V_1 As New DataView
        ' Purchases and returns read different head and detail tables. The invoice number and date
        ' come from the seller invoice for purchases, but from the return's own reference and date
        ' for returns.
        Dim Head_Table As String = IIf(Prefix = "Purc", "Tran_Purc_Head", "Tran_PurcRet_Head")
        Dim Dtl_Table As String = IIf(Prefix = "Purc", "Tran_Purc_Dtl", "Tran_PurcRet_Dtl")
        Dim Inv_No As String = IIf(Prefix = "Purc", "Head.Purc_Inv_No", "Head.PurRet_Ref_No")
        Dim Inv_Dt As String = IIf(Prefix = "Purc", "Head.Purc_Inv_Dt", "Head.PurRet_Date")
        Try
            Sql = "select Dist_Gst_Number"
            Sql += ", isnull(Dist_Name, '') as Dist_Name"
            Sql += ", Dtl." & Prefix & "_No"
            Sql += ", " & Inv_No & " as Invoice_No"
            Sql += ", " & Inv_Dt & " as Invoice_Date"
            Sql += ", Item_Commodity"
            Sql += ", sum(Dtl." & Prefix & "_Net_Amt - Dtl." & Prefix & "_Vat_Amt) Amount"
            Sql += ", Dtl." & Prefix & "_Vat_Perc as Vat_Perc"
            Sql += ", sum(Dtl." & Prefix & "_Vat_Amt) tax"
            Sql += ", sum(Dtl." & Prefix & "_Net_Amt) as Total_Amount"
            ' This query reads the transaction tables directly, not TmpSqlTable, so the drill-down
            ' fields play no part and the period comes straight from the pickers.
            Sql += " From " & Dtl_Table & " Dtl with (nolock)"
            Sql += " Inner join Mast_item on Item_code = Dtl." & Prefix & "_Item_code"
            Sql += " inner join " & Head_Table & " Head with (nolock) on Head." & Prefix & "_No = Dtl." & Prefix & "_No"
            Sql += " left outer join Mast_Distributor Dist with (nolock) on Dist_Code = Head." & Prefix & "_Dist_Code"
            ' Equal pickers give an equality test and different ones an inclusive between. The
            ' picker values are written into the SQL text as strings.
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Head." & Prefix & "_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
            Else
                Sql += " where Head." & Prefix & "_Date = '" & DtpFromDt.Value & "'"
            End If
            ' Where_Str follows " and ", so every caller must pass a non-empty condition; the
            ' callers' conditions use the Dtl alias and Dist_Gst_Number.
            Sql += " and " & Where_Str
            ' Only heads with status 1 and book type 1 are read, and Get_MCL_Filt appends the
            ' condition for Prop_Multiple_Company_Code.
            Sql += " and Head." & Prefix & "_Status = 1 and Head." & Prefix & "_Book_Type = 1"
            Sql += Get_MCL_Filt("and", "Head." & Prefix & "_Comp", Prop_Multiple_Company_Code)
            ' Every column that is not summed is grouped, with the isnull expression repeated for
            ' the name. Each row is therefore one bill, invoice, tax rate and commodity code.
            Sql += " group by isnull(Dist_Name, ''), Dist_Gst_Number, Dtl." & Prefix & "_No, " & Inv_No & ", " & Inv_Dt & ", Dtl." & Prefix & "_Vat_Perc, Item_Commodity"

            Con.Remove_DataTable(Table_Name)
            Con.Fill_DataSet(Sql, Table_Name)
            V_1 = New DataView(Con.Con_DataSet.Tables(Table_Name), "", "Invoice_Date, " & Prefix & "_No", DataViewRowState.CurrentRows)

            New_Report(V_1, Title, "")
            ' The export file name joins InstComp_Tin, the month and year of the From date, and
            ' "A1". The sheet name and the title come from the caller.
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A1"
            MyRep.Report_Excel_SheetName = Sheet_Name
            MyRep.Report_Serial_Number_Caption = "serial_no"
            MyRep.Add("Dist_Gst_Number", "Seller Taxpayer Identification Number", 250)
            MyRep.Add("Dist_Name", "Name Of Seller", 250)
            MyRep.Add("Invoice_No", "Invoice No", 120)
            MyRep.Add("Invoice_Date", "Invoice Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Item_Commodity", "Commodity Code", 80)
            MyRep.Add("Amount", "Purchase Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Vat_Perc", "Rate Of Tax", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Charged", 80, , "#0.00", "Sum", "R")
            MyRep.Add("Total_Amount", "Total Value", 120, , "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

    ''' <summary>Statistics per distributor, or per distributor and month, drilling to its invoices.</summary>
    Private Sub Report_PurcStat_Dist(ByVal Monthly As Boolean, ByVal Table_Name As String, ByVal Title As String, ByVal Routine_Name As String)
        Dim Rview As New DataView
        Try
            ' The statistics columns, such as Purchase_stock and closting_Stock_values, come from
            ' TmpSqlTable and are only summed and renamed here.
            Sql = "Select Dist_code, Dist_Id, Dist_Name"
            If Monthly Then Sql &= ", month(Purchase_Date) Month_Purc_Date, year(Purchase_Date) Year_Purc_Date, min(Purchase_Date) Purchase_Date"
            Sql &= ", Count(distinct Purc_No) as Invoices"
            ' Isnull around each Sum turns a group whose values are all NULL into 0.
            Sql &= ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
            Sql &= ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
            Sql &= ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
            Sql &= ", Isnull(Sum(sales_value),0) as Sales_Value"
            Sql &= ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
            Sql &= ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
            Sql &= ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
            Sql &= ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
            Sql &= ", Isnull(Sum(closing_Stock),0) as Closing_stock"
            Sql &= ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
            Sql &= " From " & TmpSqlTable
            Sql &= Get_Drill_Book_Where("Purc_Book_Type")
            Sql &= " Group by Dist_code, Dist_Id, Dist_Name"
            If Monthly Then Sql &= ", month(Purchase_Date), year(Purchase_Date)"

            Con.Remove_DataTable(Table_Name, False)
            Con.Fill_DataSet(Sql, Table_Name, False)
            ' Rows are sorted by distributor name and, in the monthly form, by the month's
            ' representative date within each distributor.
            Rview = New DataView(Con.Con_DataSet.Tables(Table_Name), "", "Dist_Name" & IIf(Monthly, ", Purchase_Date", ""), DataViewRowState.CurrentRows)

            New_Report(Rview, Title, "Purc_Book_Type")
            If Monthly Then
                ' The three placeholders take the distributor code, month and year, in the order
                ' listed in Report_Drill_Down_Param. Both forms drill to "PurcStatDistInvSum".
                MyRep.Report_Drill_Down_Query = "Dist_code={0} and month(Purchase_Date)={1} and year(Purchase_Date)={2}"
                MyRep.Report_Drill_Down_Param = "Dist_code, Month_Purc_Date, Year_Purc_Date"
            Else
                MyRep.Report_Drill_Down_Query = "Dist_code={0}"
                MyRep.Report_Drill_Down_Param = "Dist_code"
            End If
            MyRep.Report_Drill_Down_Report_Type = "PurcStatDistInvSum"
            MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L")
            MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L")
            MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", True)
            If Monthly Then
                MyRep.Add("Month_Purc_Date", "Month", 0, True, "", "", "L")
                MyRep.Add("Year_Purc_Date", "Year", 0, True, "", "", "L")
                MyRep.Add("Purchase_Date", "Month", 110, False, "MMMM yyyy", "", "L")
            End If
            MyRep.Add("Invoices", "Invoices", 80, False, "", "Sum", "R")
            MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R")
            MyRep.Add("Purchase_Value", "Purchase Value", 100, False, "#0.00", "Sum", "R", False, True)
            MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R")
            MyRep.Add("Sales_Value", "Sales Value", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R")
            MyRep.Add("Closing_Value", "Closing Value", 100, False, "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, Routine_Name, ex)
        End Try
    End Sub

#End Region

#Region "Bill wise Reports"

    Private Sub Report_Detail()
        ' Sorting by Purc_No alone keeps the distributor name after Dist_Id in Report_Bill_Detail.
        Report_Bill_Detail("Purc", "Purc_No", "Purchase_Dtl_Report", "Purchase No wise Detail Report", "Report_Detail")
    End Sub

    Private Sub Report_DistGrpDetail()
        ' Because the sort starts with Dist_Name, Report_Bill_Detail places the distributor name
        ' second. This wrapper fills the same table name as Report_Detail.
        Report_Bill_Detail("Purc", "Dist_Name, Purc_Date, Purc_No", "Purchase_Dtl_Report", "Distributor wise Purchase Detail Report", "Report_DistGrpDetail")
    End Sub

    Private Sub Report_PRetDetail()
        Report_Bill_Detail("PurRet", "PurRet_No", "PurchaseRet_Dtl_Report", "Purchase Return No wise Detail Report", "Report_PRetDetail")
    End Sub

    Private Sub Report_PRetDailySum()
        ' Each day of the return summary drills down to "PRetDetail".
        Report_Bill_Sum("PurRet", False, "PRetDetail", "PurchaseRet_DailySum_Report", "Purchase Return Daily Summary", "Report_PRetDailySum")
    End Sub

    Private Sub Report_PurRnMonSum()
        ' Month rows drill to "PurRnDailySum", whose day rows in turn drill to "PurRnDetail",
        ' giving a month, day and bill chain.
        Report_Bill_Sum("PurRn", True, "PurRnDailySum", "PurchaseRn_MonSum_Report", "Receipt Note Monthly Summary", "Report_PurRnMonSum")
    End Sub

    Private Sub Report_PurRnDailySum()
        Report_Bill_Sum("PurRn", False, "PurRnDetail", "PurchaseRn_DailySum_Report", "Receipt Note Daily Summary", "Report_PurRnDailySum")
    End Sub

    ''' <summary>
    ''' Acknowledgements received per date against those not yet taken into a purchase, as
    ''' Report_LRPendSum counts LR entries; a date drills down to its pending detail.
    ''' </summary>
    Private Sub Report_AckPendSum()
        Dim Dv As New DataView
        ' The distributor filter is read before the Try; Get_Distributor_Filter handles its own
        ' errors and yields "" on failure.
        Dim DistFilteres As String = Get_Distributor_Filter()
        Try
            Sql = "Select PurAck_Date"
            Sql += ", count(PurAck_No) as Recd"
            ' Recd counts every acknowledgement line of the date, and Pending counts only lines
            ' with PurAck_Purc_No 0. For example, five lines of which two have no purchase give
            ' Recd 5 and Pending 2.
            Sql += ", Sum(Case when PurAck_Purc_No = 0 then 1 Else 0 End) As Pending"
            Sql += " from Tran_Purack_Dtl with (nolock)"
            ' The inner join drops lines whose distributor has no master row, and it supplies the
            ' Dist_Code that the distributor filter tests.
            Sql += " Inner Join (Select Dist_Code, Dist_Name from Mast_Distributor with (nolock)) d on Dist_Code = PurAck_Dist_Code"
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Purack_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
            Else
                Sql += " where Purack_Date = '" & DtpFromDt.Value & "'"
            End If
            ' The filter joins distributors with "or", so the parentheses keep it as one
            ' condition; without them, the "or" would escape the date test.
            If DistFilteres <> "" Then Sql += " and (" & DistFilteres & ") "
            Sql += Get_MCL_Filt("and", "PurAck_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Sql += " group by PurAck_Date"

            Con.Remove_DataTable("PurchaseAck_PendSum_Report", False)
            Con.Fill_DataSet(Sql, "PurchaseAck_PendSum_Report", False)
            ' The newest dates come first.
            Dv = New DataView(Con.Con_DataSet.Tables("PurchaseAck_PendSum_Report"), "", "PurAck_Date Desc", DataViewRowState.CurrentRows)

            New_Report(Dv, "Purchase Acknowledgement Pending Summary", "")
            MyRep.Report_Graph_Field = "PurAck_Date"
            MyRep.Report_Drill_Down_Query = "PurAck_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "PurAck_Date"
            MyRep.Report_Drill_Down_Report_Type = "AckPend"
            MyRep.Add("PurAck_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True)
            MyRep.Add("Recd", "Received", 100, False, "", "Sum", "R", False, True)
            MyRep.Add("Pending", "Pending", 100, False, "", "Sum", "R", False, True)
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_AckPendSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' LR entry lines already taken into a purchase, with that purchase, as Report_AckClos lists
    ''' closed acknowledgements.
    ''' </summary>
    Private Sub Report_LRClosed()
        Dim Dv As New DataView
        Try
            ' The LR head and detail tables are read directly, not from TmpSqlTable, giving one
            ' row per detail line.
            Sql = "Select Head.Lr_Seq_No, Lr_Seq_Ref_No, LR_Lr_No, Lr_Date, LR_Sno"
            Sql += ", Lr_Dist_Code, Dist_Name"
            Sql += ", LR_Inv_No, LR_Inv_Amt, Dtl.Lr_No_Of_Packages"
            Sql += ", Purc_Date, Purc_Ref_No, Purc_Net_Amt"
            Sql += " from Tran_Lr_Head Head with (nolock)"
            Sql += " Inner join tran_lr_dtl Dtl with (nolock) On Dtl.Lr_Seq_No = Head.Lr_Seq_No"
            Sql += " Inner Join (Select Dist_Code, Dist_Name from Mast_Distributor with (nolock)) d on Dist_Code = Lr_Dist_Code"
            ' The inner join keeps only lines whose Lr_Purc_No matches a purchase head. Together
            ' with the Lr_Status <> 0 test below, it limits the report to lines linked to a
            ' purchase.
            Sql += " Inner join (Select Purc_No, Purc_Ref_No, Purc_Date, Purc_Net_Amt from Tran_Purc_Head with (nolock)) P on Purc_No = Dtl.Lr_Purc_No"
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Lr_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
            Else
                Sql += " where Lr_Date = '" & DtpFromDt.Value & "'"
            End If
            Sql += " and Dtl.Lr_Status <> 0"
            Sql += Get_MCL_Filt("and", "Lr_Comp", Prop_Multiple_Company_Code, "", 0, False)

            Con.Remove_DataTable("PurchaseLr_Closed_Report", False)
            Con.Fill_DataSet(Sql, "PurchaseLr_Closed_Report", False)
            Dv = New DataView(Con.Con_DataSet.Tables("PurchaseLr_Closed_Report"), "", "LR_Date Desc", DataViewRowState.CurrentRows)

            New_Report(Dv, "Purchase LR Entry Closed Detail", "")
            MyRep.Add("Lr_Seq_No", "LR Entry Number", 0, True, "", "", "")
            MyRep.Add("Lr_Seq_Ref_No", "No", 70, False, "", "", "L")
            MyRep.Add("LR_Lr_No", "LR No", 100, False, "", "", "L")
            MyRep.Add("Lr_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
            MyRep.Add("LR_Sno", "Sno", 0, True, "", "", "L")
            MyRep.Add("Lr_Dist_Code", "Dist Code", 0, True, "", "", "L")
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L")
            MyRep.Add("LR_Inv_No", "Inv No", 80, False, "", "", "L")
            MyRep.Add("LR_Inv_Amt", "Inv Amount", 100, False, "#0.00", "", "R")
            MyRep.Add("Lr_No_Of_Packages", "No of Pack", 100, False, "", "", "L")
            MyRep.Add("Purc_Date", "Pur Date", 80, False, "dd/MM/yyyy", "", "L")
            MyRep.Add("Purc_Ref_No", "Pur No", 80, False, "", "", "L")
            MyRep.Add("Purc_Net_Amt", "Pur Amount", 100, False, "#0.00", "", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_LRClosed", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Monthly totals of transfers in, as Report_StoMonSum for transfers out; a month drills down
    ''' to its daily summary.
    ''' </summary>
    Private Sub Report_StiMonSum()
        Dim Table As New DataView
        Try
            Sql = "Select"
            ' Only the net amount is summed per month. Min of the date gives the row a date to
            ' show as "MMMM yyyy" and to sort by.
            Sql = Sql & " month(Sti_Date) as month_Sti_Date, year(Sti_Date) as year_Sti_Date, min(Sti_Date) Sti_Date, Sum(Sti_Net_Amt) as Sti_Net_Amt"
            Sql = Sql & " from " & TmpSqlTable
            ' No drill-down or book condition is added here, so the report always summarises the
            ' whole temporary table.
            Sql = Sql & " Group by month(Sti_Date), year(Sti_Date)"

            Con.Remove_DataTable("Sti_MonSum_Report")
            Con.Fill_DataSet(Sql, "Sti_MonSum_Report")
            Table = New DataView(Con.Con_DataSet.Tables("Sti_MonSum_Report"), "", "Sti_Date", DataViewRowState.CurrentRows)

            New_Report(Table, "Stock Transfer In Monthly Summary", "")
            MyRep.Report_Graph_Field = "Sti_Date"
            MyRep.Report_Drill_Down_Query = "month(Sti_Date) = {0} and year(Sti_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "month_Sti_Date, year_Sti_Date"
            ' A month row drills to "StiDailySum" with its month and year values.
            MyRep.Report_Drill_Down_Report_Type = "StiDailySum"
            MyRep.Add("month_Sti_Date", "Month", , True, , , , True)
            MyRep.Add("year_Sti_Date", "Year", , True, , , , True)
            MyRep.Add("Sti_Date", "Date", 110, , "MMMM yyyy", , "L", True)
            MyRep.Add("Sti_Net_Amt", "Sti Amount", 100, , "#0.00", "Sum", "R", , True)
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_StiMonSum", ex)
        End Try
    End Sub

#End Region

#Region "Item wise Reports"

    Private Sub Report_ProdSum()
        ' All five purchase summaries share Report_Item_Sum. Only the product summary passes
        ' "Item", which switches to the item code column and the product-detail drill-down.
        Report_Item_Sum("Purc", "Item", "Item", "Purchase_ProdSum_Report", "Product Purchase Summary", "Report_ProdSum")
    End Sub

    Private Sub Report_MfrSum()
        Report_Item_Sum("Purc", "Mfr", "Mfr", "Purchase_MfrSum_Report", "Mfr Purchase Summary", "Report_MfrSum")
    End Sub

    Private Sub Report_BrandSum()
        Report_Item_Sum("Purc", "Brand", "Brand", "Purchase_BrandSum_Report", "Brand Purchase Summary", "Report_BrandSum")
    End Sub

    Private Sub Report_MajorSum()
        ' The group keys are the column prefixes "Maj" and "Min", while the captions read "Major"
        ' and "Minor".
        Report_Item_Sum("Purc", "Maj", "Major", "Purchase_MajorSum_Report", "Major Category Purchase Summary", "Report_MajorSum")
    End Sub

    Private Sub Report_MinorSum()
        Report_Item_Sum("Purc", "Min", "Minor", "Purchase_MinorSum_Report", "Minor Category Purchase Summary", "Report_MinorSum")
    End Sub

    Private Sub Report_PurRnProdSum()
        Report_Item_Sum("PurRn", "Item", "Item", "PurchaseRn_ProdSum_Report", "Product Receipt Note Summary", "Report_PurRnProdSum")
    End Sub

    Private Sub Report_PurRnProdDtl()
        Report_Item_Detail("PurRn", "PurchaseRn_ProdDtl_Report", "Product wise Receipt Note Detail Report", "Report_PurRnProdDtl")
    End Sub

    Private Sub Report_PRetProdSum()
        Report_Item_Sum("PurRet", "Item", "Item", "PurchaseRet_ProdSum_Report", "Product Purchase Return Summary", "Report_PRetProdSum")
    End Sub

    Private Sub Report_PRetProdDtl()
        Report_Item_Detail("PurRet", "PurchaseRet_ProdDtl_Report", "Product wise Purchase Return Detail Report", "Report_PRetProdDtl")
    End Sub

    Private Sub Report_TaxSum()
        ' The four tax reports differ only in the prefix and the per-bill switch.
        Report_Item_Tax("Purc", False, "Purchase_TaxSum_Report", "Purchase Tax Summary Report", "Report_TaxSum")
    End Sub

    Private Sub Report_TaxDtl()
        Report_Item_Tax("Purc", True, "Purchase_TaxDtl_Report", "Purchase Tax Detail Report", "Report_TaxDtl")
    End Sub

    Private Sub Report_PRetTaxSum()
        Report_Item_Tax("PurRet", False, "PurchaseRet_TaxSum_Report", "Purchase Return Tax Summary Report", "Report_PRetTaxSum")
    End Sub

    Private Sub Report_PRetTaxDtl()
        Report_Item_Tax("PurRet", True, "PurchaseRet_TaxDtl_Report", "Purchase Return Tax Detail Report", "Report_PRetTaxDtl")
    End Sub

    ''' <summary>
    ''' Items bought from each distributor in the period with the stock left of those batches and
    ''' the last purchase date, for reordering.
    ''' </summary>
    Private Sub Report_ReorderDist()
        Dim MstView As New DataView
        Try
            ' Rows are grouped by distributor and item, so an item bought from two distributors
            ' appears twice, each with its own quantities and last date.
            Sql = "Select Dist_Id, Dist_Name, Purc_Item_Code, Item_Id, Item_Name"
            Sql &= ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
            Sql &= ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
            Sql &= ", Sum(Batchdtl_cur_Stock) as Batchdtl_cur_Stock"
            ' Max of Purc_Date is the latest purchase of that item from that distributor among the
            ' rows read.
            Sql &= ", max(Purc_Date) as Purc_Date"
            Sql &= " from " & TmpSqlTable
            Sql &= Get_Drill_Book_Where("Purc_Book_Type")
            Sql &= " Group by Dist_Id, Dist_Name, Purc_Item_Code, Item_Id, Item_Name"

            Con.Remove_DataTable("Purchase_DistProdDtl_Report", False)
            Con.Fill_DataSet(Sql, "Purchase_DistProdDtl_Report", False)
            MstView = New DataView(Con.Con_DataSet.Tables("Purchase_DistProdDtl_Report"), "", "Dist_Name, Item_Name", DataViewRowState.CurrentRows)

            New_Report(MstView, "Distributor wise Item Reorder Report", "Purc_Book_Type")
            ' A row drills to "ProdDetail" with the item code quoted.
            MyRep.Report_Drill_Down_Query = "Purc_Item_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Purc_Item_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdDetail"
            MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L")
            MyRep.Add("Dist_Name", "Distributor", 250, False, "", "", "L", True)
            MyRep.Add("Purc_Item_Code", "Item Code", 0, True, "", "", "L")
            MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L")
            MyRep.Add("Purc_Recd_Qty", "Purchase Qty", 100, False, "", "Sum", "R")
            MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
            MyRep.Add("Batchdtl_cur_Stock", "Cur Stock", 100, False, "", "Sum", "R")
            MyRep.Add("Purc_Date", "Last Purchase", 80, False, "dd/MM/yyyy", "", "L")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_ReorderDist", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Purchase orders of the period, one row each, drilling down to their lines in Report_PoDtl;
    ''' the default filter applies as there.
    ''' </summary>
    Private Sub Report_PoSummary()
        Dim DView As New DataView
        ' The default filter is built before the Try; errors are handled inside Get_Default_Filter
        ' and yield no filter.
        Dim Str_Cond_common As String = Get_Default_Filter()
        Try
            Sql = "Select "
            Sql += " Head.Purord_no"
            Sql += ", PurOrd_Ref_No"
            Sql += ", PurOrd_Date"
            Sql += ", Dist_id"
            Sql += ", Dist_Name"
            ' Count counts detail lines, so an item ordered on two lines of one order is counted
            ' twice.
            Sql += ", Count(Dtl.Purord_Item_code) as Items"
            Sql += ", Sum(PurOrd_Qty) as PurOrd_Qty"
            Sql += " From Tran_PurcOrd_Dtl Dtl With (nolock)"
            Sql += " Inner join Tran_PurcOrd_Head Head With (nolock) on  Head.Purord_no=Dtl.Purord_No"
            ' The left joins keep order lines whose distributor, item or category master is
            ' missing, and they provide the columns that Get_Default_Filter names.
            Sql += " Left Outer Join Mast_Distributor With (nolock) on Dist_code=PurOrd_dist_code"
            Sql += " Left Outer Join Mast_Item With (nolock) On Item_code=dtl.Purord_Item_code"
            Sql += " Left Outer Join Mast_Category_Major with (nolock) On Item_cat_Major=Maj_code"
            Sql += " Left Outer Join Mast_Category_Minor with (nolock) on Item_cat_Minor=Min_code"
            Sql += " Left Outer Join Mast_Category_Inter with (nolock) on Item_cat_Inter=Int_code"
            ' The range uses >= and <= on the picker values, and no book type or company condition
            ' is applied.
            Sql += " Where Purord_date >='" & DtpFromDt.Value & "' and PurOrd_Date<='" & DtpToDt.Value & "'"
            If Str_Cond_common <> "" Then
                Sql += " And "
                ' Get_Default_Filter names the distributor Purc_Dist_Code, so that name is renamed
                ' to Mast_Distributor's Dist_Code; the other columns pass through unchanged.
                Sql += Str_Cond_common.ToString.Replace("Purc_Dist_Code", "Dist_Code")
            End If
            Sql += " Group by Head.Purord_no, PurOrd_Ref_No, PurOrd_Date, Dist_id, Dist_Name"

            Con.Remove_DataTable("Purchase_PoSummary")
            Con.Fill_DataSet(Sql, "Purchase_PoSummary")
            DView = New DataView(Con.Con_DataSet.Tables("Purchase_PoSummary"), "", "PurOrd_No", DataViewRowState.CurrentRows)

            New_Report(DView, "Purchase Order Summary Report", "")
            ' Report_PoDtl puts "Head." before the criterion.
            MyRep.Report_Drill_Down_Query = "PurOrd_No = {0}"
            MyRep.Report_Drill_Down_Param = "PurOrd_No"
            MyRep.Report_Drill_Down_Report_Type = "PoDtl"
            MyRep.Add("PurOrd_No", "Po No", 0, True)
            ' PurOrd_Ref_No is the visible number, while PurOrd_No, with width 0, carries the
            ' drill-down parameter.
            MyRep.Add("PurOrd_Ref_No", "Po No", 80)
            MyRep.Add("PurOrd_Date", "Po Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Dist_id", "Dist Id", 100)
            MyRep.Add("Dist_Name", "Distributor", 250, , , , , True)
            MyRep.Add("Items", "Items", 80, , , "Sum", "R")
            MyRep.Add("PurOrd_Qty", "PO Qty", 100, , , "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_PoSummary", ex)
        End Try
    End Sub

#End Region

#Region "Annexure, Audit and Statistics"

    Private Sub Report_Annexure1()
        ' Annexure 1 takes taxed purchase lines from sellers whose tax number is longer than six
        ' characters. Annexure 3 applies the same test to returns, and Annexure 5 takes the
        ' zero-rated purchases.
        Report_Purc_Annexure("Purc", "Dtl.Purc_Vat_Perc > 0 and len(Dist_Gst_Number) > 6", "Annexure_1_Report", "Annexure_1 Report", "Annex_1", "Report_Annexure1")
    End Sub

    Private Sub Report_Annexure3()
        Report_Purc_Annexure("PurRet", "Dtl.PurRet_Vat_Perc > 0 and len(Dist_Gst_Number) > 6", "Annexure_3_Report", "Annexure_3 Report", "Annex_3", "Report_Annexure3")
    End Sub

    Private Sub Report_Annexure5()
        Report_Purc_Annexure("Purc", "Dtl.Purc_Vat_Perc = 0 and len(Dist_Gst_Number) > 6", "Annexure_5_Report", "Annexure_5 Report", "Annex_5", "Report_Annexure5")
    End Sub

    Private Sub Report_Annexure7()
        ' Annexure 7 takes sellers with no tax number or one of six characters or fewer. isnull
        ' turns the NULL length of a missing number into 0, so such sellers are included and not
        ' lost in the comparison.
        Report_Purc_Annexure("Purc", "isnull(len(Dist_Gst_Number), 0) <= 6", "Annexure_7_Report", "Annexure_7 Report", "Annex_7", "Report_Annexure7")
    End Sub

    ''' <summary>
    ''' Taxed sales per date and tax rate, with the taxable value worked out as in
    ''' Report_Annexure_15.
    ''' </summary>
    Private Sub Report_Annexure2_Date()
        Dim V_1 As New DataView
        Try
            ' Unlike the annexures above, this report reads sales bills and groups them by bill
            ' date and tax rate.
            Sql = "select Head.Bill_Date"
            Sql += ", sum(Dtl.Bill_Basic_Amt)"
            ' The item discount and the cash discount are subtracted from the basic amount only
            ' when the bill's formula text contains '<<2>>' and '<<3>>' respectively. The tax is
            ' subtracted when Calc_PartOfRate is non-zero.
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
            Sql += ", Bill_Vat_Perc"
            Sql += ", sum(Dtl.Bill_Vat_Amt) tax"
            Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
            Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
            ' Calc_No = 4 sits in the join condition, so bills without a matching row keep their
            ' lines with NULL formula values. Every case test then fails, and Amount is the plain
            ' basic sum.
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql += " where Bill_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "' and Dtl.Bill_Vat_Perc > 0"
            Else
                Sql += " where Bill_Date = '" & DtpFromDt.Value & "' and Dtl.Bill_Vat_Perc > 0"
            End If
            Sql += " and Bill_Status = 1 and Bill_Book_Type = 1"
            Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code)
            ' Grouping by Calc_formula and Calc_PartOfRate keeps each case expression fixed within
            ' a row. One date and rate can therefore span several rows when bills use different
            ' formulas.
            Sql += " group by Head.Bill_Date, Bill_Vat_Perc, Calc_formula, Calc_PartOfRate"

            Con.Remove_DataTable("Annexure_2_Date_Report")
            Con.Fill_DataSet(Sql, "Annexure_2_Date_Report")
            V_1 = New DataView(Con.Con_DataSet.Tables("Annexure_2_Date_Report"), "", "Bill_Date, Bill_Vat_Perc", DataViewRowState.CurrentRows)

            New_Report(V_1, "Annexure_2 Date wise Report", "")
            ' The file name ends in "A2" and the sheet is "Annex_2"; no book column is passed to
            ' New_Report.
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A2"
            MyRep.Report_Excel_SheetName = "Annex_2"
            MyRep.Add("Bill_Date", "Invoice Date", 80, , "dd/MM/yyyy")
            MyRep.Add("Amount", "Sale Value", 100, , "#0.00", "Sum", "R")
            MyRep.Add("Bill_Vat_Perc", "Rate Of Tax", 80, , "#0.00", , "R")
            MyRep.Add("tax", "Tax Charged", 80, , "#0.00", "Sum", "R")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_Annexure2_Date", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Item-level audit lines of purchase returns, as Report_Aud_RNDtl lists receipt notes.
    ''' </summary>
    Private Sub Report_Aud_PrDtl()
        Dim view As New DataView
        Try
            Sql = "Select AudNo, Aud_Tran_No, Aud_Tran_Id, Aud_Tran_Action, Aud_Action, Item_Code, Item_Id, Item_Name"
            Sql += ", Aud_Qty, Aud_Old_Qty, Aud_Free_Qty, Aud_Old_Free_Qty"
            Sql += ", Aud_Cost, Aud_Old_Cost, Aud_Selling, Aud_Old_Selling, Aud_Mrp, Aud_Old_Mrp"
            Sql += ", Dtl_Aud_Basic_Amt, Aud_Old_Basic_Amt"
            Sql += ", Aud_Item_Disc_Perc, Aud_Old_Item_Disc_Perc, Dtl_Aud_Item_Disc_Amt, Aud_Old_Item_Disc_Amt"
            Sql += ", Dtl_Aud_Vat_Perc, Aud_Old_Vat_Perc, Dtl_Aud_Vat_Amt, Aud_Old_Vat_Amt"
            Sql += ", Dtl_Aud_Net_Amt, Aud_Old_Net_Amt"
            Sql += ", Aud_Ctr_Code, Aud_Login"
            ' The table named by TmpSqlTable is read from the audit database named here, with ".."
            ' selecting the default schema.
            Sql += " From Elvilin_Audit.." & TmpSqlTable & ""
            Sql += " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
            ' Only purchase-return audit rows are read. A drill-down criterion, when present, is
            ' added after " And " with no book condition.
            Sql += " Where Aud_Tran_Name='Purchase Return'"
            If Drill_Down_Report_Query <> String.Empty Then Sql += " And " & Drill_Down_Report_Query

            Con.Remove_DataTable("Aud_PR_Detail")
            Con.Fill_DataSet(Sql, "Aud_PR_Detail")
            ' No sort string is given, so rows keep the order in which the query returned them.
            view = New DataView(Con.Con_DataSet.Tables("Aud_PR_Detail"), "", "", DataViewRowState.CurrentRows)

            New_Report(view, "Purchase Return Audit Detailed", "")
            MyRep.Add("AudNo", "AudNo", 0, True)
            MyRep.Add("Aud_Tran_No", "Pr No", 100, , , , "L")
            MyRep.Add("Aud_Tran_Id", "Tran Id", 100, , , , "L")
            MyRep.Add("Aud_Tran_Action", "Action Type", 100, , , , "L")
            MyRep.Add("Aud_Action", "Action", 100, , , , "L")
            MyRep.Add("Item_Id", "Item Id", 100, , , , "L")
            MyRep.Add("Item_Name", "Item Name", 250, , , , "L")
            MyRep.Add("Aud_Qty", "Qty", 100, , , , "R")
            MyRep.Add("Aud_Old_Qty", "Old Qty", 100, , , , "R")
            MyRep.Add("Aud_Free_Qty", "Free Qty", 100, , , , "R")
            MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100, , , , "R")
            MyRep.Add("Aud_Cost", "Cost", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Cost", "Old Cost", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Selling", "Selling", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Selling", "Old Selling", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Mrp", "Mrp", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Basic_Amt", "Basic Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100, , "#0.00", , "R")
            MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100, , "#0.00", , "R")
            MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, , , , "L")
            MyRep.Add("Aud_Login", "User", 100, , , , "L")
            Show_New_Report()
        Catch ex As Exception
            ShowErrorMsg(Name, "Report_Aud_PrDtl", ex)
        End Try
    End Sub

    Private Sub Report_PurcStatDistSum()
        ' Both statistics reports share Report_PurcStat_Dist; the monthly one adds month and year
        ' grouping and drill parameters.
        Report_PurcStat_Dist(False, "PurcStat_DistributorSum_Report", "Statistics Distributor Wise Summary", "Report_PurcStatDistSum")
    End Sub

    Private Sub Report_PurcStatDistMonSum()
        Report_PurcStat_Dist(True, "PurcStat_DistributorMonSum_Report", "Statistics Distributor Wise Monthly Summary", "Report_PurcStatDistMonSum")
    End Sub

#End Region

End Class
