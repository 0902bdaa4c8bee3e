' Admin > Staff: choosing a member (the page saved and filled), adding and deleting, the password, a note, the
' calendar colour, the level, work hours and the staff calendar. The demonstration copy lists only practitioner 1,
' the only administrator: deleting always stops there, so FmChangeUser (moving a deleted member's bookings) can't
' be reached from this copy.
Public Class StaffTests

    ''' <summary>
    ''' Logs in, opens Admin and its first tab, and chooses list entry 1. The list reads
    ''' "&lt;None&gt;", "Demo", so entry 1 is practitioner 1, and choosing it fills the page that
    ''' every test here starts on.
    ''' </summary>
    Private Shared Function StaffPage(ByVal H As Harness) As FmMain
        Dim M As FmMain = H.Login()
        Enter(M.TBMain, "Admin")
        M.TBAdmin.PerformTabClick(M.TBAdmin.Tabs(0))
        M.CmStaff.SelectedIndex = 1
        Return M
    End Function

    ''' <summary>
    ''' Reads the first column of the first row straight from DB, bypassing the form, so a test sees
    ''' what the page actually saved. Counts come back as Long, hence the 2L and 0L below.
    ''' </summary>
    Private Shared Function Scalar(ByVal SQL As String) As Object
        Return New OleDb.OleDbCommand(SQL, DB).ExecuteScalar
    End Function

    ''' <summary>
    ''' Builds the answer to one FmAddStaff showing: id, a name of id plus " Smith", matching
    ''' passwords and the front-office box, then OK. A refused add leaves the dialog open, so it is
    ''' closed here and the click that showed it can return.
    ''' </summary>
    Private Shared Function AddStaff(ByVal Id As String, Optional ByVal FrontOffice As Boolean = False) As Action(Of Form)
        Return Dlg(Of FmAddStaff)(Sub(F)
                                      F.EnUserId.Text = Id : F.EnName.Text = Id & " Smith" : F.EnReminder.Text = "pet"
                                      F.EnPassword.Text = "PW" : F.EnPassword2.Text = "PW" : F.CBFrontOffice.Checked = FrontOffice
                                      F.PBOk.PerformClick()
                                      If F.Visible Then F.Close()
                                  End Sub)
    End Function

    <Fact>
    Public Sub ChosenMemberFillsThePageAndIsSavedWhenAnotherIsChosen()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            ' Practitioner 1 is the demonstration user: name Demo, login DEMO, administrator.
            Assert.Equal({"Demo", "DEMO", "True"}, {M.EnStaffName.Text, M.EnUserName.Text, CStr(M.RBStaffAdministrator.Checked)})
            M.EnStaffCity.Text = "Springfield"
            M.EnStaffNotes.Text = "Old note"
            ' Adding a note puts a starred header line and a blank line above the text already
            ' there.
            M.PBAddStaffNote.PerformClick()
            Assert.Matches("^\*\*\* .+\*\*\* \r\n\r\nOld note$", M.EnStaffNotes.Text)
            ' Choosing <None> saves the page and then empties it; the database read below proves
            ' the save.
            M.CmStaff.SelectedIndex = 0
            Assert.Equal("", M.EnStaffName.Text)
            Assert.Equal("Springfield", Scalar("Select City from Practitioner where Practitioner_Code = 1"))
            M.CmStaff.SelectedIndex = 1
            Assert.Equal("Springfield", M.EnStaffCity.Text)
            Assert.EndsWith("Old note", M.EnStaffNotes.Text)
            ' A page that can't be saved (no name) keeps its member chosen.
            M.EnStaffName.Text = " "
            M.CmStaff.SelectedIndex = 0
            Assert.Equal("A valid name must be specified.", H.Messages.Last)
            ' The refused save puts the choice back on entry 1 rather than leaving <None>.
            Assert.Equal(1, M.CmStaff.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub PageFollowsTheWindowWithTheWorkHoursDownToItsFoot()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            M.WindowState = FormWindowState.Normal
            ' The window must be in its normal state for the height change to resize it and its
            ' panels.
            M.Height += 100
            ' The staff panel keeps 38 pixels below it in its parent, and the work-hours group
            ' ends 10 pixels above the panel's foot, level with the Help button.
            Assert.Equal(M.PnlStaff.Parent.ClientSize.Height - 38, M.PnlStaff.Height)
            Assert.Equal(M.PnlStaff.ClientSize.Height - 10, M.GWorkHours.Bottom)
            Assert.Equal(M.GWorkHours.Bottom, M.PBStaffHelp.Bottom)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordAndQuestionAreSavedWithThePage()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            ' The answer is queued before the click that shows the dialog.
            H.Reply(Dlg(Of FmPassword)(Sub(F)
                                           F.EnPassword.Text = "secret" : F.EnPassword2.Text = "secret" : F.EnReminder.Text = "colour"
                                           F.PBOk.PerformClick()
                                       End Sub))
            M.PBStaffPassword.PerformClick()
            ' The password is only written when the page is saved, here by choosing <None>.
            M.CmStaff.SelectedIndex = 0
            ' The password is stored in upper case and the question as typed.
            Assert.Equal("SECRET|colour", Scalar("Select PractitionerPassword || '|' || Question from Practitioner where Practitioner_Code = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub ColourInUseIsRefusedAndAFreeOneRecoloursTheCalendar()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            ' An item already coloured red makes red a colour in use.
            DC.Execute("Insert into Items (ItemId, Name, CalendarColor) values (5, 'Yoga', " & Color.Red.ToArgb & ")")
            M.CmStaffColor.Value = Color.Red
            Assert.Equal("Calendar color is already in use. Choose another color.", H.Messages.Last)
            ' The refused colour is undone: the picker goes back to the member's earlier colour,
            ' given here as its ARGB value.
            Assert.Equal(-5383962, CType(M.CmStaffColor.Value, Color).ToArgb)
            M.CmStaffColor.Value = Color.Teal
            ' A free colour goes at once to calendar owner "1": its bound row and a LightLight day
            ' background.
            Dim O = M.DInfo.Owners("1")
            Assert.Equal(Color.Teal.ToArgb, O.BindingListObject.Item("CalendarColor"))
            Assert.Equal(ControlPaint.LightLight(Color.Teal).ToArgb, O.DayAppearance.BackColor.ToArgb)
            M.CmStaff.SelectedIndex = 0
            Assert.Equal(Color.Teal.ToArgb, CInt(Scalar("Select CalendarColor from Practitioner where Practitioner_Code = 1")))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyAdministratorIsNotDemoted()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            ' Making the only administrator a plain user is refused, and the radio buttons go back
            ' to Administrator.
            M.RBStaffUser.Checked = True
            Assert.StartsWith("There must be at least one Administrative User.", H.Messages.Last)
            Assert.True(M.RBStaffAdministrator.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub WorkHoursBlockIsSavedReadBackEditedAndDeleted()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            ' Reads each grid row as the text of columns 1 to 3 joined by "|"; column 0 is left
            ' out.
            Dim Grid = Function() Enumerable.Range(0, M.GRWorkHours.Splits(0).Rows.Count).Select(
                Function(R) String.Join("|", Enumerable.Range(1, 3).Select(Function(C) M.GRWorkHours.Columns(C).CellText(R)))).ToArray
            ' Only the days are set, so the block keeps the dialog's default hours, 9:00 to 17:00
            ' as checked below.
            H.Reply(Dlg(Of FmWorkHours)(Sub(F)
                                            F.CBMonday.Checked = True : F.CBWednesday.Checked = True
                                            F.PBOk.PerformClick()
                                        End Sub))
            ' Adding releases DsHours, so a recordset is set here to show that it ends as Nothing.
            DsHours = New CADORecordset
            M.PBAddWorkHours.PerformClick()
            Assert.Null(DsHours)
            ' Times use the short time pattern of the current culture, as the grid shows them.
            Dim Nine As String = Today.AddHours(9).ToString("t"), Five As String = Today.AddHours(17).ToString("t")
            Assert.Equal({"Mon Wed|" & Nine & "|" & Five}, Grid())
            ' The grid shows one "Mon Wed" block, but the table holds one row per day, hence 2.
            Assert.Equal(2L, Scalar("Select Count(*) from PractitionerHours where PractitionerCode = 1"))
            Dim Days As String = ""
            ' Records the days the edit dialog opens with before changing them, to show the block
            ' was read back.
            H.Reply(Dlg(Of FmWorkHours)(Sub(F)
                                            Days = F.CBMonday.Checked & "," & F.CBWednesday.Checked & "," & F.CBFriday.Checked
                                            F.CBWednesday.Checked = False : F.CBFriday.Checked = True
                                            F.PBOk.PerformClick()
                                        End Sub))
            M.PBEditWorkHours.PerformClick()
            Assert.Equal("True,True,False", Days)
            Assert.Equal({"Mon Fri|" & Nine & "|" & Five}, Grid())
            ' Yes answers the confirmation that the delete asks for.
            H.Reply(MsgBoxResult.Yes)
            M.PBDeleteWorkHours.PerformClick()
            Assert.Empty(Grid())
            Assert.Equal(0L, Scalar("Select Count(*) from PractitionerHours"))
            ' With no member chosen there is nobody to give hours to.
            M.CmStaff.SelectedIndex = 0
            M.PBAddWorkHours.PerformClick()
            Assert.Equal("Select a staff member first.", H.Messages.Last)
        End Using
    End Sub

    <Fact>
    Public Sub NewStaffIsRefusedPastTheLicenceCount()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            ' The first added member gets code 2 and a calendar owner.
            H.Reply(AddStaff("ANN"))
            M.PBAddStaff.PerformClick()
            Assert.Equal("ANN Smith", Scalar("Select Practitioner_Name from Practitioner where Practitioner_Code = 2"))
            Assert.NotNull(M.DInfo.Owners("2"))
            H.Reply(AddStaff("BOB"))
            ' The second add, made through ABAddStaff, goes past the licence count and is refused,
            ' so no BOB row exists.
            M.ABAddStaff.PerformClick()
            Assert.Contains(H.Messages, Function(S) S.StartsWith("Unable to add staff, either you do not have enough licenes"))
            Assert.Equal(0L, Scalar("Select Count(*) from Practitioner where PractitionerLogin = 'BOB'"))
            ' Front-office members don't take a licence, but only two may be added.
            H.Reply(AddStaff("CAT", True), AddStaff("DAN", True), AddStaff("EVE", True))
            ' The three queued answers are used in order, one per click; the third is refused.
            M.PBAddStaff.PerformClick() : M.PBAddStaff.PerformClick() : M.PBAddStaff.PerformClick()
            Assert.Equal(2L, Scalar("Select Count(*) from Practitioner where FrontOfficeFlag = -1"))
            ' No calendar owner keyed "3" is made for a front-office member.
            Assert.Null(M.DInfo.Owners("3"))
            ' The demonstration copy still lists only its own user.
            Assert.Equal({"<None>", "Demo"}, M.CmStaff.Items.Cast(Of Object).Select(Function(S) S.ToString).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteNeedsAChoiceAndKeepsTheOnlyAdministrator()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            ' Deleting the chosen member 1, the only administrator, is refused.
            M.PBDeleteStaff.PerformClick()
            Assert.StartsWith("Unable to delete, there must be at least one Administrative User.", H.Messages.Last)
            M.CmStaff.SelectedIndex = 0
            M.PBDeleteStaff.PerformClick()
            Assert.Equal("Select a User to delete.", H.Messages.Last)
            ' DeleteFlag = -1 marks a deleted member, so neither refusal marked any row.
            Assert.Equal(0L, Scalar("Select Count(*) from Practitioner where DeleteFlag = -1"))
        End Using
    End Sub

    <Fact>
    Public Sub StaffCalendarShowsOneOrAllStaffAndIsNotPrintedInDemo()
        Using H As New Harness
            Dim M As FmMain = StaffPage(H)
            ' Monday of this week: Sunday (0) goes back (0 + 6) Mod 7 = 6 days, and Wednesday (3)
            ' goes back 2.
            Dim Monday As Date = Today.AddDays(-((Today.DayOfWeek + 6) Mod 7))
            ' A Wednesday session owned by practitioner 1.
            M.DInfo.Appointments.Add(Monday.AddDays(2).AddHours(10), Monday.AddDays(2).AddHours(11), "Session").OwnerKey = "1"
            ' A Friday appointment with owner key "-1", which the report names Unassigned.
            M.DInfo.Appointments.Add(Monday.AddDays(4).AddHours(10), Monday.AddDays(4).AddHours(11), "Open").OwnerKey = "-1"
            ' The preview is one dialog used again; the harness answers a dialog once, so this closes each showing.
            Dim Previews As Integer
            ' Every 40 ms a showing preview is cancelled, so each PerformClick below can return.
            Dim Closer As New Timer With {.Interval = 40, .Enabled = True}
            AddHandler Closer.Tick, Sub() If M.INPrintPreview.Visible Then M.INPrintPreview.DialogResult = DialogResult.Cancel
            AddHandler M.INPrintPreview.Shown, Sub() Previews += 1
            ' Subjects of the report calendar; the report adds " - " and the owner's name to each
            ' subject.
            Dim Shown = Function() M.DInfoReport.Appointments.Cast(Of Infragistics.Win.UltraWinSchedule.Appointment).Select(Function(A) A.Subject).ToArray
            M.EnStaffStart.Value = Monday.AddDays(2)
            ' The weekly view of one member covers Monday to Sunday of the start date's week and
            ' leaves out unassigned work.
            M.PBStaffViewSchedule.PerformClick()
            Assert.Equal({"Session - Demo"}, Shown())
            Assert.Equal({Monday, Monday.AddDays(6)}, {M.INDoc.StartDate, M.INDoc.EndDate})
            ' All staff brings in the unassigned appointment as well.
            M.CBWeeklyAllStaff.Checked = True
            M.PBStaffViewSchedule.PerformClick()
            Assert.Equal({"Session - Demo", "Open - Unassigned"}, Shown())
            ' The daily all-staff view of Friday covers only that day.
            M.CBWeeklyAllStaff.Checked = False : M.CBDailyAllStaff.Checked = True
            M.EnStaffStart.Value = Monday.AddDays(4)
            M.PBStaffViewSchedule.PerformClick()
            Assert.Equal({"Open - Unassigned"}, Shown())
            Assert.Equal({Monday.AddDays(4), Monday.AddDays(4)}, {M.INDoc.StartDate, M.INDoc.EndDate})
            ' Each of the three views showed the preview once.
            Assert.Equal(3, Previews)
            M.PBStaffPrintSchedule.PerformClick()
            Assert.StartsWith("Unable to print in demonstration mode.", H.Messages.Last)
            ' The timer is stopped before the harness closes the forms it looks at.
            Closer.Dispose()
        End Using
    End Sub
End Class
