Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Sessions and day end (menu 3002): Frm_Session opened as FrmMain.Call_Menu opens it, its Start and
''' End buttons, and the settlement and item-wise reports it previews (Refresh) in its text box.
''' </summary>
Public Class SessionTests

#Region "Helpers"
    ''' <summary>
    ''' Drives the session screen through a FrmMain subclass whose OnLoad, OnActivated and OnShown
    ''' do nothing, so the window can be shown without its normal start-up. The helpers load role
    ''' and menu rights by reflection and open Frm_Session as an MDI child through Call_Menu.
    ''' Buttons and combo commits are raised through their protected On* methods, every message box
    ''' is answered by Sale_Fixture.Answer_Messages, and the preview text is read back. The day-end
    ''' test ends the shared open session and then creates a new one. The report tests clear a fixed
    ''' day and write two bills on it before checking the settlement and item-wise lines.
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

    ''' <summary>Clicks menu 3002 as the logged-in admin and hands the session screen to Use.</summary>
    Private Shared Sub With_Session_Form(ByVal Use As Action(Of Frm_Session))
        ' Connecting here means that callers such as the empty-period test work without calling
        ' Connect themselves.
        Sale_Fixture.Connect()
        Using Main As New Main_Window
            ' The two rights setters are private, so they are invoked by reflection on this
            ' instance, in this order, before any menu is called.
            For Each Name As String In {"Set_Role_Rights", "Set_Menu_Rights"}
                GetType(FrmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing)
            Next
            Main.Show()
            ' Any message that Call_Menu shows, such as a refusal, fails the test, and the
            ' answered texts joined by " | " become the failure text.
            Dim Seen As List(Of String) = Sale_Fixture.Answer_Messages(Sub() Main.Call_Menu(3002))
            Assert.True(Seen.Count = 0, String.Join(" | ", Seen))
            ' Single throws unless the menu opened exactly one Frm_Session child.
            Dim Frm As Frm_Session = Main.MdiChildren.OfType(Of Frm_Session)().Single()
            Try
                Use(Frm)
            Finally
                ' A successful Start closes the form by itself, as the start test asserts, so the
                ' form is disposed here only if it is still alive.
                If Not Frm.IsDisposed Then Frm.Dispose()
            End Try
        End Using
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal Frm As Form, ByVal Name As String) As T
        ' Find with True also searches nested containers. Single requires exactly one control of
        ' that name, and CType fails if that control is not a T.
        Return CType(Frm.Controls.Find(Name, True).Single(), T)
    End Function

    ''' <summary>Clicks a session-screen button; returns the messages it showed, each answered.</summary>
    Private Shared Function Click(ByVal Frm As Form, ByVal Name As String) As List(Of String)
        Dim Btn As Cls_Button = Ctl(Of Cls_Button)(Frm, Name)
        ' Invoking OnClick directly would raise Click even on a disabled button, so the button's
        ' Enabled state is asserted first to keep the test true to what a user can press.
        Assert.True(Btn.Enabled, Name & " is disabled")
        Return Sale_Fixture.Answer_Messages(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Btn, New Object() {EventArgs.Empty}))
    End Function

    ''' <summary>Picks "Period" from Dates to Dates (or the report type) as a user does, then Refresh.</summary>
    Private Shared Function Preview(ByVal Frm As Form, ByVal Report_Type As Integer, ByVal From_Date As Date, ByVal To_Date As Date) As String
        Dim Cmb_Type As ComboBox = Ctl(Of ComboBox)(Frm, "Cmb_Type")
        Dim Cmb_Period As ComboBox = Ctl(Of ComboBox)(Frm, "Cmb_Period")
        ' SelectionChangeCommitted is raised only by a user's pick, not by setting SelectedValue,
        ' so the test raises it through reflection. The value 6 is the Period entry that the
        ' summary names.
        Cmb_Type.SelectedValue = Report_Type
        Cmb_Period.SelectedValue = 6
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Cmb_Period, New Object() {EventArgs.Empty})
        ' The dates are set after the period has been committed, in the same order a user would
        ' follow.
        Ctl(Of DateTimePicker)(Frm, "Dtp_From_Date").Value = From_Date
        Ctl(Of DateTimePicker)(Frm, "Dtp_To_Date").Value = To_Date
        ' Refresh must show no message at all; the preview then holds the report text.
        Assert.Empty(Click(Frm, "Btn_Refresh"))
        Return Ctl(Of RichTextBox)(Frm, "Rtb_Preview").Text
    End Function

    ''' <summary>The preview's lines, spaces squeezed.</summary>
    Private Shared Function Report_Lines(ByVal Text As String) As List(Of String)
        ' Splits on LF only, and Trim removes any CR left by CRLF. Runs of spaces collapse to one,
        ' so "Sales      260.00" becomes "Sales 260.00".
        Return Split(Text, vbLf).Select(Function(L) System.Text.RegularExpressions.Regex.Replace(L.Trim, " +", " ")).ToList()
    End Function
