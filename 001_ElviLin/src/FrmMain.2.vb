Partial Public Class FrmMain
#Region "Tranaction Menu Call"
    ''' <summary>
    ''' Opens the screen for a Menu_Id. The login date, role approval and menu rights must all pass
    ''' first, or nothing opens. From_Master is forwarded only to masters that can open as a modal
    ''' dialog.
    ''' </summary>
    Public Sub Call_Menu(ByVal Menu_Id As Integer, Optional ByVal From_Master As Boolean = False, Optional ByVal Tran_Number As Long = 0, Optional ByVal Tran_Book As Long = 0)
        ' The three gates run in a fixed order (date, then role approval, then menu rights), and
        ' each one ends the call when it fails, so a menu refused by Get_Role_Admin_Approval never
        ' reaches Get_Menu_Approval. The Try also catches exceptions from openers that have no Try
        ' of their own, such as Mnu_Customer_Master and the FrmSubMaster openers, and reports them
        ' under the name Call_Menu.
        Try
            ' Is System Date and Login Date Matched
            If Not (CDate(DatePharse(Login_Date, True)) = GetSqlDate()) Then
                ' The server date is formatted as dd/MM/yyyy, but Login_Date is printed as the
                ' string it already holds, so the two lines need not share a layout.
                ShowMsg(Me.Name, "Date Mismatch", "System Date not matched with Login Date" & vbCrLf & vbCrLf & "System Date : " & Format(GetSqlDate(), "dd/MM/yyyy") & vbCrLf & "Login Date : " & Login_Date, MsgBoxStyle.Critical)
                ' Returning here skips both rights gates and every opener below.
                Exit Sub
            End If

            '''''''''''
            ' Is The Menu Allow
            '''''''''''
            If Not Get_Role_Admin_Approval(Menu_Id, 0, 0, Role_Rights_Dv, True) Then
                ' The call passes the menu id, two zero codes, the Role_Rights_Dv view built by
                ' Set_Role_Rights, and True. This method shows no message of its own when approval
                ' is refused; it only exits.
                Exit Sub
            End If
            '''''''''''
            ' Is User Has Rights to Execute this Menu
            '''''''''''
            If Not Get_Menu_Approval(Menu_Id, Menu_Rights_Dv) Then
                ' Menu_Rights_Dv is the view of every menu's Menu_Password that Set_Menu_Rights
                ' loads. As with the role gate, a refusal here ends the call without a message
                ' from this method.
                Exit Sub
            End If

            ' Cases must match Menu_Id values in mast_menu. An unmatched id passes the checks and
            ' opens nothing.
            Select Case Menu_Id
                ' Exit
                Case 5
                    ' The Exit entry goes through the same date and rights gates as any other
                    ' menu, so a date mismatch also stops exiting through Call_Menu.
                    Me.ExitScreen()
                Case 1001
                    ' The case values fall into ranges: the 1000s open user, role and security
                    ' screens, the 2000s the master lists, the 3000s check-in, settlement and the
                    ' sales reports, and the 6000s the inventory screens.
                    Mnu_User_Master()
                Case 1002
                    Mnu_Role_Master()
                Case 1003
                    Mnu_Menu_Security()
                Case 1004
                    Mnu_Configure_Master()
                Case 1005
                    Mnu_Menu_SetPassword()
                Case 1006
                    Mnu_FunctionKey_Security()
                    '
                Case 2001
                    Mnu_Item_Master()
                Case 2002
                    Mnu_Table_Master()
                Case 2003
                    Mnu_Steward_Master()
                Case 2004
                    ' Only the openers with a modal branch receive From_Master: major, minor and
                    ' intermediate category, area, discount, kitchen note and kitchen. With the
                    ' default False they open as maximised MDI children like every other screen.
                    Mnu_CatMaj_Master(From_Master)
                Case 2005
                    Mnu_CatMin_Master(From_Master)
                Case 2006
                    Mnu_CatInt_Master(From_Master)
                Case 2007
                    Mnu_Customer_Master()
                Case 2008
                    Mnu_Area_Master(From_Master)
                Case 2009
                    Mnu_DeliveryBoy_Master()
                Case 2010
                    Mnu_Discount_Master(From_Master)
                Case 2011
                    Mnu_DisplayOrder_Master()
                Case 2012
                    Mnu_Kitchen_Note_Master(From_Master)
                Case 2013
                    Mnu_Kitchen_Master(From_Master)
                Case 2014
                    Mnu_Distributor_Master()
                    '
                Case 3001
                    ' Check-in is the only opener reached from here that looks for an open session
                    ' before showing anything.
                    Mnu_Check_In()
                    '
                Case 3002
                    Mnu_Settlement()
                    '
                Case 3003
                    Mnu_SaleReport_BillWise()
                Case 3004
                    Mnu_SaleReport_ItemWise()

                    '''''''''''''''''''
                    ' Inventory Menu
                    '''''''''''''''''''
                Case 6001
                    Mnu_Purchase()
                Case 6002
                    Mnu_PurchaseReport_BillWise()
                Case 6003
                    Mnu_PurchaseReport_ItemWise()

            End Select
        Catch ex As Exception
            ' The handler reports this form's name and "Call_Menu" whichever opener threw, so the
            ' exception itself is what identifies the failing screen.
            ShowErrorMsg(Me.Name, "Call_Menu", ex)
        End Try
    End Sub
#End Region

#Region "User Master"
    ''' <summary>
    ''' FrmUser here is the Visual Basic default form instance, so repeated opens reuse one form
    ''' until it is disposed.
    ''' </summary>
    Public Sub Mnu_User_Master()
        Try
            ' No New here; the variable only holds the default instance that the assignment below
            ' reads.
            Dim MyFrmUser As FrmUser

            Dim Screen_Name As String = "User_Master"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                ' When User_Master is already open, this method neither shows nor raises any form.
                Exit Sub
            End If

            MyFrmUser = FrmUser
            With MyFrmUser
                ' MdiParent is set before Show, so the form opens inside FrmMain's MDI area rather
                ' than as a separate top-level window.
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_User_Master", ex)
        End Try
    End Sub
#End Region

#Region "Role Menu "
    ''' <summary>
    ''' Same default-instance pattern as Mnu_User_Master, using FrmUserRole under the screen name
    ''' Role_Master.
    ''' </summary>
    Public Sub Mnu_Role_Master()
        Try
            Dim MyFrmRole As FrmUserRole

            Dim Screen_Name As String = "Role_Master"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            MyFrmRole = FrmUserRole
            With MyFrmRole
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Role_Master", ex)
        End Try
    End Sub
#End Region

#Region "Role Rights Menus"
    ''' <summary>
    ''' Several menus share FrmRoleRights; Security_Type picks the screen's behaviour and the Tag
    ''' carries the screen name.
    ''' </summary>
    Public Sub Mnu_Menu_Security()
        ' The form is constructed outside the Try, so an exception from the FrmRoleRights
        ' constructor reaches the caller's handler instead of this one. When the screen is already
        ' open, the new instance is simply left unshown.
        Dim MyFrmRoleRights As New FrmRoleRights
        Try
            Dim Screen_Name As String = "Role_Vs_Menu"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            With MyFrmRoleRights
                ' Tag and Security_Type are assigned before Show, because Show raises the form's
                ' Load event and anything Load reads from them must already be set.
                .Tag = Screen_Name
                .Security_Type = FrmRoleRights.Role_Security_Type.Role_Based_Menu_Security
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Menu_Security", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Mnu_Menu_Security; only the screen name and the Security_Type differ, and here
    ''' the function-key rights mode is chosen.
    ''' </summary>
    Public Sub Mnu_FunctionKey_Security()
        Dim MyFrmRoleRights As New FrmRoleRights
        Try
            Dim Screen_Name As String = "Role_Vs_FunctionKey"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            With MyFrmRoleRights
                .Tag = Screen_Name
                .Security_Type = FrmRoleRights.Role_Security_Type.Role_Based_FunctionKey_Security
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_FunctionKey_Security", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Configuration mode of FrmRoleRights, checked and tagged under the screen name
    ''' Configure_Master.
    ''' </summary>
    Public Sub Mnu_Configure_Master()
        Dim MyFrmRoleRights As New FrmRoleRights
        Try
            Dim Screen_Name As String = "Configure_Master"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            With MyFrmRoleRights
                .Tag = Screen_Name
                .Security_Type = FrmRoleRights.Role_Security_Type.Configuration
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Configure_Master", ex)
        End Try
    End Sub

    ''' <summary>
    ''' SetPassword_4_Menu mode, reached through menu 1005 under the screen name SetPassword.
    ''' </summary>
    Public Sub Mnu_Menu_SetPassword()
        Dim MyFrmRoleRights As New FrmRoleRights
        Try
            Dim Screen_Name As String = "SetPassword"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            With MyFrmRoleRights
                .Tag = Screen_Name
                .Security_Type = FrmRoleRights.Role_Security_Type.SetPassword_4_Menu
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Menu_SetPassword", ex)
        End Try
    End Sub
