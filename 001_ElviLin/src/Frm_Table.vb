''' <summary>
''' Form for choosing what an order is attached to: a dine-in table served by a steward, a delivery
''' customer's bill or a takeaway ticket. Every child control is built lazily by a private getter
''' and added in OnCreateControl in a fixed order, because later getters size and place themselves
''' from controls built earlier. Clicks on the button panels come back as Button_Selected handlers,
''' which raise this form's public events with a DataView of the chosen row. Order_Type and the
''' current steward view are shared between handlers. Customer selection hands over to a Frm_Lov
''' form shown in this form's place, which reports back through Customer_Selected or Customer_Exit.
''' </summary>
Public Class Frm_Table

    ''' <summary>
    ''' Read by the steward getters when they build the controls, and again on every table or
    ''' steward click. It must be set before the controls are created for the layout to follow it.
    ''' </summary>
    Private Prop_Show_Steward As Boolean = True
    ''' <summary>
    ''' Read only when Pan_Top is built. Changing it after that has no effect on the layout.
    ''' </summary>
    Private Prop_Show_OrderType As Boolean = True
    ''' <summary>
    ''' The steward picked on the steward panel. An empty DataView means no steward is chosen. It is
    ''' the fallback when a clicked table's bill names no steward that can be found.
    ''' </summary>
    Private Prop_Stew_Dv As New DataView


    Private Pan_Top As Panel
    Private Pan_Order_DineIn, Pan_Order_Delivery, Pan_Order_TakeAway As Panel
    Private Pan_Table As Cls_BtnPanel, Pan_Steward As Cls_BtnPanel, Pan_Delivery As Cls_BtnPanel, Pan_TakeAway As Cls_BtnPanel
    Private Panel_Function_Delivery As Cls_BtnPanel, Panel_Function_TakeAway As Cls_BtnPanel
    ''' <summary>
    ''' Built in OnCreateControl before the two function panels read it. The takeaway panel shares
    ''' it directly, and the delivery panel filters a copy of it.
    ''' </summary>
    Private Function_Dv As New DataView

    Private Btn_DineIn, Btn_Delivery, Btn_TakeAway As Cls_Button
    Private Btn_Steward As Cls_Button
    Private Btn_TitleDevliery As Cls_Button
    Private Btn_TitleTakeAway As Cls_Button

    ''' <summary>
    ''' Decides which panel RefreshOrderType restores, and which bill table Obj_Customer_Selected
    ''' fills after a customer is picked.
    ''' </summary>
    Private Order_Type As Enum_Order_Type = ModCommon.Enum_Order_Type.OT_Dinein

    ''' <summary>
    ''' Created on the first Select_Customer call and then only shown or hidden, so its event
    ''' handlers are attached once.
    ''' </summary>
    Private MyFrmLov As Frm_Lov

    Private Btn_Back, Btn_Close As Cls_Button
    ''' <summary>
    ''' Raised with the clicked table's row and the steward that goes with it, either the bill's own
    ''' steward or the one currently selected.
    ''' </summary>
    Public Event Table_Selected(ByVal Dv As DataView, ByVal Stew_Dv As DataView)
    Public Event Delivery_Selected(ByVal Dv As DataView)
    Public Event TakeAway_Selected(ByVal Dv As DataView)
    Public Event Table_BacktoMenu()

