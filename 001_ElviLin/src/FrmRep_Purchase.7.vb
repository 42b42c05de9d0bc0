Imports ElviLin.ModConnect
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the pending-acknowledgement SQL into the form-level Sql field, fills a named table in
    ''' Con_DataSet, and hosts a new Bp_Report in Pan_Rep to show it. When Drill_Down_Report_Query
    ''' is set, it replaces the date-range condition.
    ''' </summary>
    Private Sub Report_AckPend()

        Dim Dv As New DataView
        Dim DistFilteres As String

        DistFilteres = String.Empty
        ' A non-empty result from Get_Distributor_Filter is later wrapped in parentheses and ANDed
        ' onto the where clause, so any OR inside it stays grouped.
        DistFilteres = Get_Distributor_Filter()

        Try

            Sql = "Select PurAck_No, PurAck_Ref_No, PurAck_Date, PurAck_Sno"
            Sql += ", PurAck_Dist_Code, Dist_Name"
            Sql += ", PurAck_Inv_Date, PurAck_Inv_No, PurAck_Inv_Amt"
            Sql += " from Tran_Purack_Dtl with (nolock)"
            ' The inner join to the distributor master gives each acknowledgement row its
            ' Dist_Name. It also drops any acknowledgement whose distributor code has no master
            ' row.
            Sql += " Inner Join (Select Dist_Code, Dist_Name from Mast_Distributor with (nolock)) d on Dist_Code = PurAck_Dist_Code"


            ' A drill-down condition becomes the whole where clause, and the date pickers are
            ' ignored.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql & " where " & Drill_Down_Report_Query
            Else
                ' Differing picker values give an inclusive BETWEEN range, and equal values give
                ' an exact match. The DateTime values are joined as strings, so their text follows
                ' the current culture's date format.
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql = Sql & " where Purack_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql = Sql & " where Purack_Date = '" & DtpFromDt.Value & "'"
                End If

            End If

            ' This relies on both branches above having already opened a where clause.
            ' Purack_Purc_No = 0 keeps only acknowledgements not yet tied to a purchase.
            Sql += " and Purack_Purc_No = 0"

            If DistFilteres <> "" Then Sql = Sql & " and (" & DistFilteres & ") "
            Sql += Get_MCL_Filt("and", "PurAck_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' The table of this name in the shared Con_DataSet is removed before refilling, so
            ' each run starts without the previous run's table.
            Con.Remove_DataTable("PurchaseAck_Pend_Report", False)
            Con.Fill_DataSet(Sql, "PurchaseAck_Pend_Report", False)
            ' The view has no row filter and shows current rows only, newest acknowledgement date
            ' first.
            Dv = New DataView(Con.Con_DataSet.Tables("PurchaseAck_Pend_Report"), "", "Purack_Date Desc", DataViewRowState.CurrentRows)

            ' The old report is disposed only outside a drill-down. During a drill-down the
            ' previous Bp_Report stays in Pan_Rep, and BringToFront below puts the new one over
            ' it.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' Report_Query holds the exact SQL text that produced the view, including any
            ' drill-down, distributor and company conditions.
            MyRep.Report_Query = Sql
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase Acknowledgement Pending Detail"

            ' Key columns such as the acknowledgement number, Sno and distributor code get width 0
            ' and True in the fourth argument. Shown columns get a width and L or R alignment.
            ' Only the date column passes True in the eighth argument.
            MyRep.Add("PurAck_No", "Acknowledgement Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Ref_No", "Ack No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Sno", "Sno", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Dist_Code", "Dist Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Inv_Date", "Inv Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Inv_No", "Inv No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' The "#0.00" format always shows two decimals, so 1234.5 displays as 1234.50 and 0.5
            ' as 0.50.
            MyRep.Add("PurAck_Inv_Amt", "Inv Amount", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' The drill-down handler is attached to the newly created instance on every run.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure while building, filling or displaying is passed to ShowErrorMsg with the
            ' form name and a label, and the method returns normally.
            ShowErrorMsg(Me.Name, "Report_AckPend", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The closed counterpart of Report_AckPend has no drill-down branch, so its rows always come
    ''' from the picker date range.
    ''' </summary>
    Private Sub Report_AckClos()

        Dim Dv As New DataView
        Dim DistFilteres As String

        DistFilteres = String.Empty
        DistFilteres = Get_Distributor_Filter()

        Try

            Sql = "Select PurAck_No, PurAck_Ref_No, PurAck_Date, PurAck_Sno"
            Sql += ", PurAck_Dist_Code, Dist_Name"
            Sql += ", PurAck_Inv_Date, PurAck_Inv_No, PurAck_Inv_Amt"
            Sql += ", Purc_Date, Purc_Ref_No, Purc_Net_Amt"
            Sql += " from Tran_Purack_Dtl with (nolock)"
            Sql += " Inner Join (Select Dist_Code, Dist_Name from Mast_Distributor with (nolock)) d on Dist_Code = PurAck_Dist_Code"
            ' The inner join on PurAck_Purc_No keeps only acknowledgements whose purchase number
            ' matches a Tran_Purc_Head row. It adds that purchase's date, reference and net amount
            ' to each row.
            Sql += " Inner join (Select Purc_No, Purc_Ref_No, Purc_Date, Purc_Net_Amt from Tran_Purc_Head with (nolock)) P on Purc_No = PurAck_Purc_No"

            If DtpFromDt.Value <> DtpToDt.Value Then
                Sql = Sql & " where Purack_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
            Else
                Sql = Sql & " where Purack_Date = '" & DtpFromDt.Value & "'"
            End If

            ' Both date branches above open the where clause, so the distributor and company
            ' conditions can start with "and".
            If DistFilteres <> "" Then Sql = Sql & " and (" & DistFilteres & ") "
            Sql += Get_MCL_Filt("and", "PurAck_Comp", Prop_Multiple_Company_Code, "", 0, False)

            Con.Remove_DataTable("PurchaseAck_Clos_Report", False)
            Con.Fill_DataSet(Sql, "PurchaseAck_Clos_Report", False)
            Dv = New DataView(Con.Con_DataSet.Tables("PurchaseAck_Clos_Report"), "", "Purack_Date Desc", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase Acknowledgement Closed Detail"

            MyRep.Add("PurAck_No", "Acknowledgement Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Ref_No", "Ack No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' Sno is shown here at width 60, while the pending report keeps it at width 0.
            MyRep.Add("PurAck_Sno", "Sno", 60, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Dist_Code", "Dist Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Inv_Date", "Inv Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Inv_No", "Inv No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("PurAck_Inv_Amt", "Inv Amount", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

            ' The purchase columns come after the acknowledgement columns, so each row reads from
            ' acknowledgement to the purchase that closed it.
            MyRep.Add("Purc_Date", "Pur Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Ref_No", "Pur No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Purc_Net_Amt", "Pur Amount", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_AckClos", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Summarises LR heads per date and configures the grid so a date row can be drilled into. It
    ''' is the only report here that sets drill-down properties.
    ''' </summary>
    Private Sub Report_LRPendSum()

        Dim Dv As New DataView

        Try
            Sql = "select  Lr_Date"
            ' Recd counts every LR head on a date, and Pending counts those whose Lr_Status is 0.
            ' For example, five heads dated the same day with two at status 0 give Recd 5 and
            ' Pending 2.
            Sql += ", count(Lr_Seq_No) as Recd"
            Sql += ", Sum(Case when Lr_Status=" & 0 & " then 1 Else 0 End) As Pending"
            Sql += " from Tran_Lr_head with (nolock)"

            If DtpFromDt.Value <> DtpToDt.Value Then
                ' Dates are formatted as yyyyMMdd, which SQL Server reads the same way under any
                ' language setting.
                Sql = Sql & " where Lr_Date between '" & DtpFromDt.Value.ToString("yyyyMMdd") & "' and '" & DtpToDt.Value.ToString("yyyyMMdd") & "'"
            Else
                Sql = Sql & " where Lr_Date = '" & DtpFromDt.Value.ToString("yyyyMMdd") & "'"
            End If

            ' The company condition must sit between the where clause and the GROUP BY appended
            ' next.
            Sql += Get_MCL_Filt("and", "LR_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Sql += " group by Lr_Date"
            Con.Remove_DataTable("PurchaseLr_PendSum_Report", False)
            Con.Fill_DataSet(Sql, "PurchaseLr_PendSum_Report", False)
            ' After grouping there is one row per Lr_Date, sorted newest first.
            Dv = New DataView(Con.Con_DataSet.Tables("PurchaseLr_PendSum_Report"), "", "Lr_Date Desc", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "LR Entry Pending Summary"

            ' Lr_Date feeds the graph. The drill-down template's {0} placeholder pairs with the
            ' Lr_Date parameter column and the report type "LRPend". This produces a plain
            ' where-clause condition of the kind the detail reports accept through
            ' Drill_Down_Report_Query.
            MyRep.Report_Graph_Field = "Lr_Date"
            MyRep.Report_Drill_Down_Query = "Lr_Date = '{0}'"
            MyRep.Report_Drill_Down_Param = "Lr_Date"
            MyRep.Report_Drill_Down_Report_Type = "LRPend"

            MyRep.Add("Lr_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' The two count columns pass "Sum" and True in the ninth argument, and the date column
            ' does not.
            MyRep.Add("Recd", "Received", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            MyRep.Add("Pending", "Pending", 100, False, "", "Sum", "R", False, True, "", 0, False, 0, False, "", False)

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_LRPendSum", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists detail lines of LR entries whose head status is 0, either for the picker range or for
    ''' a drill-down condition.
    ''' </summary>
    Private Sub Report_LRPend()

        Dim Dv As New DataView
        Dim DistFilteres As String

        DistFilteres = String.Empty
        Try

            Sql = "Select Head.Lr_Seq_No, Lr_Seq_Ref_No,LR_Lr_No, Lr_Date, LR_Sno"
            Sql += ", Lr_Dist_Code, Dist_Name"
            Sql += ", LR_Inv_No, LR_Inv_Amt,Head.Lr_No_Of_Packages"
            Sql += " from Tran_Lr_Head Head with (nolock)"
            ' Joining head to detail gives one row per detail line. A head with three lines
            ' appears three times, repeating head fields such as Lr_No_Of_Packages, and a head
            ' with no lines is dropped.
            Sql += " Inner join tran_lr_dtl Dtl with (nolock) On Dtl.Lr_Seq_No=Head.Lr_Seq_NO"
            Sql += " Inner Join (Select Dist_Code, Dist_Name from Mast_Distributor with (nolock)) d on Dist_Code = Lr_Dist_Code"

            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql & " where " & Drill_Down_Report_Query
            Else
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql = Sql & " where Lr_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql = Sql & " where Lr_Date = '" & DtpFromDt.Value & "'"
                End If
            End If

            ' The status is qualified with Head because Tran_Lr_Dtl also has an Lr_Status column.
            ' With a drill-down on one date, the heads listed are those the summary counted as
            ' Pending, spread over their lines.
            Sql = Sql & " and Head.LR_Status = " & 0 & ""

            If DistFilteres <> "" Then Sql = Sql & " and (" & DistFilteres & ") "
            Sql += Get_MCL_Filt("and", "Lr_Comp", Prop_Multiple_Company_Code, "", 0, False)

            Con.Remove_DataTable("PurchaseLr_Pend_Report", False)
            Con.Fill_DataSet(Sql, "PurchaseLr_Pend_Report", False)
            Dv = New DataView(Con.Con_DataSet.Tables("PurchaseLr_Pend_Report"), "", "LR_Date Desc", DataViewRowState.CurrentRows)

            ' As in the other reports, a drill-down keeps the summary control alive beneath this
            ' detail view.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase LR Entry Pending Detail"

            MyRep.Add("Lr_Seq_No", "LR Entry Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Lr_Seq_Ref_No", "No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("LR_Lr_No", "LR No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Lr_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("LR_Sno", "Sno", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Lr_Dist_Code", "Dist Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("LR_Inv_No", "Inv No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("LR_Inv_Amt", "Inv Amount", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            ' Package count comes from the head, so it repeats on every line of a multi-line
            ' entry.
            MyRep.Add("Lr_No_Of_Packages", "No of Pack", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PurchaseLr_Pend_Report", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Produces one row per LR head with a status text derived from the head status and from how
    ''' many of its detail lines are non-zero.
    ''' </summary>
    Private Sub Report_LRStatus()

        Dim Dv As New DataView
        Dim DistFilteres As String

        DistFilteres = String.Empty
        Try
            Sql = "Select Head.Lr_Seq_No, Lr_Seq_Ref_No,LR_Lr_No, Lr_Date"
            Sql += ", Lr_Dist_Code, Dist_Name,Head.Lr_No_Of_Packages"
            ' For heads at status 0 or 1, the text is the master status name. At status 2, it is
            ' 'Closed' when every line is non-zero, such as 4 of 4. It is the master name when no
            ' line is, such as 0 of 4, and 'Partially Adjusted' otherwise, such as 1 of 4. Other
            ' head codes give an empty string.
            Sql += ", Case When Head.Lr_Status=0 then Status_Name"
            Sql += "  When Head.Lr_Status=1 Then Status_Name "
            Sql += "  When Head.Lr_Status=2 and No_Count=Status then 'Closed' "
            Sql += " When Head.Lr_Status=2 and Status=0 Then Status_Name"
            Sql += " When Head.Lr_Status=2 and No_count>0 Then 'Partially Adjusted' else '' End Status"
            Sql += " from Tran_Lr_Head Head with (nolock)"
            ' Per Lr_Seq_No, the subquery returns No_Count for all detail lines and Status for
            ' lines with a non-zero Lr_Status. Because of this inner join, heads with no lines are
            ' absent.
            Sql += " Inner Join (Select Lr_seq_No,count(Lr_Seq_No) as No_Count,Sum(Case when Lr_Status<>0 then 1 else 0 End) as Status"
            Sql += " From Tran_Lr_Dtl with (nolock) group by lr_seq_no) Lr_dtl on Lr_dtl.Lr_Seq_No=Head.Lr_SEq_No"
            ' Mast_Lr_Status supplies Status_Name for the head's code, and heads whose code has no
            ' master row are excluded.
            Sql += " Inner Join Mast_Lr_Status on Status_code=Head.Lr_Status"
            Sql += " Inner Join (Select Dist_Code, Dist_Name from Mast_Distributor with (nolock)) d on Dist_Code = Lr_Dist_Code"


            If Drill_Down_Report_Query <> String.Empty Then
                Sql = Sql & " where " & Drill_Down_Report_Query
            Else
                If DtpFromDt.Value <> DtpToDt.Value Then
                    Sql = Sql & " where Lr_Date between '" & DtpFromDt.Value & "' and '" & DtpToDt.Value & "'"
                Else
                    Sql = Sql & " where Lr_Date = '" & DtpFromDt.Value & "'"
                End If
            End If


            ' No status condition is added here, so heads of every status within the range or
            ' drill-down appear.
            If DistFilteres <> "" Then Sql = Sql & " and (" & DistFilteres & ") "
            Sql += Get_MCL_Filt("and", "Lr_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Con.Remove_DataTable("Report_LRStatus", False)
            Con.Fill_DataSet(Sql, "Report_LRStatus", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Report_LRStatus"), "", "LR_Date Desc", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()

            MyRep = New Relax_Dll.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Query = Sql
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Purchase LR Entry Status"

            MyRep.Add("Lr_Seq_No", "LR Entry Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Lr_Seq_Ref_No", "No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("LR_Lr_No", "LR No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Lr_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Lr_Dist_Code", "Dist Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Lr_No_Of_Packages", "No of Pack", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' Status is the CASE result aliased in the query, not a column from any table.
            MyRep.Add("Status", "LR Status", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_LRStatus", ex)
        End Try
    End Sub

End Class
