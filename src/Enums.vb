''' <summary>
''' How an appointment dialog was opened (CAppointment.GetStatus/SetStatus).
''' </summary>
Public Enum DialogStatus
    UNKNOWN
    NEW_DLG
    EDIT_SINGLE_DLG
    EDIT_RECURRING_DLG
    EDIT_SINGLE_RECURRING_DLG
End Enum

''' <summary>
''' The attendance statuses (StatusList) that do not count as a session used: 2 Trainer/Facility
''' Cancel, 4 Client Cancel - Charge Cancel Fee, 5 Client Cancel - No Fee.
''' </summary>
Public Enum ApptStatus As Short
    KeptS = 2
    LateCancel = 4
    NoCancel = 5
End Enum

Public Enum RecurrenceDialogResult
    Cancel
    Ok
End Enum

''' <summary>
''' Day and month names for the recurrence dialog.
''' </summary>
Public NotInheritable Class Utilities
    ''' <summary>
    ''' 0 is Sunday, 6 Saturday.
    ''' </summary>
    Public Shared Function DaysOfWeek(ByVal Day As Integer) As String
        Return Globalization.CultureInfo.InvariantCulture.DateTimeFormat.DayNames(Day)
    End Function

    ''' <summary>
    ''' Twelve names, January first.
    ''' </summary>
    Public Shared Function MonthsOfYear() As String()
        Dim M(11) As String
        Array.Copy(Globalization.CultureInfo.InvariantCulture.DateTimeFormat.MonthNames, M, 12)
        Return M
    End Function
End Class
