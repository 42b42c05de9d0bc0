' Lays out and wires the sales and sales-return report form. DesignForm themes and positions the
' date panel, the report tree view and the report panel, fills the tree according to
' Prop_Tran_Type, and hooks up the period, date, button and tree events. The period combo drives
' the two date pickers, and any date change disables the tree view. A tree node is run by
' double-click or Enter, which passes the node's Name to Show_Report. Designform_Filter stacks
' four Cls_Report_Filter controls in Panel_Filter, and Get_Default_Filter joins their selections
' into one parenthesised condition.
Imports Bp_Panel
Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region
#Region "Datachange Events -Declaration"
#End Region
#Region "Property"
#End Region
#Region "Sub & Function"
    Private Sub DesignForm()
        Try
            ' The heading depends on Prop_Tran_Type; a value outside these four cases leaves the
            ' heading label untouched.
            If Prop_Tran_Type = Report_Sales.Bill_Wise Or Prop_Tran_Type = Report_Sales.Item_Wise Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Sales Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Sales.SRet_Bill_Wise Or Prop_Tran_Type = Report_Sales.SRet_Item_Wise Then
                Call Set_FormHead_Label(Lblformhead, Me.Width, "Sales Return Report", MyTheme)
            End If
            Me.BackColor = MyTheme.UserColourTextBackColor

            ' Layout chain: the heading label sits at the top, Pan_Date (240 by 125) sits under it
            ' on the left, the tree view fills the rest of that left column, and Pan_Rep takes
            ' everything to the right.
            With Pan_Date
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height
                .Width = 240
                .Height = 125
                .BackColor = MyTheme.UserColourBackColor
                .BackColour1 = MyTheme.UserColourTextBackColor
                .BackColour2 = MyTheme.UserColourBackColor
                .GradientMode = Drawing2D.LinearGradientMode.Vertical
            End With

            With Tv_RepBar
                .BackColor = MyTheme.UserColourBackColor
                .BorderStyle = BorderStyle.None
                .Left = 0
                .Top = Pan_Date.Top + Pan_Date.Height
                .Width = Pan_Date.Width
                ' The tree view stretches from the bottom of Pan_Date to the bottom of the client
                ' area, so its height shrinks as Pan_Date grows.
                .Height = Me.ClientSize.Height - .Top
                If Prop_Tran_Type = Report_Sales.Bill_Wise Then
                    Fill_Nodes_Billwise()
                ElseIf Prop_Tran_Type = Report_Sales.Item_Wise Then
                    Fill_Nodes_Itemwise()
                ElseIf Prop_Tran_Type = Report_Sales.SRet_Bill_Wise Then
                    Fill_Nodes_SRet_Billwise()
                ElseIf Prop_Tran_Type = Report_Sales.SRet_Item_Wise Then
                    Fill_Nodes_SRet_Itemwise()
                End If
                ' The tree view starts disabled, and Dtp_ValueChanged disables it again on every
                ' date change.
                .Enabled = False
                AddHandler .DoubleClick, AddressOf TreeView_DoubleClick
                AddHandler .KeyDown, AddressOf TreeView_KeyDown
            End With

            With Pan_Rep
                ' The +1 leaves a one-pixel gap between the tree view and the report panel.
                ' Pan_Rep starts at Pan_Date.Top, so it runs alongside both left-hand controls.
                .Left = Tv_RepBar.Left + Tv_RepBar.Width + 1
                .Top = Pan_Date.Top
                .Height = Me.ClientSize.Height - .Top
                .Width = Me.ClientSize.Width - .Left
                .BackColor = MyTheme.UserColourBackColor
                .BackColour1 = MyTheme.UserColourBackColor
                .BackColour2 = MyTheme.UserColourTextBackColor
                .GradientMode = Drawing2D.LinearGradientMode.Horizontal
            End With

            ' Panel_Filter is only placed inside Pan_Rep, filling it and scrolling, for the
            ' Item_Wise type.
            If Report_Type = Report_Sales.Item_Wise Then
                With Panel_Filter
                    .Parent = Pan_Rep
                    .Left = 0
                    .Top = 0
                    .Width = Pan_Rep.ClientSize.Width
                    .Height = Pan_Rep.ClientSize.Height
                    .BackColor = MyTheme.UserColourBackColor
                    .BackColour1 = MyTheme.UserColourBackColor
                    .BackColour2 = MyTheme.UserColourTextBackColor
                    .GradientMode = Drawing2D.LinearGradientMode.Horizontal
                    .AutoScroll = True
                End With
            End If

            With CmbPeriod
                .Items.Clear()
                ' The second argument is the id that CmbBox_SelectedIndexChanged reads. The ids
                ' are not list positions: Custom is shown fourth but carries 4, and This Year is
                ' shown last but carries 3.
                .Items.Add(New Relax_Dll.ItemData("Today", CStr(0)))
                .Items.Add(New Relax_Dll.ItemData("Yesterday", CStr(1)))
                .Items.Add(New Relax_Dll.ItemData("This Month", CStr(2)))
                .Items.Add(New Relax_Dll.ItemData("Custom", CStr(4)))
                .Items.Add(New Relax_Dll.ItemData("This Year", CStr(3)))
                ' SelectedIndex is set before the handler is attached, so this first selection
                ' does not run CmbBox_SelectedIndexChanged; the pickers get today's date
                ' separately below.
                .SelectedIndex = 0
                AddHandler .SelectedValueChanged, AddressOf CmbBox_SelectedIndexChanged
                AddHandler .KeyDown, AddressOf CmbBox_KeyDown
            End With

            With DtpFromDt
                .Value = Date.Today
                .TabStop = False
                AddHandler .ValueChanged, AddressOf Dtp_ValueChanged
                AddHandler .KeyDown, AddressOf Dtp_KeyDown
            End With
            With DtpToDt
                .Value = Date.Today
                .TabStop = False
                AddHandler .ValueChanged, AddressOf Dtp_ValueChanged
                AddHandler .KeyDown, AddressOf Dtp_KeyDown
            End With
            With CmdGo
                .BackColor = MyTheme.UserColourTextBackColor
                AddHandler .Click, AddressOf CmdBtn_Click
            End With

            ' With these indices, Enter (sent on as Tab by the key handlers) walks from the period
            ' combo through the dates to CmdGo. The dates are skipped while their TabStop is
            ' False.
            Pan_Date.TabIndex = 0
            CmbPeriod.TabIndex = 0
            DtpFromDt.TabIndex = 1
            DtpToDt.TabIndex = 2
            CmdGo.TabIndex = 3
            Tv_RepBar.TabIndex = 4
            Pan_Rep.TabIndex = 5
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub
    Private Sub Designform_Filter()
        Try
            RepFilt_Prod_Type.Height = 50
            With RepFilt_Prod_Type
                .Name = "RepFilt_Prod_Type"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Product_Type
                .BorderStyle = BorderStyle.FixedSingle
                .Height = 50
            End With
            With RepFilt_Major
                .Name = "RepFilt_Major"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Major
                .BorderStyle = RepFilt_Prod_Type.BorderStyle
                .Height = RepFilt_Prod_Type.Height
            End With
            With RepFilt_Minor
                .Name = "RepFilt_Minor"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Minor
                .BorderStyle = RepFilt_Prod_Type.BorderStyle
                .Height = RepFilt_Prod_Type.Height
            End With
            With RepFilt_Inter
                .Name = "RepFilt_Inter"
                .Dock = DockStyle.Top
                .Filter_Type = Cls_Report_Filter.Report_Filter_Type.Inter
                .BorderStyle = RepFilt_Prod_Type.BorderStyle
                .Height = RepFilt_Prod_Type.Height
            End With
            Panel_Filter.Controls.Add(RepFilt_Prod_Type)
            ' Each filter is pushed to child index 0, which leaves the order Inter, Minor, Major,
            ' Prod_Type. Top-docked controls with the higher index dock first, so Prod_Type ends
            ' up at the top and Inter at the bottom.
            Panel_Filter.Controls.SetChildIndex(RepFilt_Prod_Type, 0)
            Panel_Filter.Controls.Add(RepFilt_Major)
            Panel_Filter.Controls.SetChildIndex(RepFilt_Major, 0)
            Panel_Filter.Controls.Add(RepFilt_Minor)
            Panel_Filter.Controls.SetChildIndex(RepFilt_Minor, 0)
            Panel_Filter.Controls.Add(RepFilt_Inter)
            Panel_Filter.Controls.SetChildIndex(RepFilt_Inter, 0)
            ' TabIndex is Count-1-I, so with four filters Inter (index 0) gets 3 and Prod_Type
            ' (index 3) gets 0. Tab order therefore follows the visual top-to-bottom order. The
            ' cast requires every child of Panel_Filter to be a Cls_Report_Filter.
            For I As Integer = 0 To Panel_Filter.Controls.Count - 1
                Panel_Filter.Controls(I).TabIndex = Panel_Filter.Controls.Count - 1 - I
                CType(Panel_Filter.Controls(I), Cls_Report_Filter).Expand_Mode = False
            Next
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Designform_Filter", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each non-empty Get_Selected result is wrapped as "column in (...)" and joined with " and ".
    ''' For example, Major returning 1,2 and Inter returning 5 gives "( Maj_Code in (1,2) and
    ''' Int_Code in (5))". With no selections, or after an error, the result is an empty string.
    ''' </summary>
    Private Function Get_Default_Filter() As String
        Dim Ret_Qry As String = String.Empty
        Dim Filt_Col As String = String.Empty
        Try
            Filt_Col = RepFilt_Prod_Type.Get_Selected
            If Filt_Col <> "" Then
                Filt_Col = " Item_Type in (" & Filt_Col & ")"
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
            ' The outer parentheses let a caller append this block to a larger condition as a
            ' single unit.
            If Ret_Qry <> "" Then Ret_Qry = "(" & Ret_Qry & ")"
            Return Ret_Qry
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Get_Default_Filter", ex)
            Return ""
        End Try
    End Function
#End Region
#Region "Form Event"
    ''' <summary>
    ''' Show_Report receives the selected node's Name as its report key; a node must be selected
    ''' when this runs.
    ''' </summary>
    Private Sub TreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        With Tv_RepBar
            Show_Report(.SelectedNode.Name)
        End With
    End Sub
    Private Sub TreeView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        With Tv_RepBar
            If e.KeyCode = Keys.Enter Then Show_Report(.SelectedNode.Name)
        End With
    End Sub
    Private Sub CmbBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter is turned into a Tab keystroke, so focus moves to the next control in tab order.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{Tab}")
    End Sub
    Private Sub CmbBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Cmb_Period As ComboBox = DirectCast(sender, ComboBox)
        ' The check against CmbPeriod's name lets this handler ignore any other combo wired to it.
        If Cmb_Period.Name = CmbPeriod.Name Then
            ' Every choice first resets both pickers to today and locks them; only Custom unlocks
            ' them afterwards. Each Value assignment also raises Dtp_ValueChanged.
            DtpFromDt.Value = Date.Today
            DtpToDt.Value = Date.Today
            DtpFromDt.TabStop = False
            DtpToDt.TabStop = False
            DtpFromDt.Enabled = False
            DtpToDt.Enabled = False
            If Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 0 Then
                DtpFromDt.Value = Date.Today
                DtpToDt.Value = Date.Today
            ElseIf Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 1 Then
                DtpFromDt.Value = Date.Today.AddDays(-1)
                DtpToDt.Value = Date.Today.AddDays(-1)
            ElseIf Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 3 Then
                ' Subtracting DayOfYear-1 lands on 1 January; for example, on day 45 the code goes
                ' back 44 days.
                DtpFromDt.Value = Date.Today.AddDays((Date.Today.DayOfYear - 1) * -1)
                DtpToDt.Value = Date.Today
            ElseIf Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 2 Then
                ' DtpFromDt already holds today from the reset above, so subtracting Day-1 lands
                ' on the 1st; for example, the 17th minus 16 days gives the 1st.
                DtpFromDt.Value = DtpFromDt.Value.AddDays((Date.Today.Day - 1) * -1)
                DtpToDt.Value = Date.Today
            ElseIf Val(Cmb_Period.Items(Cmb_Period.SelectedIndex).itemdata_id) = 4 Then
                ' Custom keeps today in both pickers but makes them editable and reachable by Tab.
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
    Private Sub Dtp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any date edit disables the tree view, so no report node can be opened until the tree
        ' view is enabled again.
        Tv_RepBar.Enabled = False
    End Sub

    ''' <summary>
    ''' The drill-down query and book type are set before Show_Report and then reset to an empty
    ''' string and 1. They therefore only affect this one call, and later reports run without them.
    ''' </summary>
    Private Sub Drill_Down_Report(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)
        Drill_Down_Report_Query = Drill_Down_Query
        Drill_Down_Report_Book_Type = Repor_Book_Type
        Show_Report(Report_Type)
        Drill_Down_Report_Query = String.Empty
        Drill_Down_Report_Book_Type = 1
    End Sub

#End Region

End Class
