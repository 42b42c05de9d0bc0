' Stand-in for Relax_Dll.Bp_Report (outside library): the report control of the report screens.
' A title and period over a grid that shows, from Report_View, the columns Add gives (caption,
' width, hidden, format, sum, alignment) with a total row for the summed columns. A double-click
' or Enter on a row raises Drill_Down with the {0}, {1}, ... of Report_Drill_Down_Query filled from
' the row's Report_Drill_Down_Param columns (dates as MM/dd/yyyy), Report_Drill_Down_Report_Type and
' Report_Book_Type. Export, printing, graph and book-type switching of the outside control are not
' stood in for: their properties are kept for the callers only.
Imports System.Globalization

Namespace Relax_Dll

    Public Class Bp_Report
        Inherits UserControl

        Public Enum SortOrder
            Ascending
            Descending
        End Enum
        Public Enum TextAlign
            Left
            Right
            Center
        End Enum
        Public Enum Aggregate
            None
            Sum
        End Enum

        Public Event Drill_Down(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)

        ''' <summary>The grid; Enter on it drills down like a double-click (Mono passes Enter to
        ''' ProcessDataGridViewKey, .NET to ProcessDialogKey).</summary>
        Private Class Report_Grid
            Inherits DataGridView

            Public Event Enter_Key()

            Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
                If keyData = Keys.Enter Then
                    RaiseEvent Enter_Key()
                    Return True
                End If
                Return MyBase.ProcessDialogKey(keyData)
            End Function

            Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
                If e.KeyData = Keys.Enter Then
                    RaiseEvent Enter_Key()
                    Return True
                End If
                Return MyBase.ProcessDataGridViewKey(e)
            End Function
        End Class

        Private Class Report_Column
            Public Field_Name As String
            Public Caption As String
            Public Width As Integer
            Public Hidden As Boolean
            Public Format As String
            Public Aggregate As String
            Public Align As String
        End Class

        Private ReadOnly Report_Columns As New List(Of Report_Column)
        Private ReadOnly Lbl_Title As New Label
        Private ReadOnly Lbl_Period As New Label
        Private WithEvents Dgv_Grid As New Report_Grid
        Private Total_Row_Index As Integer = -1

        Public Sub New()
            With Dgv_Grid
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .BackgroundColor = SystemColors.Window
            End With
            With Lbl_Period
                .Dock = DockStyle.Top
                .Height = 20
                .Font = New Font("Verdana", 8.25!, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With Lbl_Title
                .Dock = DockStyle.Top
                .Height = 24
                .Font = New Font("Verdana", 11.0!, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            ' The fill control goes first so the two labels dock above it.
            Controls.Add(Dgv_Grid)
            Controls.Add(Lbl_Period)
            Controls.Add(Lbl_Title)
            BackColor = SystemColors.Window
        End Sub

        Public ReadOnly Property Dgv_Body As DataGridView
            Get
                Return Dgv_Grid
            End Get
        End Property

        Public Property Report_View As DataView
        Public Property Report_Title As String = ""
        Public Property Report_Period As String = ""
        Public Property Report_Query As String = ""
        Public Property Report_Show_AlternateColor As Boolean
        Public Property Report_Graph_Field As String = ""
        Public Property Report_Book_Type As Integer
        Public Property Report_Book_Type_Column As String = ""
        Public Property Report_Drill_Down_Query As String = ""
        Public Property Report_Drill_Down_Param As String = ""
        Public Property Report_Drill_Down_Report_Type As String = ""
        Public Property Report_Export_FileName As String = ""
        Public Property Report_Excel_SheetName As String = ""
        Public Property Report_Serial_Number_Caption As String = ""

        ''' <summary>
        ''' Adds a column. Format is a .NET format for numbers and dates ("#0.00", "dd/MM/yyyy");
        ''' Aggregate "Sum" totals the column; Align is "L", "R" or "C". The positions after Align
        ''' are taken as the callers pass them and have no effect here.
        ''' </summary>
        Public Sub Add(ByVal Field_Name As String, Optional ByVal Caption As String = "", Optional ByVal Width As Integer = 100, Optional ByVal Hidden As Boolean = False, Optional ByVal Format As String = "", Optional ByVal Aggregate As String = "", Optional ByVal Align As String = "", Optional ByVal P8 As Boolean = False, Optional ByVal P9 As Boolean = False, Optional ByVal P10 As String = "", Optional ByVal P11 As Integer = 0, Optional ByVal P12 As Boolean = False, Optional ByVal P13 As Double = 0, Optional ByVal P14 As Boolean = False, Optional ByVal P15 As String = "", Optional ByVal P16 As Boolean = False)
            Report_Columns.Add(New Report_Column With {.Field_Name = Field_Name.Trim, .Caption = Caption, .Width = Width, .Hidden = Hidden, .Format = Format, .Aggregate = Aggregate, .Align = Align})
        End Sub

        ''' <summary>Shows the title, the period and the rows of Report_View in the added columns.</summary>
        Public Sub Execute()
            Dim Grid_Col As DataGridViewTextBoxColumn
            Dim Values As New List(Of Object)
            Dim Totals(Report_Columns.Count - 1) As Decimal
            Dim Table As DataTable = Nothing

            Lbl_Title.Text = Report_Title
            Lbl_Period.Text = Report_Period
            Lbl_Period.Visible = Report_Period <> ""

            Dgv_Grid.Rows.Clear()
            Dgv_Grid.Columns.Clear()
            Total_Row_Index = -1
            If Report_Show_AlternateColor Then Dgv_Grid.AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue

            If Report_Serial_Number_Caption <> "" Then
                Dgv_Grid.Columns.Add("Report_Serial_Number", Report_Serial_Number_Caption)
                Dgv_Grid.Columns(0).Width = 50
            End If
            For Each Col As Report_Column In Report_Columns
                Grid_Col = New DataGridViewTextBoxColumn
                With Grid_Col
                    .Name = Col.Field_Name
                    .HeaderText = Col.Caption
                    .MinimumWidth = 2
                    .Width = Math.Max(Col.Width, 2)
                    .Visible = Not Col.Hidden And Col.Width > 0
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Format = Col.Format
                    Select Case UCase(Col.Align)
                        Case "R"
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Case "C"
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case Else
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End Select
                End With
                Dgv_Grid.Columns.Add(Grid_Col)
            Next

            If Report_View Is Nothing Then Exit Sub
            Table = Report_View.Table

            For Row As Integer = 0 To Report_View.Count - 1
                Values.Clear()
                If Report_Serial_Number_Caption <> "" Then Values.Add(Row + 1)
                For Col As Integer = 0 To Report_Columns.Count - 1
                    Dim Value As Object = DBNull.Value
                    ' Column names are matched without regard to case.
                    If Table.Columns.Contains(Report_Columns(Col).Field_Name) Then Value = Report_View(Row)(Report_Columns(Col).Field_Name)
                    If UCase(Report_Columns(Col).Aggregate) = "SUM" AndAlso Not IsDBNull(Value) Then Totals(Col) += Convert.ToDecimal(Value, CultureInfo.InvariantCulture)
                    Values.Add(Value)
                Next
                Dgv_Grid.Rows.Add(Values.ToArray)
            Next

            If Report_View.Count > 0 AndAlso Report_Columns.Exists(Function(C) UCase(C.Aggregate) = "SUM") Then
                Values.Clear()
                If Report_Serial_Number_Caption <> "" Then Values.Add(DBNull.Value)
                Dim Caption_Set As Boolean = False
                For Col As Integer = 0 To Report_Columns.Count - 1
                    If UCase(Report_Columns(Col).Aggregate) = "SUM" Then
                        Values.Add(Totals(Col))
                    ElseIf Not Caption_Set And Not Report_Columns(Col).Hidden And Report_Columns(Col).Width > 0 Then
                        Values.Add("Total")
                        Caption_Set = True
                    Else
                        Values.Add(DBNull.Value)
                    End If
                Next
                Total_Row_Index = Dgv_Grid.Rows.Add(Values.ToArray)
                Dgv_Grid.Rows(Total_Row_Index).DefaultCellStyle.Font = New Font(Dgv_Grid.Font, FontStyle.Bold)
                Dgv_Grid.Rows(Total_Row_Index).DefaultCellStyle.BackColor = SystemColors.Control
            End If
            ActiveControl = Dgv_Grid
        End Sub

        ''' <summary>
        ''' Fills Report_Drill_Down_Query from the view row and raises Drill_Down; nothing happens
        ''' when no drill-down is set or the row is the total row.
        ''' </summary>
        Private Sub Drill_Down_Row(ByVal Row_Index As Integer)
            If Report_Drill_Down_Report_Type = "" Or Report_View Is Nothing Then Exit Sub
            If Row_Index < 0 Or Row_Index >= Report_View.Count Then Exit Sub
            Dim Params() As String = Report_Drill_Down_Param.Split(","c)
            Dim Values(Params.Length - 1) As Object
            For I As Integer = 0 To Params.Length - 1
                Values(I) = Drill_Down_Value(Report_View(Row_Index)(Params(I).Trim))
            Next
            RaiseEvent Drill_Down(String.Format(Report_Drill_Down_Query, Values), Report_Drill_Down_Report_Type, Report_Book_Type)
        End Sub

        ''' <summary>Dates as MM/dd/yyyy, numbers with a point, text with quotes doubled.</summary>
        Private Shared Function Drill_Down_Value(ByVal Value As Object) As String
            If IsDBNull(Value) Or Value Is Nothing Then Return ""
            If TypeOf Value Is Date Then Return CDate(Value).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
            If TypeOf Value Is IFormattable Then Return CType(Value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            Return Value.ToString.Replace("'", "''")
        End Function

        Private Sub Dgv_Grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Dgv_Grid.CellDoubleClick
            If e.RowIndex >= 0 Then Drill_Down_Row(e.RowIndex)
        End Sub

        Private Sub Dgv_Grid_Enter_Key() Handles Dgv_Grid.Enter_Key
            If Dgv_Grid.CurrentCell IsNot Nothing Then Drill_Down_Row(Dgv_Grid.CurrentCell.RowIndex)
        End Sub

        ''' <summary>
        ''' When the report is hidden or closed with the focus in it, the focus moves on to the next
        ''' control of the form, as Windows does; Mono would leave it on the closed window, and the
        ''' form would see no more keys (Escape).
        ''' </summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            If Not Visible Then Hand_Over_Focus()
            MyBase.OnVisibleChanged(e)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Hand_Over_Focus()
            MyBase.Dispose(disposing)
        End Sub

        Private Sub Hand_Over_Focus()
            Dim Frm As Form = FindForm()
            If Frm IsNot Nothing AndAlso (ContainsFocus Or Dgv_Grid.Focused) Then Frm.SelectNextControl(Me, True, True, True, True)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Dgv_Grid.Focus()
        End Sub

    End Class

End Namespace
