''' <summary>
''' The program's own editing grid (FrmRoleRights, FrmAlpha_Calc, FrmDistributor). A column's Tag
''' says how it is edited: a Tag holding "Disabled" makes it read-only, one holding "Password" masks
''' it and keeps the typed text in the cell's Tag. A cell tagged "READONLY" takes no typing.
''' </summary>
Public Class Bp_Dgv
    Inherits DataGridView

#Region "Properties"
    Dim Prop_Sno_Name As String = ""
    Dim Prop_First_Column As String = ""
    Dim Prop_Restrict_New_Rows As Boolean
    Dim Prop_Track_Current_Row As Boolean
    Dim Prop_Allow_AlternateColour As Boolean
    Dim Prop_Redraw As Boolean = True

    ''' <summary>Column numbered 1, 2, 3 ... in the rows this grid adds.</summary>
    Public Property Sno_Name() As String
        Get
            Return Prop_Sno_Name
        End Get
        Set(ByVal value As String)
            Prop_Sno_Name = value
        End Set
    End Property

    ''' <summary>Column the cursor starts on in a row this grid adds.</summary>
    Public Property First_Column() As String
        Get
            Return Prop_First_Column
        End Get
        Set(ByVal value As String)
            Prop_First_Column = value
        End Set
    End Property

    ''' <summary>False lets Enter or Down on the last row add a new row.</summary>
    Public Property Restrict_New_Rows() As Boolean
        Get
            Return Prop_Restrict_New_Rows
        End Get
        Set(ByVal value As Boolean)
            Prop_Restrict_New_Rows = value
        End Set
    End Property

    ''' <summary>True colours the row that holds the current cell.</summary>
    Public Property Track_Current_Row() As Boolean
        Get
            Return Prop_Track_Current_Row
        End Get
        Set(ByVal value As Boolean)
            Prop_Track_Current_Row = value
        End Set
    End Property

    Public Property Allow_AlternateColour() As Boolean
        Get
            Return Prop_Allow_AlternateColour
        End Get
        Set(ByVal value As Boolean)
            Prop_Allow_AlternateColour = value
            AlternatingRowsDefaultCellStyle.BackColor = IIf(value, Color.AliceBlue, Color.Empty)
        End Set
    End Property

    ''' <summary>False stops painting until it is set True again.</summary>
    Public Property Redraw() As Boolean
        Get
            Return Prop_Redraw
        End Get
        Set(ByVal value As Boolean)
            Prop_Redraw = value
            If value Then Invalidate()
        End Set
    End Property
