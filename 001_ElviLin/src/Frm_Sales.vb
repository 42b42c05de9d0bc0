' Runs a touch point-of-sale sales screen made of a column of action buttons, the open ticket,
' category and product button grids, a tender panel, and overlays for notes and for picking among
' a table's bills. Load builds each panel through a lazily created property that places it
' relative to the panel built before it, so the panels must be added in that order. Clicks from
' every button grid arrive at Obj_Button_Selected, which fills the product grid, adds lines to the
' ticket or runs an action. The ticket reports its state back through Obj_Ticket_Status, and the
' action buttons are then rebuilt from a SQL query filtered by that state. The tender panel and
' the ticket exchange totals, discounts and payments through events, and the host learns of exits
' and of table or customer changes through the Sales_ events.
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms

Partial Public Class Frm_Sales

#Region "Declaration"

#Region "Variable Declaration"
    ''' <summary>
    ''' The Func_ fields mirror the last state the ticket reported through Obj_Ticket_Status, and
    ''' Get_Action_Key uses them to decide which action buttons are offered. The Integer ones hold
    ''' states 0, 1 or 2, which are tested there.
    ''' </summary>
    Private Func_IsPrint As Boolean = False
    Private Func_IsUnlock As Boolean = False
    Private Func_IsItem As Boolean = False
    Private Func_IsMulti As Boolean = False
    Private Func_IsVoid As Integer = 0
    Private Func_IsNew As Integer = 0
    Private Func_Iscomplment_Item As Integer = 0
    Private Func_Iscomplment_Bill As Boolean = False
    ''' <summary>
    ''' Show_Ticket sets these two from the order type, and they choose between the select and
    ''' change buttons for table and customer.
    ''' </summary>
    Private Func_IsTable_Selected As Boolean = False
    Private Func_IsCustomer_Selected As Boolean = False
    Private MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' One print object is reused for every bill and KOT print, and PrintBill assigns its settings
    ''' before each print.
    ''' </summary>
    Private Bill_PrintCls As New Cls_Print

    ''' <summary>
    ''' The Cfg_ fields hold these defaults until Set_Configure_Value reads screen 15's
    ''' configuration. Load reads that configuration before any panel is built, because the panel
    ''' properties take their grid sizes and KOT mode from these fields.
    ''' </summary>
    Private Cfg_Confirm_Print As Boolean = False
    Private Cfg_Kot_Print As Integer = 1
    Private Cfg_Cat_Column_Count As Integer = 1
    Private Cfg_Cat_Row_Count As Integer = 8
    Private Cfg_Prod_Column_Count As Integer = 3
    Private Cfg_Prod_Row_Count As Integer = 5
    Private Cfg_WithKOT As Integer = 1
    Private Cfg_Multiple_Kitchen As Integer = 0
    Private Cfg_Multiple_Token As Integer = 0
    Private Cfg_Print_Inter_Group_Total As Integer = 0

    Private _ButtonPerRow As Integer = 3
    Private _ButtonWidth As Integer = 0
    ''' <summary>
    ''' Keeps the product view that was shown before a name search started, so clearing the search
    ''' box can put it back.
    ''' </summary>
    Private PrvCat_Dv As New DataView
    ''' <summary>
    ''' The item master view; the category panel, code lookups and name searches all filter its
    ''' table.
    ''' </summary>
    Private Item_Dv As New DataView
    Private Function_Dv As New DataView
    Private Prop_Table_Dv As New DataView
    Private Prop_Steward_Dv As New DataView
    Private Prop_Order_Type As Integer

    ''' <summary>
    ''' A one-shot switch: when the host sets it False, Show_Ticket skips reopening the table's
    ''' bills for a single showing and then sets it back to True.
    ''' </summary>
    Private Prop_Load_Prev_Bill As Boolean = True

#End Region

#Region "Control Declaration"
    Private Panel_Function As Cls_BtnPanel
    Private Panel_Ticket As Cls_Ticket
    Private Panel_Cat As Cls_BtnPanel
    Private Panel_Prod As Cls_BtnPanel
    Private Panel_Tender As Cls_Tender
    Private Panel_Ticket_Note As Cls_Pan_KeyBoard
    Private Panel_Item_Note As Cls_Pan_KeyBoard
    Private Panel_Show_Ticket As Cls_Show_Ticket
    
#End Region

#End Region