#End Region

#Region "Customer Menu"
    ''' <summary>
    ''' The form is created before the open check and is simply discarded when the screen is already
    ''' open.
    ''' </summary>
    Public Sub Mnu_Customer_Master()
        ' This opener has no Try, so a failure in the constructor or in Show propagates to the
        ' caller. When the caller is Call_Menu, its handler reports it.
        Dim MyFrmCustomer As New FrmCustomer
        Dim Form_Name As String = "Customer_Master"
        If ChkIfFormOpen(Form_Name) Then
            Exit Sub
        End If
        With MyFrmCustomer
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            .Show()
        End With
    End Sub
#End Region

#Region "Distributor Menu"
    ''' <summary>
    ''' Same shape as Mnu_Customer_Master, with FrmDistributor under the name Distributor_Master. It
    ''' also has no Try, so errors go to the caller.
    ''' </summary>
    Public Sub Mnu_Distributor_Master()
        Dim MyFrmDistributor As New FrmDistributor
        Dim Form_Name As String = "Distributor_Master"
        If ChkIfFormOpen(Form_Name) Then
            Exit Sub
        End If
        With MyFrmDistributor
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            .Show()
        End With
    End Sub
#End Region

#Region "Item Menu"
    ''' <summary>
    ''' FrmItem opens as a maximised MDI child under the name Item_Master. Errors propagate to the
    ''' caller, as in the customer opener.
    ''' </summary>
    Public Sub Mnu_Item_Master()
        Dim MyFrmItem As New FrmItem
        Dim Form_Name As String = "Item_Master"
        If ChkIfFormOpen(Form_Name) Then
            Exit Sub
        End If
        With MyFrmItem
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            .Show()
        End With
    End Sub