#Region "Main"
    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' Under Mono a maximized MDI child opened while another one is open keeps its design size
        ' until it is shown; the layout below is taken from ClientSize, so it takes the maximized size.
        If Me.IsMdiChild And Me.WindowState = FormWindowState.Maximized Then Me.ClientSize = Me.MdiParent.Controls.OfType(Of MdiClient)().First().ClientSize
        ' The top bar goes first: Btn_DineIn takes its height from Pan_Top, and the dine-in panel
        ' subtracts Pan_Top.Height from its own height.
        Me.Controls.Add(_Pan_Top)
        ' Btn_DineIn must exist before the other top buttons, which copy its size and style and
        ' are placed after its right edge.
        Pan_Top.Controls.Add(_Btn_DineIn) : Btn_DineIn.On_CreateControl()
        Pan_Top.Controls.Add(_Btn_Delivery) : Btn_Delivery.On_CreateControl()
        Pan_Top.Controls.Add(_Btn_TakeAway) : Btn_TakeAway.On_CreateControl()
        Pan_Top.Controls.Add(_Btn_Back) : Btn_Back.On_CreateControl()
        Btn_DineIn.BringToFront() : Btn_Delivery.BringToFront() : Btn_TakeAway.BringToFront() : Btn_Back.BringToFront()
        ' The fill-docked panel is brought to the front so it fills the space the top-docked bar
        ' leaves, rather than lying under it. WinForms docks controls in reverse z-order.
        Me.Controls.Add(_Pan_Order_DineIn) : Pan_Order_DineIn.BringToFront()
        ' The steward button is created before the steward panel and the table grid, because both
        ' take their top, left or width from it.
        Pan_Order_DineIn.Controls.Add(_Btn_Steward) : Btn_Steward.On_CreateControl()
        Pan_Order_DineIn.Controls.Add(_Pan_Steward) : Pan_Steward.On_CreateControl()
        Pan_Order_DineIn.Controls.Add(_Pan_Table) : Pan_Table.On_CreateControl()
        ' Must run before the function panels below are created, because their getters read
        ' Function_Dv.
        Function_Dv = CreateFunctionTable()


        ' The delivery and takeaway list panels read Btn_Steward and Pan_Order_DineIn, which
        ' already exist at this point. Their function panels need the title buttons, so each title
        ' button is added before its function panel.
        Me.Controls.Add(_Pan_Order_Delivery) : Pan_Order_Delivery.BringToFront()
        Pan_Order_Delivery.Controls.Add(_Pan_Delivery) : Pan_Delivery.On_CreateControl()
        Pan_Order_Delivery.Controls.Add(_Btn_TitleDevliery) : Btn_TitleDevliery.On_CreateControl()
        Pan_Order_Delivery.Controls.Add(_Panel_Function_Delivery) : Panel_Function_Delivery.On_CreateControl()

        Me.Controls.Add(_Pan_Order_TakeAway) : Pan_Order_TakeAway.BringToFront()
        Pan_Order_TakeAway.Controls.Add(_Pan_TakeAway) : Pan_TakeAway.On_CreateControl()
        Pan_Order_TakeAway.Controls.Add(_Btn_TitleTakeAway) : Btn_TitleTakeAway.On_CreateControl()
        Pan_Order_TakeAway.Controls.Add(_Panel_Function_TakeAway) : Panel_Function_TakeAway.On_CreateControl()
    End Sub

    ''' <summary>
    ''' Finds the steward for the clicked table in this order: the Bill_Steward_Code on the table's
    ''' row, then the selected steward, then a prompt if stewards are shown. For example, a row with
    ''' Bill_Steward_Code 7 filters the steward list with "Stew_Code = 7". If no row matches,
    ''' Prop_Stew_Dv is used instead.
    ''' </summary>
    Private Sub Obj_Table_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Dim Stew_Code As Long = 0
        Dim Stew_Dv As New DataView

        Try
            ' Appending "" turns a DBNull code into an empty string, which Val reads as 0, so a
            ' table without a bill steward goes on to the fallback.
            If tmp_dv.Count > 0 Then Stew_Code = Val(tmp_dv(0)("Bill_Steward_Code") & "")
            ' The filter is applied to a ToTable copy, so the steward panel's own view is left
            ' unfiltered.
            If Val(Stew_Code) > 0 Then Stew_Dv = New DataView(Pan_Steward.DView.ToTable, "Stew_Code = " & Val(Stew_Code), "", DataViewRowState.CurrentRows)
            If Stew_Dv.Count = 0 Then Stew_Dv = Prop_Stew_Dv
            ' The brown label marks the prompt. A later steward pick, or a click on the steward
            ' button, sets it back to black.
            If Prop_Show_Steward And Stew_Dv.Count = 0 Then
                Btn_Steward.Label_Text = "Select steward to continue"
                If Btn_Steward.ForeColor <> Color.Brown Then Btn_Steward.ForeColor = Color.Brown
                Exit Sub
            End If

            ' The empty-row check comes after the steward check, so an empty selection can still
            ' show the steward prompt but never raises Table_Selected.
            If tmp_dv.Count = 0 Then Exit Sub
            RaiseEvent Table_Selected(tmp_dv, Stew_Dv)
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Table_Button_Selected")
        End Try
    End Sub

    Private Sub Obj_Delivery_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try

            If tmp_dv.Count = 0 Then Exit Sub
            RaiseEvent Delivery_Selected(tmp_dv)
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Delivery_Button_Selected")
        End Try
    End Sub

    Private Sub Obj_TakeAway_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try

            If tmp_dv.Count = 0 Then Exit Sub
            RaiseEvent TakeAway_Selected(tmp_dv)
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_TakeAway_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the clicked steward's view as the current steward and shows its Stew_Name on the
    ''' steward button. Later table clicks whose bill has no steward use it.
    ''' </summary>
    Private Sub Obj_Steward_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try
            If Prop_Show_Steward And tmp_dv.Count = 0 Then Exit Sub
            Prop_Stew_Dv = tmp_dv
            Btn_Steward.Label_Text = tmp_dv(0)("Stew_Name")
            If Btn_Steward.ForeColor = Color.Brown Then Btn_Steward.ForeColor = Color.Black
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Steward_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Wired to Btn_Steward, so clicking the steward label clears the selection. After that, with
    ''' Show_Steward on, a table whose bill has no steward shows the prompt instead of being
    ''' selected.
    ''' </summary>
    Private Sub Obj_RemoveSteward_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)
        Try
            Prop_Stew_Dv = New DataView
            Btn_Steward.Label_Text = ""
            If Btn_Steward.ForeColor = Color.Brown Then Btn_Steward.ForeColor = Color.Black
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_RemoveSteward_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the bill table for the picked customer from the first row's Cust_Code and Cust_Name.
    ''' Order_Type decides whether the delivery or the takeaway table is built. The event then
    ''' carries that table's default view. In dine-in mode neither branch runs.
    ''' </summary>
    Private Sub Obj_Customer_Selected(ByVal Tmp_Dv As DataView)

        Try
            MyFrmLov.Visible = False
            If Order_Type = Enum_Order_Type.OT_Delivery Then
                Call CreateDelvieryTable(Val(Tmp_Dv(0)("Cust_Code")), Tmp_Dv(0)("Cust_Name"))
                RaiseEvent Delivery_Selected(Con.Con_DataSet.Tables("Delivery_Bills_Cust").DefaultView)
            ElseIf Order_Type = Enum_Order_Type.OT_Takeaway Then
                Call CreateTakeAwayTable(Val(Tmp_Dv(0)("Cust_Code")), Tmp_Dv(0)("Cust_Name"))
                RaiseEvent TakeAway_Selected(Con.Con_DataSet.Tables("TakeAway_Bills_Cust").DefaultView)
            End If

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Customer_Selected")
        End Try

    End Sub

    ''' <summary>
    ''' Undoes Select_Customer: the customer list is hidden and this form is shown again.
    ''' </summary>
    Private Sub Obj_Customer_Exit()

        Try
            MyFrmLov.Visible = False
            Me.Visible = True
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Customer_Exit")
        End Try

    End Sub

    ''' <summary>
    ''' Replays the order-type handler for the current type. For delivery and takeaway this rebuilds
    ''' the bill table with code 0 and reloads the list panel, so the host can call it to refresh
    ''' what is shown.
    ''' </summary>
    Public Sub RefreshOrderType()
        Try
            If Order_Type = Enum_Order_Type.OT_Dinein Then
                Call Obj_OrderType_Button_Selected(Btn_DineIn, New DataView)
            ElseIf Order_Type = Enum_Order_Type.OT_Delivery Then
                Call Obj_OrderType_Button_Selected(Btn_Delivery, New DataView)
            ElseIf Order_Type = Enum_Order_Type.OT_Takeaway Then
                Call Obj_OrderType_Button_Selected(Btn_TakeAway, New DataView)
            End If
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - RefreshOrderType")
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves all four top buttons. It tells them apart by comparing the late-bound
    ''' Name of the sender with each button's Name, so the sender must expose a Name property. Only
    ''' one of the three order panels is left visible and brought to the front.
    ''' </summary>
    Private Sub Obj_OrderType_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As DataView)

        Try
            With Sender
                If .name = Btn_DineIn.Name Then
                    Order_Type = Enum_Order_Type.OT_Dinein
                    Pan_Order_Delivery.Visible = False : Pan_Order_TakeAway.Visible = False : Pan_Order_DineIn.Visible = True
                    Pan_Order_DineIn.BringToFront()
                ElseIf .name = Btn_Delivery.Name Then
                    Order_Type = Enum_Order_Type.OT_Delivery
                    Pan_Order_DineIn.Visible = False : Pan_Order_TakeAway.Visible = False : Pan_Order_Delivery.Visible = True
                    Pan_Order_Delivery.BringToFront()
                    ' The bill table is rebuilt and the panel's DView reassigned before
                    ' Load_Controls, so the list shows current bills each time the tab is chosen.
                    With Pan_Delivery
                        Call CreateDelvieryTable(0, "")
                        .DView = Con.Con_DataSet.Tables("Delivery_Bills_Cust").DefaultView
                        .Load_Controls()
                    End With
                ElseIf .name = Btn_TakeAway.Name Then
                    Order_Type = Enum_Order_Type.OT_Takeaway
                    Pan_Order_DineIn.Visible = False : Pan_Order_Delivery.Visible = False : Pan_Order_TakeAway.Visible = True
                    Pan_Order_TakeAway.BringToFront()
                    With Pan_TakeAway
                        Call CreateTakeAwayTable(0, "")
                        .DView = Con.Con_DataSet.Tables("TakeAway_Bills_Cust").DefaultView
                        .Load_Controls()
                    End With
                ' Back only raises the event. Order_Type and the visible panel stay as they were.
                ElseIf .name = Btn_Back.Name Then
                    RaiseEvent Table_BacktoMenu()
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_OrderType_Button_Selected")
        End Try

    End Sub

    ''' <summary>
    ''' Buttons on the function panels arrive here. Only buttons whose Button_Type is Action are
    ''' passed on; any other type is ignored.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Dim TmpDv As New DataView
        Dim I As Integer = 1
        Try
            If CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Action Then
                Call Execute_Action(Sender)
            End If
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Matches the button's Name against the same Cls_Action values that CreateFunctionTable writes
    ''' as Func_Code. A name matching neither value does nothing.
    ''' </summary>
    Private Sub Execute_Action(ByVal sender As Object)
        Dim Obj_Action As New Cls_Action

        Try
            Dim Btn_Tmp As Cls_Button = sender

            If Btn_Tmp.Name = Obj_Action.QA_Select_Customer Then
                Call Select_Customer()
            ElseIf Btn_Tmp.Name = Obj_Action.Add_Ticket Then
                Call CreateTakeAwayTable(-1, "N/A") ' Create anonymous TA ticket.
                ' The ticket is raised straight away with the takeaway bill table's default view,
                ' without going through the customer list.
                RaiseEvent TakeAway_Selected(Con.Con_DataSet.Tables("TakeAway_Bills_Cust").DefaultView)
            End If
            Btn_Tmp = Nothing
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Execute_Action")
        End Try

    End Sub

