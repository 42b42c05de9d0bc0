' Stand-in for Relax_Dll.Bp_Lov (outside library): a list of values. A search box (TxtSearch, in
' Pan_Top) over a read-only grid (Mast_Lov) that Display fills from Sql_Query through the connection
' handed to ClsConnection.Initiate_Dll_Connetion, into Con_DataSet.Tables(DataTableName). Typing in
' the search box keeps the rows whose sort column starts with the text; Enter or a double click
' raises Selected with the grid as sender.
Namespace Relax_Dll

    Public Class Bp_Lov
        Inherits UserControl

        Public Event Selected(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Scrolling(ByVal sender As Object, ByVal e As ScrollEventArgs)

        Private ReadOnly Prop_Grid As New DataGridView
        Private ReadOnly Prop_Search As New TextBox
        Private ReadOnly Prop_Top As New Panel
        Private ReadOnly Lbl_Sort As New Label
        Private ReadOnly Lbl_NotFound As New Label
        Private Prop_View As DataView
        Private Prop_Theme As Relax_MsgBox.Cls_ColorTheme.Color_Theme = Relax_MsgBox.Cls_ColorTheme.Color_Theme.Normal
        Private Prop_Touch As Boolean
        Private Prop_Show_Search As Boolean = True
        Private Prop_Show_SortingColumn As Boolean

        Public Sub New()
            With Prop_Top
                .Name = "Pan_Top"
                .Dock = DockStyle.Top
                .Height = 26
                .BorderStyle = BorderStyle.FixedSingle
            End With
            With Lbl_Sort
                .Name = "Lbl_Sort"
                .Dock = DockStyle.Left
                .AutoSize = False
                .Width = 0
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Prop_Search
                .Name = "TxtSearch"
                .Dock = DockStyle.Fill
                .BorderStyle = BorderStyle.FixedSingle
            End With
            Prop_Top.Controls.Add(Prop_Search)
            Prop_Top.Controls.Add(Lbl_Sort)
            With Prop_Grid
                .Name = "Mast_Lov"
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .StandardTab = True
                .EnableHeadersVisualStyles = False
            End With
            With Lbl_NotFound
                .Name = "Lbl_NotFound"
                .Text = "Data not found"
                .AutoSize = True
                .BackColor = Color.Transparent
                .Visible = False
            End With
            Prop_Grid.Controls.Add(Lbl_NotFound)
            Controls.Add(Prop_Grid)
            Controls.Add(Prop_Top)
            AddHandler Prop_Search.TextChanged, AddressOf Search_TextChanged
            AddHandler Prop_Search.KeyDown, AddressOf Search_KeyDown
            AddHandler Prop_Grid.KeyDown, AddressOf Grid_KeyDown
            AddHandler Prop_Grid.KeyPress, AddressOf Grid_KeyPress
            AddHandler Prop_Grid.CellDoubleClick, AddressOf Grid_CellDoubleClick
            AddHandler Prop_Grid.Scroll, AddressOf Grid_Scroll
            AddHandler Prop_Grid.Sorted, AddressOf Grid_Sorted
            AddHandler Prop_Grid.Resize, AddressOf Grid_Resize
            AddHandler Prop_Grid.DataBindingComplete, AddressOf Grid_DataBindingComplete
        End Sub

        Public Sub New(ByVal Theme As Relax_MsgBox.Cls_ColorTheme.Color_Theme)
            Me.New()
            Prop_Theme = Theme
        End Sub

#Region "Connection"
        ''' <summary>The connection handed to ClsConnection.Initiate_Dll_Connetion.</summary>
        Private Shared ReadOnly Property Connection As ClsConnection
            Get
                Return ClsConnection.Dll_Connection
            End Get
        End Property
#End Region

#Region "Parts"
        Public ReadOnly Property Mast_Lov As DataGridView
            Get
                Return Prop_Grid
            End Get
        End Property

        Public ReadOnly Property TxtSearch As TextBox
            Get
                Return Prop_Search
            End Get
        End Property

        Public ReadOnly Property Pan_Top As Panel
            Get
                Return Prop_Top
            End Get
        End Property

        ''' <summary>The rows shown, filtered by Default_Filter and the search text.</summary>
        Public ReadOnly Property Get_DataView As DataView
            Get
                Return Prop_View
            End Get
        End Property
#End Region

#Region "Settings"
        Public Property Allow_Ctrl_Enter As Boolean
        Public Property Allow_Delete As Boolean
        Public Property ChildLOV_AlignLeft As Boolean
        ''' <summary>Comma list of header texts, one per query column in order.</summary>
        Public Property Column_Caption As String
        ''' <summary>When set, several rows can be picked; Selected_Rows then holds their values of this column as &lt;&lt;value&gt;&gt;.</summary>
        Public Property Column_MultiSelect As String
        Public Property Column_Sort As String
        ''' <summary>Asc or Desc, added to Column_Sort.</summary>
        Public Property Column_Sort_Order As String
        ''' <summary>Comma list of widths as parts of the list's width; 0 hides the column.</summary>
        Public Property Column_Width As String
        Public Property DataTableName As String
        ''' <summary>Row filter always applied under the search.</summary>
        Public Property Default_Filter As String
        Public Property Display_SearchFilter As Boolean
        Public Property DisplayFormat As Boolean
        Public Property Regional_FieldName As String
        Public Property Regional_Language As String
        Public Property Regional_Language_FontSize As Integer
        Public Property Return_By_Rows As Boolean
        Public Property Selected_Rows As String = ""
        Public Property Show_Data_not_Found As Boolean
        ''' <summary>Rows to show instead of running Sql_Query.</summary>
        Public Property Sql_DataView As DataView
        Public Property Sql_Query As String

        Public Property Show_Search As Boolean
            Get
                Return Prop_Show_Search
            End Get
            Set(ByVal value As Boolean)
                Prop_Show_Search = value
                Prop_Top.Visible = value
            End Set
        End Property

        ''' <summary>Shows, left of the search box, the caption of the column the search runs on.</summary>
        Public Property Show_SortingColumn As Boolean
            Get
                Return Prop_Show_SortingColumn
            End Get
            Set(ByVal value As Boolean)
                Prop_Show_SortingColumn = value
                Show_Sort_Caption()
            End Set
        End Property

        ''' <summary>Taller rows and a larger font for a touch screen.</summary>
        Public Property Touch_Screen As Boolean
            Get
                Return Prop_Touch
            End Get
            Set(ByVal value As Boolean)
                Prop_Touch = value
                Dim Size As Single = If(value, 12.0!, 8.25!)
                Prop_Grid.Font = New Font("Verdana", Size)
                Prop_Search.Font = New Font("Verdana", Size)
                Prop_Top.Height = If(value, 34, 26)
                Prop_Grid.RowTemplate.Height = If(value, 36, 22)
            End Set
        End Property

        Public Shadows Property Height As Long
            Get
                Return MyBase.Height
            End Get
            Set(ByVal value As Long)
                MyBase.Height = CInt(value)
            End Set
        End Property

        Public Shadows Property Width As Long
            Get
                Return MyBase.Width
            End Get
            Set(ByVal value As Long)
                MyBase.Width = CInt(value)
            End Set
        End Property
#End Region

#Region "Display"
        ''' <summary>Fills the list again from Sql_Query (or Sql_DataView) and clears the search.</summary>
        Public Sub Display()
            Dim Table As DataTable
            If Sql_Query & "" <> "" Then
                Dim Name As String = Table_Name()
                Connection.Remove_DataTable(Name, False)
                Connection.Fill_DataSet(Sql_Query, Name, False)
                Table = Connection.Con_DataSet.Tables(Name)
            ElseIf Sql_DataView IsNot Nothing Then
                Table = Sql_DataView.ToTable
            Else
                Exit Sub
            End If

            Dim Sort As String = Column_Sort & ""
            If Sort <> "" And Column_Sort_Order & "" <> "" Then Sort &= " " & Column_Sort_Order
            Prop_View = New DataView(Table, Default_Filter & "", Sort, DataViewRowState.CurrentRows)

            RemoveHandler Prop_Search.TextChanged, AddressOf Search_TextChanged
            Prop_Search.Text = ""
            AddHandler Prop_Search.TextChanged, AddressOf Search_TextChanged

            With Prop_Grid
                .MultiSelect = Column_MultiSelect & "" <> ""
                .DataSource = Prop_View
            End With
            Set_Captions()
            Size_Columns()
            Show_Sort_Caption()
            Show_NotFound()
        End Sub

        Private Function Table_Name() As String
            If DataTableName & "" <> "" Then Return DataTableName
            Return "Lov_" & Me.Name
        End Function

        Private Sub Set_Captions()
            Dim Captions() As String = (Column_Caption & "").Split(","c)
            For Each Col As DataGridViewColumn In Prop_Grid.Columns
                If Col.Index < Captions.Length And Column_Caption & "" <> "" Then Col.HeaderText = Captions(Col.Index).Trim
            Next
        End Sub

        ''' <summary>Gives each column its part of the grid's width; a width of 0 hides it.</summary>
        Private Sub Size_Columns()
            If Column_Width & "" = "" Then Exit Sub
            Dim Widths() As String = Column_Width.Split(","c)
            Dim Room As Integer = Prop_Grid.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 2
            For Each Col As DataGridViewColumn In Prop_Grid.Columns
                If Col.Index < Widths.Length Then
                    Dim Part As Double = Val(Widths(Col.Index))
                    Col.Visible = Part > 0
                    If Part > 0 Then Col.Width = Math.Max(5, CInt(Room * Part))
                End If
            Next
        End Sub

        Private Sub Show_Sort_Caption()
            Lbl_Sort.Width = 0
            If Not Prop_Show_SortingColumn Then Exit Sub
            Dim Col As DataGridViewColumn = Sort_Column()
            If Col Is Nothing Then Exit Sub
            Lbl_Sort.Text = " " & If(Col.HeaderText.Trim = "", Col.Name, Col.HeaderText.Trim) & " :"
            Lbl_Sort.Width = TextRenderer.MeasureText(Lbl_Sort.Text, Lbl_Sort.Font).Width + 4
        End Sub

        Private Sub Show_NotFound()
            Lbl_NotFound.Visible = Show_Data_not_Found And Prop_View IsNot Nothing AndAlso Prop_View.Count = 0
            If Lbl_NotFound.Visible Then Lbl_NotFound.Location = New Point(10, Prop_Grid.ColumnHeadersHeight + 10)
        End Sub

        ''' <summary>The grid column of the view's first sort key: the column the search runs on.</summary>
        Private Function Sort_Column() As DataGridViewColumn
            If Prop_View Is Nothing Then Return Nothing
            Dim Key As String = Prop_View.Sort.Split(","c)(0).Trim
            If Key = "" Then Return Nothing
            Key = Key.Split(" "c)(0).Trim("["c, "]"c)
            If Not Prop_Grid.Columns.Contains(Key) Then Return Nothing
            Return Prop_Grid.Columns(Key)
        End Function
#End Region

#Region "Theme"
        ''' <summary>Colours the list from the theme given to the constructor (Normal otherwise).</summary>
        Public Sub SetTheme()
            Dim Theme As New Relax_MsgBox.Cls_ColorTheme
            Theme.UserColourTheme = Prop_Theme
            Theme.SetThemes(Me, True, True)
            With Prop_Grid
                .DefaultCellStyle.BackColor = Theme.UserColourGridBackColor
                .DefaultCellStyle.ForeColor = Theme.UserColourGridForeColor
                .AlternatingRowsDefaultCellStyle.BackColor = Theme.UserColourGridAlternateRow1Color
                .DefaultCellStyle.SelectionBackColor = Theme.UserColourGridBackSelectColor
                .DefaultCellStyle.SelectionForeColor = Theme.UserColourGridForeSelectColor
            End With
            Prop_Top.BackColor = Theme.UserColourGridBackFixedColor
            Lbl_Sort.ForeColor = Theme.UserColourGridForeFixedColor
        End Sub
#End Region

#Region "Search and selection"
        Private Sub Search_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Prop_View Is Nothing Then Exit Sub
            Dim Filter As String = Default_Filter & ""
            Dim Col As DataGridViewColumn = Sort_Column()
            If Prop_Search.Text <> "" And Col IsNot Nothing Then
                Dim Find As New System.Text.StringBuilder
                For Each C As Char In Prop_Search.Text
                    If "*%[]".IndexOf(C) >= 0 Then
                        Find.Append("[").Append(C).Append("]")
                    ElseIf C = "'"c Then
                        Find.Append("''")
                    Else
                        Find.Append(C)
                    End If
                Next
                Dim Like_Text As String = "Convert([" & Col.DataPropertyName & "], 'System.String') like '" & Find.ToString & "%'"
                Filter = If(Filter = "", Like_Text, "(" & Filter & ") and " & Like_Text)
            End If
            Prop_View.RowFilter = Filter
            Show_NotFound()
        End Sub

        ''' <summary>Up, Down, PageUp and PageDown in the search box move through the list; Enter selects.</summary>
        Private Sub Search_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown
                    If Prop_Grid.RowCount = 0 Then Exit Sub
                    Dim Row As Integer = If(Prop_Grid.CurrentRow Is Nothing, 0, Prop_Grid.CurrentRow.Index)
                    Dim PageRows As Integer = Math.Max(1, Prop_Grid.DisplayedRowCount(False))
                    Select Case e.KeyCode
                        Case Keys.Up : Row -= 1
                        Case Keys.Down : Row += 1
                        Case Keys.PageUp : Row -= PageRows
                        Case Keys.PageDown : Row += PageRows
                    End Select
                    Move_To(Math.Max(0, Math.Min(Prop_Grid.RowCount - 1, Row)))
                    e.Handled = True
                Case Keys.Enter
                    e.Handled = True : e.SuppressKeyPress = True
                    Raise_Selected()
            End Select
        End Sub

        Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                e.Handled = True : e.SuppressKeyPress = True
                Raise_Selected()
            End If
        End Sub

        ''' <summary>Characters typed on the list go to the search box.</summary>
        Private Sub Grid_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If Char.IsControl(e.KeyChar) Or Not Prop_Top.Visible Then Exit Sub
            Prop_Search.Focus()
            Prop_Search.AppendText(e.KeyChar)
            e.Handled = True
        End Sub

        Private Sub Grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex >= 0 Then Raise_Selected()
        End Sub

        Private Sub Grid_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
            RaiseEvent Scrolling(Prop_Grid, e)
        End Sub

        ''' <summary>A click on a header sorts by that column, and the search follows it.</summary>
        Private Sub Grid_Sorted(ByVal sender As Object, ByVal e As EventArgs)
            Show_Sort_Caption()
            Search_TextChanged(Prop_Search, EventArgs.Empty)
        End Sub

        ''' <summary>Mono builds the columns again when a list filled while hidden is first shown
        ''' (the masters' search tab); captions and widths go on again.</summary>
        Private Sub Grid_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)
            Set_Captions()
            Size_Columns()
        End Sub

        Private Sub Grid_Resize(ByVal sender As Object, ByVal e As EventArgs)
            Size_Columns()
        End Sub

        Private Sub Move_To(ByVal Row As Integer)
            For Each Col As DataGridViewColumn In Prop_Grid.Columns
                If Col.Visible Then
                    Prop_Grid.CurrentCell = Prop_Grid.Item(Col.Index, Row)
                    Exit For
                End If
            Next
        End Sub

        Private Sub Raise_Selected()
            If Prop_Grid.CurrentRow Is Nothing Then Exit Sub
            If Column_MultiSelect & "" <> "" Then
                Selected_Rows = ""
                For Each Row As DataGridViewRow In Prop_Grid.SelectedRows
                    Selected_Rows &= "<<" & Row.Cells(Column_MultiSelect).Value.ToString & ">>"
                Next
            End If
            RaiseEvent Selected(Prop_Grid, EventArgs.Empty)
        End Sub

        ''' <summary>Focus given to the list goes to its search box (or the grid when the box is hidden).</summary>
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If Prop_Top.Visible Then Prop_Search.Focus() Else Prop_Grid.Focus()
        End Sub
#End Region

    End Class

End Namespace
