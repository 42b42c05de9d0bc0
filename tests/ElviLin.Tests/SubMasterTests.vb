Imports System.Reflection

''' <summary>
''' Sub-masters (FrmSubMaster, menus 2002-2013) and the display order master (menu 2011), opened
''' through FrmMain.Call_Menu as a menu click opens them, driven by their function keys.
''' </summary>
Public Class SubMasterTests

#Region "Helpers"
    ''' <summary>
    ''' The main window as a menu click finds it: shown, so its MDI children load, without the
    ''' start-up work of OnLoad/OnActivated/OnShown (registration, login, version checks).
    ''' </summary>
    Private Class Main_Window
        Inherits FrmMain
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
        End Sub
    End Class

    ''' <summary>Logs in as role 1 the way FrmMain does after the login screen, then opens the menu.</summary>
    Private Shared Function Open_Menu(Of T As Form)(ByVal Main As FrmMain, ByVal Menu_Id As Integer) As T
        TestDb.Connect()
        Login_Role = 1
        Login_Date = Format(Now.Date, "dd/MM/yyyy")
        Con.Remove_DataTable("Test_Role_Rights", False)
        Con.Fill_DataSet("Select Rights_Role_Code, Rights_Menu_Id, Rights_Screen_Code, Rights_Prg_Code, Rights_Allow, Rights_Admin_Approval from Mast_Role_rights where Rights_Role_Code = 1", "Test_Role_Rights", False)
        Role_Rights_Dv = New DataView(Con.Con_DataSet.Tables("Test_Role_Rights"))
        Con.Remove_DataTable("Test_Menu_Password", False)
        Con.Fill_DataSet("Select Menu_Id, Menu_Password from Mast_Menu", "Test_Menu_Password", False)
        Menu_Rights_Dv = New DataView(Con.Con_DataSet.Tables("Test_Menu_Password"))
        Main.Size = New Size(1280, 1000)
        Main.Show()
        Assert.Empty(Answering(Sub() Main.Call_Menu(Menu_Id)))
        Return Main.MdiChildren.OfType(Of T).Single
    End Function

    ''' <summary>Presses and releases a key on the form, as the keyboard does with KeyPreview.</summary>
    Private Shared Sub Press(ByVal Frm As Form, ByVal Key As Keys)
        Dim Args As New KeyEventArgs(Key)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Frm, {Args})
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Frm, {New KeyEventArgs(Key)})
    End Sub

    ''' <summary>The F-key (F1..F12) that mast_func_key_value binds to a program of a screen.</summary>
    Private Shared Function Key_Of(ByVal Screen As Integer, ByVal Prg_Code As Integer) As Keys
        Return Keys.F1 + CInt(Con.GetValue("Select Fk_Key_Value from mast_func_key_value where Fk_Screen_Code = " & Screen & " and Fk_Shift_Value = 0 and Fk_Code = " & Prg_Code)) - 1
    End Function

    ''' <summary>Runs Action and closes every message box it raises, returning their texts.</summary>
    Private Shared Function Answering(ByVal Action As Action) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Tick As New Timer With {.Interval = 200}
        AddHandler Tick.Tick, Sub()
                                  For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList
                                      If Frm.Modal Then
                                          Dim Field As FieldInfo = Frm.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                          Seen.Add(Frm.Text & ": " & If(Field Is Nothing, String.Join(" ", Frm.Controls.Cast(Of Control).Select(Function(C) C.Text)), CStr(Field.GetValue(Frm))))
                                          Frm.Close()
                                      End If
                                  Next
                              End Sub
        Tick.Start()
        Try
            Action()
        Finally
            Tick.Stop()
            Tick.Dispose()
        End Try
        Return Seen
    End Function

    Private Shared Function Unique(ByVal Prefix As String) As String
        Return Prefix & Guid.NewGuid.ToString("N").Substring(0, 7).ToUpper
    End Function