#End Region

#Region "Define Function"
    ''' <summary>
    ''' Builds a two-row table of actions from literal SELECTs joined with UNION ALL and wrapped as
    ''' a derived table. Both rows have Func_Order 0, so their order by that column is a tie. The
    ''' result is kept in the shared DataSet as Table_Function_Master.
    ''' </summary>
    Private Function CreateFunctionTable() As DataView
        Dim Tmp_Dv As New DataView
        Dim Obj_Action As New Cls_Action
        Sql = "Select Func_Code, Func_Name, Func_Order"
        Sql += " from ("

        Sql += "Select " & Obj_Action.QA_Select_Customer & " as Func_Code, 'Select Customer' as Func_Name, 0 as Func_Order"
        Sql += " union all "
        Sql += "Select " & Obj_Action.Add_Ticket & " as Func_Code, 'New Ticket' as Func_Name, 0 as Func_Order"
        Sql += ") a"

        ' The same table name is filled each time the form is created, so the table is removed
        ' first, before the new rows are loaded.
        Con.Remove_DataTable("Table_Function_Master", False)
        Con.Fill_DataSet(Sql, "Table_Function_Master", False)

        ' No row filter and no sort, so each caller sees both action rows.
        Tmp_Dv = New DataView(Con.Con_DataSet.Tables("Table_Function_Master"), "", "", DataViewRowState.CurrentRows)
        Return Tmp_Dv
    End Function

    ''' <summary>
    ''' Hides this form and shows the customer list as a maximized child of the same MDI parent.
    ''' Only the first call creates the list and attaches the two handlers; later calls just make it
    ''' visible, so no handler is attached twice.
    ''' </summary>
    Private Sub Select_Customer()
        Try
            Me.Visible = False
            If MyFrmLov Is Nothing Then
                MyFrmLov = New Frm_Lov
                With MyFrmLov
                    .MdiParent = Me.MdiParent
                    .WindowState = FormWindowState.Maximized
                    .Lov_Screen_Type = Frm_Lov.Lov_Type.Customer_Select
                    .Show()
                    AddHandler .Customer_Selected, AddressOf Obj_Customer_Selected
                    AddHandler .Customer_Exit, AddressOf Obj_Customer_Exit
                End With
            Else
                MyFrmLov.Visible = True
            End If
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Select_Customer")
        End Try
    End Sub

