Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Item, customer and distributor masters (menus 2001, 2007, 2014), opened as FrmMain.Call_Menu
''' opens them and driven through their function keys (F3 Find, F6 Save, F12 Exit on every master).
''' </summary>
Public Class MasterTests

#Region "Helpers"
    ''' <summary>The main window without the start-up work of OnLoad/OnActivated/OnShown (registration, login).</summary>
    Private Class Main_Window
        Inherits FrmMain
        ''' <summary>
        ''' MyBase is not called, so the Load, Activated and Shown events of FrmMain never fire and
        ''' none of their handlers run on this window.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
        End Sub
    End Class

    ''' <summary>Logs in as the admin role the way FrmMain does after the login screen, clicks the menu and hands the master to Use.</summary>
    Private Shared Sub With_Master(Of T As Form)(ByVal Menu_Id As Integer, ByVal Use As Action(Of T))
        TestDb.Connect()
        ' Login_Role 1 and a dd/MM/yyyy Login_Date take the place of what the login screen would
        ' set. They are assigned from a Shared method without an instance, so they are shared
        ' state and stay set for later tests.
        Login_Role = 1
        Login_Date = Format(Now.Date, "dd/MM/yyyy")
        Using Main As New Main_Window
            For Each Name As String In {"Set_Role_Rights", "Set_Menu_Rights"}
                ' Both methods are private to FrmMain, so they are called by reflection, in this
                ' order; if either is renamed, GetMethod returns Nothing and the Invoke fails.
                GetType(FrmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing)
            Next
            Main.Show()
            Main.Call_Menu(Menu_Id)
            ' Single fails the test unless Call_Menu opened exactly one MDI child of type T; a
            ' wrong menu id, for example, opens none.
            Dim Frm As T = Main.MdiChildren.OfType(Of T)().Single()
            Try
                Use(Frm)
            Finally
                ' A test may already have closed the form, as the Escape test does, so it is
                ' disposed only if it is still alive; Using then disposes the main window.
                If Not Frm.IsDisposed Then Frm.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>Clicks the function key that runs program Prg_Code; returns the messages it showed, each answered.</summary>
    Private Shared Function Press(ByVal Frm As Form, ByVal Prg_Code As Integer) As List(Of String)
        ' Tag & "" turns a missing Tag into empty text, so the match never meets Nothing. Single
        ' requires exactly one button in GrpFuncKey carrying that code, for example 112 for the
        ' item master's save.
        Dim Key As Button = Frm.Controls("GrpFuncKey").Controls.OfType(Of Button)().Single(Function(B) B.Tag & "" = CStr(Prg_Code))
        Return Answer_Messages(Sub() Key.PerformClick())
    End Function

    ''' <summary>Runs Act while a timer closes each message box (MsgBox or Bp_Confirm) and notes its text.</summary>
    Private Shared Function Answer_Messages(ByVal Act As Action) As List(Of String)
        Dim Seen As New List(Of String)
        ' A modal message box runs its own message loop, so this 50 ms timer keeps ticking while
        ' Act waits inside the box, and it can read and close the box. Disposing the timer at End
        ' Using stops it.
        Using Tmr As New Timer With {.Interval = 50}
            AddHandler Tmr.Tick, Sub()
                                     ' OpenForms is copied with ToList because closing a form
                                     ' changes the collection during the loop.
                                     For Each Frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If Frm.Name = "Bp_Message_Box" Then
                                             Seen.Add(Frm.Controls.Find("Lbl_Message", True)(0).Text)
                                             Frm.Close()
                                         ElseIf Frm.GetType().Name = "MessageBoxForm" Then
                                             ' The platform's own MessageBox form keeps its text
                                             ' in the private field msgbox_text, which is read
                                             ' here by reflection.
                                             Seen.Add(CStr(Frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Frm)))
                                             Frm.Close()
                                         End If
                                     Next
                                 End Sub
            Tmr.Start()
            Act()
        End Using
        ' Seen holds the texts in the order the timer closed the boxes; an empty list means that
        ' no box appeared.
        Return Seen
    End Function

    ''' <summary>Finds Text in the master's search tab (F3) and picks it with Enter, as a user would.</summary>
    Private Shared Sub Find(ByVal Frm As Form, ByVal Find_Prg As Integer, ByVal Lov As Bp_Lov, ByVal Text As String)
        ' The click must show no message, and the search text must then leave exactly one row, the
        ' test's own tagged record, so that Enter picks that row and nothing else.
        Assert.Empty(Press(Frm, Find_Prg))
        Lov.TxtSearch.Text = Text
        Assert.Equal(1, Lov.Get_DataView.Count)
        Key_Down(Lov.TxtSearch, Keys.Enter)
    End Sub

    Private Shared Sub Key_Down(ByVal Ctl As Control, ByVal Key As Keys)
        ' OnKeyDown is protected, hence reflection. Invoke dispatches virtually, so an override in
        ' the form or control handles the key, but KeyPreview and ProcessCmdKey are bypassed.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, New Object() {New KeyEventArgs(Key)})
    End Sub

    Private Shared Function Value(ByVal Sql As String) As Object
        Return Con.GetValue(Sql)
    End Function

    Private Shared Function Unique() As String
        ' Gives eight upper-case hex characters, such as 3F2A9C01. Being upper-case already, the
        ' tag survives the forms' upper-casing of names, as the DUP messages show.
        Return Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper
    End Function
#End Region

#Region "Item master"
    <Fact>
    Public Sub Item_Master_Saves_An_Item_With_Its_Lists_And_Changes_It_Again()
        Dim Tag As String = Unique()
        ' Category and kitchen get code -7101 so that the combos can pick them by their tagged
        ' names; Finally removes them again by that code.
        Con.Execute("Insert into Mast_Category_Major (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status) values (-7101, 'T" & Tag & "', 'Cat " & Tag & "', 1, 1)")
        Con.Execute("Insert into Mast_Kitchen (Kn_Code, Kn_Id, Kn_Name, Kn_Printer_Name, Kn_Status) values (-7101, 'T" & Tag & "', 'Kitchen " & Tag & "', '', 1)")
        Try
            With_Master(Of FrmItem)(2001,
                Sub(F)
                    F.TxtItemName.Text = "Item " & Tag
                    F.TxtItemPrintName.Text = "Print " & Tag
                    ' Index 2 is stored as Item_Type 3, and GST 5% is stored as tax code 2, as the
                    ' concat check below reads them.
                    F.CmbItemType.SelectedIndex = 2
                    F.CmbItemMajor.Text = "Cat " & Tag
                    F.CmbKitchen.Text = "Kitchen " & Tag
                    F.CmbItemSalTax.Text = "GST 5%"
                    F.TxtItemSelling.Text = "45.5"
                    ' Counter is read before the save so that the new code can be checked as
                    ' exactly one more than it.
                    Dim Counter As Long = Value("Select ref_number from Ref_Number where Ref_Type = 'Item Master'")
                    Assert.Empty(Press(F, 112))
                    ' The new code is the next counter value, and a blank Id is made from it.
                    Dim Code As Long = Value("Select Item_Code from Mast_Item where Item_Name = 'Item " & Tag & "'")
                    Assert.Equal(Counter + 1, Code)
                    Assert.Equal(Code, CLng(Value("Select ref_number from Ref_Number where Ref_Type = 'Item Master'")))
                    Assert.Equal("I" & Format(Code, "000"), Value("Select Item_Id from Mast_Item where Item_Code = " & Code))
                    Assert.Equal("3/-7101/-7101/2/45.50", Value("Select concat(Item_Type, '/', Item_Cat_Major, '/', Item_Kitchen, '/', Item_Sal_TaxCode, '/', Item_Selling) from Mast_Item where Item_Code = " & Code))
                    ' An empty name shows that the form was cleared after the save.
                    Assert.Equal("", F.TxtItemName.Text)
                    ' The POS buttons come from FrmMain.CreateItemTable's cache, built at the next start.
                    GetType(FrmMain).GetMethod("CreateItemTable", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.MdiParent, Nothing)
                    ' All matching rows are joined, so a duplicate item would show up as a doubled
                    ' string instead of passing.
                    Assert.Equal("Item " & Tag & "/5.0000", String.Join("", Con.Con_DataSet.Tables("Item_Master").Select("Item_Code = " & Code).Select(Function(R) R("Item_Name") & "/" & R("Sal_Tax_Perc"))))

                    ' Find loads the saved item back, so the next save must update it; the count
                    ' of one proves that no second row was added.
                    Find(F, 111, F.Item_Lov, "Item " & Tag)
                    Assert.Equal("Print " & Tag, F.TxtItemPrintName.Text)
                    Assert.Equal("Kitchen " & Tag, F.CmbKitchen.Text)
                    Assert.True(F.Panel_Tab_General.Visible)
                    F.TxtItemSelling.Text = "50"
                    Assert.Empty(Press(F, 112))
                    Assert.Equal(50D, CDec(Value("Select Item_Selling from Mast_Item where Item_Code = " & Code)))
                    Assert.Equal(1L, CLng(Value("Select count(*) from Mast_Item where Item_Name = 'Item " & Tag & "'")))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Item where Item_Name = 'Item " & Tag & "'")
            Con.Execute("Delete from Mast_Category_Major where Maj_Code = -7101")
            Con.Execute("Delete from Mast_Kitchen where Kn_Code = -7101")
        End Try
    End Sub

    <Fact>
    Public Sub Item_Master_Refuses_An_Empty_Name_Print_Name_And_A_Duplicate_Id_Or_Name()
        Dim Tag As String = Unique()
        ' The existing item has Id D+Tag and name Dup+Tag; the attempts below use other letter
        ' case to show that the checks ignore case.
        Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status) values (-7102, 'D" & Tag & "', 'Dup " & Tag & "', 0)")
        Try
            With_Master(Of FrmItem)(2001,
                Sub(F)
                    F.TxtItemPrintName.Text = "P"
                    ' Name is checked before print name: with only the print name filled, the
                    ' message is about the name.
                    Assert.Equal({"Item Name cannot be empty"}, Press(F, 112))
                    F.TxtItemName.Text = "New " & Tag
                    F.TxtItemPrintName.Text = ""
                    Assert.Equal({"Item Print Name cannot be empty"}, Press(F, 112))
                    F.TxtItemPrintName.Text = "P"
                    F.TxtItemId.Text = "d" & Tag
                    ' d+Tag meets the stored D+Tag, so the Id comparison ignores case, and the
                    ' message quotes the existing name upper-cased.
                    Assert.Equal({"Item ID already found with" & vbNewLine & "Item Name :DUP " & Tag}, Press(F, 112))
                    F.TxtItemId.Text = ""
                    F.TxtItemName.Text = "dup " & Tag
                    ' With the Id cleared, the name check fires instead and quotes the existing
                    ' Id; the final count of one proves that no attempt saved.
                    Assert.Equal({"Item Name already found with" & vbNewLine & "Item Id :D" & Tag}, Press(F, 112))
                    Assert.Equal(1L, CLng(Value("Select count(*) from Mast_Item where Item_Name = 'Dup " & Tag & "'")))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Item where Item_Code = -7102")
        End Try
    End Sub

    <Fact>
    Public Sub Item_Master_List_Shows_Each_Column_Under_Its_Caption()
        With_Master(Of FrmItem)(2001,
            Sub(F)
                Assert.Empty(Press(F, 111))
                ' The expected string lists the visible columns in collection order, each as
                ' name:caption, so adding, hiding or renaming a column changes it.
                Assert.Equal("Item_Id:Item Code,Item_Name:Item Name,Item_Alias:Item Alias,Item_Veg_Name:Food Type,Item_Cost:Cost,Item_Selling:Selling,Item_Ws_1:A/c Price,Item_Ws_2:Parcel Price",
                             String.Join(",", F.Item_Lov.Mast_Lov.Columns.Cast(Of DataGridViewColumn)().Where(Function(C) C.Visible).Select(Function(C) C.Name & ":" & C.HeaderText)))
            End Sub)
    End Sub
#End Region

#Region "Customer master"
    <Fact>
    Public Sub Customer_Master_Saves_A_Customer_And_Changes_It_Again()
        Dim Tag As String = Unique()
        Try
            With_Master(Of FrmCustomer)(2007,
                Sub(F)
                    F.TxtCustName.Text = "Cust " & Tag
                    F.TxtCustMobile.Text = "98" & Tag
                    F.CmbCustType.SelectedIndex = 1
                    ' Save shows one confirmation naming the new Id; the code is read back by the
                    ' tagged name to build the expected text.
                    Dim Saved As List(Of String) = Press(F, 72)
                    Dim Code As Long = Value("Select Cust_Code from Mast_Customer where Cust_Name = 'Cust " & Tag & "'")
                    ' The Id is C plus the last five digits of "0000" & code: code 7 gives C00007,
                    ' and code 123456 gives C23456.
                    Dim Id As String = "C" & Right("0000" & Code, 5)
                    Assert.Equal({"Customer ID : " & Id & " updated sucessfully"}, Saved)
                    ' Type index 1 is stored as Cust_Type 1 and shown as Corporate, while
                    ' Cust_Area_Code and Cust_Dis_Code stay 0.
                    Assert.Equal(Id & "/1/0/0", Value("Select concat(Cust_Id, '/', Cust_Type, '/', Cust_Area_Code, '/', Cust_Dis_Code) from Mast_Customer where Cust_Code = " & Code))
    
                    Find(F, 71, F.Cust_Lov, "Cust " & Tag)
                    Assert.Equal("Corporate", F.CmbCustType.Text)
                    F.TxtCustCity.Text = "Chennai"
                    ' Saving the loaded customer again also confirms exactly once, and the new
                    ' city reaches the same row.
                    Assert.Single(Press(F, 72))
                    Assert.Equal("Chennai", Value("Select Cust_City from Mast_Customer where Cust_Code = " & Code))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Customer where Cust_Name = 'Cust " & Tag & "'")
        End Try
    End Sub

    <Fact>
    Public Sub Customer_Master_Refuses_An_Empty_Mobile_And_A_Duplicate_Name()
        Dim Tag As String = Unique()
        Con.Execute("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (-7103, 'X" & Tag & "', 'Dup " & Tag & "', 1)")
        Try
            With_Master(Of FrmCustomer)(2007,
                Sub(F)
                    F.TxtCustName.Text = "Dup " & Tag
                    ' The mobile check comes before the duplicate-name check, so the first save
                    ' fails on the mobile alone.
                    Assert.Equal({"Customer Mobile number cannot be empty"}, Press(F, 72))
                    F.TxtCustMobile.Text = "1"
                    Assert.Equal({"Customer Name already found with" & vbNewLine & "Customer Id :X" & Tag}, Press(F, 72))
                    Assert.Equal(1L, CLng(Value("Select count(*) from Mast_Customer where Cust_Name = 'Dup " & Tag & "'")))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Customer where Cust_Code = -7103")
        End Try
    End Sub

    <Fact>
    Public Sub Customer_Master_Shows_A_Customer_Without_Dates_After_Another()
        Dim Tag As String = Unique()
        ' Con must be connected here because these inserts run before With_Master connects.
        TestDb.Connect()
        Con.Execute("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Phone_Res, Cust_DOB, Cust_MD, Cust_Emotion_Remark, Cust_Status) values (-7105, 'A" & Tag & "', 'Dob " & Tag & "', '111', '19900517', '20150210', 'Window', 1)")
        Con.Execute("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Phone_Res, Cust_DOB, Cust_Emotion_Remark, Cust_Status) values (-7106, 'B" & Tag & "', 'Nodob " & Tag & "', '222', null, 'Aisle', 1)")
        Try
            With_Master(Of FrmCustomer)(2007,
                Sub(F)
                    Find(F, 71, F.Cust_Lov, "Dob " & Tag)
                    ' Loading the second customer after the first must show no message and must
                    ' not keep the first customer's values; its null DOB shows as 01/01/1900, not
                    ' 17/05/1990.
                    Assert.Empty(Answer_Messages(Sub() Find(F, 71, F.Cust_Lov, "Nodob " & Tag)))
                    Assert.Equal("Aisle/222/01/01/1900", F.TxtCustRemark.Text & "/" & F.TxtCustPhoneRes.Text & "/" & Format(F.DtpDOB.Value, "dd/MM/yyyy"))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Customer where Cust_Code in (-7105, -7106)")
        End Try
    End Sub

    <Fact>
    Public Sub Customer_Master_Escape_Leaves_The_Search_Tab_Then_Closes()
        With_Master(Of FrmCustomer)(2007,
            Sub(F)
                Assert.Empty(Press(F, 71))
                Assert.True(F.Panel_Tab_Lov.Visible)
                ' The first Escape leaves the search tab for the general tab with the form still
                ' open; the second closes and disposes the form, so With_Master skips its own
                ' Dispose.
                Key_Down(F, Keys.Escape)
                Assert.True(F.Panel_Tab_General.Visible)
                Assert.False(F.IsDisposed)
                Key_Down(F, Keys.Escape)
                Assert.True(F.IsDisposed)
            End Sub)
    End Sub
#End Region

#Region "Distributor master"
    <Fact>
    Public Sub Distributor_Master_Saves_A_Distributor_And_Changes_It_Again()
        Dim Tag As String = Unique()
        Try
            With_Master(Of FrmDistributor)(2014,
                Sub(F)
                    Dim Name As String = "Zd " & Tag
                    F.TxtDistName.Text = Name
                    F.TxtDistPayName.Text = "Pay " & Tag
                    F.TxtDistGstno.Text = "33" & Tag
                    F.TxtDistContName.Text = "Ravi"
                    F.TxtDistMobile1.Text = "9000"
                    F.CmbState.Text = "Tamil Nadu"
                    ' The email is fed one character at a time through KeyPressed instead of being
                    ' set through Text.
                    For Each Ch As Char In "sales@freshfarms.in"
                        F.TxtDistEmail.KeyPressed = New KeyPressEventArgs(Ch)
                    Next
                    ' Save shows no message; Tamil Nadu is stored as state 33 and the purchase
                    ' type as 1, as the concat reads them.
                    Assert.Empty(Press(F, 62))
                    Dim Code As Long = Value("Select Dist_Code from Mast_Distributor where Dist_Name = '" & Name & "'")
                    Assert.Equal("1/33/sales@freshfarms.in", Value("Select concat(Dist_Purc_Type, '/', Dist_State, '/', Dist_Email) from Mast_Distributor where Dist_Code = " & Code))
                    ' The generated Id is LZ followed by four digits.
                    Assert.Matches("^LZ\d{4}$", CStr(Value("Select Dist_Id from Mast_Distributor where Dist_Code = " & Code)))
    
                    Find(F, 61, F.Dist_Lov, Name)
                    Assert.Equal("Tamil Nadu", F.CmbState.Text)
                    F.TxtDistCity.Text = "Madurai"
                    Assert.Empty(Press(F, 62))
                    Assert.Equal("Madurai", Value("Select Dist_City from Mast_Distributor where Dist_Code = " & Code))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Distributor where Dist_Name = 'Zd " & Tag & "'")
        End Try
    End Sub

    <Fact>
    Public Sub Distributor_Master_Refuses_A_Duplicate_Id_And_Any_Save_Under_The_Update_Restriction()
        Dim Tag As String = Unique()
        Con.Execute("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status) values (-7104, 'Y" & Tag & "', 'Dup " & Tag & "', 1)")
        Try
            With_Master(Of FrmDistributor)(2014,
                Sub(F)
                    F.TxtDistId.Text = "y" & Tag
                    F.TxtDistName.Text = "Other " & Tag
                    F.TxtDistPayName.Text = "P"
                    F.TxtDistGstno.Text = "G"
                    F.TxtDistContName.Text = "C"
                    F.TxtDistPhone1.Text = "1"
                    ' y+Tag meets the stored Y+Tag despite the difference in case, and the message
                    ' quotes that distributor's name upper-cased.
                    Assert.Equal({"Distributor ID already found with" & vbNewLine & "Distributor Name :DUP " & Tag}, Press(F, 62))
                    ' Master_Update_Restriction is shared state, so it is reset in Finally;
                    ' otherwise later saves in the same run could be refused.
                    Master_Update_Restriction = True
                    Try
                        Assert.Equal({"Distributor Master cannot be updated"}, Press(F, 62))
                    Finally
                        Master_Update_Restriction = False
                    End Try
                    ' The absence of any row with the new name proves that neither attempt saved.
                    Assert.Equal(0L, CLng(Value("Select count(*) from Mast_Distributor where Dist_Name = 'Other " & Tag & "'")))
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Distributor where Dist_Code = -7104")
        End Try
    End Sub
    <Fact>
    Public Sub Distributor_Master_Clears_The_Credit_Days_Of_A_Distributor_Without_Them()
        Dim Tag As String = Unique()
        ' Con is connected before the inserts, as in the customer date test.
        TestDb.Connect()
        Con.Execute("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Credit_Days, Dist_Status) values (-7107, 'E" & Tag & "', 'Credit " & Tag & "', 30, 1)")
        Con.Execute("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Credit_Days, Dist_Status) values (-7108, 'F" & Tag & "', 'Cash " & Tag & "', 0, 1)")
        Try
            With_Master(Of FrmDistributor)(2014,
                Sub(F)
                    Find(F, 61, F.Dist_Lov, "Credit " & Tag)
                    Assert.Equal("30", F.TxtDistCreditDays.Text)
                    Find(F, 61, F.Dist_Lov, "Cash " & Tag)
                    ' Showing the 0-day distributor after the 30-day one leaves the box empty,
                    ' neither 30 nor 0.
                    Assert.Equal("", F.TxtDistCreditDays.Text)
                End Sub)
        Finally
            Con.Execute("Delete from Mast_Distributor where Dist_Code in (-7107, -7108)")
        End Try
    End Sub
#End Region

End Class
