' Wraps an UltraWinSchedule Appointment and keeps the related rows in the AppointmentData,
' AppointmentStaff, AppointmentClients and AppointmentStatus tables in step with it, all keyed by
' the appointment's DataKey. The constructor loads the item, staff and enrolled clients into
' Items-derived fields and the Clients and Staffs collections. The editing members change those
' collections in memory, and SaveAppointment rewrites the rows. DStatus, the dialog mode given at
' construction or changed by SetStatus and SetEditStatus, decides how client removal, saving and
' deletion behave. The class also works out the next, previous and last occurrence of a series and
' the number of occurrences from the recurrence pattern, and CheckIfPurchased, CheckIfWorkHour and
' ClassNameandTime build on that.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinSchedule

Public Class CAppointment

    ''' <summary>
    ''' The wrapped calendar appointment. Every pass-through property reads or writes it directly,
    ''' so a change made here shows at once on the calendar object.
    ''' </summary>
    Private A As Appointment
    ''' <summary>
    ''' Dialog mode. AddClient, RemoveClient, SaveAppointment, DeleteAll and CheckIfPurchased all
    ''' branch on it, so it must be set correctly before any of them is called.
    ''' </summary>
    Private DStatus As DialogStatus
    ''' <summary>
    ''' Set by ClearStaff and AddStaff. When it is set and exactly one staff member remains,
    ''' SaveAppointment makes that member the appointment's owner.
    ''' </summary>
    Private StaffChanged As Boolean = False
    ''' <summary>
    ''' Loaded from the Items row for this DataKey. The value "C" makes IsClass true. If no row is
    ''' found it stays Nothing, so IsClass is false.
    ''' </summary>
    Private ItemCode As String
    Private SesName As String
    Private AttCode As String
    ''' <summary>
    ''' MinSize and MaxSize come from the same Items row as ItemCode and are only exposed read-only.
    ''' They stay 0 when the appointment has no numeric DataKey.
    ''' </summary>
    Private MinSize As Int16
    Private MaxSize As Int16
    ''' <summary>
    ''' Filled by the constructor in name order. The same ClientId can appear more than once, each
    ''' entry with its own AppStartDate to AppEndDate enrolment range, so lookups that matter check
    ''' the range as well as the id.
    ''' </summary>
    Public Clients As New CClients
    ''' <summary>
    ''' Loaded from AppointmentStaff. When no rows exist the constructor falls back to the
    ''' appointment's OwnerKey, so a keyed appointment always has at least one staff entry after
    ''' construction.
    ''' </summary>
    Public Staffs As New CStaffs
    ''' <summary>
    ''' Written to AppointmentData on save and used by the purchase and fee logic. It stays 0 when
    ''' nothing was loaded.
    ''' </summary>
    Public ItemId As Int16

    Public ReadOnly Property ClassMinSize() As Int16
        Get
            Return MinSize
        End Get
    End Property

    Public ReadOnly Property ClassMaxSize() As Int16
        Get
            Return MaxSize
        End Get
    End Property

    Public ReadOnly Property IsVisible() As Boolean
        Get
            Return A.Visible
        End Get
    End Property

    ''' <summary>
    ''' Covers both ends of a series: the root holds a Recurrence, while an occurrence or variance
    ''' only points to a RecurringAppointmentRoot. Either one makes this true.
    ''' </summary>
    Public ReadOnly Property IsRecurringAppointment() As Boolean
        Get
            If A.Recurrence Is Nothing And A.RecurringAppointmentRoot Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property DataKey() As Long
        Get
            Return A.DataKey
        End Get
    End Property

    Public ReadOnly Property OwnerKey() As Long
        Get
            Return A.OwnerKey
        End Get
    End Property

    ''' <summary>
    ''' True when there is one staff member, or when this appointment's OwnerKey equals
    ''' Staffs.MinPractitionerCode. With several staff, only the appointment owned by that code
    ''' reports itself as first.
    ''' </summary>
    Public ReadOnly Property IsFirstStaff() As Boolean
        Get
            If Staffs.Count = 1 Then Return True
            If Staffs.MinPractitionerCode = A.OwnerKey Then Return True
            Return False
        End Get
    End Property

    Public ReadOnly Property SessionName() As String
        Get
            Return SesName
        End Get
    End Property

    Public ReadOnly Property GetStatus() As DialogStatus
        Get
            Return DStatus
        End Get
    End Property

    Public WriteOnly Property SetStatus() As DialogStatus
        Set(ByVal Value As DialogStatus)
            DStatus = Value
        End Set
    End Property

    Public ReadOnly Property StaffCount() As Int16
        Get
            Return Staffs.Count()
        End Get
    End Property

    ''' <summary>
    ''' Default indexer: me(0) gives the Id of the staff member at position 0 in Staffs.
    ''' </summary>
    Default Public ReadOnly Property GetStaffIdbyOrd(ByVal Ord As Int16) As Long
        Get
            Return Staffs.GetStaffbyOrd(Ord).Id
        End Get
    End Property

    Public ReadOnly Property MultiStaff() As Boolean
        Get
            If Staffs.Count > 1 Then Return True Else Return False
        End Get
    End Property

    Public Property StartDateTime() As Date
        Get
            Return A.StartDateTime
        End Get
        Set(ByVal Value As Date)
            A.StartDateTime = Value
        End Set
    End Property

    Public Property EndDateTime() As Date
        Get
            Return A.EndDateTime
        End Get
        Set(ByVal Value As Date)
            A.EndDateTime = Value
        End Set
    End Property

    Public Property Location() As String
        Get
            Return A.Location
        End Get
        Set(ByVal Value As String)
            A.Location = Value
        End Set
    End Property

    Public Property Action() As AppointmentAction
        Get
            Return A.Action
        End Get
        Set(ByVal Value As AppointmentAction)
            A.Action = Value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return A.Subject
        End Get
        Set(ByVal Value As String)
            A.Subject = Value
        End Set
    End Property

    Public ReadOnly Property IsVariance() As Boolean
        Get
            Return A.IsVariance
        End Get
    End Property

    Public Property AllDayEvent() As Boolean
        Get
            Return A.AllDayEvent
        End Get
        Set(ByVal Value As Boolean)
            A.AllDayEvent = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return A.Description
        End Get
        Set(ByVal Value As String)
            A.Description = Value
        End Set
    End Property

    Public Property Reminder() As Reminder
        Get
            Return A.Reminder
        End Get
        Set(ByVal Value As Reminder)
            A.Reminder = Value
        End Set
    End Property

    Public Property BarColor() As System.Drawing.Color
        Get
            Return A.BarColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            A.BarColor = Value
        End Set
    End Property

    Public ReadOnly Property RecurringAppointmentRoot() As Appointment
        Get
            Return A.RecurringAppointmentRoot
        End Get
    End Property

    Public Property Recurrence() As AppointmentRecurrence
        Get
            Return A.Recurrence
        End Get
        Set(ByVal Value As AppointmentRecurrence)
            A.Recurrence = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter starts from the library's IsRemoved flag and then checks two more cases that
    ''' apply only when A itself holds a Recurrence, that is when A is the series root. The setter
    ''' only writes the flag and runs none of these checks.
    ''' </summary>
    Public Property IsRemoved() As Boolean
        Get
            Dim Count As Integer = 0
            Dim Removed As Boolean = A.IsRemoved
            ' A removed variance starting at the same moment as the root means the root's own slot
            ' was deleted, so the root reports removed even when its flag is false.
            If A.Recurrence IsNot Nothing Then
                For Each RV As Appointment In A.Recurrence.Variances
                    If RV.StartDateTime = A.StartDateTime And RV.IsRemoved Then
                        Removed = True
                        GoTo ExitFunction
                    End If
                Next
                ' For the root, the calendar is asked for the appointments in its own time range
                ' and owner. If none of them is the same appointment, the root's slot is not being
                ' shown and is treated as removed.
                If A.IsRecurringAppointmentRoot Then
                    Dim V As AppointmentsSubsetCollection = A.CalendarInfo.GetAppointmentsInRange(A.StartDateTime, A.EndDateTime, A.Owner)
                    Do While Count <> V.Count
                        If V(Count).IsSameAppointment(A) Then
                            Removed = False
                            GoTo ExitFunction
                        End If
                        Count += 1
                    Loop
                    ' Reached only when the whole subset was scanned without a match. An empty
                    ' subset also ends here, because Count starts equal to V.Count.
                    Removed = True
                End If
            End If
ExitFunction:
            Return Removed
        End Get
        Set(ByVal value As Boolean)
            A.IsRemoved = value
        End Set
    End Property

    Public ReadOnly Property IsClass() As Boolean
        Get
            If ItemCode = "C" Then Return True Else Return False
        End Get
    End Property

    Public ReadOnly Property AttendanceCode() As String
        Get
            Return AttCode
        End Get
    End Property


    ''' <summary>
    ''' Returns 0 when there are no clients, or when a ClientId is given and that client is not in
    ''' Clients. With the default -1, the client at position 0 stands for the whole appointment. If
    ''' the attendance code is "A", the start is already past and the stored status is 0, the result
    ''' becomes 1. Example: a past appointment with AttCode "A" and no status stored gives 1, and a
    ''' future one gives 0.
    ''' </summary>
    Public Overloads ReadOnly Property AppointmentStatus(Optional ByVal ClientId As Long = -1) As Int16
        Get
            If Clients.Count < 1 OrElse (ClientId > -1 AndAlso Clients.GetClientFromId(ClientId) Is Nothing) Then
                Return 0
            End If
            If ClientId = -1 And AttCode = "A" And A.StartDateTime < Date.Now And Clients.GetClient(0).GetAppStatusId(A.StartDateTime, DataKey) = 0 Then
                Return 1
            End If
            ' The stored value comes from the client's GetAppStatusId for this start and DataKey.
            ' The code only substitutes 1 for it in the past-and-"A" case above.
            If ClientId = -1 Then
                Return Clients.GetClient(0).GetAppStatusId(A.StartDateTime, DataKey)
            Else
                If AttCode = "A" And A.StartDateTime < Date.Now And Clients.GetClientFromId(ClientId).GetAppStatusId(A.StartDateTime, DataKey) = 0 Then
                    Return 1
                End If
                Return Clients.GetClientFromId(ClientId).GetAppStatusId(A.StartDateTime, DataKey)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The numeric status from AppointmentStatus is used directly as the index into StatusList, so
    ''' the two must stay aligned.
    ''' </summary>
    Public Overloads ReadOnly Property AppointmentStatusText(Optional ByVal ClientId As Long = -1) As String
        Get
            Return StatusList(AppointmentStatus(ClientId)).ToString
        End Get
    End Property

    ''' <summary>
    ''' Whole minutes between start and end. For example, 9:00 to 10:30 gives 90.
    ''' GetNextAppointmentInternal uses this to rebuild a variance's original end time.
    ''' </summary>
    Public ReadOnly Property Duration() As Long
        Get
            Return A.EndDateTime.Subtract(A.StartDateTime).TotalMinutes
        End Get
    End Property

    ''' <summary>
    ''' Construction loads everything the other members rely on. First, for a variance, it checks
    ''' the DataKey against the database. Then, when the key is numeric, it loads the item fields,
    ''' the staff and the clients. A new appointment whose key is not numeric keeps empty Clients
    ''' and Staffs and an ItemId of 0.
    ''' </summary>
    Public Sub New(ByRef App As Appointment, ByVal DStat As DialogStatus)
        Dim RS As New CADORecordset
        Dim S As String
        A = App
        DStatus = DStat

        'A CAppointment has been instantiated from the FmSchedule2DDLG form
        'In order to determine GetStatus - when the EDIT_RECURRING_DLG was selected
        'and only one variance occurs - there is a timing dependent event that occurs.
        'The DataKey is not set when the variance is created, thus occasionally a second
        'variance is created instead of keeping the DataKey and editing the original variance.
        '----------------------------------------
        'This check checks to see if variances with the same start time exist where the
        'DataKeys do not match. If such a case becomes present, the current DataKey is thrown
        'away and replaced by the original (and valid) DataKey.

        If A.IsVariance Then
            ' Looks up the stored row for this series and this exact start. The date is embedded
            ' as a #MM/dd/yyyy hh:mm:ss tt# literal, the same format used by every date comparison
            ' in this class.
            S = "Select DataKey from Appointments where RecurrenceId = '" & A.RecurrenceId.ToString & "' "
            S += "and StartDateTime = " & Format(A.StartDateTime, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#")
            RS.Open(S, DB)
            ' When no row exists or its key is null, the branch is empty and nothing is corrected.
            ' A removed variance is also left alone by the ElseIf below.
            If RS.EOF OrElse IsDBNull(RS.Fields("DataKey").value) Then
            ElseIf Not RS.EOF AndAlso RS.Fields("DataKey").Value <> A.DataKey AndAlso A.IsRemoved = False Then
                'This is the "shredder" - the bad DataKey is replaced by the good one.
                A.DataKey = RS.Fields("DataKey").Value
                App.BindingListObject.row.acceptchanges()
            End If
            RS.Close()
        End If
        'end of timing dependent data correction
        '----------------------------------------

        If IsNumber(A.DataKey) Then
            ' An inner join of AppointmentData with Items, so an AppointmentData row whose item is
            ' missing loads nothing. In that case ItemCode, the name and the sizes keep their
            ' defaults.
            S = "Select AppointmentData.ItemId, ItemCode, Name, AttendanceCode, MinSize, MaxSize from "
            S += "AppointmentData, Items where DataKey = '" & A.DataKey & "' and "
            S += "AppointmentData.ItemId = Items.ItemId "
            RS.Open(S, DB)
            If RS.EOF = False Then
                ItemCode = RS.Fields("ItemCode").value
                ItemId = RS.Fields("ItemId").value
                SesName = RS.Fields("Name").value
                AttCode = RS.Fields("AttendanceCode").value
                MaxSize = RS.Fields("MaxSize").value
                MinSize = RS.Fields("MinSize").value
            End If
            RS.Close()
            S = "Select Practitioner_Code from AppointmentStaff "
            S += "where DataKey = '" & A.DataKey & "'"
            RS.Open(S, DB)
            Do Until RS.EOF
                Staffs.Add(RS.Fields("Practitioner_Code").value)
                RS.MoveNext()
            Loop
            RS.Close()
            ' Keeps the rule that a keyed appointment has at least one staff member, which
            ' SaveAppointment and CheckIfWorkHour rely on when they iterate Staffs.
            If Staffs.Count = 0 Then Staffs.Add(A.OwnerKey)
            Dim C As CClient
            ' Each client row brings its own StartDate and EndDate, which become the client's
            ' enrolment range. GetClient, IsInClass and ClientIsInAppointment all test
            ' A.StartDateTime against that range.
            S = "Select distinct Client.ClientId, Name, AppointmentClients.StartDate, "
            S += "AppointmentClients.EndDate from AppointmentClients, Client where DataKey = '"
            S += A.DataKey & "' and Client.ClientId = AppointmentClients.ClientId order by Name"
            RS.Open(S, DB)
            Do Until RS.EOF
                C = New CClient(RS.Fields("ClientId").Value)
                C.GetAppStatusId(A.StartDateTime, A.DataKey)
                C.AppStartDate = RS.Fields("StartDate").value
                C.AppEndDate = RS.Fields("EndDate").value
                Clients.Add(C)
                RS.MoveNext()
            Loop
            RS.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads the database rather than the in-memory Clients, so a client added or removed since
    ''' construction but not yet saved is judged by the stored rows. True only when a stored
    ''' enrolment range includes this occurrence's start.
    ''' </summary>
    Public Function ClientIsInAppointment(ByVal ClientId As Long) As Boolean
        Dim S As String
        Dim RS As New CADORecordset
        S = "Select distinct Client.ClientId from AppointmentClients, Client where DataKey = '"
        S += A.DataKey & "' and Client.ClientId = " & ClientId.ToString
        S += " and AppointmentClients.ClientId = Client.ClientId "
        S += "and AppointmentClients.StartDate <= " & Format(A.StartDateTime, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#") & " and "
        S += "AppointmentClients.EndDate >= " & Format(A.StartDateTime, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#")
        RS.Open(S, DB)
        If RS.EOF Then
            ClientIsInAppointment = False
        Else
            ClientIsInAppointment = True
        End If
        RS.Close()

    End Function

    ''' <summary>
    ''' Returns the first in-memory entry for ClientId whose range covers this occurrence, or
    ''' Nothing. Each miss resets C to Nothing, so running off the end of the loop gives Nothing.
    ''' The range check matters because RemoveClient and AddClient can leave several entries for one
    ''' client.
    ''' </summary>
    Public Function GetClient(ByVal ClientId As Long) As Manage.CClient
        Dim C As CClient = Nothing
        For Each C In Clients
            If C.ClientId = ClientId AndAlso C.AppStartDate <= A.StartDateTime AndAlso C.AppEndDate >= A.StartDateTime Then
                Exit For
            Else
                C = Nothing
            End If
        Next
        Return C
    End Function

    ''' <summary>
    ''' With several staff, and outside NEW_DLG, only this owner's AppointmentStaff row and Staffs
    ''' entry are removed, and the shared data stays for the other staff. Otherwise every row under
    ''' this DataKey is deleted from all four tables. With AllVariances, the same is done for the
    ''' key of each variance in the series.
    ''' </summary>
    Private Sub DeleteAll(ByVal AllVariances As Boolean)
        Dim V As String
        Dim rvariance As Appointment
        Dim R As AppointmentRecurrence
        If Staffs.Count > 1 And DStatus <> DialogStatus.NEW_DLG Then
            V = "Delete From AppointmentStaff where DataKey = '" & A.DataKey & "' "
            V += "and Practitioner_Code = " & A.OwnerKey
            DC.Execute(V)
            Staffs.Remove(A.OwnerKey)
        Else
            V = "Delete From AppointmentClients where DataKey = '" & A.DataKey & "'"
            DC.Execute(V)
            V = "Delete From AppointmentData where DataKey = '" & A.DataKey & "'"
            DC.Execute(V)
            V = "Delete From AppointmentStaff where DataKey = '" & A.DataKey & "'"
            DC.Execute(V)
            V = "Delete From AppointmentStatus where DataKey = '" & A.DataKey & "'"
            DC.Execute(V)

            ' The recurrence is taken from A when A is the root, or from its root when A is an
            ' occurrence. A plain appointment has no recurrence, so the variance loop below is
            ' skipped.
            If A.Recurrence Is Nothing And A.RecurringAppointmentRoot Is Nothing Then
                R = Nothing
            ElseIf A.Recurrence Is Nothing Then
                R = A.RecurringAppointmentRoot.Recurrence
            Else
                R = A.Recurrence
            End If
            If AllVariances And R IsNot Nothing Then
                For i As Integer = 0 To R.Variances.Count - 1
                    rvariance = R.Variances.Item(i)
                    V = "Delete From AppointmentClients where DataKey = '" & rvariance.DataKey & "'"
                    DC.Execute(V)
                    V = "Delete From AppointmentData where DataKey = '" & rvariance.DataKey & "'"
                    DC.Execute(V)
                    V = "Delete From AppointmentStaff where DataKey = '" & rvariance.DataKey & "'"
                    DC.Execute(V)
                    V = "Delete From AppointmentStatus where DataKey = '" & rvariance.DataKey & "'"
                    DC.Execute(V)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A series member that is not yet a variance goes through ForceVariance before its subject and
    ''' look are changed. The " (CANCELED)" suffix added here is the marker that
    ''' SetAppointmentStatus tests for and that UnCancelAppointment cuts off.
    ''' </summary>
    Private Sub CancelAppointment()
        If A.IsVariance = False And IsRecurringAppointment = True Then ForceVariance()
        A.Subject &= " (CANCELED)"
        A.Appearance.BackColor = Color.Gray
        A.Appearance.BackColor2 = Color.White
        A.Appearance.BackHatchStyle = BackHatchStyle.BackwardDiagonal
    End Sub

    ''' <summary>
    ''' Remove(IndexOf) drops everything from the suffix to the end of the subject. For example,
    ''' "Yoga (CANCELED)" becomes "Yoga". The colours are reset to plain white with no hatch.
    ''' </summary>
    Private Sub UnCancelAppointment()
        A.Subject = A.Subject.Remove(A.Subject.IndexOf(" (CANCELED)"))
        A.Appearance.BackColor = Color.White
        A.Appearance.BackColor2 = Color.White
        A.Appearance.BackHatchStyle = BackHatchStyle.None
    End Sub

    ''' <summary>
    ''' With ClientId -1, every client gets the status and fee. Status ids 2 to 4 cancel the
    ''' appointment and any other id uncancels it. For a single client, ApptStatus.KeptS cancels,
    ''' ids 3 to 5 cancel only when the appointment is not a class, and anything else uncancels.
    ''' Example: status 3 cancels a non-class session, but for a class it uncancels unless 3 equals
    ''' KeptS.
    ''' </summary>
    Public Sub SetAppointmentStatus(ByVal ClientId As Long, ByVal SId As Int16)
        If ClientId = -1 Then
            For Each C As CClient In Clients
                C.AppStatusId = SId
                C.SetFee(SId, ItemId)
            Next
            If SId > 1 And SId < 5 Then
                ' The Contains test keeps the suffix from being added twice when the status is
                ' changed again to another cancelling id.
                If Not A.Subject.Contains("CANCELED") Then
                    CancelAppointment()
                End If
            Else
                If A.Subject.Contains("CANCELED") Then
                    UnCancelAppointment()
                End If
            End If
        Else
            Clients.GetClientFromId(ClientId).AppStatusId = SId
            Clients.GetClientFromId(ClientId).SetFee(SId, ItemId)
            If SId = ApptStatus.KeptS Then
                If Not A.Subject.Contains("CANCELED") Then
                    CancelAppointment()
                End If
            ElseIf SId > 2 And SId < 6 And Not IsClass Then
                If Not A.Subject.Contains("CANCELED") Then
                    CancelAppointment()
                End If
            Else
                If A.Subject.Contains("CANCELED") Then
                    UnCancelAppointment()
                End If
            End If
        End If
    End Sub

    Public Sub RemoveAllClients()
        Clients.Clear()
    End Sub

    ''' <summary>
    ''' Enrolment starts at this occurrence. In EDIT_SINGLE_RECURRING_DLG and EDIT_RECURRING_DLG
    ''' the end is set to 1/1/2099, which GetCount reads as the whole series, so a client that
    ''' RemoveClient ended in a series edit is enrolled again; otherwise AppEndDate stays as the
    ''' caller set it.
    ''' </summary>
    Public Sub AddClient(ByRef C As CClient)
        C.AppStartDate = A.StartDateTime
        If DStatus = DialogStatus.EDIT_SINGLE_RECURRING_DLG Or DStatus = DialogStatus.EDIT_RECURRING_DLG Then
            C.AppEndDate = "1/1/2099"
        End If
        Clients.Add(C)
    End Sub

    ''' <summary>
    ''' Matches on ClientId only and ignores the enrolment dates, unlike IsInClass and GetClient.
    ''' </summary>
    Public Function ContainsClient(ByRef C As CClient) As Boolean
        If Clients.Contains(C.ClientId) Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Marks the staff as changed, so the next SaveAppointment takes the owner from Staffs if
    ''' exactly one member is added back.
    ''' </summary>
    Public Sub ClearStaff()
        Staffs.Clear()
        StaffChanged = True
    End Sub

    ''' <summary>
    ''' Adds nothing when a staff member with the same Id is already present, so repeated calls
    ''' cannot create duplicate AppointmentStaff rows on save.
    ''' </summary>
    Public Sub AddStaff(ByRef S As CStaff)
        If Staffs.GetStaff(S.Id) Is Nothing Then
            Staffs.Add(S)
            StaffChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Appointments that IsSingleAppointment rejects, which includes generated occurrences carrying
    ''' a Tag, go into the single-occurrence-of-a-series mode.
    ''' </summary>
    Public Sub SetEditStatus()
        If IsSingleAppointment() Then
            DStatus = DialogStatus.EDIT_SINGLE_DLG
        Else
            DStatus = DialogStatus.EDIT_SINGLE_RECURRING_DLG
        End If
    End Sub

    ''' <summary>
    ''' Deletes and re-inserts the rows for this DataKey from the in-memory state. In the
    ''' single-occurrence edit of a plain series slot with the item unchanged, it only rewrites that
    ''' day's status rows and stops. A variance still carrying the root's key gets a fresh key, so
    ''' it stops sharing rows with the series. A new key is the largest numeric DataKey plus one.
    ''' </summary>
    Public Sub SaveAppointment()
        Dim RS As New CADORecordset
        Dim C As CClient
        Dim S As String
        Dim ST As CStaff
        Dim AppStart As Date
        Dim Ord As Int16

        ' The outer and inner tests are the same condition. The branch runs only when one
        ' occurrence of a series is being edited and that occurrence is not yet a variance.
        If GetStatus = DialogStatus.EDIT_SINGLE_RECURRING_DLG And Not A.IsVariance Then
            If Not A.IsVariance Then
                S = "Select ItemId from AppointmentData where DataKey = '"
                S += A.DataKey & "' "
                RS.Open(S, DB)
                ' A changed item cannot be stored for one occurrence under the series key, so
                ' ForceVariance is called. The save then falls through to the full path below,
                ' where the variance is given its own key.
                If RS.Fields("ItemId").value <> ItemId Then
                    ForceVariance()
                Else
                    For Each C In Clients
                        ' Status rows are replaced client by client for this DataKey. The inserted
                        ' row carries the exact start time, while the delete covers the whole day.
                        S = "Delete from AppointmentStatus Where DataKey = '" & A.DataKey & "' and "
                        ' Both branches take every row of this occurrence's day: DateValue strips
                        ' the time, and the SQL Server branch takes the day's range.
                        If Pic.GetIni("ElteTo", "SQLServer", Application.StartupPath & "\ElteTo.ini") = "True" Then
                            S += "ClientId = " & C.ClientId.ToString & " and StartDateTime >= "
                            S &= Format(A.StartDateTime.Date, "\#MM\/dd\/yyyy\#") & " and StartDateTime < "
                            S &= Format(A.StartDateTime.Date.AddDays(1), "\#MM\/dd\/yyyy\#")
                        Else
                            S += "ClientId = " & C.ClientId.ToString & " and Datevalue(StartDateTime) = "
                            S &= Format(A.StartDateTime.Date, "\#MM\/dd\/yyyy\#")
                        End If
                        DC.Execute(S)
                        ' A status of 0 is stored as no row at all, so clearing a status only
                        ' needs the delete above.
                        If C.AppStatusId <> 0 Then
                            S = "Insert into AppointmentStatus (StartDateTime, DataKey, ClientId, StatusId) "
                            S += "Values (" & Format(A.StartDateTime, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#") & ", '"
                            S += A.DataKey & "', " & C.ClientId.ToString & ", "
                            S += C.AppStatusId.ToString & ")"
                            DC.Execute(S)
                        End If
                    Next
                    ' Leaves before any AppointmentData, AppointmentStaff or AppointmentClients
                    ' row is touched, so staff and client edits made in this mode are not written.
                    Exit Sub
                End If
                RS.Close()
            End If
        End If

        ' A variance whose key still equals the root's key has no rows of its own. Its key is
        ' cleared, so the step below allocates one, and the series rows are left alone.
        If A.IsVariance AndAlso A.DataKey = A.RecurringAppointmentRoot.DataKey Then
            A.DataKey = Nothing
        ElseIf A.DataKey IsNot Nothing Then
            ' The existing rows are deleted so the inserts below can write the current state.
            ' Status rows are cleared only for this occurrence's day, so other days of a series
            ' keep theirs.
            S = "Delete from AppointmentData where DataKey = '" & A.DataKey & "'"
            DC.Execute(S)
            S = "Delete from AppointmentStaff where DataKey = '" & A.DataKey & "'"
            DC.Execute(S)
            S = "Delete from AppointmentClients where DataKey = '" & A.DataKey & "'"
            DC.Execute(S)
            If Pic.GetIni("ElteTo", "SQLServer", Application.StartupPath & "\ElteTo.ini") = "True" Then
                S = "Delete from AppointmentStatus where StartDateTime >= "
                S &= Format(A.StartDateTime, "\#MM\/dd\/yyyy\#") & " and StartDateTime < "
                S &= Format(A.StartDateTime.AddDays(1), "\#MM\/dd\/yyyy\#")
            Else
                S = "Delete from AppointmentStatus where Datevalue(StartDateTime) = "
                S &= Format(A.StartDateTime, "\#MM\/dd\/yyyy\#")
            End If
            S += " and DataKey = '" & A.DataKey & "' "
            DC.Execute(S)
        End If

        ' Runs both for a new appointment and after a key was cleared above.
        If GetStatus = DialogStatus.NEW_DLG Or A.DataKey = Nothing Then
            'new appointment. Increment the datakey
            If Pic.GetIni("ElteTo", "SQLServer", Application.StartupPath & "\ElteTo.ini") = "True" Then
                ' The numeric cast matters because keys are stored as text. With keys "7" and
                ' "12", a text maximum would give "7", while the cast gives 12 and the new key
                ' "13". An empty table returns null and gives "1".
                S = "Select Max(CAST(DataKey as INT)) from AppointmentData"
            Else
                S = "Select Max(cint(DataKey)) from AppointmentData"
            End If
            RS.Open(S, DB)
            If IsDBNull(RS.Fields(0).Value) Then
                A.DataKey = "1"
            Else
                A.DataKey = CStr(CInt(RS.Fields(0).Value) + 1)
            End If
            RS.Close()
        End If

        ' After a staff change that leaves one member, that member becomes the owner. Otherwise,
        ' when the single staff member differs from the owner, or when this is a variance, the
        ' list is reset to the owner alone. A variance is therefore always saved with just its
        ' owner.
        If StaffChanged = True And Staffs.Count = 1 Then
            A.OwnerKey = Staffs.GetStaffbyOrd(0).Id
        Else
            If (Staffs.GetStaffbyOrd(0) IsNot Nothing AndAlso (Staffs.GetStaffbyOrd(0).Id.ToString <> A.OwnerKey And Staffs.Count = 1)) _
                    Or A.IsVariance Then
                Staffs.Clear()
                Staffs.Add(A.OwnerKey)
            End If
        End If

        ' The inserts must follow the key allocation above, because they embed A.DataKey.
        S = "Insert Into AppointmentData (DataKey, ItemId) "
        S += "Values ('" & A.DataKey & "', " & ItemId.ToString & ") "
        DC.Execute(S)

        For Each ST In Staffs
            S = "Insert Into AppointmentStaff (DataKey, Practitioner_Code) Values ('"
            S += A.DataKey & "', " & ST.Id.ToString & ")"
            DC.Execute(S)
        Next

        ' Each client gets an AppointmentClients row and, when its status is not 0, a status row
        ' for this occurrence's start.
        For Each C In Clients
            ' In a series-wide edit, enrolment may begin no later than the root's start. The
            ' stored start is the earlier of AppStart and the client's own AppStartDate. Example:
            ' a client added at the fifth occurrence of a series being edited as a whole is stored
            ' as enrolled from the root's first occurrence.
            If GetStatus = DialogStatus.EDIT_RECURRING_DLG And IsRecurringAppointment Then
                AppStart = A.RecurringAppointmentRoot.StartDateTime
            Else
                AppStart = A.StartDateTime
            End If
            S = "Insert Into AppointmentClients (DataKey, ClientId, StartDate, EndDate) Values ('"
            S += A.DataKey & "', " & C.ClientId.ToString & ", "
            S += Format(IIf(AppStart < C.AppStartDate, AppStart, C.AppStartDate), "\#MM\/dd\/yyyy hh\:mm\:ss tt\#")
            S += ", " & Format(C.AppEndDate, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#") & ") "
            DC.Execute(S)
            If C.AppStatusId <> 0 Then
                S = "Insert into AppointmentStatus (StartDateTime, DataKey, ClientId, StatusId) "
                S += "Values (" & Format(A.StartDateTime, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#") & ", '"
                S += A.DataKey & "', " & C.ClientId.ToString & ", "
                S += C.AppStatusId.ToString & ")"
                DC.Execute(S)
            End If
        Next

        ' An existing non-class appointment left with no clients does not stay on the calendar. A
        ' series member is only flagged as removed, while a standalone appointment has its rows
        ' deleted and is taken off the calendar.
        If Clients.Count = 0 And IsClass = False And GetStatus <> DialogStatus.NEW_DLG Then
            If IsRecurringAppointment Then
                A.IsRemoved = True
            Else
                DeleteAll(False)
                A.CalendarInfo.Appointments.Remove(A)
            End If
        ElseIf A.IsVariance Then
        End If

    End Sub

    ''' <summary>
    ''' Needs both conditions: the id is in Clients, and the passed client's own range covers this
    ''' occurrence's start. The dates are read from C, not from the matching entry in the list.
    ''' </summary>
    Public Function IsInClass(ByRef C As CClient) As Boolean
        If Clients.Contains(C.ClientId) And C.AppStartDate <= A.StartDateTime And C.AppEndDate >= A.StartDateTime Then Return True Else Return False
    End Function

    ''' <summary>
    ''' An appointment counts as single only when it is not a root, has no root, and has no Tag.
    ''' GetNextAppointment stores the recurrence in Tag on the occurrences it builds, so those count
    ''' as series members.
    ''' </summary>
    Public Function IsSingleAppointment() As Boolean
        If A.IsRecurringAppointmentRoot = False And IsNothing(A.RecurringAppointmentRoot) And A.Tag Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' In a series-wide edit the client stays in the list, but enrolment ends one minute before
    ''' this occurrence. For example, an occurrence at 10:00 gives an end of 9:59 that day, so
    ''' earlier occurrences still match the client and this one and later ones do not. In every
    ''' other mode the entry is removed outright.
    ''' </summary>
    Public Sub RemoveClient(ByRef C As CClient)
        If C Is Nothing Then Exit Sub
        If DStatus = DialogStatus.EDIT_RECURRING_DLG Then
            C.AppEndDate = A.StartDateTime.AddMinutes(-1)
        ElseIf DStatus = DialogStatus.EDIT_SINGLE_RECURRING_DLG Then
            Clients.Remove(C)
        Else
            Clients.Remove(C)
        End If
    End Sub

    ''' <summary>
    ''' Each pass removes at most one entry for ClientId that starts at or after this occurrence,
    ''' and trims any earlier-starting entry so it ends one minute before it. The removal happens
    ''' after the For Each has been left. Passes repeat until one removes nothing. Example: one
    ''' entry from before and one from after this occurrence need two passes to end with just the
    ''' trimmed entry.
    ''' </summary>
    Public Sub RemoveClientFuture(ByVal ClientId As Long)
        Dim remove As Boolean = True
        Dim C As New CClient
        Do While remove = True
            remove = False
            For Each C In Clients
                If C.ClientId = ClientId Then
                    If C.AppStartDate >= A.StartDateTime Then
                        remove = True
                        Exit For
                    End If
                    If C.AppEndDate >= A.StartDateTime Then
                        C.AppEndDate = A.StartDateTime.AddMinutes(-1)
                    End If
                End If
            Next
            If C IsNot Nothing AndAlso remove = True Then Clients.Remove(C)
        Loop
    End Sub

    ''' <summary>
    ''' Works out the start and end of the slot before this one from the pattern alone, with no
    ''' variance lookup. Returns Nothing for a non-series appointment, or when the result would fall
    ''' before the root's start.
    ''' </summary>
    Private Function GetPrevAppointment() As CDateRange
        Dim Ord As Integer
        Dim DR As New CDateRange
        Dim R As AppointmentRecurrence

        If A.IsRecurringAppointmentRoot Then
            R = A.Recurrence
        Else
            If A.RecurringAppointmentRoot Is Nothing Then
                Return Nothing
            Else
                R = A.RecurringAppointmentRoot.Recurrence
            End If
        End If

        'Daily pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Daily Then
            ' For a weekday pattern, the step back goes to the nearest earlier weekday. Starting
            ' from the day before means a Monday occurrence goes back 3 days to Friday. Any other
            ' daily pattern steps back PatternInterval days.
            If R.PatternDaysOfWeek = UltraWinSchedule.RecurrencePatternDaysOfWeek.Weekdays Then
                Ord = GetPrevDayofWeek(A.StartDateTime.AddDays(-1).DayOfWeek, R.PatternDaysOfWeek)
            Else
                Ord = R.PatternInterval * -1
            End If
            DR.StartDateTime = A.StartDateTime.AddDays(Ord)
            DR.EndDateTime = A.EndDateTime.AddDays(Ord)
        End If

        'Weekly Pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Weekly Then
            ' Finds the nearest earlier pattern day. If it lands on a weekday number at or above
            ' the current one, it has crossed into the previous week, and the step is scaled by
            ' the interval. Example: weekly on Wednesday, interval 2: from Wednesday the search
            ' gives -7, the day is still Wednesday, so the result is -14.
            Ord = GetPrevDayofWeek(A.StartDateTime.AddDays(-1).DayOfWeek, R.PatternDaysOfWeek)
            If A.StartDateTime.AddDays(Ord).DayOfWeek >= A.StartDateTime.DayOfWeek Then
                Ord = Ord * R.PatternInterval
            End If
            DR.StartDateTime = A.StartDateTime.AddDays(Ord)
            DR.EndDateTime = A.EndDateTime.AddDays(Ord)
        End If

        'Monthly Pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Monthly Then
            'By weekday and ordinal number
            If R.PatternType = UltraWinSchedule.RecurrencePatternType.Calculated Then
                ' Goes back PatternInterval months, snaps to the 1st of that month, and then
                ' places the chosen weekday occurrence the same way as GetNextAppointmentInternal.
                DR.StartDateTime = A.StartDateTime.AddMonths(R.PatternInterval * -1)
                DR.EndDateTime = A.EndDateTime.AddMonths(R.PatternInterval * -1)
                DR.StartDateTime = DR.StartDateTime.AddDays(DR.StartDateTime.Day * -1 + 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(DR.EndDateTime.Day * -1 + 1)
                Ord = GetNextDayofWeek(DR.StartDateTime.DayOfWeek, R.PatternDaysOfWeek) - 1
                If R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Second Then
                    Ord += 7
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Third Then
                    Ord += 14
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Fourth Then
                    Ord += 21
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Last Then
                    If (Ord + 28) > Date.DaysInMonth(DR.StartDateTime.Year, DR.StartDateTime.Month) Then
                        Ord += 21
                    Else
                        Ord += 28
                    End If
                End If
                DR.StartDateTime = DR.StartDateTime.AddDays(Ord)
                DR.EndDateTime = DR.EndDateTime.AddDays(Ord)
            Else
                'By numerical date
                DR.StartDateTime = A.StartDateTime.AddMonths(R.PatternInterval * -1)
                ' By day number: go back the interval in months, snap to the 1st, then add
                ' PatternDayOfMonth - 1 days. A day 15 pattern lands on the 15th.
                DR.EndDateTime = A.EndDateTime.AddMonths(R.PatternInterval * -1)
                DR.StartDateTime = DR.StartDateTime.AddDays(DR.StartDateTime.Day * -1 + 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(DR.EndDateTime.Day * -1 + 1)
                DR.StartDateTime = DR.StartDateTime.AddDays(R.PatternDayOfMonth - 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(R.PatternDayOfMonth - 1)
            End If
        End If

        'Yearly Pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Yearly Then
            ' The yearly branches always step back exactly one year, whatever PatternInterval is,
            ' and then apply the same day-of-month placement as the monthly branches.
            If R.PatternType = UltraWinSchedule.RecurrencePatternType.Calculated Then
                DR.StartDateTime = A.StartDateTime.AddYears(-1)
                DR.EndDateTime = A.EndDateTime.AddYears(-1)
                DR.StartDateTime = DR.StartDateTime.AddDays(DR.StartDateTime.Day * -1 + 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(DR.EndDateTime.Day * -1 + 1)
                Ord = GetNextDayofWeek(DR.StartDateTime.DayOfWeek, R.PatternDaysOfWeek) - 1
                If R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Second Then
                    Ord += 7
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Third Then
                    Ord += 14
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Fourth Then
                    Ord += 21
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Last Then
                    If (Ord + 28) > Date.DaysInMonth(DR.StartDateTime.Year, DR.StartDateTime.Month) Then
                        Ord += 21
                    Else
                        Ord += 28
                    End If
                End If
                DR.StartDateTime = DR.StartDateTime.AddDays(Ord)
                DR.EndDateTime = DR.EndDateTime.AddDays(Ord)
            Else
                DR.StartDateTime = A.StartDateTime.AddYears(-1)
                DR.EndDateTime = A.EndDateTime.AddYears(-1)
                DR.StartDateTime = DR.StartDateTime.AddDays(DR.StartDateTime.Day * -1 + 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(DR.EndDateTime.Day * -1 + 1)
                DR.StartDateTime = DR.StartDateTime.AddDays(R.PatternDayOfMonth - 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(R.PatternDayOfMonth - 1)
            End If
        End If
        ' Moving back past the series' first occurrence gives no previous slot.
        If R.RootAppointment.StartDateTime > DR.StartDateTime Then
            DR = Nothing
        End If

        Return DR
    End Function

    ''' <summary>
    ''' Returns the series root when one can be reached through A's own recurrence or its root.
    ''' Otherwise returns A itself, so the caller always gets a starting appointment.
    ''' </summary>
    Public Function GetFirstAppointment() As Appointment
        Dim R As AppointmentRecurrence = Nothing

        If A.Recurrence Is Nothing Then
            If A.RecurringAppointmentRoot IsNot Nothing Then
                R = A.RecurringAppointmentRoot.Recurrence
            End If
        Else
            R = A.Recurrence
        End If
        If R Is Nothing Then Return A
        If R.RootAppointment Is Nothing Then Return A
        Return R.RootAppointment
    End Function

    ''' <summary>
    ''' Returns the slot after this one, or Nothing when the series ends or the slot starts after
    ''' EndDate. An existing variance at that slot is returned as it is. Otherwise a new Appointment
    ''' is built, copying the subject, owner, reminder, colour and DataKey, with the recurrence
    ''' stored in Tag. The Tag lets a CAppointment wrapped around the result find the series and
    ''' continue the walk, which GetCount and CheckIfWorkHour rely on.
    ''' </summary>
    Public Function GetNextAppointment(ByVal EndDate As Date, Optional ByVal IgnoreVariances As Boolean = False) As Appointment
        Dim NextApp As Appointment
        Dim DR As CDateRange
        Dim R As AppointmentRecurrence = Nothing

        ' A generated occurrence has no Recurrence and no root, so its Tag is the only route back
        ' to the series.
        If Not A.Tag Is Nothing Then
            R = A.Tag
        Else
            If A.Recurrence Is Nothing Then
                R = A.RecurringAppointmentRoot.Recurrence
            Else
                R = A.Recurrence
            End If
        End If

        DR = GetNextAppointmentInternal(R)

        If DR Is Nothing Then
            Return Nothing
        ElseIf EndDate < DR.StartDateTime Then
            Return Nothing
        Else
            ' The variances are looked up by the slot's start time. A hit means that slot has been
            ' edited or removed in its own right.
            NextApp = R.Variances.Item(DR.StartDateTime)
            ' With IgnoreVariances, the walk keeps stepping past every slot that has a variance
            ' until it reaches a plain slot, the range ends, or EndDate is passed.
            If IgnoreVariances Then
                Do While NextApp IsNot Nothing
                    DR = GetNextAppointmentInternal(R, DR.StartDateTime, DR.EndDateTime, True)
                    If DR Is Nothing Then
                        Return Nothing
                    ElseIf EndDate < DR.StartDateTime Then
                        Return Nothing
                    Else
                        NextApp = R.Variances.Item(DR.StartDateTime)
                    End If
                Loop
            End If

            If NextApp Is Nothing Then
                NextApp = New Appointment(DR.StartDateTime, DR.EndDateTime)
                ' When A is a variance, the new occurrence copies from the root, so the variance's
                ' own edits do not spread to later slots.
                If Me.A.IsVariance And IgnoreVariances = False Then
                    NextApp.Subject = Me.A.RecurringAppointmentRoot.Subject
                    NextApp.AllDayEvent = Me.A.RecurringAppointmentRoot.AllDayEvent
                    NextApp.Description = Me.A.RecurringAppointmentRoot.Description
                    NextApp.OwnerKey = Me.A.RecurringAppointmentRoot.OwnerKey
                    NextApp.Reminder = Me.A.RecurringAppointmentRoot.Reminder
                    NextApp.BarColor = Me.A.RecurringAppointmentRoot.BarColor
                    NextApp.DataKey = Me.A.RecurringAppointmentRoot.DataKey
                Else
                    NextApp.Subject = Me.A.Subject
                    NextApp.AllDayEvent = Me.A.AllDayEvent
                    NextApp.Description = Me.A.Description
                    NextApp.OwnerKey = Me.A.OwnerKey
                    NextApp.Reminder = Me.A.Reminder
                    NextApp.BarColor = Me.A.BarColor
                    NextApp.DataKey = Me.A.DataKey
                End If
                If Me.A.RecurringAppointmentRoot Is Nothing Then
                    If Me.A.Recurrence Is Nothing Then
                        R = Me.A.Tag
                    Else
                        R = Me.A.Recurrence
                    End If
                Else
                    R = Me.A.RecurringAppointmentRoot.Recurrence
                End If
                NextApp.Tag = R
            End If
            Return NextApp
        End If
    End Function

    ''' <summary>
    ''' Takes a start and end, defaulting to this appointment's own, and returns the next slot
    ''' according to the pattern. It then applies the range limit and, unless IgnoreVariances is
    ''' set, skips slots whose variance is removed. Both daily and weekly steps count days with
    ''' GetNextDayofWeek.
    ''' </summary>
    Private Function GetNextAppointmentInternal(ByRef R As AppointmentRecurrence, Optional ByVal SDate As Date = Nothing, Optional ByVal EDate As Date = Nothing, Optional ByVal IgnoreVariances As Boolean = False) As CDateRange
        Dim Ord As Integer
        Dim DR As New CDateRange

        ' For a variance, the walk starts from its original slot with its current duration, so
        ' moving a variance does not shift the rest of the series.
        If A.IsVariance Then
            If SDate = Nothing Then SDate = A.OriginalStartDateTime
            If EDate = Nothing Then EDate = A.OriginalStartDateTime.AddMinutes(Duration)
        Else
            If SDate = Nothing Then SDate = A.StartDateTime
            If EDate = Nothing Then EDate = A.EndDateTime
        End If

        ' The Nothing check comes after the defaults, so SDate and EDate are always filled even
        ' when R is missing.
        If R Is Nothing Then Return Nothing

        'Daily pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Daily Then
            ' For a weekday pattern, the search starts from the next day. From Friday it starts on
            ' Saturday: Sat 1, Sun 2, Mon 3, so the result is 3 days ahead, on Monday. Other daily
            ' patterns step PatternInterval days.
            If R.PatternDaysOfWeek = UltraWinSchedule.RecurrencePatternDaysOfWeek.Weekdays Then
                Ord = GetNextDayofWeek(SDate.AddDays(1).DayOfWeek, R.PatternDaysOfWeek)
            Else
                Ord = R.PatternInterval
            End If
            DR.StartDateTime = SDate.AddDays(Ord)
            DR.EndDateTime = EDate.AddDays(Ord)
        End If

        'Weekly Pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Weekly Then
            ' If the next pattern day falls in the same Sunday-to-Saturday week it is used as
            ' found. Otherwise PatternInterval - 1 extra weeks are added. Example: Tue and Thu,
            ' interval 2. From Tuesday (2) the step is 2, and 2+2<7, so Thursday. From Thursday
            ' (4) the step is 5, and 5+4≥7, so 12 days on, the Tuesday two weeks later.
            Ord = GetNextDayofWeek(SDate.AddDays(1).DayOfWeek, R.PatternDaysOfWeek)
            If Ord + SDate.DayOfWeek < 7 Then
            Else
                Ord = Ord + ((R.PatternInterval - 1) * 7)
            End If
            DR.StartDateTime = SDate.AddDays(Ord)
            DR.EndDateTime = EDate.AddDays(Ord)
        End If

        'Monthly Pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Monthly Then
            'By weekday and ordinal number
            If R.PatternType = UltraWinSchedule.RecurrencePatternType.Calculated Then
                ' Moves PatternInterval months ahead, snaps to the 1st, and adds the offset of the
                ' first matching weekday, since GetNextDayofWeek counts the 1st as 1. Second,
                ' Third and Fourth add 7, 14 and 21 days. Last adds 28 unless that passes the
                ' month's end, then 21. Example: the 1st is a Tuesday and the pattern is Monday,
                ' giving 7-1=6, the 7th. Third gives the 21st, and Last gives 34 > 31, so the
                ' 28th.
                DR.StartDateTime = SDate.AddMonths(R.PatternInterval)
                DR.EndDateTime = EDate.AddMonths(R.PatternInterval)
                DR.StartDateTime = DR.StartDateTime.AddDays(DR.StartDateTime.Day * -1 + 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(DR.EndDateTime.Day * -1 + 1)
                Ord = GetNextDayofWeek(DR.StartDateTime.DayOfWeek, R.PatternDaysOfWeek) - 1
                If R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Second Then
                    Ord += 7
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Third Then
                    Ord += 14
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Fourth Then
                    Ord += 21
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Last Then
                    If (Ord + 28) > Date.DaysInMonth(DR.StartDateTime.Year, DR.StartDateTime.Month) Then
                        Ord += 21
                    Else
                        Ord += 28
                    End If
                End If
                DR.StartDateTime = DR.StartDateTime.AddDays(Ord)
                DR.EndDateTime = DR.EndDateTime.AddDays(Ord)
            Else
                'By numerical date
                DR.StartDateTime = SDate.AddMonths(R.PatternInterval)
                ' By day number: move ahead PatternInterval months, snap to the 1st, then add
                ' PatternDayOfMonth - 1 days.
                DR.EndDateTime = EDate.AddMonths(R.PatternInterval)
                DR.StartDateTime = DR.StartDateTime.AddDays(DR.StartDateTime.Day * -1 + 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(DR.EndDateTime.Day * -1 + 1)
                DR.StartDateTime = DR.StartDateTime.AddDays(R.PatternDayOfMonth - 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(R.PatternDayOfMonth - 1)
            End If
        End If

        'Yearly Pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Yearly Then
            ' The yearly branches always move exactly one year ahead and then use the same
            ' weekday-of-month or day-of-month placement as the monthly branches.
            If R.PatternType = UltraWinSchedule.RecurrencePatternType.Calculated Then
                DR.StartDateTime = SDate.AddYears(1)
                DR.EndDateTime = EDate.AddYears(1)
                DR.StartDateTime = DR.StartDateTime.AddDays(DR.StartDateTime.Day * -1 + 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(DR.EndDateTime.Day * -1 + 1)
                Ord = GetNextDayofWeek(DR.StartDateTime.DayOfWeek, R.PatternDaysOfWeek) - 1
                If R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Second Then
                    Ord += 7
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Third Then
                    Ord += 14
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Fourth Then
                    Ord += 21
                ElseIf R.PatternOccurrenceOfDayInMonth = UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Last Then
                    If (Ord + 28) > Date.DaysInMonth(DR.StartDateTime.Year, DR.StartDateTime.Month) Then
                        Ord += 21
                    Else
                        Ord += 28
                    End If
                End If
                DR.StartDateTime = DR.StartDateTime.AddDays(Ord)
                DR.EndDateTime = DR.EndDateTime.AddDays(Ord)
            Else
                DR.StartDateTime = SDate.AddYears(1)
                DR.EndDateTime = EDate.AddYears(1)
                DR.StartDateTime = DR.StartDateTime.AddDays(DR.StartDateTime.Day * -1 + 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(DR.EndDateTime.Day * -1 + 1)
                DR.StartDateTime = DR.StartDateTime.AddDays(R.PatternDayOfMonth - 1)
                DR.EndDateTime = DR.EndDateTime.AddDays(R.PatternDayOfMonth - 1)
            End If

        End If

        ' For a variance whose time of day differs from the pattern slot, the result is shifted
        ' back by the gap between SDate's time and the variance's original start time. When SDate
        ' defaulted to that original start, the gap is zero and nothing moves.
        If A.IsVariance And IgnoreVariances = False And (A.StartDateTime.TimeOfDay <> DR.StartDateTime.TimeOfDay _
                        Or A.EndDateTime.TimeOfDay <> DR.EndDateTime.TimeOfDay) Then
            DR.StartDateTime = DR.StartDateTime.Subtract(SDate.TimeOfDay.Subtract(A.OriginalStartDateTime.TimeOfDay))
            DR.EndDateTime = DR.EndDateTime.Subtract(SDate.TimeOfDay.Subtract(A.OriginalStartDateTime.TimeOfDay))
        End If

        ' Both limited kinds end the walk once the slot's date passes RangeEndDate. A series whose
        ' last day is Friday gives Nothing for a Saturday slot.
        If R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.NoLimit Then
        ElseIf R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.LimitByNumberOfOccurrences Then
            If DR.StartDateTime.Date > R.RangeEndDate.Date Then DR = Nothing
        ElseIf R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.LimitByDate Then
            If DR.StartDateTime.Date > R.RangeEndDate Then DR = Nothing
        End If

        ' A removed variance on the series' last day ends the walk. A removed variance earlier in
        ' the series is stepped over by recursing from its slot, so several removed slots in a row
        ' are each skipped.
        If Not DR Is Nothing And IgnoreVariances = False Then
            Dim V As Appointment = R.Variances.Item(DR.StartDateTime)
            If V IsNot Nothing AndAlso V.IsRemoved AndAlso DR.StartDateTime.Date = R.RangeEndDate Then
                DR = Nothing
            Else
                If Not V Is Nothing AndAlso V.IsRemoved Then
                    DR = GetNextAppointmentInternal(R, DR.StartDateTime, DR.EndDateTime)
                End If
            End If
        End If

        Return DR

    End Function

    ''' <summary>
    ''' Places the final occurrence on RangeEndDate's date, keeping A's start and end times of day.
    ''' For example, with an end day and A from 14:00 to 15:00, it returns that day from 14:00 to
    ''' 15:00. Returns Nothing for a non-series appointment or an unlimited one. The pattern is not
    ''' consulted.
    ''' </summary>
    Private Function GetLastAppointment() As CDateRange
        Dim DR As New CDateRange
        Dim R As AppointmentRecurrence
        Dim D As Date
        Dim TS As TimeSpan

        If A.IsRecurringAppointmentRoot Then
            R = A.Recurrence
        Else
            If A.RecurringAppointmentRoot Is Nothing Then
                Return Nothing
            Else
                R = A.RecurringAppointmentRoot.Recurrence
            End If
        End If

        If R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.NoLimit Then
            Return Nothing
        Else
            DR.StartDateTime = A.StartDateTime
            DR.EndDateTime = A.EndDateTime
            D = R.RangeEndDate
            D = D.Date
            TS = DR.StartDateTime.TimeOfDay
            D = D.AddTicks(TS.Ticks)
            DR.StartDateTime = D
            D = R.RangeEndDate.Date
            TS = DR.EndDateTime.TimeOfDay
            D = D.AddTicks(TS.Ticks)
            DR.EndDateTime = D
            Return DR
        End If

    End Function

    ''' <summary>
    ''' Returns 1–7, counting Start itself as 1, up to the first day in the pattern. Both Weekdays
    ''' and WeekendDays together match any day. For example, from Saturday with a Monday pattern: Sat 1,
    ''' Sun 2, Mon 3.
    ''' </summary>
    Private Function GetNextDayofWeek(ByVal Start As DayOfWeek, ByVal P As RecurrencePatternDaysOfWeek) As Int16
        ' At most seven days are tested, one per pass. Single-day flags are tested with And, so a
        ' combined mask matches any of its days. Example: Tue and Thu from Friday: Fri 1, Sat 2,
        ' Sun 3, Mon 4, Tue 5, so the result is 5.
        Dim DOW As DayOfWeek = Start
        Dim Ord As Integer = 1
        Do While Ord <> 8
            If P = RecurrencePatternDaysOfWeek.Weekdays + RecurrencePatternDaysOfWeek.WeekendDays Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.Weekdays) = RecurrencePatternDaysOfWeek.Weekdays And DOW > DayOfWeek.Sunday And DOW < DayOfWeek.Saturday Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.WeekendDays) = RecurrencePatternDaysOfWeek.WeekendDays _
                        And (DOW = DayOfWeek.Saturday Or DOW = DayOfWeek.Sunday) Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.Sunday) = RecurrencePatternDaysOfWeek.Sunday And DOW = DayOfWeek.Sunday Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.Monday) = RecurrencePatternDaysOfWeek.Monday And DOW = DayOfWeek.Monday Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.Tuesday) = RecurrencePatternDaysOfWeek.Tuesday And DOW = DayOfWeek.Tuesday Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.Wednesday) = RecurrencePatternDaysOfWeek.Wednesday And DOW = DayOfWeek.Wednesday Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.Thursday) = RecurrencePatternDaysOfWeek.Thursday And DOW = DayOfWeek.Thursday Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.Friday) = RecurrencePatternDaysOfWeek.Friday And DOW = DayOfWeek.Friday Then
                Return Ord
            ElseIf (P And RecurrencePatternDaysOfWeek.Saturday) = RecurrencePatternDaysOfWeek.Saturday And DOW = DayOfWeek.Saturday Then
                Return Ord
            End If
            Ord += 1
            ' After Saturday it wraps to Sunday.
            If DOW < DayOfWeek.Saturday Then
                ' Enum arithmetic moves to the next day.
                DOW += 1
            Else
                DOW = DayOfWeek.Sunday
            End If
        Loop
        Ord = -1
    End Function

    ''' <summary>
    ''' Counts backwards from -1. P is compared by equality, so only a single day, exactly Weekdays,
    ''' exactly WeekendDays, or both together can match.
    ''' </summary>
    Private Function GetPrevDayofWeek(ByVal Start As DayOfWeek, ByVal P As RecurrencePatternDaysOfWeek) As Int16
        ' Callers pass the day before the occurrence, so -1 already means one day back. Example:
        ' an occurrence on Wednesday with a Monday pattern starts at Tuesday -1, then Monday -2.
        Dim DOW As DayOfWeek = Start
        Dim Ord As Integer = -1
        Do While Ord <> -8
            If P = RecurrencePatternDaysOfWeek.Weekdays + RecurrencePatternDaysOfWeek.WeekendDays Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.Weekdays And DOW > DayOfWeek.Sunday And DOW < DayOfWeek.Saturday Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.WeekendDays _
                        And (DOW = DayOfWeek.Saturday Or DOW = DayOfWeek.Sunday) Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.Sunday And DOW = DayOfWeek.Sunday Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.Monday And DOW = DayOfWeek.Monday Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.Tuesday And DOW = DayOfWeek.Tuesday Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.Wednesday And DOW = DayOfWeek.Wednesday Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.Thursday And DOW = DayOfWeek.Thursday Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.Friday And DOW = DayOfWeek.Friday Then
                Return Ord
            ElseIf P = RecurrencePatternDaysOfWeek.Saturday And DOW = DayOfWeek.Saturday Then
                Return Ord
            End If
            Ord -= 1
            ' Steps back one day per pass, wrapping from Sunday to Saturday.
            If DOW > DayOfWeek.Sunday Then
                DOW -= 1
            Else
                DOW = DayOfWeek.Saturday
            End If
        Loop
        Ord = 1
    End Function

    ''' <summary>
    ''' A single appointment is confirmed unless Suppress is set, then deleted from the database and
    ''' the calendar. For a series the user picks this occurrence or all of them, and Suppress means
    ''' all. One occurrence is only flagged as removed, with its own rows deleted if it is a
    ''' variance. All of a series that has already started may instead be cut short at this
    ''' occurrence.
    ''' </summary>
    Public Sub DeleteAppointment(Optional ByVal Suppress As Boolean = False)
        Dim FrmMsgBox As FmMsgBox
        Dim R As AppointmentRecurrence
        Dim rvariance As Appointment
        Dim Answer As String
        Dim V As String
        Dim [Single] As Boolean = True

        If IsSingleAppointment() Then
            If Not Suppress Then
                If MsgBox("Are you sure you want to delete this event?", MsgBoxStyle.YesNo, "Delete Event?") = MsgBoxResult.No Then Exit Sub
            End If
            DeleteAll(False)
            A.CalendarInfo.Appointments.Remove(A)
        Else
            If Suppress Then
                [Single] = False
            Else
                FrmMsgBox = New FmMsgBox
                FrmMsgBox.Button1 = "Single Occurance"
                FrmMsgBox.Button2 = "All Occurances"
                FrmMsgBox.Button3 = "Cancel"
                FrmMsgBox.Title = "Delete Occurances"
                FrmMsgBox.Question = "Delete just this occurance or all occurances of this event?"
                FrmMsgBox.ShowDialog()
                FrmMsgBox.Dispose()
                If FrmMsgBox.Result = FrmMsgBox.Button1 Then
                    [Single] = True
                ElseIf FrmMsgBox.Result = FrmMsgBox.Button2 Then
                    [Single] = False
                Else
                    Exit Sub
                End If
            End If

            ' A past occurrence needs a second confirmation unless Suppress is set.
            If [Single] Then
                If StartDateTime < Now() Then
                    If Not Suppress AndAlso MsgBox("This event took place in the past. Are you sure you want to delete it?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If
                ' Only a variance has rows of its own. A plain slot shares the series key, so
                ' deleting rows here would wipe the whole series' data.
                If IsVariance Then
                    DeleteAll(False)
                End If
                IsRemoved = True
                ' The flagged slot's key is set to -1, so it no longer matches the series key in
                ' the DataKey comparisons used by GetTotalStatus and CheckIfPurchased.
                A.DataKey = -1
            Else
                If Recurrence Is Nothing Then
                    R = RecurringAppointmentRoot.Recurrence
                Else
                    R = Recurrence
                End If
                ' RangeStartDate plus the occurrence time of day gives the moment of the first
                ' occurrence. A series that has not started yet is deleted entirely without the
                ' future-only choice.
                If R.RangeStartDate + R.OccurrenceStartTime.TimeOfDay < Now Then
                    If Suppress Then
                        Answer = "All Occurances"
                    Else
                        FrmMsgBox = New FmMsgBox
                        FrmMsgBox.Button1 = "All Future Occurances"
                        FrmMsgBox.Button2 = "All Occurances"
                        FrmMsgBox.Button3 = "Cancel"
                        FrmMsgBox.Title = "Delete Occurances"
                        FrmMsgBox.Question = "Delete all occurances or only all future occurances?"
                        FrmMsgBox.ShowDialog()
                        Answer = FrmMsgBox.Result
                        FrmMsgBox.Dispose()
                    End If

                    If Answer = "All Future Occurances" Then
                        ' The series becomes date-limited, ending five hours after this
                        ' occurrence's start. Example: an occurrence at 10:00 gives 15:00 that
                        ' day. The day-based range checks in GetNextAppointmentInternal therefore
                        ' keep this day as the series' last day.
                        R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.LimitByDate
                        R.RangeEndDate = Me.A.StartDateTime.AddHours(5)
                        If Recurrence Is Nothing Then
                            A.RecurringAppointmentRoot.Recurrence = R
                        Else
                            Me.A.Recurrence = R
                        End If
                        ' Variances at or after the new end lose their rows and are flagged as
                        ' removed, so they stop showing beyond the shortened range.
                        For Each rvariance In R.Variances
                            If rvariance.StartDateTime >= R.RangeEndDate Then
                                V = "Delete From AppointmentClients where DataKey = '" & rvariance.DataKey & "'"
                                DC.Execute(V)
                                V = "Delete From AppointmentData where DataKey = '" & rvariance.DataKey & "'"
                                DC.Execute(V)
                                V = "Delete From AppointmentStaff where DataKey = '" & rvariance.DataKey & "'"
                                DC.Execute(V)
                                V = "Delete From AppointmentStatus where DataKey = '" & rvariance.DataKey & "'"
                                DC.Execute(V)
                                rvariance.IsRemoved = True
                            End If
                        Next
                    ElseIf Answer = "All Occurances" Then
                        DeleteAll(True)
                        ' Any exception from removing the root is swallowed, so the database
                        ' deletes already done stand either way.
                        Try
                            A.CalendarInfo.Appointments.Remove(R.RootAppointment)
                        Catch
                        End Try
                    Else
                        Exit Sub
                    End If
                Else
                    DeleteAll(True)
                    Try
                        A.CalendarInfo.Appointments.Remove(R.RootAppointment)
                    Catch
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing for an existing variance. Otherwise the start is moved forward a second, back a
    ''' second, and then set to its saved value, so the final time is unchanged. CalendarInfo.Tag
    ''' holds "NoEvents" only while these assignments run and is set back to an empty string after.
    ''' </summary>
    Friend Sub ForceVariance()
        If IsVariance Then
            Exit Sub
        End If

        A.CalendarInfo.Tag = "NoEvents"
        Dim O As Date = A.StartDateTime
        A.StartDateTime = A.StartDateTime.AddSeconds(1)
        A.StartDateTime = A.StartDateTime.AddSeconds(-1)
        A.StartDateTime = O
        A.CalendarInfo.Tag = ""

    End Sub

    ''' <summary>
    ''' Returns True at once unless AlwaysCheck, a SingleClient, or NEW_DLG applies, or when the
    ''' item's quantity-1 price is 0. Otherwise each client, or only SingleClient, gets a balance:
    ''' units bought minus units on 'V' invoices, against units already scheduled for this item plus
    ''' this appointment. A shortfall asks the user. Cancel returns False, and Yes opens a purchase
    ''' form. Example: 10 bought, 2 on 'V' invoices and 7 scheduled gives 8 against 7+1, so no
    ''' prompt.
    ''' </summary>
    Public Function CheckIfPurchased(Optional ByRef SingleClient As CClient = Nothing, Optional ByVal AlwaysCheck As Boolean = False) As Boolean
        Dim RS As New CADORecordset
        Dim F As FmPurchase
        Dim X As MsgBoxResult
        Dim S As String
        Dim Q As Long
        Dim Used As Long
        Dim App As Appointment

        'Don't check on new appointments
        If AlwaysCheck = False And IsNothing(SingleClient) And GetStatus <> DialogStatus.NEW_DLG Then
            Return True
        End If

        S = "Select Price from ItemPrices where Quantity = 1 and ItemId = " & ItemId.ToString
        RS.Open(S, DB)
        'Don't check on free items or customized ones with no specific size.
        If RS.Fields(0).Value = 0 Then
            Return True
        End If
        RS.Close()

        For Each C As CClient In Clients
            'Find out if the combination Client/Item exists in the Purchases table
            If Not IsNothing(SingleClient) Then C = SingleClient
            ' Purchases are weighted by the price row's quantity. For example, two purchases of a
            ' 5-pack give 10 units. No rows, or a null sum, gives 0.
            S = "Select sum(Purchases.Quantity * ItemPrices.Quantity) from Purchases, ItemPrices "
            S += "where Purchases.ItemId = ItemPrices.ItemId and Purchases.PriceId = "
            S += "ItemPrices.PriceId and ClientId = " & C.ClientId.ToString & " and "
            S += "ItemPrices.ItemId = " & ItemId.ToString
            RS.Open(S, DB)
            If RS.EOF OrElse IsDBNull(RS.Fields(0).Value) Then
                Q = 0
            Else
                Q = RS.Fields(0).Value
            End If
            RS.Close()

            S = "Select [Name], Sum(Purchases.Quantity * ItemPrices.Quantity) as Q, Items.ItemId "
            S += "from Purchases, Items, Invoices, "
            S += "ItemPrices where Items.ItemId = Purchases.ItemId and Items.ItemId = "
            S += "ItemPrices.ItemId and ItemPrices.PriceId = Purchases.PriceId and ItemCode <> 'I' "
            S += "and Purchases.ClientId = " & C.ClientId.ToString & " and Invoices.InvoiceId = "
            S += "Purchases.InvoiceId and InvoiceStatus = 'V' and Purchases.ItemId = "
            S += ItemId.ToString
            S += " group by [Name], Items.ItemId order by [Name] "
            RS.Open(S, DB)
            If Not RS.EOF AndAlso Not IsDBNull(RS.Fields(1).value) Then
                Q -= RS.Fields(1).Value
            End If
            RS.Close()

            Used = 0
            ' Scheduled use is only counted when something was bought. With Q of 0 or less, Used
            ' stays 0 and this appointment alone makes the shortfall.
            If Q > 0 Then
                S = "Select DataKey, EndDate from AppointmentClients where ClientId = " _
                    & C.ClientId
                S += " and DataKey in (Select DataKey from AppointmentData Where ItemId = "
                S &= ItemId.ToString & ") "
                RS.Open(S, DB)
                If RS.EOF Then
                    Used = 0
                Else
                    Do Until RS.EOF
                        ' Each stored AppointmentClients row is matched against appointments in
                        ' FMain.DInfo.Appointments with the same DataKey, and counted with
                        ' GetCount up to that row's EndDate. The scan of the current row stops
                        ' once the units are used up.
                        For Each App In FMain.DInfo.Appointments
                            If App.DataKey = RS.Fields("DataKey").value Then
                                Used += GetCount(App, C.ClientId, RS.Fields("EndDate").value)
                                If Used >= Q Then Exit For
                            End If
                        Next
                        RS.MoveNext()
                    Loop
                End If
                RS.Close()
            End If

            ' This appointment is added, as 1 or as the whole series' count, only while the client
            ' is not already over. An unlimited series adds 9999999.
            If Used <= Q Then
                If A.Recurrence Is Nothing Then
                    Used += 1
                Else
                    Used += GetRecurrenceCount(A.Recurrence)
                End If
            End If
            If Used > Q Then
                ' A shortfall above 500, such as one caused by adding an unlimited series, gets a
                ' message without a number. A shortfall of 1 uses the singular.
                If Used - Q > 500 Then
                    X = MsgBox(C.Name & " is scheduled for more " & IIf(IsClass, "classes", "sessions") & _
                        " than purchased. Would the client like to purchase more " & IIf(IsClass, "classes", "sessions") & "?", MsgBoxStyle.YesNoCancel, Security.Title)
                ElseIf Used - Q = 1 Then
                    X = MsgBox(C.Name & " is scheduled for more " & IIf(IsClass, "classes", "sessions") & _
                        " than purchased. The client is short " & CStr(Used - Q) & IIf(IsClass, " class", " session") & _
                        ". Would the client like to purchase more " & IIf(IsClass, "classes", "sessions") & "?", MsgBoxStyle.YesNoCancel, Security.Title)
                Else
                    X = MsgBox(C.Name & " is scheduled for more " & IIf(IsClass, "classes", "sessions") & _
                        " than purchased. The client is short " & CStr(Used - Q) & IIf(IsClass, " classes", " sessions") & _
                        ". Would the client like to purchase more " & IIf(IsClass, "classes", "sessions") & "?", MsgBoxStyle.YesNoCancel, Security.Title)
                End If
                If X = MsgBoxResult.Cancel Then
                    Return False
                ElseIf X = MsgBoxResult.Yes Then
                    F = New FmPurchase
                    F.ClientId = C.ClientId
                    F.ItemId = ItemId
                    F.ShowDialog()
                    F.Dispose()
                End If
            End If

            If Not IsNothing(SingleClient) Then
                Exit For
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Counts the flagged days from Start to EndDay, where 0 is Sunday and 6 is Saturday. Sunday is
    ''' only checked when Start is 0, and Saturday only when EndDay is 6. Example: Mon, Wed and Fri
    ''' over 0 to 3 gives 2.
    ''' </summary>
    Private Function GetNumberOfDays(ByRef P As RecurrencePatternDaysOfWeek, ByVal Start As Int16, ByVal EndDay As Int16) As Int16
        Dim NumberOfDays As Int16 = 0
        If Start = 0 And ((P And RecurrencePatternDaysOfWeek.Sunday) = RecurrencePatternDaysOfWeek.Sunday) Then
            NumberOfDays += 1
        End If
        If Start <= 1 And EndDay >= 1 And ((P And RecurrencePatternDaysOfWeek.Monday) = RecurrencePatternDaysOfWeek.Monday) Then
            NumberOfDays += 1
        End If
        If Start <= 2 And EndDay >= 2 And ((P And RecurrencePatternDaysOfWeek.Tuesday) = RecurrencePatternDaysOfWeek.Tuesday) Then
            NumberOfDays += 1
        End If
        If Start <= 3 And EndDay >= 3 And ((P And RecurrencePatternDaysOfWeek.Wednesday) = RecurrencePatternDaysOfWeek.Wednesday) Then
            NumberOfDays += 1
        End If
        If Start <= 4 And EndDay >= 4 And ((P And RecurrencePatternDaysOfWeek.Thursday) = RecurrencePatternDaysOfWeek.Thursday) Then
            NumberOfDays += 1
        End If
        If Start <= 5 And EndDay >= 5 And ((P And RecurrencePatternDaysOfWeek.Friday) = RecurrencePatternDaysOfWeek.Friday) Then
            NumberOfDays += 1
        End If
        If EndDay = 6 And ((P And RecurrencePatternDaysOfWeek.Saturday) = RecurrencePatternDaysOfWeek.Saturday) Then
            NumberOfDays += 1
        End If
        Return NumberOfDays
    End Function

    ''' <summary>
    ''' Number of occurrences in the series. An unlimited series returns 9999999, which GetCount and
    ''' CheckIfPurchased treat as a sentinel. A LimitByNumberOfOccurrences series returns its stored
    ''' maximum, and LimitByDate is computed below.
    ''' </summary>
    Private Function GetRecurrenceCount(ByRef R As AppointmentRecurrence) As Long
        Dim Complete As Boolean
        Dim Count As Long
        Dim DR As CDateRange


        If R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.NoLimit Then
            Return 9999999
        ElseIf R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.LimitByNumberOfOccurrences Then
            Return R.RangeMaxOccurrences
        End If

        'Daily pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Daily Then
            ' Whole days from range start to range end, inclusive.
            Count = R.RangeEndDate.Date.Subtract(R.RangeStartDate.Date).Days + 1
            If R.PatternDaysOfWeek = UltraWinSchedule.RecurrencePatternDaysOfWeek.Weekdays Then
                ' For a weekday pattern, the partial first and last weeks are taken off, two
                ' weekend days are removed per whole week left, and the weekdays of the partial
                ' weeks are added back. Example: Monday to the Friday of the next week is 12 days,
                ' then -6, then -6, leaving 0. Adding 5 and 5 gives 10 weekdays.
                Count = Count - (7 - R.RangeStartDate.DayOfWeek)
                Count = Count - (R.RangeEndDate.DayOfWeek + 1)
                Count = Count - Count \ 7 * 2
                Count += IIf(R.RangeStartDate.DayOfWeek = DayOfWeek.Sunday, 5, 6 - R.RangeStartDate.DayOfWeek)
                Count += IIf(R.RangeEndDate.DayOfWeek = DayOfWeek.Saturday, 5, R.RangeEndDate.DayOfWeek)
                Return Count
            Else
                ' Example: the 1st to the 10th with interval 3 gives (10-1)\3+1=4, that is the
                ' 1st, 4th, 7th and 10th.
                Return (Count - 1) \ R.PatternInterval + 1
            End If
        End If

        'Weekly Pattern
        If R.PatternFrequency = UltraWinSchedule.RecurrencePatternFrequency.Weekly Then
            ' The span is widened to whole Sunday-to-Saturday weeks. Example: Wednesday (3) to the
            ' next Tuesday (2) is 7 days, +3 and +4 gives 14, that is 2 weeks.
            Count = R.RangeEndDate.Subtract(R.RangeStartDate).Days + 1
            Count += R.RangeStartDate.DayOfWeek
            Count += 7 - R.RangeEndDate.DayOfWeek - 1
            ' Complete says the last widened week is a pattern week, so its days after the range
            ' end must be trimmed. Interval 1 always qualifies. A span shorter than one interval
            ' never does.
            If R.PatternInterval = 1 Then
                Complete = True
            ElseIf R.PatternInterval * 7 > Count Then
                Complete = False
            ElseIf (Count / 7 - 1) Mod R.PatternInterval = 0 Then
                Complete = True
            Else
                Complete = False
            End If
            ' Multiplication is done before the integer division. Continuing the example with Mon
            ' and Fri, interval 1: 2*2\1 gives 4. The end trim takes off 2-1 (Friday after
            ' Tuesday), giving 3. The start trim below takes off 2-1 (Monday before Wednesday),
            ' giving 2: that Friday and the next Monday.
            Count = (Count \ 7) * GetNumberOfDays(R.PatternDaysOfWeek, 0, 6) \ R.PatternInterval
            If Complete Then
                Count -= GetNumberOfDays(R.PatternDaysOfWeek, 0, 6) - GetNumberOfDays(R.PatternDaysOfWeek, 0, R.RangeEndDate.DayOfWeek)
            End If
            Count -= GetNumberOfDays(R.PatternDaysOfWeek, 0, 6) - GetNumberOfDays(R.PatternDaysOfWeek, R.RangeStartDate.DayOfWeek, 6)
            If Count < 0 Then Count = 0
            Return Count

        End If

        'Monthly, Yearly Patterns and unknown PatternFrequency
        Count = 0
        ' Monthly and yearly counts walk the series from the root, ignoring variances, until the
        ' range ends. This only terminates because unlimited series were returned above.
        DR = New CDateRange(R.RootAppointment.StartDateTime, R.RootAppointment.EndDateTime)
        Do Until DR Is Nothing
            Count += 1
            DR = GetNextAppointmentInternal(R, DR.StartDateTime, DR.EndDateTime, True)
        Loop
        Return Count
    End Function

    ''' <summary>
    ''' Returns RS.RecordCount when any status row matches this key, client and status, and 0 when
    ''' none does.
    ''' </summary>
    Public Function GetScheduleStatusCount(ByVal Sid As Int16, ByVal Cid As Long) As Long
        Dim RS As New CADORecordset
        Dim S As String
        S = "Select ClientId from AppointmentStatus where DataKey = '" & A.DataKey
        S += "' and ClientId = " & Cid.ToString & " and StatusId = " & Sid.ToString
        RS.Open(S, DB)
        If RS.EOF Then
            GetScheduleStatusCount = 0
        Else
            GetScheduleStatusCount = RS.RecordCount
        End If
        RS.Close()
    End Function

    ''' <summary>
    ''' Counts how many slots of App the client is scheduled for up to EndDate, less its status rows
    ''' with ids 2, 4 or 5. A removed single appointment, or one starting after EndDate, contributes
    ''' 0 before that deduction. Example: a 10-slot series with one removed variance and one status
    ''' row of id 4, under the far-future end date, gives 10-1-1=8.
    ''' </summary>
    Private Function GetCount(ByRef App As Appointment, ByVal ClientId As Long, ByVal EndDate As Date) As Long
        Dim RS As New CADORecordset
        Dim R As AppointmentRecurrence
        Dim NextApp As Appointment
        Dim S As String
        Dim C As CAppointment
        Dim Count As Long

        If App.IsRemoved And App.Recurrence Is Nothing Then
        ElseIf App.StartDateTime > EndDate Then
        Else
            If App.Recurrence Is Nothing Then
                Count = 1
            Else
                R = App.Recurrence
                ' The fixed far-future end date that AddClient gives series enrolments means the
                ' client stays to the end. The whole series is then counted arithmetically, and an
                ' unlimited series returns 9999999 at once.
                If EndDate = "1/1/2099" Then
                    Count = GetRecurrenceCount(R)
                    If Count = 9999999 Then Return Count
                Else
                    ' For a real end date, the series is walked from the root one occurrence at a
                    ' time. A new CAppointment is built for each occurrence, and each one runs the
                    ' constructor's database reads.
                    C = New CAppointment(App, DialogStatus.UNKNOWN)
                    NextApp = C.GetFirstAppointment
                    Do Until NextApp Is Nothing
                        Count += 1
                        NextApp = C.GetNextAppointment(EndDate)
                        If NextApp Is Nothing = False Then C = New CAppointment(NextApp, DialogStatus.UNKNOWN)
                    Loop
                End If
                ' A removed slot is taken off the whole-series count only; the walk up to EndDate
                ' has already skipped it. A variance with a key of its own leaves the series count
                ' once: a client in it is counted on the variance's own AppointmentClients row, and
                ' a client not in it does not have that slot.
                For Each V As Appointment In R.Variances
                    If V.IsRemoved Then
                        If EndDate = "1/1/2099" Then Count -= 1
                    ElseIf V.DataKey <> App.DataKey Then
                        S = "Select ClientId from AppointmentClients where ClientId = " & ClientId.ToString
                        S += " and DataKey = '" & V.DataKey & "' "
                        RS.Open(S, DB)
                        If RS.EOF Then Count -= 1 Else Count -= 1
                        RS.Close()
                    End If
                Next

            End If
        End If

        ' Status rows are only matched on App's own key. Variances with keys of their own were
        ' already handled in the loop above.
        S = "Select Count(ClientId) from AppointmentStatus where DataKey = '" & App.DataKey & "' and ClientId = " & ClientId.ToString & " and StatusId in (2,4,5) "
        RS.Open(S, DB)
        If Not IsDBNull(RS.Fields(0).Value) Then Count -= RS.Fields(0).Value
        RS.Close()

        Return Count
    End Function

    ''' <summary>
    ''' True when this occurrence is still ahead, or for a series that is unlimited or whose last
    ''' day's start is still ahead. A past standalone appointment gives False.
    ''' </summary>
    Public Function HasDateInFuture() As Boolean
        Dim DR As CDateRange

        If A.StartDateTime >= System.DateTime.Now Then Return True
        If IsSingleAppointment() Then Return False
        DR = GetLastAppointment()
        If DR Is Nothing OrElse DR.StartDateTime >= System.DateTime.Now Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Classes show their name with day and time through ClassNameandTime. Other appointments show
    ''' the plain subject.
    ''' </summary>
    Public Overrides Function ToString() As String
        If IsClass Then
            Return ClassNameandTime()
        Else
            Return A.Subject
        End If
    End Function

    ''' <summary>
    ''' Unless GetReg turns SchedulePrompt off, each staff member's PractitionerHours row for each
    ''' relevant weekday is compared with the appointment times. A plain series is sampled as up to
    ''' its first seven occurrences, so every weekday of a weekly pattern is checked. A missing day
    ''' or a time outside the hours asks the user, and the answer is the result.
    ''' </summary>
    Public Function CheckIfWorkHour() As Boolean
        Dim ST As CStaff
        Dim RS As New CADORecordset
        Dim S As String
        Dim Working As Boolean
        Dim End1 As Date
        Dim Start1 As Date
        Dim CA As CAppointment
        Dim AppStarts(7) As Date
        Dim AppEnds(7) As Date
        Dim Filled As Int16
        Dim I As Int16
        Dim App As Appointment = Nothing

        Filled = 0
        If GetReg("SchedulePrompt", "True") = "False" Then
            Return True
        ElseIf IsRecurringAppointment And IsVariance = False Then
            'Get a list of all the appointments in the recurrence so we
            'don't have to keep looking them up.
            App = GetFirstAppointment()
            ' Filled ends as the number of slots stored. A series of 3 stops at I=2 with Filled 2,
            ' and the step below makes it 3. Seven or more occurrences always give 7.
            Filled = 0
            For I = 0 To 6
                AppStarts(Filled) = App.StartDateTime
                AppEnds(Filled) = App.EndDateTime
                CA = New CAppointment(App, DialogStatus.UNKNOWN)
                ' The far-future end date lets the walk run to the series' real end.
                App = CA.GetNextAppointment("1/1/2099")
                If App Is Nothing Then Exit For
                Filled += 1
            Next

            If Filled = 7 Then
                Filled = 7
            Else
                Filled = Filled + 1
            End If

        Else
            ' A standalone appointment or a variance is checked only on its own day.
            AppStarts(0) = A.StartDateTime
            AppEnds(0) = A.EndDateTime
            Filled = 1
        End If

        For Each ST In Staffs
            'Loop through all the days of the week
            'since a recurring appointment may span
            'several days of the week
            For I = 0 To Filled - 1
                'Look up the staff work hours
                S = "Select StartHour, EndHour from PractitionerHours where PractitionerCode = "
                S += ST.Id.ToString & " and WorkDay = " & CInt(AppStarts(I).DayOfWeek).ToString
                RS.Open(S, DB)
                'Incase the staff doesn't work one day of the week
                'we need to ask if they still want to schedule it.
                If RS.EOF Then
                    ' With no hours row for that weekday the check stops here. The user's answer
                    ' is returned without looking at the remaining slots or staff.
                    If Staffs.Count > 1 Then
                        If MsgBox("At least one staff member is not scheduled to work during this appointment. Do you want to schedule it anyway?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
                            CheckIfWorkHour = True
                        Else
                            CheckIfWorkHour = False
                        End If
                    Else
                        If MsgBox(ST.Name & " is not scheduled to work during this appointment. Do you want to schedule it anyway?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
                            CheckIfWorkHour = True
                        Else
                            CheckIfWorkHour = False
                        End If
                    End If
                    Exit Function
                Else
                    'Always set the working variable.. it stays true
                    Working = False

                    ' Each branch leaves this loop, so only the first hours row returned for the
                    ' day is compared.
                    Do Until RS.EOF
                        'Check the appointment hours against the work hours.
                        'The user is asked if the appointment
                        'is not fully contained within the work hours.
                        Start1 = RS.Fields("StartHour").value
                        End1 = RS.Fields("EndHour").value
                        ' Times are compared as times of day only. Example: hours 9:00 to 17:00
                        ' and an appointment from 16:30 to 17:30 fail on the end time and go to
                        ' the prompt.
                        If AppStarts(I).TimeOfDay < Start1.TimeOfDay Then
                            Working = False
                            GoTo AskUser
                        ElseIf AppEnds(I).TimeOfDay > End1.TimeOfDay Then
                            Working = False
                            GoTo AskUser
                        Else
                            Working = True
                            Exit Do
                        End If
                    Loop
                    RS.Close()
                End If
            Next

' Reached by the jumps above, or after every slot for this staff member passed. In that case
' Working is True and nothing is asked.
AskUser:
            If Working = False Then
                If Staffs.Count > 1 Then
                    If MsgBox("At least one staff member is not scheduled to work during this appointment. Do you want to schedule it anyway?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
                        CheckIfWorkHour = True
                    Else
                        CheckIfWorkHour = False
                    End If
                Else
                    If MsgBox(ST.Name & " is not scheduled to work during this appointment. Do you want to schedule it anyway?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
                        CheckIfWorkHour = True
                    Else
                        CheckIfWorkHour = False
                    End If
                End If
                Exit Function
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Builds "subject (days @ time)". A weekly series lists its pattern days, a series of another
    ''' frequency names the weekday of its next occurrence, and a single appointment names its own
    ''' weekday. Example: weekly on Tue and Thu at 18:30 gives "Yoga (Tu,Th @ 06:30 PM)".
    ''' </summary>
    Public Function ClassNameandTime() As String
        Dim App As Appointment
        Dim Temp As String = ""
        ' An occurrence or variance has no recurrence of its own, so the series root's is read.
        Dim R As AppointmentRecurrence = GetFirstAppointment().Recurrence
        ClassNameandTime = A.Subject
        If IsRecurringAppointment Then
            If R.PatternFrequency = RecurrencePatternFrequency.Weekly Then
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.AllDays) = RecurrencePatternDaysOfWeek.AllDays Then
                    Temp = "Su,M,Tu,W,Th,F,Sa,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.Weekdays) = RecurrencePatternDaysOfWeek.Weekdays Then
                    Temp = "M,Tu,W,Th,F,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.WeekendDays) = RecurrencePatternDaysOfWeek.WeekendDays Then
                    Temp = "Su,Sa,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.Sunday) = RecurrencePatternDaysOfWeek.Sunday Then
                    Temp &= "Su,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.Monday) = RecurrencePatternDaysOfWeek.Monday Then
                    Temp &= "M,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.Tuesday) = RecurrencePatternDaysOfWeek.Tuesday Then
                    Temp &= "Tu,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.Wednesday) = RecurrencePatternDaysOfWeek.Wednesday Then
                    Temp &= "W,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.Thursday) = RecurrencePatternDaysOfWeek.Thursday Then
                    Temp &= "Th,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.Friday) = RecurrencePatternDaysOfWeek.Friday Then
                    Temp &= "F,"
                End If
                If (R.PatternDaysOfWeek And RecurrencePatternDaysOfWeek.Saturday) = RecurrencePatternDaysOfWeek.Saturday Then
                    Temp &= "Sa,"
                End If
                ' Drops the trailing comma left by the last appended day.
                Temp = Temp.Substring(0, Temp.Length - 1)
            Else
                App = Me.GetNextAppointment("1/1/2099")
                Temp = App.StartDateTime.DayOfWeek.ToString
            End If
        Else
            Temp = A.StartDateTime.DayOfWeek.ToString
        End If
        Return ClassNameandTime & " (" & Temp & " @ " & Format(A.StartDateTime, "hh:mm tt") & ")"
    End Function

    ''' <summary>
    ''' A null R gives the fixed one-date text. Otherwise A's own recurrence description is
    ''' preferred, and R's is used only when A has none.
    ''' </summary>
    Public Function GetRecurrenceText(ByRef R As AppointmentRecurrence) As String

        If R Is Nothing Then
            Return "This appointment only occurs on this date."
        ElseIf Recurrence Is Nothing Then
            Return R.Description
        Else
            Return Recurrence.Description
        End If

    End Function

    ''' <summary>
    ''' Shares GetCount with CheckIfPurchased, applied to this appointment for client CId up to
    ''' EndDate.
    ''' </summary>
    Public Function GetScheduledCount(ByVal CId As Long, ByVal EndDate As Date) As Long
        Return GetCount(A, CId, EndDate)
    End Function

    ''' <summary>
    ''' Splits a series at DDate. The original ends on DDate, and a copy owned by NewOwnerId starts
    ''' the next day and keeps the original's end. The original is saved, then the copy gets the
    ''' next free key and copies of the original's client, data and staff rows before joining the
    ''' calendar. A series already ending on or before DDate is left as it is.
    ''' </summary>
    Public Sub DivideRecurrence(ByVal DDate As Date, ByVal NewOwnerId As Long)
        Dim RS As New CADORecordset
        Dim NewDKey As Long
        Dim NewApp As CAppointment
        Dim NewA As Appointment
        Dim R As AppointmentRecurrence
        Dim S As String

        If IsRecurringAppointment = False Then Exit Sub
        R = RecurringAppointmentRoot.Recurrence
        ' An unlimited series keeps the copy unlimited. Only the original becomes date-limited.
        If R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.NoLimit Then
            NewA = CopyAppointment(A)
            NewA.OwnerKey = NewOwnerId
            NewA.Recurrence = CopyRecurrence(R)
            NewA.Recurrence.RangeStartDate = DDate.AddDays(1)
            R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.LimitByDate
            R.RangeEndDate = DDate
        ElseIf R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.LimitByNumberOfOccurrences Then
            NewA = CopyAppointment(A)
            NewA.OwnerKey = NewOwnerId
            NewA.Recurrence = CopyRecurrence(R)
            NewA.Recurrence.RangeStartDate = DDate.AddDays(1)
            NewA.Recurrence.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.LimitByDate
            ' The original's end is read before R is changed on the next lines. Reversing the
            ' order would give the copy an end equal to DDate.
            NewA.Recurrence.RangeEndDate = R.RangeEndDate
            R.RangeLimit = UltraWinSchedule.RecurrenceRangeLimit.LimitByDate
            R.RangeEndDate = DDate
        Else
            ' A LimitByDate series ending on or before DDate has nothing to split off.
            If R.RangeEndDate <= DDate Then
                Exit Sub
            End If
            NewA = CopyAppointment(A)
            NewA.OwnerKey = NewOwnerId
            NewA.Recurrence = CopyRecurrence(R)
            ' Same ordering rule as above: the copy's end is taken from R before R.RangeEndDate
            ' becomes DDate.
            NewA.Recurrence.RangeEndDate = R.RangeEndDate
            NewA.Recurrence.RangeStartDate = DDate.AddDays(1)
            R.RangeEndDate = DDate
        End If

        ' The original is saved first, so any key its save allocates is already in AppointmentData
        ' when the largest key is read next.
        Me.SaveAppointment()

        If Pic.GetIni("ElteTo", "SQLServer", Application.StartupPath & "\ElteTo.ini") = "True" Then
            S = "Select Max(Cast(DataKey as INT)) from AppointmentData"
        Else
            S = "Select Max(cint(DataKey)) from AppointmentData"
        End If
        RS.Open(S, DB)
        NewDKey = RS.Fields(0).Value + 1
        NewA.DataKey = NewDKey
        RS.Close()


        ' Client rows are copied with their original enrolment ranges, so the new series keeps the
        ' same clients for the same spans.
        S = "Select ClientId, DataKey, StartDate, EndDate from AppointmentClients where DataKey = '" & A.DataKey.ToString & "'"
        RS.Open(S, DB)
        Do Until RS.EOF
            S = "Insert into AppointmentClients (ClientId, DataKey, StartDate, EndDate) Values ("
            S += RS.Fields("ClientId").Value.ToString & ", '" & NewDKey.ToString & "', "
            S += Format(RS.Fields("StartDate").Value, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#")
            S += ", " & Format(RS.Fields("EndDate").Value, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#")
            S += ")"
            DC.Execute(S)
            RS.MoveNext()
        Loop
        RS.Close()

        S = "Select DataKey, ItemId from AppointmentData where DataKey = '" & A.DataKey.ToString & "'"
        RS.Open(S, DB)
        Do Until RS.EOF
            S = "Insert into AppointmentData (DataKey, ItemId) Values ('" & NewDKey.ToString
            S += "', " & RS.Fields("ItemId").Value.ToString & ")"
            DC.Execute(S)
            RS.MoveNext()
        Loop
        RS.Close()

        S = "Select DataKey, Practitioner_Code from AppointmentStaff where DataKey = '" & A.DataKey.ToString & "'"
        RS.Open(S, DB)
        Do Until RS.EOF
            S = "Insert into AppointmentStaff (DataKey, Practitioner_Code) Values ('" & NewDKey.ToString
            ' One row is inserted per original staff row, and every inserted row carries
            ' NewOwnerId, whatever the original practitioner was.
            S += "', " & NewOwnerId.ToString & ")"
            DC.Execute(S)
            RS.MoveNext()
        Loop
        RS.Close()

        FMain.DInfo.Appointments.Add(NewA)

        ' The new series is wrapped in a CAppointment in EDIT_RECURRING_DLG mode, which runs the
        ' constructor's loading for the new key.
        NewApp = New CAppointment(NewA, DialogStatus.EDIT_RECURRING_DLG)

    End Sub

    ''' <summary>
    ''' Counts status rows for this key and client whose start matches a live calendar appointment
    ''' with the same key. Rows whose time has no calendar appointment at all are deleted as a side
    ''' effect.
    ''' </summary>
    Public Function GetTotalStatus(ByVal StatusId As Int16, ByVal ClientId As Long) As Long
        Dim RS As New CADORecordset
        Dim S As String
        Dim App As Appointment
        Dim AC As Infragistics.Win.UltraWinSchedule.AppointmentsSubsetCollection
        S = "Select StartDateTime from AppointmentStatus where DataKey = '" & DataKey.ToString
        S += "' and ClientId = " & ClientId.ToString & " and StatusId = "
        S += StatusId.ToString
        RS.Open(S, DB)
        GetTotalStatus = 0
        Do Until RS.EOF
            ' The start and end of the range are the same moment, so only appointments at that
            ' exact time are returned. An empty result leads to that status row being deleted.
            AC = FMain.DInfo.GetAppointmentsInRange(RS.Fields(0).value, RS.Fields(0).value)
            If AC.Count = 0 Then
                S = "Delete from AppointmentStatus where StartDateTime = "
                S &= Format(RS.Fields(0).value, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#") & " and DataKey = '" & DataKey.ToString
                S += "' and ClientId = " & ClientId.ToString & " and StatusId = "
                S += StatusId.ToString
                DC.Execute(S)
            End If
            For Each App In AC
                ' Exit For keeps each status row from being counted more than once, even if
                ' several calendar appointments match it.
                If App.DataKey = DataKey AndAlso App.StartDateTime = RS.Fields(0).value AndAlso Not App.IsRemoved Then
                    GetTotalStatus += 1
                    Exit For
                End If
            Next
            RS.MoveNext()
        Loop
        RS.Close()
    End Function

    ''' <summary>
    ''' Changes only the key on the wrapped appointment. No database rows are moved or renamed.
    ''' </summary>
    Public Sub SetDataKey(ByVal K As String)
        A.DataKey = K
    End Sub

End Class
