' Recolors schedule control elements just before the control paints them, as a draw filter the
' control consults for each element. GetPhasesToFilter opts in day cells, day numbers, single-day
' appointments and day-view time slots. DrawElement asks GetDate for the date or time each element
' shows and hands it to InitAppearance, which edits the element's appearance data and then lets
' normal drawing go on. Time slots are shaded by IsWorkingHour, which loads practitioner hours
' into the shared DsHours recordset once and rescans it for every slot. Each method traps its own
' exceptions and only writes them to the debug output.
Option Explicit On 

Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win
Imports Infragistics.Shared

Public Class CScheduleDrawFilter
    Implements Infragistics.Win.IUIElementDrawFilter

    ''' <summary>
    ''' Every element type accepted here must also be handled by GetDate and InitAppearance, since
    ''' DrawElement runs both for it.
    ''' </summary>
    Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
        Try
            If TypeOf drawParams.Element Is MonthViewMulti.DayUIElement Or TypeOf drawParams.Element Is MonthViewSingle.DayNumberUIElement Or TypeOf drawParams.Element Is WeekView.DayNumberUIElement Then
                Return DrawPhase.BeforeDrawElement
            ElseIf TypeOf drawParams.Element Is MonthViewSingle.DayUIElement Then
                Return DrawPhase.BeforeDrawElement
            ElseIf TypeOf drawParams.Element Is WeekView.DayUIElement Then
                Return DrawPhase.BeforeDrawElement
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewSingle.SingleDayAppointmentUIElement Then
                Return DrawPhase.BeforeDrawElement
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.DayView.TimeSlotUIElement Then
                Return DrawPhase.BeforeDrawElement
            End If
            ' Elements of any other type get no callback, so they keep their default look.
            Return DrawPhase.None
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Function

    Public Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
        Try

            Dim dt As DateTime = GetDate(drawParams.Element)
            InitAppearance(drawParams, dt)
            ' False lets the control draw the element as usual, now using the appearance values
            ' changed above; on an exception the function also ends with False, the Boolean
            ' default.
            Return False

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Picks colors by element kind: time slots by working hours, appointments by bar color, and
    ''' day elements by selection and month parity.
    ''' </summary>
    Private Shared Sub InitAppearance(ByRef drawParams As UIElementDrawParams, ByVal dt As Date)

        Try

            If TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.DayView.TimeSlotUIElement Then

                ' Get the time slot element
                Dim timeSlotElem As Infragistics.Win.UltraWinSchedule.DayView.TimeSlotUIElement = drawParams.Element

                ' Get the timeslot object from the element
                Dim timeSlot As Infragistics.Win.UltraWinSchedule.TimeSlot = timeSlotElem.GetContext(GetType(Infragistics.Win.UltraWinSchedule.TimeSlot), True)

                ' Get calender info
                Dim calendarInfo As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo = timeSlot.DayView.CalendarInfo

                ' Get the owner (provider) object which this timeSlot represents
                Dim bHighlight = False
                ' The slot's Owner key is passed on as the practitioner code looked up in
                ' PractitionerHours.
                Dim owner As Infragistics.Win.UltraWinSchedule.Owner = timeSlotElem.GetContext(GetType(Infragistics.Win.UltraWinSchedule.Owner), True)

                If bHighlight Then
                    Exit Sub
                End If

                ' Return if owner.Key is not numeric
                If Not IsNumber(owner.Key) Then
                    Exit Sub
                End If

                ' Don't alter highlighted times
                If Not timeSlotElem.SelectableItem Is Nothing AndAlso timeSlotElem.SelectableItem.IsSelected Then

                Else
                    ' Draw the appropriate colors
                    If IsWorkingHour(dt, calendarInfo, owner.Key) Then
                        ' Working time keeps the owner's normal day color.
                        drawParams.AppearanceData.BackColor = owner.DayAppearance.BackColor
                    Else
                        ' Non-working time is drawn as a backward-diagonal hatch of gray over the
                        ' owner's non-working-hour color.
                        drawParams.AppearanceData.BackColor = Color.Gray
                        drawParams.AppearanceData.BackColor2 = owner.NonWorkingHourTimeSlotAppearance.BackColor
                        drawParams.AppearanceData.BackHatchStyle = BackHatchStyle.BackwardDiagonal
                    End If

                End If

            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewSingle.SingleDayAppointmentUIElement Then
                ' dt is not used on this branch; GetDate does not recognise appointment elements
                ' and yields Date.MinValue for them.
                Dim appointmentElement = CType(drawParams.Element, Infragistics.Win.UltraWinSchedule.MonthViewSingle.SingleDayAppointmentUIElement)
                Dim appointment = appointmentElement.Appointment
                drawParams.AppearanceData.BackColor = appointment.BarColor
            Else

                Dim element = drawParams.Element
                Dim bIsDayNumber As Boolean = TypeOf element Is MonthViewSingle.DayNumberUIElement Or TypeOf element Is WeekView.DayNumberUIElement
                ' Months alternate colors relative to today's month: with today in March, April
                ' gives 0 <> 1, so True (BlanchedAlmond), and May gives 1 = 1, so False
                ' (LightGoldenrodYellow).
                Dim bIsOddMonth As Boolean = ((dt.Month Mod 2) <> (DateTime.Today.Month Mod 2))

                ' Only day numbers and multi-month day cells get the selection look; a selected
                ' single-month day cell falls through to the month colors.
                If Not drawParams.Element.SelectableItem Is Nothing AndAlso drawParams.Element.SelectableItem.IsSelected AndAlso (bIsDayNumber Or TypeOf element Is MonthViewMulti.DayUIElement) Then
                    drawParams.AppearanceData.ForeColor = SystemColors.HighlightText
                    ' Alpha 200 makes the highlight slightly translucent.
                    drawParams.AppearanceData.BackColor = Color.FromArgb(200, SystemColors.Highlight)
                    Exit Sub
                End If

                drawParams.AppearanceData.ForeColor = Color.Black
                If bIsOddMonth Then
                    drawParams.AppearanceData.BackColor = Color.BlanchedAlmond
                Else
                    drawParams.AppearanceData.BackColor = Color.LightGoldenrodYellow
                End If

            End If



        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Tells whether the time of dt lies inside any of the practitioner's hour ranges for that
    ''' weekday; an exception also yields False, the Boolean default.
    ''' </summary>
    Private Shared Function IsWorkingHour(ByVal dt As DateTime, ByVal calInfo As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo, ByVal PractitionerCode As Integer) As Boolean

        Try

            Dim dow As Infragistics.Win.UltraWinSchedule.DayOfWeek = calInfo.DaysOfWeek(dt.DayOfWeek)
            Dim EndTime As Date
            Dim StartTime As Date
            ' The first call loads every practitioner's hours sorted by code and day; later calls
            ' reuse those rows and rewind to the start.
            If DsHours Is Nothing Then
                DsHours = New CADORecordset
                Dim strSql As String
                strSql = "Select PractitionerCode, WorkDay, StartHour, EndHour from PractitionerHours "
                strSql = strSql & "order by PractitionerCode, WorkDay"
                DsHours.Open(strSql, DB)
            Else : DsHours.MoveFirst()
            End If
            ' Relies on the sort order: this skips to the first row of the wanted practitioner.
            While (Not DsHours.EOF AndAlso DsHours.Fields("PractitionerCode").value <> PractitionerCode)
                DsHours.MoveNext()
            End While
            ' This scan does not check the code, so if the practitioner has no row for the day it
            ' can reach another practitioner's rows; the next loop then fails its code test and
            ' the result is False.
            While Not DsHours.EOF AndAlso DsHours.Fields("WorkDay").value <> dow.DayOfTheWeek
                DsHours.MoveNext()
            End While
            ' Several rows for the same practitioner and day are all tried, so split shifts work.
            While (Not DsHours.EOF AndAlso DsHours.Fields("PractitionerCode").value = PractitionerCode AndAlso DsHours.Fields("WorkDay").value = dow.DayOfTheWeek)
                StartTime = DsHours.Fields("StartHour").value
                EndTime = DsHours.Fields("EndHour").value
                ' Only times of day are compared, and the end is excluded: with 09:00 to 17:00, a
                ' 16:30 slot is working time and a 17:00 slot is not.
                If dt.TimeOfDay >= StartTime.TimeOfDay AndAlso dt.TimeOfDay < EndTime.TimeOfDay Then
                    Return True
                End If
                DsHours.MoveNext()
            End While
            Return False

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns the date an element represents, or the start time of a day-view slot; unknown
    ''' elements and exceptions give Date.MinValue.
    ''' </summary>
    Private Shared Function GetDate(ByVal element As UIElement) As Date

        Try

            If TypeOf element Is MonthViewMulti.DayUIElement Then
                Return DirectCast(element, MonthViewMulti.DayUIElement).Date
            ElseIf TypeOf element Is MonthViewSingle.DayNumberUIElement Then
                ' A day number has no date of its own, so the date comes from the enclosing day
                ' cell.
                Dim dayUIElem = DirectCast(element.GetAncestor(GetType(MonthViewSingle.DayUIElement)), MonthViewSingle.DayUIElement)
                Return dayUIElem.Date
            ElseIf TypeOf element Is MonthViewSingle.DayUIElement Then
                Return DirectCast(element, MonthViewSingle.DayUIElement).Date
            ElseIf TypeOf element Is WeekView.DayNumberUIElement Then
                Dim weekDayElem = DirectCast(element.GetAncestor(GetType(WeekView.DayUIElement)), WeekView.DayUIElement)
                Return weekDayElem.Date
            ElseIf TypeOf element Is WeekView.DayUIElement Then
                Return DirectCast(element, WeekView.DayUIElement).Date
            ElseIf TypeOf element Is Infragistics.Win.UltraWinSchedule.DayView.TimeSlotUIElement Then
                ' Get the time slot element
                Dim timeSlotElem As Infragistics.Win.UltraWinSchedule.DayView.TimeSlotUIElement = element
                ' Get the timeslot object from the element
                Dim timeSlot As Infragistics.Win.UltraWinSchedule.TimeSlot = timeSlotElem.GetContext(GetType(Infragistics.Win.UltraWinSchedule.TimeSlot), True)
                ' Get the DateTime for this timeSlot
                Dim slotDate = CType(timeSlotElem.Parent.GetContext(GetType(Date), True), Date)
                Dim start = timeSlot.StartTime
                ' The day comes from the parent element and the time from the slot, so a slot
                ' starting at 10:30 maps to that day at 10:30.
                Return slotDate.Date.Add(start.TimeOfDay)
            End If
            ' DrawElement passes this value on unchanged, and only the appointment branch, which
            ' ignores dt, receives it there.
            Return Date.MinValue

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Function

End Class
