' Stand-in for Infragistics' UltraWinSchedule data model: UltraCalendarInfo with its appointments and owners
' bound both ways to the program's DataSet tables, days, time slots, the event arguments and enums. Written from
' this program's calls; not the vendor's code. Recurrences are in Infragistics.Win.UltraWinSchedule.Recurrence.vb,
' the views in ...Views.vb, the date combo in ...CalendarCombo.vb.
Imports System.ComponentModel
Imports System.IO

Namespace Infragistics.Win.UltraWinSchedule

    ''' <summary>
    ''' Keeps a calendar's appointments and owners and, once bound, mirrors them to DataTable rows
    ''' in both directions. Every property change passes through Appointment.Modify, which turns a
    ''' generated occurrence into a variance of its series, applies the change, writes the bound row
    ''' and, for a listed appointment, raises CalendarInfoChanged. Unchanged series occurrences are
    ''' not kept in the list: GetAppointmentsInRange builds them on each call and skips starts that
    ''' have a variance. AppointmentBindings sets mSyncing while it writes rows, so its row event
    ''' handlers pick up only changes made elsewhere. OwnerBindings rebuilds the owners behind the
    ''' unassigned one when they are read after the table or its key, name or visible member
    ''' changed.
    ''' </summary>
    <Flags()> Public Enum RecurrencePatternDaysOfWeek
        Sunday = 1
        Monday = 2
        Tuesday = 4
        Wednesday = 8
        Thursday = 16
        Friday = 32
        Saturday = 64
        Weekdays = 62
        WeekendDays = 65
        AllDays = 127
    End Enum

    Public Enum RecurrencePatternFrequency
        Daily
        Weekly
        Monthly
        Yearly
    End Enum

    Public Enum RecurrencePatternOccurrenceOfDayInMonth
        First
        Second
        Third
        Fourth
        Last
    End Enum

    Public Enum RecurrencePatternType
        Explicit = 0
        Calculated = 1
    End Enum

    Public Enum RecurrenceRangeLimit
        NoLimit = 0
        LimitByNumberOfOccurrences = 1
        LimitByDate = 2
    End Enum

    Public Enum RecurrenceEditType
        ApplyToAll = 1
        ApplyToOccurrence = 2
    End Enum

    Public Enum PropertyIds
        StartDateTime
        EndDateTime
        Caption
        Notes
        AllProps
        Location
        BarColor
        AllDayEvent
        DataKey
        OwnerKey
        Recurrence
        IsRemoved
        Appearance
    End Enum

    ' Same numbers as System.DayOfWeek, so code that means System.DayOfWeek compiles against it.
    Public Enum DayOfWeek
        Sunday
        Monday
        Tuesday
        Wednesday
        Thursday
        Friday
        Saturday
    End Enum

    Public Module ScheduleExtensions
        <System.Runtime.CompilerServices.Extension()>
        Public Function DayOfTheWeek(d As DayOfWeek) As System.DayOfWeek
            Return CType(d, System.DayOfWeek)
        End Function
    End Module

    Public Class Reminder
    End Class

    Public Class AppointmentAction
        Public Property Enabled As Boolean = True
    End Class

    ' An appointment's own appearance; a change counts as a change of the appointment.
    Public Class AppointmentAppearance
        Friend mBack, mBack2 As Color
        Friend mHatch As BackHatchStyle
        Private ReadOnly mOwner As Appointment

        Friend Sub New(owner As Appointment)
            mOwner = owner
        End Sub

        Public Property BackColor As Color
            Get
                Return mBack
            End Get
            Set(value As Color)
                If value <> mBack Then mOwner.Modify(Sub() mBack = value, PropertyIds.Appearance)
            End Set
        End Property

        Public Property BackColor2 As Color
            Get
                Return mBack2
            End Get
            Set(value As Color)
                If value <> mBack2 Then mOwner.Modify(Sub() mBack2 = value, PropertyIds.Appearance)
            End Set
        End Property

        Public Property BackHatchStyle As BackHatchStyle
            Get
                Return mHatch
            End Get
            Set(value As BackHatchStyle)
                If value <> mHatch Then mOwner.Modify(Sub() mHatch = value, PropertyIds.Appearance)
            End Set
        End Property

        Friend Sub CopyFrom(a As AppointmentAppearance)
            mBack = a.mBack : mBack2 = a.mBack2 : mHatch = a.mHatch
        End Sub
    End Class

    Public Class Appointment
        Friend mStart, mEnd, mOriginal As Date
        Friend mSubject As String = "", mDescription As String = "", mLocation As String = ""
        Friend mAllDay, mIsRemoved, mVariance, mInList As Boolean
        Friend mBarColor As Color = Color.Empty
        Friend mDataKey As Object
        Friend mOwnerKey As String = ""
        Friend mOwner As Owner
        Friend mRecurrence As AppointmentRecurrence
        Friend mRecurrenceId As Guid
        Friend mInfo As UltraCalendarInfo
        Friend mRoot As Appointment
        Friend mRow As DataRowView
        Friend ReadOnly mAppearance As AppointmentAppearance
        Public Property Reminder As Reminder
        Public Property Action As New AppointmentAction
        Public Property Tag As Object

        Public Sub New(startDateTime As Date, endDateTime As Date)
            mStart = startDateTime
            mEnd = endDateTime
            mAppearance = New AppointmentAppearance(Me)
        End Sub

        ' An occurrence generated from root's recurrence, starting at start.
        Friend Shared Function Occurrence(root As Appointment, start As Date) As Appointment
            Dim a As New Appointment(start, start.Add(root.mRecurrence.OccurrenceDuration))
            a.CopyValues(root)
            a.mRoot = root
            a.mOriginal = start
            a.mInfo = root.mInfo
            a.mRecurrenceId = root.mRecurrenceId
            Return a
        End Function

        Private Sub CopyValues(r As Appointment)
            mSubject = r.mSubject : mDescription = r.mDescription : mLocation = r.mLocation
            mAllDay = r.mAllDay : mBarColor = r.mBarColor : mDataKey = r.mDataKey
            mOwnerKey = r.mOwnerKey : mOwner = r.mOwner : Reminder = r.Reminder
            mAppearance.CopyFrom(r.mAppearance)
        End Sub

        ' Every change goes through here: an occurrence first becomes a variance of its series, then the change is
        ' applied, written to the bound row and announced.
        Friend Sub Modify(change As Action, pid As PropertyIds)
            If mRoot IsNot Nothing AndAlso Not mVariance Then
                mVariance = True
                mRoot.mRecurrence.Variances.Add(Me)
                If mRoot.mInList Then mInfo.Appointments.Attach(Me)
            End If
            change()
            If mInfo IsNot Nothing Then mInfo.AppointmentChanged(Me, pid)
        End Sub

        Public Property StartDateTime As Date
            Get
                Return mStart
            End Get
            Set(value As Date)
                If value <> mStart Then Modify(Sub() mStart = value, PropertyIds.StartDateTime)
            End Set
        End Property

        Public Property EndDateTime As Date
            Get
                Return mEnd
            End Get
            Set(value As Date)
                If value <> mEnd Then Modify(Sub() mEnd = value, PropertyIds.EndDateTime)
            End Set
        End Property

        Public Property Subject As String
            Get
                Return mSubject
            End Get
            Set(value As String)
                If value <> mSubject Then Modify(Sub() mSubject = If(value, ""), PropertyIds.Caption)
            End Set
        End Property

        Public Property Description As String
            Get
                Return mDescription
            End Get
            Set(value As String)
                If value <> mDescription Then Modify(Sub() mDescription = If(value, ""), PropertyIds.Notes)
            End Set
        End Property

        Public Property Location As String
            Get
                Return mLocation
            End Get
            Set(value As String)
                If value <> mLocation Then Modify(Sub() mLocation = If(value, ""), PropertyIds.Location)
            End Set
        End Property

        Public Property AllDayEvent As Boolean
            Get
                Return mAllDay
            End Get
            Set(value As Boolean)
                If value <> mAllDay Then Modify(Sub() mAllDay = value, PropertyIds.AllDayEvent)
            End Set
        End Property

        Public Property BarColor As Color
            Get
                Return mBarColor
            End Get
            Set(value As Color)
                If value <> mBarColor Then Modify(Sub() mBarColor = value, PropertyIds.BarColor)
            End Set
        End Property

        Public Property DataKey As Object
            Get
                Return mDataKey
            End Get
            Set(value As Object)
                If value Is Nothing AndAlso mDataKey Is Nothing Then Return
                If value IsNot Nothing AndAlso mDataKey IsNot Nothing AndAlso value.ToString = mDataKey.ToString Then
                    mDataKey = value
                    Return
                End If
                Modify(Sub() mDataKey = value, PropertyIds.DataKey)
            End Set
        End Property

        Public Property OwnerKey As String
            Get
                Return mOwnerKey
            End Get
            Set(value As String)
                If value <> mOwnerKey Then Modify(Sub() mOwnerKey = If(value, ""), PropertyIds.OwnerKey)
            End Set
        End Property

        Public Property Owner As Owner
            Get
                If mOwner IsNot Nothing AndAlso mOwner.Key = mOwnerKey Then Return mOwner
                Dim info = CalendarInfo
                If info Is Nothing Then Return Nothing
                Return If(info.Owners(mOwnerKey), info.Owners.UnassignedOwner)
            End Get
            Set(value As Owner)
                OwnerKey = If(value Is Nothing, "", value.Key)
                mOwner = value
            End Set
        End Property

        Public Property IsRemoved As Boolean
            Get
                Return mIsRemoved
            End Get
            Set(value As Boolean)
                If value = mIsRemoved Then Return
                Modify(Sub() mIsRemoved = value, PropertyIds.IsRemoved)
                If value AndAlso mInfo IsNot Nothing Then mInfo.SelectedAppointments.Remove(Me)
            End Set
        End Property

        ' Only the root of a series has one; Nothing ends the series (its variances go with it).
        Public Property Recurrence As AppointmentRecurrence
            Get
                Return mRecurrence
            End Get
            Set(value As AppointmentRecurrence)
                If mRoot IsNot Nothing Then Return
                If value Is mRecurrence Then
                    If value IsNot Nothing Then Modify(Sub()
                                                       End Sub, PropertyIds.Recurrence)
                    Return
                End If
                Modify(Sub() SetRecurrence(value), PropertyIds.Recurrence)
            End Set
        End Property

        Private Sub SetRecurrence(value As AppointmentRecurrence)
            If mRecurrence IsNot Nothing Then
                For Each v In mRecurrence.Variances.ToArray
                    If mInfo IsNot Nothing Then mInfo.Appointments.Detach(v)
                Next
            End If
            mRecurrence = value
            If value Is Nothing Then
                mRecurrenceId = Guid.Empty
                Return
            End If
            value.mRoot = Me
            If mRecurrenceId = Guid.Empty Then mRecurrenceId = Guid.NewGuid
            If value.OccurrenceDuration = TimeSpan.Zero AndAlso value.OccurrenceStartTime = Date.MinValue Then
                value.mOccStart = mStart
                value.mOccDuration = mEnd - mStart
            End If
            If value.RangeStartDate = Date.MinValue Then value.mRangeStart = mStart.Date
        End Sub

        Public ReadOnly Property IsVariance As Boolean
            Get
                Return mVariance
            End Get
        End Property

        Public ReadOnly Property IsRecurringAppointmentRoot As Boolean
            Get
                Return mRoot Is Nothing AndAlso mRecurrence IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property RecurringAppointmentRoot As Appointment
            Get
                Return mRoot
            End Get
        End Property

        Public ReadOnly Property OriginalStartDateTime As Date
            Get
                Return If(mRoot Is Nothing AndAlso mRecurrence IsNot Nothing, mStart, mOriginal)
            End Get
        End Property

        Public ReadOnly Property RecurrenceId As Guid
            Get
                Return If(mRoot Is Nothing, mRecurrenceId, mRoot.mRecurrenceId)
            End Get
        End Property

        Public ReadOnly Property Visible As Boolean
            Get
                Return Not mIsRemoved AndAlso (Owner Is Nothing OrElse Owner.Visible)
            End Get
        End Property

        Public ReadOnly Property CalendarInfo As UltraCalendarInfo
            Get
                Return mInfo
            End Get
        End Property

        Public ReadOnly Property Appearance As AppointmentAppearance
            Get
                Return mAppearance
            End Get
        End Property

        Public ReadOnly Property BindingListObject As Object
            Get
                Return mRow
            End Get
        End Property

        ' True for the same object, and for two stand-ins of one occurrence (a series root counts as its first).
        Public Function IsSameAppointment(other As Appointment) As Boolean
            If other Is Me Then Return True
            If other Is Nothing Then Return False
            Dim r1 = If(mRoot, Me), r2 = If(other.mRoot, other)
            Return r1 Is r2 AndAlso r1.mRecurrence IsNot Nothing AndAlso OriginalStartDateTime = other.OriginalStartDateTime
        End Function

        ' A move by the user (drag): start, end and owner change together and are announced once.
        Friend Sub MoveTo(s As Date, e As Date, o As Owner)
            If s = mStart AndAlso e = mEnd AndAlso (o Is Nothing OrElse o.Key = mOwnerKey) Then Return
            Modify(Sub()
                       mStart = s
                       mEnd = e
                       If o IsNot Nothing Then mOwnerKey = o.Key : mOwner = o
                   End Sub, PropertyIds.StartDateTime)
        End Sub

        ' Properties without a column of their own, in the stand-in's own form (AllProperties blob).
        Friend Function PropertiesBytes() As Byte()
            Using ms As New MemoryStream, w As New BinaryWriter(ms)
                w.Write(1S) : w.Write(mLocation) : w.Write(mBarColor.ToArgb) : w.Write(mIsRemoved)
                w.Write(mAppearance.mBack.ToArgb) : w.Write(mAppearance.mBack2.ToArgb) : w.Write(CInt(mAppearance.mHatch))
                Return ms.ToArray
            End Using
        End Function

        Friend Sub ReadProperties(b As Byte())
            Try
                Using r As New BinaryReader(New MemoryStream(b))
                    If r.ReadInt16 <> 1 Then Return
                    mLocation = r.ReadString : mBarColor = ArgbColor(r.ReadInt32) : mIsRemoved = r.ReadBoolean
                    mAppearance.mBack = ArgbColor(r.ReadInt32) : mAppearance.mBack2 = ArgbColor(r.ReadInt32)
                    mAppearance.mHatch = CType(r.ReadInt32, BackHatchStyle)
                End Using
            Catch ex As Exception
            End Try
        End Sub

        Private Shared Function ArgbColor(v As Integer) As Color
            Return If(v = 0, Color.Empty, Color.FromArgb(v))
        End Function
    End Class

    Public Class Owner
        Friend mInfo As UltraCalendarInfo
        Friend mRow As DataRowView
        Private mVisible As Boolean = True
        Public ReadOnly Property Key As String
        Public ReadOnly Property Name As String
        Public ReadOnly Property DayAppearance As New Infragistics.Win.Appearance
        Public ReadOnly Property WorkingHourTimeSlotAppearance As New Infragistics.Win.Appearance
        Public ReadOnly Property NonWorkingHourTimeSlotAppearance As New Infragistics.Win.Appearance
        Public ReadOnly Property AlternateMonthDayAppearance As New Infragistics.Win.Appearance

        Friend Sub New(info As UltraCalendarInfo, key As String, name As String, visible As Boolean)
            mInfo = info
            Me.Key = key
            Me.Name = name
            mVisible = visible
        End Sub

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                If value = mVisible Then Return
                mVisible = value
                If mRow IsNot Nothing Then mInfo.DataBindingsForOwners.StoreVisible(Me)
                mInfo.OnDisplayChanged()
            End Set
        End Property

        Public ReadOnly Property BindingListObject As Object
            Get
                Return mRow
            End Get
        End Property
    End Class

    ' Index 0 is the unassigned owner; the bound rows follow in table order.
    Public Class OwnersCollection
        Implements IEnumerable(Of Owner)
        Private ReadOnly mOwners As New List(Of Owner)
        Private ReadOnly mInfo As UltraCalendarInfo
        Public ReadOnly Property UnassignedOwner As Owner

        Friend Sub New(info As UltraCalendarInfo)
            mInfo = info
            UnassignedOwner = New Owner(info, "", "", True)
            mOwners.Add(UnassignedOwner)
        End Sub

        Friend ReadOnly Property mList As List(Of Owner)
            Get
                mInfo.DataBindingsForOwners.Refresh(mOwners)
                Return mOwners
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Owner
            Get
                Return mList(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(key As String) As Owner
            Get
                Return mList.Find(Function(o) o.Key = If(key, ""))
            End Get
        End Property

        Default Public ReadOnly Property Item(key As Long) As Owner
            Get
                Return Item(key.ToString)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Owner) Implements IEnumerable(Of Owner).GetEnumerator
            Return mList.GetEnumerator
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class AppointmentsCollection
        Implements IEnumerable(Of Appointment)
        Friend ReadOnly mList As New List(Of Appointment)
        Private ReadOnly mInfo As UltraCalendarInfo

        Friend Sub New(info As UltraCalendarInfo)
            mInfo = info
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Appointment
            Get
                Return mList(index)
            End Get
        End Property

        Public Function Add(appointment As Appointment) As Appointment
            If appointment.mInList Then Return appointment
            appointment.mInfo = mInfo
            Attach(appointment)
            If appointment.mRecurrence IsNot Nothing Then
                For Each v In appointment.mRecurrence.Variances.ToArray
                    v.mInfo = mInfo
                    Attach(v)
                Next
            End If
            mInfo.OnDisplayChanged()
            Return appointment
        End Function

        Public Function Add(startDateTime As Date, endDateTime As Date, subject As String) As Appointment
            Dim a As New Appointment(startDateTime, endDateTime)
            a.mSubject = If(subject, "")
            Return Add(a)
        End Function

        Public Sub Remove(appointment As Appointment)
            If appointment Is Nothing Then Return
            If appointment.mRecurrence IsNot Nothing Then
                For Each v In appointment.mRecurrence.Variances.ToArray
                    Detach(v)
                Next
            End If
            If appointment.mVariance AndAlso appointment.mRoot IsNot Nothing Then
                appointment.mRoot.mRecurrence.Variances.mList.Remove(appointment)
            End If
            Detach(appointment)
            mInfo.OnDisplayChanged()
        End Sub

        Public Sub Clear()
            For Each a In mList.ToArray
                Detach(a)
            Next
            mInfo.OnDisplayChanged()
        End Sub

        ' Takes the appointment into the list and, when bound, gives it a new row.
        Friend Sub Attach(a As Appointment)
            If a.mInList Then Return
            mList.Add(a)
            a.mInList = True
            mInfo.DataBindingsForAppointments.AddRow(a)
        End Sub

        ' Takes it out of the list (and the selection) and deletes its row when bound.
        Friend Sub Detach(a As Appointment, Optional keepRow As Boolean = False)
            If Not mList.Remove(a) Then Return
            a.mInList = False
            mInfo.SelectedAppointments.Remove(a)
            If Not keepRow Then mInfo.DataBindingsForAppointments.DeleteRow(a)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Appointment) Implements IEnumerable(Of Appointment).GetEnumerator
            Return CType(mList.ToArray, IEnumerable(Of Appointment)).GetEnumerator
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class AppointmentSubsetEnumerator
        Private ReadOnly mItems As Appointment()
        Private mPos As Integer = -1

        Friend Sub New(items As Appointment())
            mItems = items
        End Sub

        Public Function MoveNext() As Boolean
            mPos += 1
            Return mPos < mItems.Length
        End Function

        Public ReadOnly Property Current As Appointment
            Get
                Return mItems(mPos)
            End Get
        End Property
    End Class

    Public Class AppointmentsSubsetCollection
        Friend ReadOnly mList As List(Of Appointment)

        Friend Sub New(list As List(Of Appointment))
            mList = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Appointment
            Get
                Return mList(index)
            End Get
        End Property

        Public Function GetEnumerator() As AppointmentSubsetEnumerator
            Return New AppointmentSubsetEnumerator(mList.ToArray)
        End Function
    End Class

    Public Class SelectedAppointmentsCollection
        Friend ReadOnly mList As New List(Of Appointment)
        Private ReadOnly mInfo As UltraCalendarInfo

        Friend Sub New(info As UltraCalendarInfo)
            mInfo = info
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Appointment
            Get
                Return mList(index)
            End Get
        End Property

        Public Function Contains(a As Appointment) As Boolean
            Return mList.Exists(Function(x) x.IsSameAppointment(a))
        End Function

        Friend Sub SetOnly(a As Appointment)
            mList.Clear()
            If a IsNot Nothing Then mList.Add(a)
            mInfo.ActiveAppointment = a
            mInfo.OnDisplayChanged()
        End Sub

        Friend Sub Remove(a As Appointment)
            If mList.RemoveAll(Function(x) x.IsSameAppointment(a)) > 0 Then mInfo.OnDisplayChanged()
            If mInfo.ActiveAppointment IsNot Nothing AndAlso mInfo.ActiveAppointment.IsSameAppointment(a) Then mInfo.ActiveAppointment = Nothing
        End Sub
    End Class

    ' A calendar day as the views and the filters see it.
    Public Class CalendarDay
        Private ReadOnly mInfo As UltraCalendarInfo
        Public ReadOnly Property [Date] As Date

        Friend Sub New(info As UltraCalendarInfo, d As Date)
            mInfo = info
            [Date] = d.Date
        End Sub

        Public Property Selected As Boolean
            Get
                Return mInfo.mSelectedDays.Contains([Date])
            End Get
            Set(value As Boolean)
                If value Then mInfo.mSelectedDays.Add([Date]) Else mInfo.mSelectedDays.Remove([Date])
                mInfo.OnDisplayChanged()
            End Set
        End Property

        Public Property Activated As Boolean
            Get
                Return mInfo.mActiveDate = [Date]
            End Get
            Set(value As Boolean)
                If value Then
                    mInfo.mActiveDate = [Date]
                    mInfo.OnDisplayChanged()
                End If
            End Set
        End Property
    End Class

    Public Class TimeSlot
        Public ReadOnly Property StartTime As Date
        Public ReadOnly Property EndTime As Date
        Public ReadOnly Property DayView As UltraDayView

        Friend Sub New(view As UltraDayView, start As TimeSpan, length As TimeSpan)
            DayView = view
            StartTime = Date.MinValue.Add(start)
            EndTime = Date.MinValue.Add(start + length)
        End Sub
    End Class

    Public Class AppointmentDataErrorEventArgs
        Inherits EventArgs
        Public Property ShowMessageBox As Boolean = True
        Public ReadOnly Property Appointment As Appointment

        Friend Sub New(a As Appointment)
            Appointment = a
        End Sub
    End Class

    Public Class DisplayAppointmentDialogEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property Appointment As Appointment
        Public ReadOnly Property IsExistingAppointment As Boolean
        Public Property RecurrenceEditType As RecurrenceEditType = RecurrenceEditType.ApplyToOccurrence

        Friend Sub New(a As Appointment, existing As Boolean)
            Appointment = a
            IsExistingAppointment = existing
        End Sub
    End Class

    Public Class CalendarInfoChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property PropChangeInfo As Infragistics.Shared.PropChangeInfo

        Friend Sub New(p As Infragistics.Shared.PropChangeInfo)
            PropChangeInfo = p
        End Sub
    End Class

    Public Class CancelableAppointmentEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property Appointment As Appointment

        Friend Sub New(a As Appointment)
            Appointment = a
        End Sub
    End Class

    Public Class BeforeAppointmentEditEventArgs
        Inherits CancelableAppointmentEventArgs

        Friend Sub New(a As Appointment)
            MyBase.New(a)
        End Sub
    End Class

    ' Holds the appointments and owners; with SetDataBinding they live in DataSet rows (both ways).
    Public Class UltraCalendarInfo
        Inherits Component
        Friend mActiveDate As Date = Date.Today
        Friend ReadOnly mSelectedDays As New HashSet(Of Date) From {Date.Today}
        Public ReadOnly Property Appointments As AppointmentsCollection
        Public ReadOnly Property Owners As OwnersCollection
        Public ReadOnly Property SelectedAppointments As SelectedAppointmentsCollection
        Public ReadOnly Property DataBindingsForAppointments As AppointmentBindings
        Public ReadOnly Property DataBindingsForOwners As OwnerBindings
        Public Property AllowRecurringAppointments As Boolean = True
        Public Property ActiveAppointment As Appointment
        Public Property Tag As Object
        Public Event AppointmentDataError As EventHandler(Of AppointmentDataErrorEventArgs)
        Public Event BeforeDisplayAppointmentDialog As EventHandler(Of DisplayAppointmentDialogEventArgs)
        Public Event CalendarInfoChanged As EventHandler(Of CalendarInfoChangedEventArgs)
        Friend Event DisplayChanged As EventHandler

        Public Sub New()
            Appointments = New AppointmentsCollection(Me)
            Owners = New OwnersCollection(Me)
            SelectedAppointments = New SelectedAppointmentsCollection(Me)
            DataBindingsForAppointments = New AppointmentBindings(Me)
            DataBindingsForOwners = New OwnerBindings(Me)
        End Sub

        Public ReadOnly Property ActiveDay As CalendarDay
            Get
                Return New CalendarDay(Me, mActiveDate)
            End Get
        End Property

        Public Function GetDay(d As Date, create As Boolean) As CalendarDay
            Return New CalendarDay(Me, d)
        End Function

        Public ReadOnly Property DaysOfWeek(d As System.DayOfWeek) As DayOfWeek
            Get
                Return CType(d, DayOfWeek)
            End Get
        End Property

        Friend Sub OnDisplayChanged()
            RaiseEvent DisplayChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub AppointmentChanged(a As Appointment, pid As PropertyIds)
            If a.mRow IsNot Nothing Then DataBindingsForAppointments.Store(a)
            If Not a.mInList Then Return
            Dim inner As New Infragistics.Shared.PropChangeInfo(a, pid)
            RaiseEvent CalendarInfoChanged(Me, New CalendarInfoChangedEventArgs(New Infragistics.Shared.PropChangeInfo(Me, PropertyIds.AllProps, inner)))
            OnDisplayChanged()
        End Sub

        Friend Function RaiseDataError(a As Appointment) As Boolean
            Dim e As New AppointmentDataErrorEventArgs(a)
            RaiseEvent AppointmentDataError(Me, e)
            If e.ShowMessageBox Then MessageBox.Show("The appointment '" & a.mSubject & "' has invalid data.", "Appointment")
            Return e.ShowMessageBox
        End Function

        ' The appointments (occurrences of series included, removed ones left out) that overlap start..end, or
        ' start at start; only owner's when one is given. Sorted by start.
        Public Function GetAppointmentsInRange(startDateTime As Date, endDateTime As Date, Optional owner As Owner = Nothing) As AppointmentsSubsetCollection
            Dim res As New List(Of Appointment)
            Dim hit = Function(s As Date, e As Date) (s < endDateTime AndAlso e > startDateTime) OrElse s = startDateTime
            For Each a In Appointments.mList
                If a.mVariance OrElse a.mIsRemoved Then Continue For
                Dim mine = owner Is Nothing OrElse a.mOwnerKey = owner.Key
                Dim r = a.mRecurrence
                If r Is Nothing Then
                    If mine AndAlso hit(a.mStart, a.mEnd) Then res.Add(a)
                    Continue For
                End If
                If mine Then
                    Dim from = If(startDateTime.Ticks > r.OccurrenceDuration.Ticks, startDateTime - r.OccurrenceDuration, Date.MinValue)
                    For Each s In r.OccurrenceStarts(from, endDateTime)
                        If r.Variances.Item(s) Is Nothing AndAlso hit(s, s + r.OccurrenceDuration) Then res.Add(Appointment.Occurrence(a, s))
                    Next
                End If
                For Each v In r.Variances
                    If Not v.mIsRemoved AndAlso (owner Is Nothing OrElse v.mOwnerKey = owner.Key) AndAlso hit(v.mStart, v.mEnd) Then res.Add(v)
                Next
            Next
            Return New AppointmentsSubsetCollection(res.OrderBy(Function(x) x.mStart).ToList)
        End Function

        Public Sub DisplayAppointmentDialog(appointment As Appointment)
            If appointment Is Nothing Then Return
            RaiseEvent BeforeDisplayAppointmentDialog(Me, New DisplayAppointmentDialogEventArgs(appointment, appointment.mInList OrElse appointment.mRoot IsNot Nothing))
        End Sub

        Public Sub DisplayAppointmentDialog(startDateTime As Date, endDateTime As Date, allDayEvent As Boolean, Optional owner As Owner = Nothing)
            Dim a As New Appointment(startDateTime, endDateTime)
            a.mAllDay = allDayEvent
            a.mInfo = Me
            a.Owner = owner
            RaiseEvent BeforeDisplayAppointmentDialog(Me, New DisplayAppointmentDialogEventArgs(a, False))
        End Sub
    End Class

    ' Two-way binding of the appointments to a DataSet table through the named columns.
    Public Class AppointmentBindings
        Private ReadOnly mInfo As UltraCalendarInfo
        Private mTable As DataTable
        Private mView As DataView
        Private mSyncing As Boolean
        Private ReadOnly mRows As New Dictionary(Of DataRow, Appointment)
        Public Property SubjectMember As String
        Public Property DescriptionMember As String
        Public Property StartDateTimeMember As String
        Public Property EndDateTimeMember As String
        Public Property AllDayEventMember As String
        Public Property ReminderEnabledMember As String
        Public Property ReminderIntervalMember As String
        Public Property ReminderUnitsMember As String
        Public Property OwnerKeyMember As String
        Public Property RecurrenceIdMember As String
        Public Property RecurrenceMember As String
        Public Property OriginalStartDateTimeMember As String
        Public Property AllPropertiesMember As String
        Public Property DataKeyMember As String
        Public Property BindingContextControl As Control
        Public Property BindingContext As BindingContext

        Friend Sub New(info As UltraCalendarInfo)
            mInfo = info
        End Sub

        Public Sub SetDataBinding(dataSource As Object, dataMember As String)
            If mTable IsNot Nothing Then
                RemoveHandler mTable.RowChanged, AddressOf OnRowChanged
                RemoveHandler mTable.RowDeleting, AddressOf OnRowDeleting
            End If
            mTable = BoundTable(dataSource, dataMember)
            If mTable Is Nothing Then Return
            mView = New DataView(mTable)
            AddHandler mTable.RowChanged, AddressOf OnRowChanged
            AddHandler mTable.RowDeleting, AddressOf OnRowDeleting
            Bind()
        End Sub

        Friend Shared Function BoundTable(dataSource As Object, dataMember As String) As DataTable
            If TypeOf dataSource Is DataSet Then Return DirectCast(dataSource, DataSet).Tables(dataMember)
            If TypeOf dataSource Is DataView Then Return DirectCast(dataSource, DataView).Table
            Return TryCast(dataSource, DataTable)
        End Function

        ' Rebuilds the appointments from the rows: roots carry their recurrence, variances join their root.
        Private Sub Bind()
            mSyncing = True
            Try
                For Each a In mInfo.Appointments.mList.ToArray
                    mInfo.Appointments.Detach(a, True)
                Next
                mRows.Clear()
                For Each drv As DataRowView In mView
                    LoadRow(drv)
                Next
                For Each a In mInfo.Appointments.mList.ToArray
                    If a.mVariance Then Link(a)
                Next
            Finally
                mSyncing = False
            End Try
            mInfo.OnDisplayChanged()
        End Sub

        ' The bound values of a row into a (in place, so a row changed by the program keeps its appointment).
        Private Sub ReadRow(a As Appointment, row As DataRow)
            Dim s = GetVal(row, StartDateTimeMember), e = GetVal(row, EndDateTimeMember), orig = GetVal(row, OriginalStartDateTimeMember)
            If s IsNot Nothing Then a.mStart = CDate(s)
            If e IsNot Nothing Then a.mEnd = CDate(e)
            If orig IsNot Nothing Then a.mOriginal = CDate(orig)
            a.mSubject = CStr(If(GetVal(row, SubjectMember), ""))
            a.mDescription = CStr(If(GetVal(row, DescriptionMember), ""))
            a.mAllDay = CBool(If(GetVal(row, AllDayEventMember), False))
            a.mOwnerKey = CStr(If(GetVal(row, OwnerKeyMember), ""))
            a.mDataKey = GetVal(row, DataKeyMember)
            Dim props = TryCast(GetVal(row, AllPropertiesMember), Byte())
            If props IsNot Nothing Then a.ReadProperties(props)
            Dim rec = AppointmentRecurrence.FromBytes(TryCast(GetVal(row, RecurrenceMember), Byte()))
            If rec IsNot Nothing AndAlso a.mRecurrence IsNot Nothing Then a.mRecurrence.CopyPattern(rec)
        End Sub

        Private Function LoadRow(drv As DataRowView) As Appointment
            Dim row = drv.Row
            Dim a As New Appointment(Date.MinValue, Date.MinValue)
            a.mInfo = mInfo
            a.mRow = drv
            ReadRow(a, row)
            Dim id = GetVal(row, RecurrenceIdMember)
            If id IsNot Nothing Then a.mRecurrenceId = If(TypeOf id Is Guid, DirectCast(id, Guid), New Guid(id.ToString))
            Dim rec = AppointmentRecurrence.FromBytes(TryCast(GetVal(row, RecurrenceMember), Byte()))
            If rec IsNot Nothing AndAlso id IsNot Nothing Then
                a.mRecurrence = rec
                rec.mRoot = a
            ElseIf id IsNot Nothing AndAlso GetVal(row, OriginalStartDateTimeMember) IsNot Nothing Then
                a.mVariance = True
            End If
            If GetVal(row, StartDateTimeMember) Is Nothing OrElse GetVal(row, EndDateTimeMember) Is Nothing OrElse a.mEnd < a.mStart Then
                mSyncing = False
                Try
                    mInfo.RaiseDataError(a)
                Finally
                    mSyncing = True
                End Try
                If GetVal(row, StartDateTimeMember) Is Nothing OrElse GetVal(row, EndDateTimeMember) Is Nothing OrElse a.mEnd < a.mStart Then Return Nothing
            End If
            mInfo.Appointments.mList.Add(a)
            a.mInList = True
            mRows(row) = a
            Return a
        End Function

        ' A variance row joins the series with the same RecurrenceId; without one it stays a plain appointment.
        Private Sub Link(v As Appointment)
            Dim root = mInfo.Appointments.mList.Find(Function(r) r.mRecurrence IsNot Nothing AndAlso r.mRecurrenceId = v.mRecurrenceId)
            If root Is Nothing Then
                v.mVariance = False
            Else
                v.mRoot = root
                root.mRecurrence.Variances.Add(v)
            End If
        End Sub

        Private Function Column(member As String) As DataColumn
            If mTable Is Nothing OrElse String.IsNullOrEmpty(member) OrElse Not mTable.Columns.Contains(member) Then Return Nothing
            Return mTable.Columns(member)
        End Function

        Private Function GetVal(row As DataRow, member As String) As Object
            Dim c = Column(member)
            If c Is Nothing OrElse row.RowState = DataRowState.Deleted OrElse row.IsNull(c) Then Return Nothing
            Return row(c)
        End Function

        ' Writes value (Nothing = null) in the column's own type, and only when it differs.
        Friend Shared Sub PutVal(row As DataRow, c As DataColumn, value As Object)
            If c Is Nothing Then Return
            If value Is Nothing Then
                value = DBNull.Value
            ElseIf c.DataType Is GetType(Guid) AndAlso Not TypeOf value Is Guid Then
                value = New Guid(value.ToString)
            ElseIf c.DataType IsNot GetType(Object) AndAlso c.DataType IsNot GetType(Byte()) AndAlso c.DataType IsNot value.GetType Then
                value = Convert.ChangeType(If(TypeOf value Is Guid, value.ToString, value), c.DataType)
            End If
            Dim old = row(c)
            If TypeOf old Is Byte() AndAlso TypeOf value Is Byte() Then
                If DirectCast(old, Byte()).SequenceEqual(DirectCast(value, Byte())) Then Return
            ElseIf Object.Equals(old, value) Then
                Return
            End If
            row(c) = value
        End Sub

        Private Sub Write(a As Appointment, row As DataRow)
            Dim rec = a.mRecurrence
            Dim put = Sub(m As String, v As Object) PutVal(row, Column(m), v)
            put(SubjectMember, a.mSubject)
            put(DescriptionMember, a.mDescription)
            put(StartDateTimeMember, a.mStart)
            put(EndDateTimeMember, a.mEnd)
            put(AllDayEventMember, a.mAllDay)
            put(OwnerKeyMember, a.mOwnerKey)
            put(DataKeyMember, If(a.mDataKey Is Nothing, Nothing, a.mDataKey.ToString))
            put(RecurrenceIdMember, If(a.RecurrenceId = Guid.Empty, Nothing, CObj(a.RecurrenceId)))
            put(RecurrenceMember, If(rec Is Nothing OrElse a.mRoot IsNot Nothing, Nothing, rec.ToBytes))
            put(OriginalStartDateTimeMember, If(a.mOriginal = Date.MinValue, Nothing, CObj(a.mOriginal)))
            put(AllPropertiesMember, a.PropertiesBytes)
        End Sub

        Friend Sub Store(a As Appointment)
            If a.mRow Is Nothing OrElse a.mRow.Row.RowState = DataRowState.Deleted OrElse a.mRow.Row.RowState = DataRowState.Detached Then Return
            Dim was = mSyncing
            mSyncing = True
            Try
                Write(a, a.mRow.Row)
            Finally
                mSyncing = was
            End Try
        End Sub

        Friend Sub AddRow(a As Appointment)
            If mTable Is Nothing Then Return
            Dim was = mSyncing
            mSyncing = True
            Try
                Dim row = mTable.NewRow
                For Each m In {ReminderEnabledMember, ReminderIntervalMember, ReminderUnitsMember}
                    Dim c = Column(m)
                    If c IsNot Nothing Then PutVal(row, c, If(c.DataType Is GetType(Boolean), CObj(False), 0))
                Next
                Write(a, row)
                mTable.Rows.Add(row)
                mRows(row) = a
                For Each drv As DataRowView In mView
                    If drv.Row Is row Then a.mRow = drv : Exit For
                Next
            Finally
                mSyncing = was
            End Try
        End Sub

        Friend Sub DeleteRow(a As Appointment)
            If a.mRow Is Nothing Then Return
            Dim row = a.mRow.Row
            a.mRow = Nothing
            If row.RowState = DataRowState.Deleted OrElse row.RowState = DataRowState.Detached Then Return
            Dim was = mSyncing
            mSyncing = True
            Try
                mRows.Remove(row)
                row.Delete()
            Finally
                mSyncing = was
            End Try
        End Sub

        ' Rows added, changed or deleted by the program itself (another station's changes) reach the appointments.
        Private Sub OnRowChanged(sender As Object, e As DataRowChangeEventArgs)
            If mSyncing OrElse (e.Action <> DataRowAction.Add AndAlso e.Action <> DataRowAction.Change) Then Return
            mSyncing = True
            Try
                Dim a As Appointment = Nothing
                If mRows.TryGetValue(e.Row, a) Then
                    ReadRow(a, e.Row)
                Else
                    For Each drv As DataRowView In mView
                        If drv.Row Is e.Row Then
                            a = LoadRow(drv)
                            If a IsNot Nothing AndAlso a.mVariance Then Link(a)
                            Exit For
                        End If
                    Next
                End If
            Finally
                mSyncing = False
            End Try
            mInfo.OnDisplayChanged()
        End Sub

        Private Sub OnRowDeleting(sender As Object, e As DataRowChangeEventArgs)
            If mSyncing Then Return
            Dim a As Appointment = Nothing
            If Not mRows.TryGetValue(e.Row, a) Then Return
            mRows.Remove(e.Row)
            If a.mVariance AndAlso a.mRoot IsNot Nothing Then a.mRoot.mRecurrence.Variances.mList.Remove(a)
            a.mRow = Nothing
            mInfo.Appointments.Detach(a, True)
            mInfo.OnDisplayChanged()
        End Sub
    End Class

    ' Binding of the owners to a DataSet table: one owner per row, after the unassigned owner.
    ' Binding of the owners to a DataSet table: one owner per row, after the unassigned owner. The owners are
    ' rebuilt when the table or a member has changed since they were last read.
    Public Class OwnerBindings
        Private ReadOnly mInfo As UltraCalendarInfo
        Private mTable As DataTable
        Private mBound As String
        Public Property KeyMember As String
        Public Property NameMember As String
        Public Property EmailAddressMember As String
        Public Property VisibleMember As String
        Public Property AllPropertiesMember As String
        Public Property BindingContextControl As Control

        Friend Sub New(info As UltraCalendarInfo)
            mInfo = info
        End Sub

        Public Sub SetDataBinding(dataSource As Object, dataMember As String)
            mTable = AppointmentBindings.BoundTable(dataSource, dataMember)
            mBound = Nothing
            mInfo.OnDisplayChanged()
        End Sub

        Private Function Has(member As String) As Boolean
            Return Not String.IsNullOrEmpty(member) AndAlso mTable.Columns.Contains(member)
        End Function

        Friend Sub Refresh(list As List(Of Owner))
            If mTable Is Nothing Then Return
            Dim sig = String.Join("|", mTable.GetHashCode, KeyMember, NameMember, VisibleMember)
            If sig = mBound Then Return
            mBound = sig
            list.RemoveRange(1, list.Count - 1)
            For Each drv As DataRowView In New DataView(mTable)
                Dim r = drv.Row
                Dim key = If(Has(KeyMember) AndAlso Not r.IsNull(KeyMember), r(KeyMember).ToString, list.Count.ToString)
                Dim name = If(Has(NameMember) AndAlso Not r.IsNull(NameMember), r(NameMember).ToString, key)
                Dim vis = Not Has(VisibleMember) OrElse r.IsNull(VisibleMember) OrElse CBool(r(VisibleMember))
                list.Add(New Owner(mInfo, key, name, vis) With {.mRow = drv})
            Next
        End Sub

        Friend Sub StoreVisible(o As Owner)
            If Has(VisibleMember) Then AppointmentBindings.PutVal(o.mRow.Row, mTable.Columns(VisibleMember), o.Visible)
        End Sub
    End Class

End Namespace