#End Region

#Region "Start and end"
    <Fact>
    Public Sub Start_Session_Opens_A_Session_With_The_1900_Sentinels()
        Sale_Fixture.Connect()
        ' A closing time in the year 1900 marks a session as still open. Closing every such
        ' session lets Start be pressed.
        Con.Execute("Update Tran_Session_Head set Sess_Closing_Time = getdate() where year(Sess_Closing_Time) = 1900")
        ' For an empty table isnull gives 0, and appending "" lets Val read the value as text.
        Dim Last As Long = Val(Con.GetValue("Select isnull(max(Sess_Code), 0) from Tran_Session_Head") & "")
        With_Session_Form(Sub(F)
                              ' With no open session there is nothing to end.
                              Assert.False(Ctl(Of Cls_Button)(F, "Btn_End").Enabled)
                              Assert.Equal({"Session started successfully"}, Click(F, "Btn_Start"))
                              Assert.True(F.IsDisposed)
                          End Sub)
        ' After Start exactly one session is open, its code is above every earlier code, and its
        ' handover time still carries the 1900 mark.
        Dim Dv As DataView = Check_Session_Exist()
        Assert.Equal(1, Dv.Count)
        Assert.True(CLng(Dv(0)("Sess_Code")) > Last)
        Assert.Equal(1900, CDate(Dv(0)("Sess_Handover_Time")).Year)
        Assert.Equal(Login_Id, Dv(0)("Sess_User_Id").ToString)
    End Sub

    <Fact>
    Public Sub End_Session_Is_Refused_While_A_Ticket_Is_Open_And_Closes_The_Day_Once_Settled()
        Sale_Fixture.Connect()
        ' Ensures there is a session to end, because another test may have left none.
        If Check_Session_Exist().Count = 0 Then Create_Session(Now.Date, Till_Name, Login_Id)
        Sale_Fixture.Without_Other_Tickets(
            Sub()
                ' Ticket -9701 with two teas is the only open ticket inside Without_Other_Tickets.
                ' That is why the label counts 1 and both buttons are disabled.
                Sale_Fixture.Ticket(-9701, (Sale_Fixture.Tea, 2D))
                With_Session_Form(Sub(F)
                                      Assert.False(Ctl(Of Cls_Button)(F, "Btn_End").Enabled)
                                      Assert.False(Ctl(Of Cls_Button)(F, "Btn_Start").Enabled)
                                      Assert.Contains("There are 1 open ticket's", Ctl(Of Label)(F, "Lbl_Pend").Text)
                                  End Sub)
                ' With the ticket gone, End becomes available.
                Sale_Fixture.Delete_Bill(-9701)
                ' The code is read now because Check_Session_Exist returns no rows once the day
                ' has been closed.
                Dim Sess_Code As Long = Check_Session_Exist()(0)("Sess_Code")
                ' Setting the ticket order counter to 5 makes the reset to 0 at day end visible at
                ' the last assertion.
                Set_RefNum("TicketOrder Number", 5)
                With_Session_Form(Sub(F) Assert.Equal({"Session end successfully"}, Click(F, "Btn_End")))
                Assert.NotEqual(1900, CDate(Con.GetValue("Select Sess_Closing_Time from Tran_Session_Head where Sess_Code = " & Sess_Code)).Year)
                Assert.Equal(0, Check_Session_Exist().Count)
                Assert.Equal(0L, CLng(Con.GetValue("Select Ref_Number from Ref_Number where Ref_Type = 'TicketOrder Number'")))
            End Sub)
        ' Other tests sell in an open session.
        Create_Session(Now.Date, Till_Name, Login_Id)
    End Sub
#End Region