#End Region

#Region "Object Properties"
    ''' <summary>
    ''' The property is untyped, so it takes and returns Object. Only a value set before Pan_Top is
    ''' built affects the layout.
    ''' </summary>
    Public Property Show_OrderType()
        Get
            Show_OrderType = Prop_Show_OrderType
        End Get
        Set(Value)
            Prop_Show_OrderType = Value
        End Set
    End Property

    ''' <summary>
    ''' Untyped as well. Besides the layout at creation, Obj_Table_Button_Selected and
    ''' Obj_Steward_Button_Selected read it on each click.
    ''' </summary>
    Public Property Show_Steward()
        Get
            Show_Steward = Prop_Show_Steward
        End Get
        Set(Value)
            Prop_Show_Steward = Value
        End Set
    End Property

    ''' <summary>
    ''' The steward currently selected. It is an empty DataView after the steward is cleared or
    ''' before one is picked.
    ''' </summary>
    Public ReadOnly Property Stew_Dv()
        Get
            Stew_Dv = Prop_Stew_Dv
        End Get
    End Property

#End Region

#Region "Create Control"
    Private ReadOnly Property _Pan_Top() As Object
        Get
            If Pan_Top Is Nothing Then
                Pan_Top = New Panel
                With Pan_Top
                    .Name = "Pan_Top"
                    .Width = Me.Width
                    .Height = 50
                    .Dock = DockStyle.Top
                    ' A zero height keeps the later size arithmetic right: the dine-in panel takes
                    ' the whole client height when the order-type bar is hidden.
                    If Prop_Show_OrderType = False Then
                        .Height = 0
                        .Visible = False
                    End If
                End With
            End If
            Return Pan_Top
        End Get
    End Property

    Private ReadOnly Property _Pan_Order_DineIn() As Object
        Get
            If Pan_Order_DineIn Is Nothing Then
                Pan_Order_DineIn = New Panel
                With Pan_Order_DineIn
                    .Name = "Pan_Order_DineIn"
                    ' An explicit size is set before docking because the steward button, steward
                    ' panel and table grid compute their sizes from this panel's ClientSize right
                    ' after it is created.
                    .Height = ClientSize.Height - Pan_Top.Height
                    .Width = ClientSize.Width
                    .Dock = DockStyle.Fill
                End With
            End If
            Return Pan_Order_DineIn
        End Get
    End Property

    Private ReadOnly Property _Pan_Order_Delivery() As Object
        Get
            If Pan_Order_Delivery Is Nothing Then
                Pan_Order_Delivery = New Panel
                With Pan_Order_Delivery
                    .Name = "Pan_Order_Delivery"
                    .Height = ClientSize.Height
                    .Width = ClientSize.Width
                    .Dock = DockStyle.Fill
                    ' Starts hidden; only Obj_OrderType_Button_Selected makes it visible.
                    .Visible = False
                End With
            End If
            Return Pan_Order_Delivery
        End Get
    End Property

    Private ReadOnly Property _Pan_Order_TakeAway() As Object
        Get
            If Pan_Order_TakeAway Is Nothing Then
                Pan_Order_TakeAway = New Panel
                With Pan_Order_TakeAway
                    .Name = "Pan_Order_TakeAway"
                    .Height = ClientSize.Height
                    .Width = ClientSize.Width
                    .Dock = DockStyle.Fill
                    .Visible = False
                End With
            End If
            Return Pan_Order_TakeAway
        End Get
    End Property

    Private ReadOnly Property _Btn_DineIn() As Object
        Get
            If Btn_DineIn Is Nothing Then
                Btn_DineIn = New Cls_Button
                With Btn_DineIn
                    .Name = "Btn_DineIn"
                    .Left = 0
                    .Top = 0
                    .Height = Pan_Top.ClientSize.Height
                    ' The four top buttons share one row with 2-pixel gaps. For example, a bar
                    ' 1024 pixels wide gives a width of 256 - 6 = 250. The next buttons start at
                    ' 252, 504 and 756, and the last one ends at 1006.
                    .Width = Pan_Top.ClientSize.Width / 4 - 6
                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = "Dine-In"
                    .IsGradient = True
                    .IsAutoShrink = False
                    .BackColour_1 = Color.DarkGoldenrod
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black

                    ' All top buttons share this handler, which tells them apart by Name.
                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With
            End If
            Return Btn_DineIn
        End Get
    End Property


    Private ReadOnly Property _Btn_Delivery() As Object
        Get
            If Btn_Delivery Is Nothing Then
                Btn_Delivery = New Cls_Button
                With Btn_Delivery
                    .Name = "Btn_Delivery"
                    .Left = Btn_DineIn.Left + Btn_DineIn.Width + 2
                    .Top = Btn_DineIn.Top
                    .Height = Btn_DineIn.Height
                    .Width = Btn_DineIn.Width
                    .Button_Type = Btn_DineIn.Button_Type
                    .Item_Position = Btn_DineIn.Item_Position
                    .Font = Btn_DineIn.Font
                    .Label_Text = "Delivery"
                    .IsGradient = Btn_DineIn.IsGradient
                    .IsAutoShrink = Btn_DineIn.IsAutoShrink
                    .BackColour_1 = Color.DarkGoldenrod
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black

                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With
            End If
            Return Btn_Delivery
        End Get
    End Property

    Private ReadOnly Property _Btn_TakeAway() As Object
        Get
            If Btn_TakeAway Is Nothing Then
                Btn_TakeAway = New Cls_Button
                With Btn_TakeAway
                    .Name = "Btn_TakeAway"
                    .Left = Btn_Delivery.Left + Btn_Delivery.Width + 2
                    .Top = Btn_DineIn.Top
                    .Height = Btn_DineIn.Height
                    .Width = Btn_DineIn.Width
                    .Button_Type = Btn_DineIn.Button_Type
                    .Item_Position = Btn_DineIn.Item_Position
                    .Font = Btn_DineIn.Font
                    .Label_Text = "TakeAway"
                    .IsGradient = Btn_DineIn.IsGradient
                    .IsAutoShrink = Btn_DineIn.IsAutoShrink
                    .BackColour_1 = Color.DarkGoldenrod
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black

                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With
            End If
            Return Btn_TakeAway
        End Get
    End Property

    Private ReadOnly Property _Btn_Back() As Object
        Get
            If Btn_Back Is Nothing Then
                Btn_Back = New Cls_Button
                With Btn_Back
                    .Name = "Btn_Back"
                    .Left = Btn_TakeAway.Left + Btn_TakeAway.Width + 2
                    .Top = Btn_DineIn.Top
                    .Height = Btn_DineIn.Height
                    .Width = Btn_DineIn.Width
                    .Button_Type = Btn_DineIn.Button_Type
                    .Item_Position = Btn_DineIn.Item_Position
                    .Font = Btn_DineIn.Font
                    .Label_Text = "Back to Menu"
                    .IsGradient = Btn_DineIn.IsGradient
                    .IsAutoShrink = Btn_DineIn.IsAutoShrink
                    .BackColour_1 = Color.Red
                    .BackColour_2 = Color.DarkRed
                    .ForeColour = Color.White

                    ' Back uses the order-type handler too. There it only raises Table_BacktoMenu.
                    AddHandler .Button_Selected, AddressOf Obj_OrderType_Button_Selected
                End With
            End If
            Return Btn_Back
        End Get
    End Property

