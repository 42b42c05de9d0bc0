' Builds the purchase-statistics branch of the report tree and routes a report code to the routine
' that produces that report. Fill_Nodes_Statistics adds three bold group nodes to Tv_RepBar, looks
' each one up by its key to attach its report entries, and then expands the whole tree.
' Show_Report hides the filter panel and upper-cases the incoming code to select one Report_
' routine. The child keys written into the tree match Show_Report's case labels once both are
' upper-cased. Errors in either method are caught and passed to ShowErrorMsg with the form and
' method names.
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

#Region "Report"

    Private Sub Fill_Nodes_Statistics()
        Try
            ' One variable is reused for each group node, and a new TreeNode is created before
            ' each use, so every group added to the tree is a separate object.
            Dim Treenode As Windows.Forms.TreeNode

            Treenode = New Windows.Forms.TreeNode
            With Treenode
                .Text = "Purchase Statistics Summary"
                .Name = "PurcStatSum"
                ' NodeFont overrides the tree-wide 9-point regular font set at the end, so group
                ' headings stand out from their report entries.
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            ' The Name set above is the key that the Nodes(...) lookups below use, so each group
            ' must be added before its children are attached.
            Tv_RepBar.Nodes.Add(Treenode)

            Treenode = New Windows.Forms.TreeNode
            With Treenode
                .Text = "Purchase Statistics Detail"
                .Name = "PurcStatDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Treenode)

            Treenode = New Windows.Forms.TreeNode
            With Treenode
                .Text = "Statistics Group Summary"
                .Name = "PurcStatgrpSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Treenode)

            With Tv_RepBar

                ' Nodes(key) returns Nothing when no node has that key, and calling .Nodes on it
                ' would throw into the Catch. Key lookup in a TreeNodeCollection ignores case.
                ' Each child is added with a key and display text, and that key matches a
                ' Show_Report label: PurcStatDistmonSum upper-cases to PURCSTATDISTMONSUM, which
                ' selects Report_PurcStatDistMonSum.
                .Nodes("PurcStatSum").Nodes.Add("PurcStatDistSum", "Distributor Wise Summary")
                .Nodes("PurcStatSum").Nodes.Add("PurcStatDistmonSum", "Distributor Wise Monthly Summary")
                .Nodes("PurcStatSum").Nodes.Add("PurcStatDistInvSum", "Distributor Wise Invoice Summary")


                ' The detail group holds a single entry, whose key selects
                ' Report_PurcStatDistInvProdDtl in Show_Report.
                .Nodes("PurcStatDtl").Nodes.Add("PurcStatDistInvProdDtl", "Invoice wise product Detail")


                ' Keys such as PurcStatmajorSum differ in case from the labels in Show_Report,
                ' PurcStatMajorsum for example. They still match because both sides are
                ' upper-cased before comparison.
                .Nodes("PurcStatgrpSum").Nodes.Add("PurcStatbrandSum", "Brand Wise Summary")
                .Nodes("PurcStatgrpSum").Nodes.Add("PurcStatmajorSum", "Major Category Wise Summary")
                .Nodes("PurcStatgrpSum").Nodes.Add("PurcStatminorSum", "Minor Category Wise Summary")
                .Nodes("PurcStatgrpSum").Nodes.Add("PurcStatInterSum", "Inter Category Wise Summary")

                ' The tree is expanded only after every child exists, so all entries in the three
                ' groups are visible without clicking.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

            End With
        Catch ex As Exception
            ' Any failure while building the nodes goes to ShowErrorMsg, so the form still loads
            ' even if part of the tree was not added.
            ShowErrorMsg(Me.Name, "Fill_Nodes_Statistics", ex)
        End Try
    End Sub

    '******** MASTER REPORT CALLING ROUTINE. COME HERE FIRST
    Private Sub Show_Report(ByVal Rep_Type As String)
        ' Any exception that reaches this point, including one from a Report_ routine, is reported
        ' under the name Show_Report.
        Try

            ' The filter panel is closed before any report runs, whichever report is chosen.
            If Panel_Filter.Visible Then Panel_Filter.Visible = False

            ' Rep_Type and each label are both upper-cased, so matching ignores case: "PurcVsPo"
            ' becomes "PURCVSPO" and selects Report_PurcvsPO. A Nothing Rep_Type throws on ToUpper
            ' and goes to the Catch. There is no Case Else, so a code with no label runs no
            ' report. The group keys PurcStatSum, PurcStatDtl and PurcStatgrpSum are examples of
            ' such codes.
            Select Case Rep_Type.ToUpper
                Case "MonSum".ToUpper
                    Report_MonSum()
                Case "DailySum".ToUpper
                    Report_DailySum()
                Case "Detail".ToUpper
                    Report_Detail()
                Case "AckPendSum".ToUpper
                    Report_AckPendSum()
                Case "AckPend".ToUpper
                    Report_AckPend()
                Case "AckClos".ToUpper
                    Report_AckClos()
                Case "LRPendSum".ToUpper
                    Report_LRPendSum()
                Case "LrPend".ToUpper
                    Report_LRPend()
                Case "LrStatus".ToUpper
                    Report_LRStatus()
                Case "LrClosed".ToUpper
                    Report_LRClosed()
                Case "ProdSum".ToUpper
                    Report_ProdSum()
                Case "MfrSum".ToUpper
                    Report_MfrSum()
                Case "BrandSum".ToUpper
                    Report_BrandSum()
                Case "MajorSum".ToUpper
                    Report_MajorSum()
                Case "MinorSum".ToUpper
                    Report_MinorSum()
                Case "InterSum".ToUpper
                    Report_InterSum()
                Case "FloorSum".ToUpper
                    Report_FloorSum()
                Case "ProdDetail".ToUpper
                    Report_ProdDtl()
                Case "DistGrpdtl".ToUpper
                    Report_DistGrpDetail()
                Case "Purc_Inv_dtl".ToUpper
                    Report_Purc_Inv_Dtl()
                Case "CostVarDetail".ToUpper
                    Report_CostVarDtl()
                Case "purcvspo".ToUpper
                    Report_PurcvsPO()
                Case "PoSummary".ToUpper
                    Report_PoSummary()
                Case "PoDtl".ToUpper
                    Report_PoDtl()
                Case "TaxSum".ToUpper
                    Report_TaxSum()
                Case "TaxDtl".ToUpper
                    Report_TaxDtl()
                Case "ReorderDist".ToUpper
                    Report_ReorderDist()

                ' The PurRn, PRet, Annexure, Sti, Sto and audit codes below follow the same
                ' pattern: one label per code, each calling one Report_ routine.
                Case "PurRnMonSum".ToUpper
                    Report_PurRnMonSum()
                Case "PurRnDailySum".ToUpper
                    Report_PurRnDailySum()
                Case "PurRnDetail".ToUpper
                    Report_PurRnDetail()
                Case "PurRnProdSum".ToUpper
                    Report_PurRnProdSum()
                Case "PurRnProdDetail".ToUpper
                    Report_PurRnProdDtl()

                    ''''''' PURCHASE RETURN REPORT'''''''
                Case "PRetMonSum".ToUpper
                    Report_PRetMonSum()
                Case "PRetDailySum".ToUpper
                    Report_PRetDailySum()
                Case "PRetDetail".ToUpper
                    Report_PRetDetail()
                Case "PRetProdSum".ToUpper
                    Report_PRetProdSum()
                Case "PRetProdDetail".ToUpper
                    Report_PRetProdDtl()
                Case "PRetTaxSum".ToUpper
                    Report_PRetTaxSum()
                Case "PRetTaxDtl".ToUpper
                    Report_PRetTaxDtl()

                Case "Annexure1".ToUpper
                    Report_Annexure1()
                Case "Annexure15".ToUpper
                    Report_Annexure_15()
                Case "Annexure21".ToUpper
                    Report_Annexure_21()
                Case "Annexure19".ToUpper
                    Report_Annexure_19()
                Case "Annexure5".ToUpper
                    Report_Annexure5()
                Case "Annexure2Date".ToUpper
                    Report_Annexure2_Date()
                Case "Annexure3".ToUpper
                    Report_Annexure3()
                Case "Annexure7".ToUpper
                    Report_Annexure7()

                Case "StiMonSum".ToUpper
                    Report_StiMonSum()
                Case "StiDailySum".ToUpper
                    Report_StiDailySum()
                Case "StiDetail".ToUpper
                    Report_StiDetail()
                Case "StiProdSum".ToUpper
                    Report_StiProdSum()
                Case "StiProdDetail".ToUpper
                    Report_StiProdDtl()

                Case "StoMonSum".ToUpper
                    Report_StoMonSum()
                Case "StoDailySum".ToUpper
                    Report_StoDailySum()
                Case "StoDetail".ToUpper
                    Report_StoDetail()
                Case "StoProdSum".ToUpper
                    Report_StoProdSum()
                Case "StoProdDetail".ToUpper
                    Report_StoProdDtl()
                Case "SalFreProdSum".ToUpper
                    Report_SalFreProdSum()

                    '''''''''PURCHASE AUDIT'''''''''''
                Case "PurcAuditSum".ToUpper
                    Report_Aud_PurcSum()
                Case "PurcAuditDtl".ToUpper
                    Report_Aud_PurcDtl()
                Case "RnAuditSum".ToUpper
                    Report_Aud_RNSum()
                Case "RnAuditDtl".ToUpper
                    Report_Aud_RNDtl()
                Case "PrAuditSum".ToUpper
                    Report_Aud_PrSum()
                Case "PrAuditDtl".ToUpper
                    Report_Aud_PrDtl()
                ' These eight labels correspond to the child keys that Fill_Nodes_Statistics adds
                ' to the report tree.
                Case "PurcStatDistSum".ToUpper
                    Report_PurcStatDistSum()
                Case "PurcStatDistMonSum".ToUpper
                    Report_PurcStatDistMonSum()
                Case "PurcStatDistInvSum".ToUpper
                    Report_PurcStatDistInvSum()
                Case "PurcStatDistInvProdDtl".ToUpper
                    Report_PurcStatDistInvProdDtl()

                Case "PurcStatbrandSum".ToUpper
                    Report_PurcStatBrandSum()
                Case "PurcStatMajorsum".ToUpper
                    Report_PurcStatMajorSum()
                Case "PurcStatMinorsum".ToUpper
                    Report_PurcStatMinorSum()
                Case "PurcStatInterSum".ToUpper
                    Report_PurcStatInterSum()
            End Select
            ' SendKeys sends a Tab keystroke to whichever window is active, moving focus to the
            ' next control in tab order. It runs after every Select, including a code that matched
            ' no report, but it is skipped if an exception went to the Catch.
            SendKeys.Send("{Tab}")
        Catch ex As Exception
            ' The form name and method name are passed so ShowErrorMsg can identify where the
            ' failure happened.
            ShowErrorMsg(Me.Name, "Show_Report", ex)
        End Try

    End Sub

#End Region

End Class
