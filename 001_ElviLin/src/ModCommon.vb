Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Module ModCommon

#Region "EnumSection"

    ''' <summary>
    ''' Each member fixes the integer code stored for an item type, so existing values must not be
    ''' renumbered.
    ''' </summary>
    Enum Enum_Item_Type
        Item_Type_Direct = 1
        Item_Type_Food = 2
        Item_Type_Receipe = 3
        Item_Type_PackMaterial = 4
        Item_Type_Bulk = 5
        Item_Type_Repack = 6

        Item_Type_Variant = 7
        Item_Type_Parent = 8
        Item_Type_Child = 9
        Item_Type_GiftVoucher = 10
    End Enum
    Enum Enum_Purchase_Type
        PT_Local = 1
        PT_InterState = 2
        PT_Import = 3
        PT_UnRegistered = 4
    End Enum
    Enum Enum_Order_Type
        OT_Dinein = 1
        OT_Delivery = 2
        OT_Takeaway = 3
    End Enum
    ''' <summary>
    ''' Unlike the other enums, this one starts at 0, so an unset integer field reads as
    ''' Enum_Lr_Open.
    ''' </summary>
    Public Enum Enum_Lr_Status
        Enum_Lr_Open = 0
        Enum_Lr_Transit = 1
        Enum_Lr_Pack_Received = 2
        Enum_Lr_Closed = 3
    End Enum
    ''' <summary>
    ''' Holds several independent option groups in one enum: percentage or amount, markup or
    ''' markdown, the base the price is worked from, rounding, and how MRP is applied. Values repeat
    ''' across groups (AFS_Percentage, AFS_MarkUp, AFS_onMRP and AFS_MrpApplySelling all equal 1),
    ''' so a value only has meaning alongside the setting it was stored for, and members from
    ''' different groups compare equal.
    ''' </summary>
    Public Enum Enum_Auto_Fix_Selling
        AFS_Percentage = 1
        AFS_Amount = 0

        AFS_MarkUp = 1
        AFS_MarkDown = 2

        AFS_onMRP = 1
        AFS_onBasicCost = 2
        AFS_onNetCost = 3
        AFS_onMargin = 4
        AFS_onSelling = 5
        AFS_onSellingUp = 6

        AFS_RoundOffNone = 0
        AFS_RoundOffLower = 1
        AFS_RoundOffNear = 2
        AFS_RoundOffUpper = 3

        AFS_MrpApplySelling = 1
        AFS_MrpApplyManual = 0
    End Enum
#End Region

#Region "ConfigVariableSection"
    ''' <summary>
    ''' Service and delivery charge percentages default to 0, which means no charge until they are
    ''' set.
    ''' </summary>
    Public Cfg_Service_Charge_Perc As Double = 0
    Public Cfg_Delivery_Charge_Perc As Double = 0
    Public Cfg_Search_IbarCode_Other_ZZ As Integer = 0 'Based on series part and value part
    Public Cfg_Check_FinYear_Wise As Boolean = False 'A particular client's request
    'If this is True then all the (insert ,update delete) queries checked according to the finance year wise but find details is Call Everywhere
    '------USER DETAIL
    'The use this variable it is used to store all the menu and Menu wise Add,edit,Find,etc Used Variable 
    Public Role_Rights_Dv As DataView
    'The use this variable it is used to store The User Menu having  rights and Not Having Rights 
    Public Menu_Rights_Dv As DataView
#End Region

#Region "Color Theme Variables"
    Public Def_MyColour As Cls_ColorTheme.Color_Theme = Cls_ColorTheme.Color_Theme.Normal
#End Region

    'this is the system Constants or variables
    Public rowSplitter() As Char = {vbCr, vbLf}
    Public columnSplitter() As Char = {vbTab}
    ''' <summary>
    ''' Two-character sub-delimiters used for data nested inside a row or column.
    ''' </summary>
    Public Sub_rowSplitter As String = "{}"
    Public Sub_columnSplitter As String = "[]"
    Public Search_Alias_Code_WildChar As String = ""

    ''' <summary>
    ''' Amounts round to 2 places and cost values to 4, matching Format_AmtWithPaise and
    ''' Format_AmtWithCosting.
    ''' </summary>
    Public Const Decimal_Place_Paise As Integer = 2
    Public Const Decimal_Place_Paise_Cost As Integer = 4
    Public Currency_Symbol_Rs As String = "Rs."
    Public Currency_Symbol_Paise As String = "Paise"
    ''' <summary>
    ''' Defaults to the whole-number format "#0", so item prices show no paise unless this is
    ''' reassigned.
    ''' </summary>
    Public Format_ItemPrice As String = Format_AmtWithoutPaise
    Public Const Format_AmtWithoutPaise As String = "#0"
    Public Const Format_AmtWithPaise As String = "#0.00"
    Public Const Format_AmtWithComma As String = "#,##,##,###.00"
    Public Const Format_AmtWithCosting As String = "#0.0000"
    Public Const Format_AmtWithPercentage As String = "#0.00"

    ''' <summary>
    ''' Multi-character tokens are used so the column and row separators are unlikely to occur
    ''' inside ordinary field text.
    ''' </summary>
    Public Const SeperatorColumn As String = "!#%&"
    Public Const SeperatorRow As String = "@$^*"

    ''' <summary>
    ''' Fraction of the total tax that is treated as SGST; Get_GST_Amt gives the remainder to CGST.
    ''' </summary>
    Public Const SGST_Perc As Double = 0.5

    Public Default_Exit_Screen As Integer = 2
    '-------------------------------------------------------------------------------
    'Some Common Values and related functions in forms
    '-------------------------------------------------------------------------------
    Public ModalForm_Top As Integer
    Public ModalForm_Left As Integer
    Public ModalForm_Height As Integer
    Public ModalForm_Width As Integer

    Public Const Lock_Timeout_Req_Errmsg As String = "System resource is busy - Please try again later." & vbCrLf & _
                                                          "Transaction locked by another user. Press enter to continue ..."

    ''' <summary>
    ''' These messages carry FONT, SIZE, COLOR and B tags, so they must be shown by a message
    ''' routine that renders those tags.
    ''' </summary>
    Public Const PartialTenderErrMsg As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & _
                            vbLf & vbLf & vbLf & _
                            "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," & vbLf & _
                            "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ..."
    Public Const WithoutKOTTenderErrMsg As String = "<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & _
                            vbLf & vbLf & vbLf & _
                            "Tender collection amount should not be <B>EMPTY</B>" & vbLf & _
                            "Please <B>collect the tender</B> to continue ..."

    ''' <summary>
    ''' Each display name must match the Keys constant below with the same suffix, because one is
    ''' shown to the user and the other is checked for.
    ''' </summary>
    Public Const Func_Key_Settle_Name As String = "F10"
    Public Const Func_Key_Update_Name As String = "F6"
    Public Const Func_Key_Exit_Name As String = "F12"
    Public Const Func_Key_Tender_Cash_Name As String = "F8"
    Public Const Func_Key_Tender_CrCard_Name As String = "F9"

    Public Const Func_Key_Settle As Keys = Keys.F10
    Public Const Func_Key_Update As Keys = Keys.F6
    Public Const Func_Key_Exit As Keys = Keys.F12
    Public Const Func_Key_Tender_Cash As Keys = Keys.F8
    Public Const Func_Key_Tender_CrCard As Keys = Keys.F9

    ''' <summary>
    ''' Finds the rights row for a menu, or for a screen and program pair, in RR_Dv. It returns
    ''' False only when a row exists whose Rights_Allow is 0, or when no row exists and Allow_Empty
    ''' is False. The RowFilter set here stays on the view after the function returns.
    ''' </summary>
    Public Function Get_Role_Allow(ByVal Menu_Code As Long, _
                                   ByVal Role_Screen_Code As Long, _
                                   ByVal Role_Prg_Code As Long, ByVal RR_Dv As DataView, Optional ByVal Allow_Empty As Boolean = True) As Boolean
        If Menu_Code <> 0 Then RR_Dv.RowFilter = "Rights_Menu_Id = " & Val(Menu_Code)
        ' This applies only when both codes are nonzero, and it replaces the menu filter from the
        ' line above. Passing both kinds of code therefore filters by screen and program only.
        If Role_Screen_Code <> 0 And Role_Prg_Code Then RR_Dv.RowFilter = "Rights_Screen_Code = " & Val(Role_Screen_Code) & " and " & "Rights_Prg_Code = " & Val(Role_Prg_Code)

        If RR_Dv.Count > 0 Then
            ' Val of an empty or null Rights_Allow gives 0, so a blank value denies access.
            If Val(RR_Dv(0).Item("Rights_Allow").ToString & "") = 0 Then Return False
        Else
            If Not Allow_Empty Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' When the matching rights row has Rights_Admin_Approval = 1, the user is asked for an admin
    ''' password. That password must match an active admin in the cached Mast_User table. The prompt
    ''' repeats after each invalid entry, and an empty entry returns False.
    ''' </summary>
    Public Function Get_Role_Admin_Approval(ByVal Menu_Code As Long, _
                                  ByVal Role_Screen_Code As Long, _
                                  ByVal Role_Prg_Code As Long, ByVal RR_Dv As DataView, Optional ByVal Allow_Empty As Boolean = True) As Boolean
        Dim dv As DataView = New DataView
        Dim s_Password As String

        If Menu_Code <> 0 Then RR_Dv.RowFilter = "Rights_Menu_Id = " & Val(Menu_Code)
        ' Unlike Get_Role_Allow, a nonzero screen code alone switches to the screen and program
        ' filter.
        If Role_Screen_Code <> 0 Then RR_Dv.RowFilter = "Rights_Screen_Code = " & Val(Role_Screen_Code) & " and " & "Rights_Prg_Code = " & Val(Role_Prg_Code)

        If RR_Dv.Count > 0 Then
            If Val(RR_Dv(0).Item("Rights_Admin_Approval").ToString & "") = 1 Then
TryAgain:
                s_Password = Bp_UserInput("Enter Password : ", MessageBoxIcon.Warning, "Security", True)
                If s_Password = String.Empty Then Return False
                ' Single quotes are doubled so the typed password stays inside the quoted literal
                ' of the filter expression.
                dv = New DataView(Con.Con_DataSet.Tables("Mast_User"), "User_Password = '" & Replace(s_Password, "'", "''") & "' and User_Status = 1 and User_Admin = 1", "", DataViewRowState.CurrentRows)
                If dv.Count = 0 Then
                    Bp_Confirm("Invalid Password", "Security", MessageBoxIcon.Error)
                    GoTo TryAgain
                End If
            End If
        Else
            If Not Allow_Empty Then Return False
        End If
        ' The filter is cleared only on paths that return True; the early False returns leave it
        ' as set.
        RR_Dv.RowFilter = ""
        dv.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Asks for a menu password when the menu's row in RR_Dv has a non-blank Menu_Password. It
    ''' always returns True while offline. It returns False only when the user submits an empty
    ''' password.
    ''' </summary>
    Public Function Get_Menu_Approval(ByVal Menu_Code As Long, ByVal RR_Dv As DataView) As Boolean

        Dim s_Password As String
        Dim dv As DataView = New DataView
        Dim Dt As DataTable = New DataTable

        If ChkOffline() Then Return True

        ' With Menu_Code 0, no new filter is set and the first row under the view's current filter
        ' is checked.
        If Menu_Code <> 0 Then RR_Dv.RowFilter = "Menu_Id = " & Val(Menu_Code)
        If RR_Dv.Count > 0 Then
            If Not Trim(RR_Dv(0).Item("Menu_Password").ToString & "") = "" Then
                Dt = Con.Con_DataSet.Tables("Mast_Menu_Rights_Password")
                ' This makes the password comparison in the filter below case sensitive, so "Abc"
                ' does not match "abc".
                Dt.CaseSensitive = True