#Region "Form Property"
    ''' <summary>
    ''' The host sets this before showing the form. Show_Ticket reads service tax, bill count and
    ''' bill number from its first row, so it must hold at least one row.
    ''' </summary>
    Public Property Table_Dv() As DataView
        Get
            Return Prop_Table_Dv
        End Get

        Set(ByVal value As DataView)
            Prop_Table_Dv = value
        End Set
    End Property

    Public Property Steward_Dv() As DataView
        Get
            Return Prop_Steward_Dv
        End Get

        Set(ByVal value As DataView)
            Prop_Steward_Dv = value
        End Set
    End Property

    ''' <summary>
    ''' Order type 1 works with tables and takes the service charge; types 2 and 3 work with
    ''' customers and take the delivery charge; any other type gets no charge. The type also decides
    ''' whether the Edit Bill button is offered.
    ''' </summary>
    Public Property Order_Type() As Integer
        Get
            Return Prop_Order_Type
        End Get

        Set(ByVal value As Integer)
            Prop_Order_Type = value
        End Set
    End Property

    Public Property Load_Prev_Bill() As Boolean
        Get
            Return Prop_Load_Prev_Bill
        End Get
        Set(ByVal value As Boolean)
            Prop_Load_Prev_Bill = value
        End Set
    End Property

    ''' <summary>
    ''' Raised to the host: Sales_Exit when the ticket is finished, and the other two when the user
    ''' picks Change Table or Change Customer.
    ''' </summary>
    Public Event Sales_Exit()
    Public Event Sales_ChangeTable()
    Public Event Sales_ChangeCustomer()
#End Region

#Region "Form Constructor"
    Public Sub New()
        ' Set before InitializeComponent so that it applies from the form's first painting.
        Me.DoubleBuffered = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region

#Region "Form Life Control"
    Private Sub Frm_Sales_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Under Mono a maximized MDI child opened while another one is open keeps its design size
        ' until it is shown; the layout below is taken from ClientSize, so it takes the maximized size.
        If Me.IsMdiChild And Me.WindowState = FormWindowState.Maximized Then Me.ClientSize = Me.MdiParent.Controls.OfType(Of MdiClient)().First().ClientSize
        ' The data views and the configuration are set up first because the panel properties below
        ' read Item_Dv, Function_Dv and the Cfg_ counts while they build.
        Item_Dv = Con.Con_DataSet.Tables("Item_Master").DefaultView
        ' This first function table is built with the default Cfg_ values; Show_Ticket rebuilds it
        ' on every showing.
        Function_Dv = CreateFunctionTable()
        Assign_Formula_Content()
        MyTheme.UserColourTheme = Def_MyColour
        Set_Configure_Value()
        ' Each panel is placed from the one added before it: ticket after the action column,
        ' categories after the ticket, products after categories, tender under products, and the
        ' overlays over these. Reordering these pairs fails or misplaces panels. The widths are
        ' 10, 36, 13 and 41 percent of the client width. At 1000 by 700 the columns start at 0,
        ' 100, 460 and 590, the product grid is 490 high, and the tender fills the last 210.
        Me.Controls.Add(_Panel_Function)
        Panel_Function.On_CreateControl()
        Me.Controls.Add(_Panel_Ticket)
        Panel_Ticket.On_CreateControl()
        Me.Controls.Add(_Panel_Cat)
        Panel_Cat.On_CreateControl()
        Me.Controls.Add(_Panel_Prod)
        Panel_Prod.On_CreateControl()
        Me.Controls.Add(_Panel_Tender)
        Panel_Tender.On_CreateControl()
        Me.Controls.Add(_Panel_Ticket_Note)
        Panel_Ticket_Note.On_CreateControl()
        Me.Controls.Add(_Panel_Item_Note)
        Panel_Item_Note.On_CreateControl()
        Me.Controls.Add(_Panel_Show_Ticket)
        Panel_Show_Ticket.On_CreateControl()
    End Sub

    Protected Overrides Sub OnCreateControl()
        ' MyBase.OnCreateControl raises the form's Load event, so all panels exist before
        ' Show_Ticket fills the ticket on the first showing.
        MyBase.OnCreateControl()
        Show_Ticket()
    End Sub

    ''' <summary>
    ''' FrmMain hides this form and shows it again for the next table, order type, changed table or
    ''' changed customer; each later showing hands them to the ticket as the first one does.
    ''' </summary>
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        ' This is read before the base call changes Visible. It is True only when a hidden,
        ' already created form becomes visible, which leaves out the first showing that
        ' OnCreateControl covers.
        Dim Shown_Again As Boolean = value And Not Me.Visible And Me.Created
        MyBase.SetVisibleCore(value)
        If Shown_Again Then Show_Ticket()
    End Sub

    ''' <summary>
    ''' Prepares the ticket for the current table and order type. It sets the selection flags,
    ''' rebuilds the action buttons, and passes the date, order type and views to the ticket. It
    ''' then sets the service tax and charge percentages and recalculates the ticket header.
    ''' </summary>
    Private Sub Show_Ticket()
        With Panel_Ticket

            ' A type 1 order already has its table, so the table buttons show Change Table; every
            ' other type gets the customer pair instead.
            If Prop_Order_Type = 1 Then
                Func_IsTable_Selected = True
                Func_IsCustomer_Selected = False
            Else
                Func_IsTable_Selected = False
                Func_IsCustomer_Selected = True
            End If

            ' Rebuilt here because the flags above and Prop_Order_Type both feed the query.
            Function_Dv = CreateFunctionTable()
            Panel_Function.DView = Function_Dv
            Panel_Function.On_CreateControl()

            .Tran_Date = GetSqlDate()
            .Ticket_Order_Type = Prop_Order_Type
            .Steward_Dv = Prop_Steward_Dv
            .Table_Dv = Prop_Table_Dv

            ' Joining the field to an empty string before Val turns a null service tax into 0
            ' instead of an error.
            .Ticket_SrvTax_Perc = Val(Prop_Table_Dv.Item(0).Item("Table_ServiceTax") & "")
            ' The charge is reset first, so an order type other than 1, 2 or 3 ends at 0 and no
            ' percentage carries over from the previous showing.
            .Ticket_SrvChrg_Perc = 0.0
            If Prop_Order_Type = 1 Then
                .Ticket_SrvChrg_Perc = Cfg_Service_Charge_Perc

            ElseIf Prop_Order_Type = 2 Or Prop_Order_Type = 3 Then
                .Ticket_SrvChrg_Perc = Cfg_Delivery_Charge_Perc

            End If
            .Ticket_Calc_Header()

        End With
        ' A table with one bill opens that bill directly. With several bills the bill list is
        ' shown, and the choice comes back through Obj_Show_Ticket_Selected. With none, the ticket
        ' stays new.
        If Prop_Load_Prev_Bill = True Then
            If Val(Prop_Table_Dv.Item(0).Item("Bill_Count") & "") = 1 Then
                Panel_Ticket.Bill_No = Val(Prop_Table_Dv.Item(0).Item("Bill_No") & "")
            ElseIf Val(Prop_Table_Dv.Item(0).Item("Bill_Count") & "") > 1 Then
                'Show Tickets Are Available
                With Panel_Show_Ticket
                    .Table_Dv = Prop_Table_Dv
                    .Order_Type = Prop_Order_Type
                    .Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Tickets
                    .Show_Ticket_Details()
                    .Visible = True
                    .BringToFront()
                End With
            End If
            ' Acts as a click on the first category button, which fills the product grid; this
            ' happens only when previous bills are loaded.
            Obj_Button_Selected(Panel_Cat.Controls(1).Controls(0), CType(Panel_Cat.Controls(1).Controls(0), Cls_Button).DView)
        End If
        ' Restores the default, so a False set by the host affects only this showing.
        If Prop_Load_Prev_Bill = False Then
            Prop_Load_Prev_Bill = True
        End If
    End Sub

    ''' <summary>
    ''' Reads items 1 to 10 of screen 15's configuration through Val, so non-numeric text becomes 0;
    ''' Confirm_Print is True for any nonzero value. If one read throws, the values read before it
    ''' stay set and the rest keep their earlier values.
    ''' </summary>
    Public Sub Set_Configure_Value()
        Try
            Cfg_Confirm_Print = If(Val(Get_Config_Value(15, 1)) = 0, False, True)
            Cfg_Kot_Print = Val(Get_Config_Value(15, 2))
            Cfg_Cat_Column_Count = Val(Get_Config_Value(15, 3))
            Cfg_Cat_Row_Count = Val(Get_Config_Value(15, 4))
            Cfg_Prod_Column_Count = Val(Get_Config_Value(15, 5))
            Cfg_Prod_Row_Count = Val(Get_Config_Value(15, 6))
            Cfg_WithKOT = Val(Get_Config_Value(15, 7))
            Cfg_Multiple_Kitchen = Val(Get_Config_Value(15, 8))
            Cfg_Multiple_Token = Val(Get_Config_Value(15, 9))
            Cfg_Print_Inter_Group_Total = Val(Get_Config_Value(15, 10))
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Configure_Value", ex)
        End Try
    End Sub

#End Region

#Region "User Function"

    ''' <summary>
    ''' Handles a bill picked from the bill list, acting on the mode the list was opened in. Preview
    ''' mode reprints the bill as a duplicate. Bills mode opens the bill for editing with its
    ''' payments already collected. The list opened by Show_Ticket for a table with several bills
    ''' simply loads the chosen bill into the ticket.
    ''' </summary>
    Private Sub Obj_Show_Ticket_Selected(ByVal Bill_No As Long)
        Panel_Show_Ticket.Visible = False
        If Panel_Show_Ticket.Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Preview Then
            ' Reprint Ticket
            PrintBill(Val(Bill_No), 0, True, False, False, False, True)
        ElseIf Panel_Show_Ticket.Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Bills Then
            ' A cleared tender panel takes the bill's own payments as collected, so only the rest
            ' is asked for. Collecting locks the ticket, as any collection does; the edited bill is
            ' unlocked again so items can be added.
            Me.Controls.Add(_Panel_Tender)
            Panel_Tender.On_CreateControl()
            Panel_Ticket.Ticket_Is_EditBill = True
            Panel_Ticket.Bill_No = Val(Bill_No)
            Collect_EditBill_Payments()
        Else
            Panel_Ticket.Bill_No = Val(Bill_No)
        End If

    End Sub

    ''' <summary>
    ''' An edited bill's own payments are put on a tender panel that was just built (opened for
    ''' editing, F10 Settle, or back from it), and the ticket stays open for items.
    ''' </summary>
    Private Sub Collect_EditBill_Payments()
        ' Ordinary tickets are left alone, so callers can run this after any tender rebuild.
        If Not Panel_Ticket.Ticket_Is_EditBill Then Exit Sub
        ' This must follow the tender rebuild, because the payments go onto whichever panel
        ' Panel_Tender holds at this moment.
        Panel_Tender.Collect_Bill_Payments(Panel_Ticket.Bill_No)
        Panel_Ticket.Ticket_Enable = True
    End Sub

    ''' <summary>
    ''' Closing the list opened by RePrint or Edit Bill only hides it. Closing the list of a table's
    ''' open bills, or any other mode, leaves the sale through Obj_Ticket_Exit with Force_Exit, so
    ''' nothing is printed.
    ''' </summary>
    Private Sub Obj_Show_Ticket_Exit()
        If Panel_Show_Ticket.Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Preview Then
            Panel_Show_Ticket.Visible = False

        ElseIf Panel_Show_Ticket.Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Bills Then
            Panel_Show_Ticket.Visible = False
        Else
            Obj_Ticket_Exit(True)
        End If

    End Sub

    ''' <summary>
    ''' The ticket merges the given bill numbers and returns the resulting bill. A result of 0 or
    ''' less leaves the list open and loads no bill.
    ''' </summary>
    Private Sub Obj_Merge_Tickets(ByVal Bill_Nos As String)
        Dim BillNo As Long
        With Panel_Ticket
            BillNo = .Merge_Tickets(Bill_Nos)
            If BillNo > 0 Then
                Panel_Show_Ticket.Visible = False
                .Bill_No = BillNo
            End If
        End With
    End Sub

    ''' <summary>
    ''' RaiseEvent runs the host's handlers before it returns, so an exception they throw is caught
    ''' and shown here instead of escaping the button click.
    ''' </summary>
    Private Sub Change_Table()
        Try
            RaiseEvent Sales_ChangeTable()
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Change_Table")
        End Try
    End Sub

    ''' <summary>
    ''' Works like Change_Table, but for the customer event.
    ''' </summary>
    Private Sub Change_Customer()
        Try
            RaiseEvent Sales_ChangeCustomer()
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Change_Customer")
        End Try
    End Sub

    ''' <summary>
    ''' Adding an item hides the bill list so the ticket being edited can be seen.
    ''' </summary>
    Private Sub Hide_Show_Ticket()
        If Panel_Show_Ticket.Visible = True Then Panel_Show_Ticket.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the action whose code is the clicked button's Name. The buttons come from
    ''' CreateFunctionTable, so only actions allowed for the current ticket state are offered. Role
    ''' approval for screen 15 is checked first, and a refusal ends the action with nothing done
    ''' here.
    ''' </summary>
    Private Sub Execute_Action(ByVal sender As Object)
        Dim Action As New Cls_Action
        Dim BillNo As Long
        Try
            With CType(sender, Cls_Button)
                If Not Get_Role_Admin_Approval(0, 15, Val(.Name), Role_Rights_Dv, True) Then
                    Exit Sub
                End If

                If (.Name = Action.Qty_Plus) Then
                    Panel_Ticket.Update_Qty(1, True)
                ElseIf .Name = Action.Qty_Minus Then
                    Panel_Ticket.Update_Qty(-1, True)
                ElseIf (.Name = Action.Qty) Then
                    ' The Qty action takes the quantity typed in the tender search box.
                    ' Non-numeric text is ignored, and the box is cleared either way.
                    If IsNumeric(Panel_Tender.Search_Text) Then
                        Panel_Ticket.Update_Qty(Val(Panel_Tender.Search_Text), False)
                    End If
                    Panel_Tender.Search_TextClear(False)
                ElseIf (.Name = Action.Cancel) Then
                    ' Update_Delete receives 0 to cancel a line, 1 to void it and 2 to cancel a
                    ' void.
                    Panel_Ticket.Update_Delete(0)
                ElseIf (.Name = Action.Void) Then
                    Panel_Ticket.Update_Delete(1)
                ElseIf (.Name = Action.Cancel_Void) Then
                    Panel_Ticket.Update_Delete(2)
                ElseIf (.Name = Action.ItemCompliment) Then
                    Panel_Ticket.Update_ItemCompliment(True)
                ElseIf (.Name = Action.Cancel_ItemCompliment) Then
                    Panel_Ticket.Update_ItemCompliment(False)
                ElseIf (.Name = Action.Compliment) Then
                    Panel_Ticket.Update_BillCompliment(True)
                ElseIf (.Name = Action.Cancel_Compliment) Then
                    Panel_Ticket.Update_BillCompliment(False)
                ElseIf (.Name = Action.Ticket_Note) Then
                    ' The tender panel leaves the tab order while a keyboard overlay is open;
                    ' Obj_Ticket_Note_Result and Obj_Item_Note_Result put it back.
                    Panel_Tender.TabStop = False
                    With Panel_Ticket_Note
                        .Visible = True
                        .Set_Text = Panel_Ticket.Ticket_Note
                        .Show_KeyBoard(Cls_Pan_KeyBoard.Enum_KeyBoard_Position.bottom)
                        .BringToFront()
                    End With
                ElseIf (.Name = Action.Item_Note) Then
                    Panel_Tender.TabStop = False
                    With Panel_Item_Note
                        .Visible = True
                        .Set_Text = Panel_Ticket.Item_Note
                        .Show_KeyBoard(Cls_Pan_KeyBoard.Enum_KeyBoard_Position.bottom)
                        .BringToFront()
                    End With
                ElseIf (.Name = Action.Print_Bill) Then
                    ' Refuses a part-paid bill. With 500 due and 200 collected, the balance of 300
                    ' stops the save. With nothing collected (an unpaid bill), or with 600
                    ' collected (a balance of -100), the save goes ahead.
                    If Val(Panel_Ticket.Tender_Collected) <> 0 And Val(Panel_Ticket.Tender_Balance) > 0 Then
                        Bp_Confirm("<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & Chr(10) & Chr(10) & Chr(10) & "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," & Chr(10) & "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ...", "Tender", MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                    ' Print_Bill saves first, so a new ticket has its number only afterwards.
                    BillNo = Panel_Ticket.Print_Bill()
                    ' This always prints as a bill, whatever the ticket's KOT state; a BillNo of 0
                    ' prints nothing.
                    PrintBill(BillNo, 0, False, False, False, False, True)
                ElseIf (.Name = Action.Unlock_Ticket) Then
                    Panel_Ticket.Unlock_Ticket()

                ElseIf (.Name = Action.Add_Ticket) Then
                    Panel_Ticket.New_Ticket()

                ElseIf (.Name = Action.Change_Table) Then
                    Change_Table()

                ElseIf (.Name = Action.Change_Customer) Then
                    Change_Customer()

                ElseIf (.Name = Action.RePrint) Then
                    'KOT & Bills Preview
                    With Panel_Show_Ticket
                        ' RePrint and Edit Bill open the same list in different modes. The user's
                        ' pick returns through Obj_Show_Ticket_Selected, which branches on that
                        ' mode.
                        .Table_Dv = Prop_Table_Dv
                        .Order_Type = Prop_Order_Type
                        .Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Preview
                        .Show_Ticket_Details()
                        .Visible = True
                        .BringToFront()
                    End With
                ElseIf (.Name = Action.Edit_Bill) Then
                    'Edit Bills
                    With Panel_Show_Ticket
                        .Table_Dv = Prop_Table_Dv
                        .Order_Type = Prop_Order_Type
                        .Ticket_Type = Cls_Show_Ticket.Show_Ticket_Type.Show_Bills
                        .Show_Ticket_Details()
                        .Visible = True
                        .BringToFront()
                    End With
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Execute_Action")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the Prg_Code filter that CreateFunctionTable adds to its query, using the Func_ state
    ''' the ticket last reported. The list starts with -909, so it is never empty and every code can
    ''' be appended after a comma. With no line selected it offers ticket-level actions; with a line
    ''' selected it offers line actions.
    ''' </summary>
    Private Function Get_Action_Key()
        Dim Action As New Cls_Action
        Dim Str_Add As String
        Try
            Str_Add = ""
            If Func_IsItem = False Then
                Str_Add = "-909"
                If Func_IsTable_Selected = False Then
                    Str_Add &= "," & Action.Select_Table
                ElseIf Func_IsTable_Selected = True Then
                    Str_Add &= "," & Action.Change_Table
                End If
                If Func_IsCustomer_Selected = False Then
                    Str_Add &= "," & Action.Select_Customer
                ElseIf Func_IsCustomer_Selected = True Then
                    Str_Add &= "," & Action.Change_Customer
                End If

                If Func_Iscomplment_Bill = False Then
                    Str_Add &= "," & Action.Compliment
                ElseIf Func_Iscomplment_Bill = True Then
                    Str_Add &= "," & Action.Cancel_Compliment
                End If

                ' Ticket note, RePrint and Edit Bill are always in the ticket-level list, although
                ' CreateFunctionTable may still exclude Edit Bill by order type.
                Str_Add &= "," & Action.Ticket_Note

                If Func_IsUnlock = True Then
                    Str_Add &= "," & Action.Unlock_Ticket
                End If

                If Func_IsPrint = True Then
                    Str_Add &= "," & Action.Print_Bill
                End If

                If Func_IsNew = 2 Then
                    Str_Add &= "," & Action.Add_Ticket
                End If

                Str_Add &= "," & Action.RePrint
                Str_Add &= "," & Action.Edit_Bill

            ElseIf Func_IsItem = True Then
                Str_Add = "-909"
                ' The quantity and note buttons appear only for a single selected line whose void
                ' state is 0.
                If Func_IsMulti = False And Func_IsVoid = 0 Then
                    Str_Add &= "," & Action.Qty_Plus
                    Str_Add &= "," & Action.Qty_Minus
                    Str_Add &= "," & Action.Qty
                    Str_Add &= "," & Action.Item_Note
                End If

                ' New state 1 offers Cancel. New state 2 offers Void when the void state is 1 and
                ' the compliment state is below 2, or Cancel Void when the void state is 2.
                If Func_IsNew = 1 Then
                    Str_Add &= "," & Action.Cancel
                ElseIf Func_IsNew = 2 Then
                    If Func_IsVoid = 1 And Func_Iscomplment_Item < 2 Then
                        Str_Add &= "," & Action.Void
                    ElseIf Func_IsVoid = 2 Then
                        Str_Add &= "," & Action.Cancel_Void
                    End If
                End If

                ' For example, a single line with void state 0, new state 1 and compliment state 1
                ' gives -909 followed by Qty_Plus, Qty_Minus, Qty, Item_Note, Cancel and
                ' ItemCompliment.
                If Func_Iscomplment_Item = 1 And Func_IsVoid < 2 Then
                    Str_Add &= "," & Action.ItemCompliment
                ElseIf Func_Iscomplment_Item = 2 And Func_IsVoid < 2 Then
                    Str_Add &= "," & Action.Cancel_ItemCompliment
                End If

                If Func_IsNew = 2 Then
                    Str_Add &= "," & Action.Move_Ticket
                End If

            End If
            ' The result is placed directly into CreateFunctionTable's WHERE clause after an and.
            Return "Prg_Code in (" & Str_Add & ")"

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Get_Action_Key")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Queries the screen 15 programs that the login role may use and that fit the current order
    ''' type and ticket state, and returns them as the view behind the action buttons. Each call
    ''' replaces the Function_Master table in the shared dataset, so the previous result is
    ''' discarded. On error, the view as built so far is returned.
    ''' </summary>
    Private Function CreateFunctionTable() As DataView
        Dim Action As New Cls_Action
        Dim dv As New DataView
        Try
            Sql = "Select Prg_Code as Func_Code, Prg_Name as Func_Name, Prg_Display_Order as Func_Order"
            Sql &= " from mast_func_prog_value"
            ' The left join together with isnull(Rights_Allow, 1) = 1 lets a program through when
            ' the role has no rights row for it. The program is hidden only when a rights row sets
            ' Rights_Allow to something other than 1.
            Sql &= " left outer join "
            Sql &= " Mast_Role_rights on Rights_Screen_Code = Prg_Screen_code "
            Sql &= " and Rights_Prg_Code = Prg_Code "
            Sql &= " and Rights_Screen_Code = 15"
            Sql &= " and Rights_Role_Code = " & Val(Login_Role)
            Sql &= " where Prg_Screen_Code = 15"
            Sql &= " and isnull(Rights_Allow, 1) = 1"
            Sql &= " and Prg_Code not in ("

            ' Type 1 orders drop the customer buttons, and every other type drops the table
            ' buttons.
            If Prop_Order_Type = 1 Then
                Sql &= Action.Select_Customer
                Sql &= "," & Action.Change_Customer
            Else
                Sql &= Action.Select_Table
                Sql &= "," & Action.Change_Table

            End If
            ' Edit Bill is kept only for type 1 orders without KOT and for type 3 orders. For
            ' example, type 2, or type 1 with Cfg_WithKOT 1, excludes it.
            If (Prop_Order_Type = 1 And Cfg_WithKOT = 0) Or (Prop_Order_Type = 3) Then

            Else
                Sql &= "," & Action.Edit_Bill
            End If
            Sql &= ")"

            Sql &= " and "
            Sql &= Get_Action_Key()

            Con.Remove_DataTable("Function_Master", False)
            Con.Fill_DataSet(Sql, "Function_Master", False)
            dv = New DataView(Con.Con_DataSet.Tables("Function_Master"), "", "", DataViewRowState.CurrentRows)
            Return dv
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - CreateFunctionTable")
            Return dv
        End Try
    End Function

    ''' <summary>
    ''' Prints a bill or a KOT for BillNo through Bill_PrintCls, after an optional confirmation. The
    ''' bill path runs when Is_BillPrint is True or the ticket currently reports itself as a bill;
    ''' otherwise the KOT path runs. A BillNo of 0 returns at once, and errors are shown rather than
    ''' passed on.
    ''' </summary>
    Private Sub PrintBill(ByVal BillNo As Long, ByVal Split_BillNo As Long, _
                        ByVal DuplicatePrint As Boolean, ByVal Preview As Boolean, _
                        ByVal DosModePrint As Boolean, ByVal Regional_Print As Boolean, _
                        ByVal Is_BillPrint As Boolean, Optional ByVal Print_Kitchen_Token As Boolean = False)
        Dim BillConfirm As Boolean
        Dim KotConfirm As Boolean
        Try
            If BillNo = 0 Then

                Exit Sub
            End If

            ' On the bill path, the user is asked first only when Cfg_Confirm_Print is set. On the
            ' KOT path, Cfg_Kot_Print 2 never prints here, 3 asks first, and any other value,
            ' including the default 1, prints without asking.
            If Is_BillPrint = True Or Panel_Ticket.Ticket_Is_Bill Then
                'Bill Print
                If Cfg_Confirm_Print = True Then
                    'Confirmation For Print
                    BillConfirm = Bp_Confirm("Do you want to print bill ?", "Bill Print", MessageBoxIcon.Question, 1, "&Yes", "&No") = MsgBoxResult.No
                    ' BillConfirm is True when the answer was No.
                    If BillConfirm = True Then
                        'Continue With Sale But No Print
                        Exit Sub
                    End If
                End If
            Else
                'KOT Print
                If Cfg_Kot_Print = 2 Then
                    'Method Basis On Dispatch, Default Token Counter Will Print
                    Exit Sub

                ElseIf Cfg_Kot_Print = 3 Then
                    'Manual Print By User Confirmation
                    KotConfirm = Bp_Confirm("Do you want to print KOT ?", "KOT Print", MessageBoxIcon.Question, 1, "&Yes", "&No") = MsgBoxResult.No
                    If KotConfirm = True Then
                        'Continue With Sale But No Print
                        Exit Sub
                    End If
                End If
            End If

            'Assign Company details 
            Bill_PrintCls.Print_CompName = InstComp_Name
            ' Company details are set for both bill and KOT prints.
            Bill_PrintCls.Print_CompAddr1 = InstComp_Address_Print
            Bill_PrintCls.Print_CompAddr = InstComp_Address
            Bill_PrintCls.Print_CompPlace = InstComp_Place
            Bill_PrintCls.Print_CompCity = InstComp_City
            Bill_PrintCls.Print_CompPin = InstComp_Pin
            Bill_PrintCls.Print_CompPhone = InstComp_Phone
            Bill_PrintCls.Print_CompTin = InstComp_Tin


            If Is_BillPrint = True Or Panel_Ticket.Ticket_Is_Bill Then
                'Assign Bill Print Configuration
                Bill_PrintCls.Print_CompTitle = Sales_Print_Ini.CompTitle

                ' A DOS-mode preview uses print job 1; every other bill print uses the sales print
                ' profile.
                If Preview = True And DosModePrint = True Then
                    Bill_PrintCls.Print_Job_Id = 1
                Else
                    Bill_PrintCls.Print_Job_Id = Sales_Print_Ini.Profile_Id
                End If
                Bill_PrintCls.Print_RefNo = BillNo
                Bill_PrintCls.Print_SplitNo = Split_BillNo
                Bill_PrintCls.Print_Duplicate = DuplicatePrint
                Bill_PrintCls.Print_Preview = Preview
                ' DOS mode is on when either the caller or the sales print settings ask for it.
                Bill_PrintCls.DosMode_Print = DosModePrint Or Sales_Print_Ini.Dos_Mode

                ' A regional language value of four characters or fewer is treated as none, so the
                ' bill prints without it.
                If Regional_Print = True And Config_Var_Regional_Language_Value.Length > 4 Then
                    'Check For Unicode text to be printes
                    Bill_PrintCls.Print_Regional_Langauge = Config_Var_Regional_Language_Value
                Else
                    Bill_PrintCls.Print_Regional_Langauge = ""
                End If

                ' On a bill, kitchen token printing follows the caller's Print_Kitchen_Token
                ' argument.
                Bill_PrintCls.Print_Multiple_Kitchen = Print_Kitchen_Token

                Bill_PrintCls.Print_Inter_GroupSummary = Cfg_Print_Inter_Group_Total
                Bill_PrintCls.Print_Tax_Summary = Sales_Print_Ini.Print_Tax_Summary
                Bill_PrintCls.Print_Vat_Details = Sales_Print_Ini.Print_Vat_Details

                Bill_PrintCls.Print_Bill()
            Else
                'Assign KOT Print Configuration
                Bill_PrintCls.Print_Job_Id = KOT_Print_Ini.Profile_Id
                ' KOT prints never use the regional language and take DOS mode only from the KOT
                ' print settings.
                Bill_PrintCls.Print_RefNo = BillNo
                Bill_PrintCls.Print_SplitNo = Split_BillNo
                Bill_PrintCls.Print_Duplicate = DuplicatePrint
                Bill_PrintCls.Print_Preview = Preview
                Bill_PrintCls.DosMode_Print = KOT_Print_Ini.Dos_Mode
                Bill_PrintCls.Print_Regional_Langauge = ""
                ' On a KOT, any nonzero Cfg_Multiple_Kitchen turns multiple-kitchen printing on.
                Bill_PrintCls.Print_Multiple_Kitchen = If(Cfg_Multiple_Kitchen = 0, False, True)

                Bill_PrintCls.Print_Kot()
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PrintBill", ex)
        End Try

    End Sub

#End Region

#Region "Control Function"

#Region "Property Declaration"
    ''' <summary>
    ''' Each _Panel_ property builds its panel on first read, wires its events and returns the same
    ''' instance after that; only the two tender properties rebuild on every read.
    ''' </summary>
    Private ReadOnly Property _Panel_Function() As Object
        Get
            If Panel_Function Is Nothing Then
                Panel_Function = New Cls_BtnPanel
                With Panel_Function
                    .Name = "Func_Panel"
                    .DView = Function_Dv
                    .Left = 0
                    .Top = 0
                    .Width = Me.ClientSize.Width * 0.1
                    .Height = Me.ClientSize.Height
                    .Panel_Type = Enum_ButtonType.Action
                    .Columns_Count = 1
                    .Rows_Count = 8
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Function
        End Get
    End Property

    ''' <summary>
    ''' Placed to the right of the action column, so Panel_Function must already exist. Its events
    ''' carry totals, status, exit and settlement requests back into this form.
    ''' </summary>
    Private ReadOnly Property _Panel_Ticket() As Object
        Get
            If Panel_Ticket Is Nothing Then
                Panel_Ticket = New Cls_Ticket
                With Panel_Ticket
                    .Name = "Bill_Panel"
                    .Left = Panel_Function.Left + Panel_Function.Width
                    .Top = 0
                    .Width = Me.ClientSize.Width * 0.36
                    .Height = Me.ClientSize.Height
                    .Tran_Date = GetSqlDate()
                    .Ticket_Order_Type = Prop_Order_Type
                    .Ticket_With_KOT = Cfg_WithKOT
                    AddHandler .Ticket_Total, AddressOf Obj_Ticket_Total
                    AddHandler .Ticket_Status, AddressOf Obj_Ticket_Status
                    AddHandler .Ticket_Exit, AddressOf Obj_Ticket_Exit
                    AddHandler .Settlment_Selected, AddressOf Obj_Settlment_Selected
                End With
            End If
            Return Panel_Ticket
        End Get
    End Property

    ''' <summary>
    ''' Given the whole item master view; its grid size comes from the configured category rows and
    ''' columns.
    ''' </summary>
    Private ReadOnly Property _Panel_Cat() As Cls_BtnPanel
        Get
            If Panel_Cat Is Nothing Then
                Panel_Cat = New Cls_BtnPanel
                With Panel_Cat
                    .Name = "CatPanel"
                    .DView = Item_Dv
                    .Left = Panel_Ticket.Left + Panel_Ticket.Width
                    .Top = 0
                    .Width = Me.ClientSize.Width * 0.13
                    .Height = Me.ClientSize.Height
                    .Panel_Type = Enum_ButtonType.Category
                    .Columns_Count = Cfg_Cat_Column_Count
                    .Rows_Count = Cfg_Cat_Row_Count
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Cat
        End Get
    End Property

    ''' <summary>
    ''' Has no view until a category is chosen or a search runs. It takes 70 percent of the height,
    ''' leaving the rest for the compact tender panel.
    ''' </summary>
    Private ReadOnly Property _Panel_Prod() As Cls_BtnPanel
        Get
            If Panel_Prod Is Nothing Then
                Panel_Prod = New Cls_BtnPanel
                With Panel_Prod
                    .Name = "ProdPanel"
                    .Left = Panel_Cat.Left + Panel_Cat.Width
                    .Top = Panel_Cat.Top
                    .Width = Me.ClientSize.Width * 0.41
                    .Height = Me.ClientSize.Height * 0.7
                    .Panel_Type = Enum_ButtonType.Product
                    .Columns_Count = Cfg_Prod_Column_Count
                    .Rows_Count = Cfg_Prod_Row_Count
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return Panel_Prod
        End Get
    End Property

    ''' <summary>
    ''' Every read disposes the current tender panel and returns a new, cleared compact one, so
    ''' callers add it to Controls and call On_CreateControl each time. The compact panel sits under
    ''' the product grid, shows cash only, and carries the search box and F-key events.
    ''' </summary>
    Private ReadOnly Property _Panel_Tender() As Object
        Get
            If Panel_Tender IsNot Nothing Then
                Panel_Tender.Dispose()
                Panel_Tender = Nothing
            End If
            If Panel_Tender Is Nothing Then
                Panel_Tender = New Cls_Tender
                With Panel_Tender
                    .Name = "Tender"
                    .Left = Panel_Prod.Left
                    .Top = Panel_Prod.Top + Panel_Prod.Height
                    .Width = Panel_Prod.Width
                    .Height = Me.ClientSize.Height - .Top
                    .Show_Only_Cash = True
                    AddHandler .Search_EnterPressed, AddressOf Obj_Search_EnterPressed
                    AddHandler .Search_TextChanged, AddressOf Obj_Search_TextChanged
                    AddHandler .Ticket_Exit, AddressOf Obj_Search_Ticket
                    AddHandler .Ticket_Update, AddressOf Obj_Search_Ticket
                    AddHandler .Ticket_Settle, AddressOf Obj_Search_Ticket
                    AddHandler .Tender_Status, AddressOf Obj_Tender_Status
                End With
            End If
            Return Panel_Tender
        End Get
    End Property

    ''' <summary>
    ''' Both note keyboards cover the category and product columns, starting two pixels in, with a
    ''' key pad 35 percent of the form height. They stay hidden until an action opens them.
    ''' </summary>
    Private ReadOnly Property _Panel_Ticket_Note() As Object
        Get
            If Panel_Ticket_Note Is Nothing Then
                Panel_Ticket_Note = New Cls_Pan_KeyBoard
                With Panel_Ticket_Note
                    .Name = "Panel_Ticket_Note"
                    .Title = "Ticket Note"
                    .KeyPad_Height = Me.ClientSize.Height * 0.35
                    .Left = Panel_Cat.Left + 2
                    .Top = Panel_Cat.Top
                    .Width = Panel_Prod.Left + Panel_Prod.Width - .Left
                    .Height = Panel_Cat.Height
                    .Visible = False
                    AddHandler .KeyBoard_Result, AddressOf Obj_Ticket_Note_Result
                End With
            End If
            Return Panel_Ticket_Note
        End Get
    End Property

    ''' <summary>
    ''' Uses the same layout as the ticket note keyboard and also offers kitchen notes; its result
    ''' updates the selected line.
    ''' </summary>
    Private ReadOnly Property _Panel_Item_Note() As Object
        Get
            If Panel_Item_Note Is Nothing Then
                Panel_Item_Note = New Cls_Pan_KeyBoard
                With Panel_Item_Note
                    .Name = "Panel_Item_Note"
                    .Title = "Item Kitchen Note"
                    .Show_KitchenNotes = True
                    .KeyPad_Height = Me.ClientSize.Height * 0.35
                    .Left = Panel_Cat.Left + 2
                    .Top = Panel_Cat.Top
                    .Width = Panel_Prod.Left + Panel_Prod.Width - .Left
                    .Height = Panel_Cat.Height
                    .Visible = False
                    AddHandler .KeyBoard_Result, AddressOf Obj_Item_Note_Result
                End With
            End If
            Return Panel_Item_Note
        End Get
    End Property

    ''' <summary>
    ''' Covers the action and ticket columns, so categories and products stay usable while a bill
    ''' list is open.
    ''' </summary>
    Private ReadOnly Property _Panel_Show_Ticket() As Object
        Get
            If Panel_Show_Ticket Is Nothing Then
                Panel_Show_Ticket = New Cls_Show_Ticket
                With Panel_Show_Ticket
                    .Name = "Panel_Show_Ticket"
                    .Left = Panel_Function.Left
                    .Top = Panel_Function.Top
                    .Width = Panel_Ticket.Left + Panel_Ticket.Width - .Left
                    .Height = Panel_Function.Height
                    .Table_Dv = Prop_Table_Dv
                    .Visible = False
                    AddHandler .Show_Ticket_Selected, AddressOf Obj_Show_Ticket_Selected
                    AddHandler .Show_Ticket_Exit, AddressOf Obj_Show_Ticket_Exit
                    AddHandler .Merge_Tickets, AddressOf Obj_Merge_Tickets
                End With
            End If
            Return Panel_Show_Ticket
        End Get
    End Property

    ''' <summary>
    ''' The settlement variant, which is also rebuilt on every read. It lies over the category and
    ''' product columns and is wired for discount, split and tender exit instead of the search
    ''' events. It does not set Show_Only_Cash True, which is how Obj_Ticket_Exit tells it from the
    ''' compact panel.
    ''' </summary>
    Private ReadOnly Property _Panel_Tender_Full() As Object
        Get
            If Panel_Tender IsNot Nothing Then
                Panel_Tender.Dispose()
                Panel_Tender = Nothing
            End If
            If Panel_Tender Is Nothing Then
                Panel_Tender = New Cls_Tender
                With Panel_Tender
                    .Name = "Tender"
                    .Left = Panel_Cat.Left
                    .Top = Panel_Cat.Top
                    .Width = Panel_Prod.Left + Panel_Prod.Width - .Left
                    .Height = Panel_Cat.Height
                    AddHandler .Tender_Status, AddressOf Obj_Tender_Status
                    AddHandler .Tender_Exit, AddressOf Obj_Tender_Exit
                    AddHandler .Tender_Discount, AddressOf Obj_Tender_Discount
                    AddHandler .Tender_Split, AddressOf Obj_Tender_Split
                    AddHandler .Ticket_Exit, AddressOf Obj_Search_Ticket
                    AddHandler .Ticket_Update, AddressOf Obj_Search_Ticket
                End With
            End If
            Return Panel_Tender
        End Get
    End Property

#End Region

#Region "Event Declaration"
    ''' <summary>
    ''' A single handler for all three button panels that branches on the button's type. A category
    ''' fills the product grid, a product adds a line to the ticket, and an action goes to
    ''' Execute_Action. An empty view does nothing. After a category or product the search box is
    ''' cleared; actions return before that so they can still read it.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Dim TempDv As New DataView
        Dim Qty As Double = 1
        Try
            If Dv.Count = 0 Then Exit Sub

            With Panel_Prod
                If CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Category Then
                    .DView = Dv
                    .Load_Controls()
                ElseIf CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Product Then
                    With Panel_Ticket
                        Qty = 1
                        ' A number typed in the search box becomes the quantity, so typing 3 and
                        ' then picking a product adds three. The number is ignored when the box
                        ' holds a search tag.
                        If IsNumeric(Panel_Tender.Search_Text) And Panel_Tender.Search_Text <> "" And Panel_Tender.Search_Tag = "" Then Qty = Val(Panel_Tender.Search_Text)
                        .New_Row(Dv, Qty, 0, "")
                        Hide_Show_Ticket()
                    End With
                ElseIf CType(Sender, Cls_Button).Button_Type = Enum_ButtonType.Action Then
                    Execute_Action(Sender)
                    Exit Sub
                End If
                Panel_Tender.Search_TextClear(True)
            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Button_Selected")
        End Try
    End Sub


    ''' <summary>
    ''' Enter in the search box adds an item by its code, with an optional quantity after a dot. A12
    ''' adds 1, A12.3 adds 3, and A12.2.5 adds 2.5. Anything after a third dot is ignored.
    ''' </summary>
    Private Sub Obj_Search_EnterPressed(ByVal _text As String)
        Dim TempDv As New DataView
        Dim Sql As String = String.Empty
        Dim Qty As Double = 1

        Try
            If _text = "" Then Exit Sub
            Dim Ary As Array = Split(_text, ".")
            If Ary.Length > 1 Then
                Qty = Val(Ary(1))
            End If
            If Ary.Length > 2 Then
                Qty = Val(Ary(1) & "." & Ary(2))
            End If
            ' Quotes in the code are doubled so the row filter string stays valid.
            Sql = "Item_Id = '" & Replace(Ary(0) & "", "'", "''") & "'"
            TempDv = New DataView(Item_Dv.Table, Sql, Item_Dv.Sort, DataViewRowState.CurrentRows)
            If TempDv.Count = 1 Then
                With Panel_Ticket
                    .New_Row(TempDv, Qty, 0, "")
                    Hide_Show_Ticket()
                End With
                Panel_Tender.Search_TextClear(False)
            ElseIf Panel_Prod.DView.Count = 1 Then
                With Panel_Ticket
                    TempDv = Panel_Prod.DView
                    .New_Row(TempDv, Qty, 0, "")
                    Hide_Show_Ticket()
                End With
                Panel_Tender.Search_TextClear(False)
            End If


        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Search_EnterPressed")
        End Try

    End Sub

    ''' <summary>
    ''' Filters the product grid as the user types, matching the exact Item_Id or the name condition
    ''' from Get_Search_Text. Numeric text is skipped so a quantity can be typed without filtering.
    ''' The box's tag marks an active search: the first non-empty text saves the grid's view in
    ''' PrvCat_Dv, and clearing the box restores that view and clears the tag. Clearing the box with
    ''' no tag does nothing.
    ''' </summary>
    Private Sub Obj_Search_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim TempDv As New DataView
        Dim Sql As String = String.Empty

        Try
            With sender
                If IsNumeric(.text) Then Exit Sub
                Sql = Get_Search_Text(.text, "Item_Name")
                Sql = "(Item_Id = '" & Replace(.text & "", "'", "''") & "') or " & Sql

                If .text <> "" Then
                    If .tag = "" Then
                        PrvCat_Dv = Panel_Prod.DView
                        .tag = "Search"
                    End If

                    TempDv = New DataView(Item_Dv.Table, Sql, Item_Dv.Sort, DataViewRowState.CurrentRows)
                ElseIf .tag <> "" Then
                    TempDv = PrvCat_Dv
                    .tag = ""
                Else
                    Exit Sub
                End If
                With Panel_Prod
                    .DView = TempDv
                    .Load_Controls()
                End With
            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Search_TextChanged")
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the F-key events of both tender panels: F6 updates the ticket, F10 settles it and
    ''' F12 exits it. Other keys are ignored.
    ''' </summary>
    Private Sub Obj_Search_Ticket(ByVal KeyCode As System.Windows.Forms.Keys)
        If KeyCode = Keys.F6 Then
            Panel_Ticket.Update_Ticket()
        ElseIf KeyCode = Keys.F10 Then
            Panel_Ticket.Settle_Ticket()
        ElseIf KeyCode = Keys.F12 Then
            Panel_Ticket.Exit_Ticket()
        End If
    End Sub

    ''' <summary>
    ''' Percentage and amount discounts exclude each other. A 10 percent discount sets the amount to
    ''' 0 and the percentage to 10, then the header is recalculated.
    ''' </summary>
    Private Sub Obj_Tender_Discount(ByVal Discount_Amt As Double, ByVal Is_Perc As Boolean)
        Try
            If Is_Perc = True Then
                Panel_Ticket.Ticket_Dis_Amt = 0.0
                Panel_Ticket.Ticket_Dis_Perc = Val(Discount_Amt)
                Panel_Ticket.Ticket_Calc_Header()
            Else
                Panel_Ticket.Ticket_Dis_Perc = 0.0
                Panel_Ticket.Ticket_Dis_Amt = Val(Discount_Amt)
                Panel_Ticket.Ticket_Calc_Header()
            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Discount")
        End Try

    End Sub

    ''' <summary>
    ''' Called when the full tender panel closes. A non-empty Tender_Result saves the ticket, but
    ''' only if nothing is left to pay. An empty result means nothing was tendered, so the compact
    ''' panel is rebuilt with the ticket's discount, split count and net amount. A 100 percent
    ''' discount first offers to save a zero bill, using the result from
    ''' ZEOR_Amount_Payment_Cash_Result.
    ''' </summary>
    Private Sub Obj_Tender_Exit(ByVal Tender_Result As String, ByVal Total_Amt As String, _
                                ByVal Collected_Amt As String, ByVal Pending_Amt As String)
        Try
            If Val(Panel_Ticket.Ticket_Dis_Perc) = 100.0 Then
                If Bp_Confirm("<SIZE=12>Do you want save <B>ZERO</B> Value Bill</SIZE>", "ZERO Bill", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                    Tender_Result = ZEOR_Amount_Payment_Cash_Result()
                    Panel_Ticket.Ticket_Paym_Result = Tender_Result
                End If
            End If

            If Tender_Result <> "" Then
                If Panel_Ticket.Tender_Balance <= 0 Then
                    Panel_Ticket.Update_Ticket()
                Else
                    Bp_Confirm("<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & Chr(10) & Chr(10) & Chr(10) & "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," & Chr(10) & "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ...", "Tender", MessageBoxIcon.Asterisk)
                End If
            Else
                Me.Controls.Add(_Panel_Tender)
                Panel_Tender.On_CreateControl()
                ' The amount discount is copied only when no percentage is set, which keeps the
                ' two exclusive as in Obj_Tender_Discount.
                Panel_Tender.Tender_Cash_Disc_Perc = Val(Panel_Ticket.Ticket_Dis_Perc)
                If Val(Val(Panel_Ticket.Ticket_Dis_Perc)) = 0 Then
                    Panel_Tender.Tender_Cash_Disc_Amt = Val(Panel_Ticket.Ticket_Dis_Amt)
                End If
                Panel_Tender.Tender_Split_Count = Val(Panel_Ticket.Split_Count)
                Panel_Tender.Tender_Total_Amount = Val(Panel_Ticket.Ticket_Net_Amount)
                Collect_EditBill_Payments()
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Exit")
        End Try
    End Sub

    Private Sub Obj_Tender_Split(ByVal Split_Count As Integer)
        Try
            Panel_Ticket.Split_Count = Split_Count
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Split")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the tender's state into the ticket and locks the ticket while money is collected:
    ''' collecting 250 disables it, and collecting 0 enables it again. The current state is checked
    ''' so that Ticket_Enable is set only when it changes.
    ''' </summary>
    Private Sub Obj_Tender_Status(ByVal Tender_Payment_Result As String, ByVal Tender_Type As String, ByVal Tender_Collected As String)
        Try
            Panel_Ticket.Tender_Collected = Tender_Collected
            Panel_Ticket.Tender_Type = Tender_Type
            Panel_Ticket.Ticket_Paym_Result = Tender_Payment_Result
            If Val(Tender_Collected) = 0 And Panel_Ticket.Ticket_Enable = False Then
                Panel_Ticket.Ticket_Enable = True
            ElseIf Val(Tender_Collected) <> 0 And Panel_Ticket.Ticket_Enable = True Then
                Panel_Ticket.Ticket_Enable = False
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Tender_Status")
        End Try
    End Sub

    ''' <summary>
    ''' The reverse flow: the ticket's totals go to whichever tender panel is current, and the
    ''' amount discount is copied only when no percentage is set.
    ''' </summary>
    Private Sub Obj_Ticket_Total(ByVal Balance_Amt As String, ByVal Discount_Amt As String, ByVal Discount_Perc As String)
        Try
            Panel_Tender.Tender_Total_Amount = Val(Balance_Amt)
            Panel_Tender.Tender_Cash_Disc_Perc = Val(Discount_Perc)
            If Val(Discount_Perc) = 0 Then
                Panel_Tender.Tender_Cash_Disc_Amt = Val(Discount_Amt)
            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Ticket_Total")
        End Try
    End Sub

    ''' <summary>
    ''' The ticket reports its selection and line states here. They are stored in the Func_ fields,
    ''' and the action column is then rebuilt from a new query.
    ''' </summary>
    Private Sub Obj_Ticket_Status(ByVal IsHaving As Boolean, ByVal IsUnlock As Boolean, _
                             ByVal IsNew_Selected As Integer, _
                             ByVal IsItem_Selected As Boolean, ByVal IsMulti_Selected As Boolean, _
                             ByVal IsGiftItem_Selected As Integer, _
                             ByVal IsVoidItem_Selected As Integer, _
                             ByVal IsGiftBill_Selected As Boolean)
        Try
            Func_IsItem = IsItem_Selected
            Func_IsMulti = IsMulti_Selected
            Func_Iscomplment_Item = IsGiftItem_Selected
            Func_IsNew = IsNew_Selected
            Func_IsVoid = IsVoidItem_Selected
            Func_IsPrint = IsHaving
            Func_IsUnlock = IsUnlock
            Func_Iscomplment_Bill = IsGiftBill_Selected
            Function_Dv = CreateFunctionTable()
            With Panel_Function
                .DView = Function_Dv
                .Load_Controls()
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Ticket_Status")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the full tender panel over categories and products with the ticket's discount, split
    ''' count and net amount. It collects an edited bill's payments, then brings the panel in front
    ''' of any note keyboard.
    ''' </summary>
    Private Sub Obj_Settlment_Selected()
        Me.Controls.Add(_Panel_Tender_Full)
        Panel_Tender.On_CreateControl()
        Panel_Tender.Tender_Cash_Disc_Perc = Val(Panel_Ticket.Ticket_Dis_Perc)
        If Val(Val(Panel_Ticket.Ticket_Dis_Perc)) = 0 Then
            Panel_Tender.Tender_Cash_Disc_Amt = Val(Panel_Ticket.Ticket_Dis_Amt)
        End If
        Panel_Tender.Tender_Split_Count = Val(Panel_Ticket.Split_Count)
        Panel_Tender.Tender_Total_Amount = Val(Panel_Ticket.Ticket_Net_Amount)
        Collect_EditBill_Payments()
        Panel_Tender.BringToFront()
    End Sub

    ''' <summary>
    ''' Ends the current ticket. The payment result and ticket number are read first because
    ''' New_Ticket resets the ticket. Overlays are closed, and a full tender panel is swapped for a
    ''' compact one. Exit_Screen raises Sales_Exit at once with nothing printed; otherwise a normal
    ''' exit prints automatically, while Force_Exit skips printing.
    ''' </summary>
    Private Sub Obj_Ticket_Exit(ByVal Force_Exit As Boolean, Optional ByVal Exit_Screen As Boolean = False)
        Dim BillNo As Long
        Dim Tender_Result As String
        Tender_Result = Panel_Ticket.Ticket_Paym_Result & ""
        BillNo = Panel_Ticket.Ticket_No
        ' Without KOT, or when the save sent the kitchen no new line, an unpaid ticket gets BillNo
        ' 0, so PrintBill returns without printing anything.
        If (Val(Cfg_WithKOT) = 0 Or Panel_Ticket.Ticket_Order_No = 0) And Tender_Result = "" Then
            BillNo = 0
        End If
        ' The ticket is reset before printing; the number needed for printing is already held in
        ' BillNo.
        Panel_Ticket.New_Ticket()

        If Panel_Show_Ticket.Visible = True Then Panel_Show_Ticket.Visible = False
        If Panel_Ticket_Note.Visible = True Then Panel_Ticket_Note.Visible = False
        If Panel_Item_Note.Visible = True Then Panel_Item_Note.Visible = False
        ' Show_Only_Cash False means the full settlement panel is up, so it is replaced by the
        ' compact one.
        If Panel_Tender.Show_Only_Cash = False Then
            Me.Controls.Add(_Panel_Tender)
            Panel_Tender.On_CreateControl()
        End If
        If Exit_Screen = True Then
            RaiseEvent Sales_Exit()
            Exit Sub
        End If

        If Force_Exit = False Then
            'Auto Print
            PrintBill(BillNo, 0, False, False, False, False, False)
            ' Without KOT and with multiple tokens enabled, a second print passes
            ' Print_Kitchen_Token.
            If Val(Cfg_WithKOT) = 0 And Val(Cfg_Multiple_Token) = 1 Then
                PrintBill(BillNo, 0, False, False, False, False, False, True)
            End If
        End If
        ' A paid ticket leaves a cleared tender panel, so its payment is not collected again on the
        ' next ticket. A paid dine-in ticket in no-KOT mode keeps the screen open for the next
        ' ticket. In every other case Sales_Exit is raised.
        If Tender_Result <> "" Then
            Me.Controls.Add(_Panel_Tender)
            Panel_Tender.On_CreateControl()
            If Prop_Order_Type = 1 And Cfg_WithKOT = 0 Then
                Exit Sub
            End If
        End If
        RaiseEvent Sales_Exit()
    End Sub

    ''' <summary>
    ''' Stores the note typed on the ticket note keyboard, puts the tender panel back in the tab
    ''' order and returns focus to the search box.
    ''' </summary>
    Private Sub Obj_Ticket_Note_Result(ByVal Data As String)
        Try
            Panel_Tender.TabStop = True
            Panel_Ticket_Note.Visible = False
            Panel_Ticket.Ticket_Note = Data
            Panel_Tender.Get_TextBox.Focus()

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Ticket_Note_Result")
        End Try
    End Sub

    ''' <summary>
    ''' Works like the ticket note result, but the text goes to the selected line's note through
    ''' Update_Item_Note.
    ''' </summary>
    Private Sub Obj_Item_Note_Result(ByVal Data As String)
        Try
            Panel_Tender.TabStop = True
            Panel_Item_Note.Visible = False

            Panel_Ticket.Update_Item_Note(Data)
            Panel_Tender.Get_TextBox.Focus()

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Item_Note_Result")
        End Try
    End Sub
#End Region

#End Region

End Class
