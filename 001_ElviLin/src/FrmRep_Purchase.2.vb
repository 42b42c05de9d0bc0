' Opens and closes a purchase-family report screen whose layout and report list depend on
' Prop_Tran_Type, which must be set before the form loads. Load applies the theme, then DesignForm
' sizes the heading, the date panel, the report tree and the report panel from the client area,
' and fills the tree for the chosen type. Escape walks back one step at a time. It closes the
' Bp_Report hosted in Pan_Rep and refocuses another report or restores the filter panel. When no
' report remains open, it drops the temporary SQL table, removes that type's cached data tables
' and closes the form.
Option Explicit On

Imports Bp_Panel
Imports Relax_Dll
Imports Relax_MsgBox
Imports System.Drawing.Drawing2D

Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call undoes only one level. If a report is open, only it is closed and the method
    ''' returns before any teardown. Later steps run only when Pan_Rep holds no Bp_Report.
    ''' </summary>
    Private Sub ExitScreen()
        Dim ChildCtl As Control
        Dim MyCtl As Control
        ' Enumerating Pan_Rep.Controls is safe here despite the Dispose inside the loop, because
        ' every path out of the matched branch leaves the method at once.
        For Each ChildCtl In Pan_Rep.Controls
            If TypeOf ChildCtl Is Bp_Report Then
                ChildCtl.Visible = False
                ChildCtl.Dispose()
                ' Disposing a control removes it from its parent's Controls collection. This
                ' second pass therefore sees only the reports still open, and focuses the grid of
                ' the first one found.
                For Each MyCtl In Pan_Rep.Controls
                    If TypeOf MyCtl Is Bp_Report Then
                        CType(MyCtl, Bp_Report).Dgv_Body.Focus()
                        Exit Sub
                    End If
                Next
                ' No report is left, so the filter panel that DesignForm placed inside Pan_Rep is
                ' shown again.
                Panel_Filter.Visible = True
                Exit Sub
            End If
        Next
        ' The drop runs only when a temporary table name was recorded. It first checks that the
        ' name exists as a user table, so a table that was never created does not make the
        ' statement fail.
        If TmpSqlTable <> String.Empty Then
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)
        End If
        ' Each report type caches its own set of named data tables. Only the set belonging to the
        ' current Prop_Tran_Type is removed, so a new report type needs its table names added to a
        ' branch here.
        If Prop_Tran_Type = Report_Purchase.Bill_Wise Then
            Con.Remove_DataTable("Purchase_MonSum_Report", False)
            Con.Remove_DataTable("Purchase_DailySum_Report", False)
            Con.Remove_DataTable("Purchase_Dtl_Report", False)
            Con.Remove_DataTable("PurchaseAck_Clos_Report", False)
            Con.Remove_DataTable("PurchaseAck_PendSum_Report", False)
            Con.Remove_DataTable("PurchaseAck_Pend_Report", False)
            Con.Remove_DataTable("PurchaseLr_PendSum_Report", False)
            Con.Remove_DataTable("PurchaseLr_Pend_Report", False)
            Con.Remove_DataTable("PurchaseLr_Status_Report", False)
            Con.Remove_DataTable("PurchaseLr_Closed_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.Item_Wise Then
            Con.Remove_DataTable("Purchase_ProdSum_Report", False)
            Con.Remove_DataTable("Purchase_MfrSum_Report", False)
            Con.Remove_DataTable("Purchase_BrandSum_Report", False)
            Con.Remove_DataTable("Purchase_MajorSum_Report", False)
            Con.Remove_DataTable("Purchase_MinorSum_Report", False)
            Con.Remove_DataTable("Purchase_InterSum_Report", False)
            Con.Remove_DataTable("Purchase_ProdDtl_Report", False)
            Con.Remove_DataTable("Purchase_DistProdDtl_Report", False)
            Con.Remove_DataTable("Purchase_CostVarDtl_Report", False)
            Con.Remove_DataTable("Purchase_TaxSum_Report", False)
            Con.Remove_DataTable("Purchase_TaxDtl_Report", False)
            Con.Remove_DataTable("Purchase_Podtl", False)
            Con.Remove_DataTable("Purchase_PoSummary", False)
            Con.Remove_DataTable("Purchase_FloorSum_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Bill_Wise Then
            Con.Remove_DataTable("PurchaseRn_MonSum_Report", False)
            Con.Remove_DataTable("PurchaseRn_DailySum_Report", False)
            Con.Remove_DataTable("PurchaseRn_Dtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Item_Wise Then
            Con.Remove_DataTable("PurchaseRn_ProdSum_Report", False)
            Con.Remove_DataTable("PurchaseRn_ProdDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.PRet_Bill_Wise Then
            Con.Remove_DataTable("PurchaseRet_MonSum_Report", False)
            Con.Remove_DataTable("PurchaseRet_DailySum_Report", False)
            Con.Remove_DataTable("PurchaseRet_Dtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.PRet_Item_Wise Then
            Con.Remove_DataTable("PurchaseRet_ProdSum_Report", False)
            Con.Remove_DataTable("PurchaseRet_ProdDtl_Report", False)
            Con.Remove_DataTable("PurchaseRet_TaxSum_Report", False)
            Con.Remove_DataTable("PurchaseRet_TaxDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.Annexure Then
            Con.Remove_DataTable("Annexure_1_Report", False)
            Con.Remove_DataTable("Annexure_2_Report", False)
            Con.Remove_DataTable("Annexure_2_Date_Report", False)
            Con.Remove_DataTable("Annexure_3_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.Sti_Bill_Wise Then
            Con.Remove_DataTable("Sti_MonSum_Report", False)
            Con.Remove_DataTable("Sti_DailySum_Report", False)
            Con.Remove_DataTable("Sti_Dtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.Sti_Item_Wise Then
            Con.Remove_DataTable("Sti_ProdSum_Report", False)
            Con.Remove_DataTable("Sti_ProdDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.Sto_Bill_Wise Then
            Con.Remove_DataTable("Sto_MonSum_Report", False)
            Con.Remove_DataTable("Sto_DailySum_Report", False)
            Con.Remove_DataTable("Sto_Dtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.Sto_Item_Wise Then
            Con.Remove_DataTable("Sto_ProdSum_Report", False)
            Con.Remove_DataTable("Sto_ProdDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.SalesFrequency Then
            Con.Remove_DataTable("SalFre_ProdDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Purchase.Audit Then
            Con.Remove_DataTable("Aud_Purc_Summary", False)
            Con.Remove_DataTable("Aud_Purc_Detail", False)
            Con.Remove_DataTable("Aud_RN_Summary", False)
            Con.Remove_DataTable("Aud_RN_Detail", False)
            Con.Remove_DataTable("Aud_PR_Summary", False)
            Con.Remove_DataTable("Aud_PR_Detail", False)
        ElseIf Prop_Tran_Type = Report_Purchase.Purchase_Statistics Then
            Con.Remove_DataTable("PurcStat_DistributorSum_Report", False)
            Con.Remove_DataTable("PurcStat_DistributorMonSum_Report", False)
            Con.Remove_DataTable("PurcStat_DistributorInvSum_Report", False)
            Con.Remove_DataTable("PurcStat_DistributorProdDtl_Report", False)
        End If
        ' Clears the hint that the Load handler put in the status bar.
        Show_Message_Status("")
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Marking the key handled and suppressing the key press stops Escape from also reaching the
    ''' focused control once ExitScreen has run.
    ''' </summary>
    Private Sub FrmRep_Sales_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            ExitScreen()
        End If
    End Sub

    Private Sub FrmRep_Sales_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono maximizes an MDI child only after it is shown, and DesignForm sizes the panels from the
        ' client area, so the form first takes the size of its parent's client area.
        If Me.MdiParent IsNot Nothing Then Me.Size = Me.MdiParent.Controls.OfType(Of MdiClient)().First().ClientSize
        ' The theme is assigned and applied before DesignForm because DesignForm reads MyTheme
        ' colours for every panel it lays out.
        MyTheme.UserColourTheme = Def_MyColour
        MyTheme.SetThemes(Me, True, False)
        DesignForm()
        ' Runs after DesignForm, which has already reparented Panel_Filter into Pan_Rep and sized
        ' it to fill that panel.
        Designform_Filter()
        Show_Message_Status("Press Ctrl to toggle filter in reports")
    End Sub

    Private Sub DesignForm()
        Try
            ' Bill-wise and item-wise variants of the same transaction share one heading. The
            ' label is sized from the form width, which the Load handler has just set.
            If Prop_Tran_Type = Report_Purchase.Bill_Wise Or Prop_Tran_Type = Report_Purchase.Item_Wise Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Purchase Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Bill_Wise Or Prop_Tran_Type = Report_Purchase.PurRn_Item_Wise Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Purchase Receipt Note Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Purchase.PRet_Bill_Wise Or Prop_Tran_Type = Report_Purchase.PRet_Item_Wise Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Purchase Return Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Purchase.Annexure Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Annexure Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Purchase.Sti_Bill_Wise Or Prop_Tran_Type = Report_Purchase.Sti_Item_Wise Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Stock Transfer In Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Purchase.Sto_Bill_Wise Or Prop_Tran_Type = Report_Purchase.Sto_Item_Wise Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Stock Transfer Out Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Purchase.Sto_Bill_Wise Or Prop_Tran_Type = Report_Purchase.SalesFrequency Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Sales Frequency Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Purchase.Audit Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Audit Report", MyTheme)
            ElseIf Prop_Tran_Type = Report_Purchase.Purchase_Statistics Then
                Set_FormHead_Label(Lblformhead, Me.Width, "Purchase Statistics", MyTheme)
            End If
            Me.BackColor = MyTheme.UserColourTextBackColor
            ' The date panel sits directly under the heading at the left edge, at a fixed 240 by
            ' 125. The tree and the report panel are positioned from it.
            With Pan_Date
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height
                .Width = 240
                .Height = 125
                .BackColor = MyTheme.UserColourBackColor
                .BackColour1 = MyTheme.UserColourTextBackColor
                .BackColour2 = MyTheme.UserColourBackColor
                .GradientMode = LinearGradientMode.Vertical
            End With
            With Tv_RepBar
                .BackColor = MyTheme.UserColourBackColor
                .BorderStyle = BorderStyle.None
                .Left = 0
                .Top = Pan_Date.Top + Pan_Date.Height
                .Width = Pan_Date.Width
                ' The tree fills from below the date panel to the bottom of the client area. For
                ' example, a client height of 700 with a 30-pixel heading at top 0 puts the date
                ' panel at 30 and the tree at 155, with height 545.
                .Height = Me.ClientSize.Height - .Top
                If Prop_Tran_Type = Report_Purchase.Bill_Wise Then
                    Fill_Nodes_Billwise()
                ElseIf Prop_Tran_Type = Report_Purchase.Item_Wise Then
                    Fill_Nodes_Itemwise()
                ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Bill_Wise Then
                    Fill_Nodes_PurRn_Billwise()
                ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Item_Wise Then
                    Fill_Nodes_PurRn_Itemwise()
                ElseIf Prop_Tran_Type = Report_Purchase.PRet_Bill_Wise Then
                    Fill_Nodes_PRet_Billwise()
                ElseIf Prop_Tran_Type = Report_Purchase.PRet_Item_Wise Then
                    Fill_Nodes_PRet_Itemwise()
                ElseIf Prop_Tran_Type = Report_Purchase.Annexure Then
                    Fill_Nodes_Annexure()
                ElseIf Prop_Tran_Type = Report_Purchase.Sti_Bill_Wise Then
                    Fill_Nodes_Sti_Billwise()
                ElseIf Prop_Tran_Type = Report_Purchase.Sti_Item_Wise Then
                    Fill_Nodes_Sti_Itemwise()
                ElseIf Prop_Tran_Type = Report_Purchase.Sto_Bill_Wise Then
                    Fill_Nodes_Sto_Billwise()
                ElseIf Prop_Tran_Type = Report_Purchase.Sto_Item_Wise Then
                    Fill_Nodes_Sto_Itemwise()
                ElseIf Prop_Tran_Type = Report_Purchase.SalesFrequency Then
                    Fill_Nodes_SalFre_Itemwise()
                ElseIf Prop_Tran_Type = Report_Purchase.Audit Then
                    Fill_Nodes_Audit()
                ElseIf Prop_Tran_Type = Report_Purchase.Purchase_Statistics Then
                    Fill_Nodes_Statistics()
                End If
                ' The tree starts disabled. Its DoubleClick and KeyDown handlers are attached with
                ' AddHandler here, so calling DesignForm a second time would attach them twice and
                ' each event would run twice.
                .Enabled = False
                AddHandler .DoubleClick, AddressOf TreeView_DoubleClick
                AddHandler .KeyDown, AddressOf TreeView_KeyDown
            End With
            With Pan_Rep
                ' The report panel starts one pixel right of the tree and takes the rest of the
                ' width and height. With a client width of 1000 and a tree width of 240, Left is
                ' 241 and Width is 759.
                .Left = Tv_RepBar.Left + Tv_RepBar.Width + 1
                .Top = Pan_Date.Top
                .Height = Me.ClientSize.Height - .Top
                .Width = Me.ClientSize.Width - .Left
                .BackColor = MyTheme.UserColourBackColor
                .BackColour1 = MyTheme.UserColourBackColor
                .BackColour2 = MyTheme.UserColourTextBackColor
                .GradientMode = LinearGradientMode.Horizontal
            End With
            ' The filter panel is moved inside Pan_Rep and covers it fully, so opened reports
            ' share the same area. ExitScreen makes it visible again when the last report closes.
            With Panel_Filter
                .Parent = Pan_Rep
                .Left = 0
                .Top = 0
                .Width = Pan_Rep.ClientSize.Width
                .Height = Pan_Rep.ClientSize.Height
                .BackColor = MyTheme.UserColourBackColor
                .BackColour1 = MyTheme.UserColourBackColor
                .BackColour2 = MyTheme.UserColourTextBackColor
                .GradientMode = LinearGradientMode.Horizontal
            End With
            ' The item values do not follow display order: This Month is 2, This Year is 3 and
            ' Custom is 4. Code reading the period must therefore use the ItemData value, not
            ' SelectedIndex. SalesFrequency offers only Today and Yesterday.
            With Me.CmbPeriod
                .Items.Clear()
                .Items.Add(New ItemData("Today", 0))
                .Items.Add(New ItemData("Yesterday", 1))
                If Prop_Tran_Type = Report_Purchase.SalesFrequency Then
                Else
                    .Items.Add(New ItemData("This Month", 2))
                    .Items.Add(New ItemData("Custom", 4))
                    .Items.Add(New ItemData("This Year", 3))
                End If
                ' The first item is selected before SelectedValueChanged is wired, so the handler
                ' does not fire for this initial choice.
                .SelectedIndex = 0
                AddHandler .SelectedValueChanged, AddressOf CmbBox_SelectedIndexChanged
                AddHandler .KeyDown, AddressOf CmbBox_KeyDown
            End With
            With Me.DtpFromDt
                ' The date is set to today before ValueChanged is wired, so loading the form does
                ' not trigger Dtp_ValueChanged. The same ordering is repeated for the to-date
                ' picker.
                .Value = Date.Today
                .TabStop = False
                AddHandler .ValueChanged, AddressOf Dtp_ValueChanged
                AddHandler .KeyDown, AddressOf Dtp_KeyDown
            End With
            With Me.DtpToDt
                .Value = Date.Today
                .TabStop = False
                AddHandler .ValueChanged, AddressOf Dtp_ValueChanged
                AddHandler .KeyDown, AddressOf Dtp_KeyDown
            End With
            ' SalesFrequency works without a date range or a cancel option, so those pickers, the
            ' checkbox and their labels are hidden.
            If Prop_Tran_Type = Report_Purchase.SalesFrequency Then
                DtpFromDt.Visible = False
                DtpToDt.Visible = False
                LblFromDt.Visible = False
                LblToDt.Visible = False
                ChkCancel.Visible = False
                LblCancel.Visible = False
            End If
            With ChkCancel
                .BackColor = Color.Transparent
                .TabStop = True
                ' Annexure reports also hide the cancel checkbox and its label. The handlers below
                ' are still attached either way.
                If Prop_Tran_Type = Report_Purchase.Annexure Then
                    .Visible = False
                    LblCancel.Visible = False
                End If
                ' The checkbox shares the combo box's KeyDown handler, so both respond to the same
                ' navigation keys.
                AddHandler .KeyDown, AddressOf CmbBox_KeyDown
                AddHandler .GotFocus, AddressOf TextBox_GotFocus
                AddHandler .LostFocus, AddressOf TextBox_LostFocus
            End With
            With CmdGo
                .BackColor = MyTheme.UserColourTextBackColor
                AddHandler .Click, AddressOf CmdBtn_Click
            End With
            ' Tab order runs from the period to the from and to dates, then cancel, the Go button,
            ' the report tree and finally the report panel.
            Pan_Date.TabIndex = 0
            CmbPeriod.TabIndex = 0
            DtpFromDt.TabIndex = 1
            DtpToDt.TabIndex = 2
            ChkCancel.TabIndex = 3
            CmdGo.TabIndex = 4
            Tv_RepBar.TabIndex = 5
            Pan_Rep.TabIndex = 6

        Catch ex As Exception
            ' Any exception is reported with the form name and "DesignForm". Layout stops at the
            ' failing step, so controls after it keep their designer settings and have no handlers
            ' attached.
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub


End Class
