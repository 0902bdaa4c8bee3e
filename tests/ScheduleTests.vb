Imports System.Reflection
Imports Mono.Data.Sqlite
Imports Infragistics.Win.UltraWinSchedule

' The Schedule page: browsing, the staff filter, booking (with a recurrence or a class list), editing, moving and
' deleting, attendance, the class roster and the multi-PC refresh.
Public Class ScheduleTests
    ''' <summary>
    ''' The exception thrown by code run inside a menu's loop or a dialog answer; Check raises it
    ''' again on the test's side.
    ''' </summary>
    Private Shared Failed As Exception
    ''' <summary>
    ''' Flags reaches the non-public instance members used through reflection below.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' Two clients and the staff member's hours (6:00-20:00), the login, a free session (or class) item through CItem.
    Private Shared Function Setup(ByVal H As Harness, Optional ByVal Code As String = "S") As FmMain
        ' The clients and hours are written with a SQLite connection straight into the database
        ' file, before the login reads them.
        Using Cn As New SqliteConnection("Data Source=" & H.Folder & "expro4.mdb")
            Cn.Open()
            Dim Sql As String = "Insert into Client (ClientId, ClientPTId, Name, Status, DOB, Gender, Height, HeightUnitsCode, Practitioner_Code, CreateDate) " &
                "values (1, 'A', 'Ann Able', 'A', '1980-01-01', 'F', 6, 1, 1, '2020-01-01'), (2, 'B', 'Bob Best', 'A', '1980-01-01', 'M', 6, 1, 1, '2020-01-01');"
            ' One row of hours for staff 1 for each weekday number from 0 to 6, 6:00 to 20:00. The
            ' date part only carries the time.
            For D As Integer = 0 To 6
                Sql &= "Insert into PractitionerHours values (1, " & D & ", '2000-01-01 06:00:00', '2000-01-01 20:00:00', " & D & ");"
            Next
            Call New SqliteCommand(Sql, Cn).ExecuteNonQuery()
        End Using
        ' The cached hours and any failure left by an earlier test are cleared before the login.
        DsHours = Nothing : Failed = Nothing
        Dim M As FmMain = H.Login()
        ' The item is made through CItem; Code "C" makes it a class named Spin, anything else a
        ' session.
        Dim I As CItem = Items.AddItem()
        I.Name = If(Code = "C", "Spin", "Session") : I.ItemCode = Code : I.AttendanceCode = "Y" : I.Duration = 60 : I.MaxSize = 10
        I.CancelFee = 15 : I.SalesTaxType = "N" : I.NotTaxable = True : I.VisibleFlag = True : I.CalendarColor = Color.Orange
        I.Save()
        DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (" & I.ItemId & ", 1, 1, 0)")
        ' Slot takes the top row, at y 54, to be 8:00, with 40 pixels an hour; scrolling to
        ' TimeSlots(16) puts 8:00 there. For example, Slot(9) is (300, 94).
        M.DDay.FirstVisibleTimeSlot = M.DDay.TimeSlots(16)
        Return M
    End Function

    Private Shared Function Slot(ByVal Hour As Double) As Point
        Return New Point(300, 54 + CInt((Hour - 8) * 40))
    End Function

    ' The context menu opened at Pt (the pointer there), closed, and the item on the Path clicked.
    Private Shared Sub Menu(ByVal M As FmMain, ByVal View As Control, ByVal Pt As Point, ByVal ParamArray Path() As String)
        ' The pointer is placed at Pt first, for code that reads where the menu opened from the
        ' pointer's position.
        Cursor.Position = View.PointToScreen(Pt)
        ' Show below blocks while the menu is open, so the body is posted to run inside that loop.
        ' Each name on Path is matched as a prefix of an item's text with the "&" accelerator
        ' marks removed.
        View.BeginInvoke(New MethodInvoker(Sub() Guard(Sub()
            Dim Items As Menu.MenuItemCollection = M.MCalendar.MenuItems, Item As MenuItem = Nothing
            For Each P As String In Path
                Item = Items.Cast(Of MenuItem).First(Function(X) X.Text.Replace("&", "").StartsWith(P))
                Items = Item.MenuItems
            Next
            ' The menu's window, held in the private field Wnd, is hidden before the click so the
            ' menu is closed when the handler runs.
            CType(GetType(Menu).GetField("Wnd", Flags).GetValue(M.MCalendar), Control).Hide()
            Item.PerformClick()
        End Sub)))
        M.MCalendar.Show(View, Pt)
        ' A fault caught in the posted code is raised here, once Show has returned.
        Check()
    End Sub

    ' Code run posted (menu clicks, dialog answers) keeps its fault for the test.
    Private Shared Sub Guard(ByVal Body As Action)
        ' Any exception is kept in Failed rather than thrown inside the menu or dialog loop.
        Try : Body() : Catch X As Exception : Failed = X : End Try
    End Sub

    Private Shared Sub Check()
        Dim X As Exception = Failed
        Failed = Nothing
        ' Failed is cleared before the throw, so the next Check starts clean.
        If X IsNot Nothing Then Throw New Exception("Posted", X)
    End Sub

    ''' <summary>
    ''' Answer casts the form to the expected type. On a failure it closes the form so the dialog's
    ''' modal call returns and the test does not hang.
    ''' </summary>
    Private Shared Function Answer(Of T As Form)(ByVal Body As Action(Of T)) As Action(Of Form)
        Return Sub(F)
                   Guard(Sub() Body(CType(F, T)))
                   If Failed IsNot Nothing Then F.Close()
               End Sub
    End Function

    Private Shared Function Choose(ByVal Caption As String) As Action(Of Form)
        ' The button is found by its exact caption, such as "Single Occurance" as spelled on the
        ' dialog.
        Return Answer(Of FmMsgBox)(Sub(B) B.Controls.OfType(Of Button).First(Function(X) X.Text = Caption).PerformClick())
    End Function

    ' FmSchedule: the item, Ann (a class: both clients, FmAddClients), notes, Back days ago; Weeks: weekly (FmRecurrence).
    Private Shared Function Book(Optional ByVal H As Harness = Nothing, Optional ByVal Weeks As Integer = 0, Optional ByVal Back As Integer = 0) As Action(Of Form)
        Return Answer(Of FmSchedule)(Sub(S)
            S.CmItems.SelectedIndex = 0
            ' Back = 0 books today; Back = 14 starts two weeks ago.
            S.CmDate.Value = Today.AddDays(-Back)
            ' A client is chosen only when the box is enabled.
            If S.CmClients.Enabled Then S.CmClients.SelectedIndex = 0
            S.EnNotes.Text = "Bring water"
            ' The weekday's name, for example "Monday", picks the recurrence check box "CBMonday".
            Dim Day As String = CDate(S.CmDate.Value).DayOfWeek.ToString
            ' A recurrence needs H to queue the FmRecurrence answer, so Weeks > 0 must come with a
            ' harness.
            If Weeks > 0 Then
                H.Reply(Answer(Of FmRecurrence)(Sub(R)
                    CObj(R.Controls.Find("CB" & Day, True)(0)).Checked = True
                    ' The second range option with Weeks as its count, so Book(H, 4) makes four
                    ' weekly occurrences.
                    R.GRangeLimit.CheckedIndex = 1
                    R.EnRangeMaxOccurrences.Value = Weeks
                    R.PBOk.PerformClick()
                End Sub))
                S.PBEditRecurrence.PerformClick()
                Assert.StartsWith("Occurs every week on " & Day, S.LApptText.Text)
            End If
            ' The class group is shown for a class item; both clients, at indexes 0 and 1, are
            ' ticked in the client dialog.
            If S.GClass.Visible Then
                H.Reply(Answer(Of FmAddClients)(Sub(A)
                    A.LBClients.SetItemChecked(0, True)
                    A.LBClients.SetItemChecked(1, True)
                    A.PBOk.PerformClick()
                End Sub))
                S.PBAdd.PerformClick()
            End If
            S.PBOk.PerformClick()
        End Sub)
    End Function

    ' A press at From, a drag from From to Until, or a double-click.
    Private Shared Sub Mouse(ByVal View As Control, ByVal From As Point, Optional ByVal Until As Point? = Nothing, Optional ByVal Twice As Boolean = False)
        ' Raise calls the control's protected On... handlers through reflection, so the events
        ' fire without real input.
        Dim Raise = Sub(Name As String, A As EventArgs) GetType(Control).GetMethod(Name, Flags).Invoke(View, {A})
        Dim At = Function(P As Point) New MouseEventArgs(MouseButtons.Left, 1, P.X, P.Y, 0)
        Cursor.Position = View.PointToScreen(From)
        ' A double-click is raised alone, and a fault from a dialog answer it opened is raised at
        ' once.
        If Twice Then Raise("OnDoubleClick", EventArgs.Empty) : Check() : Exit Sub
        Raise("OnMouseDown", At(From))
        ' The pointer moves 10 pixels down from From before going to Until.
        If Until.HasValue Then Raise("OnMouseMove", At(New Point(From.X, From.Y + 10))) : Raise("OnMouseMove", At(Until.Value))
        ' The button is released at Until if one was given, otherwise where it was pressed, which
        ' makes a plain click.
        Raise("OnMouseUp", At(If(Until, From)))
    End Sub

    ' The creation filter's ">>" button.
    Private Shared Sub NextDay(ByVal M As FmMain, ByVal Days As Integer)
        ' Each press moves the day view one day, so NextDay(M, 7) lands on the same weekday next
        ' week.
        For I As Integer = 1 To Days : Mouse(M.DDay, New Point(M.DDay.Width - 30, 10)) : Next
    End Sub

    ' The main window opened again; its load reads the schedule as at a restart.
    Private Shared Function Restart() As FmMain
        Dim F As New FmMain
        F.Show()
        Return F
    End Function

    ''' <summary>
    ''' Rows reads through OleDb and joins each row's values with "|". A null column becomes empty,
    ''' so a row whose last column is a null Recurrence ends in "|".
    ''' </summary>
    Private Shared Function Rows(ByVal Sql As String) As List(Of String)
        Dim T As New DataTable
        Call New OleDb.OleDbDataAdapter(Sql, DB).Fill(T)
        Return T.Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R.ItemArray)).ToList
    End Function

    Private Shared Function Shown(ByVal M As FmMain, Optional ByVal From As Integer = 0) As List(Of Appointment)
        ' The range runs from From days after today up to 60 days ahead; each occurrence of a
        ' series comes back as its own entry.
        Dim L As AppointmentsSubsetCollection = M.DInfo.GetAppointmentsInRange(Today.AddDays(From), Today.AddDays(60))
        Return Enumerable.Range(0, L.Count).Select(Function(I) L(I)).ToList
    End Function

    Private Shared Function Weekly(ByVal ParamArray Weeks() As Integer) As Date()
        ' Weekly(0, 1, 2, 3) is 9:00 today and on the same weekday one, two and three weeks ahead;
        ' negative weeks lie in the past.
        Return Weeks.Select(Function(W) Today.AddDays(7 * W).AddHours(9)).ToArray
    End Function

    <Fact>
    Public Sub BookingAWeeklySessionSavesTheSeriesAndItComesBackAtARestart()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            H.Reply(Book(H, 4))
            Menu(M, M.DDay, Slot(9), "New")
            Assert.Equal(Weekly(0, 1, 2, 3), Shown(M).Select(Function(A) A.StartDateTime))
            ' The whole series is a single saved row with a recurrence, under data key 1.
            Assert.Equal({"Ann Able - Session|Bring water|1|1"}, Rows("Select Subject, Description, OwnerKey, DataKey from Appointments where Recurrence is not null"))
            ' The item, staff and client rows all join on that one key.
            Assert.Equal({"1|1|1|1"}, Rows("Select D.DataKey, ItemId, Practitioner_Code, ClientId from AppointmentData D, AppointmentStaff S, AppointmentClients C " &
                                          "where S.DataKey = D.DataKey and C.DataKey = D.DataKey"))
            ' The restarted window shows the same four dates, so they come from the saved rows.
            Assert.Equal(Weekly(0, 1, 2, 3), Shown(Restart()).Select(Function(A) A.StartDateTime))
        End Using
    End Sub

    <Fact>
    Public Sub EditingOneOccurrenceChangesOnlyThatOne()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            H.Reply(Book(H, 4))
            Menu(M, M.DDay, Slot(9), "New")
            NextDay(M, 7)
            Assert.Equal(Today.AddDays(7), M.DInfo.ActiveDay.Date)
            ' The answers are used in order: first the choice of occurrence, then the schedule
            ' form.
            H.Reply(Choose("Single Occurance"), Answer(Of FmSchedule)(Sub(S)
                Assert.False(S.GRecurrence.Visible)
                S.EnDuration.Value = 90
                S.EnNotes.Text = "Knee"
                S.PBOk.PerformClick()
            End Sub))
            Menu(M, M.DDay, Slot(9), "Edit")
            ' Only the second of the four occurrences, next week's, is 90 minutes long.
            Assert.Equal({60, 90, 60, 60}, Shown(M).Select(Function(A) CInt((A.EndDateTime - A.StartDateTime).TotalMinutes)))
            ' The changed occurrence is saved as its own row under key 2, with its own notes.
            Assert.Equal({"Bring water|1", "Knee|2"}, Rows("Select Description, DataKey from Appointments order by DataKey"))
            ' The changed occurrence also gets its own data row.
            Assert.Equal({"1", "2"}, Rows("Select DataKey from AppointmentData order by DataKey"))
            Assert.Equal({60, 90, 60, 60}, Shown(Restart()).Select(Function(A) CInt((A.EndDateTime - A.StartDateTime).TotalMinutes)))
        End Using
    End Sub

    ' Begun two weeks ago; deleting the future from next week's occurrence keeps it (the series ends 5 hours after it).
    <Fact>
    Public Sub DeletingFutureOccurrencesEndsTheSeriesThere()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            ' Six weekly occurrences starting two weeks ago fall at weeks -2 to 3.
            H.Reply(Book(H, 6, 14))
            Menu(M, M.DDay, Slot(9), "New")
            NextDay(M, 7)
            ' The occurrence choice comes first, then the choice of which occurrences to delete.
            H.Reply(Choose("All Occurances"), Choose("All Future Occurances"))
            Menu(M, M.DDay, Slot(9), "Delete")
            ' Starting 20 days back, only weeks -2 to 1 remain.
            Assert.Equal(Weekly(-2, -1, 0, 1), Shown(M, -20).Select(Function(A) A.StartDateTime))
            Assert.Equal(Weekly(-2, -1, 0, 1), Shown(Restart(), -20).Select(Function(A) A.StartDateTime))
        End Using
    End Sub

    ' The series made a single session: its recurrence removed and its duration changed to 90 minutes.
    <Fact>
    Public Sub RemovingTheRecurrenceOfASeriesKeepsTheNewDuration()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            H.Reply(Book(H, 4))
            Menu(M, M.DDay, Slot(9), "New")
            H.Reply(Choose("All Occurances"), Answer(Of FmSchedule)(Sub(S)
                ' Yes confirms removing the recurrence.
                H.Reply(MsgBoxResult.Yes)
                S.PBDeleteRecurrence.PerformClick()
                S.EnDuration.Value = 90
                S.PBOk.PerformClick()
            End Sub))
            Menu(M, M.DDay, Slot(9), "Edit")
            ' One row is left: 9:00 to 10:30, with an empty Recurrence column at the end.
            Assert.Equal(Today.AddHours(9) & "|" & Today.AddHours(10.5) & "|", Assert.Single(Rows("Select StartDateTime, EndDateTime, Recurrence from Appointments")))
            Assert.Equal(Today.AddHours(10.5), Assert.Single(Shown(Restart())).EndDateTime)
        End Using
    End Sub

    ' A recurrence opened again in FmRecurrence and changed: every weekday to every day, the first day of the month
    ' to day 15.
    <Fact>
    Public Sub ChangingAnExistingRecurrenceFollowsTheNewPattern()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            Dim Texts As New List(Of String)
            ' Edit queues a recurrence answer with no end date plus the given pattern, opens the
            ' dialog and records the summary line it leaves.
            Dim Edit = Sub(S As FmSchedule, Fill As Action(Of FmRecurrence))
                           H.Reply(Answer(Of FmRecurrence)(Sub(R)
                               R.GRangeLimit.Value = "No End Date"
                               Fill(R)
                               R.PBOk.PerformClick()
                           End Sub))
                           S.PBEditRecurrence.PerformClick()
                           Texts.Add(S.LApptText.Text)
                       End Sub
            H.Reply(Answer(Of FmSchedule)(Sub(S)
                S.CmItems.SelectedIndex = 0 : S.CmClients.SelectedIndex = 0
                Edit(S, Sub(R)
                            R.GPatternFrequency.Value = "Daily" : R.GPatternDaysOfWeek_Daily.Value = "Every weekday"
                        End Sub)
                Edit(S, Sub(R)
                            ' The daily pattern changes from every weekday to every 1 day.
                            R.GPatternDaysOfWeek_Daily.Value = "Every" : R.EnPatternIntervalDaily.Value = "1"
                        End Sub)
                Edit(S, Sub(R)
                            R.GPatternFrequency.Value = "Monthly" : R.GPatternType_Monthly.Value = "The" : R.EnPatternIntervalCalculatedMonthly.Value = "1"
                            ' Index 0 in both boxes gives "the first day" of the month.
                            R.CMOccurrenceOfDayInMonthMonthly.SelectedIndex = 0 : R.CMDayOfWeekMonthly.SelectedIndex = 0
                        End Sub)
                Edit(S, Sub(R)
                            R.GPatternType_Monthly.Value = "Day" : R.EnPatternDayOfMonthMonthly.Value = "15" : R.EnPatternIntervalExplicitMonthly.Value = "1"
                        End Sub)
                ' Cancel keeps the recurrences from being saved; only the recorded texts are
                ' checked.
                S.PBCancel.PerformClick()
            End Sub))
            Menu(M, M.DDay, Slot(9), "New")
            ' Each text is compared only up to " effective".
            Assert.Equal({"Occurs every weekday", "Occurs every day", "Occurs the first day of every month", "Occurs day 15 of every month"},
                         Texts.Select(Function(T) T.Substring(0, T.IndexOf(" effective"))))
        End Using
    End Sub

    ' A class series edited: Ann unticked with No (she stays); Bob unticked, ticked and unticked again, with Yes;
    ' then, in the dialog opened again, ticked, unticked with Yes and ticked again (he is back).
    <Fact>
    Public Sub UntickingAClassClientInASeriesFollowsTheAnswer()
        Using H As New Harness
            Dim M As FmMain = Setup(H, "C")
            H.Reply(Book(H, 4))
            Menu(M, M.DDay, Slot(9), "New")
            Dim Ticked As Boolean, Listed As New List(Of Integer)
            H.Reply(Choose("All Occurances"), Answer(Of FmSchedule)(Sub(S)
                H.Reply(Answer(Of FmAddClients)(Sub(A)
                    ' No is queued as the answer to the prompt the untick raises; the check right
                    ' after shows Ann still ticked.
                    H.Reply(MsgBoxResult.No)
                    A.LBClients.SetItemChecked(0, False)
                    Ticked = A.LBClients.GetItemChecked(0)
                    A.PBOk.PerformClick()
                End Sub))
                S.PBAdd.PerformClick()
                Listed.Add(S.LBClients.Items.Count)
                H.Reply(Answer(Of FmAddClients)(Sub(A)
                    ' Five changes to Bob untick him three times, so three Yes answers are queued,
                    ' and he ends unticked: one client is listed.
                    H.Reply(MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes)
                    For Each Tick As Boolean In {False, True, False, True, False} : A.LBClients.SetItemChecked(1, Tick) : Next
                    A.PBOk.PerformClick()
                End Sub))
                S.PBAdd.PerformClick()
                Listed.Add(S.LBClients.Items.Count)
                H.Reply(Answer(Of FmAddClients)(Sub(A)
                    ' True, False, True unticks him once, answered Yes, and he ends ticked again:
                    ' two clients are listed.
                    H.Reply(MsgBoxResult.Yes)
                    For Each Tick As Boolean In {True, False, True} : A.LBClients.SetItemChecked(1, Tick) : Next
                    A.PBOk.PerformClick()
                End Sub))
                S.PBAdd.PerformClick()
                Listed.Add(S.LBClients.Items.Count)
                S.PBCancel.PerformClick()
            End Sub))
            Menu(M, M.DDay, Slot(9), "Edit")
            Assert.True(Ticked)
            Assert.Equal({2, 1, 2}, Listed)
        End Using
    End Sub

    ' The item priced, and Ann and Bob buying these numbers of it.
    Private Shared Sub Buy(ByVal Ann As Integer, ByVal Bob As Integer)
        ' Every price becomes 50, so the booking checks count what was bought.
        DC.Execute("Update ItemPrices set Price = 50")
        For Each C As Integer In {1, 2}
            ' Purchases 1 and 2 belong to clients 1 and 2, with Ann's and Bob's quantities, of the
            ' one item Setup made.
            DC.Execute("Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, [DateTime], Description, Price, Quantity, Tax) values (" & C & ", " & C &
                       ", " & Value("Select ItemId from Items") & ", 1, #1/1/2026#, 'Bought', 50, " & If(C = 1, Ann, Bob) & ", 0)")
        Next
    End Sub

    ''' <summary>
    ''' A message starting with Ann's name that says she is scheduled for more than she bought and
    ''' is short by exactly 1.
    ''' </summary>
    Private Shared ReadOnly AnnShortOne As Predicate(Of String) = Function(T) T.StartsWith("Ann Able is scheduled for more") AndAlso T.Contains(" short 1 ")

    ' A weekly class for four weeks; Ann is taken off next week's class only, so three are hers. With three bought,
    ' one more class is one too many.
    <Fact>
    Public Sub AClientTakenOffOneClassOfASeriesIsShortOnceTheOthersAreUsed()
        Using H As New Harness
            Dim M As FmMain = Setup(H, "C")
            ' Large quantities keep the series booking from raising a shortage.
            Buy(100, 100)
            H.Reply(Book(H, 4))
            Menu(M, M.DDay, Slot(9), "New")
            NextDay(M, 7)
            H.Reply(Choose("Single Occurance"), Answer(Of FmSchedule)(Sub(S)
                S.LBClients.SelectedIndex = 0
                S.PBRemove.PerformClick()
                S.PBOk.PerformClick()
            End Sub))
            Menu(M, M.DDay, Slot(9), "Edit")
            ' After the series, Ann has three classes of her own; cutting her purchase to three
            ' makes the next class the fourth, one short.
            DC.Execute("Update Purchases set Quantity = 3 where ClientId = 1")
            H.Reply(Book(H))
            Menu(M, M.DDay, Slot(11), "New")
            Assert.Contains(H.Messages, AnnShortOne)
        End Using
    End Sub

    ' A weekly class for four weeks; Ann leaves it from the third week, and the fourth week's class is called off.
    ' The first two classes were hers: with two bought, one more class is one too many.
    <Fact>
    Public Sub AClassCalledOffIsNotTakenOffAClientWhoLeftTheSeriesBefore()
        Using H As New Harness
            Dim M As FmMain = Setup(H, "C")
            Buy(100, 100)
            H.Reply(Book(H, 4))
            Menu(M, M.DDay, Slot(9), "New")
            ' Fourteen days forward is the third occurrence, where Ann is removed from all
            ' occurrences; Yes answers the prompt that follows.
            NextDay(M, 14)
            H.Reply(Choose("All Occurances"), Answer(Of FmSchedule)(Sub(S)
                H.Reply(MsgBoxResult.Yes)
                S.LBClients.SelectedIndex = 0
                S.PBRemove.PerformClick()
                S.PBOk.PerformClick()
            End Sub))
            Menu(M, M.DDay, Slot(9), "Edit")
            ' One week further is the fourth occurrence, which is deleted on its own.
            NextDay(M, 7)
            H.Reply(Choose("Single Occurance"))
            Menu(M, M.DDay, Slot(9), "Delete")
            ' Ann's classes are weeks one and two. With two bought, the new class makes three, one
            ' short. Had the called-off class been taken off her count, she would not be short.
            DC.Execute("Update Purchases set Quantity = 2 where ClientId = 1")
            H.Reply(Book(H))
            Menu(M, M.DDay, Slot(11), "New")
            Assert.Contains(H.Messages, AnnShortOne)
        End Using
    End Sub

    ' A daily session from midnight today to the ninth day after is ten sessions, as many as Ann bought.
    <Fact>
    Public Sub ADailySeriesEndingOnADateCountsItsDays()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            ' With the prompt setting off, only the two forms are recorded.
            SetReg("SchedulePrompt", "False")
            Buy(10, 0)
            H.Reply(Answer(Of FmSchedule)(Sub(S)
                ' The start is midnight today; ending at day 9 gives days 0 to 9, which is ten
                ' sessions.
                S.CmItems.SelectedIndex = 0 : S.CmClients.SelectedIndex = 0 : S.CmTime.Value = Today
                H.Reply(Answer(Of FmRecurrence)(Sub(R)
                    R.GPatternFrequency.Value = "Daily" : R.GPatternDaysOfWeek_Daily.Value = "Every" : R.EnPatternIntervalDaily.Value = "1"
                    R.GRangeLimit.Value = "End by" : R.CmEndDateRange.Value = Today.AddDays(9)
                    R.PBOk.PerformClick()
                End Sub))
                S.PBEditRecurrence.PerformClick()
                S.PBOk.PerformClick()
            End Sub))
            Menu(M, M.DDay, Slot(9), "New")
            Assert.Equal(10, Shown(M).Count)
            ' No shortage message: ten bought cover the ten sessions.
            Assert.Equal({"FmSchedule", "FmRecurrence"}, H.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CancelFeeStatusChargesTheFeeAndMarksTheSession()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            H.Reply(Book())
            Menu(M, M.DDay, Slot(9), "New")
            Menu(M, M.DDay, Slot(9), "Status", "Client Cancel - Charge Cancel Fee")
            ' The status menu's fifth item (index 4) is checked.
            Assert.True(M.ABAttended.MenuItems(4).Checked)
            ' One charge of the item's cancel fee of 15, set in Setup.
            Assert.Equal({"1|Cancel Fee for Session|15|1"}, Rows("Select ClientId, Description, Price, Quantity from Purchases"))
            Assert.Equal({"1|4"}, Rows("Select ClientId, StatusId from AppointmentStatus"))
            Assert.Equal({"Ann Able - Session (CANCELED)"}, Rows("Select Subject from Appointments"))
        End Using
    End Sub

    ' Only status 4 charges (fee and tax); 2 to 4 for all clients mark the session canceled, Attended unmarks it.
    <Fact>
    Public Sub OnlyTheCancelFeeStatusChargesAndTheCancelMarkFollowsTheStatus()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            H.Reply(Book())
            Menu(M, M.DDay, Slot(9), "New")
            ' CAppointment is built around the booking the calendar holds.
            Dim A As New CAppointment(M.DInfo.Appointments(0), DialogStatus.UNKNOWN)
            ' Statuses 1, 3 and 5 for client 1 record no purchase.
            For Each S As Short In {1, 3, 5} : A.SetAppointmentStatus(1, S) : Next
            Assert.Empty(Rows("Select * from Purchases"))
            ' A tax rate is set on the item so the fee's tax can be checked.
            Items.GetItem(A.ItemId).SalesTax = 0.07
            ' Client -1 sets the status for every client on the booking.
            A.SetAppointmentStatus(-1, 4)
            ' The Tax column holds the rate, 0.07, not the amount.
            Assert.Equal({"Cancel Fee for Session|15|0.07"}, Rows("Select Description, Price, Tax from Purchases"))
            Assert.Equal("Ann Able - Session (CANCELED)", A.Subject)
            A.SetAppointmentStatus(-1, 1)
            Assert.Equal("Ann Able - Session", A.Subject)
        End Using
    End Sub

    <Fact>
    Public Sub ClassRosterListsTheClassesClients()
        Using H As New Harness
            Dim M As FmMain = Setup(H, "C")
            H.Reply(Book(H))
            Menu(M, M.DDay, Slot(9), "New")
            Assert.Equal({"1", "2"}, Rows("Select ClientId from AppointmentClients order by ClientId"))
            Menu(M, M.DDay, Slot(9), "Print Class Roster")
            ' Single requires exactly one preview window to be open.
            Dim F As FmPreview = Application.OpenForms.OfType(Of FmPreview).Single
            Dim Text = F.VR.Document.Pages(0).Items.OfType(Of DataDynamics.ActiveReports.Document.TextItem).Select(Function(T) T.Text)
            Assert.Contains("Ann Able", Text)
            Assert.Contains("Bob Best", Text)
            Assert.Contains("Enrolled: 2", Text)
        End Using
    End Sub

    <Fact>
    Public Sub BrowsingSwitchesViewsMovesTheDayShadesHoursOffWorkAndFiltersStaff()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            M.RBWeekly.PerformClick()
            Assert.True(M.DWeek.Visible And Not M.DDay.Visible)
            M.RBMonthly.PerformClick()
            Assert.True(M.DMonth.Visible And Not M.DWeek.Visible)
            M.RBDaily.PerformClick()
            Assert.True(M.DDay.Visible And Not M.DMonth.Visible)
            NextDay(M, 2)
            ' After two days forward, the press at x 70 goes back one day, leaving tomorrow as the
            ' active day.
            Mouse(M.DDay, New Point(70, 10))
            Assert.Equal(Today.AddDays(1), M.DInfo.ActiveDay.Date)
            ' TimeSlots(8) sits eight slots above 8:00. On Slot's scale of 40 pixels an hour, y
            ' 134 is 80 pixels (two hours) below y 54, where working hours begin at 6:00; y 69
            ' falls before them.
            M.DDay.FirstVisibleTimeSlot = M.DDay.TimeSlots(8)
            Dim B As New Bitmap(M.DDay.Width, M.DDay.Height)
            M.DDay.DrawToBitmap(B, New Rectangle(0, 0, B.Width, B.Height))
            ' The working-hours colour is the staff owner's day background.
            Dim Work As Integer = M.DInfo.Owners("1").DayAppearance.BackColor.ToArgb
            Assert.NotEqual(Work, B.GetPixel(300, 69).ToArgb)
            Assert.Equal(Work, B.GetPixel(300, 134).ToArgb)
            Assert.Equal({"All", "Demo"}, M.LBOwners.Items.Cast(Of String))
            ' Choosing the staff member leaves only owner "1" visible.
            M.LBOwners.SelectedIndex = 1
            Assert.Equal({"1"}, M.DInfo.Owners.Where(Function(O) O.Visible).Select(Function(O) O.Key))
        End Using
    End Sub

    <Fact>
    Public Sub MouseBooksMovesAndOpensAppointments()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            H.Reply(Book())
            ' The double-click opens the schedule form, and the queued Book answer saves a 9:00
            ' session.
            Mouse(M.DDay, Slot(9), Twice:=True)
            ' Dragging from 9:00 to 10:00 moves the session and saves it at 10:00 to 11:00.
            Mouse(M.DDay, Slot(9), Slot(10))
            Assert.Equal({Today.AddHours(10) & "|" & Today.AddHours(11)}, Rows("Select StartDateTime, EndDateTime from Appointments"))
            H.Reply(Answer(Of FmSchedule)(Sub(S)
                Assert.Equal(Today.AddHours(10), CDate(S.CmTime.Value))
                S.PBCancel.PerformClick()
            End Sub))
            ' A double-click on the moved session opens it at 10:00.
            Mouse(M.DDay, Slot(10), Twice:=True)
            ' Only the two forms are recorded: no message box came up.
            Assert.Equal({"FmSchedule", "FmSchedule"}, H.Messages)
        End Using
    End Sub

    ' The bottom edge of the 9:00 session (y 124) dragged down one slot.
    <Fact>
    Public Sub DraggingTheBottomEdgeLengthensTheSession()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            H.Reply(Book())
            Mouse(M.DDay, Slot(9), Twice:=True)
            ' Slot(9.7) is y 122, just above the session's end at y 134; the release at
            ' Slot(10.2), y 142, saves the end at 10:30.
            Mouse(M.DDay, Slot(9.7), Slot(10.2))
            Assert.Equal({Today.AddHours(9) & "|" & Today.AddHours(10.5)}, Rows("Select StartDateTime, EndDateTime from Appointments"))
        End Using
    End Sub

    ' Another copy renamed the session; the move here cannot be saved, and the user is told.
    <Fact>
    Public Sub AMoveThatCannotBeSavedIsReported()
        Using H As New Harness
            Dim M As FmMain = Setup(H)
            H.Reply(Book())
            Mouse(M.DDay, Slot(9), Twice:=True)
            ' The subject is changed in the database only, so the window's saved copy no longer
            ' matches it.
            DC.Execute("Update Appointments set Subject = 'Renamed'")
            Mouse(M.DDay, Slot(9), Slot(10))
            Assert.StartsWith("Unable to save the schedule: ", H.Messages.Last)
            ' The row is left as the other copy saved it: still 9:00, with the new subject.
            Assert.Equal({Today.AddHours(9) & "|Renamed"}, Rows("Select StartDateTime, Subject from Appointments"))
        End Using
    End Sub

    ' The small calendar's arrows (">" twice, "<" once) page its month and leave the active day.
    <Fact>
    Public Sub MonthCalendarArrowsPageTheMonth()
        Using H As New Harness
            Dim C As UltraMonthViewMulti = Setup(H).DCalendar
            ' The presses 11 pixels from the right edge and from the left edge make twice forward
            ' and once back, a net one month ahead.
            For Each X As Integer In {C.Width - 11, C.Width - 11, 11} : Mouse(C, New Point(X, 10)) : Next
            ' The day at the centre of the calendar is compared by month and year only.
            Assert.Equal(Today.AddMonths(1).ToString("Y"), C.GetDayFromPoint(New Point(C.Width \ 2, C.Height \ 2)).Date.ToString("Y"))
            Assert.Equal(Today, C.CalendarInfo.ActiveDay.Date)
        End Using
    End Sub

    ' With the SQL Server setting, a status set again on a 9:00 occurrence replaces the one before (Unattended is not kept).
    <Fact>
    Public Sub AStatusSetAgainOnAnOccurrenceReplacesTheOldOneWithTheSqlServerSetting()
        Using H As New Harness
            ' The setting file gets SQLServer=True and a connection string to the same database
            ' file.
            File.AppendAllText(Path.Combine(Application.StartupPath, "ElteTo.ini"),
                               "SQLServer=True" & vbLf & "SQLDSN=Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & H.Folder & "expro4.mdb;" & vbLf)
            Dim M As FmMain = Setup(H)
            H.Reply(Book(H, 4))
            Menu(M, M.DDay, Slot(9), "New")
            NextDay(M, 7)
            ' Next week's 9:00 occurrence is marked attended: one status row, status 1, for Ann.
            Menu(M, M.DDay, Slot(9), "Status", "Attended")
            Assert.Equal({"1|1"}, Rows("Select ClientId, StatusId from AppointmentStatus"))
            ' Unattended removes that row rather than adding a second one.
            Menu(M, M.DDay, Slot(9), "Status", "Unattended")
            Assert.Empty(Rows("Select ClientId, StatusId from AppointmentStatus"))
        End Using
    End Sub

    ' Another copy books and renames; the poll (woken) brings both in on the window's thread.
    <Fact>
    Public Sub AutoSyncBringsInAnotherCopysChanges()
        Using H As New Harness
            SetReg("AutoSync", "True")
            Dim M As FmMain = Setup(H)
            H.Reply(Book())
            Menu(M, M.DDay, Slot(9), "New")
            Dim At = Function(Hour As Integer) "#" & Today.AddHours(Hour).ToString("MM/dd/yyyy HH:mm:ss") & "#"
            ' The row is written straight to the database, as another copy would write it, under
            ' key 7.
            DC.Execute("Insert into Appointments (Subject, StartDateTime, EndDateTime, OwnerKey, DataKey) values ('Bob Best - Session', " & At(12) & ", " & At(13) & ", '1', '7')")
            DC.Execute("Update Appointments set Subject = 'Renamed' where DataKey = '1'")
            ' _CalSync is private; Sync is late bound, so its fields are read by name.
            Dim Sync As Object = GetType(FmMain).GetField("_CalSync", Flags).GetValue(M), Threads As New List(Of Integer)
            ' Each change to the sync table records the thread it ran on.
            AddHandler CType(Sync.DT, DataTable).RowChanged, Sub() Threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
            Try
                ' Setting Paused wakes the poll at once instead of waiting.
                CType(Sync.GetType.GetField("Paused", Flags).GetValue(Sync), Threading.ManualResetEvent).Set()
                Harness.Pump(Function() M.DInfo.Appointments.Count = 2 AndAlso M.DInfo.Appointments(0).Subject = "Renamed")
                Assert.Equal("Bob Best - Session", M.DInfo.Appointments(1).Subject)
                ' Every recorded change ran on this, the window's, thread.
                Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, Threads.Distinct)
            Finally
                ' The poll thread is stopped whether or not the checks pass, so it does not
                ' outlive the test.
                CType(Sync.GetType.GetField("T", Flags).GetValue(Sync), Threading.Thread).Abort()
            End Try
        End Using
    End Sub

    ' A session booked here but not saved yet (its row has no Key): a poll while nothing is saved, then another copy's
    ' booking, which the next poll still brings in.
    <Fact>
    Public Sub AutoSyncGoesOnWhileABookingIsNotSavedYet()
        Using H As New Harness
            SetReg("AutoSync", "True")
            Dim M As FmMain = Setup(H)
            Dim Sync As Object = GetType(FmMain).GetField("_CalSync", Flags).GetValue(M)
            Dim Paused As Threading.ManualResetEvent = Sync.GetType.GetField("Paused", Flags).GetValue(Sync)
            Dim T As Threading.Thread = Sync.GetType.GetField("T", Flags).GetValue(Sync)
            Try
                ' The booking exists only in the calendar: it has no saved row yet.
                M.DInfo.Appointments.Add(Today.AddHours(9), Today.AddHours(10), "Ann Able - Session")
                Paused.Set()
                ' The poll resets Paused once it has woken, so the wait lasts until that first
                ' poll has begun.
                Harness.Pump(Function() Not Paused.WaitOne(0))
                ' The wait lasts until the thread is blocked again or has ended, which means the
                ' first poll is over.
                Harness.Pump(Function() Not T.IsAlive OrElse (T.ThreadState And Threading.ThreadState.WaitSleepJoin) <> 0)
                Dim At = Function(Hour As Integer) "#" & Today.AddHours(Hour).ToString("MM/dd/yyyy HH:mm:ss") & "#"
                DC.Execute("Insert into Appointments (Subject, StartDateTime, EndDateTime, OwnerKey, DataKey) values ('Bob Best - Session', " & At(12) & ", " & At(13) & ", '1', '7')")
                ' A second wake makes the next poll, which has to bring in the other copy's
                ' booking.
                Paused.Set()
                Harness.Pump(Function() M.DInfo.Appointments.Count = 2)
                Assert.Equal("Bob Best - Session", M.DInfo.Appointments(1).Subject)
            Finally
                T.Abort()
            End Try
        End Using
    End Sub
End Class
