' Builds the single grid Bp_Menu in one of three layouts chosen by Prop_Security_type: a
' Configuration list, a UserManager list, or a third layout built on the FlexMnu_Rights column
' names whose visible columns then vary by security variant. Each layout sizes the grid to fill
' Pan_Fill and creates its text columns by index through ColumnCount. It then names and tags those
' columns, appends typed combo or checkbox columns, and sets column widths as fractions of the
' grid width. The Configuration and UserManager layouts then call their own fill routines, while
' the third layout ends by hiding columns for its variant. In every layout the same six grid event
' handlers are attached last, and any exception is reported through ShowErrorMsg.
Imports Jalreren.Data
Imports Jalreren.UtilityClass
Imports Jalreren.Tools

Partial Public Class FrmRoleRights
    Inherits Form

    ''' <summary>
    ''' Must run after Pan_Fill has its final client size, because the grid's height and width, and
    ''' every column width derived from them, are read once here and are not recomputed by this
    ''' method. Bp_Menu must be the custom grid type that exposes Sno_Name, First_Column,
    ''' Track_Current_Row and Restrict_New_Rows.
    ''' </summary>
    Sub Design_Bp_Menu()
        Try
            With Bp_Menu
                ' Configuration and UserManager each have their own column set. Every other
                ' Prop_Security_type value falls to the Else layout, which then adjusts visibility
                ' for four named variants.
                If Prop_Security_type = FrmRoleRights.Role_Security_Type.Configuration Then
                    ' RowCount is set before ColumnCount, and ColumnCount then creates plain text
                    ' box columns up to FlexCfg_Cols. The code below indexes columns 0 to 10, so
                    ' FlexCfg_Cols must be at least 11; otherwise Columns(n) throws and the Catch
                    ' reports it before any handler is attached.
                    .RowCount = 1
                    .ColumnCount = FlexCfg_Cols
                    ' Sno_Name and First_Column receive column-name constants before any column
                    ' carries those names. The names are assigned further down in this same
                    ' branch, to column 0 and column 4.
                    .Sno_Name = FlexCfg_Sno
                    .First_Column = FlexCfg_Caption
                    .Track_Current_Row = True
                    .Restrict_New_Rows = True
                    .ScrollBars = ScrollBars.Vertical
                    .BorderStyle = BorderStyle.None
                    ' The explicit 36-pixel header height below holds only because the size mode
                    ' is EnableResizing rather than an AutoSize mode.
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                    .ColumnHeadersHeight = 36
                    .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font("Verdana", 9, FontStyle.Bold)
                    .Font = New Drawing.Font("Verdana", 9, FontStyle.Regular)
                    .RowTemplate.MinimumHeight = 30
                    .Top = 0
                    .Left = 0
                    ' Top is set to 0 first so that Height equals the panel's full client height.
                    ' Width is set before the columns because every column width below is a
                    ' fraction of Bp_Menu.Width.
                    .Height = Me.Pan_Fill.ClientSize.Height - .Top
                    .Width = Me.Pan_Fill.ClientSize.Width
                    ' Inside the nested With blocks the leading dot refers to the column, so the
                    ' grid width has to be named explicitly as Bp_Menu.Width.
                    With .Columns(0)
                        .Name = FlexCfg_Sno
                        .HeaderText = "Sno"
                        .Tag = "Disabled"
                        ' The visible widths in this layout are Sno 0.1, Caption 0.7 and Value
                        ' 0.2, which add up to the whole grid. For a 1000-pixel grid that gives
                        ' 100, 700 and 200 pixels. Hidden columns keep their default width but
                        ' take no space.
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    ' This column is hidden, like columns 2, 3, 5 to 8 and 10. Hidden columns
                    ' still hold cell values, and each one is named so it can be found with
                    ' Columns.Item(name) rather than by position.
                    With .Columns(1)
                        .Name = FlexCfg_Screen_Code
                        .HeaderText = "Screen_Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(2)
                        .Name = FlexCfg_KeyValue
                        .HeaderText = "Key_Value"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(3)
                        .Name = FlexCfg_Group
                        .HeaderText = "Group"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(4)
                        .Name = FlexCfg_Caption
                        .HeaderText = "Name"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.7
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(5)
                        .Name = FlexCfg_Data_Type
                        .HeaderText = "Data_Type"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(6)
                        .Name = FlexCfg_LovString
                        .HeaderText = "Lov_String"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(7)
                        .Name = FlexCfg_MinValue
                        .HeaderText = "Min_Value"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(8)
                        .Name = FlexCfg_MaxValue
                        .HeaderText = "Max_Value"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    ' Column 9 is the only column in this layout tagged TabStop; every other one
                    ' is tagged Disabled.
                    With .Columns(9)
                        .Name = FlexCfg_Value
                        .HeaderText = "Value"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.2
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(10)
                        .Name = FlexCfg_Help
                        .HeaderText = "Help"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    ' Selection is cleared and Fill_Configure is called only after all eleven
                    ' indexed columns have been named and sized.
                    Bp_Menu.ClearSelection()
                    Fill_Configure()
                ElseIf Prop_Security_type = FrmRoleRights.Role_Security_Type.UserManager Then
                    .RowCount = 1
                    ' This uses the same frame as the Configuration branch, but the code indexes
                    ' only text columns 0 to 3, so FlexMu_Cols must be at least 4. The Role,
                    ' Company, Admin and Active columns are appended afterwards with Columns.Add,
                    ' because ColumnCount can only create text box columns.
                    .ColumnCount = FlexMu_Cols
                    .Sno_Name = FlexMu_Sno
                    .First_Column = FlexMu_User_Name
                    .Track_Current_Row = True
                    .Restrict_New_Rows = True
                    .ScrollBars = ScrollBars.Vertical
                    .BorderStyle = BorderStyle.None
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                    .ColumnHeadersHeight = 36
                    .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font("Verdana", 9, FontStyle.Bold)
                    .Font = New Drawing.Font("Verdana", 9, FontStyle.Regular)
                    .RowTemplate.MinimumHeight = 30
                    .Top = 0
                    .Left = 0
                    .Height = Me.Pan_Fill.ClientSize.Height - .Top
                    .Width = Me.Pan_Fill.ClientSize.Width
                    ' The width fractions here sum to the whole grid under either license. Without
                    ' multi-company: Sno 0.05 + User ID 0.1 + User Name 0.3 + Role 0.35 + Admin
                    ' 0.1 + Active 0.1 = 1.0. With it, Role drops to 0.2 and the visible Company
                    ' column takes 0.15, which again totals 1.0.
                    With .Columns(0)
                        .Name = FlexMu_Sno
                        .HeaderText = "Sno"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.05
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(1)
                        .Name = FlexMu_User_Code
                        .HeaderText = "Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(2)
                        .Name = FlexMu_User_ID
                        .HeaderText = "User ID"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(3)
                        .Name = FlexMu_User_Name
                        .HeaderText = "User Name"
                        ' User Name is tagged TABSTOPALPHA, while User ID beside it is Disabled
                        ' and the appended columns use TABSTOP or TabStop.
                        .Tag = "TABSTOPALPHA"
                        .Width = Bp_Menu.Width * 0.3
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    ' This is a combo box column rather than a text column, so its cells take
                    ' values from its item list. It is configured completely before being added to
                    ' the grid.
                    Dim cb As New DataGridViewComboBoxColumn
                    With cb
                        .Name = FlexMu_Role_Code
                        .HeaderText = "Role"
                        .Tag = "TABSTOP"
                        .Width = Bp_Menu.Width * 0.35
                        ' With the multi-company module installed, the Role column gives up 0.15
                        ' of the grid width, exactly the width the Company column then uses. For a
                        ' 1000-pixel grid, Role goes from 350 to 200 pixels and Company takes 150.
                        If Mod_License.Inst_Module_Multi_Company = True Then
                            .Width = Bp_Menu.Width * 0.2
                        End If
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .FlatStyle = FlatStyle.Flat
                        ' Fill_Role receives the column object while it is still detached, so
                        ' whatever it sets on the column is in place before Columns.Add puts it in
                        ' the grid.
                        Fill_Role(cb)
                    End With
                    .Columns.Add(cb)
                    ' The Company column is always added and only hidden without the multi-company
                    ' module, so the grid has the same set of column names under both licenses.
                    Dim cbo As New DataGridViewComboBoxColumn
                    With cbo
                        .Name = FlexMu_CompCode
                        .HeaderText = "Company"
                        .Tag = "TABSTOP"
                        .Width = Bp_Menu.Width * 0.15
                        If Mod_License.Inst_Module_Multi_Company = False Then
                            .Visible = False
                        End If
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .FlatStyle = FlatStyle.Flat
                        Fill_Company(cbo)
                    End With
                    .Columns.Add(cbo)
                    ' Admin and Active are appended last as checkbox columns, after both combo
                    ' columns.
                    Dim cv As New DataGridViewCheckBoxColumn
                    With cv
                        .Name = FlexMu_Allow_Admin
                        .HeaderText = "Allow Admin Rights"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    .Columns.Add(cv)
                    Dim chk As New DataGridViewCheckBoxColumn
                    With chk
                        .Name = FlexMu_Status
                        .HeaderText = "Active"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    .Columns.Add(chk)
                    Bp_Menu.ClearSelection()
                    ' Fill_User runs only after every column, including both combo columns
                    ' prepared by Fill_Role and Fill_Company, is in the grid.
                    Fill_User()
                Else
                    ' This branch handles every remaining Prop_Security_type value:
                    ' Role_Based_Menu_Security, Role_Based_FunctionKey_Security,
                    ' Role_Based_Privilage_Security, SetPassword_4_Menu, and any other value. Any
                    ' other value keeps this layout without the extra hiding applied at the end.
                    .RowCount = 1
                    ' ColumnCount is the literal 10, matching the text columns 0 to 9 named below.
                    ' Show and Admin Approval are then appended as checkbox columns, giving twelve
                    ' columns in all.
                    .ColumnCount = 10
                    .Sno_Name = FlexMnu_Rights_Sno
                    ' First_Column names the Menu_Name column even in the variants that later hide
                    ' that column.
                    .First_Column = FlexMnu_Rights_Menu_Name
                    .Track_Current_Row = True
                    .Restrict_New_Rows = True
                    .ScrollBars = ScrollBars.Vertical
                    .BorderStyle = BorderStyle.None
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                    .ColumnHeadersHeight = 36
                    .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font("Verdana", 9, FontStyle.Bold)
                    .Font = New Drawing.Font("Verdana", 9, FontStyle.Regular)
                    .RowTemplate.MinimumHeight = 30
                    .Top = 0
                    .Left = 0
                    .Height = Me.Pan_Fill.ClientSize.Height - .Top
                    .Width = Me.Pan_Fill.ClientSize.Width
                    With .Columns(0)
                        .Name = FlexMnu_Rights_Sno
                        .HeaderText = "Sno"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(1)
                        .Name = FlexMnu_Rights_Menu_Code
                        .HeaderText = "Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(2)
                        .Name = FlexMnu_Rights_Menu_Name
                        .HeaderText = "Name"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.7
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    ' Columns 2, 3 and 4 are alternative name displays. The security variant
                    ' decides at the end of this branch which of them stay visible, and their
                    ' widths are set so that each variant's visible columns add up to the grid
                    ' width.
                    With .Columns(3)
                        .Name = FlexMnu_Rights_Prg_Name_Dsiplay
                        .HeaderText = "Name"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.2
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    ' The default of 0.5 suits the FunctionKey variant: Sno 0.1 + Prg_Name_Dsiplay
                    ' 0.2 + this column 0.5 + Show 0.1 + Admin Approval 0.1 = 1.0. The Privilage
                    ' variant also hides Prg_Name_Dsiplay, so this column widens to 0.7 to take
                    ' over that share.
                    With .Columns(4)
                        .Name = FlexMnu_Rights_Prg_Name
                        .HeaderText = "Remarks"
                        .Tag = "Disabled"
                        .Width = Bp_Menu.Width * 0.5
                        If Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
                            .Width = Bp_Menu.Width * 0.7
                        End If
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(5)
                        .Name = FlexMnu_Rights_Role_Code
                        .HeaderText = "RoleCode"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(6)
                        .Name = FlexMnu_Rights_Menu_Parent_Code
                        .HeaderText = "Parent Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(7)
                        .Name = FlexMnu_Rights_Screen_Code
                        .HeaderText = "Screen Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    With .Columns(8)
                        .Name = FlexMnu_Rights_Prg_Code
                        .HeaderText = "Prg Code"
                        .Tag = "Disabled"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    ' The Password column starts hidden and is made visible only in the
                    ' SetPassword_4_Menu variant below.
                    With .Columns(9)
                        .Name = FlexMnu_Rights_Menu_Password
                        .HeaderText = "Password"
                        .Tag = "TabStop Alpha Password"
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    ' Show and Admin Approval are appended after the ten text columns, at
                    ' positions 10 and 11. The variant code below reaches them by name.
                    Dim chk1 As New DataGridViewCheckBoxColumn
                    With chk1
                        .Name = FlexMnu_Rights_Allow
                        .HeaderText = "Show"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    .Columns.Add(chk1)
                    Dim chk2 As New DataGridViewCheckBoxColumn
                    With chk2
                        .Name = FlexMnu_Rights_Admin_Approval
                        .HeaderText = "Admin Approval"
                        .Tag = "TabStop"
                        .Width = Bp_Menu.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    .Columns.Add(chk2)
                    ' Per-variant visibility is applied only after all twelve columns exist,
                    ' because Columns.Item(name) cannot find a column that has not yet been added.
                    Bp_Menu.ClearSelection()
                    ' Role_Based_Menu_Security hides both Prg_Name columns, leaving Sno 0.1 +
                    ' Menu_Name 0.7 + Show 0.1 + Admin Approval 0.1 = 1.0 of the grid width.
                    If Prop_Security_type = Role_Security_Type.Role_Based_Menu_Security Then
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Prg_Name).visible = False
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Prg_Name_Dsiplay).visible = False
                    ElseIf Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security Then
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Menu_Name).visible = False
                    ElseIf Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Menu_Name).visible = False
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Prg_Name_Dsiplay).visible = False
                    ElseIf Prop_Security_type = Role_Security_Type.SetPassword_4_Menu Then
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Admin_Approval).visible = False
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Allow).visible = False
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Prg_Name).visible = False
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Prg_Name_Dsiplay).visible = False
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Menu_Password).visible = True
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Menu_Password).Width = Bp_Menu.Width * 0.1 - 20
                        Bp_Menu.Columns.Item(FlexMnu_Rights_Menu_Name).Width = Bp_Menu.Width * 0.8
                        LblRole.Visible = False
                        CmbRole.Visible = False

                    End If
                End If
            End With
            ' Handlers are attached once the layout is complete, in every mode. AddHandler does
            ' not check for an earlier subscription, so calling this method twice on the same grid
            ' makes each handler run twice per event. An exception earlier in the Try skips these
            ' lines and leaves the grid with no handlers.
            AddHandler Bp_Menu.KeyDown, AddressOf Dgv_KeyDown
            ' CurrentCellDirtyStateChanged fires as soon as a checkbox or combo cell is edited.
            ' The framework raises CellValueChanged for those cells only when the edit is
            ' committed.
            AddHandler Bp_Menu.CurrentCellDirtyStateChanged, AddressOf Dgv_CurrentCellDirtyStateChanged
            AddHandler Bp_Menu.CellValueChanged, AddressOf Dgv_CellValueChanged
            AddHandler Bp_Menu.CellContentClick, AddressOf Dgv_CellContentClick
            AddHandler Bp_Menu.CellValidating, AddressOf Dgv_CellValidating
            AddHandler Bp_Menu.RowEnter, AddressOf Dgv_Rowenter
        Catch ex As Exception
            ' Any failure, such as indexing a column beyond the count ColumnCount created, is
            ' reported with the form name and this method's name and is not rethrown. The form
            ' then keeps running with a partly built grid.
            ShowErrorMsg(Me.Name, "Design_Bp_Menu", ex)
        End Try
    End Sub
End Class
