' Shows a list of open tickets or bills for one table or customer, with a total, and lets the user
' pick one row or several to merge. On_CreateControl builds a header, a scrolling row area and a
' bottom button bar, then calls Show_Ticket_Details. Show_Ticket_Details queries the open bill
' heads, then runs one item query for each head and builds a row panel from the result. Set
' Table_Dv, Order_Type and Ticket_Type before On_CreateControl, because the query and header text
' read them. Ticket-number buttons collect bill numbers in Bill_Nos, and the merge, close and
' row-click handlers hand results out only through the three events.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Xml.XPath

Public Class Cls_Show_Ticket
Inherits Panel

    ''' <summary>
    ''' Only the first row is read: Table_No and Table_Id for order type 1, and Bill_Cust_Code and
    ''' Bill_Cust_Name for types 2 and 3.
    ''' </summary>
    Private Prop_Table_Dv As New DataView
    ''' <summary>
    ''' 1 filters by table number and 2 or 3 by customer code; any other value adds no filter and
    ''' leaves the header text unchanged.
    ''' </summary>
    Private Prop_Order_Type As Integer = 1
    Private Prop_Show_Ticket_Type As Show_Ticket_Type = Show_Ticket_Type.Show_Tickets
    ''' <summary>
    ''' Holds each chosen bill number wrapped as "#n$", for example "#12$#15$", so that a plain
    ''' InStr test finds a number without matching part of another.
    ''' </summary>
    Private Bill_Nos As String
    Private MyTheme As New Cls_ColorTheme
    Private Pan_Top As Bp_Panel.Bp_Panel
    Private Top_Lbl_Table As Label
    Private Top_Lbl_Amount As Label
    Private Pan_Fill As FlowLayoutPanel
    Private Pan_Hold As Bp_Panel.Bp_Panel
    Private Lbl_Ticket_No As Cls_Button
    Private Lbl_Amount As Label
    Private Lbl_Item As Label
    Private Pan_Bot As Panel
    Private Bot_Btn_Merge As New Cls_Button
    Private Bot_Btn_Close As New Cls_Button
    Public Event Show_Ticket_Exit()
    ''' <summary>
    ''' Carries the row's Tag, which is the Bill_No value taken with Val.
    ''' </summary>
    Public Event Show_Ticket_Selected(ByVal Bill_No As Long)
    ''' <summary>
    ''' Sends the chosen bill numbers as a comma list such as "12,15".
    ''' </summary>
    Public Event Merge_Tickets(ByVal Bill_Nos As String)
    Private ReadOnly Property _Pan_Top() '' GET TABLE NO AND AMOUNT OF TABLE
        Get
            ' Each of these getters builds a new control and stores it in its field, so reading a
            ' getter twice would make a second control; On_CreateControl reads each one once.
            Pan_Top = New Bp_Panel.Bp_Panel
            With Pan_Top
                .Name = "Pan_Top"
                .Height = 75
                .Dock = DockStyle.Top
                .GradientMode = Drawing2D.LinearGradientMode.Horizontal
                .BackColour1 = Color.FromArgb(0, 0, 0)
                .BackColour2 = Color.FromArgb(60, 0, 0)
                .ForeColor = Color.FromArgb(255, 255, 255)
            End With
            Return Pan_Top
        End Get
    End Property
    Private ReadOnly Property _Top_Lbl_Table() 'For TABLE NO ON TOP PANEL.
        Get
            Top_Lbl_Table = New Label
            With Top_Lbl_Table
                .Name = "Top_Lbl_Table"
                ' Reads Pan_Top's width, so _Pan_Top must be read first; the table label takes 35%
                ' of the header and the amount label takes the other 65%.
                .Width = Pan_Top.ClientSize.Width * 0.35
                .Dock = DockStyle.Left
                .BackColor = Color.Transparent
                .Font = New Font("arial", 35, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            Return Top_Lbl_Table
        End Get
    End Property
    Private ReadOnly Property _Top_Lbl_Amount() 'FOR AMOUNT ON TOP PANEL.
        Get
            Top_Lbl_Amount = New Label
            With Top_Lbl_Amount
                .Name = "Top_Lbl_Amount"
                .Width = Pan_Top.ClientSize.Width * 0.65
                .Dock = DockStyle.Right
                .BackColor = Color.Transparent
                .Font = New Font("arial", 35, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleRight
            End With
            Return Top_Lbl_Amount
        End Get
    End Property
    Private ReadOnly Property _Pan_Fill() 'TABLES are added to this panel in runtime.
        Get
            Pan_Fill = New FlowLayoutPanel
            With Pan_Fill
                .Name = "Pan_Fill"
                .Height = 200
                .AutoSize = True
                .AutoScroll = True
                .Dock = DockStyle.Fill
                .BringToFront()
                .BackColor = MyTheme.UserColourTextBackColor
            End With
            Return Pan_Fill
        End Get
    End Property
    Private ReadOnly Property _Pan_Bot() 'CONTAINS MERGE AND CANCEL BUTTON.
        Get
            Pan_Bot = New Panel
            With Pan_Bot
                .Name = "Pan_Bot"
                .Height = 60
                ' Uses the host's width because the docked layout has not run yet; the button
                ' widths below are derived from it.
                .Width = Me.ClientSize.Width
                .Dock = DockStyle.Bottom
                .BringToFront()
            End With
            With Bot_Btn_Merge
                .Name = "Bot_Btn_Merge"
                .Top = 0
                .Left = 0
                ' Two equal buttons with a 10-pixel gap: a width of 410 gives 200 each, and Close
                ' starts at 210.
                .Width = (Pan_Bot.ClientSize.Width - 10) / 2
                .Height = Pan_Bot.ClientSize.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(205, 205, 205)
                .BackColour_2 = Color.FromArgb(155, 155, 155)
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                ' The label is then set again from the current Ticket_Type, so a Ticket_Type set
                ' before On_CreateControl keeps its custom label text.
                .Label_Text = "Merge Ticket"
                Ticket_Type = Prop_Show_Ticket_Type
                .IsGradient = True
                .Enabled = False
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            With Bot_Btn_Close
                .Name = "Bot_Btn_Close"
                .Top = Bot_Btn_Merge.Top
                .Left = Bot_Btn_Merge.Left + Bot_Btn_Merge.Width + 10
                .Width = Bot_Btn_Merge.Width
                .Height = Bot_Btn_Merge.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.Red
                .BackColour_2 = Color.DarkRed
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = Bot_Btn_Merge.Font
                .Label_Text = "Close"
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            With Pan_Bot
                .Controls.Add(Bot_Btn_Merge)
                .Controls.Add(Bot_Btn_Close)
            End With
            Return Pan_Bot
        End Get
    End Property
    Private ReadOnly Property _Pan_Hold(ByVal Dv As DataView, ByVal ReduceWidth As Integer) 'creates control to show tickets and bills.
        Get
            Pan_Hold = New Bp_Panel.Bp_Panel
            With Pan_Hold
                .Name = "Pan_Hold"
                ' The bill number is put on the row panel and on each child, so Obj_Click reports
                ' the same bill whichever part was clicked. Dv must hold at least one row.
                .Tag = Val(Dv.Item(0).Item("Bill_No") & "")
                .Height = 60
                .Width = Pan_Fill.ClientSize.Width - ReduceWidth
                .GradientMode = Drawing2D.LinearGradientMode.Horizontal
                .BackColour1 = Color.FromArgb(255, 255, 255)
                .BackColour2 = Color.FromArgb(205, 205, 205)
                AddHandler .MouseDown, AddressOf Obj_MouseDown
                AddHandler .MouseUp, AddressOf Obj_Mouseup
                AddHandler .Click, AddressOf Obj_Click
            End With
            Lbl_Ticket_No = New Cls_Button
            Lbl_Amount = New Label
            Lbl_Item = New Label
            With Lbl_Ticket_No
                ' Ticket buttons share the name "RShiftKey", which Obj_Button_Selected uses to
                ' tell them from the merge and close buttons.
                .Name = [Enum].GetName(GetType(Keys), Keys.RShiftKey)
                If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Then
                    ' In bill mode the name becomes the bill number, so these buttons never match
                    ' the ticket-button test.
                    .Name = Val(Dv.Item(0).Item("Bill_No") & "")
                End If
                .Tag = Val(Dv.Item(0).Item("Bill_No") & "")
                .Top = 0
                .Left = 0
                .Width = Pan_Hold.ClientSize.Width * 0.15
                .Height = Pan_Hold.ClientSize.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(205, 205, 205)
                .BackColour_2 = Color.FromArgb(100, 100, 100)
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = New Font("Arial", 30, FontStyle.Regular)
                .Label_Text = Val(Dv.Item(0).Item("Bill_Ref_No") & "")
                ' A reference of three or more characters widens the button from 15% to 20% of the
                ' row: on a 500-pixel row that is 75 or 100 pixels.
                If .Label_Text.Length > 2 Then
                    .Width = Pan_Hold.ClientSize.Width * 0.2
                End If
                .IsGradient = True
                .IsAutoShrink = False
                .Item_Height = Pan_Hold.ClientSize.Height
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            With Lbl_Amount
                .Name = "Lbl_Amount"
                .Tag = Val(Dv.Item(0).Item("Bill_No") & "")
                .BackColor = Color.Transparent
                ' The amount sits bottom-right: on a 500 by 60 row it is 125 wide and 42 high, at
                ' left 375 and top 18.
                .Height = Pan_Hold.ClientSize.Height * 0.7
                .Width = Pan_Hold.ClientSize.Width * 0.25
                .Top = Pan_Hold.ClientSize.Height - .Height
                .Left = Pan_Hold.ClientSize.Width - .Width
                .TextAlign = ContentAlignment.MiddleRight
                .Text = Format(Val(Dv.Item(0).Item("Bill_Net_Amt") & ""), "#0.00")
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                AddHandler .MouseDown, AddressOf Obj_MouseDown
                AddHandler .MouseUp, AddressOf Obj_Mouseup
                AddHandler .Click, AddressOf Obj_Click
            End With
            With Lbl_Item
                .Name = "Lbl_Item"
                .Tag = Val(Dv.Item(0).Item("Bill_No") & "")
                .BackColor = Color.Transparent
                .Height = Pan_Hold.ClientSize.Height
                .Top = 0
                .Left = Lbl_Ticket_No.Left + Lbl_Ticket_No.Width + 2
                ' The item label fills the gap between the ticket button and the amount, for
                ' example from 77 to 375, a width of 298.
                .Width = Lbl_Amount.Left - .Left
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                ' One line per detail row, with the quantity added only above 1, for example "Tea
                ' (2)". The item query returns at most four rows.
                For i = 0 To Dv.Count - 1
                    If .Text <> "" Then .Text = .Text & vbLf
                    .Text = .Text & Dv.Item(i).Item("Item_Name") & ""
                    If Val(Dv.Item(i).Item("Bill_qty") & "") > 1 Then .Text = .Text & " (" & Val(Dv.Item(i).Item("Bill_qty") & "") & ")"
                Next i
                AddHandler .MouseDown, AddressOf Obj_MouseDown
                AddHandler .MouseUp, AddressOf Obj_Mouseup
                AddHandler .Click, AddressOf Obj_Click
            End With
            Pan_Hold.Controls.Add(Lbl_Ticket_No)
            Pan_Hold.Controls.Add(Lbl_Item)
            Pan_Hold.Controls.Add(Lbl_Amount)
            Return Pan_Hold
        End Get
    End Property
    Public Property Table_Dv() As DataView
        Get
            Return Prop_Table_Dv
        End Get
        Set(ByVal value As DataView)
            Prop_Table_Dv = value
        End Set
    End Property
    Public Property Order_Type() As Integer
        Get
            Return Prop_Order_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Order_Type = value
        End Set
    End Property
    ''' <summary>
    ''' The setter also relabels the merge button: "Merge Ticket" for tickets, "Reprint Multiple
    ''' Bills" for preview and "Edit Bill" for bills.
    ''' </summary>
    Public Property Ticket_Type() As Show_Ticket_Type
        Get
            Return Prop_Show_Ticket_Type
        End Get
        Set(ByVal value As Show_Ticket_Type)
            Prop_Show_Ticket_Type = value
            With Bot_Btn_Merge
                .Label_Text = "Merge Ticket"
                If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
                    .Label_Text = "Reprint Multiple Bills"
                ElseIf Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Then
                    .Label_Text = "Edit Bill"
                End If
            End With
        End Set
    End Property
    Public Sub On_CreateControl()
        MyBase.OnCreateControl()
        MyTheme.UserColourTheme = Def_MyColour
        Me.BackColor = MyTheme.UserColourTextBackColor
        ' Pan_Fill is added first so that the top and bottom panels, added after it, take their
        ' docked edges and Pan_Fill fills what remains.
        Me.Controls.Add(_Pan_Fill)
        Me.Controls.Add(_Pan_Top)
        Me.Controls.Add(_Pan_Bot)
        ' These labels must be created after Pan_Top, since their widths are read from it.
        Pan_Top.Controls.Add(_Top_Lbl_Table)
        Pan_Top.Controls.Add(_Top_Lbl_Amount)
        ' The two buttons are initialised only after _Pan_Bot has sized and labelled them.
        Bot_Btn_Merge.On_CreateControl()
        Bot_Btn_Close.On_CreateControl()
        Call Show_Ticket_Details()
    End Sub
    Public Sub Show_Ticket_Details() 'GET PENDING TICKETS AND ADD THEM AS CONTROLS IN PAN_FILL PANEL.
        Dim Tot_Amount As Double
        Dim _Top, TopOrder, Tbl_Name, Show_Bills As String '_Top = SQL SERVER TOP CLAUSE IN QUERY
        Dim dv, xdv As New DataView
        Dim Reduce_Width As Integer
        Tbl_Name = "Tran_Ticket_Head"
        Show_Bills = "Tran_Ticket_Dtl"
        Dim Sql_Join As String = ""
        _Top = ""
        TopOrder = ""
        Reduce_Width = 6
        Try
            ' A new list starts with no ticket chosen, so a merge takes only the tickets chosen on it.
            Bill_Nos = ""
            With Bot_Btn_Merge
                .BackColour1 = Color.FromArgb(205, 205, 205)
                .BackColour2 = Color.FromArgb(155, 155, 155)
                .Enabled = False
            End With
            ' Bill and preview modes read the sales tables. They keep only heads whose Bill_No
            ' appears in the joined payment subquery.
            If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills _
            Or Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
                Tbl_Name = "Tran_Sales_Head"
                Show_Bills = "Tran_Sales_Dtl"
                Sql_Join = " inner join ("
                Sql_Join &= " Select distinct Bill_Paym_Tran_No from tran_paym_dtl with (nolock)"
                Sql_Join &= " inner join Tran_Session_Head with (nolock) on sess_code = bill_paym_sess_code and year(Sess_Closing_Time) = 1900"
                Sql_Join &= " where Bill_Paym_Tran_Type = 15"
                Sql_Join &= " ) s on Bill_Paym_Tran_No = Bill_No"
                If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
                    ' Preview takes the ten highest bill numbers, because TopOrder turns the final
                    ' sort descending.
                    _Top = " top 10 "
                    TopOrder = " Desc"
                End If
            End If
            Top_Lbl_Table.Font = New Font("arial", 35, FontStyle.Bold)
            ' Customer names use a smaller header font than table IDs, and the font is reset first
            ' so a reused control does not keep the small size.
            If Prop_Order_Type = 2 Or Prop_Order_Type = 3 Then
                Top_Lbl_Table.Font = New Font("arial", 16, FontStyle.Bold)
            End If
            ''SELECT ONLY PENDING TICKETS FROM TABLE: Tran_Ticket_Head OR Tran_Sales_Head
            Sql = "select " & _Top & " Bill_No, Bill_Net_Amt"
            Sql &= " from " & Tbl_Name & " with (nolock)"
            If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills _
            Or Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
                Sql &= Sql_Join
                If Prop_Order_Type = 1 Then
                    Sql &= " where Bill_Order_Type = 1"
                ElseIf Prop_Order_Type = 2 Then
                    Sql &= " where Bill_Order_Type = 2"
                ElseIf Prop_Order_Type = 3 Then
                    Sql &= " where Bill_Order_Type = 3"
                End If
            Else
                If Prop_Order_Type = 1 Then
                    ' In ticket mode the heads are limited to the chosen table or customer. Order
                    ' type 3 compares the code as quoted text, with apostrophes doubled.
                    Sql &= " where Bill_Order_Type = 1 and Bill_Table_No = " & Val(Prop_Table_Dv.Item(0).Item("Table_No") & "")
                ElseIf Prop_Order_Type = 2 Then
                    Sql &= " where Bill_Order_Type = 2 and Bill_Cust_Code = " & Val(Prop_Table_Dv.Item(0).Item("Bill_Cust_Code") & "")
                ElseIf Prop_Order_Type = 3 Then
                    Sql &= " where Bill_Order_Type = 3 and Bill_Cust_Code = '" & Replace(Trim(Prop_Table_Dv.Item(0).Item("Bill_Cust_Code") & ""), "'", "''") & "'"
                End If
            End If
            ' Every mode keeps only heads with Bill_Status = 1.
            Sql &= " and Bill_Status = 1"
            Sql &= " Order by Bill_No" & TopOrder
            ' The named result table is dropped and refilled on each call, and the view then reads
            ' it from Con.Con_DataSet.
            Con.Remove_DataTable("Show_Ticket_Details", False)
            Con.Fill_DataSet(Sql, "Show_Ticket_Details", False)
            dv = New DataView(Con.Con_DataSet.Tables("Show_Ticket_Details"), "", "", DataViewRowState.CurrentRows)
            ' Rows are narrowed from 6 to 23 pixels short of full width once their stacked height
            ' reaches the panel: at a height of 300, five rows need 3 + 330 = 333, so the wider
            ' reduction applies.
            If Pan_Fill.ClientSize.Height <= 3 + (66 * dv.Count) Then 'SIZE OF TWO PANELS IS 65.
                Reduce_Width = 23
            End If
            If Prop_Order_Type = 1 Then
                Top_Lbl_Table.Text = Prop_Table_Dv.Item(0).Item("Table_Id") & ""
            ElseIf Prop_Order_Type = 2 Or Prop_Order_Type = 3 Then
                Top_Lbl_Table.Text = Prop_Table_Dv.Item(0).Item("Bill_Cust_Name") & ""
            End If
            ' Old rows, their children and their fonts are disposed before the collection is
            ' cleared, so each refresh releases what the last one built.
            Call Dispose_Rows()
            Pan_Fill.Controls.Clear()
            For i = 0 To dv.Count - 1
                ' The total adds the head amounts: 12.50 and 7.25 show as "19.75".
                Tot_Amount += Val(dv(i).Item("Bill_Net_Amt"))
                'GET ITEM DETAILS OF TICKET
                Sql = "select Top 4 Item_Name, h.Bill_No, h.Bill_Ref_No, h.Bill_Net_Amt, d.Bill_Qty"
                Sql &= " from " & Show_Bills & " d with (nolock)"
                Sql &= " inner join " & Tbl_Name & " h with (nolock) on h.Bill_No = D.Bill_No"
                Sql &= " inner join (Select Item_Code, Item_Name from Mast_Item with (nolock)) item on Item_Code = Bill_Item_Code"
                Sql &= " where h.Bill_No = " & Val(dv(i).Item("Bill_No") & "")
                Sql &= " and h.Bill_Status = 1"
                Sql &= " Order by d.Bill_Sno"
                Con.Remove_DataTable("Show_Ticket_Item_Details", False)
                Con.Fill_DataSet(Sql, "Show_Ticket_Item_Details", False)
                xdv = New DataView(Con.Con_DataSet.Tables("Show_Ticket_Item_Details"), "", "", DataViewRowState.CurrentRows)
                Pan_Fill.Controls.Add(_Pan_Hold(xdv, Reduce_Width)) 'CREATES PANEL CONTROLS FOR EACH TICKET
                ' Lbl_Ticket_No now points to the button of the row just added, so each row's
                ' button is initialised in turn.
                Lbl_Ticket_No.On_CreateControl()
            Next i
            Top_Lbl_Amount.Text = Format(Val(Tot_Amount), "#0.00")
        Catch ex As Exception
            ' An error stops the loop, so rows and the total built before it stay as they are.
            Call ShowErrorMsg(ex.Message, Me.Name & " - Show_Ticket_Details")
        End Try
    End Sub
    Private Sub Dispose_Rows()
        ' Runs backwards because disposing a control removes it from its parent's collection,
        ' which would shift the forward indexes.
        For r = Pan_Fill.Controls.Count - 1 To 0 Step -1
            Dim Old_Row As Control = Pan_Fill.Controls(r)
            For c = Old_Row.Controls.Count - 1 To 0 Step -1
                Dim Old_Item As Control = Old_Row.Controls(c)
                ' The font is captured before Dispose, then released, because each row label was
                ' given its own Font.
                Dim Old_Font As Font = Old_Item.Font
                Old_Item.Dispose()
                Old_Font.Dispose()
            Next c
            Old_Row.Dispose()
        Next r
    End Sub
    Private Sub MergeTicket()
        ' Turns "#12$#15$" into "12$15$", then "12,15,", and cutting the last character leaves
        ' "12,15". Bill_Nos must hold at least one entry; the merge button is enabled only once
        ' two are held.
        Bill_Nos = Replace(Bill_Nos, "#", "")
        Bill_Nos = Replace(Bill_Nos, "$", ",")
        Bill_Nos = Mid(Bill_Nos, 1, Len(Bill_Nos) - 1)
        RaiseEvent Merge_Tickets(Bill_Nos)
    End Sub
    Private Sub Obj_Button_Selected(ByVal sender As Object, ByVal Dv As DataView)
        Dim Obj As Cls_Button
        ' One handler serves the merge button, the close button and every ticket button, and the
        ' sender's name tells them apart.
        If sender.name = Bot_Btn_Merge.Name Then
            Call MergeTicket()
        End If
        If sender.name = Bot_Btn_Close.Name Then
            RaiseEvent Show_Ticket_Exit()
        End If
        ' In bill mode ticket buttons do not build a merge list.
        If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Then Exit Sub
        If sender.name = [Enum].GetName(GetType(Keys), Keys.RShiftKey) Then
            Obj = sender
            If Obj.IsOn = True Then
                ' Adds or removes the wrapped number to match the button's IsOn state, and the
                ' InStr test keeps a number from being listed twice.
                If InStr(Bill_Nos, "#" & Obj.Tag & "$") = 0 Then Bill_Nos = Bill_Nos & "#" & Obj.Tag & "$"
            Else
                If InStr(Bill_Nos, "#" & Obj.Tag & "$") <> 0 Then Bill_Nos = Replace(Bill_Nos, "#" & Obj.Tag & "$", "")
            End If
            With Bot_Btn_Merge
                ' Splitting on "#" gives one more part than the number of entries: "#12$" gives 2
                ' parts, so the button stays disabled, while "#12$#15$" gives 3, so it is enabled.
                If Bill_Nos.Split("#"c).ToArray.Count > 2 Then
                    .BackColour1 = Color.FromArgb(125, 0, 0)
                    .BackColour2 = Color.FromArgb(25, 25, 25)
                    .Enabled = True
                Else
                    .BackColour1 = Color.FromArgb(205, 205, 205)
                    .BackColour2 = Color.FromArgb(155, 155, 155)
                    .Enabled = False
                End If
            End With
        End If
    End Sub
    Private Sub Obj_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' A press shows the row as flat grey. A press on a child label recolours the row panel
        ' that holds it, and release restores the white-to-grey gradient from _Pan_Hold.
        If sender.name = Pan_Hold.Name Then
            CType(sender, Bp_Panel.Bp_Panel).BackColour2 = Color.FromArgb(205, 205, 205)
            CType(sender, Bp_Panel.Bp_Panel).BackColour1 = Color.FromArgb(205, 205, 205)
            CType(sender, Bp_Panel.Bp_Panel).Refresh()
        Else
            CType(sender.parent, Bp_Panel.Bp_Panel).BackColour2 = Color.FromArgb(205, 205, 205)
            CType(sender.parent, Bp_Panel.Bp_Panel).BackColour1 = Color.FromArgb(205, 205, 205)
            CType(sender.parent, Bp_Panel.Bp_Panel).Refresh()
        End If
    End Sub
    Private Sub Obj_Mouseup(ByVal sender As Object, ByVal e As MouseEventArgs)
        If sender.name = Pan_Hold.Name Then
            CType(sender, Bp_Panel.Bp_Panel).BackColour1 = Color.FromArgb(255, 255, 255)
            CType(sender, Bp_Panel.Bp_Panel).BackColour2 = Color.FromArgb(205, 205, 205)
            CType(sender, Bp_Panel.Bp_Panel).Refresh()
        Else
            CType(sender.parent, Bp_Panel.Bp_Panel).BackColour1 = Color.FromArgb(255, 255, 255)
            CType(sender.parent, Bp_Panel.Bp_Panel).BackColour2 = Color.FromArgb(205, 205, 205)
            CType(sender.parent, Bp_Panel.Bp_Panel).Refresh()
        End If
    End Sub
    ''' <summary>
    ''' The sender's Tag is the row's bill number from _Pan_Hold, whether the panel or one of its
    ''' labels was clicked.
    ''' </summary>
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Show_Ticket_Selected(sender.tag)
    End Sub
    ''' <summary>
    ''' Chooses the tables, filters and merge-button label that Show_Ticket_Details and Ticket_Type
    ''' use.
    ''' </summary>
    Public Enum Show_Ticket_Type As Integer
        Show_Tickets = 0
        Show_Bills = 1
        Show_Preview = 2
    End Enum
End Class