#End Region

    ''' <summary>
    ''' Each sub-master: a new row saved by the Save key lands in its table with the next Ref_Number
    ''' code; found again through the LOV (search, Enter), changed and saved, it is updated in place;
    ''' Exit closes the screen.
    ''' </summary>
    <Theory>
    <InlineData(2002, 75, "Table Master", "Mast_Table", "Table_No", "Table_Id", "")>
    <InlineData(2003, 2, "Steward Master", "Mast_Steward", "Stew_Code", "Stew_Id", "Stew_Name")>
    <InlineData(2004, 3, "CatMajor Master", "Mast_Category_Major", "Maj_Code", "Maj_Id", "Maj_Name")>
    <InlineData(2005, 4, "CatMinor Master", "Mast_Category_Minor", "Min_Code", "Min_Id", "Min_Name")>
    <InlineData(2006, 5, "CatInter Master", "Mast_Category_Inter", "Int_Code", "Int_Id", "Int_Name")>
    <InlineData(2008, 8, "Area Master", "Mast_Area", "Area_Code", "Area_Id", "Area_Name")>
    <InlineData(2009, 26, "DeliveryBoy Master", "Mast_Delivery_Boy", "DelBoy_Code", "DelBoy_Id", "DelBoy_Name")>
    <InlineData(2010, 62, "Discount Master", "Mast_Discount", "Dis_Code", "Dis_Id", "Dis_Name")>
    <InlineData(2012, 79, "KitchenNote Master", "Mast_Kitchen_Notes", "Kn_Code", "Kn_Id", "Kn_Name")>
    <InlineData(2013, 80, "Kitchen Master", "Mast_Kitchen", "Kn_Code", "Kn_Id", "Kn_Name")>
    Public Sub SubMaster_Saves_Finds_Changes_And_Exits(ByVal Menu_Id As Integer, ByVal Screen As Integer, ByVal Ref_Type As String, ByVal Table As String, ByVal Code_Col As String, ByVal Id_Col As String, ByVal Name_Col As String)
        Using Main As New Main_Window
            Dim Frm As FrmSubMaster = Open_Menu(Of FrmSubMaster)(Main, Menu_Id)
            Dim Id As String = Unique("T")
            Dim Name As String = Unique("Name ")
            Try
                Frm.TxtMajId.Text = Id
                Frm.TxtMajName.Text = Name
                Frm.TxtMajMobile.Text = "9876543210"
                Frm.TxtMajPrintName.Text = "PDF"
                Dim Next_Code As Integer = CInt(Con.GetValue("Select Ref_Number from Ref_Number where Ref_Type = '" & Ref_Type & "'")) + 1
                Assert.Empty(Answering(Sub() Press(Frm, Key_Of(Screen, Screen * 10 + 2))))
                Dim Code As Integer = CInt(Con.GetValue("Select " & Code_Col & " from " & Table & " where " & Id_Col & " = '" & Id & "'"))
                Assert.Equal(Next_Code, Code)
                Assert.Equal(Next_Code, CInt(Con.GetValue("Select Ref_Number from Ref_Number where Ref_Type = '" & Ref_Type & "'")))
                Assert.Equal("", Frm.TxtMajId.Text)

                ' Find: the LOV takes the focus, the search keeps the new row, Enter loads it.
                Assert.Empty(Answering(Sub() Press(Frm, Key_Of(Screen, Screen * 10 + 1))))
                Frm.CatMajor_Lov.TxtSearch.Text = If(Name_Col = "", Id, Name)
                Assert.Equal(1, Frm.CatMajor_Lov.Get_DataView.Count)
                GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Frm.CatMajor_Lov.TxtSearch, {New KeyEventArgs(Keys.Enter)})
                Assert.Equal(CStr(Code), Frm.TxtMajCode.Text)
                Assert.Equal(Id, Frm.TxtMajId.Text)

                Frm.TxtMajId.Text = Id & "X"
                Assert.Empty(Answering(Sub() Press(Frm, Key_Of(Screen, Screen * 10 + 2))))
                Assert.Equal(Id & "X", CStr(Con.GetValue("Select " & Id_Col & " from " & Table & " where " & Code_Col & " = " & Code)))
                Assert.Equal(1, CInt(Con.GetValue("Select count(*) from " & Table & " where " & Id_Col & " like '" & Id & "%'")))

                Press(Frm, Key_Of(Screen, Screen * 10 + 4))
                Assert.True(Frm.IsDisposed)
            Finally
                Con.Execute("Delete from " & Table & " where " & Id_Col & " like '" & Id & "%'")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A second row with the Id or the Name of an existing one is refused with the program's
    ''' message and nothing is written; Table checks the Id only.
    ''' </summary>
    <Theory>
    <InlineData(2004, 3, "Mast_Category_Major", "Maj_Id", True, "Major Category ID already found")>
    <InlineData(2004, 3, "Mast_Category_Major", "Maj_Id", False, "Major Category Name already found")>
    <InlineData(2003, 2, "Mast_Steward", "Stew_Id", False, "Steward Name already found")>
    <InlineData(2002, 75, "Mast_Table", "Table_Id", True, "Table ID already found")>
    Public Sub Duplicate_Id_Or_Name_Is_Refused(ByVal Menu_Id As Integer, ByVal Screen As Integer, ByVal Table As String, ByVal Id_Col As String, ByVal Same_Id As Boolean, ByVal Message As String)
        Using Main As New Main_Window
            Dim Frm As FrmSubMaster = Open_Menu(Of FrmSubMaster)(Main, Menu_Id)
            Dim Id As String = Unique("D"), Name As String = Unique("Dup ")
            Try
                Frm.TxtMajId.Text = Id : Frm.TxtMajName.Text = Name
                Assert.Empty(Answering(Sub() Press(Frm, Key_Of(Screen, Screen * 10 + 2))))

                Frm.TxtMajId.Text = If(Same_Id, Id, Unique("E"))
                Frm.TxtMajName.Text = If(Same_Id, Unique("Other "), Name.ToLower)
                Dim Messages As List(Of String) = Answering(Sub() Press(Frm, Key_Of(Screen, Screen * 10 + 2)))
                Assert.Contains(Messages, Function(M) M.Contains(Message))
                Assert.Equal(1, CInt(Con.GetValue("Select count(*) from " & Table & " where " & Id_Col & " in ('" & Id & "', '" & Frm.TxtMajId.Text & "')")))
                Frm.Dispose()
            Finally
                Con.Execute("Delete from " & Table & " where " & Id_Col & " = '" & Id & "'")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The strip shows the programs of the screen on their keys; Escape closes the screen; a held
    ''' modifier switches to that key set and its release brings back the plain set.
    ''' </summary>
    <Fact>
    Public Sub Function_Keys_Follow_The_Screen_Rows()
        Using Main As New Main_Window
            Dim Frm As FrmSubMaster = Open_Menu(Of FrmSubMaster)(Main, 2005)
            Con.Remove_DataTable("Test_Keys", False)
            Con.Fill_DataSet("Select Fk_Key_Value, Fk_Code from mast_func_key_value where Fk_Screen_Code = 4 and Fk_Shift_Value = 0", "Test_Keys", False)
            Dim Rows As DataRowCollection = Con.Con_DataSet.Tables("Test_Keys").Rows
            Assert.True(Rows.Count >= 4)
            For Each Row As DataRow In Rows
                Assert.Equal(CStr(Row("Fk_Code")), CStr(Frm.GrpFuncKey.Controls("FuncKey_" & Row("Fk_Key_Value")).Tag))
            Next

            Dim Args As New KeyEventArgs(Keys.ShiftKey Or Keys.Shift)
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Frm, {Args})
            Assert.Equal("Shift", Frm.FuncKey_Type.Text)
            GetType(Control).GetMethod("OnKeyUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Frm, {New KeyEventArgs(Keys.ShiftKey)})
            Assert.Equal("", Frm.FuncKey_Type.Text)
            Assert.Equal(0, functkeypost)

            Press(Frm, Keys.Escape)
            Assert.True(Frm.IsDisposed)
        End Using
    End Sub

    ''' <summary>
    ''' Display order: the orders typed for a category and for its two items are saved by the Save
    ''' key into Maj_Order and Item_Order, which FrmMain.CreateItemTable sorts the POS buttons by. An
    ''' order that is no number is refused with one message and stays in its cell, also when Mono
    ''' leaves the list as the main window takes the focus back from the message.
    ''' </summary>
    <Fact>
    Public Sub Display_Order_Saves_Category_And_Item_Orders()
        TestDb.Connect()
        Dim Maj As Integer = CInt(Con.GetValue("Select isnull(max(Maj_Code), 0) + 1 from Mast_Category_Major"))
        Con.Execute("Insert into Mast_Category_Major (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status, Ts) values (" & Maj & ", '" & Unique("O") & "', '" & Unique("Order ") & "', 0, 1, getdate())")
        Dim Item As Integer = CInt(Con.GetValue("Select isnull(max(Item_Code), 0) + 1 from Mast_Item"))
        For I As Integer = 0 To 1
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Cat_Major, Item_Order, Item_Status, Ts) values (" & Item + I & ", '" & Unique("I") & "', '" & Chr(65 + I) & Unique(" ") & "', " & Maj & ", 0, 1, getdate())")
        Next
        Try
            Using Main As New Main_Window
                Dim Frm As FrmDisplayOrder = Open_Menu(Of FrmDisplayOrder)(Main, 2011)
                Dim Cat_Row As Integer = Frm.DgvCategory.Rows.Cast(Of DataGridViewRow).First(Function(R) CInt(R.Cells("Maj_Code").Value) = Maj).Index
                Frm.DgvCategory.CurrentCell = Frm.DgvCategory.Item("Maj_Order", Cat_Row)
                Frm.DgvCategory.BeginEdit(True)
                Frm.DgvCategory.EditingControl.Text = "x"
                Dim Refused As List(Of String) = Answering(Sub()
                                                               Assert.False(Frm.DgvCategory.EndEdit())
                                                               GetType(DataGridView).GetMethod("OnLeave", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Frm.DgvCategory, {EventArgs.Empty})
                                                           End Sub)
                Assert.Contains("Order must be a whole number", Assert.Single(Refused))
                Assert.Equal("x", Frm.DgvCategory.EditingControl.Text)
                Frm.DgvCategory.CancelEdit()
                Frm.DgvCategory.Item("Maj_Order", Cat_Row).Value = 1
                Assert.Equal(2, Frm.DgvItem.RowCount)
                Frm.DgvItem.Item("Item_Order", 1).Value = 1
                Frm.DgvItem.Item("Item_Order", 0).Value = 2
                Assert.Empty(Answering(Sub() Press(Frm, Key_Of(81, 812))))
                Press(Frm, Key_Of(81, 814))
                Assert.True(Frm.IsDisposed)
            End Using
            Assert.Equal(1, CInt(Con.GetValue("Select Maj_Order from Mast_Category_Major where Maj_Code = " & Maj)))
            Assert.Equal(Item + 1, CInt(Con.GetValue("Select Item_Code from Mast_Item where Item_Cat_Major = " & Maj & " and Item_Order = 1")))
            Assert.Equal(Item, CInt(Con.GetValue("Select Item_Code from Mast_Item where Item_Cat_Major = " & Maj & " and Item_Order = 2")))
        Finally
            Con.Execute("Delete from Mast_Item where Item_Cat_Major = " & Maj)
            Con.Execute("Delete from Mast_Category_Major where Maj_Code = " & Maj)
        End Try
    End Sub

End Class
