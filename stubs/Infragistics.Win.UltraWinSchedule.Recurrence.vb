' Stand-in for Infragistics' UltraWinSchedule recurrences: AppointmentRecurrence (pattern, range, occurrences
' computed from them, description text, the stand-in's own binary form) and the variances of a series. Written
' from this program's calls; not the vendor's code.
Imports System.IO
Imports System.Globalization

Namespace Infragistics.Win.UltraWinSchedule

    Public Class VariancesEnumerator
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

    ' The changed and the removed occurrences of a series, each found by its original start.
    Public Class VariancesCollection
        Friend ReadOnly mList As New List(Of Appointment)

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

        Default Public ReadOnly Property Item(originalStartDateTime As Date) As Appointment
            Get
                Return mList.Find(Function(v) v.mOriginal = originalStartDateTime)
            End Get
        End Property

        Friend Sub Add(v As Appointment)
            If Not mList.Contains(v) Then mList.Add(v)
        End Sub

        Friend Function ToArray() As Appointment()
            Return mList.ToArray
        End Function

        Public Function GetEnumerator() As VariancesEnumerator
            Return New VariancesEnumerator(mList.ToArray)
        End Function
    End Class

    Public Class AppointmentRecurrence
        Friend mRoot As Appointment
        Friend mOccStart, mRangeStart As Date
        Friend mRangeEnd As Date = Date.Today.AddYears(1)
        Friend mOccDuration As TimeSpan
        Private mFreq As RecurrencePatternFrequency
        Private mDays As RecurrencePatternDaysOfWeek
        Private mOcc As RecurrencePatternOccurrenceOfDayInMonth
        Private mType As RecurrencePatternType
        Private mLimit As RecurrenceRangeLimit
        Private mInterval As Integer = 1, mDayOfMonth As Integer = 1, mMonth As Integer = 1, mMax As Integer = 10
        Public Property Tag As Object
        Public ReadOnly Property Variances As New VariancesCollection

        ' A change of the pattern or range is a change of the series root (its Recurrence column).
        Private Sub SetP(Of T)(ByRef field As T, value As T)
            If Object.Equals(field, value) Then Return
            field = value
            Changed()
        End Sub

        Private Sub Changed()
            If mRoot IsNot Nothing AndAlso mRoot.Recurrence Is Me Then mRoot.Modify(Sub()
                                                     End Sub, PropertyIds.Recurrence)
        End Sub

        Public Property OccurrenceStartTime As Date
            Get
                Return mOccStart
            End Get
            Set(value As Date)
                SetP(mOccStart, value)
            End Set
        End Property

        Public Property OccurrenceDuration As TimeSpan
            Get
                Return mOccDuration
            End Get
            Set(value As TimeSpan)
                SetP(mOccDuration, value)
            End Set
        End Property

        Public Property PatternFrequency As RecurrencePatternFrequency
            Get
                Return mFreq
            End Get
            Set(value As RecurrencePatternFrequency)
                SetP(mFreq, value)
            End Set
        End Property

        Public Property PatternInterval As Integer
            Get
                Return mInterval
            End Get
            Set(value As Integer)
                SetP(mInterval, value)
            End Set
        End Property

        Public Property PatternDaysOfWeek As RecurrencePatternDaysOfWeek
            Get
                Return mDays
            End Get
            Set(value As RecurrencePatternDaysOfWeek)
                SetP(mDays, value)
            End Set
        End Property

        Public Property PatternDayOfMonth As Integer
            Get
                Return mDayOfMonth
            End Get
            Set(value As Integer)
                SetP(mDayOfMonth, value)
            End Set
        End Property

        Public Property PatternMonthOfYear As Integer
            Get
                Return mMonth
            End Get
            Set(value As Integer)
                SetP(mMonth, value)
            End Set
        End Property

        Public Property PatternOccurrenceOfDayInMonth As RecurrencePatternOccurrenceOfDayInMonth
            Get
                Return mOcc
            End Get
            Set(value As RecurrencePatternOccurrenceOfDayInMonth)
                SetP(mOcc, value)
            End Set
        End Property

        Public Property PatternType As RecurrencePatternType
            Get
                Return mType
            End Get
            Set(value As RecurrencePatternType)
                SetP(mType, value)
            End Set
        End Property

        Public Property RangeLimit As RecurrenceRangeLimit
            Get
                Return mLimit
            End Get
            Set(value As RecurrenceRangeLimit)
                SetP(mLimit, value)
            End Set
        End Property

        Public Property RangeStartDate As Date
            Get
                Return mRangeStart
            End Get
            Set(value As Date)
                SetP(mRangeStart, value.Date)
            End Set
        End Property

        ' With a number of occurrences, the date of the last one.
        Public Property RangeEndDate As Date
            Get
                If mLimit <> RecurrenceRangeLimit.LimitByNumberOfOccurrences Then Return mRangeEnd
                Dim all = OccurrenceStarts(Date.MinValue, Date.MaxValue)
                Return If(all.Count = 0, mRangeStart, all(all.Count - 1).Date)
            End Get
            Set(value As Date)
                SetP(mRangeEnd, value)
            End Set
        End Property

        Public Property RangeMaxOccurrences As Integer
            Get
                Return mMax
            End Get
            Set(value As Integer)
                SetP(mMax, value)
            End Set
        End Property

        Public ReadOnly Property RootAppointment As Appointment
            Get
                Return mRoot
            End Get
        End Property

        ''' <summary>
        ''' The copyVariances argument is ignored here. Only the pattern, range and occurrence time
        ''' are copied, and Variances is left as it was. The library's InitializeFrom copies the
        ''' source's variances as well when copyVariances is True.
        ''' </summary>
        Public Sub InitializeFrom(source As AppointmentRecurrence, copyVariances As Boolean)
            CopyPattern(source)
            Changed()
        End Sub

        Friend Sub CopyPattern(source As AppointmentRecurrence)
            mOccStart = source.mOccStart : mOccDuration = source.mOccDuration
            mRangeStart = source.mRangeStart : mRangeEnd = source.mRangeEnd
            mFreq = source.mFreq : mDays = source.mDays : mOcc = source.mOcc : mType = source.mType : mLimit = source.mLimit
            mInterval = source.mInterval : mDayOfMonth = source.mDayOfMonth : mMonth = source.mMonth : mMax = source.mMax
        End Sub

        ' The starts of the occurrences between fromTime and toTime, in order, within the range.
        Friend Function OccurrenceStarts(fromTime As Date, toTime As Date) As List(Of Date)
            Dim res As New List(Of Date)
            Dim first = If(mRangeStart = Date.MinValue, mOccStart, mRangeStart).Date
            Dim n = 0
            For Each d In Candidates(first)
                If mLimit = RecurrenceRangeLimit.LimitByDate AndAlso d > mRangeEnd.Date Then Exit For
                n += 1
                If mLimit = RecurrenceRangeLimit.LimitByNumberOfOccurrences AndAlso n > mMax Then Exit For
                Dim s = d.Add(mOccStart.TimeOfDay)
                If s > toTime Then Exit For
                If s >= fromTime Then res.Add(s)
            Next
            Return res
        End Function

        ' The pattern's days from first on, in order.
        Private Iterator Function Candidates(first As Date) As IEnumerable(Of Date)
            Dim iv = Math.Max(1, mInterval)
            Select Case mFreq
                Case RecurrencePatternFrequency.Daily
                    Dim weekdays = mDays = RecurrencePatternDaysOfWeek.Weekdays
                    Dim d = first
                    Do While d.Year < 9998
                        If Not weekdays OrElse (d.DayOfWeek <> System.DayOfWeek.Sunday AndAlso d.DayOfWeek <> System.DayOfWeek.Saturday) Then Yield d
                        d = d.AddDays(If(weekdays, 1, iv))
                    Loop
                Case RecurrencePatternFrequency.Weekly
                    Dim mask = If(mDays = 0, 1 << CInt(first.DayOfWeek), CInt(mDays))
                    Dim wk = first.AddDays(-CInt(first.DayOfWeek))
                    Do While wk.Year < 9998
                        For i = 0 To 6
                            Dim d = wk.AddDays(i)
                            If d >= first AndAlso (mask And (1 << i)) <> 0 Then Yield d
                        Next
                        wk = wk.AddDays(7 * iv)
                    Loop
                Case Else
                    Dim yearly = mFreq = RecurrencePatternFrequency.Yearly
                    Dim m = New Date(first.Year, If(yearly, 1, first.Month), 1)
                    Do While m.Year < 9998
                        Dim d = DayIn(m.Year, If(yearly, Math.Min(Math.Max(mMonth, 1), 12), m.Month))
                        If d.HasValue AndAlso d.Value >= first Then Yield d.Value
                        m = If(yearly, m.AddYears(1), m.AddMonths(iv))
                    Loop
            End Select
        End Function

        ' The day of a month the monthly or yearly pattern picks: a day number, or the nth (last) matching day.
        Private Function DayIn(y As Integer, m As Integer) As Date?
            Dim last = Date.DaysInMonth(y, m)
            If mType = RecurrencePatternType.Explicit Then Return New Date(y, m, Math.Min(Math.Max(1, mDayOfMonth), last))
            Dim mask = If(mDays = 0, 127, CInt(mDays))
            Dim hits = Enumerable.Range(1, last).Select(Function(i) New Date(y, m, i)).Where(Function(d) (mask And (1 << CInt(d.DayOfWeek))) <> 0).ToList
            If hits.Count = 0 Then Return Nothing
            If mOcc = RecurrencePatternOccurrenceOfDayInMonth.Last Then Return hits(hits.Count - 1)
            If CInt(mOcc) < hits.Count Then Return hits(CInt(mOcc))
            Return Nothing
        End Function

        Public ReadOnly Property Description As String
            Get
                Dim f = CultureInfo.CurrentCulture.DateTimeFormat
                Dim iv = Math.Max(1, mInterval)
                Dim every = Function(unit As String) If(iv = 1, "every " & unit, "every " & iv & " " & unit & "s")
                Dim month = f.GetMonthName(Math.Min(Math.Max(mMonth, 1), 12))
                Dim nth = "the " & mOcc.ToString.ToLower & " " & DaysText(" or ") & " of "
                Dim p As String
                Select Case mFreq
                    Case RecurrencePatternFrequency.Daily
                        p = If(mDays = RecurrencePatternDaysOfWeek.Weekdays, "every weekday", every("day"))
                    Case RecurrencePatternFrequency.Weekly
                        p = every("week") & " on " & DaysText(", ")
                    Case RecurrencePatternFrequency.Monthly
                        p = If(mType = RecurrencePatternType.Explicit, "day " & mDayOfMonth & " of ", nth) & every("month")
                    Case Else
                        p = If(mType = RecurrencePatternType.Explicit, "every " & month & " " & mDayOfMonth, nth & month)
                End Select
                Dim s = "Occurs " & p & " effective " & mRangeStart.ToString("d")
                If mLimit <> RecurrenceRangeLimit.NoLimit Then s &= " until " & RangeEndDate.ToString("d")
                Return s & " from " & mOccStart.ToString("h:mm tt") & " to " & mOccStart.Add(mOccDuration).ToString("h:mm tt") & "."
            End Get
        End Property

        Private Function DaysText(sep As String) As String
            Select Case mDays
                Case RecurrencePatternDaysOfWeek.AllDays : Return "day"
                Case RecurrencePatternDaysOfWeek.Weekdays : Return "weekday"
                Case RecurrencePatternDaysOfWeek.WeekendDays : Return "weekend day"
            End Select
            Dim f = CultureInfo.CurrentCulture.DateTimeFormat
            Return String.Join(sep, Enumerable.Range(0, 7).Where(Function(i) (CInt(mDays) And (1 << i)) <> 0).Select(Function(i) f.GetDayName(CType(i, System.DayOfWeek))))
        End Function

        ' The stand-in's own binary form, kept in the Recurrence column.
        Friend Function ToBytes() As Byte()
            Using ms As New MemoryStream, w As New BinaryWriter(ms)
                w.Write(1S)
                For Each v In {CInt(mFreq), CInt(mDays), CInt(mOcc), CInt(mType), CInt(mLimit), mInterval, mDayOfMonth, mMonth, mMax}
                    w.Write(v)
                Next
                For Each v In {mRangeStart.Ticks, mRangeEnd.Ticks, mOccStart.Ticks, mOccDuration.Ticks}
                    w.Write(v)
                Next
                Return ms.ToArray
            End Using
        End Function

        Friend Shared Function FromBytes(b As Byte()) As AppointmentRecurrence
            If b Is Nothing Then Return Nothing
            Try
                Using r As New BinaryReader(New MemoryStream(b))
                    If r.ReadInt16 <> 1 Then Return Nothing
                    Dim x As New AppointmentRecurrence
                    x.mFreq = CType(r.ReadInt32, RecurrencePatternFrequency) : x.mDays = CType(r.ReadInt32, RecurrencePatternDaysOfWeek)
                    x.mOcc = CType(r.ReadInt32, RecurrencePatternOccurrenceOfDayInMonth) : x.mType = CType(r.ReadInt32, RecurrencePatternType)
                    x.mLimit = CType(r.ReadInt32, RecurrenceRangeLimit)
                    x.mInterval = r.ReadInt32 : x.mDayOfMonth = r.ReadInt32 : x.mMonth = r.ReadInt32 : x.mMax = r.ReadInt32
                    x.mRangeStart = New Date(r.ReadInt64) : x.mRangeEnd = New Date(r.ReadInt64)
                    x.mOccStart = New Date(r.ReadInt64) : x.mOccDuration = New TimeSpan(r.ReadInt64)
                    Return x
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class

End Namespace
