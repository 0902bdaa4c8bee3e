Imports System.Net
Imports System.Net.Sockets
Imports DataDynamics.ActiveReports.Document

' The Reports page (view and print the ticked reports) and client communications (templates, recipients, sending).
Public Class ReportTests
    ''' <summary>
    ''' The exact text of the demo's refusal to print; the tests compare recorded messages with it
    ''' word for word.
    ''' </summary>
    Const NoPrint As String = "Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program."
    ''' <summary>
    ''' Yesterday as month/day/year. The escaped slashes stay "/" whatever the culture's date
    ''' separator is, so the value can go between # marks in the SQL date literals below, which read
    ''' the month first.
    ''' </summary>
    Shared ReadOnly Day As String = Format(Today.AddDays(-1), "MM\/dd\/yyyy")

    ' Clients, items, a session and a class yesterday, purchases and a membership; made before the login so the
    ' calendar loads the bookings. Ann was seen yesterday; Bob is active and unseen; Cy may not be contacted; Di has
    ' no address; Ed is inactive.
    Private Shared Function Login(ByVal H As Harness) As FmMain
        ' The start window comes up before the login, so every row below is in the database when
        ' the login click loads the calendar and the lists.
        Dim S As FmStart = H.Start()
        ' Each string holds a client's first five values: id, name, status, first address line and
        ' DoNotContact, where -1 marks Cy.
        For Each C As String In {"1, 'Ann Able', 'A', '1 Main St', 0", "2, 'Bob Baker', 'A', '2 Oak Rd', 0", "3, 'Cy Cole', 'A', '3 Elm St', -1",
                                 "4, 'Di Dunn', 'A', '', 0", "5, 'Ed East', 'I', '5 Ash Ln', 0"}
            ' The remaining columns are the same for every client; C is spliced in ahead of them.
            DC.Execute("Insert into Client (ClientId, Name, Status, Address1, DoNotContact, City, State, Zip, ClientPTId, Practitioner_Code, HeightUnitsCode, DOB, Gender, Height, CreateDate) values (" &
                       C & ", 'Town', 'ST', '12345', 'X', 1, 1, #1/1/1980#, 'F', 0, #1/1/2020#)")
            DC.Execute("Insert into ClientLists (ClientId, ListId, ListType, Value1) values (" & C.Split(","c)(0) & ", 1, 'E', 'c" & C.Split(","c)(0) & "@example.com')")
        Next
        ' Item 1 is a one-client session, item 2 a class of up to nine, and item 3 a shirt with no
        ' attendance, duration or size.
        DC.Execute("Insert into Items (ItemId, Name, ItemCode, AttendanceCode, CancelFee, Duration, VisibleFlag, MinSize, MaxSize) values (1, 'Session', 'S', 'Y', 15, 60, True, 1, 1), (2, 'Spin', 'C', 'Y', 15, 60, True, 1, 9), (3, 'Shirt', 'I', 'N', 0, 0, True, 0, 0)")
        ' The session price of 200 is for a quantity of 5; the price list case looks for $40.00,
        ' which is 200 / 5.
        DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (1, 1, 5, 200), (2, 1, 1, 12), (3, 1, 1, 20)")
        ' K is a string but 8 + 2 * K works on it as a number, so key "1" starts at 10:00 and key
        ' "2" at 12:00 yesterday, both for staff '1'. Because ItemId is K, the 10:00 booking is
        ' the session and the 12:00 one is the Spin class.
        For Each K As String In {"1", "2"}
            DC.Execute("Insert into Appointments (Subject, StartDateTime, EndDateTime, OwnerKey, DataKey) values ('S', #" & Day & " " & (8 + 2 * K) & ":00:00#, #" & Day & " " & (8 + 2 * K) & ":59:00#, '1', '" & K & "')")
            DC.Execute("Insert into AppointmentData (DataKey, ItemId) values ('" & K & "', " & K & ")")
            DC.Execute("Insert into AppointmentStaff (DataKey, Practitioner_Code) values ('" & K & "', 1)")
            ' Ann (client 1) is on both bookings, with a date range wide enough to cover
            ' yesterday.
            DC.Execute("Insert into AppointmentClients (DataKey, ClientId, StartDate, EndDate) values ('" & K & "', 1, #1/1/2000#, #1/1/2099#)")
        Next
        ' Status 4 on Ann's 12:00 Spin class is the cancel-fee status; it is what the cancellation
        ' report and the session summary show.
        DC.Execute("Insert into AppointmentStatus (StartDateTime, DataKey, ClientId, StatusId) values (#" & Day & " 12:00:00#, '2', 1, 4)")
        ' Inside the Reports page's week are Ann's shirt (20) and Bob's session package (200),
        ' which make the $220.00 of sales by date. Bob's two shirts (2 × 20 = $40.00) were bought
        ' a year ago, so only the comparison's second range holds them.
        DC.Execute("Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, [DateTime], Description, Price, Quantity, Tax) values (1, 1, 3, 1, #" & Day & "#, 'Shirt', 20, 1, 0), (2, 2, 3, 1, #" & Format(Today.AddYears(-1), "MM\/dd\/yyyy") & "#, 'Shirt', 20, 2, 0), (3, 2, 1, 1, #" & Day & "#, 'Session', 200, 1, 0)")
        ' Bob's Gold membership at 30 runs across any date the tests use.
        DC.Execute("Insert into Membership (MembershipId, ClientId, Description, Fee, StartDate, EndDate) values (1, 2, 'Gold', 30, #1/1/2000#, #1/1/2099#)")
        ' The facility name is what the cover page prints.
        SetReg("Facility", "Fit Place")
        ' FMain is cleared first, so the wait below ends only once the login click has made and
        ' shown a new main window.
        FMain = Nothing
        S.PBLogin.PerformClick()
        Harness.Pump(Function() FMain IsNot Nothing AndAlso FMain.Visible)
        Enter(FMain.TBMain, "Reports")
        ' The range runs from seven days ago through today. It holds yesterday's bookings and
        ' purchases but not the purchase made a year ago.
        FMain.CmReportStartDate.Value = Today.AddDays(-7)
        FMain.CmReportEndDate.Value = Today
        Return FMain
    End Function

    Private Shared Function Preview() As FmPreview
        ' The wait lasts until any preview window is open; Last takes the most recently opened
        ' one.
        Harness.Pump(Function() Application.OpenForms.OfType(Of FmPreview).Any)
        Return Application.OpenForms.OfType(Of FmPreview).Last
    End Function

    Private Shared Function PageText(ByVal P As Page) As String
        ' Every text item of a page is joined with "|", and Text joins the pages the same way, so
        ' one Contains can look across items and pages.
        Return String.Join("|", P.Items.OfType(Of TextItem).Select(Function(I) I.Text))
    End Function

    Private Shared Function Text(ByVal F As FmPreview) As String
        Return String.Join("|", F.VR.Document.Pages.Select(AddressOf PageText))
    End Function

    ''' <summary>
    ''' Compare builds the answer for the comparison dialog. Its second range, from a year and a day
    ''' ago to a year ago, holds Bob's two shirts; OK keeps that range and Cancel drops the report.
    ''' </summary>
    Private Shared Function Compare(ByVal OK As Boolean) As Action(Of Form)
        Return Sub(F)
                   Dim C As FmReportCompare = F
                   C.CmStart2.Value = Today.AddYears(-1).AddDays(-1) : C.CmEnd2.Value = Today.AddYears(-1)
                   If OK Then C.PBOk.PerformClick() Else C.PBCancel.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub ViewMergesTheTickedReportsInTheReportsOrder()
        Using H As New Harness
            Dim M As FmMain = Login(H)
            M.CBReportPriceList.Checked = True
            M.CBActiveClientList.Checked = True
            M.PBViewReport.PerformClick()
            ' The pages are kept apart so their order can be checked. The Active Clients page
            ' comes first although the price list was ticked first.
            Dim Pages As List(Of String) = Preview().VR.Document.Pages.Select(AddressOf PageText).ToList
            Assert.Equal(2, Pages.Count)
            Assert.Contains("Active Clients", Pages(0))
            Assert.Contains("Price List", Pages(1))
            Assert.Contains("Shirt", Pages(1))
        End Using
    End Sub

    ' Nothing ticked (or only sales reports, for a user who is not an administrator); printing in demo; the
    ' comparison's second range cancelled, which leaves that report out.
    <Fact>
    Public Sub NothingTickedPrintInDemoAndCancelledComparisonAreRefused()
        Using H As New Harness
            Dim M As FmMain = Login(H)
            ' Clicking with nothing ticked gives the first refusal.
            M.PBViewReport.PerformClick()
            ' As a non-administrator, a ticked sales report alone still counts as nothing ticked,
            ' which gives the second refusal.
            GlobalAdmin = False
            M.CBReportSalesDate.Checked = True
            M.PBViewReport.PerformClick()
            M.PBPrintReport.PerformClick()
            ' The messages are checked in the order they were shown.
            Assert.Equal({"At least one report must be selected.", "At least one report must be selected.", NoPrint}, H.Messages.ToArray)
            GlobalAdmin = True
            M.CBReportSalesCompare.Checked = True
            M.CBReportSalesDate.Checked = False
            M.CBReportPriceList.Checked = True
            ' The answer is queued before the click and used when the comparison dialog opens
            ' during it.
            H.Reply(Compare(False))
            M.PBViewReport.PerformClick()
            Dim T As String = Text(Preview())
            Assert.Contains("Price List", T)
            Assert.DoesNotContain("Range 2", T)
        End Using
    End Sub

    ' Each report previewed from the page, alone, against the data Login made.
    <Theory>
    <InlineData("CBReportCover", "Fit Place|Prepared")>
    <InlineData("CBActiveClientList", "Active Clients|Ann Able|Bob Baker|Clients: 4")>
    <InlineData("CBInactiveClientList", "Inactive Clients|Ed East|Clients: 1")>
    <InlineData("CBMailingList", "Bob Baker|2 Oak Rd|Addresses: 2")>
    <InlineData("CBUnscheduledReport", "Bob Baker|Session")>
    <InlineData("CBMembershipReport", "Bob Baker|Gold|$30.00")>
    <InlineData("CBReportUnpurchased", "Ann Able|Session")>
    <InlineData("CBReportCanceled", "Spin|Ann Able|Client|Cancellations: 1")>
    <InlineData("CBSessionSummary", "Session|Spin|Ann Able|Client Cancel - Charge Cancel Fee|Sessions/Classes: 2")>
    <InlineData("CBReportSessionsByTrainer", "Demo|Session|Spin|Sessions/Classes: 2")>
    <InlineData("CBReportClassRoster", "Spin|Ann Able|Classes: 1")>
    <InlineData("CBReportSalesDate", "Sales by Date|$220.00")>
    <InlineData("CBReportSalesItem", "Sales by Item|Shirt|$20.00|Session|$200.00")>
    <InlineData("CBReportSalesTrainer", "Demo|$250.00")>
    <InlineData("CBReportSalesCompare", "Range 2|Shirt|$40.00")>
    <InlineData("CBReportPriceList", "Shirt|$20.00|Spin|$12.00|$40.00")>
    <InlineData("CBReportClientPurchases", "Demo|Ann Able|Bob Baker|Purchases: 3")>
    Public Sub EachReportShowsItsData(ByVal Box As String, ByVal Expected As String)
        Using H As New Harness
            Dim M As FmMain = Login(H)
            ' With searchAllChildren set to True, Find locates the check box by its name wherever
            ' it sits among the page's nested controls.
            CType(M.Controls.Find(Box, True)(0), CheckBox).Checked = True
            ' An OK answer is queued in every case, so the comparison report gets its second range
            ' when its dialog opens.
            H.Reply(Compare(True))
            M.PBViewReport.PerformClick()
            Dim T As String = Text(Preview())
            ' Each "|"-separated piece is looked for on its own, and a failure shows the whole
            ' preview text.
            For Each S As String In Expected.Split("|"c)
                Assert.True(T.Contains(S), S & " is not in: " & T)
            Next
        End Using
    End Sub

    ' A cancel fee on a voided invoice takes nothing back from what Ann bought: her one session covers her booking.
    <Fact>
    Public Sub UnpurchasedLeavesOutACancelFeeOnAVoidedInvoice()
        Using H As New Harness
            Dim M As FmMain = Login(H)
            ' A second price for the session item: PriceId 0, one at 45.
            DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (1, 0, 1, 45)")
            ' Invoice 1 ('P') carries 45 and invoice 2 ('V') carries 15, both yesterday for Ann.
            DC.Execute("Insert into Invoices (InvoiceId, CreateDate, ClientId, InvoiceStatus, Amount) values (1, #" & Day & "#, 1, 'P', 45), (2, #" & Day & "#, 1, 'V', 15)")
            ' Purchase 4 is a session on invoice 1; purchase 5 is the cancel fee on invoice 2.
            DC.Execute("Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, InvoiceId, [DateTime], Description, Price, Quantity, Tax) values (4, 1, 1, 0, 1, #" & Day & "#, 'Session', 45, 1, 0), (5, 1, 1, 0, 2, #" & Day & "#, 'Cancel Fee for Session', 15, 1, 0)")
            M.CBReportUnpurchased.Checked = True
            M.PBViewReport.PerformClick()
            Assert.DoesNotContain("Ann Able", Text(Preview()))
        End Using
    End Sub

    ' Cy booked on another workstation since this one loaded its calendar (key 10), then here (key 3): the booking
    ' the calendar doesn't hold is passed over, and the one it holds still counts.
    <Fact>
    Public Sub UnpurchasedPassesOverABookingTheCalendarDoesNotHold()
        Using H As New Harness
            Dim M As FmMain = Login(H)
            ' Keys "10" and "3" are each a session for Cy (client 3) with staff 1.
            For Each K As String In {"10", "3"}
                DC.Execute("Insert into AppointmentData (DataKey, ItemId) values ('" & K & "', 1)")
                DC.Execute("Insert into AppointmentStaff (DataKey, Practitioner_Code) values ('" & K & "', 1)")
                DC.Execute("Insert into AppointmentClients (DataKey, ClientId, StartDate, EndDate) values ('" & K & "', 3, #1/1/2000#, #1/1/2099#)")
            Next
            ' Only key 10 gets an Appointments row, and it is written straight to the database
            ' after the login, so this window's calendar never loaded it.
            DC.Execute("Insert into Appointments (Subject, StartDateTime, EndDateTime, OwnerKey, DataKey) values ('S', #" & Day & " 14:00:00#, #" & Day & " 14:59:00#, '1', '10')")
            ' Key 3 is added to the calendar held in memory, at 16:00 yesterday, and then saved
            ' from there.
            Dim A As Infragistics.Win.UltraWinSchedule.Appointment = M.DInfo.Appointments.Add(Today.AddDays(-1).AddHours(16), Today.AddDays(-1).AddHours(17), "S")
            A.OwnerKey = "1" : A.DataKey = "3"
            M.SaveAppointments()
            M.CBReportUnpurchased.Checked = True
            M.PBViewReport.PerformClick()
            Assert.Contains("Cy Cole", Text(Preview()))
        End Using
    End Sub

    ' The all-staff schedule ticked alone: the week of the start date previewed, each booking with its staff.
    <Fact>
    Public Sub ScheduleForAllStaffPreviewsTheStartDatesWeek()
        Using H As New Harness
            Dim M As FmMain = Login(H)
            ' The start date is yesterday, whose week holds the 10:00 and 12:00 bookings.
            M.CmReportStartDate.Value = Today.AddDays(-1)
            M.CBScheduleAllStaff.Checked = True
            M.PBViewReport.PerformClick()
            ' The print preview dialog is the only entry recorded: no message box came up.
            Assert.Equal({"UltraPrintPreviewDialog"}, H.Messages.ToArray)
            ' Both of yesterday's bookings are copied into the report calendar, each subject
            ' carrying the staff name.
            Assert.Equal({"10 S - Demo", "12 S - Demo"}, M.DInfoReport.Appointments.Cast(Of Infragistics.Win.UltraWinSchedule.Appointment).Select(Function(A) A.StartDateTime.Hour & " " & A.Subject).ToArray)
            ' (DayOfWeek + 6) Mod 7 counts the days back to Monday: Sunday (0) gives 6, Monday (1)
            ' gives 0, and a Wednesday (3) gives 2. So the week starts on the Monday on or before
            ' yesterday.
            Assert.Equal(Today.AddDays(-1 - (Today.AddDays(-1).DayOfWeek + 6) Mod 7), M.INDoc.StartDate)
        End Using
    End Sub

    ' A template added on the Client Communications page is listed there and on the Reports page, opens again for
    ' editing, keeps the page's postcard size (the demo's refused print previews it as the 3.5 x 5 card, laid out on a
    ' #10 envelope) and is deleted.
    <Fact>
    Public Sub PostcardTemplateIsAddedListedSizedAndDeleted()
        Using H As New Harness
            Dim M As FmMain = Login(H)
            Enter(M.TBMain, "Admin")
            Enter(M.TBAdmin, "Client Communications")
            ' The 3.5 postcard size is chosen before the template is added, so the template takes
            ' that size.
            M.RBPostcard35.Checked = True
            H.Reply(New Action(Of Form)(Sub(F)
                                            Dim T As FmTemplate = F
                                            T.EnName.Text = "Spring" : T.TX.Text = "Spring sale on now"
                                            T.PBOk.PerformClick()
                                        End Sub))
            ' The queued answer names the template "Spring", gives it text and confirms.
            M.PBAddPostcard.PerformClick()
            Assert.Equal({"Spring"}, M.LBPostcards.Items.Cast(Of Object).Select(Function(D) D.ToString).ToArray)
            Assert.Equal("Spring", M.CmSendAll.Text)
            Dim Shown As String = ""
            ' The second answer records the text the editor loaded and closes it without saving.
            H.Reply(New Action(Of Form)(Sub(F)
                                            Shown = CType(F, FmTemplate).TX.Text
                                            F.Close()
                                        End Sub))
            M.LBPostcards.SelectedIndex = 0
            M.PBEditPostcard.PerformClick()
            ' Trim removes any whitespace around the loaded text before it is compared.
            Assert.Equal("Spring sale on now", Shown.Trim)
            Enter(M.TBMain, "Reports")
            M.RBSendAll.Checked = True
            M.CBPrintAddress.Checked = False
            ' The demo refuses to print but still opens a preview of the card.
            M.PBSendPrint.PerformClick()
            Assert.Equal(NoPrint, H.Messages.Last)
            Dim P As Page = Preview().VR.Document.Pages(0)
            Assert.Contains("Spring sale on now", PageText(P))
            ' A #10 envelope is 9.5 inches on its long side, so the preview page is the envelope
            ' rather than the 3.5 x 5 card.
            Assert.Equal(9.5F, Math.Max(P.Width, P.Height))
            Enter(M.TBMain, "Admin")
            ' Yes answers the delete confirmation.
            H.Reply(MsgBoxResult.Yes)
            M.LBPostcards.SelectedIndex = 0
            M.PBDeletePostcard.PerformClick()
            Assert.Empty(M.LBPostcards.Items)
            ' Deleting the template also removes its Spring.rtf file from the harness folder.
            Assert.False(File.Exists(H.Folder & "Spring.rtf"))
        End Using
    End Sub

    ' Not seen for two weeks: Ann came yesterday, Cy may not be contacted, Di has no address, Ed is inactive.
    <Fact>
    Public Sub NotSeenForWeeksListsOnlyContactableClientsWithAnAddress()
        Using H As New Harness
            Dim M As FmMain = Login(H)
            M.RBClientPostcards.Checked = True
            ' Clients not seen for two weeks are the ones chosen.
            M.EnSendWeek.Value = 2
            M.RBSendWeek.Checked = True
            Dim Listed As String() = Nothing
            ' The answer records the names the client dialog has already ticked, then closes it.
            H.Reply(New Action(Of Form)(Sub(F)
                                            Listed = CType(F, FmAddClients).LBClients.CheckedItems.Cast(Of CClient).Select(Function(C) C.Name).ToArray
                                            F.Close()
                                        End Sub))
            M.PBViewList.PerformClick()
            Assert.Equal({"Bob Baker"}, Listed)
        End Using
    End Sub

    ' An e-mail template sent to the two chosen clients through the mail server set on the Email Settings page; Ann's
    ' e-mail entry holds two addresses, with no space after the comma, and each gets the message.
    <Fact>
    Public Sub EmailGoesToTheChosenClientsThroughTheMailServer()
        Using H As New Harness
            Dim M As FmMain = Login(H)
            ' The "Welcome" template is an HTML file in the harness folder.
            File.WriteAllText(H.Folder & "Welcome.htm", "<html><body><p>Welcome back to Fit Place</p></body></html>")
            ' There is no space after the comma, so the entry has to be split on the comma alone.
            DC.Execute("Update ClientLists set Value1 = 'c1@example.com,ann@example.com' where ClientId = 1 and ListType = 'E'")
            ' Port 0 lets the system choose a free port; the chosen port is read back from
            ' LocalEndpoint below.
            Dim L As New TcpListener(IPAddress.Loopback, 0)
            L.Start()
            Dim Mail As New List(Of String)
            ' A background thread does not keep the process alive if the test ends while Serve is
            ' still blocked.
            Dim T As New Threading.Thread(Sub() Serve(L, Mail)) With {.IsBackground = True}
            T.Start()
            Enter(M.TBMain, "Admin")
            Enter(M.TBAdmin, "Email Settings")
            ' The server setting is written as host and port in one field.
            M.EnServer.Text = "127.0.0.1:" & CType(L.LocalEndpoint, IPEndPoint).Port
            M.EnEmailFrom.Text = "desk@fit.example"
            Enter(M.TBAdmin, "Staff")
            Enter(M.TBMain, "Reports")
            M.RBClientEmails.Checked = True
            H.Reply(New Action(Of Form)(Sub(F)
                                            Dim A As FmAddClients = F
                                            For I As Integer = 0 To A.LBClients.Items.Count - 1
                                                ' Ann and Bob are ticked by name, so their position
                                                ' in the list does not matter.
                                                If {"Ann Able", "Bob Baker"}.Contains(A.LBClients.Items(I).Name) Then A.LBClients.SetItemChecked(I, True)
                                            Next
                                            A.PBOk.PerformClick()
                                        End Sub))
            M.RBSendSome.Checked = True
            ' FindStringExact gives the index of the "Welcome" entry.
            M.CmSendSome.SelectedIndex = M.CmSendSome.FindStringExact("Welcome")
            M.PBSendPrint.PerformClick()
            Harness.Pump(Function() Mail.Count >= 3)
            ' Stopping the listener makes the pending accept throw, and the Catch in Serve ends
            ' the thread.
            L.Stop()
            Assert.Equal("The e-mail was sent to 2 client(s).", H.Messages.Last)
            ' The first line of each record is its recipient; sorting them makes the check
            ' independent of the order the messages were sent in.
            Assert.Equal({"ann@example.com", "c1@example.com", "c2@example.com"}, Mail.Select(Function(X) X.Split(vbLf)(0)).OrderBy(Function(X) X).ToArray)
            Assert.All(Mail, Sub(X) Assert.Contains("Welcome back to Fit Place", X))
        End Using
    End Sub

    ' A plain SMTP server: each message is kept as its recipient, a line feed and its decoded body.
    Private Shared Sub Serve(ByVal L As TcpListener, ByVal Mail As List(Of String))
        Try
            Do
                ' Connections are handled one at a time; each line that is not QUIT gets "250 OK"
                ' once it has been handled.
                Using C As TcpClient = L.AcceptTcpClient(), S As NetworkStream = C.GetStream()
                    Dim R As New StreamReader(S), W As New StreamWriter(S) With {.AutoFlush = True, .NewLine = vbCrLf}
                    Dim Rcpt As String = "", Line As String
                    W.WriteLine("220 localhost")
                    Do
                        Line = R.ReadLine()
                        ' Nothing read means the client closed the connection; QUIT gets its
                        ' closing reply.
                        If Line Is Nothing OrElse Line.StartsWith("QUIT") Then W.WriteLine("221 bye") : Exit Do
                        ' "RCPT TO:<x@y>" split on "<" and ">" gives the address at index 1. Only
                        ' the last recipient before DATA is kept, so each message is expected to
                        ' have one.
                        If Line.StartsWith("RCPT") Then Rcpt = Line.Split("<"c, ">"c)(1)
                        If Line.StartsWith("DATA") Then
                            W.WriteLine("354 go")
                            Dim Data As New System.Text.StringBuilder
                            Line = R.ReadLine()
                            ' The message ends at a line holding only ".".
                            Do Until Line = "."
                                Data.Append(Line & vbLf) : Line = R.ReadLine()
                            Loop
                            ' The body starts at the first blank line, where the headers end; its
                            ' leading line feeds are removed by Trim before decoding.
                            Dim Body As String = Data.ToString.Substring(Data.ToString.IndexOf(vbLf & vbLf))
                            ' If "base64" appears anywhere in the message, the body is decoded
                            ' from base64 as UTF-8 text.
                            If Data.ToString.Contains("base64") Then Body = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(Body.Trim))
                            ' The lock is needed because the test thread reads Mail while this
                            ' thread adds to it.
                            SyncLock Mail : Mail.Add(Rcpt & vbLf & Body) : End SyncLock
                        End If
                        W.WriteLine("250 OK")
                    Loop
                End Using
            Loop
        Catch
        End Try
    End Sub
End Class
