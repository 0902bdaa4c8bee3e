Imports DataDynamics.ActiveReports.Document

' The Clients page (Client Info and Schedule) and the main window's menus, through FmMain's own buttons and dialogs.
Public Class ClientTests
    ''' <summary>
    ''' Compared exactly with the app's message, so its wording and double spaces must match.
    ''' </summary>
    Const NoPrint As String = "Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program."

    Private Shared Function Text(ByVal F As FmPreview) As String
        ' Unlike the billing helper, line breaks inside text items are kept.
        Return String.Join("|", F.VR.Document.Pages.SelectMany(Function(P) P.Items.OfType(Of TextItem)).Select(Function(I) I.Text))
    End Function

    Private Shared Function Rows(ByVal T As DataTable) As String()
        ' Each visible row of the view, respecting its filter and sort, becomes its first three
        ' values joined by commas. When the table has a DataKey column, the first five columns are
        ' skipped, giving for example "555-1234,Home,1".
        Return T.DefaultView.Cast(Of DataRowView).Select(Function(R) String.Join(",", R.Row.ItemArray.Skip(If(T.Columns.Contains("DataKey"), 5, 0)).Take(3))).ToArray
    End Function

    Private Shared Function NewClient(ByVal Name As String) As Action(Of Form)
        Return Dlg(Of FmAddClient)(Sub(A)
                ' Every client gets an id of "C-" plus the name and a height of 68; the search
                ' test checks these values.
                A.EnClientId.Text = "C-" & Name : A.EnName.Text = Name : A.EnHeight.Text = "68"
                A.PBOk.PerformClick()
            End Sub)
    End Function

    ' The Clients page after adding Name through PBAddClient.
    Private Shared Function ClientPage(ByVal H As Harness, Optional ByVal Setup As Action = Nothing) As FmMain
        Dim M As FmMain = H.Login()
        ' Setup runs after login but before the Clients tab opens, so items it creates exist when
        ' the page is built.
        If Setup IsNot Nothing Then Setup()
        M.TBMain.PerformTabClick(M.TBMain.Tabs(1))
        H.Reply(NewClient("Smith, Ann"))
        M.PBAddClient.PerformClick()
        Return M
    End Function

    Private Shared Function Input(ByVal ParamArray V() As String) As Action(Of Form)
        Return Dlg(Of FmInput)(Sub(F)
                ' A third field is filled only when three values are given, as the doctor dialog
                ' needs.
                F.En1.Text = V(0) : F.En2.Text = V(1) : If V.Length > 2 Then F.En3.Text = V(2)
                F.PBOk.PerformClick()
            End Sub)
    End Function

    <Fact>
    Public Sub AddFindAndTheDemoLimit()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            M.TBMain.PerformTabClick(M.TBMain.Tabs(1))
            ' With no answer queued, this add saves no client.
            M.PBAddClient.PerformClick()
            Assert.Equal(0L, Value("Select Count(*) from Client"))
            ' Three answers are queued for three adds, but the third add is refused by the
            ' two-client limit.
            H.Reply(NewClient("Smith, Ann"), NewClient("Jones, Bob"), NewClient("Third"))
            M.PBAddClient.PerformClick()
            Dim Ann As Long = Client.ClientId
            M.PBAddClient.PerformClick()
            Assert.Equal("Jones, Bob", M.LClientName.Text)
            M.PBAddClient.PerformClick()
            Assert.Equal(2L, Value("Select Count(*) from Client"))
            Assert.Equal("The demo only allows two clients in the program.  Please purchase Management Maker to allow unlimited clients to be added.", H.Messages.Last)
            H.Reply(Dlg(Of FmClientSearch)(Sub(F)
                ' The lower-case entry "Smith, Ann" is found by "SMITH", and only that one entry
                ' is listed.
                F.EnName.Text = "SMITH"
                Assert.Equal(1, F.LBClients.Items.Count)
                F.PBOk.PerformClick()
            End Sub))
            M.PBClientSearch.PerformClick()
            Assert.Equal({Ann.ToString, "Smith, Ann", "C-Smith, Ann", "68", "True"}, {Client.ClientId.ToString, M.EnClientName.Text, M.EnClientId.Text, M.EnClientHeight.Text, M.EnClientName.Enabled.ToString})
            ' A search left unanswered clears the current client: id -1, "<None>" and disabled
            ' fields.
            M.PBClientSearch.PerformClick()
            Assert.Equal({"-1", "<None>", "", "False"}, {Client.ClientId.ToString, M.LClientName.Text, M.EnClientName.Text, M.EnClientName.Enabled.ToString})
        End Using
    End Sub

    <Fact>
    Public Sub DetailsAreSavedOnLeavingThePageAndAnEmptyNameIsRefused()
        Using H As New Harness
            Dim M As FmMain = ClientPage(H)
            M.EnClientCity.Text = "Springfield"
            ' Leaving the Client Info tab saves the typed city, and coming back reloads it.
            M.TBClient.PerformTabClick(M.TBClient.Tabs(3))
            M.TBClient.PerformTabClick(M.TBClient.Tabs(0))
            M.EnClientName.Text = ""
            ' With an empty name, leaving is refused: the tab stays on 0 and the stored name is
            ' unchanged.
            M.TBClient.PerformTabClick(M.TBClient.Tabs(3))
            Assert.Equal("A valid name must be specified.", H.Messages.Last)
            Assert.Equal(0, M.TBClient.SelectedTab.Index)
            Assert.Equal({"Smith, Ann", "Springfield"}, {Value("Select Name from Client"), Value("Select City from Client")})
        End Using
    End Sub

    <Fact>
    Public Sub PhonesEmailsAndDoctorsAreAddedEditedAndRemoved()
        Using H As New Harness
            Dim M As FmMain = ClientPage(H)
            ' Edit with no phone selected gives the select-a-row message. The add click without an
            ' answer adds nothing.
            M.PBEditPhone.PerformClick()
            M.PBAddPhone.PerformClick()
            ' First answer: add 555-1234 Home. Second: the double-click edits it to 555-9999 Work.
            ' Yes: confirms the removal.
            H.Reply(Input("555-1234", "Home"), Input("555-9999", "Work"), MsgBoxResult.Yes)
            M.PBAddPhone.PerformClick()
            Assert.Equal({"555-1234,Home,1"}, Rows(Client.GRClientPhoneGridData))
            DoubleClick(M.GRClientPhone)
            Assert.Equal({"555-9999,Work,1"}, Rows(Client.GRClientPhoneGridData))
            M.PBRemovePhone.PerformClick()
            ' The email is added then edited by double-click; the doctor is added then edited
            ' through the Edit button.
            H.Reply(Input("a@b.example", "Main"), Input("ann@c.example", "Other"), Input("Dr Who", "555-0000", "GP"), Input("Dr No", "555-0001", "Eyes"))
            M.PBAddEmail.PerformClick()
            DoubleClick(M.GRClientEmail)
            M.PBAddDoctor.PerformClick()
            M.PBEditDoctor.PerformClick()
            Assert.Equal({"ann@c.example,Other,1"}, Rows(Client.GRClientEmailGridData))
            Assert.Equal({"Dr No,555-0001,Eyes"}, Rows(Client.GRClientDoctorGridData))
            ' Yes deletes the email. No keeps the doctor, which stays in ClientLists as "Dr No".
            H.Reply(MsgBoxResult.Yes, MsgBoxResult.No)
            M.PBRemoveEmail.PerformClick()
            M.PBRemoveDoctor.PerformClick()
            Assert.Equal({"Select a Phone Number to modify it.", "Are you sure you want to delete this Phone Number?",
                "Are you sure you want to delete this Email?", "Are you sure you want to delete this doctor?"}, H.Messages.Where(Function(S) Not S.StartsWith("Fm")).ToArray)
            Assert.Equal("Dr No", Value("Select Value1 from ClientLists"))
        End Using
    End Sub

    <Fact>
    Public Sub NotesAndPictures()
        Using H As New Harness
            Dim M As FmMain = ClientPage(H)
            M.EnClientNotes.Text = "Old note"
            M.PBClientAddNote.PerformClick()
            ' The new note puts a "*** … ***" stamp line and an empty line above the old text.
            Assert.Matches("^\*\*\* .+\*\*\* \r\n\r\nOld note$", M.EnClientNotes.Text)
            Dim Src As String = H.Folder & "in/me.jpg"
            Directory.CreateDirectory(H.Folder & "in")
            ' A blank 20 × 30 JPEG to load. The height 30 checked below shows it is this image
            ' that was shown.
            Using B As New Bitmap(20, 30) : B.Save(Src, Imaging.ImageFormat.Jpeg) : End Using
            Dim Pick As Action(Of Form) = Sub(F)
                ' Fills the file dialog's name box, which is a plain ComboBox with empty text,
                ' then presses Open.
                F.Controls.OfType(Of ComboBox).First(Function(X) X.GetType Is GetType(ComboBox) AndAlso X.Text = "").Text = Src
                F.Controls.OfType(Of Button).First(Function(X) X.Text = "Open").PerformClick()
                End Sub
            ' Each tuple holds the load button, the remove button, the image box and the file
            ' prefix for one picture.
            For Each P In {Tuple.Create(M.PBLoadFace, M.PBRemoveFace, M.ImFace, "Face"), Tuple.Create(M.PBLoadBefore, M.PBRemoveBefore, M.ImBefore, "Before"),
                Tuple.Create(M.PBLoadAfter, M.PBRemoveAfter, M.ImAfter, "After")}
                ' The copy is expected at the harness folder plus prefix plus client id plus
                ' ".jpg".
                Dim Pic As String = H.Folder & P.Item4 & Client.ClientId & ".jpg"
                ' Yes answers the remove confirmation after the file has been picked.
                H.Reply(Pick, MsgBoxResult.Yes)
                P.Item1.PerformClick()
                Assert.Equal(30, P.Item3.Image.Height)
                Assert.True(File.Exists(Pic))
                P.Item2.PerformClick()
                Assert.Null(P.Item3.Image)
                Assert.False(File.Exists(Pic))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ClientReportIsPreviewedWithItsListsAndNotPrintedInDemo()
        Using H As New Harness
            Dim M As FmMain = ClientPage(H)
            H.Reply(Input("555-1234", "Home"))
            M.PBAddPhone.PerformClick()
            M.EnClientOccupation.Text = "Pilot"
            M.PBClientView.PerformClick()
            Dim P As FmPreview = Application.OpenForms.OfType(Of FmPreview).Single
            ' The pattern requires the name, the occupation and the phone section with its number
            ' and type, in that order.
            Assert.Matches("\|Smith, Ann\|.*\|Pilot\|.*\|Phone Numbers\|555-1234\|\|Home\|", Text(P))
            M.PBClientPrint.PerformClick()
            Assert.Equal(NoPrint, H.Messages.Last)
        End Using
    End Sub

    Private Shared Function Item(ByVal Name As String, ByVal Code As String, ByVal Price As Decimal) As CItem
        Dim I As CItem = Items.AddItem()
        ' Every item made here is a visible, untaxed, 60-minute item with room for 10.
        I.Name = Name : I.ItemCode = Code : I.AttendanceCode = "Y" : I.Duration = 60 : I.MaxSize = 10
        I.SalesTaxType = "N" : I.NotTaxable = True : I.VisibleFlag = True : I.CalendarColor = Color.Orange
        I.Save()
        DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (" & I.ItemId & ", 1, 1, " & Price & ")")
        ' SchedulePrompt is turned off as part of each item setup.
        SetReg("SchedulePrompt", "False")
        Return I
    End Function

    Private Shared Function Book(ByVal At As Date, ByVal Status As Integer) As Action(Of Form)
        Return Dlg(Of FmSchedule)(Sub(S)
                ' The first item and staff member are picked only when the dialog has not already
                ' chosen one.
                If S.CmItems.SelectedIndex = -1 Then S.CmItems.SelectedIndex = 0
                If S.CmStaff.SelectedIndex = -1 Then S.CmStaff.SelectedIndex = 0
                S.CmTime.Value = At
                ' Status is set only when the dialog enables it. In these tests index 0 shows as
                ' Unattended and index 1 as Attended.
                If S.CmStatus.Enabled Then S.CmStatus.SelectedIndex = Status
                S.PBOk.PerformClick()
            End Sub)
    End Function

    <Fact>
    Public Sub ScheduleBookEditRemoveWithItsSummaryAndReports()
        Using H As New Harness
            Dim S As CItem = Nothing
            Dim M As FmMain = ClientPage(H, Sub() S = Item("Session", "S", 50))
            ' Five sessions bought, so the summary below starts at Session,0,5.
            DC.Execute("Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, [DateTime], Description, Price, Quantity, Tax) values (1, " & Client.ClientId & ", " & S.ItemId & ", 1, #1/1/2026#, 'Session', 50, 5, 0)")
            M.TBClient.PerformTabClick(M.TBClient.Tabs(3))
            Assert.Equal({"Session,0,5"}, Rows(M.GRClientScheduleSummary.DataSource))
            ' The 2 PM booking, Attended, is added before the 10 AM one, Unattended; the grid
            ' lists them earliest first.
            H.Reply(Book(Today.AddHours(14), 1), Book(Today.AddHours(10), 0))
            M.PBClientSchAdd.PerformClick()
            M.PBClientSchAdd.PerformClick()
            ' Earliest first; summary: unpurchased, purchased but unscheduled, attended but unpurchased, then per status.
            Assert.Equal({"10:00 AM,Session,Unattended", "02:00 PM,Session,Attended"}, Rows(M.GRClientSchedule.DataSource))
            ' After the name: 0 unpurchased, 5 − 2 = 3 purchased but unscheduled, 0 attended but
            ' unpurchased, 1 Unattended, 1 Attended.
            Assert.Equal({"0", "3", "0", "1", "1"}, CType(M.GRClientScheduleSummary.DataSource, DataTable).Rows(0).ItemArray.Skip(1).Take(5))
            M.GRClientSchedule.Row = 0
            H.Reply(Book(Today.AddHours(11), 1))
            ' Row 0 becomes 11:00 Attended, so the Attended count becomes 2.
            DoubleClick(M.GRClientSchedule)
            Assert.Equal({"11:00 AM,Session,Attended", "02:00 PM,Session,Attended"}, Rows(M.GRClientSchedule.DataSource))
            Assert.Equal("2", CType(M.GRClientScheduleSummary.DataSource, DataTable).Rows(0)(5))
            M.GRClientSchedule.Row = 1
            ' Both confirmations are answered Yes. Deleting the 2 PM row raises
            ' purchased-but-unscheduled to 5 − 1 = 4.
            H.Reply(MsgBoxResult.Yes, MsgBoxResult.Yes)
            M.PBClientSchDelete.PerformClick()
            Assert.Equal({"11:00 AM,Session,Attended"}, Rows(M.GRClientSchedule.DataSource))
            Assert.Equal("4", CType(M.GRClientScheduleSummary.DataSource, DataTable).Rows(0)(2))
            M.CBClientApptReport.Checked = True
            M.PBClientSchView.PerformClick()
            ' The harness logs the preview dialog's type name as a message.
            Assert.Equal("UltraPrintPreviewDialog", H.Messages.Last)
            Assert.Contains("|Smith, Ann|" & Format(Today, "M/d/yyyy") & "|11:00 AM|Session|Demo|Attended|", Text(Application.OpenForms.OfType(Of FmPreview).Single))
            M.PBClientSchPrint.PerformClick()
            M.CBClientScheduleReport.Checked = False
            M.PBClientSchPrint.PerformClick()
            Assert.Equal({NoPrint, NoPrint}, H.Messages.Skip(H.Messages.Count - 2))
            ' Starting the range tomorrow leaves no booking in the list.
            M.CmClientStart.Value = Today.AddDays(1)
            Assert.Empty(Rows(M.GRClientSchedule.DataSource))
        End Using
    End Sub

    ' Admin deletes the products while a session is booked: the Schedule tab still opens and says what it could not build.
    <Fact>
    Public Sub ScheduleStillOpensWhenASessionsProductIsDeleted()
        Using H As New Harness
            Dim M As FmMain = ClientPage(H, Sub() Item("Session", "S", 50))
            M.TBClient.PerformTabClick(M.TBClient.Tabs(3))
            ' The No answers a prompt that follows the booking.
            H.Reply(Book(Today.AddHours(10), 0), MsgBoxResult.No)
            M.PBClientSchAdd.PerformClick()
            Assert.Equal({"10:00 AM,Session,Unattended"}, Rows(M.GRClientSchedule.DataSource))
            Enter(M.TBMain, "Admin")
            Enter(M.TBAdmin, "General Defaults")
            H.Reply(MsgBoxResult.Yes)
            M.PBAdminDeleteItems.PerformClick()
            Enter(M.TBMain, "Clients")
            ' After the items are deleted, the row keeps its time and status but loses its item
            ' name, and the error is reported as a message.
            Assert.Equal({"10:00 AM,,Unattended"}, Rows(M.GRClientSchedule.DataSource))
            Assert.StartsWith("Err in PopulateClientSchedule - ", H.Messages.Last)
        End Using
    End Sub

    ' Another copy moves the session (the poll brings it in); editing the row still showing the old time is refused.
    <Fact>
    Public Sub EditingARowAnotherCopyMovedIsRefused()
        Using H As New Harness
            ' Set before login, so the main window starts with syncing on.
            SetReg("AutoSync", "True")
            Dim M As FmMain = ClientPage(H, Sub() Item("Session", "S", 50))
            M.TBClient.PerformTabClick(M.TBClient.Tabs(3))
            H.Reply(Book(Today.AddHours(10), 0), MsgBoxResult.No)
            M.PBClientSchAdd.PerformClick()
            ' Moves the booking to 11:00–12:00 straight in the database, as another copy would.
            DC.Execute("Update Appointments set StartDateTime = #" & Today.AddHours(11).ToString("MM/dd/yyyy HH:mm:ss") & "#, EndDateTime = #" &
                       Today.AddHours(12).ToString("MM/dd/yyyy HH:mm:ss") & "#")
            Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim Sync As Object = GetType(FmMain).GetField("_CalSync", Flags).GetValue(M)
            Try
                ' Setting the private Paused event lets the sync thread run. Pump then waits until
                ' the calendar's appointment shows 11:00.
                CType(Sync.GetType.GetField("Paused", Flags).GetValue(Sync), Threading.ManualResetEvent).Set()
                Harness.Pump(Function() M.DInfo.Appointments(0).StartDateTime = Today.AddHours(11))
            Finally
                ' The sync thread is aborted in Finally so it does not outlive the test.
                CType(Sync.GetType.GetField("T", Flags).GetValue(Sync), Threading.Thread).Abort()
            End Try
            ' The client grid still shows the old 10:00 row, and editing it is refused.
            Assert.Equal({"10:00 AM,Session,Unattended"}, Rows(M.GRClientSchedule.DataSource))
            M.GRClientSchedule.Row = 0
            DoubleClick(M.GRClientSchedule)
            Assert.Equal("A valid row must be selected to edit.", H.Messages.Last)
        End Using
    End Sub

    ' The booking dialog's replies for a series of the first item with the first staff member at Start: the recurrence
    ' dialog is filled by Pattern, then confirmed.
    Private Shared Function Series(ByVal Start As Date, ByVal Pattern As Action(Of FmRecurrence)) As Object()
        ' The schedule dialog's answer comes first because the recurrence dialog opens from inside
        ' it. OK is pressed only after the recurrence dialog has closed.
        Return {Dlg(Of FmSchedule)(Sub(F)
                    F.CmItems.SelectedIndex = 0 : F.CmStaff.SelectedIndex = 0 : F.CmTime.Value = Start
                    F.PBEditRecurrence.PerformClick()
                    F.PBOk.PerformClick()
                End Sub),
                Dlg(Of FmRecurrence)(Sub(F)
                    Pattern(F)
                    F.PBOk.PerformClick()
                End Sub)}
    End Function

    <Fact>
    Public Sub ClassEnrolmentAndRemovalFromThisOrFutureOccurrences()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            Item("Spin", "C", 0)
            Dim Start As Date = Today.AddDays(1).AddHours(9)
            H.Reply(Series(Start, Sub(F)
                ' Daily, every day, ending after 4 occurrences starting tomorrow at 9:00.
                F.GPatternFrequency.Value = "Daily" : F.GPatternDaysOfWeek_Daily.Value = "Every" : F.EnPatternIntervalDaily.Value = "1"
                F.GRangeLimit.Value = "End after" : F.EnRangeMaxOccurrences.Value = "4"
            End Sub))
            ' Opens the booking dialog straight from the calendar, for the second owner.
            M.DInfo.DisplayAppointmentDialog(Start, Start.AddHours(1), False, M.DInfo.Owners(1))
            M.TBMain.PerformTabClick(M.TBMain.Tabs(1))
            H.Reply(NewClient("Smith, Ann"))
            M.PBAddClient.PerformClick()
            M.TBClient.PerformTabClick(M.TBClient.Tabs(3))
            ' This first click, with no answer queued, enrolls the client in nothing.
            M.PBClientAddClass.PerformClick()
            Assert.Empty(Rows(M.GRClientSchedule.DataSource))
            H.Reply(Dlg(Of FmClasses)(Sub(F)
                F.LBClasses.SetItemChecked(0, True)
                F.PBOk.PerformClick()
            End Sub))
            M.PBClientAddClass.PerformClick()
            Dim Days As Func(Of String()) = Function() CType(M.GRClientSchedule.DataSource, DataTable).DefaultView.Cast(Of DataRowView).Select(Function(R) CDate(R("StartDate")).Day.ToString).ToArray
            Assert.Equal(Enumerable.Range(0, 4).Select(Function(D) Start.AddDays(D).Day.ToString), Days())
            ' PB1 removes only row 1 (day +1). The rows then cover days 0, 2 and 3.
            M.GRClientSchedule.Row = 1
            H.Reply(Dlg(Of FmMsgBox)(Sub(F) F.PB1.PerformClick()))
            M.PBClientSchDelete.PerformClick()
            ' Row 2 is now day +3, and PB2 removes it together with later occurrences.
            M.GRClientSchedule.Row = 2
            H.Reply(Dlg(Of FmMsgBox)(Sub(F) F.PB2.PerformClick()))
            M.PBClientSchDelete.PerformClick()
            Assert.Equal({Start.Day.ToString, Start.AddDays(2).Day.ToString}, Days())
            ' The enrolment now ends one minute before day +3 at 9:00, that is 8:59 on day +3.
            Assert.Equal(Start.AddDays(3).AddMinutes(-1), Value("Select EndDate from AppointmentClients"))
        End Using
    End Sub

    ' A monthly session on day 15 of each month, booked from the Schedule page, is listed on the 15th of each month.
    <Fact>
    Public Sub AMonthlySessionIsListedOnItsDayOfTheMonth()
        Using H As New Harness
            Dim M As FmMain = ClientPage(H, Sub() Item("Session", "S", 0))
            ' The 15th of next month at 9:00, so all three occurrences fall in the future.
            Dim Start As Date = New Date(Today.Year, Today.Month, 15).AddMonths(1).AddHours(9)
            M.TBClient.PerformTabClick(M.TBClient.Tabs(3))
            H.Reply(Series(Start, Sub(F)
                F.GPatternFrequency.Value = "Monthly" : F.GPatternType_Monthly.Value = "Day"
                F.EnPatternDayOfMonthMonthly.Value = "15" : F.EnPatternIntervalExplicitMonthly.Value = "1"
                F.GRangeLimit.Value = "End after" : F.EnRangeMaxOccurrences.Value = "3"
            End Sub))
            M.PBClientSchAdd.PerformClick()
            ' The end of the list range is moved out far enough to hold all three monthly dates.
            M.CmClientEnd.Value = Start.AddMonths(3)
            Assert.Equal({Start, Start.AddMonths(1), Start.AddMonths(2)},
                         CType(M.GRClientSchedule.DataSource, DataTable).DefaultView.Cast(Of DataRowView).Select(Function(R) CDate(R("StartDate"))))
        End Using
    End Sub

    ' File > Log Off and Switch User close the main window and bring back the one login window; logging in opens a new one.
    <Fact>
    Public Sub LogOffAndSwitchUserReuseTheLoginWindow()
        Using H As New Harness
            Dim First As FmMain = ClientPage(H)
            Dim Login As FmStart = FStart
            ' The city is only typed and never saved by a tab change. The check at the end shows
            ' it was stored by the time of logging off.
            First.EnClientCity.Text = "Springfield"
            For Each Name As String In {"ABLogoff", "ABLogin"}
                Dim Old As FmMain = FMain
                CType(If(Name = "ABLogoff", Old.ABLogoff, Old.ABLogin), MenuItem).PerformClick()
                Assert.True(Login.Visible)
                Assert.Same(Login, Application.OpenForms.OfType(Of FmStart).Single)
                Login.EnPassword.Text = "Demo"
                Login.PBLogin.PerformClick()
                ' Waits until a new main window, not the old one, is visible.
                Harness.Pump(Function() FMain IsNot Old AndAlso FMain.Visible)
                Assert.False(Login.Visible)
            Next
            Assert.Equal("Springfield", Value("Select City from Client"))
        End Using
    End Sub

    ' Tasks > New Client: the Clients page and its add-client dialog; Help > About shows FmAbout.
    <Fact>
    Public Sub NewClientFromTheTasksMenuAndAbout()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            H.Reply(NewClient("Menu, Made"))
            ' The queued answer fills the add-client dialog that the menu item opens.
            M.ABNewClient.PerformClick()
            Assert.Equal("Clients", M.TBMain.SelectedTab.Text)
            Assert.Equal("Menu, Made", M.LClientName.Text)
            M.ABAbout.PerformClick()
            ' The harness logs the about form's type name as a message.
            Assert.Equal("FmAbout", H.Messages.Last)
        End Using
    End Sub
End Class
