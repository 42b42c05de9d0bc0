' Fills the report-selection tree Tv_RepBar for one report family per call, such as purchases,
' receipt notes, returns, stock transfers in and out, annexures, sales frequency and audits. Each
' Fill_Nodes_ method first appends bold, themed category nodes at the root. It then finds each
' category by its Name key and adds leaf entries whose key, given as the first Add argument,
' becomes the leaf's Name. The methods share the form's Tv_RepBar, the MyTheme colours and, for
' purchases, the global Installed_Business_Type. Every method ends by expanding the whole tree and
' setting its font and full-row selection.
Imports RawPrint.IRawPrinter
Imports RawPrint
Imports ElviLin.Mod_Message
Imports ElviLin.Cls_ColorTheme1
Imports ElviLin.Cls_CompFont
Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the bill-wise purchase menu: Summary, Detail and Acknowledgement roots, plus an LR
    ''' root for the Apparel and HyperMarket business types only. Roots are added first because the
    ''' child lookups below find them by the Name set here. A root lookup that finds nothing returns
    ''' Nothing, and the following Add call then throws. That exception goes to the Catch block,
    ''' which leaves the nodes already added in place.
    ''' </summary>
    Private Sub Fill_Nodes_Billwise()
        Try

            ' Each root gets Verdana 10 bold and the theme's grid selection colours. NodeFont
            ' overrides the tree-wide Verdana 9 font set at the end, so roots stand out from
            ' leaves.
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "PurcSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "PurcDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Acknowledgement"
                .Name = "PurcAck"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            ' Both comparisons are always evaluated because the operator is Or. The result is True
            ' for either business type, which adds a fourth root.
            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                Tn = New TreeNode
                With Tn
                    .Text = "Lr Entry"
                    .Name = "PurcLR"
                    .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = MyTheme.UserColourGridBackSelectColor
                    .ForeColor = MyTheme.UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)
            End If
            ' Nodes(key) on the tree's root collection searches only the top level and returns the
            ' first node with that key. Because nothing here clears the tree, a root left from an
            ' earlier fill with the same Name would receive these children instead.
            With Tv_RepBar
                .Nodes("PurcSum").Nodes.Add("MonSum", "Monthly Summary")
                .Nodes("PurcSum").Nodes.Add("DailySum", "Daily Summary")
                .Nodes("PurcDtl").Nodes.Add("Detail", "Purchase Detail")
                .Nodes("PurcDtl").Nodes.Add("DistGrpDtl", "Distributor wise Detail")
                .Nodes("PurcAck").Nodes.Add("AckPendSum", "Pending Summary")
                .Nodes("PurcAck").Nodes.Add("AckPend", "Pending Detail")
                .Nodes("PurcAck").Nodes.Add("AckClos", "Closed Detail")

                ' The same business-type test as above decides whether the LR leaves are added. If
                ' the two tests ever disagreed, Nodes("PurcLr") would be Nothing and the method
                ' would end in the error handler.
                If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                    ' The root was named "PurcLR" but is looked up as "PurcLr". This works because
                    ' TreeNodeCollection key matching ignores case.
                    .Nodes("PurcLr").Nodes.Add("LRPendSum", "Pending Summary")
                    .Nodes("PurcLr").Nodes.Add("LRPend", "Pending Detail")
                    .Nodes("PurcLr").Nodes.Add("LRStatus", "LR Status")
                    .Nodes("PurcLr").Nodes.Add("LRClosed", "Closed Detail")
                End If
                ' ExpandAll runs after every child is added, so all leaves appear without the user
                ' clicking the roots.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ' Any failure is reported with the form name and this method's name; nothing is
            ' rethrown to the caller.
            ShowErrorMsg(Me.Name, "Fill_Nodes_Billwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the item-wise purchase menu with four roots: Summary, Detail, Tax and Reorder.
    ''' Reorder holds a single distributor leaf. Unlike the bill-wise version, no business-type test
    ''' applies here.
    ''' </summary>
    Private Sub Fill_Nodes_Itemwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "ProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "ProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Tax"
                .Name = "Tax"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Reorder"
                .Name = "Reorder"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            With Tv_RepBar
                ' The first leaf reuses the root's key "ProdSum". Later Nodes("ProdSum") calls
                ' still return the root, because the tree-level indexer does not search child
                ' nodes.
                .Nodes("ProdSum").Nodes.Add("ProdSum", "Product Summary")
                .Nodes("ProdSum").Nodes.Add("MfrSum", "Mfr Summary")
                .Nodes("ProdSum").Nodes.Add("BrandSum", "Brand Summary")
                .Nodes("ProdSum").Nodes.Add("MajorSum", "Major Summary")
                .Nodes("ProdSum").Nodes.Add("MinorSum", "Minor Summary")
                .Nodes("ProdSum").Nodes.Add("InterSum", "Inter Summary")
                .Nodes("ProdSum").Nodes.Add("FloorSum", "Floor Summary")
                .Nodes("ProdDtl").Nodes.Add("ProdDetail", "Product Detail")
                .Nodes("ProdDtl").Nodes.Add("CostVarDetail", "Cost Varience")
                ' Leaves under Detail mix purchase-order and stock views. Each is told apart only
                ' by its key, for example "PurcvsPo" or "Purc_Inv_dtl", since the displayed text
                ' may differ in spelling or case.
                .Nodes("ProdDtl").Nodes.Add("PurcvsPo", "Purc vs Po")
                .Nodes("ProdDtl").Nodes.Add("PoSummary", "Po Summary")
                .Nodes("ProdDtl").Nodes.Add("PoDtl", "Po Detail")
                .Nodes("ProdDtl").Nodes.Add("Purc_Inv_dtl", "Purchase Invoice Wise Stock")
                .Nodes("Tax").Nodes.Add("TaxSum", "Tax Summary")
                .Nodes("Tax").Nodes.Add("TaxDtl", "Tax Detail")
                .Nodes("Reorder").Nodes.Add("ReorderDist", "Distributor wise Item")
                ' The tree font is set after the nodes exist. Leaves without their own NodeFont
                ' draw in this Verdana 9 regular font, while the roots keep their bold 10-point
                ' font.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Itemwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the bill-wise receipt-note menu with two roots. Summary gets monthly and daily
    ''' leaves, and Detail gets one leaf. All keys carry the "PurRn" prefix, so they do not collide
    ''' with the purchase keys if both menus ever share the tree.
    ''' </summary>
    Private Sub Fill_Nodes_PurRn_Billwise()
        Try

            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "PurRnSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "PurRnDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            With Tv_RepBar
                ' Adding through Nodes(key) requires the roots above to have been appended
                ' already. Moving these lines above the root creation would make each lookup
                ' return Nothing.
                .Nodes("PurRnSum").Nodes.Add("PurRnMonSum", "Monthly Summary")
                .Nodes("PurRnSum").Nodes.Add("PurRnDailySum", "Daily Summary")
                .Nodes("PurRnDtl").Nodes.Add("PurRnDetail", "Receipt Note Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_PurRn_Billwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the item-wise receipt-note menu: one Product Summary leaf and one Product Detail
    ''' leaf, each under its own root.
    ''' </summary>
    Private Sub Fill_Nodes_PurRn_Itemwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "PurRnProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "PurRnProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            With Tv_RepBar
                ' The leaf key equals its root's key, "PurRnProdSum". As with the item-wise
                ' purchase menu, the root-level lookup is unaffected because child keys are not
                ' searched.
                .Nodes("PurRnProdSum").Nodes.Add("PurRnProdSum", "Product Summary")
                .Nodes("PurRnProdDtl").Nodes.Add("PurRnProdDetail", "Product Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_PurRn_Itemwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the bill-wise purchase-return menu with the same shape as the receipt-note one:
    ''' monthly and daily summaries plus one detail leaf. All keys use the "PRet" prefix.
    ''' </summary>
    Private Sub Fill_Nodes_PRet_Billwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "PRetSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "PRetDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            With Tv_RepBar
                .Nodes("PRetSum").Nodes.Add("PRetMonSum", "Monthly Summary")
                .Nodes("PRetSum").Nodes.Add("PRetDailySum", "Daily Summary")
                .Nodes("PRetDtl").Nodes.Add("PRetDetail", "Purchase Return Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_PRet_Billwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the item-wise purchase-return menu with three roots: Summary, Detail and a Tax root
    ''' holding summary and detail leaves.
    ''' </summary>
    Private Sub Fill_Nodes_PRet_Itemwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "PRetProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "PRetProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            ' The Tax root is named "PRetTax" rather than "Tax". This keeps its key distinct from
            ' the item-wise purchase Tax root.
            Tn = New TreeNode
            With Tn
                .Text = "Tax"
                .Name = "PRetTax"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            With Tv_RepBar
                ' As in the other item-wise menus, the product summary leaf repeats its root's key
                ' "PRetProdSum".
                .Nodes("PRetProdSum").Nodes.Add("PRetProdSum", "Product Summary")
                .Nodes("PRetProdDtl").Nodes.Add("PRetProdDetail", "Product Detail")
                .Nodes("PRetTax").Nodes.Add("PRetTaxSum", "Tax Summary")
                .Nodes("PRetTax").Nodes.Add("PRetTaxDtl", "Tax Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_PRet_Itemwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a single Annexure root holding seven numbered annexure leaves. The leaves are not
    ''' numbered consecutively: the sequence is 1, 3, 5, 7, 15, 19 and 21.
    ''' </summary>
    Private Sub Fill_Nodes_Annexure()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Annexure"
                .Name = "Annexure"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            With Tv_RepBar
                ' Each leaf key is the word "Annexure" plus its number. The displayed text inserts
                ' a space before the number, so code that tests the selection must compare the
                ' key, not the text.
                .Nodes("Annexure").Nodes.Add("Annexure1", "Annexure 1")
                .Nodes("Annexure").Nodes.Add("Annexure3", "Annexure 3")
                .Nodes("Annexure").Nodes.Add("Annexure5", "Annexure 5")
                .Nodes("Annexure").Nodes.Add("Annexure7", "Annexure 7")
                .Nodes("Annexure").Nodes.Add("Annexure15", "Annexure 15")
                .Nodes("Annexure").Nodes.Add("Annexure19", "Annexure 19")
                .Nodes("Annexure").Nodes.Add("Annexure21", "Annexure 21")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Annexure", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the bill-wise stock-transfer-in menu. Summary gets monthly and daily leaves, and
    ''' Detail gets a single transfer detail leaf, all with keys prefixed "Sti".
    ''' </summary>
    Private Sub Fill_Nodes_Sti_Billwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "StiSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "StiDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            With Tv_RepBar
                .Nodes("StiSum").Nodes.Add("StiMonSum", "Monthly Summary")
                .Nodes("StiSum").Nodes.Add("StiDailySum", "Daily Summary")
                .Nodes("StiDtl").Nodes.Add("StiDetail", "Stock Transfer In Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Sti_Billwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the item-wise stock-transfer-in menu, with one product leaf under each of its two
    ''' roots.
    ''' </summary>
    Private Sub Fill_Nodes_Sti_Itemwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "StiProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "StiProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            With Tv_RepBar
                ' The leaf key repeats the root key "StiProdSum"; the root lookup still returns
                ' the top-level node.
                .Nodes("StiProdSum").Nodes.Add("StiProdSum", "Product Summary")
                .Nodes("StiProdDtl").Nodes.Add("StiProdDetail", "Product Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Sti_Itemwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the bill-wise stock-transfer-out menu, mirroring the transfer-in one with keys
    ''' prefixed "Sto".
    ''' </summary>
    Private Sub Fill_Nodes_Sto_Billwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "StoSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "StoDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            With Tv_RepBar
                .Nodes("StoSum").Nodes.Add("StoMonSum", "Monthly Summary")
                .Nodes("StoSum").Nodes.Add("StoDailySum", "Daily Summary")
                .Nodes("StoDtl").Nodes.Add("StoDetail", "Stock Transfer Out Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Sto_Billwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the item-wise stock-transfer-out menu, with one product leaf under each of its two
    ''' roots.
    ''' </summary>
    Private Sub Fill_Nodes_Sto_Itemwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Summary"
                .Name = "StoProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            Tn = New TreeNode
            With Tn
                .Text = "Detail"
                .Name = "StoProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)
            With Tv_RepBar
                ' The leaf key repeats the root key "StoProdSum"; the tree-level indexer still
                ' resolves the root.
                .Nodes("StoProdSum").Nodes.Add("StoProdSum", "Product Summary")
                .Nodes("StoProdDtl").Nodes.Add("StoProdDetail", "Product Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_Sto_Itemwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the smallest menu: a Sales Frequency root with one Product leaf.
    ''' </summary>
    Private Sub Fill_Nodes_SalFre_Itemwise()
        Try
            Dim Tn As New TreeNode
            With Tn
                .Text = "Sales Frequency"
                .Name = "SalFreSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            With Tv_RepBar
                ' The leaf's key "SalFreProdSum" identifies the choice, while its text is just
                ' "Product".
                .Nodes("SalFreSum").Nodes.Add("SalFreProdSum", "Product")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Nodes_SalFre_Itemwise", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the audit menu with three roots, one each for purchases, receipt notes and purchase
    ''' returns. Each root gets a summary leaf and a detail leaf, six leaves in all.
    ''' </summary>
    Private Sub Fill_Nodes_Audit()
        Try

            Dim Tn As New TreeNode
            With Tn
                .Text = "Audit Purchase"
                .Name = "PurcAudit"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Audit Receipt Note"
                .Name = "RNAudit"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New TreeNode
            With Tn
                .Text = "Audit Purchase Return"
                .Name = "PRAudit"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = MyTheme.UserColourGridBackSelectColor
                .ForeColor = MyTheme.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)


            ' Each pair of leaves uses its root's key as a prefix with "Sum" or "Dtl" appended.
            ' For example, "RNAudit" gives "RNAuditSum" and "RNAuditDtl".
            With Tv_RepBar
                .Nodes("PurcAudit").Nodes.Add("PurcAuditSum", "Purchase Summary")
                .Nodes("PurcAudit").Nodes.Add("PurcAuditDtl", "Purchase Detail")
                .Nodes("RNAudit").Nodes.Add("RNAuditSum", "Receipt Note Summary")
                .Nodes("RNAudit").Nodes.Add("RNAuditDtl", "Receipt Note Detail")
                .Nodes("PRAudit").Nodes.Add("PRAuditSum", "Purc Return Summary")
                .Nodes("PRAudit").Nodes.Add("PRAuditDtl", "Purc Return Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            ' As in every method here, the error is reported under this method's name. The tree
            ' keeps whatever roots and leaves were added before the failure.
            ShowErrorMsg(Me.Name, "Fill_Nodes_Audit", ex)
        End Try
    End Sub
End Class
