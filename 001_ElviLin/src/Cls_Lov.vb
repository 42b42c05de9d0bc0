' A borderless pop-up form that hosts a Bp_Lov list-of-values grid and records what the user
' picks. Callers set layout and query properties, most of which pass straight to the inner Lov,
' and then show the form with an owner. OnShown positions the form against that owner, builds a
' company/location query when company mode is on, and displays the list. The Lov's Selected event
' stores the pick in Prop_DataGridViewRow or in the MultiComp_* fields and then calls ExitScreen.
' The shadowed Width and Height setters lay out the panel stack, and Show_Company_Lov and
' Show_Title reapply Height so the layout follows their flags.
Imports System.Drawing.Drawing2D
Imports Relax_Dll
Imports Relax_MsgBox
Imports Bp_Panel

Public Class Cls_Lov : Inherits Form
    '  =================================================================================================
    '  -------------------------------------------------------------------------------------------------
    '  CLASS PROPERTIES
    '  -------------------------------------------------------------------------------------------------
    '  =================================================================================================

    '  Public Properties ===============================================================================
    '  -------------------------------------------------------------------------------------------------
    Private Prop_Loca_Code As Integer = 0
    Public ReadOnly Property MultiComp_Location_Code() As Integer
        Get
            MultiComp_Location_Code = Prop_Loca_Code
        End Get
    End Property

    ''' <summary>
    ''' Updated only when Fill_Location_Details finds a matching row; otherwise it keeps its earlier
    ''' value.
    ''' </summary>
    Private Prop_Loca_Name As String = String.Empty
    Public ReadOnly Property MultiComp_Location_Name() As String
        Get
            MultiComp_Location_Name = Prop_Loca_Name
        End Get
    End Property

    ''' <summary>
    ''' Fill_Company_Details never stores a value below 1 here, because it maps zero and negative
    ''' codes to 1.
    ''' </summary>
    Private Prop_Comp_Code As Integer = 0
    Public ReadOnly Property MultiComp_Company_Code() As Integer
        Get
            MultiComp_Company_Code = Prop_Comp_Code
        End Get
    End Property

    Private Prop_Comp_Name As String = String.Empty
    Public ReadOnly Property MultiComp_Company_Name() As String
        Get
            MultiComp_Company_Name = Prop_Comp_Name
        End Get
    End Property

    Private Prop_Comp_Phone As String = String.Empty
    Public ReadOnly Property MultiComp_Company_Phone() As String
        Get
            MultiComp_Company_Phone = Prop_Comp_Phone
        End Get
    End Property

    Private Prop_Comp_Tin As String = String.Empty
    Public ReadOnly Property MultiComp_Company_Tin() As String
        Get
            MultiComp_Company_Tin = Prop_Comp_Tin
        End Get
    End Property

    ''' <summary>
    ''' After a pick this is a DataGridViewRow (single select), a comma-joined key string (multi
    ''' select), or the grid's SelectedRows collection (multi select with Return_By_Rows). It is
    ''' Nothing when nothing was picked, so callers must check the type.
    ''' </summary>
    Public ReadOnly Property Result() As Object
        Get
            Result = Prop_DataGridViewRow
        End Get
    End Property

    Public Property Return_By_Rows() As Boolean
        Get
            Return_By_Rows = Prop_Return_By_Rows
        End Get

        Set(ByVal Value As Boolean)
            Prop_Return_By_Rows = Value
        End Set
    End Property

    Public Property Lov_Login_Comp() As Integer
        Get
            Lov_Login_Comp = Prop_Login_Comp
        End Get

        Set(ByVal Value As Integer)
            Prop_Login_Comp = Value
        End Set
    End Property

    Public Shadows Property Width() As Long
        Get
            Width = MyBase.Width
        End Get

        Set(ByVal Value As Long)
            ' The Long value is narrowed to Integer on each assignment. Because the property is
            ' Shadows, this layout runs only when Width is set through a Cls_Lov reference, not
            ' through a plain Form reference.
            MyBase.Width = Value
            Pan_Top.Width = Value
            ' Pan_Fill and Pan_Bot are one pixel narrower than the form. Pan_Lov takes Pan_Fill's
            ' client width so any border is excluded, and the grid and checkbox match Pan_Lov.
            Pan_Fill.Width = Value - 1
            Pan_Bot.Width = Value - 1
            Pan_Lov.Width = Pan_Fill.ClientSize.Width
            Lov.Width = Pan_Lov.Width
            ChkDefault_Comp.Width = Lov.Width
        End Set
    End Property

    Public Shadows Property Height() As Long
        Get
            Height = MyBase.Height
        End Get

        Set(ByVal Value As Long)
            ' Lays out top to bottom. Example: Height 400 with the title shown (Pan_Top at 0,
            ' height 30) in company mode gives Pan_Bot height 40 at top 360 and Pan_Fill from 30
            ' with height 330. If Pan_Fill has no border, Lov becomes 330 - 30 - 0 = 300 high.
            MyBase.Height = Value

            With Pan_Bot
                ' The 40-pixel strip leaves room for the default-company checkbox; otherwise only
                ' a 5-pixel margin remains.
                If Prop_Show_Company_Lov Then .Height = 40 Else .Height = 5
                .Top = Value - .Height
            End With

            With Pan_Fill
                ' Depends on Pan_Top.Height already being current, which is why Show_Title changes
                ' it before reapplying Height.
                .Top = Pan_Top.Top + Pan_Top.Height
                .Height = Pan_Bot.Top - .Top
            End With

            With Pan_Lov
                .Height = Pan_Fill.ClientSize.Height
            End With

            With Lov
                If Prop_Show_Company_Lov Then
                    ' The extra 30 pixels are kept clear above Pan_Bot only in company mode.
                    .Height = Pan_Lov.ClientSize.Height - 30 - .Top
                Else
                    .Height = Pan_Lov.ClientSize.Height - .Top
                End If
            End With
        End Set
    End Property

    Private Prop_Show_Company_Lov As Boolean = False
    ''' <summary>
    ''' Declared without a type, so it is Object. A value that CBool cannot convert throws.
    ''' Reassigning Height reruns the shadowed setter so the bottom strip and grid heights follow
    ''' the new flag.
    ''' </summary>
    Public Property Show_Company_Lov()
        Get
            Show_Company_Lov = Prop_Show_Company_Lov
        End Get

        Set(Value)
            Prop_Show_Company_Lov = CBool(Value)
            Me.Height = Me.Height
        End Set
    End Property


    Private Prop_Show_Title As Boolean = True
    Public Property Show_Title() As Boolean
        Get
            Show_Title = Prop_Show_Title
        End Get

        Set(ByVal Value As Boolean)
            Prop_Show_Title = Value
            If Value = True Then
                ' Hiding the title collapses Pan_Top to 0, and the Height reapply below then moves
                ' Pan_Fill up to the form's top.
                Pan_Top.Height = 30
            Else
                Pan_Top.Height = 0
            End If

            Me.Height = Me.Height
        End Set
    End Property

    Private Prop_Title As String = String.Empty
    Public Property Title() As String
        Get
            Title = Prop_Title
        End Get

        Set(ByVal Value As String)
            ' The setter only stores the text; Pan_Paint reads it whenever Pan_Top repaints.
            Prop_Title = Value
        End Set
    End Property

    Public Property Sql_Query() As String
        Get
            ' This and the properties down to Show_SortingColumn are pass-throughs to the inner
            ' Lov. In company mode OnShown overwrites the query, table name, captions, widths and
            ' sort.
            Sql_Query = Lov.Sql_Query
        End Get

        Set(ByVal Value As String)
            Lov.Sql_Query = Value
        End Set
    End Property

    Public Property Sql_DataView() As DataView
        Get
            Sql_DataView = Lov.Sql_DataView
        End Get

        Set(ByVal Value As DataView)
            Lov.Sql_DataView = Value
        End Set
    End Property

    Public Property DataTableName() As String
        Get
            DataTableName = Lov.DataTableName
        End Get

        Set(ByVal Value As String)
            Lov.DataTableName = Value
        End Set
    End Property

    Public Property Column_Caption() As String
        Get
            Column_Caption = Lov.Column_Caption
        End Get

        Set(ByVal Value As String)
            Lov.Column_Caption = Value
        End Set
    End Property

    Public Property Column_Width() As String
        Get
            Column_Width = Lov.Column_Width
        End Get

        Set(ByVal Value As String)
            Lov.Column_Width = Value
        End Set
    End Property

    Public Property Default_Filter() As String
        Get
            Default_Filter = Lov.Default_Filter
        End Get

        Set(ByVal Value As String)
            Lov.Default_Filter = Value
        End Set
    End Property

    Public Property Column_Sort() As String
        Get
            Column_Sort = Lov.Column_Sort
        End Get

        Set(ByVal Value As String)
            Lov.Column_Sort = Value
        End Set
    End Property

    Public Property Column_Sort_Order() As String
        Get
            Column_Sort_Order = Lov.Column_Sort_Order
        End Get

        Set(ByVal Value As String)
            Lov.Column_Sort_Order = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty value means single-row selection in Lov_Selected. Otherwise it names the key column
    ''' that the view is sorted on and searched with Find.
    ''' </summary>
    Public Property Column_MultiSelect() As String
        Get
            Column_MultiSelect = Lov.Column_MultiSelect
        End Get

        Set(ByVal Value As String)
            Lov.Column_MultiSelect = Value
        End Set
    End Property

    Public Property Show_Data_not_Found() As Boolean
        Get
            Show_Data_not_Found = Lov.Show_Data_not_Found
        End Get

        Set(ByVal Value As Boolean)
            Lov.Show_Data_not_Found = Value
        End Set
    End Property

    Public ReadOnly Property Get_DataView() As DataView
        Get
            Get_DataView = Lov.Get_DataView
        End Get
    End Property

    Public ReadOnly Property Get_Lov() As Bp_Lov
        Get
            Get_Lov = Lov
        End Get
    End Property

    Public Property DisplayFormat() As Boolean
        Get
            DisplayFormat = Lov.DisplayFormat
        End Get

        Set(ByVal Value As Boolean)
            Lov.DisplayFormat = Value
        End Set
    End Property

    Public Property Display_SearchFilter() As Boolean
        Get
            Display_SearchFilter = Lov.Display_SearchFilter
        End Get

        Set(ByVal Value As Boolean)
            Lov.Display_SearchFilter = Value
        End Set
    End Property

    Public Property Allow_Delete() As Boolean
        Get
            Allow_Delete = Lov.Allow_Delete
        End Get

        Set(ByVal Value As Boolean)
            Lov.Allow_Delete = Value
        End Set
    End Property

    Public Property Allow_Ctrl_Enter() As Boolean
        Get
            Allow_Ctrl_Enter = Lov.Allow_Ctrl_Enter
        End Get

        Set(ByVal Value As Boolean)
            Lov.Allow_Ctrl_Enter = Value
        End Set
    End Property

    Public Property Show_SortingColumn() As Boolean
        Get
            Show_SortingColumn = Lov.Show_SortingColumn
        End Get

        Set(ByVal Value As Boolean)
            Lov.Show_SortingColumn = Value
        End Set
    End Property

    ''' <summary>
    ''' None leaves the form where the caller put it, since StartPosition is Manual.
    ''' </summary>
    Private Prop_Startup As Startup_Alignment = Startup_Alignment.None
    Public Property Startup_Position() As Startup_Alignment
        Get
            Startup_Position = Prop_Startup
        End Get

        Set(ByVal Value As Startup_Alignment)
            Prop_Startup = Value
        End Set
    End Property

    ''' <summary>
    ''' Untyped, so it is Object. It stays Nothing until a pick in non-company mode, and ExitScreen
    ''' relies on that.
    ''' </summary>
    Private Prop_DataGridViewRow = Nothing
    ''' <summary>
    ''' True lets Escape close the form with no pick; False forces a selection first.
    ''' </summary>
    Private Prop_Skip_Selection As Boolean = True
    ''' <summary>
    ''' Pushed into the Lov's search box right after Display, and only when it is not empty.
    ''' </summary>
    Private Prop_Search_Text As String = ""
    Private Prop_Return_By_Rows As Boolean = False
    Private Prop_Login_Comp As Integer = 0

    ''' <summary>
    ''' Pan_Top is the title strip, Pan_Fill the middle area holding Pan_Lov, which in turn holds
    ''' the grid, and Pan_Bot the bottom strip holding the checkbox.
    ''' </summary>
    Private Pan_Top As New Bp_Panel.Bp_Panel
    Private Pan_Fill As New Bp_Panel.Bp_Panel
    Private Pan_Lov As New Bp_Panel.Bp_Panel
    Private Pan_Bot As New Bp_Panel.Bp_Panel
    Private Lov As New Bp_Lov
    Private ChkDefault_Comp As New CheckBox
    Private MyTheme As New Cls_ColorTheme

    Public Property Skip_Selection() As Boolean
        Get
            Skip_Selection = Prop_Skip_Selection
        End Get

        Set(ByVal Value As Boolean)
            Prop_Skip_Selection = Value
        End Set
    End Property

    Public Property Search_Text() As String
        Get
            Search_Text = Prop_Search_Text
        End Get

        Set(ByVal Value As String)
            Prop_Search_Text = Value
        End Set
    End Property

    Private Prop_Allow_AlternateColour As Boolean = False
    Public Property Allow_AlternateColour() As Boolean
        Get
            Allow_AlternateColour = Prop_Allow_AlternateColour
        End Get

        Set(ByVal Value As Boolean)
            Prop_Allow_AlternateColour = Value

            ' The style is an object held by the grid, so changing BackColor through this variable
            ' changes the grid directly. Clearing the variable afterwards only drops the local
            ' reference.
            Dim Style_AlternatingRow As DataGridViewCellStyle = Lov.Mast_Lov.AlternatingRowsDefaultCellStyle
            If Value = True Then
                Style_AlternatingRow.BackColor = MyTheme.UserColourGridAlternateRow2Color
            Else
                Style_AlternatingRow.BackColor = MyTheme.UserColourGridAlternateRow1Color
            End If

            Style_AlternatingRow = Nothing
        End Set
    End Property

    Public Property ChildLOV_AlignLeft() As Boolean
        Get
            ChildLOV_AlignLeft = Lov.ChildLOV_AlignLeft
        End Get

        Set(ByVal Value As Boolean)
            Lov.ChildLOV_AlignLeft = Value
        End Set
    End Property

    Public Sub New()
        Me.MyTheme.UserColourTheme = Def_MyColour   'UserColour
        MyTheme.SetThemes(Me, True, False)
        ' The constructor sets no widths, and no heights for Pan_Fill, Pan_Lov or the grid.
        ' Callers need to set Width and Height through Cls_Lov to size them.
        With Me
            .BackColor = MyTheme.UserColourBackColor

            .WindowState = FormWindowState.Normal
            .StartPosition = FormStartPosition.Manual
            .FormBorderStyle = FormBorderStyle.None
            .ControlBox = False
            .ShowIcon = False
            ' KeyPreview lets OnKeyDown catch Escape even while the grid has focus.
            .KeyPreview = True
        End With

        '  *****************************************************************************************************************************
        '  TOP PANEL
        '  *****************************************************************************************************************************
        With Pan_Top
            .Height = 30
            .Top = 0
            .Left = 0
            .Parent = Me
            .BorderStyle = BorderStyle.None
            .BackColor = MyTheme.UserColourGridBackSelectColor
            .BackColour1 = MyTheme.UserColourGridBackSelectColor
            .BackColour2 = MyTheme.UserColourBackColor
            .GradientMode = LinearGradientMode.Horizontal

            ' Only Pan_Top draws the title, so the handler is attached to it alone.
            AddHandler Pan_Top.Paint, AddressOf Pan_Paint
        End With

        With Pan_Bot
            .Left = 0
            ' The checkbox's Top below is computed from this 40. The Height setter may shrink the
            ' strip to 5, but only when company mode is off, and then the checkbox stays hidden.
            .Height = 40
            .Parent = Me
            .BackColor = MyTheme.UserColourTextBackColor
            .BackColour1 = MyTheme.UserColourTextBackColor
            .BackColour2 = MyTheme.UserColourBackColor
            .GradientMode = LinearGradientMode.Vertical
        End With

        '  *****************************************************************************************************************************
        '  FILL PANEL
        '  *****************************************************************************************************************************
        With Pan_Fill
            .Left = 0
            .Parent = Me
            .BackColor = MyTheme.UserColourTextBackColor
            .BackColour1 = MyTheme.UserColourTextBackColor
            .BackColour2 = MyTheme.UserColourTextBackColor
            .GradientMode = LinearGradientMode.Vertical
        End With

        With Pan_Lov
            .Parent = Pan_Fill
            .Top = 0
            .Left = 0
        End With

        With Lov
            .Name = "Lov"
            .Parent = Pan_Lov
            .Top = 0
            .Left = 0
            .Visible = True
            ' The search filter and not-found message start off; callers can turn them back on
            ' through the matching properties.
            .Display_SearchFilter = False
            .Show_Data_not_Found = False

            .Mast_Lov.BorderStyle = BorderStyle.None
            .Pan_Top.BorderStyle = BorderStyle.None
            AddHandler Lov.Selected, AddressOf Lov_Selected
        End With

        '  Default Company Check Box
        With ChkDefault_Comp
            .Name = "ChkDefault_Comp"
            .Parent = Pan_Bot
            ' With the strip height 40, this puts the checkbox's bottom edge 2 pixels above the
            ' strip's bottom.
            .Top = Pan_Bot.Height - .Height - 2
            .Left = 5

            .BackColor = Color.Transparent
            ' The ampersand makes Alt+1 toggle the checkbox.
            .Text = "&1. Set as Default while Login"
            .Checked = False
            .Visible = False
        End With

        Lov.TabIndex = 0
    End Sub

  Private Sub ExitScreen()
    ' *****************************************************************************************************
    ' This will unload the form from memory if 'skip selection' is enabled
    ' This will not Unload Lov from menory if 'skip selection' is disabled
    ' *****************************************************************************************************
    If Prop_Skip_Selection = False And Prop_DataGridViewRow Is Nothing Then
      Bp_Confirm("<FONT=Verdana><SIZE=14><B>Lov cannot be closed without selection</B></SIZE></FONT>" & vbLf & vbLf & vbLf & vbLf & "<ALIGN=Right><COLOR=Red>Please select any one to proceed ...</COLOR></ALIGN>", "Warning", MessageBoxIcon.Warning)
    Else
      Me.Close()
    End If
  End Sub

  ' *****************************************************************************************************
  ' PRE DEFINED PROCEDURES
  ' *****************************************************************************************************
  Protected Overrides Sub OnShown(ByVal e As EventArgs)
    ' Sql_Query: This selects Company / Location Name, and to bind them with the LOV
    With Lov
      ' Needs Me.Owner whenever the alignment is not None. The "/" gives a Double that is rounded
      ' into Left and Top. Example: owner client width 1001 and form width 400 give 300.5, which
      ' banker's rounding turns into 300.
      If Prop_Startup = Startup_Alignment.Centre Then ' Align Lov at the Centre
        Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2
        Me.Top = (Me.Owner.ClientSize.Height - Me.Height) / 2
      ElseIf Prop_Startup = Startup_Alignment.Bottom Then ' Align Lov at the Bottom
        Me.Left = (Me.Owner.ClientSize.Width - Me.Width) / 2
        Me.Top = (Me.Owner.ClientSize.Height - Me.Height)
      ElseIf Prop_Startup = Startup_Alignment.BottomLeft Then ' Align Lov at the BottomLeft
        Me.Left = 0
        Me.Top = (Me.Owner.ClientSize.Height - Me.Height)
      ElseIf Prop_Startup = Startup_Alignment.BottomRight Then ' Align Lov at the BottomRight
        Me.Left = (Me.Owner.ClientSize.Width - Me.Width)
        Me.Top = (Me.Owner.ClientSize.Height - Me.Height)
      End If

      If Prop_Show_Company_Lov Then
        ChkDefault_Comp.Visible = True
        Sql = "Select Comp_Name, Comp_Code"
        Sql &= ", Loca_Name, Loca_Code"
        Sql &= " from Mast_Company "
        ' Lists active companies joined to their active locations, one row per pair, and
        ' Lov_Login_Comp narrows it to one company when it is nonzero.
        Sql &= " inner join Mast_Location on Loca_Comp_Code = Comp_Code and Loca_Status = 1"
        Sql &= " where Comp_Status = 1"
        If Not (Prop_Login_Comp = 0) Then Sql &= " and Comp_Code = " & Prop_Login_Comp

        .Sql_Query = Sql

        .DataTableName = "Select_Company_Master"
        ' The four entries line up with the four selected columns. The code columns get empty
        ' captions and width 0, and multi-location mode also shows Location.
        .Column_Caption = "Company,,,"
        .Column_Width = "1,0,0,0"
        If Inst_Module_Multi_Location Then
          .Column_Caption = "Company,,Location,"
          .Column_Width = "0.6,0,0.4,0"
        End If
        .Column_Sort = "Comp_Name"
      End If

      ' Set the Theme first in order to display the Filter in Proper ColouR
      .SetTheme()

      ' Call the LOV to Display
      .Display() : If Not (Prop_Search_Text = "") Then .TxtSearch.Text = Prop_Search_Text
      .Focus()
    End With
    ' Called last, so Shown handlers run after the list is already displayed and focused.
    MyBase.OnShown(e)
  End Sub

  Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
    If e.KeyCode = Keys.Escape Then ' Trap the Escape
      ' An Escape without a pick in company mode passes 0, which the Fill methods map to code 1:
      ' license details for the company and the code-1 location row.
      If Prop_Show_Company_Lov Then
        If Prop_Comp_Code = 0 Then Fill_Company_Details(Prop_Comp_Code)
        If Prop_Loca_Code = 0 Then Fill_Location_Details(Prop_Loca_Code)
      End If

      ' Suppressing the key stops Escape from reaching the grid as well.
      e.SuppressKeyPress = True : e.Handled = True
      ExitScreen()
    End If
    MyBase.OnKeyDown(e)
  End Sub

  ''' <summary>
  ''' Puts a space between every character, so "ABC" becomes "A B C". It draws the black copy first,
  ''' one pixel lower and further right, and the white copy on top, which gives a shadow. An empty
  ''' title draws nothing.
  ''' </summary>
  Public Sub Pan_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    Using Str_Format As New StringFormat
      Str_Format.Alignment = StringAlignment.Near
      Str_Format.LineAlignment = StringAlignment.Near

      Dim Splitted_Text As String = Prop_Title
      Splitted_Text = String.Join(" ", Array.ConvertAll(Of Char, String)(Splitted_Text.ToCharArray(), AddressOf Char.ToString))

      Using Title_Font As New Font("Garamond", 16, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte)), Shadow_Brush As New SolidBrush(Color.Black), Text_Brush As New SolidBrush(Color.White)
        e.Graphics.DrawString(Splitted_Text, Title_Font, Shadow_Brush, 10, 5, Str_Format)
        e.Graphics.DrawString(Splitted_Text, Title_Font, Text_Brush, 9, 4, Str_Format)
      End Using
    End Using
  End Sub

  ' *****************************************************************************************************
  ' CUSTOM PROCEDURES
  ' *****************************************************************************************************
  Private Sub Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs)
    Try
      ' Members of sender are resolved at run time, so sender must offer RowCount, CurrentRow,
      ' Item, Rows, ClearSelection and SelectedRows.
      With sender
        ' These guards return without closing the form when the grid is empty or has no current
        ' row.
        If .RowCount = 0 Then Exit Sub
        If .CurrentRow Is Nothing Then Exit Sub
        If Val(.CurrentRow.Index) < 0 Then Exit Sub

        If Prop_Show_Company_Lov Then
          Me.Prop_Comp_Code = Val(.Item("Comp_Code", .CurrentRow.Index).Value)
          Me.Prop_Loca_Code = Val(.Item("Loca_Code", .CurrentRow.Index).Value)
          Fill_Company_Details(Me.Prop_Comp_Code)
          Fill_Location_Details(Me.Prop_Loca_Code)

          ' The checked box saves the pick to user settings as the default company and location.
          If ChkDefault_Comp.Checked Then
            My.Settings.Comp_Code = Prop_Comp_Code
            My.Settings.Loca_Code = Prop_Loca_Code
            My.Settings.Save()
          End If
        Else
          If Column_MultiSelect = "" Then
            Me.Prop_DataGridViewRow = .Rows(.CurrentRow.Index)
          Else
            Dim Get_DataView As New DataView
            Dim Get_String As String = Lov.Selected_Rows
            ' Example: "<<10>><<7>>" becomes "<<10,7>>", then "10,7>>", and finally "10,7".
            Get_String = Get_String.Replace(">><<", ",") : Get_String = Get_String.Replace("<<", "") : Get_String = Get_String.Replace(">>", "")
            Prop_DataGridViewRow = Get_String

            If Prop_Return_By_Rows = True Then
              Dim Str() As String = Get_String.Split(",")
              ' This is a string sort, so "10" comes before "7".
              Array.Sort(Str)

              .multiselect = True
              Get_DataView = Lov.Get_DataView
              ' Clearing the filter lets Find search every row, and sorting on the key column is
              ' what Find needs. The index Find returns is then used directly as a grid row index.
              Get_DataView.RowFilter = "" : Get_DataView.Sort = Me.Column_MultiSelect

              .ClearSelection()
              Dim I, Row_No As Integer
              For I = 0 To Str.Length - 1
                ' A key that is not found returns -1, and Rows(-1) throws. The Catch below reports
                ' the error and the form stays open.
                Row_No = Get_DataView.Find(Str(I))
                .rows(Row_No).selected = True
              Next
              Prop_DataGridViewRow = .SelectedRows
            End If
          End If
        End If
        ' Reached after any completed branch; ExitScreen still decides whether the form actually
        ' closes.
        Call ExitScreen()
      End With
    Catch ex As Exception
      ' Any error is shown in a message and the form stays open.
      Bp_Confirm(ex.Message, "Lov_Selected", 16)
    End Try
  End Sub

  ' *****************************************************************************************************
  ' MULTI COMPANY : VARIABLES AND PROPERTIES
  ' *****************************************************************************************************
  Enum Startup_Alignment
    ''' <summary>
    ''' OnShown checks these values to position the form against its owner.
    ''' </summary>
    None        'Do nothing
    Centre      'Align LOV at Center of the screen
    Bottom      'Align LOV at the Bottom 
    BottomRight 'Align LOV at the Bottom Right 
    BottomLeft  'Align LOV at the Bottom Left 
  End Enum

  Public Sub Fill_Company_Details(ByVal Comp_Code As Integer)
    Dim MyTempDV As New DataView
    ' Zero and negative codes are treated as 1. Code 1 takes its name, phone and TIN from MyLic
    ' instead of the database.
    If Comp_Code <= 0 Then Comp_Code = 1
    If Comp_Code > 1 Then
      Sql = "Select * from Mast_Company"
      ' Reloads the whole Mast_Company table into Con's dataset under this name, replacing any
      ' earlier copy, and then filters by code.
      Con.Remove_DataTable("Fill_Company_Details", False)
      Con.Fill_DataSet(Sql, "Fill_Company_Details", False)
      MyTempDV = New DataView(Con.Con_DataSet.Tables("Fill_Company_Details"), "Comp_Code = " & Comp_Code, "", DataViewRowState.CurrentRows)

      With MyTempDV
        Prop_Comp_Code = Comp_Code
        ' If no row has the code, Item(0) throws, and nothing in this method catches it. Appending
        ' "" and Trim give an empty string for null columns.
        Prop_Comp_Name = Trim(.Item(0)("Comp_Name").ToString & "")
        Prop_Comp_Phone = Trim(.Item(0)("Comp_Phone").ToString & "")
        Prop_Comp_Tin = Trim(.Item(0)("Comp_Tin").ToString & "")
      End With
    Else
      Prop_Comp_Code = Comp_Code
      Prop_Comp_Name = MyLic.License_Comp_Name
      Prop_Comp_Phone = MyLic.License_Comp_Phone
      Prop_Comp_Tin = MyLic.License_Comp_Tin
    End If
  End Sub

  Public Sub Fill_Location_Details(ByVal Loca_Code As Integer)
    Dim MyTempDV As New DataView
    ' Unlike the company case, code 1 is also read from Mast_Location.
    If Loca_Code <= 0 Then Loca_Code = 1

    Sql = "Select * from Mast_Location"
    Con.Remove_DataTable("Fill_Location_Details", False)
    Con.Fill_DataSet(Sql, "Fill_Location_Details", False)
    MyTempDV = New DataView(Con.Con_DataSet.Tables("Fill_Location_Details"), "Loca_Code = " & Loca_Code, "", DataViewRowState.CurrentRows)

    With MyTempDV
      ' The code is stored even when no row matches, while the name is then left unchanged.
      Prop_Loca_Code = Loca_Code
      If MyTempDV.Count > 0 Then
        Prop_Loca_Name = Trim(.Item(0)("Loca_Name").ToString & "")
      End If
    End With
  End Sub
End Class
