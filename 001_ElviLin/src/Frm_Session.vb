''' <summary>
''' Runs the point-of-sale session screen: a left pane previews session reports and a right pane
''' starts or ends the till session. Load builds every control through the read-only properties,
''' fills the three combo boxes from small SQL queries, checks for an open session and then triggers
''' a Refresh so the first preview appears. The period combo switches between a session list and a
''' pair of date pickers. PrintBill copies those choices into the shared Cls_Print instance and, for
''' previews, loads the resulting text file into the RichTextBox. Starting or ending a session
''' writes to the database and then closes the form.
''' </summary>
Public Class Frm_Session

    ''' <summary>
    ''' Supplies colours for the form, the preview box and the End button. Load sets UserColourTheme
    ''' before any control is built, so the property getters read the chosen theme.
    ''' </summary>
    Dim MyTheme As New Cls_ColorTheme
    ''' <summary>
    ''' One print object serves every Refresh and Print for the form's lifetime. A property that a
    ''' call does not set keeps its value from the previous call, such as Print_FromDate when the
    ''' period is By Session.
    ''' </summary>
    Dim Bill_PrintCls As New Cls_Print

    ''' <summary>
    ''' These values double as the Code column that SetPeriod writes into Cmb_Period, so
    ''' SelectedValue can be compared directly against them. PrintBill tests the literal 0 for
    ''' Session.
    ''' </summary>
    Private Enum Report_Period As Integer
        Session = 0
        Today_Date = 1
        Yesterday_Date = 2
        This_Month = 3
        Past_Month = 4
        This_Year = 5
        Period = 6
    End Enum

#Region " Form Control "

    ''' <summary>
    ''' Each getter builds a new control, stores it in the matching field and returns it, so reading
    ''' a property twice would create a second control. Load reads each one exactly once, and the
    ''' rest of the form works through the fields. Pan_Left takes 70% of the client width: a
    ''' 1000-pixel client gives 700, leaving 300 for Pan_Right.
    ''' </summary>
    Private ReadOnly Property _Pan_Left() As Object
        Get
            Pan_Left = New Bp_Panel.Bp_Panel
            With Pan_Left
                .Name = "Pan_Left"
                .BorderStyle = BorderStyle.FixedSingle
                .Width = ClientSize.Width * (0.7)
                .Dock = DockStyle.Left
            End With
            Return Pan_Left
        End Get
    End Property

    Private ReadOnly Property _Pan_Top() As Object
        Get
            Pan_Top = New Bp_Panel.Bp_Panel
            With Pan_Top
                .Name = "Pan_Top"
                .BorderStyle = BorderStyle.FixedSingle
                .Height = 75
                .Dock = DockStyle.Top
            End With
            Return Pan_Top
        End Get
    End Property

    Private ReadOnly Property _Cmb_Type() As Object
        Get
            Cmb_Type = New ComboBox
            With Cmb_Type
                .Name = "Cmb_Type"
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Height = 40
                ' Cmb_Type sits at 10,10. The next combo starts at 10+150+6 = 166 and Cmb_Session
                ' at 166+120+6 = 292.
                .Top = 10
                .Left = 10
                .Width = 150
                .DropDownStyle = ComboBoxStyle.DropDownList
                ' All three combos share these handlers. Enter moves focus on, and a committed
                ' choice changes the layout only for Cmb_Period.
                AddHandler .SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            Return Cmb_Type
        End Get
    End Property

    Private ReadOnly Property _Cmb_Period() As Object
        Get
            Cmb_Period = New ComboBox
            With Cmb_Period
                .Name = "Cmb_Period"
                .Font = Cmb_Type.Font
                .Height = Cmb_Type.Height
                .Top = Cmb_Type.Top
                .Left = Cmb_Type.Left + Cmb_Type.Width + 6
                .Width = 120
                .DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            Return Cmb_Period
        End Get
    End Property

    Private ReadOnly Property _Cmb_Session() As Object
        Get
            Cmb_Session = New ComboBox
            With Cmb_Session
                .Name = "Cmb_Session"
                .Font = Cmb_Type.Font
                .Height = Cmb_Type.Height
                .Top = Cmb_Type.Top
                .Left = Cmb_Period.Left + Cmb_Period.Width + 6
                .Width = 350
                .DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            Return Cmb_Session
        End Get
    End Property

    Private ReadOnly Property _Dtp_From_Date() As Object
        Get
            ' The date pickers share Cmb_Session's slot (left 292, with the To picker at 292+125 =
            ' 417) and start hidden. The period handler shows either the session list or the
            ' pickers, never both.
            Dtp_From_Date = New DateTimePicker
            With Dtp_From_Date
                .Name = "Dtp_From_Date"
                .Font = Cmb_Session.Font
                .Height = Cmb_Session.Height
                .Top = Cmb_Session.Top
                .Left = Cmb_Session.Left
                .Width = 125
                .Value = Date.Today
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Visible = False
            End With
            Return Dtp_From_Date
        End Get
    End Property

    Private ReadOnly Property _Dtp_To_Date() As Object
        Get
            Dtp_To_Date = New DateTimePicker
            With Dtp_To_Date
                .Name = "Dtp_To_Date"
                .Font = Dtp_From_Date.Font
                .Height = Dtp_From_Date.Height
                .Top = Dtp_From_Date.Top
                .Left = Dtp_From_Date.Left + Dtp_From_Date.Width
                .Width = 125
                .Value = Date.Today
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Visible = False
            End With
            Return Dtp_To_Date
        End Get
    End Property

    Private ReadOnly Property _Btn_Print() As Object
        Get
            Btn_Print = New Cls_Button
            With Btn_Print
                .Name = "Btn_Print"
                .AutoSize = False
                .Width = 120
                .Height = Cmb_Session.Height
                ' Placed 3 pixels in from Pan_Top's bottom-right corner, using the panel's client
                ' size at build time. No Anchor is set, so the button keeps this position if the
                ' panel later changes width.
                .Top = Pan_Top.ClientSize.Height - .Height - 3
                .Left = Pan_Top.ClientSize.Width - .Width - 3
                .Button_Type = Enum_ButtonType.Normal
                .Label_Text = "Print"
                .Font = New Font("Verdana", 10, FontStyle.Regular)
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(0, 150, 150)
                .BackColour_2 = Color.FromArgb(0, 60, 60)
                .ForeColour = Color.White
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Print
        End Get
    End Property


    Private ReadOnly Property _Btn_Refresh() As Object
        Get
            Btn_Refresh = New Cls_Button
            With Btn_Refresh
                .Name = "Btn_Refresh"
                .AutoSize = False
                .Width = Btn_Print.Width
                .Height = Btn_Print.Height
                .Top = Btn_Print.Top
                ' Refresh sits immediately left of Print with a 6-pixel gap, so Btn_Print must be
                ' built first.
                .Left = Btn_Print.Left - .Width - 6
                .Button_Type = Btn_Print.Button_Type
                .Label_Text = "Refresh"
                .Font = Btn_Print.Font
                .Item_Position = Btn_Print.Item_Position
                .BackColour_1 = Color.FromArgb(0, 150, 150)
                .BackColour_2 = Color.FromArgb(0, 60, 60)
                .ForeColour = Color.White
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Refresh
        End Get
    End Property
    Private ReadOnly Property _Rtb_Preview() As Object
        Get
            Rtb_Preview = New RichTextBox
            With Rtb_Preview
                .Name = "Rtb_Preview"
                .Dock = DockStyle.Fill
                .Font = New Font("Courier new", 9, FontStyle.Regular)
                .ReadOnly = True
                .BackColor = MyTheme.UserColourTextBackColor
            End With
            Return Rtb_Preview
        End Get
    End Property

    Private ReadOnly Property _Pan_Right() As Object
        Get
            Pan_Right = New Bp_Panel.Bp_Panel
            With Pan_Right
                .Name = "Pan_Right"
                .BorderStyle = BorderStyle.FixedSingle
                ' Takes whatever width Pan_Left left over, so Pan_Left must be built first.
                .Width = ClientSize.Width - Pan_Left.Width
                .Dock = DockStyle.Right
                .BringToFront()
            End With
            Return Pan_Right
        End Get
    End Property

    Private ReadOnly Property _Lbl_Session() As Object
        Get
            Lbl_Session = New Label
            With Lbl_Session
                .Name = "Lbl_Session"
                .Height = 30
                .AutoSize = True
                .Dock = DockStyle.Top
                .Font = New Font("Arial Narrow", 16, FontStyle.Regular)
                .Text = "Start Session to enable POS"
                ' The default prompt is kept in Tag so Verify_Session can restore it before
                ' rebuilding the label.
                .Tag = .Text
                .TextAlign = ContentAlignment.MiddleLeft
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            Return Lbl_Session
        End Get
    End Property

    Private ReadOnly Property _Btn_Start() As Object
        Get
            Btn_Start = New Cls_Button
            With Btn_Start
                .Name = "Btn_Start"
                .AutoSize = False

                .Height = 90
                .Dock = DockStyle.Top

                .Button_Type = Enum_ButtonType.Normal
                .Label_Text = "Start Session"
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(0, 150, 0)
                .BackColour_2 = Color.FromArgb(0, 60, 0)
                .ForeColour = Color.White
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Start
        End Get
    End Property

    Private ReadOnly Property _Btn_End() As Object
        Get
            Btn_End = New Cls_Button
            With Btn_End
                .Name = "Btn_End"
                ' Copies size and docking from Btn_Start, so Btn_Start must exist before this
                ' getter runs.
                .AutoSize = Btn_Start.AutoSize
                .Height = Btn_Start.Height
                .Dock = Btn_Start.Dock
                .Button_Type = Btn_Start.Button_Type
                .Label_Text = "End Session"
                .Font = Btn_Start.Font
                .Item_Position = Btn_Start.Item_Position
                .BackColour_1 = MyTheme.UserColourMenuBackColor1
                .BackColour_2 = MyTheme.UserColourMenuBackColor2
                .ForeColour = MyTheme.UserColourMenuForeColor
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_End
        End Get
    End Property

    Private ReadOnly Property _Btn_Exit() As Object
        Get
            ' Exit matches none of the named branches in Obj_Button_Selected, so it only reaches
            ' the close and dispose at the end of that handler.
            Btn_Exit = New Cls_Button
            With Btn_Exit
                .Name = "Btn_Exit"
                .AutoSize = Btn_Start.AutoSize
                .Height = Btn_Start.Height
                .Dock = DockStyle.Bottom
                .Button_Type = Btn_Start.Button_Type
                .Label_Text = "Exit"
                .Font = Btn_Start.Font
                .Item_Position = Btn_Start.Item_Position
                .BackColour_1 = Color.Red
                .BackColour_2 = Color.DarkRed
                .ForeColour = Color.White
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Exit
        End Get
    End Property

    Private ReadOnly Property _Lbl_Pend() As Object
        Get
            Lbl_Pend = New Label
            With Lbl_Pend
                .Name = "Lbl_Pend"
                ' Stays empty unless Verify_Session finds open tickets during a running session.
                .Height = 60
                .AutoSize = True
                .Dock = DockStyle.Top
                .Font = New Font("Arial Narrow", 16, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
                .BackColor = Color.Transparent
                .ForeColor = Color.OrangeRed
            End With
            Return Lbl_Pend
        End Get
    End Property
#End Region

    Public Sub New()
        ' Double buffering makes the form paint through an off-screen buffer while the gradient
        ' buttons and docked panels redraw.
        Me.DoubleBuffered = True
    End Sub

    Private Sub Frm_Session_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Mono maximizes an MDI child only after it is shown, and the panels below are sized from the
        ' client area, so the form first takes the size of its parent's client area.
        If Me.MdiParent IsNot Nothing Then Me.Size = Me.MdiParent.Controls.OfType(Of MdiClient)().First().ClientSize
        MyTheme.UserColourTheme = Def_MyColour

        Me.BackColor = MyTheme.UserColourTextBackColor

        ' Pan_Right's width is computed from Pan_Left.Width, so the left panel is added first.
        Me.Controls.Add(_Pan_Left)
        Me.Controls.Add(_Pan_Right)

        ' The Fill preview is added before the Top panel. WinForms docks controls from the back of
        ' the z-order, so Pan_Top claims its 75-pixel strip first and the preview fills what
        ' remains.
        Pan_Left.Controls.Add(_Rtb_Preview)
        Pan_Left.Controls.Add(_Pan_Top)

        Pan_Top.Controls.Add(_Cmb_Type)
        Pan_Top.Controls.Add(_Cmb_Period)
        Pan_Top.Controls.Add(_Cmb_Session)
        Pan_Top.Controls.Add(_Dtp_From_Date)
        Pan_Top.Controls.Add(_Dtp_To_Date)

        Pan_Top.Controls.Add(_Btn_Print)
        Btn_Print.On_CreateControl()

        Pan_Top.Controls.Add(_Btn_Refresh)
        Btn_Refresh.On_CreateControl()

        Pan_Right.Controls.Add(_Lbl_Session)
        Pan_Right.Controls.Add(_Btn_Start)
        Btn_Start.On_CreateControl()
        Pan_Right.Controls.Add(_Btn_End)
        Btn_End.On_CreateControl()
        Pan_Right.Controls.Add(_Btn_Exit)
        Btn_Exit.On_CreateControl()
        Pan_Right.Controls.Add(_Lbl_Pend)

        ' Moving these three to the front makes them dock after Lbl_Session. The panel then reads,
        ' top to bottom: session label, Start, End, pending-ticket label, with Exit docked at the
        ' bottom.
        Btn_Start.BringToFront()
        Btn_End.BringToFront()

        Lbl_Pend.BringToFront()

        ' The combos are filled before Verify_Session and the initial refresh, because PrintBill
        ' reads Cmb_Type, Cmb_Period and Cmb_Session and the picker state that SetPeriod sets up.
        SetType()
        SetPeriod()
        SetSession()
        Verify_Session()

        ' Calls the Refresh branch directly so the form opens with a preview. The DataView
        ' argument is not read by the handler.
        Obj_Button_Selected(Btn_Refresh, New DataView)
    End Sub

    Private Sub Obj_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress keeps Enter from reaching the control, and the sent Tab moves
                ' focus to the next control, so Enter walks through the selectors.
                e.SuppressKeyPress = True
                e.Handled = True
                SendKeys.Send("{tab}")
            End If
        Catch Ex As Exception
            ShowErrorMsg(Ex.Message, Me.Name & " - Obj_KeyDown")
        End Try
    End Sub

    Private Sub Obj_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Cmb_obj As ComboBox = DirectCast(sender, ComboBox)
        ' Only Cmb_Period changes anything here. Commits on the other combos, and the calls from
        ' SetType and SetSession that pass Cmb_Type, go through without effect.
        If Cmb_obj.Name = Cmb_Period.Name Then
            If Cmb_obj.SelectedValue = Report_Period.Session Then
                Cmb_Session.Visible = True
                Dtp_From_Date.Visible = False
                Dtp_To_Date.Visible = False
            Else
                Cmb_Session.Visible = False
                Dtp_From_Date.Visible = True
                Dtp_To_Date.Visible = True
            End If

            ' Every period first resets both pickers to today and locks them. Only Period unlocks
            ' them for manual entry, while By Session and Today keep today's date.
            Dtp_From_Date.Value = Date.Today
            Dtp_To_Date.Value = Date.Today
            Dtp_From_Date.TabStop = False
            Dtp_To_Date.TabStop = False
            Dtp_From_Date.Enabled = False
            Dtp_To_Date.Enabled = False
            If Cmb_obj.SelectedValue = Report_Period.Today_Date Then
                Dtp_From_Date.Value = Date.Today
                Dtp_To_Date.Value = Date.Today
            ElseIf Cmb_obj.SelectedValue = Report_Period.Yesterday_Date Then
                Dtp_From_Date.Value = Date.Today.AddDays(-1)
                Dtp_To_Date.Value = Date.Today.AddDays(-1)
            ElseIf Cmb_obj.SelectedValue = Report_Period.This_Year Then
                ' Subtracting DayOfYear-1 days lands on the year's first day: on day 74 it
                ' subtracts 73.
                Dtp_From_Date.Value = Date.Today.AddDays((Date.Today.DayOfYear - 1) * -1)
                Dtp_To_Date.Value = Date.Today
            ElseIf Cmb_obj.SelectedValue = Report_Period.This_Month Then
                ' Dtp_From_Date was just set to today, so this gives the first of the current
                ' month: on the 20th it subtracts 19 days.
                Dtp_From_Date.Value = Dtp_From_Date.Value.AddDays((Date.Today.Day - 1) * -1)
                Dtp_To_Date.Value = Date.Today
            ElseIf Cmb_obj.SelectedValue = Report_Period.Past_Month Then
                ' The start is the first of the current month moved back one month. The end is
                ' today's day number in the previous month, so on the 20th the range runs from the
                ' 1st to the 20th of last month. AddMonths clamps to the shorter month, so the
                ' 31st maps to the 30th when the previous month has 30 days.
                Dtp_From_Date.Value = Dtp_From_Date.Value.AddDays((Date.Today.Day - 1) * -1).AddMonths(-1)
                Dtp_To_Date.Value = Date.Today.AddMonths(-1)
            ElseIf Cmb_obj.SelectedValue = Report_Period.Period Then
                Dtp_From_Date.TabStop = True
                Dtp_To_Date.TabStop = True
                Dtp_From_Date.Enabled = True
                Dtp_To_Date.Enabled = True
            End If
        End If
        Cmb_obj = Nothing
    End Sub

    ''' <summary>
    ''' One handler serves all five buttons by comparing the late-bound sender's Name. Refresh and
    ''' Print render and return early, while Start, End and Exit fall through to closing and
    ''' disposing the form.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal sender As Object, ByVal Dv As DataView)
        Dim Ref_No As String
        Dim Trans_Id As Object
        Dim MyDataView As New DataView

        Try

            If sender.name = Btn_Refresh.Name Then
                ' Refresh asks for a DOS-mode preview, which makes PrintBill load the text file
                ' into Rtb_Preview. Print uses the same mode without preview, so the box is left
                ' unchanged.
                PrintBill(False, True, True)
                Exit Sub
            End If

            If sender.name = Btn_Print.Name Then
                PrintBill(False, False, True)
                Exit Sub
            End If

            ' Fetched before the branches, but only the End branch reads it, taking Sess_Code from
            ' the first row. Verify_Session disables Btn_End when this view is empty.
            MyDataView = Check_Session_Exist()
            If sender.name = Btn_Start.Name Then

                Ref_No = Create_Session(Now.Date, Till_Name, Login_Id)

                ' Create_Session returns a string. When the part before the first "=" is "Error"
                ' in any letter case, the part after it is shown; otherwise a success message is
                ' shown.
                Trans_Id = Split(Ref_No, "=")
                If Trans_Id(0).ToString.ToUpper = "Error".ToUpper Then
                    Bp_Confirm(Trans_Id(1).ToString, "Session", MessageBoxIcon.Information)
                Else
                    Bp_Confirm("<FONT=ARIAL NARROW><SIZE=14><B>Session started successfully</B></SIZE></FONT>", "Session", MessageBoxIcon.Information)
                End If

            ElseIf sender.name = Btn_End.Name Then
                ' Val turns the code into a number, so an empty value becomes 0. The closing time
                ' comes from the server's getdate, and SetSession later shows it in the session
                ' list.
                Sql = "Update Tran_Session_Head set Sess_Closing_Time = getdate() where Sess_Code = " & Val(MyDataView(0)("Sess_Code") & "")
                Con.Execute(Sql)
                Set_RefNum("TicketRef Number", 0)
                Set_RefNum("TicketOrder Number", 0)
                Bp_Confirm("<FONT=ARIAL NARROW><SIZE=14><B>Session end successfully</B></SIZE></FONT>", "Session", MessageBoxIcon.Information)
            End If

            ' Every path that reaches here (Start, End, Exit) closes the form, so the screen must
            ' be reopened to see the new session state.
            Me.Close()
            Me.Dispose()

        Catch Ex As Exception
            ShowErrorMsg("", "Obj_Button_Selected", Ex)
        End Try
    End Sub

    Private Sub Verify_Session()
        Dim Tot_Minutes As String
        Dim PendTkt_Cnt As Integer
        Dim MyDataView As New DataView
        Dim MyTimeSpan As TimeSpan
        Dim CurrentTime As Date

        Try

            ' Restoring the Tag text first means the default prompt shows when no session exists,
            ' and each run rebuilds the label rather than appending to it.
            Lbl_Session.Text = Lbl_Session.Tag

            MyDataView = Check_Session_Exist()
            ' An empty view means no session, and only End is disabled. Otherwise Start is
            ' disabled and the elapsed time since Sess_Start_Time is shown.
            If MyDataView.Count = 0 Then
                Btn_End.Enabled = False
            Else
                Btn_Start.Enabled = False

                CurrentTime = GetSqlDateTime()
                ' Both times go through ToString and Date.Parse before subtracting. The span is
                ' then split into its day, hour and minute components.
                MyTimeSpan = (Date.Parse(CurrentTime.ToString) - Date.Parse(MyDataView(0)("Sess_Start_Time") & ""))
                Tot_Minutes = "00min"

                ' These three checks keep the longest form that applies: 45 minutes gives "45min",
                ' 2 h 0 min gives "02hr 00min", and 1 day 3 h 7 min gives "01day 03hr 07min".
                ' Anything under a minute stays "00min". Hours and Minutes are components (0-23
                ' and 0-59), not totals.
                If Val(MyTimeSpan.Minutes) > 0 Then
                    Tot_Minutes = Format(MyTimeSpan.Minutes, "#00") & "min"
                End If

                If Val(MyTimeSpan.Hours) > 0 Then
                    Tot_Minutes = Format(MyTimeSpan.Hours, "#00") & "hr " & Format(MyTimeSpan.Minutes, "#00") & "min"
                End If
                If Val(MyTimeSpan.Days) > 0 Then
                    Tot_Minutes = Format(MyTimeSpan.Days, "#00") & "day " & Format(MyTimeSpan.Hours, "#00") & "hr " & Format(MyTimeSpan.Minutes, "#00") & "min"
                End If

                Lbl_Session.Text = "Session Date : " & Format(MyDataView(0)("Sess_Start_Time"), "dd/MM/yyyy")
                Lbl_Session.Text += vbLf & "Session Time : " & Format(MyDataView(0)("Sess_Start_Time"), "hh:mm:ss tt")
                Lbl_Session.Text += vbLf & "Tot Work Time : " & Tot_Minutes
            End If
            ' Both outcomes get one blank line above and two below.
            Lbl_Session.Text = vbLf & Lbl_Session.Text & vbLf & vbLf

            With Lbl_Pend
                ' Pending tickets are only counted while a session runs. Any open ticket disables
                ' both session buttons, so that session cannot be ended from this screen.
                If MyDataView.Count > 0 Then
                    PendTkt_Cnt = Check_Pend_Ticket()
                    If Val(PendTkt_Cnt) > 0 Then
                        Btn_Start.Enabled = False
                        Btn_End.Enabled = False
                        .Text = "There are " & Val(PendTkt_Cnt) & " open ticket's" & vbLf & "Cant end session while tickets open"
                    End If
                End If
            End With

        Catch Ex As Exception
            ShowErrorMsg("", "Check_Session_Exist", Ex)
        End Try
    End Sub

    Private Sub SetType()
        Dim dv As New DataView
        Try
            ' This constant two-row query supplies the report types. Code 0 selects the settlement
            ' report and 1 the item-wise report, matching the test in PrintBill.
            Sql = "Select 0 as Code, 'Session Report' as Name"
            Sql += " union all "
            Sql += "Select 1 as Code, 'Item wise Report' as Name"
            ' All three Set methods refill the same DataSet table name. Each builds its DataView
            ' right after its own fill, so the view holds that method's rows.
            Con.Remove_DataTable("Session_Report_Type", False)
            Con.Fill_DataSet(Sql, "Session_Report_Type", False)
            dv = New DataView(Con.Con_DataSet.Tables("Session_Report_Type"), "", "Code", DataViewRowState.CurrentRows)
            With Cmb_Type
                .DisplayMember = "Name"
                .ValueMember = "Code"
                .DataSource = dv
                .SelectedIndex = 0
            End With
            Obj_SelectionChangeCommitted(Cmb_Type, New System.EventArgs())

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "SetType", ex)
        End Try
    End Sub

    Private Sub SetPeriod()
        Dim dv As New DataView
        Try
            ' The enum values are written into the query as the Code column, so each row's value
            ' equals its enum member, and the view sorts the list by it.
            Sql = "Select " & Report_Period.Session & " as Code, 'By Session' as Name"
            Sql += " union all "
            Sql += "Select " & Report_Period.Today_Date & " as Code, 'Today' as Name"
            Sql += " union all "
            Sql += "Select " & Report_Period.Yesterday_Date & " as Code, 'Yesterday' as Name"
            Sql += " union all "
            Sql += "Select " & Report_Period.This_Month & " as Code, 'This Month' as Name"
            Sql += " union all "
            Sql += "Select " & Report_Period.Past_Month & " as Code, 'Past Month' as Name"
            Sql += " union all "
            Sql += "Select " & Report_Period.This_Year & " as Code, 'This Year' as Name"
            Sql += " union all "
            Sql += "Select " & Report_Period.Period & " as Code, 'Period' as Name"
            Con.Remove_DataTable("Session_Report_Type", False)
            Con.Fill_DataSet(Sql, "Session_Report_Type", False)
            dv = New DataView(Con.Con_DataSet.Tables("Session_Report_Type"), "", "Code", DataViewRowState.CurrentRows)
            With Cmb_Period
                .DisplayMember = "Name"
                .ValueMember = "Code"
                .DataSource = dv
                .SelectedIndex = 0
            End With
            ' Applies the default By Session choice: shows Cmb_Session, hides the pickers and sets
            ' both to today.
            Obj_SelectionChangeCommitted(Cmb_Period, New System.EventArgs())

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "SetPeriod", ex)
        End Try
    End Sub

    Private Sub SetSession()
        Dim dv As New DataView
        Try
            Sql = "Select Sess_Code as Code"
            ' Style 107 gives a month-name date, and style 108 cut to 5 characters gives hours and
            ' minutes. Each entry reads start date and time, " - ", then the closing date and
            ' time.
            Sql += ", CONVERT(VARCHAR(20), Sess_Start_Time ,107) + ' ' + CONVERT(VARCHAR(5), Sess_Start_Time ,108) "
            Sql += " + ' - '"
            ' Rows whose closing time falls in year 1900 show nothing after the dash. Sessions
            ' ended through Btn_End carry the server time and show it.
            Sql += " + case when year(Sess_Closing_Time)= 1900 then '' else CONVERT(VARCHAR(20), Sess_Closing_Time ,107) + ' ' + CONVERT(VARCHAR(5), Sess_Closing_Time,108) end as Name"
            Sql += " from tran_session_head"
            ' Newest code first, so index 0 holds the highest Sess_Code. PrintBill relies on index
            ' 0 when setting Print_Pending_Due.
            Sql += " Order by Sess_Code desc"

            Con.Remove_DataTable("Session_Report_Type", False)
            Con.Fill_DataSet(Sql, "Session_Report_Type", False)
            dv = New DataView(Con.Con_DataSet.Tables("Session_Report_Type"), "", "", DataViewRowState.CurrentRows)
            With Cmb_Session
                .DisplayMember = "Name"
                .ValueMember = "Code"
                .DataSource = dv
                If dv.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End With
            Obj_SelectionChangeCommitted(Cmb_Type, New System.EventArgs())

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "SetSession", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The three flags pass straight to Cls_Print: Refresh calls (False, True, True) and Print
    ''' calls (False, False, True). Period and session come from the combos, company details from
    ''' the InstComp values, and Cmb_Type picks settlement or item-wise output.
    ''' </summary>
    Private Sub PrintBill(ByVal DuplicatePrint As Boolean, ByVal Preview As Boolean, ByVal DosModePrint As Boolean)
        Dim Ref_No As Long
        Dim dv As New DataView

        Dim htmlFile As String
        Dim htmlFile_Path As String
        Dim FileRead As IO.StreamReader


        Try
            ' Print_Pending_Due starts False on every call and is switched on only when a session
            ' exists and the chosen report covers it.
            dv = Check_Session_Exist()
            Bill_PrintCls.Print_Pending_Due = False
            If dv.Count > 0 Then
                ' And binds tighter than Or. The flag is set when By Session is chosen with the
                ' first (newest) list entry, or when a date period is chosen and the session's
                ' start day falls between the picker dates inclusive. Formatting to MM/dd/yyyy and
                ' parsing back drops the time of day before comparing.
                If Cmb_Period.SelectedValue = 0 And Cmb_Session.SelectedIndex = 0 _
                Or Cmb_Period.SelectedValue > 0 And (Date.Parse(Format(dv(0)("Sess_Start_time"), "MM/dd/yyyy")) >= Dtp_From_Date.Value And Date.Parse(Format(dv(0)("Sess_Start_time"), "MM/dd/yyyy")) <= Dtp_To_Date.Value) Then
                    Bill_PrintCls.Print_Pending_Due = True
                End If
            End If

            If Cmb_Period.SelectedValue = 0 Then
                ' With an empty session list SelectedValue is Nothing, which converts to 0 here.
                Ref_No = Cmb_Session.SelectedValue
                Bill_PrintCls.Print_RefNo = Ref_No
                Bill_PrintCls.Print_Period_Title = Cmb_Session.Text
            Else
                ' Date periods send reference 0 together with the picker range. The title shows
                ' both dates as dd/MM/yyyy joined by " to ".
                Bill_PrintCls.Print_RefNo = 0
                Bill_PrintCls.Print_FromDate = Dtp_From_Date.Value
                Bill_PrintCls.Print_ToDate = Dtp_To_Date.Value
                Bill_PrintCls.Print_Period_Title = Format(Dtp_From_Date.Value, "dd/MM/yyyy") & " to " & Format(Dtp_To_Date.Value, "dd/MM/yyyy")
            End If
            Bill_PrintCls.Print_CompName = InstComp_Name
            Bill_PrintCls.Print_CompAddr1 = InstComp_Address_Print
            Bill_PrintCls.Print_CompAddr = InstComp_Address
            Bill_PrintCls.Print_CompPlace = InstComp_Place
            Bill_PrintCls.Print_CompCity = InstComp_City
            Bill_PrintCls.Print_CompPin = InstComp_Pin
            Bill_PrintCls.Print_CompPhone = InstComp_Phone
            Bill_PrintCls.Print_CompTin = InstComp_Tin
            Bill_PrintCls.Print_CompTitle = Session_Print_Ini.CompTitle

            ' A DOS-mode preview always uses job id 1; any other combination uses the profile id
            ' from Session_Print_Ini.
            If Preview And DosModePrint Then
                Bill_PrintCls.Print_Job_Id = 1
            Else
                Bill_PrintCls.Print_Job_Id = Session_Print_Ini.Profile_Id
            End If
            Bill_PrintCls.Print_Duplicate = DuplicatePrint
            Bill_PrintCls.Print_Preview = Preview
            Bill_PrintCls.DosMode_Print = DosModePrint
            If Cmb_Type.SelectedValue = 0 Then
                Bill_PrintCls.Print_Session_Settlement()
            Else
                Bill_PrintCls.Print_Session_Item_Report()
            End If


            ' Only a DOS-mode preview updates the box. SesSettlement.txt in the application folder
            ' is read whole if it exists; if missing, the previous preview stays. The caret then
            ' moves to the start so the top of the report shows.
            If DosModePrint And Preview Then
                With Rtb_Preview
                    htmlFile = "SesSettlement.txt"
                    If IO.File.Exists(MyappPath & "\" & htmlFile) Then
                        htmlFile_Path = MyappPath & "\" & htmlFile
                        FileRead = New IO.StreamReader(htmlFile_Path)
                        .Text = FileRead.ReadToEnd
                        FileRead.Close()
                        .SelectionStart = 0
                        .SelectionLength = 0
                        .ScrollToCaret()
                    End If

                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PrintBill", ex)
        End Try
    End Sub

End Class