TryAgain:
                s_Password = Bp_UserInput("Enter Password : ", MessageBoxIcon.Warning, "Menu Password", True)
                If s_Password = String.Empty Then Return False
                dv = New DataView(Dt, "Menu_Password = '" & Replace(s_Password, "'", "''") & "' and Menu_Id = " & Val(Menu_Code), "", DataViewRowState.CurrentRows)
                If dv.Count = 0 Then
                    Bp_Confirm("Invalid Password", "Menu Password", MessageBoxIcon.Error)
                    GoTo TryAgain
                End If
            End If
        End If

        RR_Dv.RowFilter = ""
        dv.Dispose()
        Dt.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Builds a company and location condition, prefixed by Query_Where_And, for appending to a
    ''' query. A field is used only when its module is installed, its name is non-empty and its
    ''' value is nonzero. The result is an empty string when neither applies. With Show_Zero_Value,
    ''' rows holding 0 in that field also match.
    ''' </summary>
    Public Function Get_MCL_Filt(ByVal Query_Where_And As String, ByVal Field_Comp As String, ByVal Value_Comp As Integer, Optional ByVal Field_Loca As String = "", Optional ByVal Value_Loca As Integer = 0, Optional ByVal Show_Zero_Value As Boolean = False) As String
        Dim Mcl_Filt As String = String.Empty
        Dim tempFilt As String = String.Empty
        Dim Is_Comp_Loca As Boolean = False
        tempFilt = String.Empty

        ' Example: Comp_Id 5 with Show_Zero_Value gives "(Comp_Id = 0 or Comp_Id = 5)", and
        ' without it gives "Comp_Id = 5".
        If Inst_Module_Multi_Company Then
            If Field_Comp <> String.Empty And Value_Comp <> 0 Then
                If Show_Zero_Value Then tempFilt = Field_Comp & " = " & 0 & " or "
                tempFilt += Field_Comp & " = " & Value_Comp
                If Show_Zero_Value Then tempFilt = "(" & tempFilt & ")"
            End If
        End If
        Mcl_Filt = tempFilt
        tempFilt = String.Empty

        If Inst_Module_Multi_Location Then
            If Field_Loca <> String.Empty And Value_Loca <> 0 Then
                If Show_Zero_Value Then tempFilt = Field_Loca & " = " & 0 & " or "
                tempFilt += Field_Loca & " = " & Value_Loca
                If Show_Zero_Value Then tempFilt = "(" & tempFilt & ")"
            End If

            ' When both parts exist, they are joined with "and". The whole pair is later wrapped
            ' in parentheses so an "or" inside cannot leak into the caller's other conditions.
            If Mcl_Filt <> String.Empty And tempFilt <> String.Empty Then
                Mcl_Filt += " and "
                Is_Comp_Loca = True
            End If
        End If

        Mcl_Filt += tempFilt

        ' Example: "where", Comp_Id 5 and Loca_Id 3, with Show_Zero_Value and both modules on,
        ' gives " where ((Comp_Id = 0 or Comp_Id = 5) and (Loca_Id = 0 or Loca_Id = 3))".
        If Mcl_Filt <> String.Empty Then
            tempFilt = ""
            tempFilt = " " & Query_Where_And.Trim & " "
            If Is_Comp_Loca Then tempFilt += "("
            tempFilt += Mcl_Filt
            If Is_Comp_Loca Then tempFilt += ")"
        End If
        Mcl_Filt = tempFilt
        Return Mcl_Filt
    End Function

    ''' <summary>
    ''' Returns the Cfg_Value for a screen and key pair as a string. It returns an empty string when
    ''' no row matches or when an error occurs, so callers cannot tell a blank setting from a
    ''' missing one.
    ''' </summary>
    Public Function Get_Config_Value(ByVal Screen_Code As Integer, ByVal KeyValue As Integer) As String
        Dim DvConfig As New DataView
        Try
            Sql = "Select Cfg_Screen_Code, Cfg_KeyValue, Cfg_value"
            Sql += " from Mast_Config"
            Sql += " where Cfg_Screen_Code = " & Val(Screen_Code) & " and Cfg_KeyValue = " & Val(KeyValue)
            ' The query runs before the offline check; when offline, the cached Mast_Configure
            ' table is read instead of this result.
            Con.Remove_DataTable("GetValue_Mast_Configure", False)
            Con.Fill_DataSet(Sql, "GetValue_Mast_Configure", False)

            If ChkOffline() Then
                DvConfig = New DataView(Con.Con_DataSet.Tables("Mast_Configure"), "Cfg_Screen_Code = " & Val(Screen_Code) & " and Cfg_KeyValue = " & Val(KeyValue), "", DataViewRowState.CurrentRows)
            Else
                DvConfig = New DataView(Con.Con_DataSet.Tables("GetValue_Mast_Configure"), "", "", DataViewRowState.CurrentRows)
            End If

            If DvConfig.Count > 0 Then
                Return DvConfig(0).Item("Cfg_Value") & ""
            Else
                Return ""
            End If
        Catch ex As Exception
            Call ShowErrorMsg("", "Get_Config_Value", ex)
            Return ""
        Finally
            DvConfig.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Splits a tax amount into SGST and CGST and returns one of them. CGST is taken as the
    ''' remainder rather than a second multiplication, so the two parts always add back to Tax_Amt.
    ''' Example: 18.75 gives SGST 9.375 and CGST 9.375.
    ''' </summary>
    Public Function Get_GST_Amt(ByVal Tax_Amt As Double, Optional ByVal Is_CGST As Boolean = False) As Double
        Dim SGST_Amt As Double = 0
        Dim CGST_Amt As Double = 0

        SGST_Amt = Val(Tax_Amt) * Val(SGST_Perc)
        CGST_Amt = Val(Tax_Amt) - Val(SGST_Amt)

        If Is_CGST Then
            Return Val(CGST_Amt)
        Else
            Return Val(SGST_Amt)
        End If
    End Function

    ''' <summary>
    ''' An open session is one whose closing time still has the year 1900. The newest open session
    ''' by Sess_Code is returned as a view with at most one row, and the view is empty when there is
    ''' none or the query fails.
    ''' </summary>
    Public Function Check_Session_Exist() As DataView
        Dim DvSession As DataView = New DataView
        Try
            Sql = "select Top 1 * from tran_session_head where year(sess_closing_time) = 1900 order by Sess_Code desc"
            Con.Remove_DataTable("Check_Session_Exist_Tab", False)
            Con.Fill_DataSet(Sql, "Check_Session_Exist_Tab", False)
            DvSession = New DataView(Con.Con_DataSet.Tables("Check_Session_Exist_Tab"), "", "", DataViewRowState.CurrentRows)
            Return DvSession
        Catch ex As Exception
            Call ShowErrorMsg("", "Check_Session_Exist", ex)
            Return New DataView
        End Try
    End Function

    ''' <summary>
    ''' Counts every row in tran_ticket_head with no filter, and returns 0 if the query fails.
    ''' </summary>
    Public Function Check_Pend_Ticket() As Integer
        Dim DvSession As DataView = New DataView
        Try
            Sql = "select Count(*) from tran_ticket_head"
            Return CInt(Val(Con.GetValue(Sql) & ""))
        Catch ex As Exception
            Call ShowErrorMsg("", "Check_Session_Exist", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds a LIKE condition in which every space-separated word must match either the start of
    ''' Sort_Name or the start of any word inside it, in any order. Example: "red chilli" on
    ''' Item_Name gives "(Item_Name like 'red%' or Item_Name like '% red%') and (Item_Name like
    ''' 'chilli%' or Item_Name like '% chilli%')".
    ''' </summary>
    Public Function Get_Search_Text(ByVal SearchStr As String, ByVal Sort_Name As String) As String
        'Search the combined category words in any order.
        Dim ALLCategoryName_Split As Array
        ' Splitting on a single space means consecutive spaces yield empty words, whose "like '%'"
        ' test matches any non-null value.
        ALLCategoryName_Split = Split(Escape_Like_Text(SearchStr.Trim()), " ")
        SearchStr = ""

        ' Words after the first are joined here; the first word's condition is put in front of
        ' them below.
        For loop_i As Integer = 1 To UBound(ALLCategoryName_Split)
            If SearchStr <> "" Then SearchStr += " and "
            SearchStr += "(" & Sort_Name & " like '" & Replace(ALLCategoryName_Split(loop_i), "'", "''") & "%' or " & Sort_Name & " like '% " & Replace(ALLCategoryName_Split(loop_i), "'", "''") & "%')"
        Next
        If SearchStr <> "" Then SearchStr = " and " & SearchStr

        SearchStr = "(" & Sort_Name & " like '" & Replace(ALLCategoryName_Split(0), "'", "''") & "%' or " & _
                    Sort_Name & " like '% " & Replace(ALLCategoryName_Split(0), "'", "''") & "%')" & _
                    SearchStr


        Return SearchStr
    End Function

    Public Function ZEOR_Amount_Payment_Cash_Result() As String
        ' Returns one fixed record whose fields are joined by the same token as SeperatorColumn,
        ' with "A. Cash" as the first field, so callers splitting on that constant get its
        ' columns.
        Return "A. Cash" & SeperatorColumn & 0 & "!#%&1!#%&20!#%&1!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&!#%&!#%&!#%&" & 0 & "!#%&!#%&1!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
    End Function
    ''' <summary>
    ''' Each of these status subs writes MsgStr into one panel of FrmMain's status bar.
    ''' </summary>
    Public Sub Show_ELLERA_Name(ByVal MsgStr As String)
        With FrmMain.MdiStatus_BPS
            .Text = MsgStr
        End With
    End Sub

    Public Sub Show_Server_Name(ByVal MsgStr As String)
        With FrmMain.MdiStatus_ServerName
            .Text = MsgStr
        End With
    End Sub
    Public Sub Show_Ctr_Name_Status(ByVal MsgStr As String)
        With FrmMain.MdiStatus_Ctr
            .Text = MsgStr
        End With
    End Sub
    Public Sub Show_Login_Name_Status(ByVal MsgStr As String)
        With FrmMain.MdiStatus_UserName
            .Text = MsgStr
        End With
    End Sub

    Public Sub Show_Message_Status(ByVal MsgStr As String)
        With FrmMain.MdiStatus_Message
            .Text = MsgStr
        End With
    End Sub

    Public Sub Show_Version(ByVal MsgStr As String)
        With FrmMain.MdiStatus_Version
            .Text = MsgStr
        End With
    End Sub

    ''' <summary>
    ''' Obj is late bound, so it must expose Parent, Corners, ColorFillBlend and TextShadowShow, or
    ''' a runtime error results. Setting all four blend colours to one colour gives a flat header
    ''' strip 18 pixels high across the form.
    ''' </summary>
    Public Sub Set_FormHead_Label(ByVal Obj As Object, ByVal Form_Width As Long, ByVal LblText As String, ByVal MyTheme As Cls_ColorTheme)
        With Obj
            ' The parent's caption is set here, and Set_FormHead_Text later reads it back as its
            ' base text, so this must run first.
            .Parent.Text = LblText
            .Location = New Point(0, 0)
            .Width = Form_Width
            .height = 18
            .Corners.All = 0

            .ColorFillBlend.iColor(0) = MyTheme.UserColourGridBackFixedColor
            .ColorFillBlend.iColor(1) = MyTheme.UserColourGridBackFixedColor
            .ColorFillBlend.iColor(2) = MyTheme.UserColourGridBackFixedColor
            .ColorFillBlend.iColor(3) = MyTheme.UserColourGridBackFixedColor

            .ColorFillBlend.iPoint(0, 0) = 0
            .ColorFillBlend.iPoint(1, 1) = 1
            .ColorFillBlend.iPoint(2, 0) = 0
            .ColorFillBlend.iPoint(3, 1) = 1

            .ForeColor = MyTheme.UserColourTextBackColor
            .Font = New Font("verdana", 11, FontStyle.Regular)
            .Text = LblText

            .TextShadowShow = False
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the caption from the parent's text each time, so repeated calls do not pile up
    ''' suffixes. Example: base "Purchase", inter-state, from a purchase order, ActionType "Edit"
    ''' and BookType 2 give "~ Purchase - Inter State from Purchase Order (Edit) ~".
    ''' </summary>
    Public Sub Set_FormHead_Text(ByVal Obj As Object, ByVal ActionType As String, Optional ByVal BookType As Integer = 1, Optional ByVal PurchaseType As Enum_Purchase_Type = Enum_Purchase_Type.PT_Local, Optional ByVal From_Tran_Type As ClsTransaction.FromTransaction = ClsTransaction.FromTransaction.Nt_None, Optional ByVal Home_Delivery As Boolean = False)
        With Obj
            .Text = .Parent.Text
            If PurchaseType = Enum_Purchase_Type.PT_InterState Then .Text = .text & " - Inter State"
            If Home_Delivery Then .Text = .Text & " - Home Delivery"
            If From_Tran_Type <> ClsTransaction.FromTransaction.Nt_None Then
                Select Case From_Tran_Type
                    Case ClsTransaction.FromTransaction.Nt_FromReceiptNote : .Text = .Text & " from Receipt Note"
                    Case ClsTransaction.FromTransaction.Nt_FromPurchaseOrder : .Text = .Text & " from Purchase Order"
                    Case ClsTransaction.FromTransaction.Nt_FromEstimate : .Text = .Text & " from Estimate"
                    Case ClsTransaction.FromTransaction.Nt_FromDeliveryNote : .Text = .Text & " from Delivery Note"
                End Select
            End If
            If ActionType <> String.Empty Then .Text = .Text & " (" & ActionType & ")"
            If (BookType = 2) Then .Text = "~ " & .Text & " ~"
        End With
    End Sub

    ''' <summary>
    ''' The blend runs from the grid selection colour in the first slot to the normal back colour in
    ''' the other three.
    ''' </summary>
    Public Sub Set_Title_Label(ByVal Obj As Object, ByVal LblText As String, ByVal MyTheme As Cls_ColorTheme)
        With Obj
            .ColorFillBlend.iColor(0) = MyTheme.UserColourGridBackSelectColor
            .ColorFillBlend.iColor(1) = MyTheme.UserColourBackColor
            .ColorFillBlend.iColor(2) = MyTheme.UserColourBackColor
            .ColorFillBlend.iColor(3) = MyTheme.UserColourBackColor

            .ColorFillBlend.iPoint(0, 0) = 0
            .ColorFillBlend.iPoint(1, 1) = 1
            .ColorFillBlend.iPoint(2, 0) = 0
            .ColorFillBlend.iPoint(3, 1) = 1

            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            .Font = New Font("verdana", 10, FontStyle.Bold)
            .Text = LblText
        End With
    End Sub


    ''' <summary>
    ''' InputBox returns an empty string when cancelled, which is treated as a failed check. Any
    ''' active admin password in the cached Mast_User table is accepted.
    ''' </summary>
    Public Function Check_Runtime_Password(ByVal Title As String, ByVal Message As String, ByVal Default_Value As String) As Boolean
        Dim Password As String
        Try
            Password = InputBox(Message, Title, Default_Value)
            If Password <> String.Empty And New DataView(Con.Con_DataSet.Tables("Mast_User"), "User_Password = '" & Replace(Password, "'", "''") & "' and User_Status = 1 and User_Admin = 1", "", DataViewRowState.CurrentRows).Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Call ShowErrorMsg("", "Check_Runtime_Password", ex)
            Return False
        End Try
    End Function

End Module