#End Region

#Region "Define Steward"
    Private ReadOnly Property _Btn_Steward() As Object
        Get
            If Btn_Steward Is Nothing Then
                Btn_Steward = New Cls_Button
                With Btn_Steward
                    .Name = "Btn_Steward"
                    .Top = 0
                    .Left = 0
                    ' Takes 20% of the dine-in width. When stewards are hidden it becomes 0 wide,
                    ' and because the steward panel copies this width, the table grid then starts
                    ' at the left edge.
                    .Width = Pan_Order_DineIn.ClientSize.Width * 0.2
                    .Height = 40
                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = ""
                    .IsGradient = True
                    .IsAutoShrink = False
                    .BackColour_1 = Color.DarkGray
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black
                    If Prop_Show_Steward = False Then
                        .Width = 0
                        .Visible = False
                    End If
                    ' Clicking the steward label clears the chosen steward instead of opening
                    ' anything.
                    AddHandler .Button_Selected, AddressOf Obj_RemoveSteward_Button_Selected
                End With
            End If
            Return Btn_Steward
        End Get
    End Property

    Private ReadOnly Property _Pan_Steward() As Object
        Get
            If Pan_Steward Is Nothing Then
                Pan_Steward = New Cls_BtnPanel
                With Pan_Steward
                    .Name = "Pan_Steward"
                    ' Shows the Mast_Steward rows in a single column of 10 under the steward
                    ' button, down to the bottom of the dine-in panel. Obj_Table_Button_Selected
                    ' filters a copy of this view by Stew_Code.
                    .DView = Con.Con_DataSet.Tables("Mast_Steward").DefaultView
                    .Top = Btn_Steward.Top + Btn_Steward.Height
                    .Left = Btn_Steward.Left
                    .Width = Btn_Steward.Width
                    .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Steward
                    .Columns_Count = 1
                    .Rows_Count = 10
                    .Show_PageCount = False
                    If Prop_Show_Steward = False Then
                        .Visible = False
                    End If
                    AddHandler .Button_Selected, AddressOf Obj_Steward_Button_Selected
                End With

            End If
            Return Pan_Steward
        End Get
    End Property

