' Test form that creates two buttons at runtime and uses them to show and resize a Bp_Lov lookup
' listing stewards. Both buttons share Obj_Click, which tells them apart by control name. The
' button captioned "Delete" actually loads and displays the lookup, and "Resize" only changes its
' height.
Imports Relax_Dll
Imports Relax_MsgBox
Public Class frmtest
    ''' <summary>
    ''' Created once with the Pink theme, so repeated clicks reconfigure the same lookup control.
    ''' </summary>
    Dim mylov As New Bp_Lov(Cls_ColorTheme.Color_Theme.Pink)
    Dim btn_load As New Button, btn_up As New Button, btn_down As New Button
#Region "UI"
    Dim pan_mast As New Bp_Panel.Bp_Panel
    Dim pan As New Bp_Panel.Bp_Panel
    Dim lblQty As Label
    Dim lblItem As Label
    Dim lblAmount As Label
    Dim Pan_Item As Bp_Panel.Bp_Panel
    Dim Bp_Item As New Bp_dataGridView
#End Region
    Private Sub frmtest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeComponent()
        ' The composited flag is ORed into the existing extended style so the other style bits are
        ' kept. This makes the window paint its children double-buffered.
        Dim pre As Integer = NativeWinAPI.GetWindowLong(Me.Handle, NativeWinAPI.GWL_EXSTYLE)
        pre = pre Or NativeWinAPI.WS_EX_COMPOSITED
        NativeWinAPI.SetWindowLong(Me.Handle, NativeWinAPI.GWL_EXSTYLE, pre)
        With btn_load
            .Parent = Me
            .Name = "btn_load"
            .Top = 10
            .Left = 10
            .Height = 24
            .Width = 150
            .Text = "Delete"
            AddHandler .Click, AddressOf Obj_Click
        End With
        With btn_up
            .Parent = Me
            .Name = "btn_up"
            ' The second button sits directly under the first and copies its left edge and size.
            .Top = btn_load.Top + btn_load.Height
            .Left = btn_load.Left
            .Height = btn_load.Height
            .Width = btn_load.Width
            .Text = "Resize"
            AddHandler .Click, AddressOf Obj_Click
        End With
        Me.WindowState = FormWindowState.Maximized
    End Sub
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender is typed Object, so .name is resolved late-bound at runtime.
        If sender.name = btn_up.Name Then
            With mylov
                ' Sets the height to 35% of the client height, for example 800 pixels gives 280.
                .Height = Me.ClientSize.Height * 0.35
            End With
        ElseIf sender.name = btn_load.Name Then
            With mylov
                .Parent = Me
                .Name = "mylov"
                .Show_SortingColumn = True
                .Touch_Screen = True
                ' Right-aligns the lookup using its current width, which the next lines keep
                ' unchanged.
                .Left = Me.ClientSize.Width - mylov.Width
                .Top = 0
                .Height = .Parent.ClientSize.Height - .Top
                .Width = .Width
                .Sql_Query = "Select stew_code, stew_id, stew_name from mast_steward"
                .DataTableName = "Lov_Mast_Steward"
                .Column_Caption = "Code,id,name"
                ' The width fractions add up to 1, and the code column gets 0 so it is not
                ' visible.
                .Column_Width = "0,0.2,0.8"
                .Column_Sort = "stew_name"
                .Show_Data_not_Found = False
                .SetTheme()
                ' Display comes last, after the query, columns and theme are all set.
                .Display()
            End With
        End If
    End Sub
End Class