#End Region

#Region "Table Menu"
    ''' <summary>
    ''' FrmSubMaster is one form class that serves many masters. Master_Type selects which list this
    ''' instance handles, and it is set before Show so the form's Load can read it.
    ''' </summary>
    Public Sub Mnu_Table_Master()
        Dim MyfrmTable As New FrmSubMaster
        Dim Form_Name As String = "Table_Master"
        If ChkIfFormOpen(Form_Name) Then
            Exit Sub
        End If
        With MyfrmTable
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            .Master_Type = FrmSubMaster.Screen_Type.Table
            .Show()
        End With
    End Sub
#End Region

#Region "Steward Menu"
    ''' <summary>
    ''' Same FrmSubMaster opener as the table master, with Screen_Type.Steward and the screen name
    ''' Steward_Master. Each call builds a fresh instance.
    ''' </summary>
    Public Sub Mnu_Steward_Master()
        Dim MyFrmSteward As New FrmSubMaster
        Dim Form_Name As String = "Steward_Master"
        If ChkIfFormOpen(Form_Name) Then
            Exit Sub
        End If
        With MyFrmSteward
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            .Master_Type = FrmSubMaster.Screen_Type.Steward
            .Show()
        End With
    End Sub
#End Region

#Region "Delivery boy Menu"
    ''' <summary>
    ''' Screen_Type.DeliveryBoy under the screen name DeliveryBoy_Master, opened only as an MDI
    ''' child.
    ''' </summary>
    Public Sub Mnu_DeliveryBoy_Master()
        Dim MyFrmDeliveryBoy As New FrmSubMaster
        Dim Form_Name As String = "DeliveryBoy_Master"
        If ChkIfFormOpen(Form_Name) Then
            Exit Sub
        End If
        With MyFrmDeliveryBoy
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            .Master_Type = FrmSubMaster.Screen_Type.DeliveryBoy
            .Show()
        End With
    End Sub
#End Region

#Region "Catogory Major"
    ''' <summary>
    ''' With From_Master True, the form opens as a borderless modal dialog filling the area between
    ''' Pan_Main and StatusBar; otherwise it opens as a maximised MDI child.
    ''' </summary>
    Public Sub Mnu_CatMaj_Master(ByVal From_Master As Boolean)
        ' The instance is built before the open check. When Major_Master is already open, the
        ' outer If is skipped and the method ends without showing it.
        Dim MyfrmmanuMajor_Cat As New FrmSubMaster
        Dim Form_Name As String = "Major_Master"

        If Not ChkIfFormOpen(Form_Name) Then
            ' The modal branch never sets MdiParent, because ShowDialog needs a top-level form.
            ' The MDI branch never calls ShowDialog.
            If From_Master Then
                With MyfrmmanuMajor_Cat
                    .FormBorderStyle = FormBorderStyle.None
                    ' A Manual start position makes Windows Forms keep the Top and Left values
                    ' assigned below instead of placing the form itself.
                    .StartPosition = FormStartPosition.Manual

                    ' Pan_Main is 23 px tall at the top, so the dialog starts at 0 + 23 + 2 = 25.
                    ' Left 2 gives a width of Me.Width - 4.
                    .Top = Pan_Main.Top + Pan_Main.Height + 2
                    .Left = 2

                    ' With Left at 2, the width is Me.Width minus 4; a 1024-pixel-wide main form
                    ' gives a 1020-pixel dialog.
                    .Width = Me.Width - (.Left * 2)
                    ' The height is the gap from the panel's bottom edge to the status bar's top.
                    ' With the panel bottom at 23 and StatusBar.Top at 600, that gap is 577.
                    .Height = (StatusBar.Top - (Pan_Main.Top + Pan_Main.Height))

                    .Master_Type = FrmSubMaster.Screen_Type.Major_Cat
                    ' FromMaster and Master_Type are both set before ShowDialog, so the sub
                    ' master's Load already knows its list and that it was opened as a dialog.
                    .FromMaster = True
                    ' ShowDialog(Me) blocks until the dialog closes, so Call_Menu, and whatever
                    ' called it, continue only after that.
                    .ShowDialog(Me)
                End With
            Else
                With MyfrmmanuMajor_Cat
                    .MdiParent = Me
                    .WindowState = FormWindowState.Maximized
                    .Master_Type = FrmSubMaster.Screen_Type.Major_Cat
                    .Show()
                End With
            End If
        End If
    End Sub
#End Region

#Region "Catogory Minor"
    ''' <summary>
    ''' Same two-branch opener as the major category, with Screen_Type.Minor_Cat and the screen name
    ''' Minor_Master. Its dialog is also sized from Pan_Main.
    ''' </summary>
    Public Sub Mnu_CatMin_Master(ByVal From_Master As Boolean)
        Dim MyfrmmanuMinor_Cat As New FrmSubMaster
        Dim Form_Name As String = "Minor_Master"
        If Not ChkIfFormOpen(Form_Name) Then
            If From_Master Then
                With MyfrmmanuMinor_Cat
                    .FormBorderStyle = FormBorderStyle.None
                    .StartPosition = FormStartPosition.Manual
                    .Top = Pan_Main.Top + Pan_Main.Height + 2
                    .Left = 2

                    .Width = Me.Width - (.Left * 2)
                    .Height = (StatusBar.Top - (Pan_Main.Top + Pan_Main.Height))

                    .Master_Type = FrmSubMaster.Screen_Type.Minor_Cat
                    .FromMaster = True
                    .ShowDialog(Me)
                End With
            Else
                With MyfrmmanuMinor_Cat
                    .MdiParent = Me
                    .WindowState = FormWindowState.Maximized
                    .Master_Type = FrmSubMaster.Screen_Type.Minor_Cat
                    .Show()
                End With
            End If
        End If
    End Sub
