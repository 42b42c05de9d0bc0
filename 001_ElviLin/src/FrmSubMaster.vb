' Partial Windows Forms class that holds the designer-declared controls for a master-entry screen:
' ID, code, name, order, mobile, discount, price level, print name and status inputs, with a panel
' of numbered function-key buttons. Dispose frees the designer's component container before
' handing off to the base form. The constructor runs InitializeComponent, and the screen's state
' fields and theme object are set up during construction.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are freed only on an explicit Dispose call (disposing is True); the
            ' container is Nothing when the form has no non-visual components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and Friend access exposes
    ''' them to code in the same assembly.
    ''' </summary>
    Friend WithEvents LblMajStatus As System.Windows.Forms.Label
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents ChkMajStatus As System.Windows.Forms.CheckBox
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents LblMajName As System.Windows.Forms.Label
    Friend WithEvents LblMajId As System.Windows.Forms.Label
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblMajCode As System.Windows.Forms.Label
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents LblTitle_General As CButtonLib.CButton
    Friend WithEvents TxtMajCode As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtMajName As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtMajId As Relax_Dll.Bp_TextBox
    Friend WithEvents TxtMajOrder As Relax_Dll.Bp_TextBox
    Friend WithEvents LblMajOrder As System.Windows.Forms.Label
    Friend WithEvents CatMajor_Lov As Relax_Dll.Bp_Lov
    Friend WithEvents TxtMajMobile As Relax_Dll.Bp_TextBox
    Friend WithEvents LblMajMobile As System.Windows.Forms.Label
    Friend WithEvents TxtMajDiscount As Relax_Dll.Bp_TextBox
    Friend WithEvents LblMajDiscount As System.Windows.Forms.Label
    Friend WithEvents CmbMajPriceLevel As System.Windows.Forms.ComboBox
    Friend WithEvents LblMajPriceLevel As System.Windows.Forms.Label
    Friend WithEvents TxtMajPrintName As Relax_Dll.Bp_TextBox
    Friend WithEvents LblMajPrintName As System.Windows.Forms.Label

#Region "Class Variable"
    ''' <summary>
    ''' These fields have no initializers, so the reference types start as Nothing and the Booleans
    ''' as False.
    ''' </summary>
    Dim ScreenCode As ClsTransaction.Transaction
    Dim ActionType As String
    Dim Allow_RowCol_Change As Boolean
    Dim Temp_DataView As DataView
    Dim Prop_FromMaster As Boolean

    ''' <summary>
    ''' The screen type starts as Screen_Type.Major_Cat until something assigns another value.
    ''' </summary>
    Dim Prop_Master_Type As Screen_Type = Screen_Type.Major_Cat
#End Region

#Region "Class Constructors"

    ''' <summary>
    ''' The field initializer runs before the body of New, so MyTheme already exists when
    ''' InitializeComponent is called.
    ''' </summary>
    Dim MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' Any setup that touches the controls must come after InitializeComponent, because the
    ''' controls do not exist until it runs.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

#End Region
End Class
