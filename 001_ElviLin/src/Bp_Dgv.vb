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
                e.Value = New String("*"c, Len(CStr(e.Value & "")))
                e.FormattingApplied = True
            End If
        End If
        MyBase.OnCellFormatting(e)
    End Sub

    ''' <summary>The typed password is put in the cell's Tag before the form hears of the change.</summary>
    Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            If Column_Tag(e.ColumnIndex).Contains("PASSWORD") Then
                Item(e.ColumnIndex, e.RowIndex).Tag = CStr(Item(e.ColumnIndex, e.RowIndex).Value & "")
            End If
        End If
        MyBase.OnCellValueChanged(e)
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