#End Region

#Region "Catogory Intermediate"
    ''' <summary>
    ''' Same two-branch opener for Inter_Cat under the name Inter_Master, again sized from Pan_Main.
    ''' </summary>
    Public Sub Mnu_CatInt_Master(ByVal From_Master As Boolean)
        Dim MyfrmmanuInter_Cat As New FrmSubMaster
        Dim Form_Name As String = "Inter_Master"
        If Not ChkIfFormOpen(Form_Name) Then
            If From_Master Then
                With MyfrmmanuInter_Cat
                    .FormBorderStyle = FormBorderStyle.None
                    .StartPosition = FormStartPosition.Manual
                    .Top = Pan_Main.Top + Pan_Main.Height + 2
                    .Left = 2

                    .Width = Me.Width - (.Left * 2)
                    .Height = (StatusBar.Top - (Pan_Main.Top + Pan_Main.Height))

                    .Master_Type = FrmSubMaster.Screen_Type.Inter_Cat
                    .FromMaster = True
                    .ShowDialog(Me)
                End With
            Else
                With MyfrmmanuInter_Cat
                    .MdiParent = Me
                    .WindowState = FormWindowState.Maximized
                    .Master_Type = FrmSubMaster.Screen_Type.Inter_Cat
                    .Show()
                End With
            End If
        End If
    End Sub
#End Region

#Region "Area Menu"
    Public Sub Mnu_Area_Master(ByVal From_Master As Boolean)
        Dim MyfrmmanuArea As New FrmSubMaster
        Dim Form_Name As String = "Area_Master"
        If Not ChkIfFormOpen(Form_Name) Then
            If From_Master Then
                With MyfrmmanuArea
                    .FormBorderStyle = FormBorderStyle.None
                    .StartPosition = FormStartPosition.Manual

                    ' Geometry here comes from Pan_Top rather than Pan_Main, so Pan_Top must
                    ' already exist.
                    .Top = Pan_Top.Top + Pan_Top.Height + 2
                    .Left = 2

                    .Width = Me.Width - (.Left * 2)
                    ' For example, with Pan_Top.Top at 0, Pan_Top.Height at 40 and StatusBar.Top
                    ' at 600, the dialog starts at 42 and is 560 pixels tall.
                    .Height = StatusBar.Top - (Pan_Top.Top + Pan_Top.Height)

                    .Master_Type = FrmSubMaster.Screen_Type.Area
                    .FromMaster = True
                    ' The area list opens modally here and returns control only when it closes,
                    ' the same as the category dialogs.
                    .ShowDialog(Me)
                End With
            Else
                With MyfrmmanuArea
                    .MdiParent = Me
                    .WindowState = FormWindowState.Maximized
                    .Master_Type = FrmSubMaster.Screen_Type.Area
                    .Show()
                End With
            End If
        End If
    End Sub
#End Region

#Region "Discount Menu"
    ''' <summary>
    ''' The dialog geometry follows Pan_Top, as in the area master. Discount and area dialogs
    ''' therefore line up with each other, but not with the Pan_Main-based category dialogs when the
    ''' two panels differ.
    ''' </summary>
    Public Sub Mnu_Discount_Master(ByVal From_Master As Boolean)
        Dim MyfrmmanuDis As New FrmSubMaster
        Dim Form_Name As String = "Discount_Master"
        If Not ChkIfFormOpen(Form_Name) Then
            If From_Master Then
                With MyfrmmanuDis
                    .FormBorderStyle = FormBorderStyle.None
                    .StartPosition = FormStartPosition.Manual

                    .Top = Pan_Top.Top + Pan_Top.Height + 2
                    .Left = 2

                    .Width = Me.Width - (.Left * 2)
                    .Height = StatusBar.Top - (Pan_Top.Top + Pan_Top.Height)

                    .Master_Type = FrmSubMaster.Screen_Type.Discount
                    .FromMaster = True
                    .ShowDialog(Me)
                End With
            Else
                With MyfrmmanuDis
                    .MdiParent = Me
                    .WindowState = FormWindowState.Maximized
                    .Master_Type = FrmSubMaster.Screen_Type.Discount
                    .Show()
                End With
            End If
        End If
    End Sub
#End Region

#Region "Display Order Menu"
    Public Sub Mnu_DisplayOrder_Master()
        Dim MyFrmDisplayOrder As New FrmDisplayOrder
        Dim Form_Name As String = "DisplayOrder_Master"
        ' The check is inverted compared with most openers. When DisplayOrder_Master is already
        ' open, the If body is skipped and the method ends silently, with no Try around the
        ' opening.
        If Not ChkIfFormOpen(Form_Name) Then

            With MyFrmDisplayOrder
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With

        End If
    End Sub
#End Region

