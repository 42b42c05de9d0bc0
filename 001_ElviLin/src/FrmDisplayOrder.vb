''' <summary>
''' Display order master (menu 2011): sets Maj_Order of the major categories and Item_Order of their
''' items, the orders FrmMain.CreateItemTable sorts the POS category and product buttons by. The left
''' list holds the categories, the right list the items of the category picked on the left; only the
''' Order column is typed into. The function keys save, reload and exit.
''' </summary>
Public Class FrmDisplayOrder

#Region "Class Variable"
    ''' <summary>Screen code of the function-key rows (mast_func_key_value) of this form.</summary>
    Private Const ScreenCode As Integer = 81
    Dim MyTheme As New Cls_ColorTheme
    Dim Category_Dv As DataView
    Dim Item_Dv As DataView
    ''' <summary>
    ''' Set when a wrong order has just been refused with a message. Mono leaves the list again as
    ''' the main window takes the focus back from the message, which commits the cell once more;
    ''' that pass refuses the order without a second message.
    ''' </summary>
    Dim Wrong_Order_Shown As Boolean
#End Region

#Region "Class Constructors"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region

    '--- Form Load ---
    Private Sub FrmDisplayOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyTheme.UserColourTheme = Def_MyColour
        MyTheme.SetThemes(Me, True, False)
        ' Mono gives a maximized MDI child its maximized size only after Load; the layout in
        ' DesignForm needs it now, as Windows gives it.
        If Me.WindowState = FormWindowState.Maximized And Me.IsMdiChild Then Me.ClientSize = Me.Parent.ClientSize
        DesignForm()
        ClearAll()
    End Sub

    '--- Form Key Down ---
    Private Sub FrmDisplayOrder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                e.Handled = True
                ExitScreen()
                Exit Sub
            End If
            If (CInt(e.KeyCode) >= 112 And CInt(e.KeyCode) <= 123) Or e.Control = True Or e.Shift = True Or e.Alt = True Then
                Dim funct_key As Integer = 0
                If e.Shift = True Then funct_key = funct_key + 1
                If e.Control = True Then funct_key = funct_key + 2
                If e.Alt = True Then funct_key = funct_key + 4
                If funct_key <= 7 And funct_key <> 4 And functkeypost <> funct_key Then
                    Select Case funct_key
                        Case 1 : FuncKey_Type.Text = "Shift"
                        Case 2 : FuncKey_Type.Text = "Ctrl"
                        Case 3 : FuncKey_Type.Text = "Ctr Shf"
                        Case 5 : FuncKey_Type.Text = "Shf Alt"
                        Case 6 : FuncKey_Type.Text = "Ctr Alt"
                        Case 7 : FuncKey_Type.Text = "C+S Alt"
                    End Select
                    Set_Function_Key(GrpFuncKey, ScreenCode, funct_key)
                    functkeypost = funct_key
                End If
                Dim Function_Key_Program_Code As Integer = Get_Function_Prg_Code(GrpFuncKey, CInt(e.KeyCode) - 111, ScreenCode)
                If Function_Key_Program_Code <> 0 Then
                    e.Handled = True
                    FunctionKey_Action(funct_key, Function_Key_Program_Code)
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmDisplayOrder_KeyDown", ex)
        End Try
    End Sub

    '--- Form Key Up ---
    Private Sub FrmDisplayOrder_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmDisplayOrder_KeyUp", ex)
        End Try
    End Sub

    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        Try
            Dim Index As Integer = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
            If Index = 0 Then Exit Sub
            FunctionKey_Action(functkeypost, Index)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub

    ''' <summary>Program codes are (screen code × 10) + 2 save, + 3 reload, + 4 exit.</summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
            Select Case keyvalue
                Case 812
                    If UpdateData() = True Then Call ClearAll()
                Case 813
                    Call ClearAll()
                Case 814
                    Call ExitScreen()
            End Select
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try
    End Sub

    '--- Design Screen ---
    Sub DesignForm()
        Try
            Set_FormHead_Label(Lblformhead, Me.Width, "Display Order Master", MyTheme)
            Set_Title_Label(LblTitle_Category, " Category", MyTheme)
            Set_Title_Label(LblTitle_Item, " Item", MyTheme)
            Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)

            ' The two lists share the room between the header and the key strip.
            With Panel1
                .Top = Lblformhead.Top + Lblformhead.Height + 10
                .Height = GrpFuncKey.Top - .Top - 10
                .Left = (Me.ClientSize.Width - .Width) / 2
            End With
            DgvCategory.Height = Panel1.ClientSize.Height - DgvCategory.Top
            DgvItem.Height = Panel1.ClientSize.Height - DgvItem.Top

            For Each Dgv As DataGridView In New DataGridView() {DgvCategory, DgvItem}
                With Dgv
                    .SelectionMode = DataGridViewSelectionMode.CellSelect
                    .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                    .EnableHeadersVisualStyles = False
                    .DefaultCellStyle.BackColor = MyTheme.UserColourGridBackColor
                    .DefaultCellStyle.ForeColor = MyTheme.UserColourGridForeColor
                    .AlternatingRowsDefaultCellStyle.BackColor = MyTheme.UserColourGridAlternateRow1Color
                End With
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the categories and items again, in the order the POS shows them (an order of 0 or less
    ''' comes last, as 999), dropping unsaved changes.
    ''' </summary>
    Private Sub ClearAll()
        Try
            Sql = "Select Maj_Code, Maj_Id, Maj_Name, Maj_Order from Mast_Category_Major"
            Sql &= " where Maj_Status = 1"
            Sql &= " Order by Case when Maj_Order > 0 then Maj_Order else 999 end, Maj_Name"
            Con.Remove_DataTable("DisplayOrder_Category", False)
            Con.Fill_DataSet(Sql, "DisplayOrder_Category", False)
            Category_Dv = New DataView(Con.Con_DataSet.Tables("DisplayOrder_Category"), "", "", DataViewRowState.CurrentRows)

            Sql = "Select Item_Code, Item_Id, Item_Name, Item_Order, Item_Cat_Major from Mast_Item"
            Sql &= " where Item_Status = 1"
            Sql &= " Order by Case when Item_Order > 0 then Item_Order else 999 end, Item_Name"
            Con.Remove_DataTable("DisplayOrder_Item", False)
            Con.Fill_DataSet(Sql, "DisplayOrder_Item", False)
            Item_Dv = New DataView(Con.Con_DataSet.Tables("DisplayOrder_Item"), "Item_Cat_Major = -1", "", DataViewRowState.CurrentRows)

            Set_Grid(DgvCategory, Category_Dv, "Maj_Code", "Id,Name,Order")
            Set_Grid(DgvItem, Item_Dv, "Item_Code", "Id,Name,Order,")
            DgvItem.Columns("Item_Cat_Major").Visible = False
            Show_Items()
            If DgvCategory.Visible And DgvCategory.Enabled Then DgvCategory.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex)
        End Try
    End Sub

    ''' <summary>Binds a list: the code column hidden, then the captions given, only the last (order) column typed into.</summary>
    Private Sub Set_Grid(ByVal Dgv As DataGridView, ByVal Dv As DataView, ByVal Code_Column As String, ByVal Captions As String)
        With Dgv
            .DataSource = Dv
            .Columns(Code_Column).Visible = False
            Dim Caption() As String = Captions.Split(",")
            For I As Integer = 1 To .Columns.Count - 1
                .Columns(I).HeaderText = Caption(I - 1)
                .Columns(I).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(I).ReadOnly = (I <> 3)
            Next
            .Columns(1).Width = .ClientSize.Width * 0.2
            .Columns(3).Width = .ClientSize.Width * 0.2
            .Columns(2).Width = .ClientSize.Width - .Columns(1).Width - .Columns(3).Width - SystemInformation.VerticalScrollBarWidth - 3
        End With
    End Sub

    ''' <summary>Shows the items of the category holding the current cell on the left.</summary>
    Private Sub Show_Items()
        If Item_Dv Is Nothing Then Exit Sub
        If DgvCategory.CurrentRow Is Nothing Then
            Item_Dv.RowFilter = "Item_Cat_Major = -1"
        Else
            Item_Dv.RowFilter = "Item_Cat_Major = " & Val(DgvCategory.Item("Maj_Code", DgvCategory.CurrentRow.Index).Value & "")
            LblTitle_Item.Text = " Item - " & DgvCategory.Item("Maj_Name", DgvCategory.CurrentRow.Index).Value & ""
        End If
    End Sub

    Private Sub DgvCategory_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DgvCategory.CurrentCellChanged
        Show_Items()
    End Sub

    Private Sub Dgv_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DgvCategory.DataError, DgvItem.DataError
        If Wrong_Order_Shown Then Wrong_Order_Shown = False : e.Cancel = True : Exit Sub
        Bp_Confirm("Order must be a whole number", "Display Order", MessageBoxIcon.Error)
        Wrong_Order_Shown = True
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Mono's list keeps the keys typed into a cell being edited from the form's KeyPreview, so the
    ''' cell's editor hands them to the form's key handler (F6 saves while still typing).
    ''' </summary>
    Private Sub Dgv_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DgvCategory.EditingControlShowing, DgvItem.EditingControlShowing
        RemoveHandler e.Control.KeyDown, AddressOf FrmDisplayOrder_KeyDown
        AddHandler e.Control.KeyDown, AddressOf FrmDisplayOrder_KeyDown
    End Sub

    ''' <summary>Writes the changed orders of both lists in one transaction.</summary>
    Private Function UpdateData() As Boolean
        Try
            DgvCategory.EndEdit()
            DgvItem.EndEdit()
            ' The row being typed in stays a proposed edit until its list commits it.
            BindingContext(Category_Dv).EndCurrentEdit()
            BindingContext(Item_Dv).EndCurrentEdit()
            Con.Open()
            Con.BeginTransaction()
            For Each Row As DataRow In Con.Con_DataSet.Tables("DisplayOrder_Category").Rows
                If Row.RowState = DataRowState.Modified Then
                    Con.Execute("Update Mast_Category_Major set Maj_Order = " & Val(Row("Maj_Order") & "") & ", Ts = Getdate() where Maj_Code = " & Val(Row("Maj_Code") & ""))
                End If
            Next
            For Each Row As DataRow In Con.Con_DataSet.Tables("DisplayOrder_Item").Rows
                If Row.RowState = DataRowState.Modified Then
                    Con.Execute("Update Mast_Item set Item_Order = " & Val(Row("Item_Order") & "") & ", Ts = Getdate() where Item_Code = " & Val(Row("Item_Code") & ""))
                End If
            Next
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    '--- Exit Screen ---
    Private Sub ExitScreen()
        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ExitScreen", ex)
        End Try
    End Sub

End Class