#End Region

#Region "Define Delivery Order"
    Private ReadOnly Property _Btn_TitleDevliery() As Object
        Get
            If Btn_TitleDevliery Is Nothing Then
                Btn_TitleDevliery = New Cls_Button
                ' A title only: no click handler is attached.
                With Btn_TitleDevliery
                    .Name = "Btn_TitleDevliery"
                    .Top = 0
                    .Left = 0
                    .Width = Pan_Order_Delivery.ClientSize.Width * 0.2
                    .Height = 40
                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = "Delivery"
                    .IsGradient = True
                    .IsAutoShrink = False
                    .BackColour_1 = Color.DarkGray
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black

                End With
            End If
            Return Btn_TitleDevliery
        End Get
    End Property

    Private ReadOnly Property _Panel_Function_Delivery() As Object
        Get

            Dim Obj_Action As New Cls_Action

            If Panel_Function_Delivery Is Nothing Then
                Panel_Function_Delivery = New Cls_BtnPanel
                With Panel_Function_Delivery
                    .Name = "Panel_Function_Delivery"
                    ' Add_Ticket is filtered out, so the delivery column offers only Select
                    ' Customer. The filter works on a ToTable copy, which leaves the Function_Dv
                    ' shared with the takeaway panel unchanged.
                    .DView = New DataView(Function_Dv.ToTable, "Func_Code<>" & Obj_Action.Add_Ticket, Function_Dv.Sort, DataViewRowState.CurrentRows)
                    .Left = Btn_TitleDevliery.Left
                    .Top = Btn_TitleDevliery.Top + Btn_TitleDevliery.Height
                    .Width = Btn_TitleDevliery.Width
                    .Height = Pan_Order_Delivery.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Action
                    .Columns_Count = 1
                    .Rows_Count = 8
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Function_Delivery
        End Get
    End Property

