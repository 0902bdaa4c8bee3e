' Loads practitioners and appointments from the OleDb connection DB into DsSchedule, binds them to
' the DInfo schedule component, and drives the day, week and month views. GetScheduleData fills an
' Owners table and an Appointments table, and gives the Appointments adapter DA hand-built insert,
' update and delete commands with positional parameters, plus an identity fetch after each insert.
' SetAppointmentBindings and SetOwnerBindings then map those tables' column names onto DInfo, so
' GetScheduleData must run before them. AddOwnerInformation lists the visible owners and colours
' their calendars from CalendarColor. The remaining handlers switch views, fill in defaults for
' appointments that fail to bind, and ask how an edit to a recurring event should apply.
Partial Public Class FmMain

    Inherits System.Windows.Forms.Form



    'Configures ADO.NET's DataAdapter to match table schema,
    'including mappings and datatypes, for UPDATE statement
    Private Function GetUpdateCommand() As OleDb.OleDbCommand
        Dim command As New OleDb.OleDbCommand
        ' OleDb binds ? placeholders by position, not by name, so the parameters below must be
        ' added in exactly the order the ? marks appear: 14 SET values, then 10 WHERE values, 24
        ' in all. Each "X = ? OR ? IS NULL AND X IS NULL" test reads as X = ? OR (? IS NULL AND X
        ' IS NULL) because AND binds tighter than OR. Each such test uses two placeholders, which
        ' is why AllProperties, OwnerKey and Subject each get a second parameter ending in 1.
        command.CommandText = _
        ("UPDATE Appointments SET AllDayEvent = ?, AllProperties = ?, " _
        & ("EndDateTime = ?, OwnerKey = ?, StartDateTime = ?, Subject = ?, " _
        & ("Description = ?, ReminderEnabled = ?, ReminderInterval = ?, " _
        & ("ReminderUnits=?, RecurrenceId = ?, Recurrence = ?, " _
        & ("OriginalStartDateTime = ?, DataKey = ? WHERE ([Key] = ?) AND (AllDayEvent = ?) AND " _
        & ("(AllProperties = ? OR ? IS NULL AND AllProperties IS NULL) AND " _
        & ("(EndDateTime = ?) AND (OwnerKey = ? OR " _
        & ("? IS NULL AND OwnerKey IS NULL) AND " _
        & "(StartDateTime = ?) AND (Subject = ? OR ? IS NULL AND Subject IS NULL)"))))))))
        command.Connection = DB
        ' The SET parameters give only a source column, so each one reads the DataRow's Current
        ' version, meaning the edited values.
        command.Parameters.Add(New OleDb.OleDbParameter("AllDayEvent", _
        OleDb.OleDbType.Boolean, 2, "AllDayEvent"))
        command.Parameters.Add(New OleDb.OleDbParameter("AllProperties", _
        OleDb.OleDbType.VarBinary, 0, "AllProperties"))
        command.Parameters.Add(New OleDb.OleDbParameter("EndDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, "EndDateTime"))
        command.Parameters.Add(New OleDb.OleDbParameter("OwnerKey", _
        OleDb.OleDbType.VarWChar, 50, "OwnerKey"))
        command.Parameters.Add(New OleDb.OleDbParameter("StartDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, "StartDateTime"))
        command.Parameters.Add(New OleDb.OleDbParameter("Subject", _
        OleDb.OleDbType.VarWChar, 255, "Subject"))
        command.Parameters.Add(New OleDb.OleDbParameter("Description", _
        OleDb.OleDbType.VarWChar, 255, "Description"))
        command.Parameters.Add(New OleDb.OleDbParameter("ReminderEnabled", _
        OleDb.OleDbType.Boolean, 0, "ReminderEnabled"))
        command.Parameters.Add(New OleDb.OleDbParameter("ReminderInterval", _
        OleDb.OleDbType.Integer, 0, "ReminderInterval"))
        command.Parameters.Add(New OleDb.OleDbParameter("ReminderUnits", _
        OleDb.OleDbType.Integer, 0, "ReminderUnits"))
        command.Parameters.Add(New OleDb.OleDbParameter("RecurrenceId", _
        OleDb.OleDbType.Guid, 0, "RecurrenceId"))
        command.Parameters.Add(New OleDb.OleDbParameter("Recurrence", _
        OleDb.OleDbType.VarBinary, 0, "Recurrence"))
        command.Parameters.Add(New OleDb.OleDbParameter("OriginalStartDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, "OriginalStartDateTime"))
        command.Parameters.Add(New OleDb.OleDbParameter("DataKey", _
        OleDb.OleDbType.VarWChar, 50, "DataKey"))
        ' From here on every parameter reads the DataRowVersion.Original value, so the WHERE
        ' clause matches the row as it was when filled. If Key, AllDayEvent, AllProperties,
        ' EndDateTime, OwnerKey, StartDateTime or Subject changed in the database meanwhile, no
        ' row matches, zero rows are affected and the adapter reports a concurrency violation.
        ' Other columns, such as Description, are not compared.
        command.Parameters.Add(New OleDb.OleDbParameter("Original_Key", _
        OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, _
        False, CType(10, Byte), CType(0, Byte), "Key", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_AllDayEvent", _
        OleDb.OleDbType.Boolean, 2, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "AllDayEvent", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_AllProperties", _
        OleDb.OleDbType.VarBinary, 0, _
        System.Data.ParameterDirection.Input, False, CType(0, Byte), _
        CType(0, Byte), "AllProperties", System.Data.DataRowVersion.Original, _
        Nothing))
        ' Supplies the second placeholder of the AllProperties null test with the same original
        ' value; dropping it would shift every later parameter by one position.
        command.Parameters.Add(New OleDb.OleDbParameter("Original_AllProperties1", _
        OleDb.OleDbType.VarBinary, 0, _
        System.Data.ParameterDirection.Input, False, CType(0, Byte), _
        CType(0, Byte), "AllProperties", System.Data.DataRowVersion.Original, _
        Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_EndDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "EndDateTime", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_OwnerKey", _
        OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "OwnerKey", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_OwnerKey1", _
        OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "OwnerKey", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_StartDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "StartDateTime", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_Subject", _
        OleDb.OleDbType.VarWChar, 255, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "Subject", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_Subject1", _
        OleDb.OleDbType.VarWChar, 255, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "Subject", _
        System.Data.DataRowVersion.Original, Nothing))
        Return command
    End Function


    'Configures ADO.NET's DataAdapter to match table schema,
    'including mappings and datatypes, for INSERT statement
    Public Function GetInsertCommand() As OleDb.OleDbCommand
        Dim command As New OleDb.OleDbCommand
        ' Key is not in the column list, so the database assigns it, and OnRowUpdated reads it
        ' back with @@IDENTITY after each insert. The 14 placeholders line up in order with the 14
        ' parameters below.
        command.CommandText = _
        ("INSERT INTO Appointments(AllDayEvent, AllProperties, EndDateTime, " _
        & ("OwnerKey, StartDateTime, Subject, Description, " _
        & ("ReminderEnabled, ReminderInterval, ReminderUnits, RecurrenceId, " _
        & ("Recurrence, OriginalStartDateTime, DataKey) VALUES (?, ?, ?, " _
        & ("?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)")))))
        command.Connection = DB
        ' With no row version given, each parameter takes the row's Current value when DA.Update
        ' runs the insert.
        command.Parameters.Add(New OleDb.OleDbParameter("AllDayEvent", _
        OleDb.OleDbType.Boolean, 2, "AllDayEvent"))
        command.Parameters.Add(New OleDb.OleDbParameter("AllProperties", _
        OleDb.OleDbType.VarBinary, 0, "AllProperties"))
        command.Parameters.Add(New OleDb.OleDbParameter("EndDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, "EndDateTime"))
        command.Parameters.Add(New OleDb.OleDbParameter("OwnerKey", _
        OleDb.OleDbType.VarWChar, 50, "OwnerKey"))
        command.Parameters.Add(New OleDb.OleDbParameter("StartDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, "StartDateTime"))
        command.Parameters.Add(New OleDb.OleDbParameter("Subject", _
        OleDb.OleDbType.VarWChar, 255, "Subject"))
        command.Parameters.Add(New OleDb.OleDbParameter("Description", _
        OleDb.OleDbType.VarWChar, 255, "Description"))
        command.Parameters.Add(New OleDb.OleDbParameter("ReminderEnabled", _
        OleDb.OleDbType.Boolean, 0, "ReminderEnabled"))
        command.Parameters.Add(New OleDb.OleDbParameter("ReminderInterval", _
        OleDb.OleDbType.Integer, 0, "ReminderInterval"))
        command.Parameters.Add(New OleDb.OleDbParameter("ReminderUnits", _
        OleDb.OleDbType.Integer, 0, "ReminderUnits"))
        command.Parameters.Add(New OleDb.OleDbParameter("RecurrenceId", _
        OleDb.OleDbType.Guid, 0, "RecurrenceId"))
        command.Parameters.Add(New OleDb.OleDbParameter("Recurrence", _
        OleDb.OleDbType.VarBinary, 0, "Recurrence"))
        command.Parameters.Add(New OleDb.OleDbParameter("OriginalStartDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, "OriginalStartDateTime"))
        command.Parameters.Add(New OleDb.OleDbParameter("DataKey", _
        OleDb.OleDbType.VarWChar, 50, "DataKey"))
        Return command
    End Function


    'Configures ADO.NET's DataAdapter to match table schema,
    'including mappings and datatypes, for DELETE statement
    Private Function GetDeleteCommand() As OleDb.OleDbCommand
        Dim command As New OleDb.OleDbCommand
        ' Uses the same ten-value concurrency test as the UPDATE's WHERE clause. A row that
        ' changed in the database since the fill is therefore not removed, and the adapter sees
        ' zero rows affected.
        command.CommandText = _
        ("DELETE FROM Appointments WHERE ([Key] = ?) AND (AllDayEvent = ?) AND " _
        & ("(AllProperties = ? OR ? IS NULL AND AllProperties IS " _
        & ("NULL) AND (EndDateTime = ?) AND (OwnerKey = ? OR ? IS NULL AND " _
        & ("OwnerKey IS NULL) AND (StartDateTime = ?) AND " _
        & "(Subject = ? OR ? IS NULL AND Subject IS NULL)"))))
        command.Connection = DB
        ' Every delete parameter reads Original values, because a deleted DataRow has no Current
        ' version to read.
        command.Parameters.Add(New OleDb.OleDbParameter("Original_Key", _
        OleDb.OleDbType.Integer, 0, System.Data.ParameterDirection.Input, _
        False, CType(10, Byte), CType(0, Byte), "Key", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_AllDayEvent", _
        OleDb.OleDbType.Boolean, 2, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "AllDayEvent", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_AllProperties", _
        OleDb.OleDbType.VarBinary, 0, _
        System.Data.ParameterDirection.Input, False, CType(0, Byte), _
        CType(0, Byte), "AllProperties", System.Data.DataRowVersion.Original, _
        Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_AllProperties1", _
        OleDb.OleDbType.VarBinary, 0, _
        System.Data.ParameterDirection.Input, False, CType(0, Byte), _
        CType(0, Byte), "AllProperties", System.Data.DataRowVersion.Original, _
        Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_EndDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "EndDateTime", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_OwnerKey", _
        OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "OwnerKey", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_OwnerKey1", _
        OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "OwnerKey", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_StartDateTime", _
        OleDb.OleDbType.DBTimeStamp, 0, System.Data.ParameterDirection.Input, _
        False, CType(0, Byte), CType(0, Byte), "StartDateTime", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_Subject", _
        OleDb.OleDbType.VarWChar, 255, System.Data.ParameterDirection.Input, _
        True, CType(0, Byte), CType(0, Byte), "Subject", _
        System.Data.DataRowVersion.Original, Nothing))
        command.Parameters.Add(New OleDb.OleDbParameter("Original_Subject1", _
        OleDb.OleDbType.VarWChar, 255, System.Data.ParameterDirection.Input, _
        True, CType(0, Byte), CType(0, Byte), "Subject", _
        System.Data.DataRowVersion.Original, Nothing))
        Return command
    End Function

    ' ***********************************************************************************************************************
    ' ***********************************************************************************************************************
    Private Sub GetScheduleData()
        Dim Data_Table As DataTable
        Dim SQL_Statement As String
        Data_Table = New DataTable
        ' Clearing all tables lets this method reload from scratch; tables from an earlier call
        ' are dropped together with their data.
        DsSchedule.Tables.Clear()
        SQL_Statement = "Select Practitioner_Code, Practitioner_Name, Email, "
        SQL_Statement &= "Visible, AllProperties, CalendarColor from Practitioner where "
        ' Keeps practitioners with FrontOfficeFlag 0 and a non-null PractitionerLogin, plus code
        ' -1 whatever its flags. Outside demo mode, code 1 is then removed from that set. The
        ' appended text starts with "and", so the outer parentheses make it apply to both branches
        ' of the OR.
        SQL_Statement &= "((FrontOfficeFlag = 0 and not PractitionerLogin is null) or Practitioner_Code = -1) "
        If Not Security.Demo Then
            SQL_Statement &= "and Practitioner_Code <> 1 "
        End If
        Try

            ' This adapter only reads Owners and is replaced below, so no write commands are set
            ' on it.
            DA = New OleDb.OleDbDataAdapter(SQL_Statement, DB)
            Data_Table.Reset()
            DA.Fill(Data_Table)
            Data_Table.TableName = "Owners"
            DsSchedule.Tables.Add(Data_Table)

        Catch ex As Exception
            ' A failed fill is shown to the user, and the table is then not added to DsSchedule.
            MsgBox(ex.Message, , Security.Title)
        End Try

        Data_Table = New DataTable
        SQL_Statement = "Select [Key], Subject, Description, StartDateTime, EndDateTime, AllDayEvent, "
        SQL_Statement &= "ReminderEnabled, ReminderInterval, ReminderUnits, OwnerKey, RecurrenceId, "
        SQL_Statement &= "Recurrence, OriginalStartDateTime, AllProperties, DataKey from Appointments "
        Try
            ' This second adapter is the one left in DA, so its Update is the one that writes
            ' Appointments changes back.
            DA = New OleDb.OleDbDataAdapter(SQL_Statement, DB)
            Data_Table.Reset()
            DA.Fill(Data_Table)
            ' The commands are attached after Fill because Fill uses only the select command; they
            ' are needed once DA.Update runs over this table.
            DA.InsertCommand = GetInsertCommand()
            DA.UpdateCommand = GetUpdateCommand()
            DA.DeleteCommand = GetDeleteCommand()
            Data_Table.TableName = "Appointments"
            DsSchedule.Tables.Add(Data_Table)
        Catch ex As Exception
            ' A failed appointments load is only written to the console, leaving DsSchedule
            ' without an Appointments table for a later SetAppointmentBindings.
            Console.WriteLine(ex.Message())
        End Try
        ' The handlers attach to whichever adapter DA holds at this point. Each call to this
        ' method creates new adapters, so the handlers do not pile up on a single instance.
        AddHandler DA.RowUpdated, New OleDb.OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)
        AddHandler DA.FillError, New FillErrorEventHandler(AddressOf OnFillError)
        AddHandler DA.RowUpdating, New OleDb.OleDbRowUpdatingEventHandler(AddressOf OnRowUpdating)

    End Sub

    ' ***********************************************************************************************************************
    ' ***********************************************************************************************************************
    Private Shared Sub OnRowUpdating(ByVal sender As Object, ByVal args As OleDb.OleDbRowUpdatingEventArgs)

    End Sub
    ' ***********************************************************************************************************************
    ' ***********************************************************************************************************************
    Private Shared Sub OnFillError(ByVal sender As Object, ByVal args As System.Data.FillErrorEventArgs)
        ' args.Continue stays False, so after this line the fill error is still thrown and reaches
        ' the Catch around DA.Fill.
        Debug.WriteLine("Error on Fill")
    End Sub
    ' ***********************************************************************************************************************
    ' ***********************************************************************************************************************
    Private Shared Sub OnRowUpdated(ByVal sender As Object, ByVal args As OleDb.OleDbRowUpdatedEventArgs)

        ' Only inserts need work here, because updates and deletes already carry their Key.
        If args.StatementType = System.Data.StatementType.Insert Then
            Try

                Dim NewKey As Integer = 0
                Dim Command As OleDb.OleDbCommand
                ' @@IDENTITY gives the last identity value generated on this connection, so it
                ' must run on the same DB connection, right after the insert and before any other
                ' insert. This Shared method can reach DB only because DB is Shared as well.
                Command = New OleDb.OleDbCommand("SELECT @@IDENTITY", DB)
                ' ExecuteScalar returns an Object, and the assignment converts it to Integer.
                ' Example: if the new record got identity 57, the row's Key is set to 57. Once the
                ' adapter accepts the row's changes, 57 becomes the Original Key that later UPDATE
                ' and DELETE commands match with [Key] = ?.
                NewKey = Command.ExecuteScalar
                'Retrieve the inserted row id
                args.Row("Key") = NewKey

            Catch ex As Exception
                Debug.WriteLine(ex.Message)
                MsgBox("error on row update")
            End Try

        End If
    End Sub

    Private Sub SetAppointmentBindings()
        Try
            ' Each Member property names a column of the Appointments table built in
            ' GetScheduleData, so these strings must match that SELECT's column names exactly.
            DInfo.DataBindingsForAppointments.SubjectMember = "Subject"
            DInfo.DataBindingsForAppointments.DescriptionMember = "Description"
            DInfo.DataBindingsForAppointments.StartDateTimeMember = "StartDateTime"
            DInfo.DataBindingsForAppointments.EndDateTimeMember = "EndDateTime"
            DInfo.DataBindingsForAppointments.AllDayEventMember = "AllDayEvent"
            DInfo.DataBindingsForAppointments.ReminderEnabledMember = "ReminderEnabled"
            DInfo.DataBindingsForAppointments.ReminderIntervalMember = "ReminderInterval"
            DInfo.DataBindingsForAppointments.ReminderUnitsMember = "ReminderUnits"
            DInfo.DataBindingsForAppointments.OwnerKeyMember = "OwnerKey"
            DInfo.DataBindingsForAppointments.RecurrenceIdMember = "RecurrenceId"
            DInfo.DataBindingsForAppointments.RecurrenceMember = "Recurrence"
            DInfo.DataBindingsForAppointments.OriginalStartDateTimeMember = "OriginalStartDateTime"
            DInfo.DataBindingsForAppointments.AllPropertiesMember = "AllProperties"
            DInfo.DataBindingsForAppointments.DataKeyMember = "DataKey"

            ' Runs after the member names are set. It needs DsSchedule to already hold an
            ' Appointments table; if it does not, the exception is shown to the user by the Catch
            ' below.
            DInfo.DataBindingsForAppointments.SetDataBinding(DsSchedule, "Appointments")
            DInfo.DataBindingsForAppointments.BindingContextControl = Me
            DInfo.DataBindingsForAppointments.BindingContext = Me.BindingContext
        Catch ex As Exception
            MsgBox(ex.Message, , Security.Title)
        End Try
    End Sub

    Private Sub SetOwnerBindings()

        ' Unlike SetAppointmentBindings, this method has no Try, so a missing Owners table raises
        ' the error to the caller.
        DInfo.DataBindingsForOwners.SetDataBinding(DsSchedule, "Owners")
        DInfo.DataBindingsForOwners.BindingContextControl = Me
        ' Practitioner_Code becomes each Owner's Key. Appointments link to owners through their
        ' OwnerKey column, and AddOwnerInformation converts this key with CInt.
        DInfo.DataBindingsForOwners.KeyMember = "Practitioner_Code"
        DInfo.DataBindingsForOwners.NameMember = "Practitioner_Name"
        DInfo.DataBindingsForOwners.EmailAddressMember = "Email"
        DInfo.DataBindingsForOwners.VisibleMember = "Visible"
        DInfo.DataBindingsForOwners.AllPropertiesMember = "AllProperties"

    End Sub
    ' ***********************************************************************************************************************
    ' ***********************************************************************************************************************

    Private Sub DInfo_AppointmentDataError(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.AppointmentDataErrorEventArgs) Handles DInfo.AppointmentDataError

        ' Turns off the component's own error box, because this handler asks the user itself.
        e.ShowMessageBox = False
        Dim Data_Row As DataRow
        ' Answering No leaves the appointment as it failed. Answering Yes fills in only the fields
        ' that are empty in the underlying row.
        If MessageBox.Show(Me, "Failed to add appointment. Would you like to set default values?", "Error", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ' BindingListObject is the DataRowView the appointment is bound to, so its Row gives
            ' the raw column values, where DBNull marks a missing field.
            Data_Row = CType(e.Appointment.BindingListObject, System.Data.DataRowView).Row
            If Data_Row("Subject") Is DBNull.Value Then
                e.Appointment.Subject = "Error appointment"
            End If
            If Data_Row("StartDateTime") Is DBNull.Value Then
                e.Appointment.StartDateTime = DateTime.Now
            End If
            ' OrElse keeps the DateTime cast from running on a null end. Example: a start of 09:00
            ' with an end of 08:30 gives a new end of 10:00, one hour after the start; an end
            ' equal to the start is handled the same way.
            If Data_Row("EndDateTime") Is DBNull.Value OrElse DirectCast(Data_Row("EndDateTime"), DateTime) <= DirectCast(Data_Row("StartDateTime"), DateTime) Then
                e.Appointment.EndDateTime = e.Appointment.StartDateTime.AddHours(1)

            End If

        End If

    End Sub
    Private Sub AddOwnerInformation()
        Dim I As Integer
        Dim CLight, CMed, CDark As Color
        ' The list is rebuilt from scratch, and item 0 is always "All", so a list index is not the
        ' same as an owner index.
        LBOwners.Items.Clear()
        LBOwners.Items.Add("All")
        ' The loop starts at 1, so Owners(0) is never listed, hidden or coloured here.
        For I = 1 To DInfo.Owners.Count - 1
            Dim oOwner As Infragistics.Win.UltraWinSchedule.Owner = DInfo.Owners(I)
            CLight = Nothing
            CMed = Nothing
            CDark = Nothing
            ' A non-numeric key cannot go through CInt. Such owners are not listed and keep their
            ' current visibility, but they are still coloured below.
            If Not IsNumeric(DInfo.Owners(I).Key) Then
                'Do Nothing
            ElseIf Staffs.IsVisible(CInt(DInfo.Owners(I).Key), DInfo.ActiveDay.Date) Then
                LBOwners.Items.Add(DInfo.Owners(I).Name)
            Else
                ' Owners not visible on the active day are hidden in the schedule as well as left
                ' out of the list. Owners that are visible are not set back to Visible here.
                DInfo.Owners(I).Visible = False
            End If
            'Colour the Calendars
            CLight = ControlPaint.LightLight(Color.FromArgb(CType(DInfo.Owners(I).BindingListObject.Item("CalendarColor"), Integer)))
            CMed = Color.FromArgb(CType(DInfo.Owners(I).BindingListObject.Item("CalendarColor"), Integer))
            CDark = ControlPaint.Dark(Color.FromArgb(CType(DInfo.Owners(I).BindingListObject.Item("CalendarColor"), Integer)))
            oOwner.DayAppearance.BackColor = CLight
            oOwner.WorkingHourTimeSlotAppearance.BackColor = CLight
            oOwner.WorkingHourTimeSlotAppearance.BorderColor = CDark
            oOwner.AlternateMonthDayAppearance.BackColor = CMed
            oOwner.NonWorkingHourTimeSlotAppearance.BackColor = CMed
            oOwner.NonWorkingHourTimeSlotAppearance.BorderColor = CDark
        Next
        ' Selects "All" after the rebuild, so the list does not start with no selection.
        LBOwners.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button being cleared and for the one being set. Each
    ''' handler only shows or hides its own view, and the three together leave one view filling the
    ''' area.
    ''' </summary>
    Private Sub RBDaily_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBDaily.CheckedChanged
        If RBDaily.Checked Then
            DDay.Dock = DockStyle.Fill
            DDay.Visible = True
        Else
            DDay.Visible = False
        End If
    End Sub

    Private Sub RBWeekly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBWeekly.CheckedChanged
        If RBWeekly.Checked Then
            DWeek.Dock = DockStyle.Fill
            DWeek.Visible = True
            ' The two actions cancel out and leave the calendar's week count as it was. DoEvents
            ' then lets pending window messages run before the handler returns.
            DCalendar.PerformAction(Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthViewMultiAction.IncreaseNumberOfWeeks)
            DCalendar.PerformAction(Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthViewMultiAction.DecreaseNumberOfWeeks)
            Application.DoEvents()
        Else
            DWeek.Visible = False
        End If
    End Sub

    Private Sub RBMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBMonthly.CheckedChanged
        If RBMonthly.Checked Then
            DMonth.Dock = DockStyle.Fill
            DMonth.Visible = True
        Else
            DMonth.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Returns Int16 rather than the enum so that -1 can signal Cancel; callers must check for -1
    ''' before treating the result as a RecurrenceEditType.
    ''' </summary>
    Private Function GetRecurrenceEditType() As Int16
        Dim oMsgBox As New FmMsgBox
        oMsgBox.Button1 = "Single Occurance"
        oMsgBox.Button2 = "All Occurances"
        oMsgBox.Button3 = "Cancel"
        oMsgBox.Title = "Edit Occurances?"
        oMsgBox.Question = "Do you want to edit just this occurance or all future occurances of this event?"
        ' ShowDialog blocks until the box closes, with this form as its owner.
        oMsgBox.ShowDialog(Me)
        oMsgBox.Dispose()
        ' Results are matched by caption text, so the three captions must stay distinct. Any
        ' other result, Cancel included, returns -1.
        If oMsgBox.Result = oMsgBox.Button1 Then
            Return Infragistics.Win.UltraWinSchedule.RecurrenceEditType.ApplyToOccurrence
        ElseIf oMsgBox.Result = oMsgBox.Button2 Then
            Return Infragistics.Win.UltraWinSchedule.RecurrenceEditType.ApplyToAll
        Else
            Return -1
        End If

    End Function
End Class