#Region "Reports"
    ''' <summary>
    ''' Two bills on a day of their own: cash 198.00 (220.00 less 10 %, 200.00 handed over) and card
    ''' 40.00.
    ''' </summary>
    Private Shared ReadOnly Report_Day As Date = New Date(2001, 1, 1)

    ''' <summary>
    ''' Clearing the day first keeps the report sums to exactly these two bills, whatever earlier
    ''' runs wrote.
    ''' </summary>
    Private Shared Sub Two_Bills()
        Sale_Fixture.Clear_Day(Report_Day)
        Sale_Fixture.Bill(-9711, Report_Day, 0, 10, {(Sale_Fixture.Tea, 2D, 20D), (Sale_Fixture.Paneer, 1D, 180D)}, {(1, 1, 198D, 200D)})
        Sale_Fixture.Bill(-9712, Report_Day, 0, 0, {(Sale_Fixture.Soda, 1D, 40D)}, {(4, 4, 40D, 0D)})
    End Sub

    <Fact>
    Public Sub Session_Report_Previews_Sales_Discounts_Tenders_Users_And_Categories()
        Sale_Fixture.Connect()
        Two_Bills()
        With_Session_Form(Sub(F)
                              Dim Text As String = Preview(F, 0, Report_Day, Report_Day)
                              ' The figures work out as follows: 220 + 40 = 260 sales, 10 % of 220
                              ' = 22 discount, and 238 total. Cash is 198/238 = 83.19 % and card
                              ' is 40/238 = 16.81 %. Per KOT, 238/2 = 119. PT Food is 180 less 10
                              ' % = 162, which is 162/238 = 68.07 %.
                              Assert.Contains("Sales 260.00", Report_Lines(Text))
                              Assert.Contains("(-) Cash Discount 22.00", Report_Lines(Text))
                              Assert.Contains("Total Sales 238.00", Report_Lines(Text))
                              Assert.Contains("Cash %83.19 198.00", Report_Lines(Text))
                              Assert.Contains("Card %16.81 40.00", Report_Lines(Text))
                              Assert.Contains("Administrator 238.00", Report_Lines(Text))
                              Assert.Contains("KOT Count 2", Report_Lines(Text))
                              Assert.Contains("Sales Total/KOT Count 119.00", Report_Lines(Text))
                              Assert.Contains("PT Food %68.07 162.00", Report_Lines(Text))
                          End Sub)
    End Sub

    <Fact>
    Public Sub Item_Report_Previews_Categories_And_Items_With_Totals_And_Shares()
        Sale_Fixture.Connect()
        Two_Bills()
        With_Session_Form(Sub(F)
                              Dim Text As String = Preview(F, 1, Report_Day, Report_Day)
                              Assert.Contains("Sales by Category", Text)
                              ' Amount shares beside the amounts (162.00 and 76.00 after the 10 %), then
                              ' quantity shares beside the quantities (1 and 3).
                              Assert.Contains("PT Food %68.07 162.00", Report_Lines(Text))
                              ' PT Drinks is 36 (two teas at 20, less 10 %) + 40 soda = 76, which
                              ' is 76/238 = 31.93 %.
                              Assert.Contains("PT Drinks %31.93 76.00", Report_Lines(Text))
                              ' By quantity, 3 drinks out of 4 items is 75.00 %. PT Tea then lists
                              ' 2 units worth 36.00.
                              Assert.Contains("PT Drinks %75.00 3.00", Report_Lines(Text))
                              Assert.Contains("PT Tea 2.00 36.00", Report_Lines(Text))
                          End Sub)
    End Sub

    <Fact>
    Public Sub Item_Report_Runs_On_Its_Own_Print_Object()
        ' The item report frees the settlement views too, which a fresh print object never loaded.
        Sale_Fixture.Connect()
        ' Runs the report directly with preview and DOS-mode printing, with no screen. Any message
        ' it shows fails the test.
        Dim Print_Cls As New Cls_Print With {.Print_RefNo = 0, .Print_FromDate = Report_Day, .Print_ToDate = Report_Day, .Print_Pending_Due = False, .Print_Preview = True, .DosMode_Print = True, .Print_Job_Id = 1}
        Assert.Empty(Sale_Fixture.Answer_Messages(Sub() Print_Cls.Print_Session_Item_Report()))
    End Sub

    <Fact>
    Public Sub Both_Reports_Print_A_Company_Name_Wider_Than_The_Slip()
        Sale_Fixture.Connect()
        Dim Name As String = "ElviLin Restaurant And Banquet Hall Private Limited"
        ' Both reports write SesSettlement.txt in the program folder. The file is deleted before
        ' each run, so the check reads only that run's output.
        For Each Report As Action(Of Cls_Print) In {Sub(P As Cls_Print) P.Print_Session_Settlement(), Sub(P As Cls_Print) P.Print_Session_Item_Report()}
            IO.File.Delete(MyappPath & "\SesSettlement.txt")
            Dim Print_Cls As New Cls_Print With {.Print_CompName = Name, .Print_RefNo = 0, .Print_FromDate = Report_Day, .Print_ToDate = Report_Day, .Print_Pending_Due = False, .Print_Preview = True, .DosMode_Print = True, .Print_Job_Id = 1}
            Assert.Empty(Sale_Fixture.Answer_Messages(Sub() Report(Print_Cls)))
            Assert.Contains(Name, Sale_Fixture.Printed_Text("SesSettlement.txt"))
        Next
    End Sub

    <Fact>
    Public Sub Session_Report_Of_A_Period_Without_Sales_Shows_No_Totals()
        ' Nothing is sold on 1 January 1990, so the header and date range print but no line
        ' containing "Total" does.
        With_Session_Form(Sub(F)
                              Dim Text As String = Preview(F, 0, New Date(1990, 1, 1), New Date(1990, 1, 1))
                              Assert.Contains("01/01/1990 to 01/01/1990", Text)
                              Assert.DoesNotContain("Total", Text)
                              Assert.Contains("*** Session Report ***", Text)
                          End Sub)
    End Sub
#End Region

End Class
