' Implements a panel that lets a report screen pick several records of one master list as a
' filter. Setting Filter_Type runs a query for active rows into a shared dataset table and binds
' the result to an auto-complete combo box. Pressing Enter in the combo adds or toggles the chosen
' entry in a checked list, and each check change rebuilds a comma-separated summary label.
' Get_Selected turns the checked entries' ids into either a comma list or an OR condition.
' Clicking the panel or the resize label switches between a tall detail layout and a one-row
' summary layout.
Imports System
Imports System.Data
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Relax_Dll
Imports Bp_Panel



Public Class Cls_Report_Filter
    Inherits Bp_Panel.Bp_Panel
    ''' <summary>
    ''' Fill_Filter_Data has query branches only for Major, Minor, Inter, Distributor, Product_Type
    ''' and Item.
    ''' </summary>
    Enum Report_Filter_Type
        Floor = 1
        Mfr = 2
        Brand = 3
        Major = 4
        Minor = 5
        Inter = 6
        Distributor = 7
        Product_Type = 8
        Item = 9
        Dist_Area = 10
        Bank = 11
        Customer = 12
        Bulk_Item = 13
        Repack_Item = 14
        Counter = 15
        SalesMan = 16
        User = 17
        Pice_Level = 18
    End Enum

#Region "Control Forecolor - Assign from User"

    Dim MyTheme As Cls_ColorTheme
    ''' <summary>
    ''' Zero means the width has not been captured yet. Reset_Size stores the client width on its
    ''' first run and keeps using it for right alignment after that.
    ''' </summary>
    Private MyScreenWidth As Integer = 0

#End Region

#Region "Form Variables"

    Private Lbl_Filter As New Label
    Private Cmb_Filter As New ComboBox
    Private Clb_Filter As New CheckedListBox
    Private Btn_Filter As New Button
    Private Lbl_Data As New Label
    Private Lbl_Resize As New Label

    Private Prop_Filt_Type As Report_Filter_Type

    ''' <summary>
    ''' These four values describe the combo binding for the current filter type. The table name is
    ''' also used to drop the previous copy of that table before it is refilled.
    ''' </summary>
    Private Prop_Cmb_Disp_Memb As String = ""
    Private Prop_Cmb_Value_Memb As String = ""
    Private Prop_Cmb_Order_By As String = ""
    Private Prop_Cmb_Table_Name As String = ""
    Private Prop_Expand_Mode As Boolean = False


#End Region

