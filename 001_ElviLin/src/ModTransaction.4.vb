' Turns text typed into a cell into a distributor or item code by trying a fixed order of matches
' against cached DataViews. It also builds or runs SQL for purchase history, customer inserts,
' voucher lookup and reference numbering. The two lookup functions share a rule: a positive return
' is the code of the single matching row. A return of -1 means no single match, and the search box
' Tag then holds a row position in the list view or -1. Both lookups rewrite the Sort and
' RowFilter of the DataView passed in, so the caller's view is left changed. Get_RefNum reads the
' next number and Set_RefNum stores it, so they are used as a pair over Ref_Number.
Imports Relax_Dll
Imports System.Data.SqlClient


Partial Module ModTransaction


    ''' <summary>
    ''' Tries an exact Dist_Id match, then an exact Dist_GST_Number match, then a Dist_name prefix
    ''' match, and the first step with any rows decides. One row returns its Dist_Code. Several rows
    ''' return -1, with the list re-sorted on that column and TxtSearch.Tag set to the Find
    ''' position. If an exception is caught the message is shown and the return stays -1.
    ''' </summary>
    Public Function Lookup_DistCode(ByVal Cell_Data As String, ByVal Lov_Obj As Relax_Dll.Bp_Lov, ByVal Tmp_Lov_Dv As DataView) As Integer


        Dim curr_pos As Integer
        Dim tbl_name As String
        ' Created up front so the Dispose in Finally always has an object, even on the early exit
        ' for empty input.
        Dim Tmp_Dv As New DataView
        Dim orgFilter As String
        Dim Filter_Data As String

        Try
            Lookup_DistCode = -1
            Lov_Obj.TxtSearch.Tag = -1
            tbl_name = Tmp_Lov_Dv.Table.TableName

            orgFilter = Lov_Obj.Default_Filter

            ' Puts back the default filter if another filter was left on the shared view, so Find
            ' below searches the same rows the searches match.
            If Tmp_Lov_Dv.RowFilter <> String.Empty Then
                If orgFilter <> Tmp_Lov_Dv.RowFilter Then
                    Tmp_Lov_Dv.RowFilter = orgFilter
                End If
            End If

            If Cell_Data = String.Empty Then ''''''''no need to search if data to searcg is empty
                If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Dist_name".ToUpper Then
                    Tmp_Lov_Dv.Sort = "Dist_name"
                End If

                If Tmp_Lov_Dv.RowFilter <> String.Empty Then
                    If orgFilter <> Tmp_Lov_Dv.RowFilter Then
                        Tmp_Lov_Dv.RowFilter = orgFilter
                    End If
                End If

                Exit Function
            End If

            ' Doubling single quotes keeps the typed text inside the quoted literal, e.g. O'Neil
            ' becomes O''Neil.
            Filter_Data = Replace(Cell_Data, "'", "''")

            ' A separate view over the dataset table leaves the list view's filter untouched. The
            ' default filter is bracketed so an OR inside it cannot bind with the AND, e.g. "A or
            ' B" gives "(A or B) and Dist_Id = 'X'".
            Tmp_Dv = New DataView(Con.Con_DataSet.Tables(tbl_name), If(orgFilter <> "", "(" & orgFilter & ") and ", "") & "Dist_Id = '" & Filter_Data & "'", "Dist_Id", DataViewRowState.CurrentRows)

            If Tmp_Dv.Count > 0 Then
                If Tmp_Dv.Count > 1 Then
                    If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Dist_Id".ToUpper Then
                        Tmp_Lov_Dv.Sort = "Dist_Id"
                    End If
                    ' Find works only on the sort key, hence the re-sort first; it gives -1 when
                    ' no row has that exact key.
                    curr_pos = Tmp_Lov_Dv.Find(Cell_Data)
                    Lov_Obj.TxtSearch.Tag = curr_pos
                    Lookup_DistCode = -1
                    Exit Function
                Else
                    Lookup_DistCode = CInt(Tmp_Dv(0).Item("Dist_Code"))
                    Exit Function
                End If
            End If

            Tmp_Dv = New DataView(Con.Con_DataSet.Tables(tbl_name), If(orgFilter <> "", "(" & orgFilter & ") and ", "") & "Dist_GST_Number = '" & Filter_Data & "'", "Dist_GST_Number", DataViewRowState.CurrentRows)

            If Tmp_Dv.Count > 0 Then
                If Tmp_Dv.Count > 1 Then
                    If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Dist_GST_Number".ToUpper Then
                        Tmp_Lov_Dv.Sort = "Dist_GST_Number"
                    End If
                    curr_pos = Tmp_Lov_Dv.Find(Cell_Data)
                    Lov_Obj.TxtSearch.Tag = curr_pos
                    Lookup_DistCode = -1
                    Exit Function
                Else
                    Lookup_DistCode = CInt(Tmp_Dv(0).Item("Dist_Code"))
                    Exit Function
                End If
            End If

            Tmp_Dv = New DataView(Con.Con_DataSet.Tables(tbl_name), If(orgFilter <> "", "(" & orgFilter & ") and ", "") & "Dist_name like '" & Escape_Like_Text(Filter_Data) & "%'", "Dist_name", DataViewRowState.CurrentRows)

            If Tmp_Dv.Count > 0 Then
                If Tmp_Dv.Count > 1 Then
                    If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Dist_name".ToUpper Then
                        Tmp_Lov_Dv.Sort = "Dist_name"
                    End If

                    ' Find needs a whole key, not a prefix, so the first matching name (Tmp_Dv is
                    ' sorted by Dist_name) is used to locate the position.
                    Cell_Data = Tmp_Dv(0).Item("Dist_name").ToString
                    curr_pos = Tmp_Lov_Dv.Find(Cell_Data)
                    Lov_Obj.TxtSearch.Tag = curr_pos
                    Lookup_DistCode = -1
                    Exit Function
                Else
                    Lookup_DistCode = CInt(Tmp_Dv(0).Item("Dist_Code"))
                    Exit Function
                End If
            End If
            ' Nothing matched: the list is left sorted by name with Tag still -1.
            If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Dist_name".ToUpper Then
                Tmp_Lov_Dv.Sort = "Dist_name"
            End If

        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Lookup_DistCode", ex)

        Finally
            Tmp_Dv.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Tries the special barcode formats first, each helper returning a positive code on success,
    ''' then EAN for input longer than 6 characters. After that it filters the caller's view itself
    ''' by Item_Alias, then Item_Id, then an Item_name prefix. With several matches the view stays
    ''' narrowed to them, and Tag 0 points at its first row.
    ''' </summary>
    Public Function Lookup_ItemCode(ByVal Cell_Data As String, ByVal Lov_Obj As Relax_Dll.Bp_Lov, ByVal Tmp_Lov_Dv As DataView, ByVal ClsVar As Cls_Variable) As Integer


        Dim tbl_name As String
        Dim orgFilter As String
        Dim searchFilter As String
        Dim Filter_Data As String

        Try
            Lookup_ItemCode = -1
            Lov_Obj.TxtSearch.Tag = -1
            tbl_name = Tmp_Lov_Dv.Table.TableName

            orgFilter = Lov_Obj.Default_Filter

            ' The trailing " and " lets each condition be appended straight after it; with no
            ' default filter searchFilter stays Nothing, which VB concatenates as empty text.
            If orgFilter <> "" Then
                searchFilter = orgFilter & " and "
            End If

            If Tmp_Lov_Dv.RowFilter <> String.Empty Then
            End If

            ' Input starting with ZZ in any case, or the config value 1, sends the text to the
            ' iBarCode check; Or evaluates both sides here.
            If Mid(Cell_Data, 1, 2).ToUpper = "ZZ".ToUpper Or Val(Cfg_Search_IbarCode_Other_ZZ) = 1 Then
                Lookup_ItemCode = Check_iBarCode(Cell_Data, ClsVar)
                If Lookup_ItemCode > 0 Then
                    Return Lookup_ItemCode
                End If
            End If

            ' The weighing-scale checks run only when their prefix is configured and something was
            ' typed.
            If Config_Var_Weight_Prefix <> "" And Cell_Data <> "" Then
                Lookup_ItemCode = Check_WeighingScale_Weight(Cell_Data, ClsVar)
                If Lookup_ItemCode > 0 Then
                    Return Lookup_ItemCode
                End If
            End If

            If Config_Var_Unit_Prefix <> "" And Cell_Data <> "" Then
                Lookup_ItemCode = Check_WeighingScale_Unit(Cell_Data, ClsVar)
                If Lookup_ItemCode > 0 Then
                    Return Lookup_ItemCode
                End If
            End If

            ' Only text longer than 6 characters, such as a 13-digit barcode, is tried as an EAN,
            ' with the default filter passed along.
            If Cell_Data.Length > 6 Then
                Lookup_ItemCode = Check_Eancode(Cell_Data, ClsVar, searchFilter)

                If Val(Lookup_ItemCode) > 0 Then
                    Return Lookup_ItemCode
                End If

            End If

            If Cell_Data = String.Empty Then ''''''''no need to search if data to searcg is empty
                If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Item_name".ToUpper Then
                    Tmp_Lov_Dv.Sort = "Item_name"
                End If

                If Tmp_Lov_Dv.RowFilter <> String.Empty Then
                    If orgFilter <> Tmp_Lov_Dv.RowFilter Then
                        Tmp_Lov_Dv.RowFilter = orgFilter
                    End If
                End If

                Exit Function
            End If

            Filter_Data = Replace(Cell_Data, "'", "''")

            ' When a wildcard is configured it follows the escaped text, e.g. with "%" the input
            ' AB becomes like 'AB%'; otherwise the alias must match exactly.
            If Search_Alias_Code_WildChar <> "" Then
                Tmp_Lov_Dv.RowFilter = searchFilter & "Item_Alias like '" & Escape_Like_Text(Filter_Data) & Search_Alias_Code_WildChar & "'"
            Else
                Tmp_Lov_Dv.RowFilter = searchFilter & "Item_Alias = '" & Filter_Data & "'"
            End If

            If Tmp_Lov_Dv.Count > 0 Then
                If Tmp_Lov_Dv.Count > 1 Then
                    If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Item_Alias".ToUpper Then
                        Tmp_Lov_Dv.Sort = "Item_Alias"
                    End If
                    ' The view is already filtered to the matches, so position 0 is the first of
                    ' them after the re-sort.
                    Lov_Obj.TxtSearch.Tag = 0
                    Lookup_ItemCode = -1
                    Exit Function
                Else
                    Lookup_ItemCode = CInt(Tmp_Lov_Dv(0).Item("Item_Code"))
                    Exit Function
                End If
            End If

            Tmp_Lov_Dv.RowFilter = searchFilter & "Item_Id = '" & Filter_Data & "'"

            If Tmp_Lov_Dv.Count > 0 Then
                If Tmp_Lov_Dv.Count > 1 Then
                    If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Item_Id".ToUpper Then
                        Tmp_Lov_Dv.Sort = "Item_Id"
                    End If
                    Lov_Obj.TxtSearch.Tag = 0
                    Lookup_ItemCode = -1
                    Exit Function
                Else
                    Lookup_ItemCode = CInt(Tmp_Lov_Dv(0).Item("Item_Code"))
                    Exit Function
                End If
            End If

            Tmp_Lov_Dv.RowFilter = searchFilter & "Item_name like '" & Escape_Like_Text(Filter_Data) & "%'"

            If Tmp_Lov_Dv.Count > 0 Then
                If Tmp_Lov_Dv.Count > 1 Then
                    If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Item_name".ToUpper Then
                        Tmp_Lov_Dv.Sort = "Item_name"
                    End If
                    Lov_Obj.TxtSearch.Tag = 0
                    Lookup_ItemCode = -1
                    Exit Function
                Else
                    Lookup_ItemCode = CInt(Tmp_Lov_Dv(0).Item("Item_Code"))
                    Exit Function
                End If

            End If
            ' No match: sort by name and, when the last filter left the view empty, restore the
            ' default filter so the list shows its full rows again.
            If Tmp_Lov_Dv.Sort.Trim.ToUpper <> "Item_name".ToUpper Then
                Tmp_Lov_Dv.Sort = "Item_name"
            End If

            If Tmp_Lov_Dv.RowFilter <> String.Empty And Tmp_Lov_Dv.Count = 0 Then
                If orgFilter <> Tmp_Lov_Dv.RowFilter Then
                    Tmp_Lov_Dv.RowFilter = orgFilter

                End If
            End If

        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Lookup_ItemCode", ex)

        End Try
    End Function

    ''' <summary>
    ''' Builds, but does not run, a query for past purchase lines of one item, with head and
    ''' distributor details joined in. Without Show_History "top 1" limits it to one row. A nonzero
    ''' Purc_No keeps only purchases numbered up to it, and 0 means no limit.
    ''' </summary>
    Public Function Get_Query_Previous_Purc_History(ByVal Code As Integer, ByVal Show_History As Boolean, ByVal Purc_No As Long) As String


        Get_Query_Previous_Purc_History = ""

        Get_Query_Previous_Purc_History = "Select "
        If Not Show_History Then
            Get_Query_Previous_Purc_History &= " top 1 "
        End If

        Get_Query_Previous_Purc_History &= "  Dist_Name, Dtl.Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_No, Purc_Inv_Dt"
        Get_Query_Previous_Purc_History &= ", Purc_Net_Amt"
        Get_Query_Previous_Purc_History &= ", Purc_Selling as Batch_Selling"
        Get_Query_Previous_Purc_History &= ", Purc_Mrp as Batch_Mrp"
        Get_Query_Previous_Purc_History &= ", Dtl.Purc_Recd_Qty"
        Get_Query_Previous_Purc_History &= ", Dtl.Purc_Free_Qty"
        Get_Query_Previous_Purc_History &= ", Dtl.Purc_Cost"
        Get_Query_Previous_Purc_History &= ", Dtl.Purc_Item_Disc_Perc"
        Get_Query_Previous_Purc_History &= ", Dtl.Purc_Item_Disc2_Perc"
        Get_Query_Previous_Purc_History &= ", Dtl.Purc_Vat_Perc"
        Get_Query_Previous_Purc_History &= ", Purc_Cash_Disc1_Perc"

        Get_Query_Previous_Purc_History &= ", Dtl.Purc_Net_Amt"

        ' with (nolock) reads without shared locks in SQL Server, so rows from uncommitted
        ' transactions can appear.
        Get_Query_Previous_Purc_History &= " from tran_purc_dtl Dtl with (nolock)"

        Get_Query_Previous_Purc_History &= " inner join (Select Purc_Dist_Code, Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_No, Purc_Inv_Dt, Purc_Cash_Disc1_Perc from tran_purc_head with (nolock)) head on Head.Purc_No = Dtl.Purc_No"
        Get_Query_Previous_Purc_History &= " inner join (Select Dist_Code, Dist_Name from mast_distributor with (nolock)) dist on Dist_Code = Purc_Dist_Code"

        Get_Query_Previous_Purc_History &= " where purc_item_code = " & Code
        If Purc_No <> 0 Then
            Get_Query_Previous_Purc_History &= " and Dtl.Purc_no <= " & Purc_No
        End If

    End Function

    ''' <summary>
    ''' Returns only the start of an INSERT with its 23 columns; VALUES or a SELECT with 23 items in
    ''' this order must be appended before it can run.
    ''' </summary>
    Public Function Get_SqlCustomerMast() As String

        Get_SqlCustomerMast = "Insert into Mast_Customer "
        Get_SqlCustomerMast &= "(Cust_Code, Cust_Title, Cust_Id, Cust_Name, Cust_Type, Cust_Area_Code"
        Get_SqlCustomerMast &= ", Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_City, Cust_PinCode"
        Get_SqlCustomerMast &= ", Cust_Mobile, Cust_Phone_Res, Cust_Credit_Allowed, Cust_Credit_Limit, Cust_Credit_Days"
        Get_SqlCustomerMast &= ", Cust_DOB, Cust_MD, Cust_Dis_Code, Cust_Emotion_Remark"
        Get_SqlCustomerMast &= ", Cust_Status, Ts"
        Get_SqlCustomerMast &= ")"


    End Function


    ''' <summary>
    ''' Looks up the transaction id for a screen code and book type, falling back to book type 1.
    ''' The fallback is written back through ByRef, so the caller learns the book type actually
    ''' used. On failure the error is shown and 0 is returned.
    ''' </summary>
    Public Function Get_voucher_code(ByVal Tran_Type As ClsTransaction.Transaction, ByRef BookType As Int32) As Object
        Try
            '---------Transaction Refrence Tablefor checking the Transaction Screen Exists or not-----
            Get_voucher_code = Con.GetValue("Select Tran_Ref_Tran_Id from Tran_Ref_Master where Tran_Ref_Screen_Code = " & CInt(Tran_Type) & " and Tran_Ref_Book_Type = " & BookType) & ""
            ' Appending "" turns a null result into empty text, which Val reads as 0 and so counts
            ' as not found.
            If Val(Get_voucher_code) = 0 Then

                BookType = 1
                Get_voucher_code = Con.GetValue("Select Tran_Ref_Tran_Id from Tran_Ref_Master where Tran_Ref_Screen_Code = " & CInt(Tran_Type) & " and Tran_Ref_Book_Type = " & BookType) & ""
            End If
            If Val(Get_voucher_code) = 0 Then
                Throw New Exception("Transaction Master not found for the transaction ID : " & CInt(Tran_Type))
            End If

        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Get_voucher_code", ex)
            Get_voucher_code = 0

        End Try
    End Function

    ''' <summary>
    ''' Returns the stored number plus one without saving it; Set_RefNum must be called to record
    ''' it.
    ''' </summary>
    Public Function Get_RefNum(ByVal TranType As String, Optional ByVal Lock_Record As Boolean = False) As Long
        If Lock_Record Then
            ' The self-assignment changes nothing, but inside an open transaction it takes an
            ' update lock on the row. Other callers doing the same then wait until commit instead
            ' of reading the same number.
            Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = '" & Replace(TranType, "'", "''") & "'")
        End If

        ' isnull makes a null stored number give 1.
        Get_RefNum = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = '" & Replace(TranType, "'", "''") & "'")

        Return Get_RefNum

    End Function

    Public Sub Set_RefNum(ByVal TranType As String, ByVal Code As Long)

        ' Stores Code as given, so passing the number Get_RefNum returned makes it the last one
        ' used.
        Con.Execute("Update Ref_Number set ref_number = " & Code & " where Ref_Type = '" & Replace(TranType, "'", "''") & "'")

    End Sub
End Module
