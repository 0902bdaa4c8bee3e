''' <summary>
''' Adds "&lt;&lt;" and "&gt;&gt;" day buttons to the day view heading and appends the owner's name
''' to month view appointment text.
''' </summary>
Public Class CScheduleCreateFilter
    Implements Infragistics.Win.IUIElementCreationFilter
#Region "IUIElementCreation"
    ' Two methods are introduced in the Infragistics.Win.IUIElementCreationFilter 
    ' interface that you will need to implement in your IUIElementCreationFilter class.
    ' The IUIElementCreationFilter interface allows you to add custom UIElements to the control's UIElement 
    ' tree during creation times. It also allows you to add event handlers to the newly created elements as 
    ' well as modify the behavior of the control during element creation and uncreation.
    ' 
    ' Both methods on the IUIElementCreationFilter get called once for each 'require' method call on the 
    ' control's UIElement. Calling a 'require' method marks that section of 
    ' the UIElement tree as requiring updates, thus effecting both the scewed region of the UIElement tree as 
    ' well as the child UIElement. On the next refresh of the UIElement tree these sections that are marked 
    ' as required will be updated.
    Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
        ' The last method that gets called specifies the cutoff point to the scewed branch of the element tree.
        ' It makes sure that the updated child branch gets linked into the main tree and when the refresh is
        ' completed all the old child elements that were not used are uncreated.
        If TypeOf parent Is Infragistics.Win.UltraWinSchedule.DayView.HeadingAreaUIElement Then
            Dim tDayView As Infragistics.Win.UltraWinSchedule.UltraDayView = CType(parent.Control, Infragistics.Win.UltraWinSchedule.UltraDayView)
            Try

                ' The buttons are rebuilt each time the heading's children are created, so they
                ' survive a refresh. ">>" sits 42 pixels from the control's right edge and "<<" at
                ' x = 59. Any error is swallowed so the heading still draws.
                Dim pB As New Infragistics.Win.ButtonUIElement(parent)
                pB.Text = ">>"
                pB.Rect = New Rectangle(tDayView.Width - 42, 1, 25, 20)
                AddHandler pB.ElementClick, AddressOf PB_Click
                parent.ChildElements.Add(pB)

                ' Create a button
                Dim PB2 As New Infragistics.Win.ButtonUIElement(parent)
                'make it have something to click
                PB2.Text = "<<"
                PB2.Rect = New Rectangle(59, 1, 25, 20)
                ' Add an event handler for the Click event
                AddHandler PB2.ElementClick, AddressOf PB2_Click

                ' add PB2 to the parent element
                parent.ChildElements.Add(PB2)
            Catch ex As Exception

            End Try
        ElseIf TypeOf parent Is Infragistics.Win.TextUIElement Then
            ' Only text inside a month view appointment is changed. The appointment comes from the
            ' element's context, and when none is found the text is left as is.
            Dim TUE As Infragistics.Win.TextUIElement = Nothing
            Dim gapp As Infragistics.Win.UltraWinSchedule.Appointment = Nothing
            Dim AUIE As Infragistics.Win.UltraWinSchedule.MonthViewSingle.AppointmentUIElement = Nothing
            Try
                TUE = parent
            Catch
            End Try
            If Not TUE Is Nothing Then
                If Not (parent.GetAncestor(GetType(Infragistics.Win.UltraWinSchedule.MonthViewSingle.AppointmentUIElement))) Is Nothing Then
                    AUIE = parent.GetAncestor(GetType(Infragistics.Win.UltraWinSchedule.MonthViewSingle.AppointmentUIElement))
                Else
                    AUIE = Nothing
                End If
            Else
                AUIE = Nothing
            End If
            If Not AUIE Is Nothing Then
                gapp = AUIE.GetContext(GetType(Infragistics.Win.UltraWinSchedule.Appointment))
            End If
            If Not gapp Is Nothing Then
                TUE.Text = TUE.Text & " (" & gapp.Owner.Name & ")"
            End If
        End If
    End Sub
    Private Sub PB_Click(ByVal eventSender As System.Object, ByVal e As Infragistics.Win.UIElementEventArgs)
        Dim c As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo = eventSender.calendarinfo
        ' The current day is deselected first so it does not stay selected after the move. GetDay
        ' with True creates the Day if it does not exist yet.
        c.ActiveDay.Selected = False
        c.GetDay(c.ActiveDay.Date.AddDays(1), True).Selected = True
        c.GetDay(c.ActiveDay.Date.AddDays(1), True).Activated = True
    End Sub
    Private Sub PB2_Click(ByVal eventSender As System.Object, ByVal e As Infragistics.Win.UIElementEventArgs)
        Dim c As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo = eventSender.calendarinfo
        ' Same steps as PB_Click, one day back.
        c.ActiveDay.Selected = False
        c.GetDay(c.ActiveDay.Date.AddDays(-1), True).Selected = True
        c.GetDay(c.ActiveDay.Date.AddDays(-1), True).Activated = True
    End Sub
    ''' <summary>
    ''' Returning False keeps the control's own child elements. The buttons and owner names are
    ''' added to them afterwards in AfterCreateChildElements.
    ''' </summary>
    Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
        ' The first method to get called specifies additional child elements that you want appended
        ' to the parent element. These elements will be updated/created if they get skewed during 
        ' the refresh process. The actual connection of the new branch to the main tree happens in the 
        ' AfterCreateChildElements method.  
        Return False
    End Function
#End Region
End Class