#End Region

    ''' <summary>
    ''' From_Row -1 removes every row. Otherwise the rows from From_Row on are removed, or, with a
    ''' Column_Name, only that column's values in them are emptied.
    ''' </summary>
    Public Sub Clear_Rows(ByVal From_Row As Integer, ByVal Column_Name As String)
        If From_Row < 0 Then From_Row = 0
        For Row_Index As Integer = RowCount - 1 To From_Row Step -1
            If Column_Name = "" Then
                Rows.RemoveAt(Row_Index)
            Else
                Item(Column_Name, Row_Index).Value = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' The ValueMember of the list item that Value is, or whose text Value is; Nothing when Value
    ''' is already an item's value or matches no item.
    ''' </summary>
    Private Function List_Value(ByVal Cell As DataGridViewComboBoxCell, ByVal Value As Object) As Object
        Dim Items As IEnumerable = If(Cell.DataSource, Cell.Items)
        Dim Found As Object = Nothing
        For Each List_Item As Object In Items
            Dim Props = System.ComponentModel.TypeDescriptor.GetProperties(List_Item)
            Dim Item_Value As Object = Props.Find(Cell.ValueMember & "", True)?.GetValue(List_Item)
            Dim Item_Text As Object = If(Props.Find(Cell.DisplayMember & "", True)?.GetValue(List_Item), List_Item)
            If Item_Value & "" = Value & "" Then Return Nothing
            If Found Is Nothing And (List_Item Is Value Or Item_Text & "" = Value & "") Then Found = Item_Value
        Next
        Return Found
    End Function

    Private Function Column_Tag(ByVal Column_Index As Integer) As String
        Return UCase(CStr(Columns(Column_Index).Tag) & "")
    End Function

    Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
        If Column_Tag(e.ColumnIndex).Contains("DISABLED") Or UCase(CStr(Item(e.ColumnIndex, e.RowIndex).Tag) & "") = "READONLY" Then
            e.Cancel = True
            Exit Sub
        End If
        MyBase.OnCellBeginEdit(e)
    End Sub

    Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
        If TypeOf e.Control Is TextBox Then
            CType(e.Control, TextBox).UseSystemPasswordChar = Column_Tag(CurrentCell.ColumnIndex).Contains("PASSWORD")
        End If
        MyBase.OnEditingControlShowing(e)
    End Sub

    ''' <summary>A password cell shows one star per character.</summary>
    Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            If Column_Tag(e.ColumnIndex).Contains("PASSWORD") And Not IsNothing(e.Value) Then
                e.Value = New String("*"c, Len(e.Value & ""))
                e.FormattingApplied = True
            End If
        End If
        MyBase.OnCellFormatting(e)
    End Sub

    ''' <summary>
    ''' A check box cell given a number holds it as True (non-zero) or False, and a list cell given
    ''' one of its items (as Mono's editor gives it) holds that item's ValueMember; the form then
    ''' hears of that change. The typed password is put in the cell's Tag before the form hears of it.
    ''' </summary>
    Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            With Item(e.ColumnIndex, e.RowIndex)
                If TypeOf .Value IsNot Boolean And .Value IsNot Nothing And TypeOf Item(e.ColumnIndex, e.RowIndex) Is DataGridViewCheckBoxCell Then
                    .Value = (Val(.Value & "") <> 0)
                    Exit Sub
                End If
                If .Value IsNot Nothing And TypeOf Item(e.ColumnIndex, e.RowIndex) Is DataGridViewComboBoxCell Then
                    Dim Item_Value As Object = List_Value(Item(e.ColumnIndex, e.RowIndex), .Value)
                    If Item_Value IsNot Nothing Then
                        .Value = Item_Value
                        Exit Sub
                    End If
                End If
            End With
            If Column_Tag(e.ColumnIndex).Contains("PASSWORD") Then
                Item(e.ColumnIndex, e.RowIndex).Tag = Item(e.ColumnIndex, e.RowIndex).Value & ""
            End If
        End If
        MyBase.OnCellValueChanged(e)
    End Sub

    ''' <summary>
    ''' Mono's grid scrolls to the current cell by its display position and counts hidden columns
    ''' there, so hidden columns are kept after the shown ones. Mono renumbers the positions after
    ''' each change, a tie going to the lower column index, so there a column is sent past the last
    ''' position; .NET takes the last position itself.
    ''' </summary>
    Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
        Dim Hidden = Columns.Cast(Of DataGridViewColumn).Where(Function(Col) Not Col.Visible).OrderBy(Function(Col) Col.DisplayIndex).ToList
        If Hidden.Any(Function(Col) Col.DisplayIndex < ColumnCount - Hidden.Count) Then
            For Each Col As DataGridViewColumn In Hidden
                Col.DisplayIndex = ColumnCount - If(Type.GetType("Mono.Runtime") Is Nothing, 1, 0)
            Next
        End If
        MyBase.OnCurrentCellChanged(e)
    End Sub

    Protected Overrides Sub OnRowEnter(ByVal e As DataGridViewCellEventArgs)
        If Prop_Track_Current_Row Then Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.LightSteelBlue
        MyBase.OnRowEnter(e)
    End Sub

    Protected Overrides Sub OnRowLeave(ByVal e As DataGridViewCellEventArgs)
        If Prop_Track_Current_Row And e.RowIndex < RowCount Then Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Empty
        MyBase.OnRowLeave(e)
    End Sub

    ''' <summary>
    ''' The form's KeyDown handlers run first; an unhandled Enter or Down on the last row then adds
    ''' a numbered row unless Restrict_New_Rows is set.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Dim Add_Row As Boolean = (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down) And Not Prop_Restrict_New_Rows _
                                 And CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex = RowCount - 1
        MyBase.OnKeyDown(e)
        If Add_Row And Not e.Handled And CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex = RowCount - 1 Then
            Rows.Add()
            If Prop_Sno_Name <> "" Then Item(Prop_Sno_Name, RowCount - 1).Value = RowCount
            If Prop_First_Column <> "" Then CurrentCell = Item(Prop_First_Column, RowCount - 1)
            e.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If Prop_Redraw Then MyBase.OnPaint(e)
    End Sub
End Class