#End Region

#Region "Define Takeaway Order"
    Private ReadOnly Property _Btn_TitleTakeAway() As Object
        Get
            If Btn_TitleTakeAway Is Nothing Then
                Btn_TitleTakeAway = New Cls_Button
                With Btn_TitleTakeAway
                    .Name = "Btn_TitleTakeAway"
                    .Top = 0
                    .Left = 0
                    .Width = Pan_Order_TakeAway.ClientSize.Width * 0.2
                    .Height = 40
                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Font = New Font("Arial", 16, FontStyle.Regular)
                    .Label_Text = "TakeAway"
                    .IsGradient = True
                    .IsAutoShrink = False
                    .BackColour_1 = Color.DarkGray
                    .BackColour_2 = Color.White
                    .ForeColour = Color.Black

                End With
            End If
            Return Btn_TitleTakeAway
        End Get
    End Property

    Private ReadOnly Property _Panel_Function_TakeAway() As Object
        Get
            If Panel_Function_TakeAway Is Nothing Then
                Panel_Function_TakeAway = New Cls_BtnPanel
                With Panel_Function_TakeAway
                    .Name = "Panel_Function_TakeAway"
                    ' Shares Function_Dv itself, so the takeaway column offers both Select
                    ' Customer and New Ticket.
                    .DView = Function_Dv
                    .Left = Btn_TitleTakeAway.Left
                    .Top = Btn_TitleTakeAway.Top + Btn_TitleTakeAway.Height
                    .Width = Btn_TitleTakeAway.Width
                    .Height = Pan_Order_TakeAway.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Action
                    .Columns_Count = 1
                    .Rows_Count = 8
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Function_TakeAway
        End Get
    End Property


