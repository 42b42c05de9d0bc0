Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Rows of the point-of-sale tests, under negative codes of their own run: a category with three
''' items priced with tax and a fourth, with two decimals, without (GST 5% added), three tables, a
''' steward, two customers and a kitchen note (and the customer a test quick-adds). An open session is
''' started when there is none (and ended again afterwards). Every ticket left on these tables or
''' customers is removed at the end.
''' </summary>
Public Class PosData
    Implements IDisposable

    ''' <summary>
    ''' Six upper-case hex characters from a fresh GUID ("N" format has no dashes). They are
    ''' appended to every name, id and mobile number the fixture writes. The tests find their own
    ''' customers, items and tables by these strings, for example "9" &amp; Tag in the delivery
    ''' search and "Quick " &amp; Tag for the quick-added customer.
    ''' </summary>
    Public ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper
    ' One negative base per run, so runs on the shared database at the same time keep apart.
    Private Shared ReadOnly Base As Integer = -(100000 + New Random().Next(0, 900000))
    ''' <summary>
    ''' Category, steward, kitchen note and first customer all use Base itself. Each lives in its
    ''' own master table, so the shared value does not collide.
    ''' </summary>
    Public ReadOnly Cat As Integer = Base, Stew As Integer = Base, Note As Integer = Base
    ''' <summary>
    ''' The second customer sits one below Base. Its code differs from Cust, so the two can be told
    ''' apart in Bill_Cust_Code and in the change-customer test.
    ''' </summary>
    Public ReadOnly Cust As Integer = Base, Cust_2 As Integer = Base - 1
    Public ReadOnly Items() As Integer = {Base - 1, Base - 2, Base - 3, Base - 4}
    Public ReadOnly Tables() As Integer = {Base - 1, Base - 2, Base - 3}
    ''' <summary>
    ''' Stays 0 unless the constructor opened the session itself. Dispose closes only that session
    ''' and leaves one that was already open untouched.
    ''' </summary>
    Private Session_Started As Long = 0

    ''' <summary>
    ''' Sets the module-level state the POS reads (application path, till, login), clears rows left
    ''' by an earlier run with the same Base, then inserts the master rows. The order matters: items
    ''' refer to Cat, so the category goes in first.
    ''' </summary>
    Public Sub New()
        TestDb.Connect()
        ' A temporary folder as the application path, created if absent, so files the program
        ' writes during the tests land outside any install folder.
        MyappPath = IO.Path.Combine(IO.Path.GetTempPath(), "ElviLin.PosTests")
        IO.Directory.CreateDirectory(MyappPath)
        Till_Name = "PosTest"
        Login_Id = "ADMIN"
        Login_Role = 1
        ' Runs before the inserts so leftovers with the same codes (an aborted run that drew the
        ' same Base) cannot cause duplicate-key failures.
        Remove_Rows()
        Con.Execute("Insert into Mast_Category_Major (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status) values (" & Cat & ", 'PC" & Tag & "', 'Pos Cat " & Tag & "', 1, 1)")
        ' Names and prices are indexed alongside Items. Prices go into the SQL as bare numeric
        ' literals, so they must use a dot as the decimal separator.
        Dim Names() As String = {"Tea", "Dosa", "Juice", "Rice"}
        Dim Prices() As String = {"10", "25.50", "40", "100"}
        ' Each item gets Item_Order I + 1, so the product buttons appear in array order. The last
        ' four values set status 1, type 1, negative stock allowed and stock 0, so a sale never
        ' stops for lack of stock. Only index 3 gets "2, 0, 2": tax code 2, tax added on top, two
        ' decimals. The others get "0, 1, 0": no tax code, price inclusive, whole quantities.
        For I As Integer = 0 To 3
            ' Sales tax code 2 is GST 5%; Item_Tax_IE 0 adds it (formula 13), 1 counts it in the price.
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Cat_Major, Item_Order, Item_Selling, Item_WS_1, Item_WS_2, Item_WS_3, Item_Sal_TaxCode, Item_Tax_IE, Item_Decimal, Item_Status, Item_Type, Item_Allow_Neg, Item_Stock)" &
                        " values (" & Items(I) & ", '" & Item_Id(I) & "', '" & Names(I) & " " & Tag & "', " & Cat & ", " & I + 1 & ", " & Prices(I) & ", 0, 0, 0, " & If(I = 3, "2, 0, 2", "0, 1, 0") & ", 1, 1, 1, 0)")
        Next
        ' Table_OrderBy is -9, -8, -7, so the three tables keep the order of their array index.
        For I As Integer = 0 To 2
            Con.Execute("Insert into Mast_Table (Table_No, Table_Id, Table_PriceLevel, Table_ServiceTax, Table_OrderBy, Table_Status) values (" & Tables(I) & ", '" & Table_Id(I) & "', 0, 0, " & -9 + I & ", 1)")
        Next
        ' The steward's button is found later by its code, CStr(Stew), so the code rather than the
        ' name is what the tests depend on.
        Con.Execute("Insert into Mast_Steward (Stew_Code, Stew_Id, Stew_Name, Stew_Order, Stew_Status) values (" & Stew & ", 'PS" & Tag & "', 'Stew " & Tag & "', -9, 1)")
        ' Both customers share the Cust_Id 'PC' & Tag but differ in name and mobile. Cust gets
        ' "Cust Tag" and mobile "9" & Tag. Cust_2 gets "Other Tag" and mobile "7" & Tag. The
        ' delivery test searches by these mobile prefixes, and each prefix matches exactly one of
        ' the two.
        For Each Code As Integer In {Cust, Cust_2}
            Con.Execute("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Status) values (" & Code & ", 'PC" & Tag & "', '" & If(Code = Cust, "Cust ", "Other ") & Tag & "', '" & If(Code = Cust, "9", "7") & Tag & "', 1)")
        Next
        ' The note text "Less spicy" is what the note test expects both on the line's caption and
        ' in Tran_Ticket_Dtl_Note.
        Con.Execute("Insert into Mast_Kitchen_Notes (Kn_Code, Kn_Id, Kn_Name, Kn_Status) values (" & Note & ", 'PK" & Tag & "', 'Less spicy', 1)")
        ' Create_Session's text result is split at "=" and the piece after the first "=" is read
        ' with Val. Text of the form "x=57" gives session code 57. The result must contain an "=",
        ' because without one index 1 does not exist and the constructor throws.
        If Check_Session_Exist().Count = 0 Then Session_Started = Val(Split(Create_Session(GetSqlDate(), Till_Name, Login_Id), "=")(1))
    End Sub

    ''' <summary>
    ''' Item codes in the search box are these ids. For I = 1 and Tag "AB12CD" this gives
    ''' "PAB12CD2", and typing "PAB12CD2.3" adds that item with quantity 3.
    ''' </summary>
    Public Function Item_Id(ByVal I As Integer) As String
        Return "P" & Tag & (I + 1)
    End Function

    ''' <summary>
    ''' The table's visible id, "T" &amp; Tag &amp; (I + 1). The tests check that the ticket header
    ''' starts with it.
    ''' </summary>
    Public Function Table_Id(ByVal I As Integer) As String
        Return "T" & Tag & (I + 1)
    End Function

    ''' <summary>The open tickets on the tables and customer of these tests.</summary>
    Public ReadOnly Property Ticket_Filter As String
        Get
            ' Order type 1 tickets are matched by table. Types 2 and 3 (delivery and takeaway in
            ' the tests) are matched by customer. The customer subquery also catches the
            ' quick-added customer, whose code is only known after the program assigns it, by its
            ' name "Quick " & Tag. Saved appends further conditions after this text, so callers
            ' wrap it in parentheses.
            Return "(Bill_Order_Type = 1 and Bill_Table_No in (" & String.Join(",", Tables) & ")) or (Bill_Order_Type in (2, 3) and Bill_Cust_Code in (Select Cust_Code from Mast_Customer where Cust_Code in (" & Cust & ", " & Cust_2 & ") or Cust_Name = 'Quick " & Tag & "'))"
        End Get
    End Property

    ''' <summary>
    ''' Detail and note rows are deleted before the head. The subquery that finds their Bill_No
    ''' reads Tran_Ticket_Head, so deleting the heads first would leave the subquery empty and the
    ''' child rows behind.
    ''' </summary>
    Public Sub Remove_Tickets()
        Dim Bills As String = "Select Bill_No from Tran_Ticket_Head where " & Ticket_Filter
        For Each Tbl As String In {"Tran_Ticket_Dtl", "Tran_Ticket_Head_Note", "Tran_Ticket_Dtl_Note"}
            Con.Execute("Delete from " & Tbl & " where Bill_No in (" & Bills & ")")
        Next
        Con.Execute("Delete from Tran_Ticket_Head where " & Ticket_Filter)
    End Sub

    ''' <summary>
    ''' Tickets go first. Their filter finds the quick-added customer through Mast_Customer, so
    ''' deleting that customer earlier would hide its tickets from the delete.
    ''' </summary>
    Private Sub Remove_Rows()
        Remove_Tickets()
        Con.Execute("Delete from Mast_Item where Item_Code in (" & String.Join(",", Items) & ")")
        Con.Execute("Delete from Mast_Table where Table_No in (" & String.Join(",", Tables) & ")")
        Con.Execute("Delete from Mast_Category_Major where Maj_Code = " & Cat)
        Con.Execute("Delete from Mast_Steward where Stew_Code = " & Stew)
        ' The quick-added customer has a program-assigned code and is matched by name alone.
        Con.Execute("Delete from Mast_Customer where Cust_Code in (" & Cust & ", " & Cust_2 & ") or Cust_Name = 'Quick " & Tag & "'")
        Con.Execute("Delete from Mast_Kitchen_Notes where Kn_Code = " & Note)
    End Sub

    ''' <summary>
    ''' The rows go before the session is closed, so the session never ends with this run's tickets
    ''' still in it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Remove_Rows()
        ' Only a session the constructor opened is given a closing time. A session that already
        ' existed is left open.
        If Session_Started <> 0 Then Con.Execute("Update Tran_Session_Head set Sess_Closing_Time = getdate() where Sess_Code = " & Session_Started)
    End Sub
End Class

''' <summary>
''' Point of sale, menu 3001: the table screen and the sales screen with
''' its ticket, opened and driven as FrmMain joins them (FrmMain.Mnu_Check_In, steward and table
''' buttons, product and action buttons, the search box), then the rules the ticket rests on.
''' </summary>
Public Class PosTests
    Implements IClassFixture(Of PosData)

    ''' <summary>
    ''' The shared fixture. xUnit hands the same PosData instance to every test of this class and
    ''' disposes it after the last one.
    ''' </summary>
    Private ReadOnly D As PosData

    ''' <summary>
    ''' xUnit builds a new PosTests for each test, so this constructor runs before every test. Each
    ''' test therefore starts with no tickets on the fixture's tables or customers, and counts such
    ''' as Saved().Count = 1 hold.
    ''' </summary>
    Public Sub New(ByVal Data As PosData)
        D = Data
        D.Remove_Tickets()
    End Sub

#Region "Helpers"
    ''' <summary>The main window without the start-up work of OnLoad/OnActivated/OnShown (registration, login).</summary>
    Private Class Main_Window
        Inherits FrmMain
        ''' <summary>
        ''' These empty overrides skip the base calls, so the Load, Activated and Shown events never
        ''' fire and FrmMain's start-up handlers do not run when Show is called.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        End Sub
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
        End Sub
    End Class

    ''' <summary>
    ''' Loads the cached tables as FrmMain.OnLoad and the login do, opens the POS (menu 3001) and hands
    ''' the main window to Use. Every message shown meanwhile is noted in Messages and answered with the
    ''' next caption of Answers, or closed.
    ''' </summary>
    Private Sub With_Pos(ByVal Use As Action(Of FrmMain))
        ' Messages is a field shared by all tests of this instance. Clearing it here means each
        ' With_Pos call sees only the messages raised during its own run.
        Messages.Clear()
        ' The same format FrmMain's login would set. Tickets saved in the tests then carry today's
        ' date, which the save test checks against Bill_Time.
        Login_Date = Format(Now.Date, "dd/MM/yyyy")
        Get_Config_Variable_Details()
        Get_General_Cfg_Value()
        Using Main As New Main_Window
            ' Each name is looked up on FrmMain with public and non-public instance binding and
            ' invoked with no arguments, replacing the work OnLoad and the login would do. A name
            ' that no longer exists makes GetMethod return Nothing, and the Invoke call then
            ' throws.
            For Each Name As String In {"CreateItemTable", "CreateDenomTable", "CreateTenderTable", "CreateTableTable", "CreateStewardTable",
                                        "CreateKitchenNotesTable", "CreateTranRefMasterTable", "CreateUserTable", "Set_Role_Rights", "Set_Menu_Rights"}
                GetType(FrmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(Main, Nothing)
            Next
            ' The window must be shown before the menu call, so the child screens it hosts have
            ' handles and report Visible as the tests expect.
            Main.Show()
            Try
                ' A Windows Forms timer ticks only while messages are pumped: the DoEvents calls
                ' in Click and Pump, or the message loop of a modal box. A box that blocks inside
                ' Mnu_Check_In or Use is therefore still answered by Answer_Messages on the next
                ' tick.
                Using Tmr As New Timer With {.Interval = 50}
                    AddHandler Tmr.Tick, AddressOf Answer_Messages
                    Tmr.Start()
                    Main.Mnu_Check_In()
                    Use(Main)
                End Using
            Finally
                ' The exit test lets the program close the main window. Its MdiChildren can then
                ' no longer be read, so the children are disposed only while it is alive. Using
                ' then disposes the window itself.
                If Not Main.IsDisposed Then
                    For Each Frm As Form In Main.MdiChildren
                        Frm.Dispose()
                    Next
                End If
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Each shown box is recorded as "AccessibleName: message text". Tests assert it stays empty,
    ''' or search it for a word such as "ZERO".
    ''' </summary>
    Private ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Captions to press on the next boxes, in order. An empty queue means the box is simply
    ''' closed.
    ''' </summary>
    Private ReadOnly Answers As New Queue(Of String)

    Private Sub Answer_Messages(ByVal sender As Object, ByVal e As EventArgs)
        ' OpenForms is copied to a list first, because closing or clicking a box changes the
        ' collection while it is being walked.
        For Each Frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' A box is recognised by its form Name and must be visible. Boxes in other states are
            ' left until a later tick.
            If Frm.Name = "Bp_Message_Box" And Frm.Visible Then
                Messages.Add(Frm.AccessibleName & ": " & Frm.Controls.Find("Lbl_Message", True)(0).Text)
                If Answers.Count > 0 Then
                    Dim Caption As String = Answers.Dequeue()
                    ' The caption is matched against the AccessibleName of Button1 or Button2. If
                    ' neither carries the dequeued caption, First throws inside the timer tick.
                    Frm.Controls.Find("Button1", True).Concat(Frm.Controls.Find("Button2", True)).Cast(Of Button).First(Function(B) B.AccessibleName = Caption).PerformClick()
                Else
                    Frm.Close()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads a private instance field by walking from the object's runtime type up through its base
    ''' types. GetField with NonPublic | Instance does not return private fields declared on a base
    ''' class. For a Main_Window, "MyFrmTable" is missing on Main_Window and found one level up on
    ''' FrmMain.
    ''' </summary>
    Private Shared Function Field(ByVal Obj As Object, ByVal Name As String) As Object
        Dim T As Type = Obj.GetType()
        While T IsNot Nothing
            Dim F As FieldInfo = T.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance)
            If F IsNot Nothing Then Return F.GetValue(Obj)
            T = T.BaseType
        End While
        ' Reached only when no type in the chain declares the name, so a renamed field fails with
        ' its name rather than with Nothing.
        Throw New MissingFieldException(Name)
    End Function

    ''' <summary>
    ''' Lets queued messages and timers run for about Ms milliseconds. The loop runs at least once
    ''' even for 0, and each pass sleeps 10 ms so it does not spin.
    ''' </summary>
    Private Shared Sub Pump(ByVal Ms As Integer)
        Dim Till As Date = Now.AddMilliseconds(Ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < Till
    End Sub

    Private Shared Sub Invoke(ByVal Ctl As Control, ByVal Name As String, ByVal e As EventArgs)
        ' Calls a protected On... method of Control by name with one event-args argument. This
        ' raises the event and its handlers without real input. The method must be declared on
        ' Control itself.
        GetType(Control).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, New Object() {e})
    End Sub

    ''' <summary>A mouse click (press, release, click) on the caption of a button, or on the control.</summary>
    Private Shared Sub Click(ByVal Ctl As Control)
        ' Left button, one click, at client point (1, 1), no wheel delta.
        Dim M As New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)
        ' Buttons whose caption is a child label named Lbl_Item get the events on that label. Any
        ' other control gets them itself.
        If Ctl.Controls.ContainsKey("Lbl_Item") Then Ctl = Ctl.Controls("Lbl_Item")
        Invoke(Ctl, "OnMouseDown", M)
        Invoke(Ctl, "OnMouseUp", M)
        Invoke(Ctl, "OnClick", EventArgs.Empty)
        ' Lets work queued by the handlers, such as painting or a shown box, run before the test
        ' goes on.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A table or order button: pressed and released, it polls its status at once; the click follows when
    ''' the poll has shown.
    ''' </summary>
    Private Shared Sub Click_Board(ByVal Btn As Cls_Button)
        ' Same press as Click, but always on the caption label, which Cls_Button is expected to
        ' have.
        Dim M As New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)
        Dim Lbl As Control = Btn.Controls("Lbl_Item")
        Invoke(Lbl, "OnMouseDown", M)
        Invoke(Lbl, "OnMouseUp", M)
        ' Gives the poll 600 ms to finish before the click, so the board acts on the table's
        ' current state.
        Pump(600)
        Invoke(Lbl, "OnClick", EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Raises KeyDown directly on the control. Focus is not needed.
    ''' </summary>
    Private Shared Sub Key_Down(ByVal Ctl As Control, ByVal Key As Keys)
        Invoke(Ctl, "OnKeyDown", New KeyEventArgs(Key))
    End Sub

    ''' <summary>The button Name of a button panel, turning its pages until it shows.</summary>
    Private Shared Function Button(ByVal Panel As Cls_BtnPanel, ByVal Name As String) As Cls_Button
        ' The list starts with Nothing, so the page shown now is searched first, before any page
        ' button is clicked. The first Nothing entry only looks. Every later entry clicks a page
        ' button and then looks again.
        Dim Pages As New List(Of Control) From {Nothing}
        Pages.AddRange(Panel.Controls("Flp_Page").Controls.Cast(Of Control))
        For Each Page As Control In Pages
            If Page IsNot Nothing Then Click(Page)
            ' Buttons are found by control Name, which the tests take to be the code of the row as
            ' text, for example CStr(D.Items(0)).
            Dim Btn As Control = Panel.Controls("Flp_Item").Controls(Name)
            If Btn IsNot Nothing Then Return Btn
        Next
        ' Nothing when no page shows the name. Action turns this into False to show a button is
        ' not offered.
        Return Nothing
    End Function

    Private Shared Function Tables(ByVal Main As FrmMain) As Frm_Table
        ' Field returns Object, and it is converted to the return type implicitly. Before the POS
        ' is opened, or for a screen never created, the field holds Nothing.
        Return Field(Main, "MyFrmTable")
    End Function

    Private Shared Function Sales(ByVal Main As FrmMain) As Frm_Sales
        ' Nothing until the first table or customer opens. The first test relies on this to show
        ' that a table did not open.
        Return Field(Main, "MyFrmSales")
    End Function

    Private Shared Function Ticket(ByVal Main As FrmMain) As Cls_Ticket
        Return Field(Sales(Main), "Panel_Ticket")
    End Function

    Private Shared Function Grid(ByVal Main As FrmMain) As Bp_Panel.Bp_dataGridView
        Return Field(Ticket(Main), "Bp_Item")
    End Function

    ''' <summary>Text of a label of the ticket (Top_Txt_Table, Top_Txt_Status, Bot_Txt_Total, ...).</summary>
    Private Shared Function Label(ByVal Main As FrmMain, ByVal Name As String) As String
        ' The name must be a field of the ticket holding a Label, or the cast fails.
        Return CType(Field(Ticket(Main), Name), Label).Text
    End Function

    ''' <summary>Steward, then table I, on a dine-in board.</summary>
    Private Sub Open_Table(ByVal Main As FrmMain, ByVal I As Integer, Optional ByVal Board As Frm_Table = Nothing)
        ' A board passed in (the change-table board) is used as is, without choosing a steward.
        ' Only the main table board needs a steward first.
        If Board Is Nothing Then
            Board = Tables(Main)
            Click(Button(Field(Board, "Pan_Steward"), CStr(D.Stew)))
        End If
        ' Set on every open, because the sales screen does not exist until the first open and is
        ' checked for Nothing here.
        Click_Board(Button(Field(Board, "Pan_Table"), CStr(D.Tables(I))))
        ' KOT print mode 2 (dispatch): a save prints nothing.
        If Sales(Main) IsNot Nothing Then GetType(Frm_Sales).GetField("Cfg_Kot_Print", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Sales(Main), 2)
    End Sub

    ''' <summary>The category button, then the product button of item I.</summary>
    Private Sub Add_Item(ByVal Main As FrmMain, ByVal I As Integer)
        ' The category is clicked every time so the product panel shows this run's items, whatever
        ' was shown before.
        Click(Button(Field(Sales(Main), "Panel_Cat"), CStr(D.Cat)))
        Click(Button(Field(Sales(Main), "Panel_Prod"), CStr(D.Items(I))))
    End Sub

    ''' <summary>The sales screen's action button Code (Cls_Action); False when it is not offered.</summary>
    Private Shared Function Action(ByVal Main As FrmMain, ByVal Code As Integer) As Boolean
        ' Action buttons are found by their numeric code as text, across all pages of the function
        ' panel.
        Dim Btn As Cls_Button = Button(Field(Sales(Main), "Panel_Function"), CStr(Code))
        If Btn Is Nothing Then Return False
        Click(Btn)
        Return True
    End Function

    ''' <summary>Taps ticket line Row.</summary>
    Private Shared Sub Tap(ByVal Main As FrmMain, ByVal Row As Integer)
        ' Line panels are named Pan_Item_ followed by the zero-based line index, so Row 1 is the
        ' second line added.
        Click(Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_" & Row))
    End Sub

    ''' <summary>Types Text into the search box of the sales screen, then Key (none, or Enter, F6, F12).</summary>
    Private Shared Sub Search(ByVal Main As FrmMain, ByVal Text As String, Optional ByVal Key As Keys = Keys.None)
        ' The search box belongs to the tender panel. Setting Text alone lets the screen react to
        ' the change; a typed number becomes the next quantity in the search test.
        Dim Txt As Bp_TextBox = CType(Field(Sales(Main), "Panel_Tender"), Cls_Tender).Get_TextBox
        Txt.Text = Text
        ' In these tests F6 saves the ticket and returns to the tables, F12 leaves it unsaved, and
        ' Enter adds the searched item.
        If Key <> Keys.None Then Key_Down(Txt, Key)
        Application.DoEvents()
    End Sub

    Private Shared Function Value(ByVal Sql As String) As Object
        Return Con.GetValue(Sql)
    End Function

    Private Shared Function Counter(ByVal Ref_Type As String) As Long
        ' Appending "" before Val turns an empty result into "", so a Ref_Type with no row reads
        ' as 0.
        Return Val(Value("Select ref_number from Ref_Number where Ref_Type = '" & Ref_Type & "'") & "")
    End Function

    ''' <summary>The open tickets of these tests (Tran_Ticket_Head), oldest first.</summary>
    Private Function Saved(Optional ByVal Where As String = "") As DataView
        ' The previous result table is dropped first, so rows from an earlier call do not stay in
        ' the dataset.
        Con.Remove_DataTable("Pos_Test_Tickets", False)
        ' The filter is wrapped in parentheses before Where is appended, so " and Bill_Table_No =
        ' n" narrows both branches of its OR rather than only the last one.
        Con.Fill_DataSet("Select * from Tran_Ticket_Head where (" & D.Ticket_Filter & ")" & Where & " Order by Bill_No", "Pos_Test_Tickets", False)
        Return New DataView(Con.Con_DataSet.Tables("Pos_Test_Tickets"))
    End Function

    ''' <summary>The lines of ticket Bill_No with their notes, in line order.</summary>
    Private Shared Function Lines(ByVal Bill_No As Long) As DataView
        Con.Remove_DataTable("Pos_Test_Lines", False)
        ' The left join keeps lines without a note, whose Bill_Note is then null. In the note test
        ' the first line gives "" and the second "Less spicy". A line with two notes would appear
        ' twice.
        Con.Fill_DataSet("Select d.*, n.Bill_Note from Tran_Ticket_Dtl d left outer join Tran_Ticket_Dtl_Note n on n.Bill_No = d.Bill_No and n.Bill_Sno = d.Bill_Sno where d.Bill_No = " & Bill_No & " Order by d.Bill_Sno", "Pos_Test_Lines", False)
        Return New DataView(Con.Con_DataSet.Tables("Pos_Test_Lines"))
    End Function

    ''' <summary>Opens table I, adds items Items by button and saves (F6); returns the ticket number.</summary>
    Private Function Save_Ticket(ByVal Main As FrmMain, ByVal I As Integer, ByVal ParamArray Items() As Integer) As Long
        Open_Table(Main, I)
        For Each Item As Integer In Items
            Add_Item(Main, Item)
        Next
        Search(Main, "", Keys.F6)
        ' Val of "" gives 0 when the table has no ticket.
        Return Val(Value("Select max(Bill_No) from Tran_Ticket_Head where Bill_Order_Type = 1 and Bill_Table_No = " & D.Tables(I)) & "")
    End Function
#End Region

#Region "Table screen and dine-in ticket"
    <Fact>
    Public Sub Pos_Opens_The_Tables_And_A_Table_Opens_After_A_Steward_Is_Chosen()
        With_Pos(Sub(Main)
                     ' Check-in opens on the table board.
                     Assert.True(Tables(Main).Visible)
                     ' No steward chosen yet: the table does not open.
                     Click_Board(Button(Field(Tables(Main), "Pan_Table"), CStr(D.Tables(0))))
                     ' Sales is still Nothing, so the sales screen was never created.
                     Assert.Null(Sales(Main))
                     Assert.Equal("Select steward to continue", CType(Field(Tables(Main), "Btn_Steward"), Cls_Button).Label_Text)
                     Open_Table(Main, 0)
                     Assert.True(Sales(Main).Visible)
                     Assert.False(Tables(Main).Visible)
                     ' The header reads the table id followed by the steward's name in
                     ' parentheses.
                     Assert.Equal(D.Table_Id(0) & " (Stew " & D.Tag & ")", Label(Main, "Top_Txt_Table"))
                     Assert.Equal("New", Label(Main, "Top_Txt_Status"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Category_And_Product_Buttons_Add_Priced_Lines()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     Add_Item(Main, 0)
                     Add_Item(Main, 1)
                     Add_Item(Main, 2)
                     ' Pan_Item_1 is the second line, Dosa at 25.50.
                     Dim Line As Control = Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_1")
                     Assert.Equal("Dosa " & D.Tag, Line.Controls("Name").Text)
                     Assert.Equal("1", Line.Controls("Qty").Text)
                     Assert.Equal("25.50", Line.Controls("Amount").Text)
                     Assert.Equal("NEW", Line.Controls("BatchNo").Text)
                     ' 10 + 25.50 + 40 = 75.50, shown as 76.00. The save test shows the same
                     ' rounding with a 0.50 round-off.
                     Assert.Equal("76.00", Label(Main, "Bot_Txt_Total"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Update_Saves_The_Ticket_Draws_Its_Numbers_And_Returns_To_The_Tables()
        With_Pos(Sub(Main)
                     ' The counter is read before the save, so the new Bill_No can be checked to
                     ' come after it.
                     Dim Before As Long = Counter("Ticket Number")
                     Dim Bill_No As Long = Save_Ticket(Main, 0, 0, 1)
                     ' No box was shown during the save.
                     Assert.Empty(Messages)
                     Assert.False(Sales(Main).Visible)
                     Assert.True(Tables(Main).Visible)
                     Dim Head As DataView = Saved()
                     Assert.Equal(1, Head.Count)
                     Assert.Equal(Now.Date, CDate(Head(0)("Bill_Time")).Date)
                     Assert.True(Bill_No > Before)
                     ' The counter is at least the new number, since the ticket number is drawn
                     ' from it.
                     Assert.True(Counter("Ticket Number") >= Bill_No)
                     ' Order type 1, the steward, and net 36.00 = 10 + 25.50 = 35.50 rounded, with
                     ' round-off 0.50 and total quantity 2.
                     Assert.Equal("1/" & D.Stew & "/36.00/0.50/2", Head(0)("Bill_Order_Type") & "/" & Head(0)("Bill_Steward_Code") & "/" & Format(Head(0)("Bill_Net_Amt"), "0.00") & "/" & Format(Head(0)("Bill_Round_Off_Amt"), "0.00") & "/" & Val(Head(0)("Bill_Total_Qty")))
                     Dim Dtl As DataView = Lines(Bill_No)
                     Assert.Equal(2, Dtl.Count)
                     ' Both lines of one save form one order.
                     Assert.Equal(Dtl(0)("Bill_Ord_No"), Dtl(1)("Bill_Ord_No"))
                     Assert.Equal(D.Items(1), CInt(Dtl(1)("Bill_Item_Code")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub A_Saved_Ticket_Opens_Again_On_Its_Table_And_Another_Table_Opens_Empty()
        With_Pos(Sub(Main)
                     Dim Bill_No As Long = Save_Ticket(Main, 0, 0, 1)
                     ' Reopening the table loads the saved ticket instead of a new one.
                     Open_Table(Main, 0)
                     Assert.Equal(2, Grid(Main).RowCount)
                     Assert.Equal("Submitted", Label(Main, "Top_Txt_Status"))
                     ' Saved lines are marked SUBMITTED instead of NEW.
                     Assert.Equal("SUBMITTED", Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_0").Controls("BatchNo").Text)
                     ' The ticket's reference number is shown with a "#" in front.
                     Assert.Equal("#" & Value("Select Bill_Ref_No from Tran_Ticket_Head where Bill_No = " & Bill_No), CType(Field(Ticket(Main), "Top_lbl_OrdNo"), Label).Text)
                     ' Exit leaves the screen so another table can be opened.
                     Click(Field(Ticket(Main), "Bot_Btn_Exit"))
                     Open_Table(Main, 1)
                     Assert.Equal(0, Grid(Main).RowCount)
                     Assert.StartsWith(D.Table_Id(1), Label(Main, "Top_Txt_Table"))
                     Add_Item(Main, 2)
                     Search(Main, "", Keys.F6)
                     ' The second table's save makes a ticket of its own.
                     Assert.Equal(1, Saved(" and Bill_Table_No = " & D.Tables(1)).Count)
                     ' The first ticket keeps its two lines.
                     Assert.Equal(2, Lines(Bill_No).Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Exit_Leaves_The_Ticket_Unsaved_And_The_Program_Exits_After_The_Pos_Was_Used()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     Add_Item(Main, 0)
                     ' F12 leaves the ticket: the sales screen closes and no ticket is saved.
                     Search(Main, "", Keys.F12)
                     Assert.False(Sales(Main).Visible)
                     Assert.Equal(0, Saved().Count)
                     ' Back on the board hides it too, leaving only the main window.
                     Click(Field(Tables(Main), "Btn_Back"))
                     Assert.False(Tables(Main).Visible)
                     ' "Yes" answers the confirmation that menu 5 shows.
                     Answers.Enqueue("Yes")
                     Main.Call_Menu(5)
                     ' The messages are joined into the failure text, so a failed close shows
                     ' which boxes appeared.
                     Assert.True(Main.IsDisposed, String.Join("|", Messages))
                 End Sub)
    End Sub

    <Fact>
    Public Sub A_New_Ticket_Disposes_The_Lines_Of_The_Ticket_Before()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     Add_Item(Main, 0)
                     Add_Item(Main, 1)
                     ' Pan_Fill's controls are snapshotted before the save. After F6 the same
                     ' control objects are checked, not the ticket's new contents.
                     Dim Old As List(Of Control) = Ticket(Main).Controls("Pan_Fill").Controls.Cast(Of Control).ToList()
                     Search(Main, "", Keys.F6)
                     Assert.Equal(3, Old.Count)
                     Assert.All(Old, Sub(Pan) Assert.True(Pan.IsDisposed, Pan.Name))
                 End Sub)
    End Sub

    <Fact>
    Public Sub A_Save_That_Failed_Saves_When_Tried_Again_Once_The_Cause_Is_Gone()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     ' A quantity too large for the ticket tables: the save fails after the ticket
                     ' numbers are drawn and is rolled back.
                     Click(Button(Field(Sales(Main), "Panel_Cat"), CStr(D.Cat)))
                     ' A typed number becomes the quantity of the next product button, so this
                     ' line gets a quantity of 1000000000000000.
                     Search(Main, "1000000000000000")
                     Click(Button(Field(Sales(Main), "Panel_Prod"), CStr(D.Items(0))))
                     Search(Main, "", Keys.F6)
                     ' No ticket head remains, and the header shows no order number from the
                     ' failed attempt.
                     Assert.Equal(0, Saved().Count)
                     Assert.Equal("", Label(Main, "Top_lbl_OrdNo"))
                     ' The line is tapped, 1 is typed and action 1513 sets it as the quantity, as
                     ' the quantity test shows.
                     Tap(Main, 0)
                     Search(Main, "1")
                     Action(Main, 1513)
                     ' The failed save's message is cleared, so only the retry's boxes are
                     ' checked.
                     Messages.Clear()
                     Search(Main, "", Keys.F6)
                     Assert.Equal(1, Saved().Count)
                     Assert.Empty(Messages)
                 End Sub)
    End Sub
#End Region

#Region "Search box, quantity and notes"
    <Fact>
    Public Sub Search_Box_Adds_By_Code_Dot_Quantity_And_A_Typed_Number_Is_The_Next_Quantity()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     ' Item id, a dot, then a quantity: one line of Dosa with quantity 3.
                     Search(Main, D.Item_Id(1) & ".3", Keys.Enter)
                     Click(Button(Field(Sales(Main), "Panel_Cat"), CStr(D.Cat)))
                     ' The number typed before a product button is that line's quantity, here 2
                     ' Tea.
                     Search(Main, "2")
                     Click(Button(Field(Sales(Main), "Panel_Prod"), CStr(D.Items(0))))
                     ' A name search leaves one product button, which Enter takes.
                     Search(Main, "Juice " & D.Tag)
                     ' The typed name filters the product panel's view down to one row.
                     Assert.Equal(1, CType(Field(Sales(Main), "Panel_Prod"), Cls_BtnPanel).DView.Count)
                     Search(Main, "Juice " & D.Tag, Keys.Enter)
                     With Grid(Main)
                         Assert.Equal(3, .RowCount)
                         Assert.Equal(CStr(D.Items(1)) & "/3", .Item("Code", 0).Value & "/" & .Item("Qty", 0).Value)
                         Assert.Equal(CStr(D.Items(0)) & "/2", .Item("Code", 1).Value & "/" & .Item("Qty", 1).Value)
                         Assert.Equal(CStr(D.Items(2)) & "/1", .Item("Code", 2).Value & "/" & .Item("Qty", 2).Value)
                     End With
                 End Sub)
    End Sub

    <Fact>
    Public Sub Plus_Minus_And_Qty_Change_The_Selected_Line_And_Never_Go_Below_One()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     Add_Item(Main, 1)
                     ' False here: before a line is tapped, 1511 is not on the panel.
                     Assert.False(Action(Main, 1511))
                     Tap(Main, 0)
                     Assert.True(Action(Main, 1511))
                     ' After 1511 the quantity is 2. The amount 51.00 is 2 × 25.50.
                     Assert.Equal("2", Grid(Main).Item("Qty", 0).Value & "")
                     Assert.Equal("51.00", Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_0").Controls("Amount").Text)
                     ' Two taps of 1512 take 2 to 1 and then leave it at 1.
                     Action(Main, 1512)
                     Action(Main, 1512)
                     Assert.Equal("1", Grid(Main).Item("Qty", 0).Value & "")
                     Search(Main, "5")
                     ' The typed 5 becomes the quantity through 1513.
                     Action(Main, 1513)
                     Assert.Equal("5", Grid(Main).Item("Qty", 0).Value & "")
                     ' Qty also ends the selection.
                     Assert.False(CType(Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_0"), Cls_ItemPanel).IsSelected)
                     ' 5 × 25.50 = 127.50, shown as 128.00.
                     Assert.Equal("128.00", Label(Main, "Bot_Txt_Total"))
                     ' A decimal quantity is kept, not rounded to a whole one.
                     Search(Main, D.Item_Id(3) & ".2.5", Keys.Enter)
                     Tap(Main, 1)
                     Action(Main, 1511)
                     Assert.Equal("3.5", Grid(Main).Item("Qty", 1).Value & "")
                     ' 1.5 replaces 3.5 through 1513.
                     Search(Main, "1.5")
                     Action(Main, 1513)
                     Assert.Equal("1.5", Grid(Main).Item("Qty", 1).Value & "")
                 End Sub)
    End Sub

    <Fact>
    Public Sub Item_Kitchen_Note_And_Ticket_Note_Are_Saved_With_The_Ticket()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     Add_Item(Main, 0)
                     Add_Item(Main, 1)
                     ' The note is added to the marks the line already has.
                     Tap(Main, 1)
                     Action(Main, 1517)
                     Tap(Main, 1)
                     Action(Main, 1519)
                     Dim Note As Cls_Pan_KeyBoard = Field(Sales(Main), "Panel_Item_Note")
                     Assert.True(Note.Visible)
                     Click(Button(Field(Note, "Pan_KitchenNotes"), CStr(D.Note)))
                     Click(Field(Note, "BtnClose"))
                     Assert.False(Note.Visible)
                     ' The caption ends with a space after the note text.
                     Assert.Equal("NEW, COMPLIMENT, Less spicy ", Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_1").Controls("BatchNo").Text)
                     ' Action 157 opens the ticket-note keyboard. Its text is set directly, and
                     ' closing it moves the text to Ticket_Note.
                     Action(Main, 157)
                     Note = Field(Sales(Main), "Panel_Ticket_Note")
                     Note.Set_Text = "Window seat"
                     Click(Field(Note, "BtnClose"))
                     Assert.Equal("Window seat", Ticket(Main).Ticket_Note)
                     Search(Main, "", Keys.F6)
                     ' Saved is ordered by Bill_No, and the test has only one ticket.
                     Dim Bill_No As Long = Saved()(0)("Bill_No")
                     Assert.Equal("Window seat", Value("Select Bill_Note from Tran_Ticket_Head_Note where Bill_No = " & Bill_No))
                     Assert.Equal("/Less spicy", Lines(Bill_No)(0)("Bill_Note") & "/" & Lines(Bill_No)(1)("Bill_Note"))
                 End Sub)
    End Sub
#End Region

#Region "Void and compliment"
    <Fact>
    Public Sub Cancel_Drops_A_New_Line_Void_Keeps_A_Saved_One_And_Cancel_Void_Restores_It()
        With_Pos(Sub(Main)
                     Dim Bill_No As Long = Save_Ticket(Main, 0, 0, 1)
                     Open_Table(Main, 0)
                     ' The new line is index 2, after the two saved lines.
                     Add_Item(Main, 2)
                     ' A new line is cancelled: hidden, and not saved.
                     Tap(Main, 2)
                     ' 1514 is not offered for a line that was never saved, while 1516 is.
                     Assert.False(Action(Main, 1514))
                     Assert.True(Action(Main, 1516))
                     ' The cancelled line's panel is hidden.
                     Assert.False(Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_2").Visible)
                     ' A saved line is voided: its quantity moves to the void quantity.
                     Tap(Main, 1)
                     Assert.True(Action(Main, 1514))
                     Assert.Equal("SUBMITTED, VOID", Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_1").Controls("BatchNo").Text)
                     ' Only Tea's 10.00 is left: Dosa is voided and Juice cancelled.
                     Assert.Equal("10.00", Label(Main, "Bot_Txt_Total"))
                     Search(Main, "", Keys.F6)
                     Dim Dtl As DataView = Lines(Bill_No)
                     ' The cancelled line was not saved, so two rows remain.
                     Assert.Equal(2, Dtl.Count)
                     ' Quantity 0, void quantity 1, void flag 1 for the Dosa line.
                     Assert.Equal("0/1/1", Val(Dtl(1)("Bill_Qty")) & "/" & Val(Dtl(1)("Bill_Void_Qty")) & "/" & Dtl(1)("Bill_is_Void"))
                     Open_Table(Main, 0)
                     Assert.Equal("SUBMITTED, VOID", Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_1").Controls("BatchNo").Text)
                     Tap(Main, 1)
                     ' 1515 restores the void. Quantity is 1 again and the total is 35.50 rounded
                     ' to 36.00.
                     Assert.True(Action(Main, 1515))
                     Assert.Equal("1", Grid(Main).Item("Qty", 1).Value & "")
                     Assert.Equal("36.00", Label(Main, "Bot_Txt_Total"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub A_Voided_Line_Stays_Void_When_The_Ticket_Is_Saved_Again()
        With_Pos(Sub(Main)
                     Dim Bill_No As Long = Save_Ticket(Main, 0, 0, 1)
                     Open_Table(Main, 0)
                     Tap(Main, 1)
                     ' The Dosa line is voided and saved, then the ticket is reopened and saved
                     ' again with a new line.
                     Action(Main, 1514)
                     Search(Main, "", Keys.F6)
                     Open_Table(Main, 0)
                     Add_Item(Main, 2)
                     Search(Main, "", Keys.F6)
                     Dim Dtl As DataView = Lines(Bill_No)
                     Assert.Equal(3, Dtl.Count)
                     ' The second save leaves the voided row as it was: 0/1/1.
                     Assert.Equal("0/1/1", Val(Dtl(1)("Bill_Qty")) & "/" & Val(Dtl(1)("Bill_Void_Qty")) & "/" & Dtl(1)("Bill_is_Void"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Item_Compliment_Frees_A_Line_And_Bill_Compliment_The_Whole_Ticket()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     Add_Item(Main, 0)
                     Add_Item(Main, 1)
                     Tap(Main, 0)
                     Assert.True(Action(Main, 1517))
                     Assert.Equal("NEW, COMPLIMENT", Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_0").Controls("BatchNo").Text)
                     ' Tea is free, so only 25.50 is charged, shown as 26.00.
                     Assert.Equal("26.00", Label(Main, "Bot_Txt_Total"))
                     Search(Main, "", Keys.F6)
                     Dim Bill_No As Long = Saved()(0)("Bill_No")
                     ' The compliment flag goes to the detail row of that line only.
                     Assert.Equal("1/0", Lines(Bill_No)(0)("Bill_is_Compliment") & "/" & Lines(Bill_No)(1)("Bill_is_Compliment"))
                     Open_Table(Main, 0)
                     Assert.Equal("SUBMITTED, COMPLIMENT", Ticket(Main).Controls("Pan_Fill").Controls("Pan_Item_0").Controls("BatchNo").Text)
                     ' Action 155 makes the whole ticket free, so the total is 0.00.
                     Assert.True(Action(Main, 155))
                     Assert.Equal("0.00", Label(Main, "Bot_Txt_Total"))
                     ' The save of a zero ticket shows a box containing "ZERO", which is answered
                     ' "No".
                     Answers.Enqueue("No")
                     Search(Main, "", Keys.F6)
                     Assert.Contains(Messages, Function(M) M.Contains("ZERO"))
                     ' Whatever "No" chose, the head is saved with Bill_is_Compliment 1.
                     Assert.Equal(1, CInt(Value("Select Bill_is_Compliment from Tran_Ticket_Head where Bill_No = " & Bill_No)))
                 End Sub)
    End Sub
#End Region

#Region "Several tickets, change table, merge"
    <Fact>
    Public Sub Add_Ticket_Starts_A_Second_Ticket_And_The_Table_Then_Shows_Its_Tickets()
        With_Pos(Sub(Main)
                     Save_Ticket(Main, 0, 0)
                     Open_Table(Main, 0)
                     ' 1510 starts a second, empty ticket on the same table.
                     Assert.True(Action(Main, 1510))
                     Assert.Equal(0, Grid(Main).RowCount)
                     Add_Item(Main, 1)
                     Search(Main, "", Keys.F6)
                     Assert.Equal(2, Saved().Count)
                     Open_Table(Main, 0)
                     ' With two tickets on the table, reopening it shows the ticket picker instead
                     ' of a ticket.
                     Dim Picker As Cls_Show_Ticket = Field(Sales(Main), "Panel_Show_Ticket")
                     Assert.True(Picker.Visible)
                     Dim Rows As Control.ControlCollection = Picker.Controls("Pan_Fill").Controls
                     Assert.Equal(2, Rows.Count)
                     ' Row 1 is the second ticket, whose only line is Dosa.
                     Click(Rows(1))
                     Assert.False(Picker.Visible)
                     Assert.Equal(CStr(D.Items(1)), Grid(Main).Item("Code", 0).Value & "")
                 End Sub)
    End Sub

    <Fact>
    Public Sub Merge_Joins_The_Chosen_Tickets_Of_A_Table_Into_One()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     Add_Item(Main, 0)
                     Add_Item(Main, 1)
                     ' The note is set on the ticket object itself. The merge test expects it to
                     ' follow into the merged ticket's note.
                     Ticket(Main).Ticket_Note = "Birthday"
                     Search(Main, "", Keys.F6)
                     Dim First As Long = Saved()(0)("Bill_No")
                     Open_Table(Main, 0)
                     Action(Main, 1510)
                     Add_Item(Main, 2)
                     Search(Main, "", Keys.F6)
                     ' The reference numbers of both tickets, in Bill_No order. They are expected
                     ' in the merged note after "Merge-".
                     Dim Refs As String = String.Join(",", Saved().Cast(Of DataRowView).Select(Function(R) CStr(R("Bill_Ref_No"))))
                     Open_Table(Main, 0)
                     Dim Picker As Cls_Show_Ticket = Field(Sales(Main), "Panel_Show_Ticket")
                     For Each Row As Control In Picker.Controls("Pan_Fill").Controls
                         ' Each picker row is chosen by clicking its child control named
                         ' RShiftKey.
                         Click(Row.Controls("RShiftKey"))
                     Next
                     Click(Field(Picker, "Bot_Btn_Merge"))
                     Assert.Empty(Messages)
                     Dim Head As DataView = Saved()
                     Assert.Equal(1, Head.Count)
                     ' The merge creates a new ticket with a higher number instead of keeping the
                     ' first one.
                     Assert.True(CLng(Head(0)("Bill_No")) > First)
                     ' 10 + 25.50 + 40 = 75.50, saved as 76.00.
                     Assert.Equal("76.00", Format(Head(0)("Bill_Net_Amt"), "0.00"))
                     ' Line numbers start again at 1 in the merged ticket.
                     Assert.Equal("1,2,3", String.Join(",", Lines(Head(0)("Bill_No")).Cast(Of DataRowView).Select(Function(R) CStr(R("Bill_Sno")))))
                     Assert.Equal("Merge-" & Refs & " Birthday", Value("Select Bill_Note from Tran_Ticket_Head_Note where Bill_No = " & Head(0)("Bill_No")))
                     ' The merged ticket is open on the screen.
                     Assert.Equal(3, Grid(Main).RowCount)
                     Assert.False(Picker.Visible)
                     ' A second merge on the same screen takes only the tickets chosen then.
                     Action(Main, 1510)
                     Add_Item(Main, 0)
                     Search(Main, "", Keys.F6)
                     Open_Table(Main, 0)
                     ' The merge button starts disabled when the picker reopens: earlier choices
                     ' are not kept.
                     Assert.False(CType(Field(Picker, "Bot_Btn_Merge"), Cls_Button).Enabled)
                     For Each Row As Control In Picker.Controls("Pan_Fill").Controls
                         Click(Row.Controls("RShiftKey"))
                     Next
                     Click(Field(Picker, "Bot_Btn_Merge"))
                     Assert.Equal(1, Saved().Count)
                     ' The second merge joins the three merged lines with the new one.
                     Assert.Equal(4, Lines(Saved()(0)("Bill_No")).Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Change_Table_Moves_The_Open_Ticket_To_The_Chosen_Table()
        With_Pos(Sub(Main)
                     Dim Bill_No As Long = Save_Ticket(Main, 0, 0)
                     Open_Table(Main, 0)
                     ' Action 152 shows a second table board, held in MyFrmTable_Change.
                     Assert.True(Action(Main, 152))
                     Dim Board As Frm_Table = Field(Main, "MyFrmTable_Change")
                     Assert.True(Board.Visible)
                     ' Passing that board opens table 2 without choosing a steward again.
                     Open_Table(Main, 2, Board)
                     Assert.True(Sales(Main).Visible)
                     Assert.StartsWith(D.Table_Id(2), Label(Main, "Top_Txt_Table"))
                     Assert.Equal(1, Grid(Main).RowCount)
                     Search(Main, "", Keys.F6)
                     ' The save keeps Bill_No and only changes the table.
                     Assert.Equal(D.Tables(2), CInt(Value("Select Bill_Table_No from Tran_Ticket_Head where Bill_No = " & Bill_No)))
                     Assert.Equal(1, Lines(Bill_No).Count)
                 End Sub)
    End Sub
#End Region

#Region "Delivery and takeaway customers"
    ''' <summary>The customer list of the table screen (Select Customer), searched for Text.</summary>
    Private Shared Function Customer_List(ByVal Main As FrmMain, ByVal Order_Button As String, ByVal Text As String) As Frm_Lov
        ' The order button shows a function panel whose name depends on that button. Its button
        ' 1520 opens the customer list, and typing into the list's search box filters it.
        Click(Field(Tables(Main), Order_Button))
        Click(Button(Field(Tables(Main), If(Order_Button = "Btn_Delivery", "Panel_Function_Delivery", "Panel_Function_TakeAway")), "1520"))
        Dim Lov As Frm_Lov = Field(Tables(Main), "MyFrmLov")
        CType(Field(Lov, "Cust_Lov"), Bp_Lov).TxtSearch.Text = Text
        Application.DoEvents()
        Return Lov
    End Function

    <Fact>
    Public Sub Delivery_Ticket_For_A_Chosen_Customer_Then_Change_Customer()
        With_Pos(Sub(Main)
                     ' "9" & Tag matches only the first customer's mobile.
                     Dim Lov As Frm_Lov = Customer_List(Main, "Btn_Delivery", "9" & D.Tag)
                     Click(Button(Field(Lov, "Panel_Function"), "1520"))
                     Assert.True(Sales(Main).Visible)
                     Assert.Equal("Cust " & D.Tag, Label(Main, "Top_Txt_Table"))
                     ' Set here as well: this path does not go through Open_Table.
                     GetType(Frm_Sales).GetField("Cfg_Kot_Print", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Sales(Main), 2)
                     Add_Item(Main, 0)
                     Search(Main, "", Keys.F6)
                     ' Saved tickets for a customer have order type 2.
                     Dim Head As DataView = Saved(" and Bill_Order_Type = 2")
                     Assert.Equal(1, Head.Count)
                     Assert.Equal(D.Cust, CInt(Head(0)("Bill_Cust_Code")))
                     ' The delivery board lists the customer; opening it loads the ticket.
                     Click_Board(Button(Field(Tables(Main), "Pan_Delivery"), CStr(D.Cust)))
                     Assert.Equal(1, Grid(Main).RowCount)
                     ' Change Customer: the same list, and the ticket goes to the customer chosen.
                     Assert.True(Action(Main, 154))
                     Dim Change As Frm_Lov = Field(Main, "MyFrmCustomer_Change")
                     Assert.True(Change.Visible)
                     ' Searched with the on-screen keys.
                     For Each Ch As Char In "7" & D.Tag
                         Click(CType(Field(Change, "Pan_keyPad"), Cls_KeyPad).Controls(If(Char.IsDigit(Ch), "D" & Ch, Char.ToUpper(Ch).ToString)))
                     Next
                     ' "7" & Tag matches only the second customer's mobile.
                     Assert.Equal(1, CType(Field(Change, "Cust_Lov"), Bp_Lov).Get_DataView.Count)
                     Click(Button(Field(Change, "Panel_Function"), "1520"))
                     Assert.Equal("Other " & D.Tag, Label(Main, "Top_Txt_Table"))
                     Assert.Equal(1, Grid(Main).RowCount)
                     Search(Main, "", Keys.F6)
                     ' The same Bill_No now belongs to the second customer.
                     Assert.Equal(D.Cust_2, CInt(Value("Select Bill_Cust_Code from Tran_Ticket_Head where Bill_No = " & Head(0)("Bill_No"))))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Takeaway_Ticket_For_A_Quick_Added_Customer()
        With_Pos(Sub(Main)
                     Dim Lov As Frm_Lov = Customer_List(Main, "Btn_TakeAway", "")
                     Dim Code As Long = Counter("Ledger Master") + 1
                     ' Button 1521 opens a quick-add form, which takes a name and a phone number.
                     Click(Button(Field(Lov, "Panel_Function"), "1521"))
                     Dim Qa As Frm_Lov = Field(Lov, "MyQaFrm")
                     CType(Field(Qa, "Txt_Name"), Bp_TextBox).Text = "Quick " & D.Tag
                     CType(Field(Qa, "Txt_Phone"), Bp_TextBox).Text = "8" & D.Tag
                     ' Button 1523 saves the customer and closes the form without any box.
                     Click(Button(Field(Qa, "Panel_Function"), "1523"))
                     Assert.Empty(Messages)
                     Assert.True(Qa.IsDisposed)
                     ' The new customer's row is looked up by name in the dataset table
                     ' Cust_Qadd_LOV.
                     Dim Cust As DataView = New DataView(Con.Con_DataSet.Tables("Cust_Qadd_LOV"), "Cust_Name = 'Quick " & D.Tag & "'", "", DataViewRowState.CurrentRows)
                     Assert.Equal(1, Cust.Count)
                     Click(Button(Field(Lov, "Panel_Function"), "1520"))
                     Assert.True(Sales(Main).Visible)
                     Assert.Equal("Quick " & D.Tag, Label(Main, "Top_Txt_Table"))
                     GetType(Frm_Sales).GetField("Cfg_Kot_Print", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Sales(Main), 2)
                     Add_Item(Main, 1)
                     Search(Main, "", Keys.F6)
                     ' The takeaway ticket has order type 3, found by the new customer's code.
                     Assert.Equal(3, CInt(Value("Select Bill_Order_Type from Tran_Ticket_Head where Bill_Cust_Code = " & Cust(0)("Cust_Code"))))
                 End Sub)
    End Sub
#End Region

#Region "On-screen keys and button panels"
    <Fact>
    Public Sub The_On_Screen_Caps_Lock_Types_Capitals_As_Its_Keys_Show()
        Using Frm As New Form With {.ClientSize = New Size(800, 300)}
            ' A pad is built alone on a plain form, outside FrmMain.
            Dim Pad As New Cls_KeyPad With {.KeypadType = Cls_KeyPad.Enum_KeyPad_Type.Alpha, .Size = Frm.ClientSize}
            Frm.Controls.Add(Pad)
            Pad.On_CreateControl()
            Dim Typed As String = ""
            ' Every key the pad reports is appended, so the sequence of key presses can be read
            ' back.
            AddHandler Pad.Keypad_Text, Sub(Name As String, Data As String) Typed &= Data
            ' Keys are found by their Keys enum name. Caps Lock on, then A, then off, then B gives
            ' "Ab", as long as the pad starts with Caps Lock off.
            For Each Key As Keys In {Keys.CapsLock, Keys.A, Keys.CapsLock, Keys.B}
                Click(Pad.Controls(Key.ToString))
            Next
            Assert.Equal("Ab", Typed)
        End Using
    End Sub

    <Fact>
    Public Sub A_Button_Panel_Shows_Its_Pages_Again_When_More_Rows_Come_Than_Fit()
        ' The columns are untyped, so they are strings. Rows added later show in DefaultView,
        ' which the panel uses.
        Dim Notes As New DataTable
        Notes.Columns.Add("Kn_Code") : Notes.Columns.Add("Kn_Name")
        Notes.Rows.Add("1", "One")
        Using Frm As New Form With {.ClientSize = New Size(400, 300)}
            ' One row by two columns makes two buttons a page. Show_PageCount is False at the
            ' start.
            Dim Pan As New Cls_BtnPanel With {.Panel_Type = Enum_ButtonType.Kitchen_Notes, .DView = Notes.DefaultView, .Rows_Count = 1, .Columns_Count = 2, .Show_PageCount = False, .Size = Frm.ClientSize}
            Frm.Controls.Add(Pan)
            Frm.Show()
            Pan.On_CreateControl()
            ' Three rows no longer fit the two buttons of a page: the page bar comes back.
            Notes.Rows.Add("2", "Two") : Notes.Rows.Add("3", "Three")
            ' With three rows, two pages are needed, and the page bar shows again with two page
            ' buttons.
            Pan.Load_Controls()
            Assert.True(Pan.Controls("Flp_Page").Visible)
            Assert.Equal(2, Pan.Controls("Flp_Page").Controls.Count)
        End Using
    End Sub
#End Region

#Region "Rules: calculation, quantity, numbers"
    <Fact>
    Public Sub Calc_Total_Takes_Bill_Discount_Then_Adds_Exclusive_Tax_And_Service_Charge()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     Add_Item(Main, 3)
                     With Ticket(Main)
                         ' Discount and service charge are set as percentages on the ticket, and
                         ' Ticket_Calc_Header works out the totals again.
                         .Ticket_Dis_Perc = 10
                         .Ticket_SrvChrg_Perc = 5
                         .Ticket_Calc_Header()
                     End With
                     ' 100 less 10% is 90; 5% tax on it and a 5% charge on it make 99.00.
                     Assert.Equal("4.50", Grid(Main).Item("Tax_Amt", 0).Value)
                     Assert.Equal("10.00/4.50/99.00", Label(Main, "Bot_Txt_Discount") & "/" & Label(Main, "Bot_Txt_SrvChrg") & "/" & Label(Main, "Bot_Txt_Total"))
                     Search(Main, "", Keys.F6)
                     Dim Head As DataView = Saved()
                     ' The saved head matches the screen: net, discount, tax and service charge.
                     Assert.Equal("99.00/10.00/4.50/4.50", Format(Head(0)("Bill_Net_Amt"), "0.00") & "/" & Format(Head(0)("Bill_Cash_Disc1_Amt"), "0.00") & "/" & Format(Head(0)("Bill_Vat_Amt"), "0.00") & "/" & Format(Head(0)("Bill_SrvChrg_Amt"), "0.00"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Quantity_Keeps_The_Decimals_Of_The_Item()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     ' Tea has no decimals, so its 2.5 shows as 2. Rice has two, so it shows 2.50.
                     Search(Main, D.Item_Id(0) & ".2.5", Keys.Enter)
                     Search(Main, D.Item_Id(3) & ".2.5", Keys.Enter)
                     Assert.Equal("2/2.50", Grid(Main).Item("Qty", 0).Value & "/" & Grid(Main).Item("Qty", 1).Value)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Quantity_Keeps_A_Fraction_That_Starts_With_Zero()
        With_Pos(Sub(Main)
                     Open_Table(Main, 0)
                     ' "2.05" is kept as 2.05 and not read as 2.5.
                     Search(Main, D.Item_Id(3) & ".2.05", Keys.Enter)
                     Assert.Equal("2.05", Grid(Main).Item("Qty", 0).Value)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Saving_A_Ticket_Again_Keeps_Its_Numbers_And_Gives_The_New_Lines_A_New_Order()
        With_Pos(Sub(Main)
                     Dim Bill_No As Long = Save_Ticket(Main, 0, 0)
                     ' The reference number is read before the second save, to compare afterwards.
                     Dim Ref_No As Object = Value("Select Bill_Ref_No from Tran_Ticket_Head where Bill_No = " & Bill_No)
                     Open_Table(Main, 0)
                     Add_Item(Main, 1)
                     Search(Main, "", Keys.F6)
                     Assert.Equal(1, Saved().Count)
                     Assert.Equal(Ref_No, Saved()(0)("Bill_Ref_No"))
                     Dim Dtl As DataView = Lines(Bill_No)
                     ' Lines added in the second save get a later order number than those of the
                     ' first.
                     Assert.True(CLng(Dtl(1)("Bill_Ord_No")) > CLng(Dtl(0)("Bill_Ord_No")))
                     Assert.True(Counter("TicketOrder Number") >= CLng(Dtl(1)("Bill_Ord_No")))
                     ' The ticket shows its two orders, each under its own header.
                     Open_Table(Main, 0)
                     ' Every order has a header panel named Pan_Status_ in Pan_Fill, so two saves
                     ' make two headers.
                     Assert.Equal(2, Ticket(Main).Controls("Pan_Fill").Controls.OfType(Of Bp_Panel.Bp_Panel)().Count(Function(P) P.Name.StartsWith("Pan_Status_")))
                 End Sub)
    End Sub
#End Region

#Region "Stock check of the save"
    ''' <summary>8 of a loose item (type 9) weighing 250 draw 2 of its parent of 1000, which holds 1.</summary>
    <Fact>
    Public Sub Stock_Check_Lists_The_Parent_Short_Of_What_A_Loose_Item_Draws()
        ' The two new codes lie below Items, so Remove_Rows does not delete them. The Finally
        ' block removes them instead.
        Dim Child As Integer = D.Items(3) - 1, Parent As Integer = D.Items(3) - 2
        Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Type, Item_Weight, Item_Bulk_Code, Item_Allow_Neg, Item_Stock, Item_Status) values (" &
                    Child & ", 'C" & D.Tag & "', 'Loose " & D.Tag & "', 9, 250, " & Parent & ", 1, 0, 1), (" & Parent & ", 'B" & D.Tag & "', 'Bulk " & D.Tag & "', 5, 1000, 0, 0, 1, 1)")
        Try
            Using Grid As New Bp_Panel.Bp_dataGridView
                For Each Col As String In {"Sno", "UD_Id", "Name", "Code", "Item_Type", "Qty"}
                    Grid.Columns.Add(Col, Col)
                Next
                Grid.Rows.Add(1, "C" & D.Tag, "Loose " & D.Tag, Child, 9, 8)
                ' The (?s) option lets .* cross line breaks in the message. The parent is listed
                ' short by 2 (8 × 250 = 2000 = 2 × 1000).
                Assert.Matches("(?s)Stock not available.*Bulk " & D.Tag & " : Qty <B>2", Check_Stock_Exist(ClsTransaction.FromTransaction.Nt_None, Grid, "", 15, 0, ""))
            End Using
        Finally
            Con.Execute("Delete from Mast_Item where Item_Code in (" & Child & ", " & Parent & ")")
        End Try
    End Sub
#End Region

#Region "Hold and recall (no POS action calls it)"
    <Fact>
    Public Sub Hold_Takes_The_Next_Number_And_Recall_Ticks_The_Held_Box_Again()
        Dim Head As String = "", Dtl As String = "", Data As String = ""
        ' With_Pos is not used here, so the messages are cleared and the timer is started by the
        ' test itself.
        Messages.Clear()
        Using Pan As New Panel, Tmr As New Timer With {.Interval = 50}
            AddHandler Tmr.Tick, AddressOf Answer_Messages
            Tmr.Start()
            Dim Txt As New TextBox With {.Name = "TxtHoldRef", .Text = "Table 5"}
            ' The tag is passed on when the hold is recalled.
            Dim Chk As New CheckBox With {.Name = "ChkHoldParcel", .Tag = "ENABLEHOLDDATA", .Checked = True}
            Pan.Controls.AddRange({Txt, Chk})
            ' The values of the panel's controls go into Data, which is then held.
            Collect_All_Control_Value_2_Hold(Pan, Data)
            ' The held number is expected to be the next counter value.
            Dim No As Long = Counter("Hold Transaction") + 1
            Assert.True(Hold_Recall_Data(ClsTransaction.Transaction.nt_sales, 0, Nothing, "", Head, Dtl, Now, 12.5, "", Data, True))
            Assert.Equal(No, Counter("Hold Transaction"))
            ' The controls are cleared, so the recall must set them again.
            Txt.Text = "" : Chk.Checked = False
            Check_Temp_Save(Head, Dtl, ClsTransaction.Transaction.nt_sales)
            Fill_Hold_Data(Pan, Nothing, No, Head, Dtl, Data)
            ' The recall restores the text, ticks the box again and keeps its tag.
            Assert.Equal("Table 5/True/ENABLEHOLDDATA", Txt.Text & "/" & Chk.Checked & "/" & Chk.Tag)
        End Using
        Assert.Empty(Messages)
    End Sub
#End Region

End Class
