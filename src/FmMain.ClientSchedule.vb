' Fills the current Client's schedule tab with two grids: one row per booked occurrence between
' CmClientStart and CmClientEnd, and one summary row per session name. PopulateClientSchedule sets
' up the columns and calls AddUnscheduledRows to seed the summary with purchase balances. It then
' walks every appointment record linked to the client, and each later occurrence of a series,
' adding detail rows and adding to the summary's status counts. The add, add-class and edit
' handlers each open a dialog and then call PopulateClientSchedule again, so both grids are
' rebuilt after any change.
Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win
Partial Public Class FmMain
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Seeds the summary grid with one row per purchased item name. Column 2 holds how many
	''' purchased units are still unscheduled, and column 1 holds the negated purchase balance that
	''' PopulateClientSchedule later counts upward.
	''' </summary>
	Private Sub AddUnscheduledRows()
		Dim C As String
		Dim A As New CADORecordset
		Dim B As New CADORecordset
        Dim N As Integer
        Dim PurchaseAmount As Long
		Dim NewRow As DataRow
		
		' Totals purchased units per item for this client as purchase quantity times price
		' quantity. Items with ItemCode 'I' and cancel-fee purchases are left out.
		C = "Select [Name], Sum(Purchases.Quantity * ItemPrices.Quantity) as Q, Items.ItemId "			
		C = C & "from Purchases, Items, "
		C = C & "ItemPrices where Items.ItemId = Purchases.ItemId and Items.ItemId = "
		C = C & "ItemPrices.ItemId and ItemPrices.PriceId = Purchases.PriceId and ItemCode <> 'I' "
		C = C & "and Purchases.ClientId = " & CStr(Client.ClientId)
		C = C & " and not Purchases.Description like 'Cancel Fee%' "
		C = C & " group by [Name], Items.ItemId order by [Name], Items.ItemId "				
		A.Open(C, DB)
		
		Do While Not A.EOF 
            PurchaseAmount = A.Fields(1).Value
			' The same total, limited to purchases on invoices whose InvoiceStatus is 'V', for
			' this one item. It is subtracted from the first total: for example, 10 bought less 2
			' on such invoices leaves 8.
			C = "Select [Name], Sum(Purchases.Quantity * ItemPrices.Quantity) as Q, Items.ItemId "			
			C = C & "from Purchases, Items, Invoices, "
			C = C & "ItemPrices where Items.ItemId = Purchases.ItemId and Items.ItemId = "
			C = C & "ItemPrices.ItemId and ItemPrices.PriceId = Purchases.PriceId and ItemCode <> 'I' "
			C = C & "and Purchases.ClientId = " & CStr(Client.ClientId) & " and Invoices.InvoiceId = "
			C = C & "Purchases.InvoiceId and InvoiceStatus = 'V' and Purchases.ItemId = "
			C = C & A.Fields("ItemId").Value.ToString
			C = C & " and not Purchases.Description like 'Cancel Fee%' "
			C = C & " group by [Name], Items.ItemId order by [Name] "				
			
            B.Open(C, DB)
                        
            If Not B.EOF AndAlso Not IsDBNull(B.Fields(1).Value) Then
                PurchaseAmount = PurchaseAmount - B.Fields(1).Value
            End If
						
			' Clamped so a larger 'V' total cannot give the row a negative balance.
			If PurchaseAmount < 0 Then PurchaseAmount = 0								
			
			B.Close()
			
			'Add new row.
			NewRow = GRClientScheduleSummaryGridData.NewRow
			NewRow.Item("Session Name") = A.Fields(0).Value
			' Appointment records of this item that include this client, each with the client's
			' EndDate in that booking.
			C = "Select Appointments.DataKey, AppointmentClients.EndDate from Appointments, AppointmentData, AppointmentClients where "
			C	= C & "Appointments.DataKey = AppointmentData.DataKey and Appointments.DataKey = "
			C = C & "AppointmentClients.DataKey and ItemId = " & A.Fields("ItemId").Value.ToString
			C = C & " and ClientId = " & Client.ClientId.ToString
			
			B.Open(C, DB)
			
			' With a balance of 8, column 1 becomes "-8". Each later use of this session adds 1,
			' so the value passes zero only after more than 8 uses.
			NewRow(1) = CStr(PurchaseAmount * -1)
            NewRow(2) = PurchaseAmount
			' Each linked appointment found in DInfo subtracts its scheduled count for the client
			' from column 2. For example, 8 less 5 scheduled leaves 3. The value never drops below
			' 0, and the walk stops once nothing is left.
			Do While Not B.EOF
				For Each I As Appointment In DInfo.Appointments
					If I.dataKey = B.Fields("DataKey").value Then
						Dim Appt As New CAppointment(I, DialogStatus.UNKNOWN)
                        NewRow(2) = NewRow(2) - Appt.GetScheduledCount(Client.ClientId, B.Fields("EndDate").Value)
						If NewRow(2) <= 0 Then NewRow(2) = 0
						Exit For
					End If
				Next I
				If NewRow(2) = 0 Then Exit Do
                B.MoveNext()

            Loop
            B.Close()
            '0 = Canceled, 1 = Attended, 2 = No call-no show, 3 = Not Scheduled
            For N = 3 To Me.GRClientScheduleSummaryGridData.Columns.Count - 1
                NewRow(N) = "0"
            Next N
            GRClientScheduleSummaryGridData.Rows.Add(NewRow)
			
            A.MoveNext()
        Loop
        A.Close()
    End Sub
	
    Private Sub PopulateClientSchedule()
        Dim CurAppt As CAppointment
        Dim RangeEnd As Date
        Dim rs As New CADORecordset
        Dim AppointmentItem As Appointment
        Dim AppointmentItems As AppointmentsSubsetCollection
        Dim strSQL As String
        Dim A As New CADORecordset
        Dim NewRow As DataRow
        Dim ClientApptStatus As CStatus
        Dim I As Integer
        Dim J As Integer
        Dim K As Boolean

        AppointmentItem = Nothing

        ' Skipped while the form is still starting. The wait cursor is set before the Client
        ' check.
        If OnStart Then Exit Sub

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If Client Is Nothing Then Exit Sub
        Call PopulateClientScheduleColumns()

        'Add rows for unscheduled client. All purchases should be added if no pricing levels. If pricing
        'levels exist, only add attended bookings.
        Call AddUnscheduledRows()

        ' Every appointment record linked to the client, leaving out DataKey '-1'. Outside demo
        ' mode, owner '1' is also left out.
        strSQL = "Select [Key], StartDateTime, EndDateTime, OwnerKey, DataKey, Subject, "
        strSQL = strSQL & "RecurrenceId, Recurrence, OriginalStartDateTime, AllProperties "
        strSQL = strSQL & " from Appointments where DataKey in "
        strSQL = strSQL & "(Select DataKey from "
        strSQL = strSQL & "AppointmentClients where ClientId = " & Client.ClientId & ") "
        strSQL = strSQL & "and DataKey <> '-1' "
        If Not Security.Demo Then strSQL = strSQL & " and OwnerKey <> '1' "
        rs.Open(strSQL, DB)

        Do While Not rs.EOF
            
            I = 0		
            ' One day is added to the end so that occurrences on the CmClientEnd date itself fall
            ' inside the range.
            RangeEnd = Me.CmClientEnd.Value
            RangeEnd = RangeEnd.AddDays(1)

            Try
                ' Occurrences for this record's owner from the record's start up to the range end.
                ' Any failure here is logged and handled as no match.
                AppointmentItems = DInfo.GetAppointmentsInRange(rs.Fields("StartDateTime").Value, RangeEnd, Me.DInfo.Owners.Item(rs.Fields("OwnerKey").Value))
            Catch ex As Exception
                WriteEvent("Error getting appointments in PopulateClientSchedule. Error: " & ex.Message)
                AppointmentItems = Nothing
            End Try
            If Not AppointmentItems Is Nothing AndAlso AppointmentItems.Count > 0 Then

                ' The DataKey of a variance occurrence is replaced with the one stored for its
                ' RecurrenceId and start time, so it can match the record's DataKey below.
                If AppointmentItems(0).IsVariance Then
                    A.Open("Select DataKey from Appointments where RecurrenceId = '" & AppointmentItems(0).RecurrenceId.ToString & "' " & _
                           "and StartDateTime = " & Format(AppointmentItems(0).StartDateTime, "\#MM\/dd\/yyyy HH\:mm\:ss\#") & " ", DB)
                    If Not A.EOF Then
                        If A.Fields("DataKey").Value <> AppointmentItems(0).DataKey Then
                            AppointmentItems(0).DataKey = A.Fields("DataKey").Value
                        End If
                    End If
                    A.Close()
                End If
				
                Do Until AppointmentItems(I).DataKey = rs.Fields("DataKey").value
                    I = I + 1
                    If I = AppointmentItems.Count Then
                        I = -1
                        Exit Do
                    End If
                    If AppointmentItems(I).IsVariance Then
                        A.Open("Select DataKey from Appointments where RecurrenceId = '" & AppointmentItems(I).RecurrenceId.ToString & "' " & _
                               "and StartDateTime = " & Format(AppointmentItems(I).StartDateTime, "\#MM\/dd\/yyyy HH\:mm\:ss\#") & " ", DB)
                        If Not A.EOF Then
                            If A.Fields("DataKey").Value <> AppointmentItems(I).DataKey Then
                                AppointmentItems(I).DataKey = A.Fields("DataKey").Value
                            End If
                        End If
                        A.Close()
                    End If
                Loop
                If I > -1 Then AppointmentItem = AppointmentItems(I)
				
            Else
                I = -1
            End If

            ' Fallback when the range search finds nothing: all of DInfo.Appointments is searched
            ' for a matching DataKey and OwnerKey.
            If I = -1 And Me.DInfo.Appointments.Count > 0 Then
                'This is a new appointment in the series...temporary fix is below.

                For I = 0 To DInfo.Appointments.Count
                    ' Running the loop up to Count inclusive gives one extra pass that marks "not
                    ' found" as -1.
                    If I = DInfo.Appointments.Count Then
                        System.Diagnostics.Debug.WriteLine("Could not find appointment in PopulateClientSchedule.")
                        I = -1
                        Exit For
                    End If
                    If DInfo.Appointments(I).DataKey = rs.Fields("DataKey").value And DInfo.Appointments(I).OwnerKey = rs.Fields("OwnerKey").value Then Exit For
                Next I

                ' A master whose recurrence has a variance with the same start time and owner is
                ' replaced by that variance, which stays in AppointmentItem after Exit For.
                ' Otherwise the master itself is used.
                If I > -1 AndAlso Not DInfo.Appointments(I).Recurrence Is Nothing AndAlso DInfo.Appointments(I).Recurrence.Variances.Count > 0 Then
                    K = False
                    For Each AppointmentItem In DInfo.Appointments(I).Recurrence.Variances
                        If AppointmentItem.StartDateTime = DInfo.Appointments(I).StartDateTime And AppointmentItem.OwnerKey = DInfo.Appointments(I).OwnerKey Then
                            K = True
                            Exit For

                        End If
                    Next
                    If Not K Then AppointmentItem = DInfo.Appointments(I)
                Else
                    If I > -1 Then AppointmentItem = DInfo.Appointments(I)
                End If
            End If

            If I > -1 Then
				
                CurAppt = New CAppointment(AppointmentItem, DialogStatus.UNKNOWN)
                ' K marks the first pass, so a removed first occurrence ends the walk at once.
                K = True
                Do While Not CurAppt Is Nothing
                    ' Only the first-staff copy adds rows, so an appointment with several staff is
                    ' counted once per client occurrence.
                    If CurAppt.IsFirstStaff And Not CurAppt.IsRemoved And CurAppt.ClientIsInAppointment(Client.ClientId) Then
                        Try
                            ' Occurrences are compared by date only, so any time on the
                            ' CmClientEnd day still counts.
                            If CurAppt.StartDateTime.Date >= Me.CmClientStart.Value.date And CurAppt.StartDateTime.Date <= Me.CmClientEnd.Value.date Then
                                NewRow = Me.GRClientScheduleGridData.NewRow
                                NewRow.Item("DataKey") = CurAppt.DataKey
                                NewRow.Item("OwnerKey") = CurAppt.OwnerKey
                                NewRow.Item("StartDate") = CurAppt.StartDateTime
                                NewRow.Item("EndDate") = CurAppt.EndDateTime
                                NewRow.Item("Date") = Format(CurAppt.StartDateTime, "short date")
                                NewRow.Item("Time") = Format(CurAppt.StartDateTime, "hh:mm tt")
                                NewRow.Item("Session Name") = CurAppt.SessionName
                                NewRow.Item("Status") = CurAppt.AppointmentStatusText(Client.ClientId)
                                ' A sortable key: 2:30 PM on a day becomes that day's yyyyMMdd
                                ' followed by 1430.
                                NewRow.Item("DateSort") = Format(CurAppt.StartDateTime, "yyyyMMddHHmm")
                                GRClientScheduleGridData.Rows.Add(NewRow)

                                ' Rows.Find searches by the table's primary key, so Session Name
                                ' must be that key. A row may already exist from
                                ' AddUnscheduledRows.
                                NewRow = GRClientScheduleSummaryGridData.Rows.Find(CurAppt.SessionName)
                                If NewRow Is Nothing Then
                                    NewRow = GRClientScheduleSummaryGridData.NewRow
                                    NewRow.Item("Session Name") = CurAppt.SessionName
                                    '0 = Canceled, 1 = Attended, 2 = No call-no show, 3 = Not Scheduled
                                    NewRow(1) = "0"
                                    NewRow(2) = "0"
                                    NewRow(3) = "0"
                                    ' Status columns begin at index 4, in StatusList order. The
                                    ' existing-row branch uses status value + 4, which lines up
                                    ' only when StatusList runs 0, 1, 2, 3 in order.
                                    J = 4
                                    For Each ClientApptStatus In StatusList
                                        If CurAppt.AppointmentStatus(Client.ClientId) = ClientApptStatus.Value Then
                                            NewRow.Item(J) = "1"
                                            ' A first attended use of a session with no purchase
                                            ' row adds 1 to column 3.
                                            If ClientApptStatus.Value = 1 And CInt(NewRow(2)) = 0 Then
                                                NewRow(3) = CStr(CInt(NewRow(3)) + 1)
                                            End If
                                            ' Statuses 0, 1 and 3 count as uses of a purchase.
                                            ' They come from the unscheduled count in column 2
                                            ' while any remains, and otherwise add to column 1.
                                            If ClientApptStatus.Value = 0 Or ClientApptStatus.Value = 1 Or ClientApptStatus.Value = 3 Then
                                                If CInt(NewRow(2)) > 0 Then
                                                    NewRow(2) = CInt(NewRow(2)) - 1
                                                Else
                                                    NewRow(1) = CStr(CInt(NewRow(1)) + 1)
                                                End If
                                            End If
                                        Else
                                            NewRow.Item(J) = "0"
                                        End If
                                        J = J + 1
                                    Next
                                    GRClientScheduleSummaryGridData.Rows.Add(NewRow)
                                Else
                                    '0 = Canceled, 1 = Attended, 2 = No call-no show, 3 = Not Scheduled
                                    NewRow.Item(CurAppt.AppointmentStatus(Client.ClientId) + 4) = CInt(NewRow.Item(CurAppt.AppointmentStatus(Client.ClientId) + 4)) + 1
                                    ' Statuses 0, 1 and 3 move the negated purchase balance in
                                    ' column 1 up by one. Status 2 leaves it unchanged.
                                    If CurAppt.AppointmentStatus(Client.ClientId) = 0 Or CurAppt.AppointmentStatus(Client.ClientId) = 1 Or CurAppt.AppointmentStatus(Client.ClientId) = 3 Then
                                        NewRow(1) = CStr(CInt(NewRow(1)) + 1)
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' A failure while building a row shows the message, and the walk goes on
                            ' with the next one.
                            MsgBox("Err in PopulateClientSchedule - " & ex.Message, , Security.Title)
						
                        End Try
                    End If
					
                    ' A single appointment, a variance, or a removed first occurrence has no later
                    ' dates to follow, so the walk stops here.
                    If CurAppt.IsSingleAppointment Or CurAppt.IsVariance Or (K And CurAppt.IsRemoved) Then
                        CurAppt = Nothing
                    Else
                        'Need to create a new CurAppt if one exists for the next date
                        AppointmentItem = CurAppt.GetNextAppointment(Me.CmClientEnd.Value.adddays(1), True)
                        ' The walk also stops when the next occurrence has the same start and end
                        ' as the current one, which prevents an endless loop.
                        If AppointmentItem Is Nothing OrElse (AppointmentItem.EndDateTime = CurAppt.EndDateTime And AppointmentItem.StartDateTime = CurAppt.StartDateTime) Then
                            CurAppt = Nothing
                        Else
                            CurAppt = New CAppointment(AppointmentItem, DialogStatus.UNKNOWN)
                        End If
                    End If
                    K = False
                Loop
            End If
			
            rs.MoveNext()
        Loop
		
        ' A negative column 1 means the purchases were not used up, so it is shown as 0. For
        ' example, -8 plus 3 uses is -5, shown as 0, while -8 plus 10 uses shows 2.
        For Each NewRow In GRClientScheduleSummaryGridData.Rows
            If CInt(NewRow(1)) < 0 Then NewRow(1) = "0"
            ' Column 3 is recomputed from column 5, the count for status value 1, together with
            ' the session name.
            NewRow(3) = GetAttendedbutUnpurchased(CLng(NewRow(5)), NewRow("Session Name"))
        Next
		
        FormatClientScheduleLists()
		
		
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
    End Sub
	
	
	Private Sub PBClientSchAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PBClientSchAdd.Click
		Dim A As Date
		
		' Today's date at midnight, so the dialog proposes a one-hour slot from 00:00 on the
		' client's trainer's calendar.
		A = System.DateTime.Now.Date
		
        DInfo.DisplayAppointmentDialog(A, A.AddHours(1), False, DInfo.Owners(Client.TrainerId))
		Call PopulateClientSchedule()
	End Sub
	
	Private Sub PBClientAddClass_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PBClientAddClass.Click
		Dim A As New FmClasses
		
		' The class dialog receives the current client and this form before it opens modally. It
		' is disposed before the grids are rebuilt.
		A.Client = Client
		A.FMain = Me
        A.ShowDialog(Me)
        A.Dispose()
        Call PopulateClientSchedule()
	End Sub
	
	Private Sub PBClientSchEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PBClientSchEdit.Click
		Dim Appts As AppointmentsSubsetCollection
		Dim I As Integer
		
        If Me.GRClientSchedule.Row = -1 Or GRClientSchedule.Splits(0).Rows.Count = 0 Then
			MsgBox("A valid row must be selected to edit.", , Security.Title)
			Exit Sub
		End If
		
        ' Relies on the grid's first four columns being DataKey, OwnerKey, StartDate and EndDate
        ' in that order. A row whose appointment is no longer in that range is refused.
        Appts = DInfo.GetAppointmentsInRange(GRClientSchedule.Columns(2).Value, GRClientSchedule.Columns(3).Value, DInfo.Owners(GRClientSchedule.Columns(1).Value))
		
        Do Until I = Appts.Count OrElse Appts(I).DataKey = GRClientSchedule.Columns(0).Value
            I = I + 1

        Loop
        If I = Appts.Count Then
            MsgBox("A valid row must be selected to edit.", , Security.Title)
            Exit Sub
        End If

        DInfo.DisplayAppointmentDialog(Appts(I))
        Call PopulateClientSchedule()
    End Sub

    Private Sub GRClientSchedule_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles GRClientSchedule.DoubleClick
        Call PBClientSchEdit_Click(Me, Nothing)
    End Sub
End Class
