' Designer half of an item form: the constructor builds the controls, Dispose releases the
' designer's component container, and the fields hold the checkbox, combo boxes, labels, text
' boxes, list-of-values control and per-form private state.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control fields stay Nothing until InitializeComponent runs, so it must come before anything
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base form is disposed even if component disposal throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents, assigning a new control to a field moves any Handles-bound
    ''' event handlers to that control.
    ''' </summary>
    Friend WithEvents ChkItemTaxable As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemTaxable As System.Windows.Forms.Label
    Friend WithEvents CmbItemInter As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemInter As System.Windows.Forms.Label
    Friend WithEvents CmbItemMinor As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemMinor As System.Windows.Forms.Label
    Friend WithEvents CmbItemMajor As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemMajor As System.Windows.Forms.Label
    Friend WithEvents Item_Lov As Relax_Dll.Bp_Lov
    Friend WithEvents Panel_Tab_Lov As System.Windows.Forms.Panel
    Friend WithEvents TxtItemReceipes As Relax_Dll.Bp_TextBox
    Friend WithEvents LblItemReceipes As System.Windows.Forms.Label
    Friend WithEvents CmbKitchen As System.Windows.Forms.ComboBox
    Friend WithEvents LblKitchen As System.Windows.Forms.Label

#Region " Private Variables "
    Private ScreenCode As ClsTransaction.Transaction
    Private ActionType As String
    Private Load_Existing As Boolean
    Private Temp_DataView As DataView
    Private Prop_FromMaster As Boolean
    ''' <summary>
    ''' Field initializers run before the constructor body, so the theme object exists before
    ''' InitializeComponent.
    ''' </summary>
    Private MyTheme As New Cls_ColorTheme
#End Region
End Class