#Region "Kitchen Menu"
    ''' <summary>
    ''' Screen_Type.Kitchen under the screen name "Kitchen", with the same Pan_Top-based modal
    ''' branch as the area master.
    ''' </summary>
    Public Sub Mnu_Kitchen_Master(ByVal From_Master As Boolean)
        Dim MyfrmmanuKitchen As New FrmSubMaster
        Dim Form_Name As String = "Kitchen"
        If Not ChkIfFormOpen(Form_Name) Then
            If From_Master Then
                With MyfrmmanuKitchen
                    .FormBorderStyle = FormBorderStyle.None
                    .StartPosition = FormStartPosition.Manual

                    .Top = Pan_Top.Top + Pan_Top.Height + 2
                    .Left = 2

                    .Width = Me.Width - (.Left * 2)
                    .Height = StatusBar.Top - (Pan_Top.Top + Pan_Top.Height)

                    .Master_Type = FrmSubMaster.Screen_Type.Kitchen
                    .FromMaster = True
                    .ShowDialog(Me)
                End With
            Else
                With MyfrmmanuKitchen
                    .MdiParent = Me
                    .WindowState = FormWindowState.Maximized
                    .Master_Type = FrmSubMaster.Screen_Type.Kitchen
                    .Show()
                End With
            End If
        End If
    End Sub
#End Region

#Region "Kitchen Note Menu"
    ''' <summary>
    ''' The Kitchen_Notes variant. Its screen name is Kitchen_Note, which differs from the
    ''' Screen_Type member name.
    ''' </summary>
    Public Sub Mnu_Kitchen_Note_Master(ByVal From_Master As Boolean)
        Dim MyfrmmanuKitchen_Notes As New FrmSubMaster
        Dim Form_Name As String = "Kitchen_Note"
        If Not ChkIfFormOpen(Form_Name) Then
            If From_Master Then
                With MyfrmmanuKitchen_Notes
                    .FormBorderStyle = FormBorderStyle.None
                    .StartPosition = FormStartPosition.Manual

                    .Top = Pan_Top.Top + Pan_Top.Height + 2
                    .Left = 2

                    .Width = Me.Width - (.Left * 2)
                    .Height = StatusBar.Top - (Pan_Top.Top + Pan_Top.Height)

                    .Master_Type = FrmSubMaster.Screen_Type.Kitchen_Notes
                    .FromMaster = True
                    .ShowDialog(Me)
                End With
            Else
                With MyfrmmanuKitchen_Notes
                    .MdiParent = Me
                    .WindowState = FormWindowState.Maximized
                    .Master_Type = FrmSubMaster.Screen_Type.Kitchen_Notes
                    .Show()
                End With
            End If
        End If
    End Sub
#End Region