#End Region


#Region "Define Table"
    Private ReadOnly Property _Pan_Table() As Object
        Get
            If Pan_Table Is Nothing Then
                Pan_Table = New Cls_BtnPanel
                With Pan_Table
                    .Name = "Btn_Table"
                    ' Lays out the Mast_Table rows as a 6 by 5 grid, 30 buttons per page. It
                    ' starts right after the steward column and fills the rest of the dine-in
                    ' panel.
                    .DView = Con.Con_DataSet.Tables("Mast_Table").DefaultView
                    .Top = Btn_Steward.Top
                    .Left = Pan_Steward.Left + Pan_Steward.Width
                    .Width = Pan_Order_DineIn.ClientSize.Width - .Left
                    .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Table
                    .Columns_Count = 6
                    .Rows_Count = 5
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Table_Button_Selected
                End With
            End If
            Return Pan_Table
        End Get
    End Property

#End Region

#Region "Define Delivery"
    Private ReadOnly Property _Pan_Delivery() As Object
        Get
            If Pan_Delivery Is Nothing Then
                Pan_Delivery = New Cls_BtnPanel
                With Pan_Delivery
                    .Name = "Pan_Delivery"
                    ' The bill table is built with customer code 0 before it is read, so the panel
                    ' has rows to bind to when it is first created.
                    Call CreateDelvieryTable(0, "")
                    .DView = Con.Con_DataSet.Tables("Delivery_Bills_Cust").DefaultView
                    ' Uses the dine-in panel and steward button for its size, so those must be
                    ' created before this panel. It starts right of the delivery title column.
                    .Top = Btn_Steward.Top
                    .Left = Pan_Order_Delivery.ClientSize.Width * 0.2
                    .Width = Pan_Order_DineIn.ClientSize.Width - .Left
                    .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Delivery_Order
                    ' Bills are shown 3 per row and 5 rows per page. A click raises
                    ' Delivery_Selected through Obj_Delivery_Button_Selected.
                    .Columns_Count = 3
                    .Rows_Count = 5
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Delivery_Button_Selected
                End With
            End If
            Return Pan_Delivery
        End Get
    End Property
#End Region

#Region "Define TakeAway"
    Private ReadOnly Property _Pan_TakeAway() As Object
        Get
            If Pan_TakeAway Is Nothing Then
                Pan_TakeAway = New Cls_BtnPanel
                With Pan_TakeAway
                    .Name = "Pan_TakeAway"
                    ' The table is built first, as for delivery. DataSet lookups by name fall back
                    ' to a case-insensitive match, so "Takeaway_Bills_Cust" here reaches the table
                    ' that the other code names "TakeAway_Bills_Cust".
                    Call CreateTakeAwayTable(0, "")
                    .DView = Con.Con_DataSet.Tables("Takeaway_Bills_Cust").DefaultView
                    .Top = Btn_Steward.Top
                    ' Starts at 20% of the width to clear the title and function column. The width
                    ' and height come from the dine-in panel, so that panel must already exist.
                    .Left = Pan_Order_TakeAway.ClientSize.Width * 0.2
                    .Width = Pan_Order_DineIn.ClientSize.Width - .Left
                    .Height = Pan_Order_DineIn.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Takeaway_Order
                    .Columns_Count = 3
                    .Rows_Count = 5
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_TakeAway_Button_Selected
                End With
            End If
            Return Pan_TakeAway
        End Get
    End Property
#End Region

End Class