#Region "Add - Properties"

    ''' <summary>
    ''' Every assignment reloads the combo from the database, even when the type does not change.
    ''' The checked list keeps its existing entries.
    ''' </summary>
    Public Property Filter_Type() As Report_Filter_Type
        Get
            Filter_Type = Prop_Filt_Type
        End Get
        Set(ByVal value As Report_Filter_Type)
            Prop_Filt_Type = value
            Fill_Filter_Data()
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the inverse because Reset_Size flips the flag. Assigning True stores
    ''' False, Reset_Size then builds the detail layout and sets the flag back to True, so the
    ''' getter ends up matching the assigned value.
    ''' </summary>
    Public Property Expand_Mode() As Boolean
        Get
            Return Prop_Expand_Mode
        End Get
        Set(ByVal value As Boolean)
            Prop_Expand_Mode = Not value
            Reset_Size()
        End Set
    End Property

    Public ReadOnly Property Get_Selected() As String
        Get
            Get_Selected = Get_Checked_Value("")
        End Get
    End Property

    ''' <summary>
    ''' Parameterised read-only property, called as Get_Selected("Maj_Code"), which wraps each id as
    ''' a field comparison instead of returning a bare comma list.
    ''' </summary>
    Public ReadOnly Property Get_Selected(ByVal Field_Name As String) As String
        Get
            Get_Selected = Get_Checked_Value(Field_Name)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Controls are first stacked vertically as label, combo, list and button. Lbl_Data starts
    ''' hidden, and Lbl_Resize is not positioned until Reset_Size runs.
    ''' </summary>
    Sub New()

        MyTheme = New Cls_ColorTheme
        MyTheme.UserColourTheme = Def_MyColour

        With Me

            .Name = "Cls_Report_Filter"
            .BackColor = MyTheme.UserColourBackColor
            .BackColour1 = MyTheme.UserColourBackColor
            .BackColour2 = MyTheme.UserColourTextBackColor
            .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
            ' The panel, the two labels and the button share Obj_Click, which tells them apart by
            ' control Name.
            AddHandler .Click, AddressOf Obj_Click

        End With

        With Lbl_Filter
            .Parent = Me
            .Name = "Lbl_Filter"
            .Text = ""
            .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.Transparent
            .Height = 16
            .Width = 300
            .Top = 10
            .Left = 10
            AddHandler .Click, AddressOf Obj_Click
        End With

        With Cmb_Filter
            .Parent = Me
            .Name = "Cmb_Filter"
            .Height = 24
            .Width = 300
            .Top = Lbl_Filter.Top + Lbl_Filter.Height
            .Left = Lbl_Filter.Left
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDown
            AddHandler .KeyDown, AddressOf Obj_KeyDown
        End With

        With Clb_Filter
            .Parent = Me
            .Name = "Clb_Filter"
            .Top = Cmb_Filter.Top + Cmb_Filter.Height
            .Left = Cmb_Filter.Left
            .Height = 240
            .Width = Cmb_Filter.Width
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .ItemCheck, AddressOf Obj_ItemCheck
        End With

        With Btn_Filter
            .Parent = Me
            .Name = "Btn_Filter"
            .Text = "Clear"
            .BackColor = MyTheme.UserColourTextBackColor
            .Top = Clb_Filter.Top + Clb_Filter.Height
            .Left = Clb_Filter.Left
            .Height = 24
            .Width = Cmb_Filter.Width
            .TabStop = False
            AddHandler .Click, AddressOf Obj_Click
        End With

        With Lbl_Data
            .Parent = Me
            .Name = "Lbl_Data"
            .Text = ""
            .Font = New System.Drawing.Font("Verdana", 8, FontStyle.Italic)
            .TextAlign = ContentAlignment.BottomLeft
            .BackColor = Color.Transparent
            .ForeColor = Color.Red
            .Height = 12
            .Width = 300
            .Visible = False
            AddHandler .Click, AddressOf Obj_Click
        End With

        With Lbl_Resize
            .Parent = Me
            .Name = "Lbl_Resize"
            .Text = "Show Detail"
            .Font = New System.Drawing.Font("Verdana", 7, FontStyle.Underline)
            .TextAlign = ContentAlignment.TopLeft
            .BackColor = Color.Transparent
            .Height = Btn_Filter.Height
            .Width = Btn_Filter.Width
            AddHandler .Click, AddressOf Obj_Click
        End With

    End Sub

#Region "Action"

    ''' <summary>
    ''' Each handled type builds a union query that puts a code-0, empty-name row before the active
    ''' rows. Because the view sorts by name, the empty row comes first, so index 0 is the blank
    ''' choice that the Clear button selects.
    ''' </summary>
    Private Sub Fill_Filter_Data()
        Dim Dv_Filter As New DataView

        Try

            If Prop_Filt_Type = Report_Filter_Type.Major Then

                Sql = "Select 0 as Maj_Code, '' as Maj_Name"
                Sql += " union all "
                Sql += "Select Maj_Code, Maj_Name from Mast_Category_Major where Maj_Status = 1"
                Prop_Cmb_Disp_Memb = "Maj_Name"
                Prop_Cmb_Value_Memb = "Maj_Code"
                Prop_Cmb_Order_By = "Maj_Name"
                Prop_Cmb_Table_Name = "Maj_Master_RepFilt"
                Lbl_Filter.Text = "Maj Category"

            ElseIf Prop_Filt_Type = Report_Filter_Type.Minor Then

                Sql = "Select 0 as Min_Code, '' as Min_Name"
                Sql += " union all "
                Sql += "Select Min_Code, Min_Name from Mast_Category_Minor where Min_Status = 1"
                Prop_Cmb_Disp_Memb = "Min_Name"
                Prop_Cmb_Value_Memb = "Min_Code"
                Prop_Cmb_Order_By = "Min_Name"
                Prop_Cmb_Table_Name = "Min_Master_RepFilt"
                Lbl_Filter.Text = "Min Category"

            ElseIf Prop_Filt_Type = Report_Filter_Type.Inter Then

                Sql = "Select 0 as Int_Code, '' as Int_Name"
                Sql += " union all "
                Sql += "Select Int_Code, Int_Name from Mast_Category_Inter where Int_Status = 1"
                Prop_Cmb_Disp_Memb = "Int_Name"
                Prop_Cmb_Value_Memb = "Int_Code"
                Prop_Cmb_Order_By = "Int_Name"
                Prop_Cmb_Table_Name = "Int_Master_RepFilt"
                Lbl_Filter.Text = "Int Category"


            ElseIf Prop_Filt_Type = Report_Filter_Type.Distributor Then

                Sql = "Select 0 as Dist_Code, '' as Dist_Name"
                Sql += " union all "
                Sql += "Select Dist_Code, Dist_Name from Mast_Distributor where Dist_Status = 1"
                Prop_Cmb_Disp_Memb = "Dist_Name"
                Prop_Cmb_Value_Memb = "Dist_Code"
                Prop_Cmb_Order_By = "Dist_Name"
                Prop_Cmb_Table_Name = "Dist_Master_RepFilt"
                Lbl_Filter.Text = "Distributor"

            ElseIf Prop_Filt_Type = Report_Filter_Type.Product_Type Then

                Sql = "Select 0 as Item_Type_Code, '' as Item_Type_Name"
                Sql += " union all "
                Sql += "Select Item_Type_Code, Item_Type_Name from Mast_Item_Type where Item_Type_Status = 1"
                Prop_Cmb_Disp_Memb = "Item_Type_Name"
                Prop_Cmb_Value_Memb = "Item_Type_Code"
                Prop_Cmb_Order_By = "Item_Type_Name"
                Prop_Cmb_Table_Name = "Item_Type_Master_RepFilt"
                Lbl_Filter.Text = "Product Type"

            ElseIf Prop_Filt_Type = Report_Filter_Type.Item Then

                Sql = "Select 0 as Item_code, '' as Item_Name"
                Sql += " union all "
                Sql += "Select Item_code,Item_Name from Mast_Item Where Item_Status=1"
                Prop_Cmb_Disp_Memb = "Item_Name"
                Prop_Cmb_Value_Memb = "Item_code"
                Prop_Cmb_Order_By = "Item_Name"
                Prop_Cmb_Table_Name = "Item_Master_RepFilt"
                Lbl_Filter.Text = "Item"

            End If

            ' The old table is removed first so that refilling under the same name does not add
            ' rows to the previous result.
            Con.Remove_DataTable(Prop_Cmb_Table_Name, False)
            Con.Fill_DataSet(Sql, Prop_Cmb_Table_Name, False)

            ' The DataView sorts by the display column with no row filter. Binding the combo to it
            ' supplies the auto-complete list items.
            Dv_Filter = New DataView(Con.Con_DataSet.Tables(Prop_Cmb_Table_Name), "", Prop_Cmb_Order_By, DataViewRowState.CurrentRows)

            With Cmb_Filter
                .DataSource = Dv_Filter
                .DisplayMember = Prop_Cmb_Disp_Memb
                .ValueMember = Prop_Cmb_Value_Memb
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Filter_Data", ex)
        End Try

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's state changes, so the clicked index uses e.NewValue and
    ''' the other indexes use their current state. For example, with A already checked and C being
    ''' checked, the loop produces "A, C".
    ''' </summary>
    Private Sub Obj_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)

        Try

            ' Late-bound Name lookup on sender; only the checked list is expected here.
            If sender.name = Clb_Filter.Name Then

                Dim CheckedList = CType(sender, CheckedListBox)
                Lbl_Data.Text = ""
                For Idx As Integer = 0 To CheckedList.Items.Count - 1
                    If e.Index = Idx Then
                        If e.NewValue = CheckState.Checked Then
                            If Lbl_Data.Text <> "" Then Lbl_Data.Text += ", "
                            Lbl_Data.Text += Trim(CheckedList.Items(Idx).ToString)
                        End If
                    ElseIf CheckedList.GetItemCheckState(Idx) = CheckState.Checked Then
                        If Lbl_Data.Text <> "" Then Lbl_Data.Text += ", "
                        Lbl_Data.Text += Trim(CheckedList.Items(Idx).ToString)
                    End If
                Next
                CheckedList = Nothing
            End If

        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Obj_ItemCheck", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter is marked handled and its key press is suppressed, so the combo does not process it
    ''' further.
    ''' </summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim Con_Item_Exist As Boolean

        Try

            With sender

                If e.KeyCode = Keys.Enter Then

                    e.Handled = True
                    e.SuppressKeyPress = True

                    If sender.name = Cmb_Filter.Name Then
                        Dim MyCmb As ComboBox
                        MyCmb = Cmb_Filter

                        ' An entry is added only when the typed text matches a list item
                        ' (SelectedIndex not -1) and is not empty. Free text is ignored, and the
                        ' blank row is skipped.
                        If MyCmb.SelectedIndex >= 0 AndAlso MyCmb.Text <> "" Then
                            Con_Item_Exist = False
                            ' If an entry whose string form equals the combo text is already
                            ' listed, its check is toggled instead of adding a duplicate.
                            ' SetItemChecked raises ItemCheck, which refreshes the summary.
                            For Idx As Integer = 0 To Clb_Filter.Items.Count - 1
                                If Clb_Filter.Items(Idx).ToString = MyCmb.Text Then
                                    Clb_Filter.SetItemChecked(Idx, Not Clb_Filter.GetItemChecked(Idx))
                                    Con_Item_Exist = True
                                    Exit For
                                End If
                            Next
                            If Con_Item_Exist = False Then
                                ' New entries carry the combo text and its SelectedValue code as
                                ' an ItemData and are added already checked.
                                Clb_Filter.Items.Add(New ItemData(MyCmb.Text, CStr(MyCmb.SelectedValue)), True)
                            End If
                        End If
                        MyCmb = Nothing
                    ElseIf sender.name = Clb_Filter.Name Then
                    End If
                End If

            End With
        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Obj_KeyDown", ex)
        End Try
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' Clear removes every entry and resets the combo to index 0, which is the blank row
            ' from the union query.
            If sender.name = Btn_Filter.Name Then

                With Clb_Filter
                    .Items.Clear()
                End With
                Lbl_Data.Text = ""
                Cmb_Filter.SelectedIndex = 0
                Cmb_Filter.Focus()

            ElseIf sender.name = Me.Name Or sender.name = Lbl_Resize.Name Then

                Reset_Size()
                Cmb_Filter.Focus()

            End If
        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Obj_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' With checked ids 3 and 7, an empty Field_Name returns "3,7", and "Maj_Code" returns
    ''' "Maj_Code = 3 or Maj_Code = 7". An empty selection returns "". Any exception also returns
    ''' "", after the error is shown.
    ''' </summary>
    Private Function Get_Checked_Value(ByVal Field_Name As String) As String
        Dim MyClb As CheckedListBox
        Dim Check_Value As ItemData
        Get_Checked_Value = ""
        Try

            MyClb = Clb_Filter
            With MyClb
                For Each Item As Object In MyClb.CheckedItems
                    ' Each checked item is assigned to an ItemData variable. This relies on the
                    ' list holding only the ItemData objects that Obj_KeyDown adds.
                    Check_Value = Item
                    If Get_Checked_Value <> "" Then
                        If Field_Name <> "" Then Get_Checked_Value += " or " Else Get_Checked_Value += ","
                    End If
                    If Field_Name <> "" Then Get_Checked_Value += Field_Name & " = "
                    ' Val turns the stored id text into a number, so an id that is not numeric is
                    ' written as 0.
                    Get_Checked_Value &= Val(Check_Value.ItemData_Id)
                Next
            End With

        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Get_Checked_Value", ex)
            Get_Checked_Value = ""
        End Try
    End Function

    ''' <summary>
    ''' The current Prop_Expand_Mode decides which layout to build, and the method then flips the
    ''' flag. Repeated calls therefore alternate between the two layouts.
    ''' </summary>
    Private Sub Reset_Size()

        ' Captured only once. Later changes to the panel's width do not move the right-aligned
        ' controls.
        If MyScreenWidth = 0 Then MyScreenWidth = Me.ClientSize.Width

        If Prop_Expand_Mode = False Then

            Prop_Expand_Mode = True

            With Lbl_Filter
                .Top = 10
                .Left = 10
                .Width = Cmb_Filter.Width
                .TextAlign = ContentAlignment.TopLeft
            End With

            With Cmb_Filter
                .Top = Lbl_Filter.Top + Lbl_Filter.Height
                .Left = Lbl_Filter.Left
            End With

            With Clb_Filter
                .Top = Cmb_Filter.Top + Cmb_Filter.Height
                .Left = Cmb_Filter.Left
                .Height = 240
                .Width = Cmb_Filter.Width
                .Visible = True
            End With

            With Btn_Filter
                .Top = Clb_Filter.Top + Clb_Filter.Height
                .Left = Clb_Filter.Left
            End With


            With Lbl_Data
                .Visible = False
            End With

            With Lbl_Resize
                ' In the detail layout, the toggle label sits near the top right, one button
                ' height below the filter label's top.
                .Top = Lbl_Filter.Top + Btn_Filter.Height + 5
                .Left = MyScreenWidth - .Width - Lbl_Filter.Left
                .Text = "Show Summary"
            End With
            ' If the combo keeps its 24-pixel height, the stack runs combo at 26, list at 50,
            ' button at 290, and the panel height is 290 + 24 + 10 = 324.
            Me.Height = Btn_Filter.Top + Btn_Filter.Height + Lbl_Filter.Top

        Else

            Prop_Expand_Mode = False

            With Lbl_Filter
                .Top = 10
                .Left = 10
                ' In the summary layout, the label becomes a 100-pixel right-aligned caption, so
                ' the combo starts at x = 110 on the same row.
                .Width = 100
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Cmb_Filter
                .Top = Lbl_Filter.Top
                .Left = Lbl_Filter.Left + Lbl_Filter.Width
            End With


            With Clb_Filter
                .Visible = False
            End With

            With Btn_Filter
                .Top = Lbl_Filter.Top
                ' The Clear button is right-aligned using the captured width, leaving a margin
                ' equal to the label's left offset of 10.
                .Left = MyScreenWidth - .Width - Lbl_Filter.Left
            End With


            With Lbl_Data
                .Top = Cmb_Filter.Top + Cmb_Filter.Height + 5
                .Left = Cmb_Filter.Left
                ' The summary text fills the gap between the combo's left edge and the button,
                ' less 10 pixels.
                .Width = Btn_Filter.Left - .Left - 10
                .Visible = True
            End With
            With Lbl_Resize
                .Top = Btn_Filter.Top + Btn_Filter.Height + 5
                .Left = Btn_Filter.Left
                .Text = "Show Detail"
            End With
            ' With a 24-pixel combo, Lbl_Data sits at 10 + 24 + 5 = 39, and the panel height
            ' becomes 39 + 12 + 10 = 61.
            Me.Height = Lbl_Data.Top + Lbl_Data.Height + Lbl_Filter.Top

        End If
    End Sub

#End Region

End Class
