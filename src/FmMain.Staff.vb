Option Explicit On
Imports Microsoft.Win32
Imports System
Imports System.Data.SqlClient
Imports System.IO               'StreamWriter    StreamReader
Imports System.IO.File
Imports System.Math
Imports System.Security.Principal
Imports System.Security.Cryptography

Imports System.Drawing.Printing.PrinterSettings
Imports System.Drawing.Rectangle

Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl.UltraTabControl
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTree.UltraTree
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
Imports Infragistics.Win.UltraWinSchedule.UltraCalendarView
Imports Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
Imports Infragistics.Win.CalcEngine

Imports Infragistics.Win.UltraWinToolTip

Imports Infragistics.Win.UltraWinSchedule.UltraCalendarLook
Imports Infragistics.Win.UltraWinSchedule
Imports C1.Win.C1TrueDBGrid
Imports System.Drawing.Drawing2D
Imports TXTextControl
Imports System.Drawing.Imaging

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

#Region " Admin - Staff "
    ' Set while the page is filled from the database, so the controls' own events do nothing.
    Private StaffLoading As Boolean

    ''' <summary>
    ''' Switching members first saves the one on the page. If that save fails, the combo is put back
    ''' and the page keeps the unsaved edits.
    ''' </summary>
    Private Sub CmStaff_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmStaff.SelectedIndexChanged
        Dim S As CStaff = TryCast(CmStaff.SelectedItem, CStaff)
        ' Selections made from code happen with StaffLoading set (ShowStaffInCombo, ReloadStaff),
        ' and at start-up with OnStart set, so they trigger neither a save nor a reload.
        If OnStart Or StaffLoading Then Exit Sub
        If S IsNot Nothing AndAlso S.Id = StaffId Then Exit Sub
        ' When Staffs.Save returns False, ShowStaffInCombo selects StaffId again. It does so under
        ' StaffLoading, so this handler does not run a second time.
        If StaffId <> -1 AndAlso Not Staffs.Save(StaffId, PnlStaff) Then
            ShowStaffInCombo()
            Exit Sub
        End If
        ' An item that isn't a CStaff, or no selection, gives -1, and LoadStaff then blanks the
        ' page.
        StaffId = If(S Is Nothing, -1, S.Id)
        LoadStaff()
    End Sub

    ''' <summary>
    ''' Index 0 is the fallback and the loop starts at 1, so a StaffId of -1, or one no longer
    ''' listed, leaves the first entry selected.
    ''' </summary>
    Private Sub ShowStaffInCombo()
        StaffLoading = True
        CmStaff.SelectedIndex = 0
        For I As Integer = 1 To CmStaff.Items.Count - 1
            If CmStaff.Items(I).Id = StaffId Then CmStaff.SelectedIndex = I
        Next
        StaffLoading = False
    End Sub

    ' Fills the page with the member StaffId names; with none chosen (-1) the page is blank.
    Private Sub LoadStaff()
        Dim T As New DataTable
        Dim R As DataRow
        Dim Fill As New OleDb.OleDbDataAdapter(ParamCommand("Select Practitioner_Name, PractitionerLogin, PractitionerType, " & _
            "Email, Address1, Address2, City, State, Zip, EmergencyContact, EmergencyPhone, SSN, Notes, Phone, DOB, GenderCode, " & _
            "CalendarColor from Practitioner where Practitioner_Code = ?", StaffId))
        Fill.Fill(T)
        ' With no member chosen, any rows the query returned are dropped, so the page is always
        ' blank for -1.
        If StaffId = -1 Then T.Rows.Clear()
        ' A new empty row holds DBNull in every column, and DBNull.ToString gives an empty string,
        ' so all text boxes clear.
        If T.Rows.Count = 0 Then T.Rows.Add(T.NewRow)
        R = T.Rows(0)
        StaffLoading = True
        EnStaffName.Text = R("Practitioner_Name").ToString
        EnUserName.Text = R("PractitionerLogin").ToString
        ' Each name C must match a box named "EnStaff" & C somewhere under PnlStaff. Find(...)(0)
        ' throws when that box is missing, so renaming a box means changing this list too.
        For Each C As String In New String() {"Email", "Address1", "Address2", "City", "State", "Zip", "EmergencyContact", "EmergencyPhone", "SSN", "Notes", "Phone"}
            PnlStaff.Controls.Find("EnStaff" & C, True)(0).Text = R(C).ToString
        Next
        CmStaffDOB.Value = R("DOB")
        ' "M" gives index 0 and "F" gives 1. Any other code, or a blank one, gives -1, which
        ' leaves no gender selected.
        CmStaffGender.SelectedIndex = Array.IndexOf(New String() {"M", "F"}, R("GenderCode").ToString)
        CmStaffColor.Value = R("CalendarColor")
        ' Only type "A" ticks Administrator; everything else ticks User. Both are set under
        ' StaffLoading, so RBStaffUser_CheckedChanged skips its only-admin check.
        RBStaffAdministrator.Checked = R("PractitionerType").ToString = "A"
        RBStaffUser.Checked = Not RBStaffAdministrator.Checked
        StaffLoading = False
        ' Runs after StaffLoading is cleared and reads the hours for the same StaffId.
        PopulateWorkHours()
    End Sub

    ' One grid row per block of hours (the rows FmWorkHours edits together: same start and end, a row a day).
    Private Sub PopulateWorkHours()
        Dim T As New DataTable
        Dim Row As DataRow = Nothing
        Dim Fill As New OleDb.OleDbDataAdapter(ParamCommand("Select HourId, StartHour, EndHour, WorkDay from PractitionerHours " & _
            "where PractitionerCode = ? order by StartHour, EndHour, WorkDay", StaffId))
        ' The columns are created on the first call only. Later calls just empty the rows, so the
        ' grid stays bound to the same table.
        If GRWorkHoursGridData.Columns.Count = 0 Then
            For Each C As String In New String() {"HourIds", "Days", "Start", "End"}
                GRWorkHoursGridData.Columns.Add(C)
            Next
        Else
            GRWorkHoursGridData.Rows.Clear()
        End If
        Fill.Fill(T)
        For I As Integer = 0 To T.Rows.Count - 1
            ' The sort puts equal start/end pairs next to each other, and a new grid row starts
            ' whenever either value changes. Example: ids 7 (Mon 9-12), 5 (Mon 9-17), 6 (Tue 9-17)
            ' give two rows: "7" "Mon" and "5,6" "Mon Tue".
            If I = 0 OrElse Not T.Rows(I)("StartHour").Equals(T.Rows(I - 1)("StartHour")) OrElse Not T.Rows(I)("EndHour").Equals(T.Rows(I - 1)("EndHour")) Then
                ' WorkDay is treated as zero-based, hence the +1 for WeekdayName. Row is kept so
                ' the following rows of the same block add to it.
                Row = GRWorkHoursGridData.Rows.Add(T.Rows(I)("HourId"), WeekdayName(T.Rows(I)("WorkDay") + 1, True), _
                    CDate(T.Rows(I)("StartHour")).ToString("t"), CDate(T.Rows(I)("EndHour")).ToString("t"))
            Else
                ' HourIds keeps every id of the block, comma-joined. Editing uses the first id;
                ' deleting uses all of them.
                Row("HourIds") &= "," & T.Rows(I)("HourId")
                Row("Days") &= " " & WeekdayName(T.Rows(I)("WorkDay") + 1, True)
            End If
        Next
        ' Binding, header and column widths are set only once, with the hidden column 0 holding
        ' the ids. Later fills only need Rebind.
        If GRWorkHours.DataSource Is Nothing Then
            GRWorkHours.SetDataBinding(GRWorkHoursGridData, "", False)
            GRWorkHours.ColumnHeaders = True
            GRWorkHours.Splits(0).DisplayColumns(0).Visible = False
            GRWorkHours.Splits(0).DisplayColumns(1).Width = 80
            GRWorkHours.Splits(0).DisplayColumns(2).Width = 50
            GRWorkHours.Splits(0).DisplayColumns(3).Width = 50
        Else
            GRWorkHours.Rebind(True)
        End If
    End Sub

    Private Sub PBAddStaff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddStaff.Click, ABAddStaff.Click
        Dim F As New FmAddStaff
        ' The current member is saved before the add dialog opens; if the save fails, nothing is
        ' added.
        If StaffId <> -1 AndAlso Not Staffs.Save(StaffId, PnlStaff) Then Exit Sub
        F.ShowDialog(Me)
        F.Dispose()
        If F.Canceled Then Exit Sub
        ' The staff list is read again only when the dialog wasn't cancelled, so ReloadStaff sees
        ' the new member.
        Staffs.GetAllStaff()
        ReloadStaff()
    End Sub

    Private Sub PBDeleteStaff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBDeleteStaff.Click
        ' When DeleteStaff returns False, the page and StaffId stay as they were.
        If Not Staffs.DeleteStaff(StaffId) Then Exit Sub
        StaffId = -1
        ReloadStaff()
    End Sub

    ' After the staff list changed: the combos and the calendar's owners are read again, as FmMain_Load does.
    Private Sub ReloadStaff()
        ' Repopulating replaces the trainer combo's items, so the old choice is found again by its
        ' text. FindStringExact gives -1, meaning no selection, when it is gone.
        Dim Trainer As Object = CmClientTrainer.SelectedItem
        StaffLoading = True
        Staffs.PopulateCombo(CmStaff, True, False)
        Staffs.PopulateCombo(CmClientTrainer, False, True)
        If Trainer IsNot Nothing Then CmClientTrainer.SelectedIndex = CmClientTrainer.FindStringExact(Trainer.ToString)
        StaffLoading = False
        ' A member who has been deleted is no longer found, so the page falls back to blank.
        If Staffs.GetStaff(StaffId) Is Nothing Then StaffId = -1
        ShowStaffInCombo()
        LoadStaff()
        ' The schedule is reloaded last, after the combos and page match the new list.
        ReloadSchedule()
    End Sub

    Private Sub PBStaffPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBStaffPassword.Click
        ' Only a member Staffs.GetStaff can find gets the password dialog.
        Dim S As CStaff = Staffs.GetStaff(StaffId)
        If S Is Nothing Then
            MsgBox("Select a staff member first.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        Dim F As New FmPassword
        F.Staff = S
        F.ShowDialog(Me)
        F.Dispose()
    End Sub

    Private Sub PBAddStaffNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddStaffNote.Click
        Dim NewLine As String
        ' The stamp is put above the existing notes. Len(NewLine) - 2 puts the caret between the
        ' two line breaks, on the empty line under the stamp.
        NewLine = "*** " & Now & "*** " & vbCrLf & vbCrLf
        EnStaffNotes.Text = NewLine & EnStaffNotes.Text
        EnStaffNotes.Focus()
        EnStaffNotes.SelectionStart = Len(NewLine) - 2
        EnStaffNotes.SelectionLength = 0
    End Sub

    ' A colour another member or a product has is refused; a free one recolours this member's calendar.
    Private Sub CmStaffColor_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmStaffColor.ValueChanged
        Dim CC As New CColors
        Dim O As Owner
        ' Only a user's choice of a real Color for a saved member is checked; values set from code
        ' arrive with StaffLoading set.
        If StaffLoading Or StaffId = -1 Or Not TypeOf CmStaffColor.Value Is Color Then Exit Sub
        O = DInfo.Owners(StaffId.ToString)
        If CC.IsColorInUse(CmStaffColor.Value, StaffId, "P") Then
            MsgBox("Calendar color is already in use. Choose another color.", MsgBoxStyle.OkOnly, Security.Title)
            StaffLoading = True
            ' A colour already in use is replaced by the colour stored in the database.
            ' StaffLoading stops that assignment from coming back through this handler.
            CmStaffColor.Value = ParamCommand("Select CalendarColor from Practitioner where Practitioner_Code = ?", StaffId).ExecuteScalar
            StaffLoading = False
        ElseIf O IsNot Nothing Then
            ' The owner's binding row stores the colour as an ARGB integer, and
            ' AddOwnerInformation is then called to pass the new colour on.
            O.BindingListObject.Item("CalendarColor") = CType(CmStaffColor.Value, Color).ToArgb
            AddOwnerInformation()
        End If
    End Sub

    Private Sub RBStaffUser_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBStaffUser.CheckedChanged
        ' Runs only when User becomes ticked by the user for a saved member.
        If StaffLoading Or StaffId = -1 Or Not RBStaffUser.Checked Then Exit Sub
        If Staffs.IsOnlyAdmin(StaffId) Then
            MsgBox("There must be at least one Administrative User. Set another user to be an Administrative User first.", MsgBoxStyle.OkOnly, Security.Title)
            ' Ticking Administrator unticks User, which raises this event again with Checked
            ' False, so it exits at once.
            RBStaffAdministrator.Checked = True
        End If
    End Sub

    Private Sub PBAddWorkHours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddWorkHours.Click
        ' HourId -1 asks FmWorkHours for a new block.
        EditWorkHours(-1)
    End Sub

    Private Sub PBEditWorkHours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEditWorkHours.Click, GRWorkHours.DoubleClick
        If GRWorkHours.Row = -1 Or GRWorkHours.Splits(0).Rows.Count = 0 Then
            MsgBox("Work hours must be selected to edit.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' The first id of the selected block's list identifies the block.
        EditWorkHours(CLng(Split(GRWorkHours.Columns(0).Value, ",")(0)))
    End Sub

    Private Sub EditWorkHours(ByVal HourId As Long)
        If StaffId = -1 Then
            MsgBox("Select a staff member first.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        Dim F As New FmWorkHours
        F.PractitionerCode = StaffId
        F.HourId = HourId
        ' 9:00 to 17:00 today are the default times.
        F.StartTime = Today.AddHours(9)
        F.EndTime = Today.AddHours(17)
        ' CancelFlag starts True, so closing the dialog any way other than clearing it counts as a
        ' cancel, and the hours are not reloaded.
        F.CancelFlag = True
        F.ShowDialog(Me)
        F.Dispose()
        If F.CancelFlag Then Exit Sub
        WorkHoursChanged()
    End Sub

    Private Sub PBDeleteWorkHours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBDeleteWorkHours.Click
        If GRWorkHours.Row = -1 Or GRWorkHours.Splits(0).Rows.Count = 0 Then
            MsgBox("Work hours must be selected to delete.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If MsgBox("Are you sure you want to delete these work hours?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then Exit Sub
        ' Every id in the block is deleted, and each delete is limited to the current member's
        ' rows.
        For Each Id As String In Split(GRWorkHours.Columns(0).Value, ",")
            ParamCommand("Delete from PractitionerHours where PractitionerCode = ? and HourId = ?", StaffId, CInt(Id)).ExecuteNonQuery()
        Next
        WorkHoursChanged()
    End Sub

    ' The schedule reads the hours once into DsHours; dropping it makes its shading follow the change.
    Private Sub WorkHoursChanged()
        ' The cache is dropped before RefreshSchedule so the refresh reads the hours again.
        DsHours = Nothing
        PopulateWorkHours()
        RefreshSchedule()
    End Sub

    Private Sub PBStaffViewSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBStaffViewSchedule.Click
        PrintStaffSchedule(True)
    End Sub

    Private Sub PBStaffPrintSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBStaffPrintSchedule.Click
        PrintStaffSchedule(False)
    End Sub

    ' Each ticked all-staff schedule, or with neither ticked this member's week, from the Starting date.
    Private Sub PrintStaffSchedule(ByVal View As Boolean)
        ' Demo mode blocks printing but still allows the preview.
        If Security.Demo And Not View Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If Me.INDoc.IsPrinting Then
            MsgBox("Unable to print. Please restart program and make sure your printers are configured properly.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' With both boxes ticked, two reports run, daily then weekly. The single member's calendar
        ' runs only when neither is ticked.
        If CBDailyAllStaff.Checked Then StaffSchedule(View, True, True)
        If CBWeeklyAllStaff.Checked Then StaffSchedule(View, False, True)
        If CBDailyAllStaff.Checked Or CBWeeklyAllStaff.Checked Then Exit Sub
        If StaffId = -1 Then
            MsgBox("Select a staff member, or a schedule for all staff.", MsgBoxStyle.OkOnly, Security.Title)
        Else
            StaffSchedule(View, False, False)
        End If
    End Sub

    Private Sub StaffSchedule(ByVal View As Boolean, ByVal Daily As Boolean, ByVal AllStaff As Boolean, Optional ByVal Start As Date = Nothing)
        Dim A As Appointment
        Dim Appts As AppointmentsSubsetCollection
        ' A Date left as Nothing is the minimum date, so calls without Start use EnStaffStart.
        ' .Date drops the time of day.
        Dim SD As DateTime = If(Start = Nothing, EnStaffStart.Value, Start).Date
        ' A week runs Monday to Sunday, as on the client's printed calendar.
        If Not Daily Then SD = SD.AddDays(-((SD.DayOfWeek + 6) Mod 7))
        ' Example: a Sunday (DayOfWeek 0) gives (0+6) Mod 7 = 6, so SD moves back six days to
        ' Monday. A Wednesday (3) moves back two.
        Me.INDoc.StartDate = SD
        Me.INDoc.EndDate = IIf(Daily, SD, SD.AddDays(6))
        ' The report calendar is emptied so appointments from a previous report don't remain.
        Me.DInfoReport.Appointments.Clear()
        ' The range ends one day after EndDate, so appointments on the last day are included.
        Appts = Me.DInfo.GetAppointmentsInRange(SD, Me.INDoc.EndDate.AddDays(1))
        For I As Integer = 0 To Appts.Count - 1
            A = Appts.Item(I)
            ' OwnerKey is a string, so StaffId is compared as text.
            If AllStaff OrElse A.OwnerKey = StaffId.ToString Then
                ' Only the times and the subject are copied, with the owner's name appended to the
                ' subject.
                Me.DInfoReport.Appointments.Add(A.StartDateTime, A.EndDateTime, A.Subject & " - " & A.Owner.Name)
            End If
        Next
        PrintCalendar(View, IIf(AllStaff, IIf(Daily, "Daily", "Weekly") & " Schedule for All Staff", "Calendar for " & EnStaffName.Text))
    End Sub

    ' The work hours grow with the page, no shorter than laid out; help keeps to their foot.
    Private Sub PnlStaff_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PnlStaff.Resize
        ' The group box keeps a 10-pixel margin at the foot of the panel and never gets shorter
        ' than 200. The grid stays 30 pixels shorter than the box.
        GWorkHours.Height = Math.Max(200, PnlStaff.ClientSize.Height - GWorkHours.Top - 10)
        GRWorkHours.Height = GWorkHours.Height - 30
        PBStaffHelp.Top = GWorkHours.Bottom - PBStaffHelp.Height
    End Sub

    Private Sub PBStaffHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBStaffHelp.Click
        ' The page path is relative to HelpPath.
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_adminsetup_staff.html")
    End Sub
#End Region

End Class
