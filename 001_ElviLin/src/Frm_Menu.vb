' Builds a two-pane button menu: a narrow main-menu panel on the left fed by the Mast_MainMenu
' table, and a wider submenu panel to its right fed by Mast_SubMenu. The panels are created lazily
' by the two private properties, which OnCreateControl reads before adding each panel to Controls.
' Choosing a main button shows the About dialog, passes the choice straight out, or refilters the
' submenu to that button's children. Submenu choices are passed out through Menu_Selected, and
' errors go to ShowErrorMsg instead of propagating.
Imports CButtonLib
Imports GlobalFuncLib
Imports Bp_Panel
Imports ElviLin.ModConnect

Public Class Frm_Menu

#Region " Variables "

    Private Pan_MainMenu As Cls_BtnPanel
    Private Pan_SubMenu As Cls_BtnPanel

#End Region

#Region " Events "

    ''' <summary>
    ''' Carries the view behind the chosen button, from either panel.
    ''' </summary>
    Public Event Menu_Selected(ByVal Dv As System.Data.DataView)

#End Region

    Public Sub New()
        DoubleBuffered = True
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' The main panel must be built first, because the submenu property reads its position and
        ' size.
        Controls.Add(_Pan_MainMenu)
        Pan_MainMenu.On_CreateControl()
        Controls.Add(_Pan_SubMenu)
        Pan_SubMenu.On_CreateControl()
    End Sub

    Private Sub Obj_Menu_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As System.Data.DataView)
        Try
            If tmp_dv.Count = 0 Then Exit Sub
            With Pan_SubMenu
                ' Only the first row of the view is examined.
                If Val(tmp_dv.Item(0)("Menu_ID")) = 4 Then    'About
                    ' Using disposes the dialog once ShowDialog returns.
                    Using Frm_About As New Relax_Dll.FrmAbout
                        With Frm_About
                            .Database_Name = "Elvilin"
                            .About_Connection = Con
                            .ShowDialog()
                        End With
                    End Using
                ElseIf Val(tmp_dv.Item(0)("Menu_ID")) = 5 Then 'ExitDirect
                    RaiseEvent Menu_Selected(tmp_dv)
                Else
                    ' For example, Menu_ID 2 gives the filter "Menu_Parent_Id = 2", ordered by
                    ' Menu_Order.
                    .DView = New DataView(Con.Con_DataSet.Tables("Mast_SubMenu"), "Menu_Parent_Id = " & Val(tmp_dv.Item(0)("Menu_ID")), "Menu_Order", DataViewRowState.CurrentRows)
                    .Load_Controls()
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Menu_Button_Selected")
        End Try
    End Sub

    Private Sub Obj_SubMenu_Button_Selected(ByVal Sender As Object, ByVal tmp_dv As System.Data.DataView)
        Try
            If tmp_dv.Count = 0 Then Exit Sub
            RaiseEvent Menu_Selected(tmp_dv)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_SubMenu_Button_Selected")
        End Try
    End Sub

    Private ReadOnly Property _Pan_MainMenu() As Object
        Get
            ' Built once; later reads return the same panel, so the handler is attached only once.
            If Pan_MainMenu Is Nothing Then
                Pan_MainMenu = New Cls_BtnPanel
                With Pan_MainMenu
                    .Name = "Pan_MainMenu"
                    .DView = Con.Con_DataSet.Tables("Mast_MainMenu").DefaultView
                    .Top = 0
                    .Left = 0
                    ' For example, a client width of 1000 gives a main panel 200 wide, leaving 800
                    ' for the submenu.
                    .Width = Me.ClientSize.Width * 0.2
                    .Height = Me.ClientSize.Height - .Top
                    .Panel_Type = Enum_ButtonType.Menu
                    .Columns_Count = 1
                    .Rows_Count = 10
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_Menu_Button_Selected
                End With
            End If
            Return Pan_MainMenu
        End Get
    End Property

    Private ReadOnly Property _Pan_SubMenu() As Object
        Get
            If Pan_SubMenu Is Nothing Then
                Pan_SubMenu = New Cls_BtnPanel
                With Pan_SubMenu
                    .Name = "Pan_SubMenu"
                    ' Until a main button is chosen, the submenu shows the children of parent 1.
                    .DView = New DataView(Con.Con_DataSet.Tables("Mast_SubMenu"), "Menu_Parent_Id = 1", "Menu_Order", DataViewRowState.CurrentRows)
                    .Top = Pan_MainMenu.Top
                    .Left = Pan_MainMenu.Left + Pan_MainMenu.Width
                    .Width = Me.ClientSize.Width - .Left
                    .Height = Pan_MainMenu.Height - .Top
                    .Panel_Type = Enum_ButtonType.SubMenu
                    .Columns_Count = 3
                    .Rows_Count = 6
                    .Show_PageCount = False
                    AddHandler .Button_Selected, AddressOf Obj_SubMenu_Button_Selected
                End With
            End If
            Return Pan_SubMenu
        End Get
    End Property

End Class
