''' <summary>
''' Holds the layout settings for two barcode kinds, one block prefixed Weight and one prefixed
''' Unit, as public module variables that any code in the program can read or overwrite. Each block
''' pairs a prefix string with position and width integers for its fields, adds a precision for the
''' numeric ones, and ends with a total width. Every value starts at zero or an empty string, so
''' none of them means anything until something assigns it.
''' </summary>
Module Mod_BarCodeWeighingScale_Config

    Public Config_Var_Weight_Prefix As String = ""
    Public Config_Var_Weight_ItemId_as_Code As Integer = 0
    Public Config_Var_Weight_Prefix_Position As Integer = 0
    Public Config_Var_Weight_Prefix_Width As Integer = 0

    Public Config_Var_Weight_ItemCode_Position As Integer = 0
    Public Config_Var_Weight_ItemCode_Width As Integer = 0

    Public Config_Var_Weight_Weight_Position As Integer = 0
    Public Config_Var_Weight_Weight_Width As Integer = 0
    Public Config_Var_Weight_Weight_Precision As Integer = 0

    Public Config_Var_Weight_Rate_Position As Integer = 0
    Public Config_Var_Weight_Rate_Width As Integer = 0
    Public Config_Var_Weight_Rate_Precision As Integer = 0

    Public Config_Var_Weight_Amount_Position As Integer = 0
    Public Config_Var_Weight_Amount_Width As Integer = 0
    Public Config_Var_Weight_Amount_Precision As Integer = 0

    ''' <summary>
    ''' Total width of the weight layout; like every field here it stays 0 until assigned.
    ''' </summary>
    Public Config_Var_Weight_Total_Width As Integer = 0

    Public Config_Var_Unit_Prefix As String = ""
    Public Config_Var_Unit_ItemId_as_Code As Integer = 0
    Public Config_Var_Unit_Prefix_Position As Integer = 0
    Public Config_Var_Unit_Prefix_Width As Integer = 0

    Public Config_Var_Unit_ItemCode_Position As Integer = 0
    Public Config_Var_Unit_ItemCode_Width As Integer = 0

    Public Config_Var_Unit_Qty_Position As Integer = 0
    Public Config_Var_Unit_Qty_Width As Integer = 0
    Public Config_Var_Unit_Qty_Precision As Integer = 0

    Public Config_Var_Unit_Rate_Position As Integer = 0
    Public Config_Var_Unit_Rate_Width As Integer = 0
    Public Config_Var_Unit_Rate_Precision As Integer = 0

    Public Config_Var_Unit_Amount_Position As Integer = 0
    Public Config_Var_Unit_Amount_Width As Integer = 0
    Public Config_Var_Unit_Amount_Precision As Integer = 0

    Public Config_Var_Unit_Total_Width As Integer = 0

End Module
