Imports Infragistics.Win.UltraWinSchedule

Public Class FmSchedule

#Region "Constants/Variables"
    Private allowNoEndDate As Boolean = True
    Dim appointment As CAppointment = Nothing
    Dim recurrence As AppointmentRecurrence = Nothing
    Dim isInitializing As Boolean = False
    Private _result As RecurrenceDialogResult = RecurrenceDialogResult.Ok
    Private Shared ReadOnly CstMultiple As String = "<Multiple Staff>"

    Private Shared ReadOnly DIALOG_WIDTH As Integer = 468
    Private Shared ReadOnly DIALOG_HEIGHT As Integer = 351

    Private Shared ReadOnly PANEL_WIDTH As Integer = 350
    Private Shared ReadOnly PANEL_HEIGHT As Integer = 96
    Private Shared ReadOnly PANEL_LEFT As Integer = 80
    Private Shared ReadOnly PANEL_TOP As Integer = 16
#End Region

    Public Sub New(ByVal appointment As CAppointment, ByVal recurrence As AppointmentRecurrence, ByRef dinfo As UltraCalendarInfo, ByVal Owner As String)
        Dim Staff As CStaff

        'If no appointment was passed then there is nothing to edit
        If appointment Is Nothing Then
            Throw (New ArgumentNullException())
        End If

        ' set initialization to true so we know not to respond to changes
        isInitializing = True

        ' set the appointment and recurrence (which could be null)
        '
        Me.appointment = appointment
        Me.recurrence = recurrence

        InitializeComponent()

        allowNoEndDate = allowNoEndDate

        Dim index As Int16 = 0
        ' The "IGNORE" tag keeps CmStaff_SelectedValueChanged from changing the appointment's
        ' staff while the list is filled. It is cleared at the end of the loop so that later picks
        ' by the user are handled.
        CmStaff.Tag = "IGNORE"
        For Each Staff In Staffs
            If Not Staff.FrontOfficeFlag Then
                CmStaff.Items.Add(Staff)
            End If
            ' A staff member whose name matches Owner is also added to the appointment, so the
            ' staff list starts with that person. A front office owner is not in the box, so
            ' nothing is selected for them.
            If Staff.Name = Owner Then
                If Not Staff.FrontOfficeFlag Then CmStaff.SelectedIndex = CmStaff.Items.Count - 1
                appointment.AddStaff(Staff)
            End If
        Next
        CmStaff.Tag = ""

        ' When only one occurrence of a series is edited, the recurrence group is hidden so the
        ' series pattern cannot be changed from here.
        If appointment.GetStatus = DialogStatus.EDIT_SINGLE_RECURRING_DLG Then
            GRecurrence.Visible = False
        End If
    End Sub

    Public ReadOnly Property Result() As RecurrenceDialogResult
        Get
            Return _result
        End Get
    End Property

    ''' <summary>
    ''' Fills the item, status and client lists and selects the entries that match the appointment.
    ''' isInitializing stays True until the end of this handler.
    ''' </summary>
    Private Sub FmSchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Client As CClient
        Dim Clients As New CClients
        Dim x As Integer
        Dim Item As CItem
        Dim Index As Int16

        Clients.GetAllClients()

        ' Multiple staff can only be chosen for a new appointment.
        If appointment.GetStatus <> DialogStatus.NEW_DLG Then
            PBMulti.Enabled = False
        End If

        For Each Item In Items
            'Make Sure Session is not in Class when building list
            ' and the item is Visible
            If Item.ItemCode <> "I" And Item.VisibleFlag Then
                CmItems.Items.Add(Item)
                If Item.ItemId = appointment.ItemId Then
                    CmItems.SelectedIndex = CmItems.Items.Count - 1
                    LMinimum.Text = Item.MinSize.ToString
                    LMaximum.Text = Item.MaxSize.ToString
                    If Item.IsClass() Then
                        Me.Text = "Add/Edit Class Schedule"
                    Else
                        Me.Text = "Add/Edit Session Schedule"
                    End If

                End If
            End If
        Next

        ' If no item matches the appointment, the class group is collapsed.
        If CmItems.SelectedIndex = -1 Then
            Me.HideClass(True)
        End If

        Index = appointment.AppointmentStatus(-1)
        For x = 0 To StatusList.Length - 1
            CmStatus.Items.Add(StatusList(x))
            If StatusList(x).Value = Index Then
                CmStatus.SelectedIndex = CmStatus.Items.Count - 1
            End If
        Next

        ' If the stored status matches no entry, the first entry is selected, so the status check
        ' in ValidSchedule passes.
        If CmStatus.SelectedIndex = -1 Then
            CmStatus.SelectedIndex = 0
        End If

        For Each Client In Clients
            CmClients.Items.Add(Client)
            ' If the appointment holds several of these clients, the last one in list order ends
            ' up selected.
            If appointment.ContainsClient(Client) Then
                CmClients.SelectedIndex = CmClients.Items.Count - 1
            End If
        Next
        CmDate.Value = appointment.StartDateTime.Date
        ' A start at exactly midnight is treated as "no time". CmTime is left empty, and
        ' ValidSchedule then refuses OK until a time is entered.
        If appointment.StartDateTime.Hour = 0 And appointment.StartDateTime.Minute = 0 Then
            CmTime.Value = Nothing
        Else
            CmTime.Value = appointment.StartDateTime
        End If
        ' This runs after the item loop, so the stored duration replaces the item default that
        ' CmItems_SelectedIndexChanged set. For example, 10:00 to 11:30 gives 90. NumericUpDown
        ' throws if the value is outside its range, which is 0 to 2000 here.
        EnDuration.Value = CDec(appointment.EndDateTime.Subtract(appointment.StartDateTime).TotalMinutes)
        EnNotes.Text = appointment.Description

        Me.PopulateClients()

        LApptText.Text = appointment.GetRecurrenceText(recurrence)

        If recurrence Is Nothing Then
            PBEditRecurrence.Image = My.Resources.ManageRes._82X39_add_recurrence
            PBDeleteRecurrence.Enabled = False
        Else
            PBEditRecurrence.Image = My.Resources.ManageRes._82X39_edit_recurrence
            PBDeleteRecurrence.Enabled = True
        End If

        ' initialization complete
        '
        isInitializing = False

    End Sub

    Private Sub PBCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Moves the notes, the buttons and the form height to fit whether the class group is shown.
    ''' Shown: notes label at 424, notes box at 441, buttons at 501, form height 501 + 39 + 35 =
    ''' 575. Hidden: the notes label moves up to GClass.Top, which is 197.
    ''' </summary>
    Private Sub HideClass(ByVal Hide As Boolean)
        If Hide Then
            GClass.Visible = False
            LNotes.Top = GClass.Top
        Else
            GClass.Visible = True
            LNotes.Top = 424
        End If

        EnNotes.Top = LNotes.Top + LNotes.Height + 3
        PBOk.Top = EnNotes.Top + EnNotes.Height + 3
        PBCancel.Top = PBOk.Top
        PBHelp.Top = PBOk.Top

        Me.Height = PBOk.Top + PBOk.Height + 35
    End Sub

    ''' <summary>
    ''' A class takes its clients from the class list, so the single client and status boxes are
    ''' disabled. Every change resets the duration to the item's default, including changes made
    ''' during Load.
    ''' </summary>
    Private Sub CmItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmItems.SelectedIndexChanged
        Dim Item As CItem = CmItems.SelectedItem
        If Item.IsClass() Then
            CmClients.Enabled = False
            CmStatus.Enabled = False
            Me.HideClass(False)

            LMinimum.Text = Item.MinSize.ToString
            LMaximum.Text = Item.MaxSize.ToString
        Else
            CmClients.Enabled = True
            CmStatus.Enabled = True
            HideClass(True)
        End If

        EnDuration.Value = CDec(Item.Duration)

    End Sub

    ''' <summary>
    ''' Copies the dialog values onto the appointment. Returns False only when the user declines to
    ''' lose per-occurrence changes; the dialog then closes with Cancel.
    ''' </summary>
    Private Function Save() As Boolean
        EnNotes.Text = DeQuote(EnNotes.Text, False)

        Dim StartDate As DateTime = CType(CmDate.Value, DateTime).Date

        ' Only the time of day is taken from CmTime; the date comes from CmDate. For example, 5/16
        ' with 14:30 gives 5/16 14:30.
        StartDate = StartDate.AddTicks(CmTime.Value.timeofday.Ticks)

        ' Outside a series edit, any recurrence on the appointment is dropped here. The block
        ' further down may attach a new one.
        If appointment.GetStatus <> DialogStatus.EDIT_RECURRING_DLG Then
            appointment.Recurrence = Nothing
            appointment.StartDateTime = StartDate
            appointment.EndDateTime = StartDate.AddMinutes(EnDuration.Value)
            appointment.AllDayEvent = False
        Else
            ' With the recurrence removed, the series becomes this one appointment, which takes
            ' the dialog's date, time and duration.
            If recurrence Is Nothing Then
                appointment.StartDateTime = StartDate
                appointment.EndDateTime = StartDate.AddMinutes(EnDuration.Value)
                appointment.AllDayEvent = False
            Else
                ' the user is editing the series, but we're about to disconnect the recurrence from
                ' this associated recurring appointment and each appointment root isn't associated
                ' with the detached recurrence so when the appointment updates, it won't update the
                ' detached recurrence which would lose the changes for any variances. calendar does
                ' update the variances collection when deleting appointments that are no longer
                ' appropriate so i'm want to make sure the user understands that they'll lose any
                ' changes if they change the recurrence.
                '
                If recurrence.Variances.Count > 0 Then

                    If MsgBox("This recurring appointment has had " & _
                    "individual days changed. Changing the whole series will cause these changes to be lost. Do you still " & _
                    "want to change the series?", MsgBoxStyle.YesNo, Security.Title) = vbNo Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                        Save = False
                        Close()
                        Exit Function
                    End If
                End If

                ' A series edit keeps each occurrence's date and changes only its time of day and
                ' duration.
                recurrence.OccurrenceStartTime = recurrence.OccurrenceStartTime.Date.AddTicks(StartDate.TimeOfDay.Ticks)
                recurrence.OccurrenceDuration = TimeSpan.FromMinutes(EnDuration.Value)

                ' An occurrence that is a variance keeps its own start and end.
                If Not appointment.IsVariance Then
                    appointment.StartDateTime = StartDate
                    appointment.EndDateTime = DateAdd(DateInterval.Minute, EnDuration.Value, StartDate)
                    appointment.AllDayEvent = False
                End If
            End If
        End If

        ' A class has many clients, so its subject is the item name alone.
        If (CmItems.SelectedItem.ItemCode <> "C") Then
            appointment.Subject = CmClients.SelectedItem.Name & " - " & CmItems.SelectedItem.Name
        Else
            appointment.Subject = CmItems.SelectedItem.Name
        End If
        appointment.Location = ""
        appointment.Description = EnNotes.Text

        appointment.Reminder = Nothing

        appointment.BarColor = CmItems.SelectedItem.CalendarColor


        ' This applies only to new or single edits. A series edit already updated the recurrence
        ' in place above.
        If Not recurrence Is Nothing And _
            (appointment.GetStatus = DialogStatus.NEW_DLG Or appointment.GetStatus = DialogStatus.EDIT_SINGLE_DLG) Then

            ' if the appointment is not part of a recurring series then
            ' simply set its recurrence data to that of the new recurrence
            ' if the recurrence was successfully created.
            '
            If appointment.RecurringAppointmentRoot Is Nothing Then

                ' sync the recurrence's time to the regular times of the new
                ' appointment. 
                '
                ' The recurrence initially starts on the start time of the appointments
                ' until it is edited in the dialog.  Therefore, just make sure that its
                'StartDate isn't less than the start date of the appointment...
                recurrence.RangeStartDate = StartDate
                recurrence.OccurrenceStartTime = StartDate
                recurrence.OccurrenceDuration = appointment.EndDateTime.Subtract(appointment.StartDateTime)

                appointment.Recurrence = New AppointmentRecurrence()

                'Pass False that Recurrence attribute can be overwritten by AppointmentAssociation
                'because at the time Recurrence is initialized from the RecurringAppointmentRoot
                'is being populated by the Settings dialog based on a CalendarInfo.  It is not quite
                'right for the Recurrence to be able to get overwritten before it has been connected
                'to a CalendarInfo through the Appointment.
                appointment.Recurrence.InitializeFrom(recurrence, False)
            End If

            ' if the appointment isn't part of a recurring series then there is nothing to
            ' 'un-associate.
            '
        ElseIf recurrence Is Nothing And appointment.GetStatus = DialogStatus.EDIT_RECURRING_DLG Then
            ' Removing the recurrence during a series edit clears it on the root, which detaches
            ' the whole series.
            appointment.RecurringAppointmentRoot.Recurrence = Nothing
        End If

        ' The client list is replaced only in single-client mode. Class clients come from PBAdd
        ' and PBRemove.
        If CmClients.Enabled = True Then
            appointment.RemoveAllClients()
            appointment.AddClient(CmClients.SelectedItem)
        End If

        appointment.ItemId = CmItems.SelectedItem.ItemId
        appointment.Action.Enabled = False
        appointment.SetAppointmentStatus(-1, CmStatus.SelectedItem.Value)

        Save = True
    End Function

    ''' <summary>
    ''' Save runs before the purchase and work-hour checks. If either check fails, the dialog stays
    ''' open but the appointment already holds the new values.
    ''' </summary>
    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        If Not ValidSchedule() Then Exit Sub

        If Not Save() Then Exit Sub

        If (appointment.GetStatus() = DialogStatus.NEW_DLG And Not appointment.CheckIfPurchased(Nothing, False)) Then Exit Sub

        If Not appointment.CheckIfWorkHour() Then
            Exit Sub
        End If

        DialogResult = Windows.Forms.DialogResult.OK
        Close()

    End Sub

    ''' <summary>
    ''' Only the first failing check is reported. The client check is skipped when the client box is
    ''' disabled, as it is for classes.
    ''' </summary>
    Private Function ValidSchedule() As Boolean
        If CmItems.SelectedItem Is Nothing Then
            MsgBox("An Session or Class must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        ElseIf CmStaff.SelectedItem Is Nothing Then
            MsgBox("A Staff Member must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        ElseIf CmStatus.SelectedItem Is Nothing Then
            MsgBox("A Status must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        ElseIf EnDuration.Value < 1 Then
            MsgBox("Duration must be at least 1 minute.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        ElseIf CmClients.SelectedItem Is Nothing And CmClients.Enabled = True Then
            MsgBox("A Client must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        ElseIf CmTime.Value Is Nothing Then
            MsgBox("A valid time must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If
        Return True
    End Function

    Private Sub PBMulti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBMulti.Click
        Dim Form As New FmMultiStaff

        ' Makes sure the current single staff member is in the appointment before the multi-staff
        ' dialog opens.
        If CmStaff.SelectedItem Is Nothing Then
            appointment.AddStaff(CmStaff.Items(0))
        ElseIf CmStaff.SelectedItem.ToString = CstMultiple Then

        Else
            appointment.AddStaff(CmStaff.SelectedItem)
        End If

        Form.MStaff = appointment.Staffs
        Form.ShowDialog(Me)
        If Not Form.DialogResult = Windows.Forms.DialogResult.Cancel Then
            appointment.Staffs = Form.MStaff

            If appointment.StaffCount > 1 Then
                ' The placeholder is kept at index 0. The tag stops the change handler from
                ' clearing the staff set that was just chosen.
                CmStaff.Tag = "IGNORE"
                If Not CmStaff.Items.Contains(CstMultiple) Then
                    CmStaff.Items.Insert(0, CstMultiple)
                End If
                CmStaff.SelectedIndex = 0
                CmStaff.Tag = ""
            Else
                CmStaff.SelectedItem = appointment.Staffs.GetStaffbyOrd(0)
            End If
        End If
        Form.Dispose()

    End Sub

    ''' <summary>
    ''' Leaving "&lt;Multiple Staff&gt;" clears every staff member. Otherwise the first entry is
    ''' replaced, on the assumption that index 0 holds the previous pick.
    ''' </summary>
    Private Sub CmStaff_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmStaff.SelectedValueChanged
        If CmStaff.Tag = "IGNORE" Then Exit Sub
        If CmStaff.Items.Contains(CstMultiple) Then
            CmStaff.Items.Remove(CstMultiple)
            appointment.Staffs.Clear()
        Else
            If appointment.Staffs.Count > 0 Then
                appointment.Staffs.RemoveAt(0)
            End If
        End If
        appointment.AddStaff(CmStaff.SelectedItem)
    End Sub

    Private Sub PBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAdd.Click
        Dim Form As New FmAddClients
        ' The class's item is known before OK, for the purchase check of each client added.
        appointment.ItemId = CmItems.SelectedItem.ItemId
        Form.Appointment = appointment
        Form.ShowDialog()
        Form.Dispose()
        Me.PopulateClients()
    End Sub

    Private Sub PopulateClients()
        Dim Client As CClient
        LBClients.Items.Clear()
        For Each Client In appointment.Clients
            If appointment.IsInClass(Client) Then
                LBClients.Items.Add(Client)
            End If
        Next
        ' The count covers every client on the appointment, while the list shows only those for
        ' which IsInClass is True.
        LCurrent.Text = appointment.Clients.Count.ToString
    End Sub

    Private Sub PBRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRemove.Click
        If LBClients.SelectedIndex = -1 Then
            MsgBox("A Client must be selected in order to remove.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        ' In a series edit, the removal applies to this and all future occurrences, so the user
        ' confirms first.
        If appointment.GetStatus = DialogStatus.EDIT_RECURRING_DLG Then
            If MsgBox("Do you wish to remove the client from this and all future recurring appointments in this series?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        appointment.RemoveClient(LBClients.SelectedItem)

        Me.PopulateClients()
    End Sub

    Private Sub CmStatus_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmStatus.EnabledChanged
        LStatus.Enabled = CmStatus.Enabled
    End Sub

    Private Sub CmClients_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmClients.EnabledChanged
        LClient.Enabled = CmClients.Enabled
    End Sub

    ''' <summary>
    ''' Each spin moves the time by one hour. An empty box converts to midnight of the earliest
    ''' date, so spinning up gives 1:00 AM and spinning down throws and falls into Catch, which sets
    ''' 11:00 PM.
    ''' </summary>
    Private Sub CmTime_EditorSpinButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.SpinButtonClickEventArgs) Handles CmTime.EditorSpinButtonClick
        Dim CurrTime As Date
        Try
            'Function Purpose:  Handles the start and end time changes
            '                   from current spin button change

            CurrTime = CmTime.Value
            If e.ButtonType = Infragistics.Win.UltraWinEditors.SpinButtonItem.PreviousItem Then
                'Increase Time by 1 hour
                CurrTime = CurrTime.AddHours(1)
            ElseIf e.ButtonType = Infragistics.Win.UltraWinEditors.SpinButtonItem.NextItem Then
                'Decrease Time by 1 hour
                CurrTime = CurrTime.AddHours(-1)
            End If

            CmTime.Value = CurrTime
        Catch
            CurrTime = CDate("11:00 PM")
            CmTime.Value = CurrTime
        End Try
    End Sub

    Private Sub PBEditRecurrence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBEditRecurrence.Click
        Dim Form As New FmRecurrence
        Dim StartDate As DateTime
        ' retrieve initial values
        '
        If Not ValidSchedule() Then Exit Sub

        ' In a series edit the pattern is anchored at the series start, not at this occurrence.
        If appointment.GetStatus = DialogStatus.EDIT_RECURRING_DLG And appointment.IsRecurringAppointment Then
            StartDate = appointment.RecurringAppointmentRoot.StartDateTime
        Else
            StartDate = CType(CmDate.Value, DateTime).Date
            StartDate = StartDate.AddTicks(CmTime.Value.timeofday.Ticks)

        End If
        Form.StartDate = StartDate
        Form.EndDate = StartDate.AddMinutes(EnDuration.Value)

        Form.Recurrence = recurrence

        Form.ShowDialog(Me)
        Form.Dispose()

        If Not Form.DialogResult = Windows.Forms.DialogResult.OK Then Exit Sub

        ' set the recurrence to a new or modified recurrence depending on 
        ' whether or not the appointment was initially for a recurring appointment
        recurrence = Form.Recurrence

        ' The temporary CAppointment is used only to build the description text; it is not saved.
        If recurrence.RangeLimit = RecurrenceRangeLimit.LimitByNumberOfOccurrences Then
            Dim ca As New CAppointment(New Appointment(Form.StartDate, Form.EndDate), DialogStatus.NEW_DLG)

            ca.Recurrence = New AppointmentRecurrence()
            ca.Recurrence.InitializeFrom(recurrence, False)

            LApptText.Text = ca.GetRecurrenceText(recurrence)
        Else
            LApptText.Text = recurrence.Description()
        End If

        If recurrence Is Nothing Then
            PBEditRecurrence.Image = My.Resources.ManageRes._82X39_add_recurrence
            PBDeleteRecurrence.Enabled = False
        Else
            PBEditRecurrence.Image = My.Resources.ManageRes._82X39_edit_recurrence
            PBDeleteRecurrence.Enabled = True
        End If

    End Sub

    Private Sub PBDeleteRecurrence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBDeleteRecurrence.Click
        If recurrence Is Nothing Then
            MsgBox("No recurrence exists to remove.", MsgBoxStyle.OkOnly, Security.Title)
        Else
            If MsgBox("Are you sure you want to remove all recurring events?", MsgBoxStyle.YesNo, Security.Title) = vbNo Then Exit Sub

            If Not ValidSchedule() Then Exit Sub

            ' delete the current recurrence.
            '
            recurrence = Nothing

            ' reset the recurrence diplay to its saved state
            '
            appointment.Recurrence = Nothing
            PBEditRecurrence.Image = My.Resources.ManageRes._82X39_add_recurrence
            PBDeleteRecurrence.Enabled = False
            LApptText.Text = appointment.GetRecurrenceText(recurrence)

        End If
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_schedule_manage.html")
    End Sub

End Class
