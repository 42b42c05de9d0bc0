''' <summary>
''' Loads optional settings from ConfigVar.ini in the application folder into the public value
''' fields of ModConfigVariable, replacing their declared defaults. Each line is split at "=". The
''' upper-cased left part is compared with every upper-cased caption field, and the trimmed right
''' part is stored in the matching value field, converted to Integer for numeric settings. Lines
''' with unknown keys are ignored, and keys absent from the file leave the defaults in place, so
''' this must run before other code reads those values.
''' </summary>
Module ModConfigFile
    Public Sub Get_Config_Variable_Details()
        Dim tmpStrFile As String = "ConfigVar.ini"
        Dim StrBuff As String
        Dim tmpArr As Array
        Dim varField As String
        Dim varValue As String

        Try
            ' When the file is missing, the whole load is skipped and every value field keeps its
            ' declared default.
            If (IO.File.Exists(MyappPath & "\" & tmpStrFile)) Then

                ' The file is read through VB file number 9, so nothing else may hold number 9
                ' open while this runs; the catch block closes it by the same number.
                FileOpen(9, MyappPath & "\" & tmpStrFile, OpenMode.Input)
                While Not EOF(9)
                    StrBuff = LineInput(9)
                    ' Only the first two parts are used, so "Hold_Bill_Max=5=x" stores "5" and
                    ' everything after a second "=" is dropped; a line with no "=" gives one part
                    ' and is passed over.
                    tmpArr = Split(StrBuff, "=")
                    If (tmpArr.Length > 1) Then
                        ' The key is upper-cased but not trimmed, so matching ignores case, yet
                        ' "Print_Purchase =1" yields "PRINT_PURCHASE " and matches no caption.
                        varField = tmpArr(0).ToUpper
                        varValue = tmpArr(1).Trim
                        ' The cases are runtime caption fields, so a line sets a value only when
                        ' its key equals a caption after upper-casing; if a key appears twice, the
                        ' later line wins.
                        Select Case varField
                            Case (Config_Var_FlexInv_Manual_Add1_Caption.ToUpper) : Config_Var_FlexInv_Manual_Add1_Value = varValue
                            Case (Config_Var_FlexInv_Manual_Add2_Caption.ToUpper) : Config_Var_FlexInv_Manual_Add2_Value = varValue
                            Case (Config_Var_FlexInv_Manual_Add3_Caption.ToUpper) : Config_Var_FlexInv_Manual_Add3_Value = varValue
                            Case (Config_Var_FlexInv_Manual_Ded1_Caption.ToUpper) : Config_Var_FlexInv_Manual_Ded1_Value = varValue
                            Case (Config_Var_FlexInv_Manual_Ded2_Caption.ToUpper) : Config_Var_FlexInv_Manual_Ded2_Value = varValue
                            Case (Config_Var_FlexInv_Manual_Ded3_Caption.ToUpper) : Config_Var_FlexInv_Manual_Ded3_Value = varValue
                            ' The trimmed text is converted implicitly into the Integer field, so
                            ' a non-numeric value fails here just as CInt does below.
                            Case (Config_Var_RoundOff_Paise_Caption.ToUpper) : Config_Var_RoundOff_Paise_Value = varValue
                            ' CInt rounds halves to the nearest even integer, so "2.5" stores 2
                            ' and "3.5" stores 4; non-numeric text raises an exception that ends
                            ' the loop, keeping the values set by earlier lines.
                            Case (Config_Var_RoundOff_Option_Caption.ToUpper) : Config_Var_RoundOff_Option_Value = CInt(varValue)
                            Case (Config_Var_Print_Purchase_Caption.ToUpper) : Config_Var_Print_Purchase_Value = CInt(varValue)
                            Case (Config_Var_Print_Barcode_FromPurchase_Caption.ToUpper) : Config_Var_Print_Barcode_FromPurchase_Value = CInt(varValue)
                            Case (Config_Var_Print_Loyalty_Opening_Caption.ToUpper) : Config_Var_Print_Loyalty_Opening_Value = CInt(varValue)
                            Case (Config_Var_Print_Rate_Bill_Caption.ToUpper) : Config_Var_Print_Rate_Bill_Value = CInt(varValue)
                            Case (Config_Var_Print_MRP_Bill_Caption.ToUpper) : Config_Var_Print_MRP_Bill_Value = CInt(varValue)
                            Case (Config_Var_Print_U_Have_Saved_Caption.ToUpper) : Config_Var_Print_U_Have_Saved_Value = CInt(varValue)
                            Case (Config_Var_Print_iBarCode_Caption.ToUpper) : Config_Var_Print_iBarCode_Value = CInt(varValue)
                            Case (Config_Var_Print_Sort_Item_Name_Caption.ToUpper) : Config_Var_Print_Sort_Item_Name_Value = CInt(varValue)
                            Case (Config_Var_Billing_DefQty_Caption.ToUpper) : Config_Var_Billing_DefQty_Value = CInt(varValue)
                            Case (Config_Var_Leave_Blank_Columns_Caption.ToUpper) : Config_Var_Leave_Blank_Columns_Value = CInt(varValue)
                            Case (Config_Var_BarCode_PkdDt_Format_Caption.ToUpper)
                                ' Any number equal to 1, such as "1" or "1.0", selects DD_MM_YYYY;
                                ' any other number, such as 0 or 2, selects MM_YYYY.
                                If CDbl(varValue) = 1 Then
                                    Config_Var_BarCode_PkdDt_Format_Value = Enum_Text_YearFormat.DD_MM_YYYY
                                Else
                                    Config_Var_BarCode_PkdDt_Format_Value = Enum_Text_YearFormat.MM_YYYY
                                End If
                            ' Language and TaxInvoice, like the six manual add and deduction keys,
                            ' keep the trimmed text with no conversion.
                            Case (Config_Var_Regional_Language_Caption.ToUpper) : Config_Var_Regional_Language_Value = varValue
                            Case (Config_Var_Tax_Invoice_Caption.ToUpper) : Config_Var_Tax_Invoice_Value = varValue
                            Case (Config_Var_Delete_Line_Item_Caption.ToUpper) : Config_Var_Delete_Line_Item_Value = CInt(varValue)
                            Case (Config_Var_Clear_Bill_Screen_Caption.ToUpper) : Config_Var_Clear_Bill_Screen_Value = CInt(varValue)
                            Case (Config_Var_Hold_Bill_Max_Caption.ToUpper) : Config_Var_Hold_Bill_Max_Value = CInt(varValue)
                            Case (Config_Var_Decrease_Qty_Caption.ToUpper) : Config_Var_Decrease_Qty_Value = CInt(varValue)
                            Case (Config_Var_Show_Dist_Product_Lov_Caption.ToUpper) : Config_Var_Show_Dist_Product_Lov_Value = CInt(varValue)
                            Case (Config_Var_Loyalty_For_Discount_Items_Caption.ToUpper) : Config_Var_Loyalty_For_Discount_Items_Value = CInt(varValue)
                            Case (Config_Var_Edit_ItemName_In_Multi_Category_Caption.ToUpper) : Config_Var_Edit_ItemName_In_Multi_Category_Value = CInt(varValue)
                            Case (Config_Var_Line_Item_Maximum_Qty_Caption.ToUpper) : Config_Var_Line_Item_Maximum_Qty_Value = CInt(varValue)
                            Case (Config_Var_SessPrint_AllPendingOut_Caption.ToUpper) : Config_Var_SessPrint_AllPendingOut_Value = CInt(varValue)
                            Case (Config_Var_SessPrint_AllPendingDue_Caption.ToUpper) : Config_Var_SessPrint_AllPendingDue_Value = CInt(varValue)
                            Case (Config_Var_Maintain_Crate_By_Qty_Caption.ToUpper) : Config_Var_Maintain_Crate_By_Qty_Value = CInt(varValue)
                        End Select
                    End If
                End While
                FileClose(9)
            End If
        Catch ex As Exception
            ' Closing here releases file 9 after a failed conversion or read, so a later call can
            ' open it again; the error is reported through ShowErrorMsg and is not rethrown.
            FileClose(9)
            Call ShowErrorMsg(ex.Message, "ModConnect-Get_Config_Variable_Details")
        End Try
    End Sub
End Module
