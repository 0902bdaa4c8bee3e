' Stand-in for Infragistics' UltraWinSchedule views: UltraDayView (owners side by side, time slots),
' UltraWeekView, UltraMonthViewSingle, UltraMonthViewMulti and UltraCalendarLook, drawn plainly as trees of
' UI elements that the program's draw and creation filters see. Written from this program's calls; not the
' vendor's code.
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinSchedule

    ''' <summary>
    ''' This class has no members at all, so assigning it to a view's CalendarLook changes nothing
    ''' in how the views draw. The library's UltraCalendarLook carries shared appearance and
    ''' view-style settings for the schedule controls.
    ''' </summary>
    Public Class UltraCalendarLook
        Inherits System.ComponentModel.Component
    End Class

    Friend Class Selection
        Implements ISelectableItem
        Private ReadOnly mSelected As Boolean

        Friend Sub New(selected As Boolean)
            mSelected = selected
        End Sub

        Public ReadOnly Property IsSelected As Boolean Implements ISelectableItem.IsSelected
            Get
                Return mSelected
            End Get
        End Property
    End Class

    ' An element of a schedule view: its context, colours and text; its children are given when it is built.
    Public Class ScheduleUIElement
        Inherits UIElement
        Friend ReadOnly Kids As New List(Of UIElement)
        Friend Back, Back2, Fore, Border, Strip As Color
        Friend Hatch As BackHatchStyle
        Friend Text As String
        Friend Thick, Bold As Boolean
        Friend Flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine

        Friend Sub New(parent As UIElement, context As Object, r As Rectangle, Optional text As String = Nothing)
            MyBase.New(parent)
            Me.Context = context
            Rect = r
            Me.Text = text
            Dim p = TryCast(parent, ScheduleUIElement)
            If p IsNot Nothing Then p.Kids.Add(Me)
        End Sub

        Friend Function Centered() As ScheduleUIElement
            Flags = Flags Or TextFormatFlags.HorizontalCenter
            Return Me
        End Function

        Protected Overrides Sub PositionChildElements()
            ChildElements.AddRange(Kids)
        End Sub

        Protected Overrides Sub InitAppearance(ByRef a As AppearanceData)
            a.BackColor = Back : a.BackColor2 = Back2 : a.ForeColor = Fore : a.BorderColor = Border : a.BackHatchStyle = Hatch
        End Sub

        Protected Overrides Sub DrawSelf(ByRef p As UIElementDrawParams)
            MyBase.DrawSelf(p)
            Dim g = p.Graphics
            If Not Strip.IsEmpty Then
                Using b As New SolidBrush(Strip)
                    g.FillRectangle(b, Rect.X, Rect.Y, 5, Rect.Height)
                End Using
            End If
            If Thick Then g.DrawRectangle(Pens.Black, Rect.X + 1, Rect.Y + 1, Rect.Width - 3, Rect.Height - 3)
            If String.IsNullOrEmpty(Text) Then Return
            Dim f = If(Control Is Nothing, SystemFonts.DefaultFont, Control.Font)
            Using font As New Font(f, If(Bold, FontStyle.Bold, FontStyle.Regular))
                TextRenderer.DrawText(g, Text, font, Rectangle.Inflate(Rect, -2, 0), If(p.AppearanceData.ForeColor.IsEmpty, SystemColors.ControlText, p.AppearanceData.ForeColor), Flags)
            End Using
        End Sub

        ' Dresses the element as appointment a: its colours, its bar on the left, its text as a child text element.
        Friend Function AsAppointment(a As Appointment, selected As Boolean, withBar As Boolean, caption As String) As ScheduleUIElement
            Back = If(a.Appearance.BackColor.IsEmpty, Color.White, a.Appearance.BackColor)
            Back2 = a.Appearance.BackColor2
            Hatch = a.Appearance.BackHatchStyle
            Border = Color.DimGray
            Thick = selected
            If withBar Then Strip = If(a.BarColor.IsEmpty, Color.SteelBlue, a.BarColor)
            Dim left = If(withBar, 6, 2)
            Kids.Add(New TextUIElement(Me, caption) With {.Rect = New Rectangle(Rect.X + left, Rect.Y + 1, Math.Max(0, Rect.Width - left - 2), Math.Max(0, Rect.Height - 2))})
            Return Me
        End Function
    End Class

    Namespace DayView
        Public Class TimeSlotUIElement
            Inherits ScheduleUIElement
            Friend Sub New(parent As UIElement, context As Object, r As Rectangle)
                MyBase.New(parent, context, r)
            End Sub
        End Class

        Public Class HeadingAreaUIElement
            Inherits ScheduleUIElement
            Friend Sub New(parent As UIElement, r As Rectangle, text As String)
                MyBase.New(parent, Nothing, r, text)
            End Sub
        End Class
    End Namespace

    Namespace WeekView
        Public Class DayUIElement
            Inherits ScheduleUIElement
            Friend Sub New(parent As UIElement, d As Date, r As Rectangle)
                MyBase.New(parent, d, r)
            End Sub

            Public ReadOnly Property [Date] As Date
                Get
                    Return CDate(Context)
                End Get
            End Property
        End Class

        Public Class DayNumberUIElement
            Inherits ScheduleUIElement
            Friend Sub New(parent As UIElement, r As Rectangle, text As String)
                MyBase.New(parent, Nothing, r, text)
            End Sub
        End Class
    End Namespace

    Namespace MonthViewSingle
        Public Class DayUIElement
            Inherits ScheduleUIElement
            Friend Sub New(parent As UIElement, d As Date, r As Rectangle)
                MyBase.New(parent, d, r)
            End Sub

            Public ReadOnly Property [Date] As Date
                Get
                    Return CDate(Context)
                End Get
            End Property
        End Class

        Public Class DayNumberUIElement
            Inherits ScheduleUIElement
            Friend Sub New(parent As UIElement, r As Rectangle, text As String)
                MyBase.New(parent, Nothing, r, text)
            End Sub
        End Class

        Public Class AppointmentUIElement
            Inherits ScheduleUIElement
            Friend Sub New(parent As UIElement, a As Appointment, r As Rectangle)
                MyBase.New(parent, a, r)
            End Sub

            Public ReadOnly Property Appointment As Appointment
                Get
                    Return CType(Context, Appointment)
                End Get
            End Property
        End Class

        Public Class SingleDayAppointmentUIElement
            Inherits AppointmentUIElement
            Friend Sub New(parent As UIElement, a As Appointment, r As Rectangle)
                MyBase.New(parent, a, r)
            End Sub
        End Class
    End Namespace

    Namespace MonthViewMulti
        Public Enum MonthViewMultiAction
            IncreaseNumberOfWeeks
            DecreaseNumberOfWeeks
        End Enum

        Public Class DayUIElement
            Inherits ScheduleUIElement
            Friend Sub New(parent As UIElement, d As Date, r As Rectangle)
                MyBase.New(parent, d, r, d.Day.ToString)
            End Sub

            Public ReadOnly Property [Date] As Date
                Get
                    Return CDate(Context)
                End Get
            End Property
        End Class
    End Namespace

    ' What the views share: the calendar they show, the element tree (rebuilt after every change and handed to
    ' the creation filter, drawn through the draw filter), hit-testing, selection, dragging and double-click.
    Public MustInherit Class ScheduleViewBase
        Inherits Control
        Private mInfo As UltraCalendarInfo
        Private mRoot As ScheduleUIElement
        Private mDrag As Appointment
        Private mDown As Point
        Private mDragging As Boolean
        Private mEdge As Integer
        Public Property DrawFilter As IUIElementDrawFilter
        Public Property CreationFilter As IUIElementCreationFilter
        Public Property CalendarLook As UltraCalendarLook

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
        End Sub

        Public Property CalendarInfo As UltraCalendarInfo
            Get
                Return mInfo
            End Get
            Set(value As UltraCalendarInfo)
                If mInfo IsNot Nothing Then RemoveHandler mInfo.DisplayChanged, AddressOf InfoChanged
                mInfo = value
                If mInfo IsNot Nothing Then AddHandler mInfo.DisplayChanged, AddressOf InfoChanged
                Rebuild()
            End Set
        End Property

        Private Sub InfoChanged(sender As Object, e As EventArgs)
            If IsHandleCreated AndAlso InvokeRequired Then
                BeginInvoke(New MethodInvoker(AddressOf Rebuild))
            Else
                Rebuild()
            End If
        End Sub

        Friend Sub Rebuild()
            mRoot = Nothing
            Invalidate()
        End Sub

        Protected MustOverride Sub Build(root As ScheduleUIElement, info As UltraCalendarInfo)

        Friend ReadOnly Property RootElement As ScheduleUIElement
            Get
                If mRoot Is Nothing OrElse mRoot.Rect <> ClientRectangle Then
                    Dim r As New ScheduleUIElement(Nothing, Nothing, ClientRectangle)
                    r.Control = Me
                    If mInfo IsNot Nothing Then Build(r, mInfo)
                    r.VerifyChildElements(CreationFilter)
                    mRoot = r
                End If
                Return mRoot
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            RootElement.Draw(e.Graphics, DrawFilter)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Rebuild()
        End Sub

        ' A heading cell.
        Friend Shared Function Cell(parent As UIElement, r As Rectangle, text As String) As ScheduleUIElement
            Return New ScheduleUIElement(parent, Nothing, r, text) With {.Back = SystemColors.Control, .Border = SystemColors.ControlDark}.Centered
        End Function

        Friend Function ContextAt(p As Point, t As Type) As Object
            Dim el = RootElement.ElementFromPoint(p)
            Return If(el Is Nothing, Nothing, el.GetContext(t, True))
        End Function

        Public Function GetAppointmentFromPoint(p As Point) As Appointment
            Return CType(ContextAt(p, GetType(Appointment)), Appointment)
        End Function

        Public Function GetDayFromPoint(p As Point) As CalendarDay
            Dim d = ContextAt(p, GetType(Date))
            Return If(d Is Nothing OrElse mInfo Is Nothing, Nothing, mInfo.GetDay(CDate(d), True))
        End Function

        Public Function GetTimeSlotFromPoint(p As Point) As TimeSlot
            Return CType(ContextAt(p, GetType(TimeSlot)), TimeSlot)
        End Function

        ' The appointments of day d whose owner is shown (all of them when no owner is).
        Friend Function DayAppointments(d As Date, Optional owner As Owner = Nothing) As List(Of Appointment)
            Dim shown = mInfo.Owners.mList.Where(Function(o) o.Visible).Select(Function(o) o.Key).ToList
            Return mInfo.GetAppointmentsInRange(d, d.AddDays(1), owner).mList.Where(
                Function(a) a.mStart < d.AddDays(1) AndAlso (owner IsNot Nothing OrElse shown.Count = 0 OrElse shown.Contains(a.Owner.Key))).ToList
        End Function

        Friend Function IsSelected(a As Appointment) As Boolean
            Return mInfo.SelectedAppointments.Contains(a)
        End Function

        Friend Sub ActivateDay(d As Date)
            mInfo.mSelectedDays.Clear()
            mInfo.GetDay(d, True).Selected = True
            mInfo.GetDay(d, True).Activated = True
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button <> MouseButtons.Left OrElse mInfo Is Nothing OrElse RootElement.ClickAt(e.Location) Then Return
            mDown = e.Location
            mDragging = False
            mDrag = GetAppointmentFromPoint(e.Location)
            mEdge = EdgeAt(e.Location)
            mInfo.SelectedAppointments.SetOnly(mDrag)
            If mDrag Is Nothing Then ClickEmpty(e.Location, (ModifierKeys And Keys.Shift) <> 0)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button = MouseButtons.None AndAlso mInfo IsNot Nothing Then Cursor = If(EdgeAt(e.Location) = 0, Cursors.Default, Cursors.SizeNS)
            If e.Button <> MouseButtons.Left OrElse mInfo Is Nothing Then Return
            If mDrag Is Nothing Then
                ClickEmpty(e.Location, True)
            ElseIf Not mDragging AndAlso (Math.Abs(e.X - mDown.X) > 4 OrElse Math.Abs(e.Y - mDown.Y) > 4) Then
                mDragging = True
                Cursor = If(mEdge = 0, Cursors.SizeAll, Cursors.SizeNS)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If mDragging Then
                Cursor = Cursors.Default
                If mEdge = 0 Then Drop(mDrag, mDown, e.Location) Else Stretch(mDrag, mEdge, mDown, e.Location)
            End If
            mDragging = False
            mDrag = Nothing
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If mInfo Is Nothing Then Return
            Dim p = PointToClient(MousePosition)
            Dim a = GetAppointmentFromPoint(p)
            If a IsNot Nothing Then
                mInfo.DisplayAppointmentDialog(a)
            Else
                NewAt(p)
            End If
        End Sub

        ' F2 asks to edit the selected appointment's text in place; the program refuses, so no editor follows.
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse e.KeyCode <> Keys.F2 OrElse mInfo Is Nothing OrElse mInfo.ActiveAppointment Is Nothing Then Return
            RaiseEdit(mInfo.ActiveAppointment)
        End Sub

        Protected MustOverride Sub RaiseEdit(a As Appointment)

        ' A press (extend: a drag or shift-press) where there is no appointment.
        Protected Overridable Sub ClickEmpty(p As Point, extend As Boolean)
            Dim d = ContextAt(p, GetType(Date))
            If d IsNot Nothing AndAlso Not extend Then ActivateDay(CDate(d))
        End Sub

        ' Dropping moves the appointment to the day under the pointer, at the same time of day.
        Protected Overridable Sub Drop(a As Appointment, fromPoint As Point, toPoint As Point)
            Dim d = ContextAt(toPoint, GetType(Date))
            If d Is Nothing Then Return
            Dim s = CDate(d).Add(a.StartDateTime.TimeOfDay)
            a.MoveTo(s, s + (a.EndDateTime - a.StartDateTime), Nothing)
        End Sub

        ' The edge of an appointment at p that a drag stretches (-1 its top, 1 its bottom); 0 where a drag moves it.
        Protected Overridable Function EdgeAt(p As Point) As Integer
            Return 0
        End Function

        Protected Overridable Sub Stretch(a As Appointment, edge As Integer, fromPoint As Point, toPoint As Point)
        End Sub

        ' A double-click on an empty day asks for a new all-day appointment there.
        Protected Overridable Sub NewAt(p As Point)
            Dim d = ContextAt(p, GetType(Date))
            If d IsNot Nothing Then mInfo.DisplayAppointmentDialog(CDate(d), CDate(d).AddDays(1), True)
        End Sub
    End Class

    ' One day (the active one), a column per visible owner, half-hour time slots.
    Public Class UltraDayView
        Inherits ScheduleViewBase
        Private Const HeadH = 24, OwnerH = 20, TimeW = 56, SlotH = 20
        Private ReadOnly mSlots As TimeSlot()
        Private ReadOnly mScroll As New VScrollBar With {.Dock = DockStyle.Right, .Maximum = 47}
        Private mSelKey As String, mSelDate As Date, mSelFrom, mSelTo As Integer
        Public Event BeforeAppointmentEdited As EventHandler(Of CancelableAppointmentEventArgs)

        Public Sub New()
            mSlots = Enumerable.Range(0, 48).Select(Function(i) New TimeSlot(Me, TimeSpan.FromMinutes(30 * i), TimeSpan.FromMinutes(30))).ToArray
            Controls.Add(mScroll)
            mScroll.Value = 16
            AddHandler mScroll.ValueChanged, Sub() Rebuild()
        End Sub

        Public ReadOnly Property TimeSlots As TimeSlot()
            Get
                Return mSlots
            End Get
        End Property

        Private ReadOnly Property VisibleSlots As Integer
            Get
                Return Math.Max(1, Math.Min(48, (ClientSize.Height - HeadH - OwnerH) \ SlotH))
            End Get
        End Property

        Public Property FirstVisibleTimeSlot As TimeSlot
            Get
                Return mSlots(mScroll.Value)
            End Get
            Set(value As TimeSlot)
                Dim i = Array.IndexOf(mSlots, value)
                If i >= 0 Then mScroll.Value = Math.Min(i, 48 - mScroll.LargeChange)
            End Set
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            mScroll.LargeChange = VisibleSlots
            If mScroll.Value > 48 - VisibleSlots Then mScroll.Value = 48 - VisibleSlots
            MyBase.OnResize(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            mScroll.Value = Math.Max(0, Math.Min(48 - VisibleSlots, mScroll.Value - Math.Sign(e.Delta) * 3))
        End Sub

        Public Function GetVisibleDayFromPoint(p As Point) As CalendarDay
            Return GetDayFromPoint(p)
        End Function

        Public Function GetOwnerFromPoint(p As Point) As Owner
            Return CType(ContextAt(p, GetType(Owner)), Owner)
        End Function

        Protected Overrides Sub RaiseEdit(a As Appointment)
            RaiseEvent BeforeAppointmentEdited(Me, New CancelableAppointmentEventArgs(a))
        End Sub

        Protected Overrides Sub Build(root As ScheduleUIElement, info As UltraCalendarInfo)
            Dim d = info.mActiveDate
            Dim w = ClientSize.Width - mScroll.Width, h = ClientSize.Height
            Dim n = VisibleSlots, first = mScroll.Value, top = HeadH + OwnerH
            Dim heading = New DayView.HeadingAreaUIElement(root, New Rectangle(0, 0, w, HeadH), d.ToString("D")).Centered
            heading.Back = SystemColors.Control : heading.Border = SystemColors.ControlDark : heading.Bold = True
            For r = 0 To n - 1
                If first + r >= 48 Then Exit For
                Dim t = mSlots(first + r).StartTime
                Cell(root, New Rectangle(0, top + r * SlotH, TimeW, SlotH), If(t.Minute = 0, t.ToString("h tt"), ""))
            Next
            Dim owners = info.Owners.mList.Where(Function(o) o.Visible).ToList
            If owners.Count = 0 Then owners.Add(info.Owners.UnassignedOwner)
            Dim colW = Math.Max(20, (w - TimeW) \ owners.Count)
            For i = 0 To owners.Count - 1
                Dim o = owners(i), x = TimeW + i * colW
                Dim col As New ScheduleUIElement(root, o, New Rectangle(x, HeadH, colW, h - HeadH))
                Cell(col, New Rectangle(x, HeadH, colW, OwnerH), If(o.Name = "", "(Unassigned)", o.Name))
                Dim day As New ScheduleUIElement(col, d, New Rectangle(x, top, colW, n * SlotH))
                For r = 0 To n - 1
                    Dim s = first + r
                    If s >= 48 Then Exit For
                    Dim sel = o.Key = mSelKey AndAlso d = mSelDate AndAlso s >= Math.Min(mSelFrom, mSelTo) AndAlso s <= Math.Max(mSelFrom, mSelTo)
                    Dim work = o.WorkingHourTimeSlotAppearance
                    Dim slot As New DayView.TimeSlotUIElement(day, mSlots(s), New Rectangle(x, top + r * SlotH, colW, SlotH)) With {
                        .Back = If(sel, SystemColors.Highlight, If(work.BackColor.IsEmpty, Color.White, work.BackColor)),
                        .Border = If(work.BorderColor.IsEmpty, Color.Gainsboro, work.BorderColor)}
                    slot.SelectableItem = New Selection(sel)
                Next
                Dim appts = DayAppointments(d, o)
                Dim lanes As New List(Of Date), laneOf As New List(Of Integer)
                For Each a In appts
                    Dim l = lanes.FindIndex(Function(e) e <= a.mStart)
                    If l < 0 Then lanes.Add(a.mEnd) : l = lanes.Count - 1 Else lanes(l) = a.mEnd
                    laneOf.Add(l)
                Next
                Dim lw = Math.Max(10, (colW - 8) \ Math.Max(1, lanes.Count))
                For k = 0 To appts.Count - 1
                    Dim a = appts(k)
                    Dim y1 = top + CInt((Math.Max(0, (a.mStart - d).TotalMinutes) / 30 - first) * SlotH)
                    Dim y2 = top + CInt((Math.Min(1440, (a.mEnd - d).TotalMinutes) / 30 - first) * SlotH)
                    y2 = Math.Max(y2, y1 + 8)
                    If y2 <= top OrElse y1 >= top + n * SlotH Then Continue For
                    y1 = Math.Max(y1, top) : y2 = Math.Min(y2, top + n * SlotH)
                    Dim el As New ScheduleUIElement(day, a, New Rectangle(x + 6 + laneOf(k) * lw, y1, lw - 2, y2 - y1))
                    el.AsAppointment(a, IsSelected(a), True, a.Subject)
                Next
            Next
        End Sub

        ' Pressing (or dragging over) empty slots selects them, in one owner's column.
        Protected Overrides Sub ClickEmpty(p As Point, extend As Boolean)
            Dim slot = GetTimeSlotFromPoint(p), o = GetOwnerFromPoint(p), d = GetDayFromPoint(p)
            If slot Is Nothing OrElse o Is Nothing OrElse d Is Nothing Then Return
            Dim s = Array.IndexOf(mSlots, slot)
            If extend AndAlso o.Key = mSelKey AndAlso d.Date = mSelDate Then
                If s = mSelTo Then Return
                mSelTo = s
            Else
                mSelKey = o.Key : mSelDate = d.Date : mSelFrom = s : mSelTo = s
            End If
            Rebuild()
        End Sub

        ' Dropping moves by whole slots and to the owner of the column under the pointer.
        Protected Overrides Sub Drop(a As Appointment, fromPoint As Point, toPoint As Point)
            Dim steps = CInt(Math.Round((toPoint.Y - fromPoint.Y) / SlotH))
            Dim s = a.StartDateTime.AddMinutes(30 * steps)
            a.MoveTo(s, s + (a.EndDateTime - a.StartDateTime), GetOwnerFromPoint(toPoint))
        End Sub

        ' Within 4 pixels of an appointment's top or bottom a drag stretches it.
        Protected Overrides Function EdgeAt(p As Point) As Integer
            Dim el = RootElement.ElementFromPoint(p)
            While el IsNot Nothing AndAlso Not TypeOf el.Context Is Appointment
                el = el.Parent
            End While
            If el Is Nothing Then Return 0
            Return If(p.Y < el.Rect.Top + 4, -1, If(p.Y >= el.Rect.Bottom - 4, 1, 0))
        End Function

        ' Dropping an edge moves that end by whole slots, unless it would pass the other end.
        Protected Overrides Sub Stretch(a As Appointment, edge As Integer, fromPoint As Point, toPoint As Point)
            Dim m = 30 * CInt(Math.Round((toPoint.Y - fromPoint.Y) / SlotH))
            If edge < 0 AndAlso a.StartDateTime.AddMinutes(m) < a.EndDateTime Then a.StartDateTime = a.StartDateTime.AddMinutes(m)
            If edge > 0 AndAlso a.EndDateTime.AddMinutes(m) > a.StartDateTime Then a.EndDateTime = a.EndDateTime.AddMinutes(m)
        End Sub

        ' A double-click on a free slot asks for a new appointment over the selected slots (or that one).
        Protected Overrides Sub NewAt(p As Point)
            Dim slot = GetTimeSlotFromPoint(p), o = GetOwnerFromPoint(p), d = GetDayFromPoint(p)
            If slot Is Nothing OrElse d Is Nothing Then Return
            Dim s = Array.IndexOf(mSlots, slot), a = s, b = s
            If o IsNot Nothing AndAlso o.Key = mSelKey AndAlso d.Date = mSelDate AndAlso s >= Math.Min(mSelFrom, mSelTo) AndAlso s <= Math.Max(mSelFrom, mSelTo) Then
                a = Math.Min(mSelFrom, mSelTo) : b = Math.Max(mSelFrom, mSelTo)
            End If
            CalendarInfo.DisplayAppointmentDialog(d.Date.Add(mSlots(a).StartTime.TimeOfDay), d.Date.AddMinutes(30 * (b + 1)), False, o)
        End Sub
    End Class

    ' The week of the active day, a column per day.
    Public Class UltraWeekView
        Inherits ScheduleViewBase
        Public Event BeforeAppointmentEdit As EventHandler(Of BeforeAppointmentEditEventArgs)

        Protected Overrides Sub RaiseEdit(a As Appointment)
            RaiseEvent BeforeAppointmentEdit(Me, New BeforeAppointmentEditEventArgs(a))
        End Sub

        Protected Overrides Sub Build(root As ScheduleUIElement, info As UltraCalendarInfo)
            Dim d0 = info.mActiveDate.AddDays(-CInt(info.mActiveDate.DayOfWeek))
            Dim colW = Math.Max(20, ClientSize.Width \ 7), h = ClientSize.Height
            For i = 0 To 6
                Dim d = d0.AddDays(i), x = i * colW
                Dim sel As New Selection(info.mSelectedDays.Contains(d))
                Dim day As New WeekView.DayUIElement(root, d, New Rectangle(x, 0, colW, h)) With {.Back = Color.White, .Border = SystemColors.ControlDark}
                day.SelectableItem = sel
                Dim num As New WeekView.DayNumberUIElement(day, New Rectangle(x, 0, colW, 20), d.ToString("ddd d")) With {
                    .Back = SystemColors.Control, .Border = SystemColors.ControlDark, .Bold = d = Date.Today}
                num.SelectableItem = sel
                Dim y = 22
                For Each a In DayAppointments(d)
                    If y + 18 > h Then Exit For
                    Dim el As New ScheduleUIElement(day, a, New Rectangle(x + 2, y, colW - 4, 18))
                    el.AsAppointment(a, IsSelected(a), True, a.StartDateTime.ToString("t") & " " & a.Subject)
                    y += 20
                Next
            Next
        End Sub
    End Class

    ' The month of the active day, six weeks of day boxes.
    Public Class UltraMonthViewSingle
        Inherits ScheduleViewBase
        Public Event BeforeAppointmentEdit As EventHandler(Of BeforeAppointmentEditEventArgs)

        Protected Overrides Sub RaiseEdit(a As Appointment)
            RaiseEvent BeforeAppointmentEdit(Me, New BeforeAppointmentEditEventArgs(a))
        End Sub

        Protected Overrides Sub Build(root As ScheduleUIElement, info As UltraCalendarInfo)
            Dim m = New Date(info.mActiveDate.Year, info.mActiveDate.Month, 1)
            Dim d0 = m.AddDays(-CInt(m.DayOfWeek))
            Dim colW = Math.Max(20, ClientSize.Width \ 7), rowH = Math.Max(20, (ClientSize.Height - 20) \ 6)
            Dim names = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.AbbreviatedDayNames
            For i = 0 To 6
                Cell(root, New Rectangle(i * colW, 0, colW, 20), names(i))
            Next
            For k = 0 To 41
                Dim d = d0.AddDays(k), r = New Rectangle((k Mod 7) * colW, 20 + (k \ 7) * rowH, colW, rowH)
                Dim sel As New Selection(info.mSelectedDays.Contains(d))
                Dim day As New MonthViewSingle.DayUIElement(root, d, r) With {.Back = Color.White, .Border = SystemColors.ControlDark}
                day.SelectableItem = sel
                Dim num As New MonthViewSingle.DayNumberUIElement(day, New Rectangle(r.X, r.Y, r.Width, 16), If(d.Day = 1, d.ToString("MMM d"), d.Day.ToString)) With {
                    .Fore = If(d.Month = m.Month, Color.Black, Color.Gray), .Bold = d = Date.Today}
                num.SelectableItem = sel
                Dim y = r.Y + 17
                For Each a In DayAppointments(d)
                    If y + 16 > r.Bottom Then Exit For
                    Dim el As New MonthViewSingle.SingleDayAppointmentUIElement(day, a, New Rectangle(r.X + 2, y, r.Width - 4, 16))
                    el.AsAppointment(a, IsSelected(a), False, a.StartDateTime.ToString("t") & " " & a.Subject)
                    y += 17
                Next
            Next
        End Sub
    End Class

    ' The small calendar: a month of day numbers; a click makes the day active, the arrows change the month, and
    ' an active day moved out of sight brings its own month back.
    Public Class UltraMonthViewMulti
        Inherits ScheduleViewBase
        Private mWeeks As Integer = 6
        Private mMonth, mAct As Date

        Public Sub PerformAction(action As MonthViewMulti.MonthViewMultiAction)
            If action = MonthViewMulti.MonthViewMultiAction.IncreaseNumberOfWeeks Then mWeeks += 1 Else mWeeks = Math.Max(1, mWeeks - 1)
            Rebuild()
        End Sub

        Protected Overrides Sub RaiseEdit(a As Appointment)
        End Sub

        ''' <summary>
        ''' This stub lays out a single month of day cells, and the arrows page through months one
        ''' at a time. The library's UltraMonthViewMulti can show several months at once.
        ''' </summary>
        Protected Overrides Sub Build(root As ScheduleUIElement, info As UltraCalendarInfo)
            Dim act = info.mActiveDate
            If mMonth = Date.MinValue OrElse act <> mAct AndAlso (act < mMonth.AddDays(-CInt(mMonth.DayOfWeek)) OrElse act >= mMonth.AddDays(-CInt(mMonth.DayOfWeek) + 7 * mWeeks)) Then
                mMonth = New Date(act.Year, act.Month, 1)
            End If
            mAct = act
            Dim w = ClientSize.Width, colW = Math.Max(10, w \ 7), rowH = Math.Max(10, (ClientSize.Height - 40) \ mWeeks)
            Dim cap = New ScheduleUIElement(root, Nothing, New Rectangle(0, 0, w, 20), mMonth.ToString("Y")) With {.Back = SystemColors.Control, .Bold = True}
            cap.Centered()
            For Each dx As Integer In {-1, 1}
                Dim b As New ButtonUIElement(cap) With {.Text = If(dx < 0, "<", ">"), .Rect = New Rectangle(If(dx < 0, 2, w - 20), 2, 18, 16)}
                Dim stepMonths = dx
                AddHandler b.ElementClick, Sub(s, e)
                                               mMonth = mMonth.AddMonths(stepMonths)
                                               Rebuild()
                                           End Sub
                cap.Kids.Add(b)
            Next
            Dim names = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortestDayNames
            Dim d0 = mMonth.AddDays(-CInt(mMonth.DayOfWeek))
            For i = 0 To 6
                Dim head = Cell(root, New Rectangle(i * colW, 20, colW, 20), names(i))
                head.Back = Color.White
            Next
            For k = 0 To 7 * mWeeks - 1
                Dim d = d0.AddDays(k), sel = info.mSelectedDays.Contains(d)
                Dim day As New MonthViewMulti.DayUIElement(root, d, New Rectangle((k Mod 7) * colW, 40 + (k \ 7) * rowH, colW, rowH)) With {
                    .Back = If(sel, SystemColors.Highlight, Color.White), .Bold = d = act,
                    .Fore = If(sel, SystemColors.HighlightText, If(d.Month = mMonth.Month, Color.Black, Color.Gray))}
                day.Centered()
                day.SelectableItem = New Selection(sel)
            Next
        End Sub

        Protected Overrides Sub Drop(a As Appointment, fromPoint As Point, toPoint As Point)
        End Sub

        Protected Overrides Sub NewAt(p As Point)
        End Sub
    End Class

End Namespace