#Region "Check In Menu"
    ''' <summary>
    ''' Billing needs a started session. Table and sales forms are created once and then shown or
    ''' brought to front, never rebuilt.
    ''' </summary>
    Public Sub Mnu_Check_In()
        ' MyFrmTable and MyFrmSales are fields that outlive this call. The branches below only
        ' choose which existing form to surface; only the first branch assigns a form.
        Try
            ' Check Session Starts 
            If Check_Session_Exist().Count = 0 Then
                ' Bp_Confirm receives markup-style COLOR, SIZE and B tags inside the message text.
                ' After it returns, the method ends without touching the table or sales forms.
                Bp_Confirm("<COLOR=RED><SIZE=16><B>Pos screen cannot be opened</B></SIZE></COLOR>" & vbLf & vbLf & vbLf & "Please select start session(<B>under session menu</B>) to continue", "Session", MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' On the first call MyFrmTable is still Nothing, so it takes _MyFrmTable and shows it.
            ' While the field stays set, later calls reuse that same reference.
            If MyFrmTable Is Nothing Then
                MyFrmTable = _MyFrmTable
                MyFrmTable.Show()
            Else
                ' '' FIRST TIME CHECKIN
                If MyFrmSales Is Nothing Then
                    ' The table form exists but no sales form has been assigned yet, so the table
                    ' screen is made visible again and raised.
                    MyFrmTable.Visible = True
                    MyFrmTable.BringToFront()
                Else
                    ' '' SALES OF FIRST CLICK 
                    If MyFrmSales.Visible Then
                        ' A visible sales form takes precedence over the table form.
                        MyFrmSales.BringToFront()
                    Else
                        ' HANDLE THE CASE IF TABLE
                        ' AFTER SHOWING SALES FORM
                        ' IF USER CLICK OUT SIDE IF THE FORM 
                        ' SCREEN BECAME INVISIBLE.
                        MyFrmTable.Visible = True
                        MyFrmTable.BringToFront()
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors from the session check or from showing either form are reported under
            ' Mnu_Check_In.
            ShowErrorMsg(Me.Name, "Mnu_Check_In", ex)
        End Try
    End Sub

#End Region

#Region "Settlement Menu"
    ''' <summary>
    ''' Frm_Session opens for the Settlement_DayEnd screen name. Like the customer opener it has no
    ''' Try, so errors reach the caller.
    ''' </summary>
    Public Sub Mnu_Settlement()
        Dim MyFrmSession As New Frm_Session
        Dim Form_Name As String = "Settlement_DayEnd"
        If ChkIfFormOpen(Form_Name) Then
            Exit Sub
        End If
        With MyFrmSession
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            .Show()
        End With
    End Sub
#End Region

#Region "Sales Report Menu"
    Public Sub Mnu_SaleReport_BillWise()
        ' The report form is built outside the Try, as in the role-rights openers, so constructor
        ' errors reach the caller's handler.
        Dim MyFrmRep_Sales As New FrmRep_Sales
        Try
            Dim Screen_Name As String = "Sales_Report_BillWise"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            With MyFrmRep_Sales
                ' Tag carries the same string that was passed to ChkIfFormOpen, and it is set
                ' before Show so the form can read it during Load.
                .Tag = Screen_Name
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_SaleReport_BillWise", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Differs from the bill-wise opener only in its screen name and in setting Report_Type.
    ''' </summary>
    Public Sub Mnu_SaleReport_ItemWise()
        Dim MyFrmRep_Sales As New FrmRep_Sales
        Try
            Dim Screen_Name As String = "Sales_Report_ItemWise"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            With MyFrmRep_Sales
                .Tag = Screen_Name
                .MdiParent = Me
                ' Only the item-wise report sets Report_Type; the bill-wise one relies on
                ' FrmRep_Sales' default.
                .Report_Type = FrmRep_Sales.Report_Sales.Item_Wise
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_SaleReport_ItemWise", ex)
        End Try
    End Sub
#End Region

#Region "Purchase Menu"
    Public Sub Mnu_Purchase()
        Dim MyFrmPurchase As New FrmPurchase
        Dim Form_Name As String = "Purchase_Entry"
        If ChkIfFormOpen(Form_Name) Then
            Exit Sub
        End If
        With MyFrmPurchase
            ' Tag is given the same Purchase_Entry name that was checked above.
            .Tag = Form_Name
            .MdiParent = Me
            .WindowState = FormWindowState.Maximized
            ' The purchase screen is opened as a purchase transaction through Transaction_Type.
            .Transaction_Type = ClsTransaction.Transaction.Nt_Purchase
            ' Show comes after Transaction_Type, so the purchase form already knows its
            ' transaction kind when Load runs.
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' The purchase reports mirror the sales report pair, using FrmRep_Purchase with their own
    ''' screen names.
    ''' </summary>
    Public Sub Mnu_PurchaseReport_BillWise()
        Dim MyFrmRep_Purchase As New FrmRep_Purchase
        Try
            Dim Screen_Name As String = "Purchase_Report_BillWise"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            With MyFrmRep_Purchase
                .Tag = Screen_Name
                .MdiParent = Me
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_BillWise", ex)
        End Try
    End Sub

    Public Sub Mnu_PurchaseReport_ItemWise()
        Dim MyFrmRep_Purchase As New FrmRep_Purchase
        Try
            Dim Screen_Name As String = "Purchase_Report_ItemWise"
            ' Check The Form Already Opened
            If ChkIfFormOpen(Screen_Name) Then
                Exit Sub
            End If

            With MyFrmRep_Purchase
                .Tag = Screen_Name
                .MdiParent = Me
                ' The item-wise report sets Report_Type explicitly; the bill-wise opener leaves
                ' FrmRep_Purchase at its default, as the sales reports do.
                .Report_Type = FrmRep_Purchase.Report_Purchase.Item_Wise
                .WindowState = FormWindowState.Maximized
                .Show()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_ItemWise", ex)
        End Try
    End Sub
#End Region

#Region "Denination Creation"
    ''' <summary>
    ''' Each Create method removes its DataSet table before filling it, so calling it again replaces
    ''' the cached rows.
    ''' </summary>
    Private Sub CreateDenomTable()
        ' Sql is a member shared by every Create and Set method here. Each assigns the whole
        ' statement before its Fill call reads it, so a call overwrites whatever statement the
        ' previous one left. Order by 1 sorts on the table's first column.
        Sql = "Select * from Mast_Denomination Order by 1"
        Con.Remove_DataTable("Mast_Denomination", False)
        Con.Fill_DataSet(Sql, "Mast_Denomination", False)
    End Sub
#End Region

#Region "Tender Table"
    Private Sub CreateTenderTable()
        ' Only tenders with Hide = 0 are offered.
        Sql = "Select * from Mast_Tender where Hide = 0"
        Con.Remove_DataTable("Mast_Tender", False)
        Con.Fill_DataSet(Sql, "Mast_Tender", False)
    End Sub
#End Region

#Region "Table Table"
    Private Sub CreateTableTable()
        Sql = "sp_table_status"
        Con.Remove_DataTable("Mast_Table", False)
        ' The rows come from a stored procedure, called with one int parameter @Table_No passed as
        ' the string "0". The result is cached under the name Mast_Table.
        Con.Fill_DataSet_Sp(Sql, "Mast_Table", "@Table_No", "int", "0", False)
    End Sub
#End Region

#Region "Steward Table"
    Private Sub CreateStewardTable()
        ' Only stewards with Stew_status 1 reach the cached table, so inactive stewards are absent
        ' from anything built on Mast_Steward.
        Sql = "Select * from Mast_Steward where Stew_status = 1"
        Con.Remove_DataTable("Mast_Steward", False)
        Con.Fill_DataSet(Sql, "Mast_Steward", False)
    End Sub
#End Region


#Region "Kitchen Note table"
    Private Sub CreateKitchenNotesTable()
        ' Kitchen notes are cached only where Kn_status is 1.
        Sql = "Select * from Mast_Kitchen_Notes where Kn_status = 1"
        Con.Remove_DataTable("Mast_Kitchen_Notes", False)
        Con.Fill_DataSet(Sql, "Mast_Kitchen_Notes", False)
    End Sub
#End Region

#Region "User Table"
    Private Sub CreateUserTable()
        ' Only users with User_status 1 are cached in Mast_User.
        Sql = "Select * from Mast_User where User_status = 1"
        Con.Remove_DataTable("Mast_User", False)
        Con.Fill_DataSet(Sql, "Mast_User", False)
    End Sub
#End Region

#Region "CreateItemTable"
    Private Function CreateItemTable() As DataView
        Dim Dv As New DataView
        ' A display order of 0 or less becomes 999, so unordered categories and items sort after
        ' ordered ones. Order by 1,2,3,4 sorts by category order, item order, category name, then
        ' item name.
        Sql = "Select Case when c.Maj_order > 0 then c.Maj_order else 999 end Maj_Order"
        ' For example, an item with item_order 3 in a category with Maj_order 0 sorts as (999, 3),
        ' which places it after every item of a category whose Maj_order is 5, sorted as (5, n).
        Sql = Sql & ", Case when i.item_order > 0 then i.item_order else 999 end Item_Order"
        Sql = Sql & ", c.Maj_Name, Item_Name, c.Maj_Code, Item_Id, Item_Code, Item_Selling"
        Sql = Sql & ", Item_WS_1, Item_WS_2, Item_WS_3"
        ' Sal_Tax_Perc comes from the joined mast_tax row for the item's sales tax code, and
        ' Item_Tax_IE is carried alongside it.
        Sql = Sql & ", Item_Tax_IE, Tax_Perc as Sal_Tax_Perc"
        Sql = Sql & ", Item_Decimal"
        ' nolock reads without shared locks and can return uncommitted rows.
        Sql = Sql & " from Mast_Item i with (nolock)"
        ' The inner join drops items whose major category is inactive or missing.
        Sql = Sql & " inner join Mast_Category_Major c with (nolock) on c.Maj_code = i.Item_Cat_Major and c.Maj_Status = 1"
        ' The left join keeps items without a sales tax code; their Sal_Tax_Perc is null.
        Sql = Sql & " left outer join (Select Tax_Code, Tax_Perc, Tax_Sc from mast_tax with (nolock)) S_Tax on Tax_Code = Item_Sal_TaxCode"
        ' An item needs Item_Status 1 as well as an active major category to be cached.
        Sql = Sql & " where Item_Status = 1"
        Sql = Sql & " Order by 1,2,3,4"
        ' The query reads Mast_Item, but the result is stored under the name Item_Master.
        Con.Remove_DataTable("Item_Master", False)
        Con.Fill_DataSet(Sql, "Item_Master", False)
        ' Returns the empty local view; the rows live in Con.Con_DataSet.Tables("Item_Master"),
        ' and OnLoad ignores the return value.
        Return Dv
    End Function
#End Region

#Region "CreateTranRefMasterTable"
    ''' <summary>
    ''' Unlike the other Create methods this one is Public, and it caches the whole Tran_Ref_Master
    ''' table with no filter or order.
    ''' </summary>
    Public Sub CreateTranRefMasterTable()
        Sql = "Select * from Tran_Ref_Master"
        Con.Remove_DataTable("Tran_Ref_Master", False)
        Con.Fill_DataSet(Sql, "Tran_Ref_Master", False)
    End Sub
#End Region

#Region "MainMenu Table"

    ''' <summary>
    ''' Builds the cached top-level menu list for the logged-in role. CreateSubMenuTable repeats the
    ''' same query for the next level.
    ''' </summary>
    Private Sub CreateMainMenuTable()
        ' Get Menu table if Password Exists for Menu
        Sql = "Select Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Level, Menu_ShortKey_Disp, Menu_ShortKey_Value, isnull(Parent_Menu, '') Parent_Menu"
        ' Menu_Password travels with each row, beside the ordering, image and shortcut columns.
        Sql = Sql & ", Menu_Parent_Id, Menu_Order, Menu_Image, Menu_Password"
        ' The left join leaves Rights_Allow and Rights_Admin_Approval null for menus that have no
        ' rights row for this role. Isnull turns both into 1, so such menus count as allowed and
        ' approved.
        Sql = Sql & ", isnull(Rights_Allow, 1) as Rights_Allow"
        Sql = Sql & ", isnull(Rights_Admin_Approval, 1) as Rights_Admin_Approval"
        Sql = Sql & " from mast_menu"
        ' Val reads the leading number of Login_Role, so "3" gives 3 and text without a leading
        ' digit gives 0. The result is concatenated as a number.
        Sql = Sql & " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(Login_Role)
        Sql = Sql & " left outer join ("
        ' The derived table exposes Menu_Id twice, once to join on and once as Parent_Menu, so
        ' Parent_Menu is the parent's own Menu_Id. A menu whose Menu_Parent_Id matches no menu
        ' gets the isnull default instead.
        Sql = Sql & " Select Menu_Id Parent_ID, Menu_Id Parent_Menu from Mast_Menu"
        Sql = Sql & " ) Parent on Parent_ID = Menu_Parent_Id"
        ' Level 0 rows only; the level 1 rows are cached separately in Mast_SubMenu.
        Sql = Sql & " where Menu_Parent_Level = 0"
        ' A menu is kept either when its role row has Rights_Allow 1 or when the role has no row
        ' for it.
        Sql = Sql & " and isnull(Rights_Allow, 1) = 1"
        Sql = Sql & " and Menu_Id <> 12"
        Sql = Sql & " and isnull(Rights_Allow, 1) <> 0"
        Con.Remove_DataTable("Mast_MainMenu", False)
        Con.Fill_DataSet(Sql, "Mast_MainMenu", False)
    End Sub
#End Region

#Region "SubMenu Table"
    ' Get Sub menu Details
    Private Sub CreateSubMenuTable()
        ' Get Menu table if Password Exists for Menu
        Sql = "Select Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Level, Menu_ShortKey_Disp, Menu_ShortKey_Value, isnull(Parent_Menu, '') Parent_Menu"
        ' Same query as the main menu, but for level-1 entries.
        Sql = Sql & ", Menu_Parent_Id, Menu_Order, Menu_Image, Menu_Password"
        Sql = Sql & ", isnull(Rights_Allow, 1) as Rights_Allow"
        Sql = Sql & ", isnull(Rights_Admin_Approval, 1) as Rights_Admin_Approval"
        Sql = Sql & " from mast_menu"
        Sql = Sql & " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id and Rights_Role_Code = " & Val(Login_Role)
        Sql = Sql & " left outer join ("
        Sql = Sql & " Select Menu_Id Parent_ID, Menu_Id Parent_Menu from Mast_Menu"
        Sql = Sql & " ) Parent on Parent_ID = Menu_Parent_Id"
        ' Only level 1 rows land in Mast_SubMenu, with the same role filter and the same Menu_Id
        ' exclusion as the main menu table.
        Sql = Sql & " where Menu_Parent_Level = 1"
        Sql = Sql & " and isnull(Rights_Allow, 1) = 1"
        Sql = Sql & " and Menu_Id <> 12"
        Sql = Sql & " and isnull(Rights_Allow, 1) <> 0"
        Con.Remove_DataTable("Mast_SubMenu", False)
        Con.Fill_DataSet(Sql, "Mast_SubMenu", False)
    End Sub
#End Region

#Region "Role Rights"
    ''' <summary>
    ''' Call_Menu passes Role_Rights_Dv to Get_Role_Admin_Approval, so menu checks use whichever
    ''' view this method built last.
    ''' </summary>
    Private Sub Set_Role_Rights()
        ' Screen and program codes are loaded along with the menu id, so one role can hold several
        ' rights rows.
        Sql = "Select Rights_Role_Code, Rights_Menu_Id, Rights_Screen_Code, Rights_Prg_Code, Rights_Allow, Rights_Admin_Approval"
        Sql = Sql & " from Mast_Role_rights"
        Sql = Sql & " where Rights_Role_Code = " & Val(Login_Role)
        Con.Remove_DataTable("Mast_Role_Rights_Admin_Approval", False)
        Con.Fill_DataSet(Sql, "Mast_Role_Rights_Admin_Approval", False)
        ' Offline, the view filters by role again; online, the rows are already limited to the
        ' role by the SQL.
        If ChkOffline() Then
            ' The row filter uses the same Val(Login_Role) number as the SQL; for role "3" it
            ' reads "Rights_Role_Code = 3".
            Role_Rights_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Role_Rights_Admin_Approval"), "Rights_Role_Code = " & Val(Login_Role), "", DataViewRowState.CurrentRows)
        Else
            Role_Rights_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Role_Rights_Admin_Approval"), "", "", DataViewRowState.CurrentRows)
        End If
    End Sub
#End Region

#Region "Set Menu Rights"
    Private Sub Set_Menu_Rights()
        ' Loads every menu's password; Call_Menu passes Menu_Rights_Dv to Get_Menu_Approval.
        Sql = "Select Menu_Id, Menu_Password"
        Sql = Sql & " from Mast_Menu"
        Con.Remove_DataTable("Mast_Menu_Rights_Password", False)
        Con.Fill_DataSet(Sql, "Mast_Menu_Rights_Password", False)
        ' The view has no filter or sort, so it exposes every menu's password row. CurrentRows
        ' leaves out rows that have been deleted from the table.
        Menu_Rights_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Menu_Rights_Password"), "", "", DataViewRowState.CurrentRows)
    End Sub
#End Region

#Region "Set Db Version"
    ''' <summary>
    ''' Reads the current database version into Db_Version, opening and closing the connection
    ''' itself around the single read.
    ''' </summary>
    Public Sub Set_Db_Version()
        Dim Dv As New DataView
        Sql = "Select Ver_Cur from Info_Version"
        ' Connection mode and local data path are set before Open.
        Con.Isit_POS = Isit_Pos
        Con.Data_Local_Path = MyLocalDataPath
        ' Open comes after both settings, so it runs with the POS mode and local path just
        ' assigned.
        Con.Open()
        Con.Fill_DataSet(Sql, "Info_Version_Master", False)
        ' An unfiltered view over Info_Version_Master, read only for its first row below.
        Dv = New DataView(Con.Con_DataSet.Tables("Info_Version_Master"), "", "", DataViewRowState.CurrentRows)
        ' Reads the first row only; an empty Info_Version table makes Dv(0) throw.
        Db_Version = Dv(0)("Ver_Cur").ToString() & ""
        ' Closes the connection that this method opened above.
        Con.Close()
    End Sub
#End Region
End Class
