' Replaces the scheduler's built-in appointment dialog with FmSchedule, then writes the result
' back into DInfo's appointment collection and persists it through CAppointment.SaveAppointment
' and SaveAppointments. The context menu handlers (new, edit, delete, status, print roster) find
' the appointment or day under the stored point P on the menu's SourceControl. New and edit
' requests go through DInfo.DisplayAppointmentDialog, which leads to
' DInfo_BeforeDisplayAppointmentDialog. Two Tag values act as flags: DDay.Tag "ALL" forces one
' apply-to-all recurrence edit, and DInfo.Tag holds "NoEvents" while the dialog and the save are
' running.
Imports Infragistics.Win.UltraWinSchedule
Imports Microsoft.Win32
Imports OleDb
Imports System.Globalization
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinTabControl

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------
    '   Calendar Events
    '--------------------------------------------------------------

#Region " Calendar items "

#Region " DInfo_BeforeDisplayAppointmentDialog "
    ''' <summary>
    ''' Decides the dialog mode from the recurrence state, shows FmSchedule modally, and on OK
    ''' rebuilds or replaces the Appointment objects in DInfo to match the edit before saving
    ''' everything.
    ''' </summary>
    Private Sub DInfo_BeforeDisplayAppointmentDialog(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.DisplayAppointmentDialogEventArgs) Handles DInfo.BeforeDisplayAppointmentDialog
        Dim mscheduleAppointment As CAppointment
        Dim App As Infragistics.Win.UltraWinSchedule.Appointment
        Dim DlgStat As DialogStatus
        Dim DForm As FmSchedule
        Dim Ndx As Integer
        Dim SavedDataKey As String
        Dim Owner As String
        Dim Ar As AppointmentRecurrence = Nothing

        ' Disable the scheduler dialog
        e.Cancel = True

        ' Holds the RecurrenceEditType value, or -1 when GetRecurrenceEditType reports that the
        ' user cancelled the choice.
        Dim iEditRecur As Short

        If e.IsExistingAppointment Then
            If e.Appointment.IsRecurringAppointmentRoot Then
                Ar = e.Appointment.Recurrence

                ' The "ALL" tag is a one-shot request: it skips the prompt once and is cleared, so
                ' the next edit of a recurring appointment asks again.
                If DDay.Tag = "ALL" Then
                    iEditRecur = Infragistics.Win.UltraWinSchedule.RecurrenceEditType.ApplyToAll
                    DDay.Tag = ""
                Else
                    iEditRecur = GetRecurrenceEditType()
                End If

                ' A cancelled choice leaves e.Cancel set and returns, so neither dialog appears
                ' and nothing is saved.
                If iEditRecur = -1 Then
                    e.Cancel = True
                    Return
                End If

                e.RecurrenceEditType = iEditRecur
                If e.RecurrenceEditType = RecurrenceEditType.ApplyToOccurrence Then
                    DlgStat = DialogStatus.EDIT_SINGLE_RECURRING_DLG
                Else
                    DlgStat = DialogStatus.EDIT_RECURRING_DLG
                End If
            Else
                ' An occurrence or variance of a series is not the root, so the pattern is taken
                ' from its RecurringAppointmentRoot.
                If Not e.Appointment.RecurringAppointmentRoot Is Nothing Then
                    Ar = e.Appointment.RecurringAppointmentRoot.Recurrence

                    If DDay.Tag = "ALL" Then
                        iEditRecur = Infragistics.Win.UltraWinSchedule.RecurrenceEditType.ApplyToAll
                        DDay.Tag = ""
                    Else
                        iEditRecur = GetRecurrenceEditType()
                    End If

                    If iEditRecur = -1 Then
                        e.Cancel = True
                        Return
                    End If

                    e.RecurrenceEditType = iEditRecur
                    If e.RecurrenceEditType = RecurrenceEditType.ApplyToOccurrence Then
                        DlgStat = DialogStatus.EDIT_SINGLE_RECURRING_DLG
                    Else
                        DlgStat = DialogStatus.EDIT_RECURRING_DLG
                    End If
                Else
                    ' A plain existing appointment with no series is edited as a single item with
                    ' no recurrence passed to the form.
                    Ar = Nothing
                    DlgStat = DialogStatus.EDIT_SINGLE_DLG
                End If
            End If

            ' Create the dialog for the existing appointment
            mscheduleAppointment = New CAppointment(e.Appointment, DlgStat)
            DForm = New FmSchedule(mscheduleAppointment, Ar, DInfo, e.Appointment.Owner.Name)
        Else

            ' Le programme doit sortir le nom de lleve et non du departement
            If e.Appointment.Owner Is Nothing Then Owner = "" Else Owner = e.Appointment.Owner.Name

            ' New appointments use the owner under the click, or an empty name when the scheduler
            ' supplied none.
            DlgStat = DialogStatus.NEW_DLG
            mscheduleAppointment = New CAppointment(e.Appointment, DlgStat)
            ' The current client is attached only when tab 1 of TBMain and tab 3 of
            ' TBClient are both selected.
            If TBMain.SelectedTab.Index = 1 And TBClient.SelectedTab.Index = 3 Then
                mscheduleAppointment.Clients.Add(Client)
            End If

            ' The first open FmItems form, if any, supplies the ItemId linked to the new
            ' appointment.
            For Ndx = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms.Item(Ndx).Name = "FmItems" Then
                    mscheduleAppointment.ItemId = CType(Application.OpenForms.Item(Ndx), FmItems).Item.ItemId
                    Exit For
                End If
            Next
            DForm = New FmSchedule(mscheduleAppointment, Nothing, DInfo, Owner)
        End If

        ' The flag stays set through the modal dialog and the save, and it is cleared both on
        ' cancel and at the end.
        DInfo.Tag = "NoEvents"
        DForm.ShowDialog(Me)
        DForm.Dispose()

        ' Cancel returns before any save, so the scheduler collection and the database are left
        ' unchanged.
        If DForm.DialogResult = DialogResult.Cancel Then
            DInfo.Tag = ""
            Return
        End If
        If DlgStat = DialogStatus.NEW_DLG Then
            mscheduleAppointment.SaveAppointment()
            ' With several staff, one copy is added per staff key and the original e.Appointment
            ' is not added. For example, StaffCount 3 gives three copies owned by
            ' mscheduleAppointment(0), (1) and (2), each with its own recurrence object.
            If mscheduleAppointment.StaffCount > 1 Then 'use this branch for client scheduling (full class)

                For Ndx = 0 To mscheduleAppointment.StaffCount - 1
                    App = CopyAppointment(e.Appointment)
                    App.OwnerKey = mscheduleAppointment(Ndx)
                    Ar = e.Appointment.Recurrence
                    If Not Ar Is Nothing Then
                        App.Recurrence = CopyRecurrence(Ar)             'New Recurrence (cause Error if does not do)
                    End If
                    DInfo.Appointments.Add(App)
                Next
            Else                 ' single staff scheduling event
                DInfo.Appointments.Add(e.Appointment)     'standard small group Class and Event
            End If
        ElseIf DlgStat = DialogStatus.EDIT_SINGLE_DLG Then

            '-------------------------------------------------------------------------------------
            '   In most cases, to modify just one event of  a recurrent list, the program should
            '   duplicate to another event exception of the recurrence pattern
            '   Handle see above
            '-------------------------------------------------------------------------------------
            mscheduleAppointment.SaveAppointment() ' Save Scheduler data into Database
            ' A single edit of an appointment that carries its own recurrence replaces it with a
            ' copy. The copy's recurrence is rebuilt with InitializeFrom(Ar, False), rather than
            ' keeping the edited object.
            If Not e.Appointment.Recurrence Is Nothing Then
                Ar = e.Appointment.Recurrence
                App = CopyAppointment(e.Appointment)
                App.Recurrence = New AppointmentRecurrence
                App.Recurrence.InitializeFrom(Ar, False)            ' kick the ballast of recurring 
                DInfo.Appointments.Remove(e.Appointment)
                DInfo.Appointments.Add(App)


            End If
        ElseIf DlgStat = DialogStatus.EDIT_SINGLE_RECURRING_DLG Then
            mscheduleAppointment.SaveAppointment()

        ElseIf DlgStat = DialogStatus.EDIT_RECURRING_DLG Then
            mscheduleAppointment.SaveAppointment() ' put here because the recurrence is reinit byond 

            ' The dialog removed the pattern, since neither the appointment nor its root still has
            ' a recurrence while Ar was captured beforehand. The copy is therefore stored as a
            ' non-recurring appointment.
            If e.Appointment.Recurrence Is Nothing And (e.Appointment.RecurringAppointmentRoot Is Nothing OrElse e.Appointment.RecurringAppointmentRoot.Recurrence Is Nothing) And Not Ar Is Nothing Then
                App = CopyAppointment(e.Appointment)                ' create new appointment without recurrence
            ElseIf e.Appointment.IsVariance Then
                App = CopyAppointment(e.Appointment)                ' create new appointment with id of variance
                App.StartDateTime = Ar.OccurrenceStartTime
                ' End is the occurrence start plus the duration: a 09:00 start with 1h30 duration
                ' gives 10:30.
                App.EndDateTime = Ar.OccurrenceStartTime.AddTicks(Ar.OccurrenceDuration.Ticks)

                App.Recurrence = New AppointmentRecurrence     ' copy Recurrence
                App.Recurrence.InitializeFrom(Ar, False)

            Else
                ' Otherwise the new series is copied from the root, so the whole series is
                ' replaced rather than one occurrence.
                App = CopyAppointment(Ar.RootAppointment)
                App.StartDateTime = Ar.OccurrenceStartTime
                App.EndDateTime = Ar.OccurrenceStartTime.AddTicks(Ar.OccurrenceDuration.Ticks)

                App.Recurrence = New AppointmentRecurrence     ' copy Recurrence
                App.Recurrence.InitializeFrom(Ar, False)

            End If

            ' The old root leaves the collection before the rebuilt series is added, so the series
            ' is not shown twice.
            DInfo.Appointments.Remove(Ar.RootAppointment)
            DInfo.Appointments.Add(App)


        End If

        ' DataKey is kept as text across SaveAppointments and written back if the save changed it,
        ' so the CAppointment keeps the key it had before the save.
        SavedDataKey = CStr(mscheduleAppointment.DataKey)
        SaveAppointments()

        If Not mscheduleAppointment.DataKey = CDbl(SavedDataKey) Then
            mscheduleAppointment.SetDataKey(SavedDataKey)
        End If
        DInfo.Tag = ""

    End Sub
#End Region

#Region " ABNewAppointment_Click "
    Private Sub ABNewAppointment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABNewAppointment.Click
        Dim Edate As DateTime
        Dim Sdate As DateTime
        Dim Ndx As Short

        ' In the day view, the time slot under P gives both the start and end times. Other views
        ' only resolve a day, so they default to 12:00–12:30 of that day.
        If sender.parent.SourceControl.Name = "DDay" Then
            Sdate = DDay.GetVisibleDayFromPoint(P).Date.AddTicks(DDay.GetTimeSlotFromPoint(P).StartTime.Ticks)
            Edate = DDay.GetVisibleDayFromPoint(P).Date.AddTicks(DDay.GetTimeSlotFromPoint(P).EndTime.Ticks)

            DInfo.DisplayAppointmentDialog(Sdate, Edate, False, DDay.GetOwnerFromPoint(P))
        Else
            Sdate = sender.parent.SourceControl.GetDayFromPoint(P).Date.AddHours(12)
            Edate = sender.parent.SourceControl.GetDayFromPoint(P).Date.AddHours(12.5)

            ' This process requie for a consistent result with person selected when right click
            If LBOwners.SelectedItem = "All" Then
                Ndx = 1
            Else
                For Ndx = 0 To DInfo.Owners.Count - 1
                    If DInfo.Owners(Ndx).Name = LBOwners.SelectedItem Then
                        Exit For
                    End If
                Next Ndx
            End If

            DInfo.DisplayAppointmentDialog(Sdate, Edate, False, DInfo.Owners(Ndx))
        End If

    End Sub
#End Region

#Region " ABEdit_Click "
    Private Sub ABEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABEdit.Click
        ' The appointment under P is opened through the same dialog path, which raises
        ' BeforeDisplayAppointmentDialog.
        DInfo.DisplayAppointmentDialog(sender.parent.SourceControl.GetAppointmentFromPoint(P))
    End Sub
#End Region

#Region " ABDelete_Click "
    ''' <summary>
    ''' Wraps the appointment in a CAppointment with UNKNOWN status, lets it delete itself, passing
    ''' Suppress through, and then saves the scheduler data.
    ''' </summary>
    Private Sub DeleteAppointment(ByRef App As Infragistics.Win.UltraWinSchedule.Appointment, Optional ByVal Suppress As Boolean = False)
        Dim mscheduleAppointment As CAppointment = New CAppointment(App, DialogStatus.UNKNOWN)

        mscheduleAppointment.DeleteAppointment(Suppress)
        SaveAppointments()

    End Sub

    Private Sub ABDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABDelete.Click
        DeleteAppointment(sender.parent.SourceControl.GetAppointmentFromPoint(P))
    End Sub
#End Region

#Region " ABStatus_Click "
    ''' <summary>
    ''' Not bound with Handles, so it runs only where menu items are attached to it in code. The
    ''' index of the clicked text in StatusList is the status code that is stored.
    ''' </summary>
    Private Sub ABStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MenuClicked As MenuItem = CType(sender, MenuItem)
        Dim Sched As CAppointment
        Dim App As Infragistics.Win.UltraWinSchedule.Appointment
        Dim Ndx As Integer
        Dim Client As CClient

        ' A status item sits one menu level deeper when it is inside a submenu, so the
        ' SourceControl is reached through one more Parent.
        If sender.parent.parent.GetType().FullName = "System.Windows.Forms.ContextMenu" Then
            App = sender.parent.parent.SourceControl.GetAppointmentFromPoint(P)
        Else
            App = sender.parent.parent.parent.SourceControl.GetAppointmentFromPoint(P)
        End If

        Sched = New CAppointment(App, DialogStatus.UNKNOWN)             ' Get the appointment
        ' The current per-client statuses are loaded before one is changed, so SaveAppointment
        ' writes back the full set.
        Sched.SetEditStatus()                                               ' Load the status from database

        ' Menu items are matched to StatusList by position, so the item at each index is unchecked
        ' unless its text is the clicked status.
        For Ndx = 0 To StatusList.Length - 1
            If MenuClicked.Text = StatusList(Ndx).ToString Then
                MenuClicked.Checked = True                                  ' Show the checked status
                ' For a class opened from the "All" submenu, every client gets the same status.
                If Sched.IsClass And sender.parent.text = "All" Then
                    For Each Client In Sched.Clients
                        Sched.SetAppointmentStatus(Client.ClientId, CShort(Ndx))
                    Next
                Else
                    If Sched.Clients.Count > 1 Then
                        ' With several clients, the submenu's Tag holds the target ClientId. With
                        ' one client, that client's id is used directly.
                        Sched.SetAppointmentStatus(CLng(sender.parent.tag), CShort(Ndx))
                    Else
                        Sched.SetAppointmentStatus(Sched.Clients.GetClient(0).ClientId, CShort(Ndx))
                    End If
                End If
                ' Saving runs inside the loop, once for the matching status entry.
                Sched.SaveAppointment()                                    ' save the new status
                SaveAppointments()
            Else

                MenuClicked.Parent.MenuItems(Ndx).Checked = False       ' remove check on others
            End If
        Next
    End Sub
#End Region

#Region " ABPrintRoster_Click "
    Private Sub ABPrintRoster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABPrintRoster.Click
        Dim App As Infragistics.Win.UltraWinSchedule.Appointment
        Dim F As FmPreview = New FmPreview
        Dim RP As CReport = New CReport

        App = sender.parent.SourceControl.GetAppointmentFromPoint(P)
        RP.rptClassRoster = True
        RP.StartDate = CDate("1/1/1900")          ' Default because this date is not used
        ' The roster report takes its data from this CAppointment, while StartDate only fills a
        ' required setting.
        RP.A = New CAppointment(App, DialogStatus.UNKNOWN)
        F.RptSettings = RP
        ' The preview is shown modeless, owned by this form.
        F.Show(Me)
    End Sub
#End Region


#End Region        'Calendar directive

End Class
