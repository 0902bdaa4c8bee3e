''' <summary>
''' Dialog that edits one UltraWinSchedule AppointmentRecurrence. The caller sets Recurrence,
''' StartDate and EndDate, shows the form with an owner, and reads Recurrence back after OK. On
''' load, PopulateCombos fills the lists, then PopulateRecurrence copies the recurrence into the
''' option sets, entries and combos, or picks defaults when there is none. OK runs ValidRecurrence,
''' which stops at the first missing value with a message, and then GetRecurrence, which writes the
''' controls back into Recurrence or sets it to Nothing for "None". GetRecurrenceText shows the
''' resulting rule as text, and the Enter handlers move the option sets to whichever field the user
''' focuses.
''' </summary>
Public Class FmRecurrence

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' This is both the input and the output: PopulateRecurrence reads it on load, and
    ''' GetRecurrence either replaces it or edits it in place. When the caller passes an existing
    ''' object, GetRecurrence changes the object the caller holds, and it sets the field to Nothing
    ''' when the frequency is "None".
    ''' </summary>
    Public Recurrence As Infragistics.Win.UltraWinSchedule.AppointmentRecurrence = Nothing
    ''' <summary>
    ''' Start of the first occurrence. It is shown in LStartDate and, for a new recurrence, becomes
    ''' the range start, the occurrence start time and the base of the default range end one year
    ''' later.
    ''' </summary>
    Public StartDate As Date
    ''' <summary>
    ''' End of the first occurrence, used only in GetRecurrence and GetRecurrenceText. Its
    ''' difference from StartDate becomes the occurrence duration, and it is the end of the preview
    ''' appointment.
    ''' </summary>
    Public EndDate As Date

    ''' <summary>
    ''' Fills each monthly combo and its yearly twin with the same items. Each ordinal and day item
    ''' carries a library enum value as its data plus a display word, so GetRecurrence reads the
    ''' choice back with CInt(Value) and PopulateRecurrence selects an item by assigning the enum
    ''' value. Every list is cleared first, so a repeat call adds no duplicates. It must run before
    ''' PopulateRecurrence sets any combo value.
    ''' </summary>
    Private Sub PopulateCombos()
        ' start with Monthly/Yearly Calculated combos
        CMOccurrenceOfDayInMonthMonthly.Items.Clear()
        CMOccurrenceOfDayInMonthYearly.Items.Clear()

        ' Ordinal choices for the "The ... of" patterns, from first through last.
        CMOccurrenceOfDayInMonthMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.First, "first")
        CMOccurrenceOfDayInMonthYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.First, "first")
        CMOccurrenceOfDayInMonthMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Second, "second")
        CMOccurrenceOfDayInMonthYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Second, "second")
        CMOccurrenceOfDayInMonthMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Third, "third")
        CMOccurrenceOfDayInMonthYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Third, "third")
        CMOccurrenceOfDayInMonthMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Fourth, "fourth")
        CMOccurrenceOfDayInMonthYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Fourth, "fourth")
        CMOccurrenceOfDayInMonthMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Last, "last")
        CMOccurrenceOfDayInMonthYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternOccurrenceOfDayInMonth.Last, "last")

        CMDayOfWeekMonthly.Items.Clear()
        CMDayOfWeekYearly.Items.Clear()
        ' The three grouped masks come first, followed by the seven single days.
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.AllDays, "day")
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.AllDays, "day")
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Weekdays, "weekday")
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Weekdays, "weekday")
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.WeekendDays, "weekend day")
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.WeekendDays, "weekend day")
        ' Utilities.DaysOfWeek is read at indexes 0 to 6 to label the Sunday to Saturday enum
        ' values in that order.
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Sunday, Utilities.DaysOfWeek(0))
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Monday, Utilities.DaysOfWeek(1))
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Tuesday, Utilities.DaysOfWeek(2))
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Wednesday, Utilities.DaysOfWeek(3))
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Thursday, Utilities.DaysOfWeek(4))
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Friday, Utilities.DaysOfWeek(5))
        CMDayOfWeekMonthly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Saturday, Utilities.DaysOfWeek(6))
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Sunday, Utilities.DaysOfWeek(0))
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Monday, Utilities.DaysOfWeek(1))
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Tuesday, Utilities.DaysOfWeek(2))
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Wednesday, Utilities.DaysOfWeek(3))
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Thursday, Utilities.DaysOfWeek(4))
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Friday, Utilities.DaysOfWeek(5))
        CMDayOfWeekYearly.Items.Add(Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Saturday, Utilities.DaysOfWeek(6))

        Dim I As Integer
        CMMonthOfYearExplicitYearly.Items.Clear()
        CMMonthOfYearCalculatedYearly.Items.Clear()
        Dim Months As String() = Utilities.MonthsOfYear
        ' Month items carry no data value, so their position is the month: GetRecurrence uses
        ' SelectedIndex + 1, and PopulateRecurrence sets SelectedIndex to PatternMonthOfYear - 1.
        ' This treats the first entry of Utilities.MonthsOfYear as month 1.
        For I = 0 To Months.GetLength(0) - 1
            CMMonthOfYearExplicitYearly.Items.Add(Months(I))
            CMMonthOfYearCalculatedYearly.Items.Add(Months(I))
        Next
    End Sub

    ' if EndAfter_EditChange occurs set RangeLimitChecked to End After
    Private Sub EnRangeMaxOccurrences_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnRangeMaxOccurrences.Enter
        ' Focus alone changes the selection, even if the user then leaves without typing. The
        ' count is copied into RangeMaxOccurrences only under the "End after" limit.
        GRangeLimit.CheckedIndex = 1
    End Sub

    ' if EndBy_DateChange occurs set RangeLimitChecked to End By
    Private Sub CmEndDateRange_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmEndDateRange.Enter
        ' Same pattern as the count field. The date is copied to RangeEndDate only when the
        ' selected limit is "End by".
        GRangeLimit.CheckedIndex = 2
    End Sub

    ' if PatternIntervalDaily occurs set PatternDaysOfWeekChecked to Every
    Private Sub EnPatternIntervalDaily_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnPatternIntervalDaily.Enter
        ' GetRecurrence reads this interval only in the "Every" case and ignores it for "Every
        ' weekday".
        GPatternDaysOfWeek_Daily.CheckedIndex = 0
    End Sub

    ' if PatternDayOfMonthMonthly occurs set PatternTypeChecked to Day
    Private Sub EnPatternDayOfMonthMonthly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnPatternDayOfMonthMonthly.Enter
        ' EnPatternIntervalExplicitMonthly_Enter selects the same index, so focusing either
        ' explicit field switches the monthly pattern. GetRecurrence reads both fields only under
        ' "Day".
        GPatternType_Monthly.CheckedIndex = 0
    End Sub

    ' if PatternIntervalExplicitMonthly occurs set PatternTypeChecked to Day
    Private Sub EnPatternIntervalExplicitMonthly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnPatternIntervalExplicitMonthly.Enter
        GPatternType_Monthly.CheckedIndex = 0
    End Sub

    ' if PatternOccurrenceOfDayInMonthMonthly occurs set PatternTypeChecked to The
    Private Sub CMOccurrenceOfDayInMonthMonthly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMOccurrenceOfDayInMonthMonthly.Enter
        ' The three calculated monthly controls (ordinal, weekday and interval) all select index
        ' 1, so moving through them keeps the calculated pattern selected.
        GPatternType_Monthly.CheckedIndex = 1
    End Sub

    ' if PatternDaysOfWeekMonthly occurs set PatternTypeChecked to The
    Private Sub CMDayOfWeekMonthly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMDayOfWeekMonthly.Enter
        GPatternType_Monthly.CheckedIndex = 1
    End Sub

    ' if PatternIntervalCalculatedMonthly occurs set PatternTypeChecked to The
    Private Sub EnPatternIntervalCalculatedMonthly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnPatternIntervalCalculatedMonthly.Enter
        GPatternType_Monthly.CheckedIndex = 1
    End Sub

    ' if PatternMonthOfYearExplicitYearly occurs set PatternTypeChecked to Every
    Private Sub CMMonthOfYearExplicitYearly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMMonthOfYearExplicitYearly.Enter
        ' Explicit yearly controls select index 0 and calculated ones index 1, mirroring the
        ' monthly handlers.
        GPatternType_Yearly.CheckedIndex = 0
    End Sub

    ' if PatternDayOfMonthYearly occurs set PatternTypeChecked to Every
    Private Sub EnPatternDayOfMonthYearly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnPatternDayOfMonthYearly.Enter
        GPatternType_Yearly.CheckedIndex = 0
    End Sub

    ' if PatternOccurrenceOfDayInMonthYearly occurs set PatternTypeChecked to The
    Private Sub CMOccurrenceOfDayInMonthYearly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMOccurrenceOfDayInMonthYearly.Enter
        GPatternType_Yearly.CheckedIndex = 1
    End Sub

    ' if PatternDayOfWeekYearly occurs set PatternTypeChecked to The
    Private Sub CMDayOfWeekYearly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMDayOfWeekYearly.Enter
        GPatternType_Yearly.CheckedIndex = 1
    End Sub

    ' if PatternMonthOfYearCalculatedYearly occurs set PatternTypeChecked to The
    Private Sub CMMonthOfYearCalculatedYearly_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMMonthOfYearCalculatedYearly.Enter
        GPatternType_Yearly.CheckedIndex = 1
    End Sub

    Private Sub FmRecurrence_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the dialog 140 pixels below its owner's top edge, aligned on the left. Owner is
        ' dereferenced here, so the form must be shown with an owner.
        Me.Top = Me.Owner.Top + 140
        Me.Left = Me.Owner.Left
        ' Uses the current culture's short date pattern, so the end date displays in local form.
        CmEndDateRange.Format = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        ' PopulateRecurrence, called last, assigns combo values that can only match items added
        ' here.
        PopulateCombos() ' do this first
        ' All four pattern panels are stacked at the same spot, just right of lblSepDark inside
        ' the pattern frame. GPatternFrequency_ValueChanged makes one of them visible at a time.
        pnlDaily.Left = lblSepDark.Left + Me.fraRecurrencePattern.Left + 5
        pnlDaily.Top = 15
        pnlWeekly.Left = pnlDaily.Left
        pnlWeekly.Top = 15
        pnlMonthly.Left = pnlDaily.Left
        pnlMonthly.Top = 15
        pnlYearly.Left = pnlDaily.Left
        pnlYearly.Top = 15
        LStartDate.Text = StartDate.ToString
        PopulateRecurrence()
    End Sub

    Private Sub GPatternFrequency_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GPatternFrequency.ValueChanged
        ' Hides every panel and the range group, then shows the panel for the chosen frequency
        ' together with the range group. Hiding first leaves exactly one panel visible after any
        ' change.
        pnlDaily.Visible = False
        pnlWeekly.Visible = False
        pnlMonthly.Visible = False
        pnlYearly.Visible = False
        GRecurrenceRange.Visible = False
        If GPatternFrequency.Value = "Daily" Then
            pnlDaily.Visible = True
            GRecurrenceRange.Visible = True
        ElseIf GPatternFrequency.Value = "Weekly" Then
            pnlWeekly.Visible = True
            GRecurrenceRange.Visible = True
        ElseIf GPatternFrequency.Value = "Monthly" Then
            pnlMonthly.Visible = True
            GRecurrenceRange.Visible = True
        Else ' Yearly
            ' Any value not matched above reaches this branch.
            pnlYearly.Visible = True
            GRecurrenceRange.Visible = True
        End If
    End Sub

    ' check recurrence
    Private Function ValidRecurrence() As Boolean
        ' Checks only that the controls for the selected frequency and range have values. Each
        ' failed check shows one message titled Security.Title and returns False at once, so the
        ' user sees only the first problem. Entries are tested with IsNumber and combos for a
        ' selection. The "End by" date and any numeric bounds are not checked here, and "None"
        ' passes with no checks at all.
        If GPatternFrequency.Value = "None" Then
            Return True
        End If
        ' A range limit is required for every frequency other than "None", before any pattern
        ' field is looked at.
        If GRangeLimit.Value = Nothing Then
            MsgBox("A valid Range Limit must be selected. To cancel the recurrence select None.", , Security.Title)
            Return False
        End If
        ' Only the "End after" choice needs a count.
        If GRangeLimit.Value = "End after" And Not IsNumber(EnRangeMaxOccurrences.Value) Then
            MsgBox("A Range Limit must be specified. To cancel the recurrence select None.", , Security.Title)
            Return False
        End If
        If GPatternFrequency.Value = "Daily" Then
            If GPatternDaysOfWeek_Daily.Value = Nothing Then
                MsgBox("A Frequency must be selected. To cancel the recurrence select None.", , Security.Title)
                Return False
            End If
            If GPatternDaysOfWeek_Daily.Value = "Every" And Not IsNumber(EnPatternIntervalDaily.Value) Then
                MsgBox("An Interval must be selected. To cancel the recurrence select None.", , Security.Title)
                Return False
            End If
        ElseIf GPatternFrequency.Value = "Weekly" Then
            ' Weekly needs at least one checked day, and the interval is checked only after that,
            ' so an empty day set is reported first.
            If CBSunday.Checked Or CBMonday.Checked Or CBTuesday.Checked Or _
            CBWednesday.Checked Or CBThursday.Checked Or CBFriday.Checked Or CBSaturday.Checked Then
                If Not IsNumber(EnPatternIntervalWeekly.Value) Then
                    MsgBox("An interval must be selected. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
            Else
                MsgBox("At least one day of the week must be selected. To cancel the recurrence select None.", , Security.Title)
                Return False
            End If
        ElseIf GPatternFrequency.Value = "Monthly" Then
            If GPatternType_Monthly.Value = Nothing Then
                MsgBox("A Frequency must be selected. To cancel the recurrence select None.", , Security.Title)
                Return False
            End If
            ' Any monthly value other than "Day" is treated as the calculated pattern, which needs
            ' the ordinal, day-of-week and interval.
            If GPatternType_Monthly.Value = "Day" Then
                If Not IsNumber(EnPatternDayOfMonthMonthly.Value) Then
                    MsgBox("The day of month must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
                If Not IsNumber(EnPatternIntervalExplicitMonthly.Value) Then
                    MsgBox("The frequency of month must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
            Else
                ' Combos are tested with Is Nothing because their value is the enum item data set
                ' in PopulateCombos.
                If CMOccurrenceOfDayInMonthMonthly.Value Is Nothing Then
                    MsgBox("The day of month must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
                If CMDayOfWeekMonthly.Value Is Nothing Then
                    MsgBox("The day of week must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
                If Not IsNumber(EnPatternIntervalCalculatedMonthly.Value) Then
                    MsgBox("The frequency of month must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
            End If
        Else ' Yearly
            ' A yearly pattern is checked for month and day fields only. No interval is checked,
            ' and GetRecurrence writes none for yearly patterns.
            If GPatternType_Yearly.Value = Nothing Then
                MsgBox("The day of year must be specified. To cancel the recurrence select None.", , Security.Title)
                Return False
            End If
            If GPatternType_Yearly.Value = "Every" Then
                If CMMonthOfYearExplicitYearly.Value Is Nothing Then
                    MsgBox("The frequency of month must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
                If Not IsNumber(EnPatternDayOfMonthYearly.Value) Then
                    MsgBox("The day of month must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
            Else
                If CMOccurrenceOfDayInMonthYearly.Value Is Nothing Then
                    MsgBox("The day of week must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
                If CMDayOfWeekYearly.Value Is Nothing Then
                    MsgBox("The day of week must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
                If CMMonthOfYearCalculatedYearly.Value Is Nothing Then
                    MsgBox("The month must be specified. To cancel the recurrence select None.", , Security.Title)
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes the controls into Recurrence and returns True, or returns False with Recurrence
    ''' unchanged when validation fails. Otherwise it creates a recurrence if none came in, sets the
    ''' range limit, and returns as soon as the branch for the chosen frequency has set its pattern
    ''' fields. Fields used only by other frequencies keep their earlier values.
    ''' </summary>
    Private Function GetRecurrence() As Boolean
        ' check GetRecurrence
        If Not ValidRecurrence() Then
            Return False
        End If

        ' get the recurrence
        If GPatternFrequency.Value = "None" Then
            ' "None" drops the recurrence entirely rather than editing it.
            Recurrence = Nothing
            Return True
        End If

        ' get range
        If Recurrence Is Nothing Then
            ' A new recurrence starts at StartDate and lasts EndDate minus StartDate. For example,
            ' 09:00 to 10:30 gives a duration of 1:30.
            Recurrence = New Infragistics.Win.UltraWinSchedule.AppointmentRecurrence
            Recurrence.RangeStartDate = StartDate
            Recurrence.OccurrenceStartTime = StartDate
            Recurrence.OccurrenceDuration = New System.TimeSpan(EndDate.Subtract(StartDate).Ticks)
            Recurrence.RangeEndDate = StartDate.AddYears(1) ' default to one year
            ' Day 1 and month 1 are starting values; only the explicit monthly and yearly branches
            ' replace them. RangeEndDate likewise stays one year out unless "End by" overwrites
            ' it.
            Recurrence.PatternDayOfMonth = 1
            Recurrence.PatternMonthOfYear = 1
        End If

        ' A value matching none of the three strings leaves RangeLimit as it was.
        If GRangeLimit.Value = "No End Date" Then
            Recurrence.RangeLimit = Infragistics.Win.UltraWinSchedule.RecurrenceRangeLimit.NoLimit
        ElseIf GRangeLimit.Value = "End after" Then
            Recurrence.RangeLimit = Infragistics.Win.UltraWinSchedule.RecurrenceRangeLimit.LimitByNumberOfOccurrences
            ' ValidRecurrence has already confirmed this entry holds a number.
            Recurrence.RangeMaxOccurrences = EnRangeMaxOccurrences.Value
        ElseIf GRangeLimit.Value = "End by" Then
            Recurrence.RangeLimit = Infragistics.Win.UltraWinSchedule.RecurrenceRangeLimit.LimitByDate
            Recurrence.RangeEndDate = CmEndDateRange.Value
        End If

        ' get pattern
        If GPatternFrequency.Value = "Daily" Then
            Recurrence.PatternFrequency = Infragistics.Win.UltraWinSchedule.RecurrencePatternFrequency.Daily
            ' "Every" sets all days plus the interval. Any other value sets the weekdays mask and
            ' leaves PatternInterval as it was.
            If GPatternDaysOfWeek_Daily.Value = "Every" Then
                Recurrence.PatternDaysOfWeek = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.AllDays
                Recurrence.PatternInterval = EnPatternIntervalDaily.Value
            Else ' every weekday
                Recurrence.PatternDaysOfWeek = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Weekdays
            End If
            Return True
        End If
        If GPatternFrequency.Value = "Weekly" Then
            Recurrence.PatternFrequency = Infragistics.Win.UltraWinSchedule.RecurrencePatternFrequency.Weekly
            Recurrence.PatternInterval = EnPatternIntervalWeekly.Value
            ' Each checkbox adds its day's bit.
            Dim DayMask As Long = 0
            ' Sunday is assigned rather than added because DayMask is still 0 here. Each day value
            ' is a distinct bit, so adding each checked day once gives the same mask as a bitwise
            ' Or. For example, Monday and Friday checked give Monday Or Friday, which
            ' PopulateRecurrence decodes back with And.
            If CBSunday.Checked Then DayMask = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Sunday
            If CBMonday.Checked Then DayMask += Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Monday
            If CBTuesday.Checked Then DayMask += Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Tuesday
            If CBWednesday.Checked Then DayMask += Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Wednesday
            If CBThursday.Checked Then DayMask += Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Thursday
            If CBFriday.Checked Then DayMask += Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Friday
            If CBSaturday.Checked Then DayMask += Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Saturday
            Recurrence.PatternDaysOfWeek = DayMask
            Return True
        End If
        If GPatternFrequency.Value = "Monthly" Then
            Recurrence.PatternFrequency = Infragistics.Win.UltraWinSchedule.RecurrencePatternFrequency.Monthly
            ' As in ValidRecurrence, any value other than "Day" takes the calculated branch.
            If GPatternType_Monthly.Value = "Day" Then
                Recurrence.PatternType = Infragistics.Win.UltraWinSchedule.RecurrencePatternType.Explicit
                Recurrence.PatternDayOfMonth = EnPatternDayOfMonthMonthly.Value
                Recurrence.PatternInterval = EnPatternIntervalExplicitMonthly.Value
            Else
                Recurrence.PatternType = Infragistics.Win.UltraWinSchedule.RecurrencePatternType.Calculated
                ' The combo's Value is the enum item data, so CInt turns it back into the enum's
                ' number.
                Recurrence.PatternOccurrenceOfDayInMonth = CInt(CMOccurrenceOfDayInMonthMonthly.Value)
                Recurrence.PatternDaysOfWeek = CInt(CMDayOfWeekMonthly.Value)
                Recurrence.PatternInterval = EnPatternIntervalCalculatedMonthly.Value
            End If
            Return True
        End If
        Recurrence.PatternFrequency = Infragistics.Win.UltraWinSchedule.RecurrencePatternFrequency.Yearly
        If GPatternType_Yearly.Value = "Every" Then
            Recurrence.PatternType = Infragistics.Win.UltraWinSchedule.RecurrencePatternType.Explicit
            ' For example, "March" at index 2 gives month 3. Yearly patterns keep whatever
            ' PatternInterval held before.
            Recurrence.PatternMonthOfYear = CMMonthOfYearExplicitYearly.SelectedIndex + 1
            Recurrence.PatternDayOfMonth = EnPatternDayOfMonthYearly.Value
        Else
            Recurrence.PatternType = Infragistics.Win.UltraWinSchedule.RecurrencePatternType.Calculated
            Recurrence.PatternOccurrenceOfDayInMonth = CInt(CMOccurrenceOfDayInMonthYearly.Value)
            Recurrence.PatternDaysOfWeek = CInt(CMDayOfWeekYearly.Value)
            Recurrence.PatternMonthOfYear = CMMonthOfYearCalculatedYearly.SelectedIndex + 1
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies Recurrence into the controls, the reverse of GetRecurrence. With no recurrence it
    ''' preselects "Weekly", sets the end date picker to now and shows a placeholder, leaving other
    ''' controls as designed. Otherwise it maps the range limit and pattern onto the same option
    ''' strings GetRecurrence compares against, so renaming an option must be done in both places.
    ''' It ends by refreshing the description.
    ''' </summary>
    Private Sub PopulateRecurrence()
        If Recurrence Is Nothing Then
            GPatternFrequency.Value = "Weekly"
            CmEndDateRange.Value = Now
            LApptText.Text = "<Not Determined>"
            Exit Sub
        End If

        ' get pattern range
        If Recurrence.RangeLimit = Infragistics.Win.UltraWinSchedule.RecurrenceRangeLimit.NoLimit Then
            ' A RangeLimit other than these three leaves GRangeLimit untouched.
            GRangeLimit.Value = "No End Date"
        ElseIf Recurrence.RangeLimit = Infragistics.Win.UltraWinSchedule.RecurrenceRangeLimit.LimitByNumberOfOccurrences Then
            GRangeLimit.Value = "End after"
            EnRangeMaxOccurrences.Value = Recurrence.RangeMaxOccurrences
        ElseIf Recurrence.RangeLimit = Infragistics.Win.UltraWinSchedule.RecurrenceRangeLimit.LimitByDate Then
            GRangeLimit.Value = "End by"
            CmEndDateRange.Value = Recurrence.RangeEndDate
        End If

        'Get pattern
        If Recurrence.PatternFrequency = Infragistics.Win.UltraWinSchedule.RecurrencePatternFrequency.Daily Then
            GPatternFrequency.Value = "Daily"
            ' Any other day mask, including one with Saturday or Sunday added, is shown as an
            ' "Every" interval instead.
            If Recurrence.PatternDaysOfWeek = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Weekdays Then
                GPatternDaysOfWeek_Daily.Value = "Every weekday"
            Else
                GPatternDaysOfWeek_Daily.Value = "Every"
                EnPatternIntervalDaily.Value = Recurrence.PatternInterval
            End If

        ElseIf Recurrence.PatternFrequency = Infragistics.Win.UltraWinSchedule.RecurrencePatternFrequency.Weekly Then
            GPatternFrequency.Value = "Weekly"
            EnPatternIntervalWeekly.Value = Recurrence.PatternInterval
            Dim PatternDays As Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek = Recurrence.PatternDaysOfWeek
            ' Each day's bit is tested with And and only ever sets a box to True. A mask of Monday
            ' Or Wednesday, for example, checks just those two boxes.
            If (PatternDays And Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Sunday) = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Sunday Then CBSunday.Checked = True
            If (PatternDays And Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Monday) = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Monday Then CBMonday.Checked = True
            If (PatternDays And Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Tuesday) = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Tuesday Then CBTuesday.Checked = True
            If (PatternDays And Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Wednesday) = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Wednesday Then CBWednesday.Checked = True
            If (PatternDays And Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Thursday) = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Thursday Then CBThursday.Checked = True
            If (PatternDays And Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Friday) = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Friday Then CBFriday.Checked = True
            If (PatternDays And Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Saturday) = Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek.Saturday Then CBSaturday.Checked = True

        ElseIf Recurrence.PatternFrequency = Infragistics.Win.UltraWinSchedule.RecurrencePatternFrequency.Monthly Then
            GPatternFrequency.Value = "Monthly"
            If Recurrence.PatternType = Infragistics.Win.UltraWinSchedule.RecurrencePatternType.Calculated Then
                GPatternType_Monthly.Value = "The"
                ' Assigning an enum value selects the item whose data matches, as added in
                ' PopulateCombos. A combined mask matches only if it equals one of the three
                ' grouped items exactly.
                CMOccurrenceOfDayInMonthMonthly.Value = Recurrence.PatternOccurrenceOfDayInMonth
                CMDayOfWeekMonthly.Value = Recurrence.PatternDaysOfWeek
                EnPatternIntervalCalculatedMonthly.Value = Recurrence.PatternInterval
            Else
                GPatternType_Monthly.Value = "Day"
                EnPatternDayOfMonthMonthly.Value = Recurrence.PatternDayOfMonth
                EnPatternIntervalExplicitMonthly.Value = Recurrence.PatternInterval
            End If

        ElseIf Recurrence.PatternFrequency = Infragistics.Win.UltraWinSchedule.RecurrencePatternFrequency.Yearly Then
            GPatternFrequency.Value = "Yearly"
            If Recurrence.PatternType = Infragistics.Win.UltraWinSchedule.RecurrencePatternType.Calculated Then
                GPatternType_Yearly.Value = "The"
                CMOccurrenceOfDayInMonthYearly.Value = Recurrence.PatternOccurrenceOfDayInMonth
                CMDayOfWeekYearly.Value = Recurrence.PatternDaysOfWeek
                ' Reverse of SelectedIndex + 1: month 12 selects index 11.
                CMMonthOfYearCalculatedYearly.SelectedIndex = Recurrence.PatternMonthOfYear - 1
            Else ' explicit
                GPatternType_Yearly.Value = "Every"
                CMMonthOfYearExplicitYearly.SelectedIndex = Recurrence.PatternMonthOfYear - 1
                EnPatternDayOfMonthYearly.Value = Recurrence.PatternDayOfMonth
            End If
        End If
        ' Reached only when Recurrence exists, since GetRecurrenceText reads it directly.
        GetRecurrenceText()
    End Sub

    ''' <summary>
    ''' Validates first, so an invalid form shows its message and stays open. GetRecurrence
    ''' validates again, and only a True result closes the dialog with OK.
    ''' </summary>
    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        If Not ValidRecurrence() Then Exit Sub
        If GetRecurrence() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes without calling GetRecurrence, so Recurrence keeps whatever it held, including
    ''' changes from an earlier Get Description click.
    ''' </summary>
    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the rule text for Recurrence. For a count-limited rule it wraps a new Appointment from
    ''' StartDate to EndDate in a CAppointment, gives it a fresh recurrence initialised from
    ''' Recurrence, and asks CAppointment for the text. Every other limit uses the library's
    ''' Description.
    ''' </summary>
    Private Sub GetRecurrenceText()
        If Recurrence.RangeLimit = Infragistics.Win.UltraWinSchedule.RecurrenceRangeLimit.LimitByNumberOfOccurrences Then
            Dim cAppt As New CAppointment(New Infragistics.Win.UltraWinSchedule.Appointment(StartDate, EndDate), DialogStatus.NEW_DLG)
            cAppt.Recurrence = New Infragistics.Win.UltraWinSchedule.AppointmentRecurrence
            cAppt.Recurrence.InitializeFrom(Recurrence, False)
            LApptText.Text = cAppt.GetRecurrenceText(Recurrence)
        Else
            LApptText.Text = Recurrence.Description
        End If
    End Sub

    ''' <summary>
    ''' Writes the controls into Recurrence right away, so the preview reflects current edits. The
    ''' field keeps those edits even if the dialog is then cancelled.
    ''' </summary>
    Private Sub PBGetDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBGetDescription.Click
        If Not ValidRecurrence() Then Exit Sub
        GetRecurrence()
        GetRecurrenceText()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        ' Opens the schedule management topic from the help file at HelpPath.
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_schedule_manage.html")
    End Sub
End Class
