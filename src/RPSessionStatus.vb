Imports Infragistics.Win.UltraWinSchedule

''' <summary>
''' Every session and class from StartDate through the whole of EndDate, one line per enrolled
''' client with that client's attendance status (StatusList). Sessions and Enrolled also serve the
''' other session reports.
''' </summary>
Public Class RPSessionStatus

    Public RptSettings As CReport
    Private Count As Integer
    Private StatusCount(5) As Integer

    ''' <summary>
    ''' The occurrences from SD through the whole of ED, in start order. Each Appointments row is found
    ''' in the calendar and its recurrence walked as PopulateClientSchedule walks it: first staff
    ''' only, removed occurrences left out, a variance row standing for itself. With ClientId above
    ''' -1 only the appointments that client is listed in are walked.
    ''' </summary>
    Friend Shared Function Sessions(ByVal SD As Date, ByVal ED As Date, Optional ByVal ClientId As Long = -1) As List(Of CAppointment)
        Dim Found As New List(Of CAppointment)
        Dim Keys As HashSet(Of String) = Nothing
        Dim RS As New CADORecordset
        Dim SQL, Key As String
        Dim Owner As Owner
        Dim Appts As AppointmentsSubsetCollection
        Dim Appt As Appointment
        Dim CA As CAppointment
        Dim Variance As Boolean
        Dim I As Integer
        SD = SD.Date
        ED = ED.Date.AddDays(1)
        If ClientId > -1 Then
            Keys = New HashSet(Of String)
            RS.Open("Select DataKey, ClientId from AppointmentClients", DB)
            Do Until RS.EOF
                If RS.Fields("ClientId").Value = ClientId Then Keys.Add(RS.Fields("DataKey").Value.ToString)
                RS.MoveNext()
            Loop
            RS.Close()
        End If
        SQL = "Select StartDateTime, OwnerKey, DataKey, OriginalStartDateTime from Appointments where DataKey <> '-1' "
        If Not Security.Demo Then SQL &= "and OwnerKey <> '1' "
        RS.Open(SQL, DB)
        Do Until RS.EOF
            Key = RS.Fields("DataKey").Value.ToString
            Owner = FMain.DInfo.Owners(RS.Fields("OwnerKey").Value.ToString)
            If Owner IsNot Nothing AndAlso (Keys Is Nothing OrElse Keys.Contains(Key)) Then
                Try
                    Appts = FMain.DInfo.GetAppointmentsInRange(SD, ED, Owner)
                    ' A variance row (it keeps its original start) is matched by its own start; any
                    ' other row by its first occurrence in the range.
                    Variance = Not IsDBNull(RS.Fields("OriginalStartDateTime").Value)
                    Appt = Nothing
                    For I = 0 To Appts.Count - 1
                        If Appts(I).IsVariance = Variance AndAlso Appts(I).DataKey IsNot Nothing AndAlso Appts(I).DataKey.ToString = Key AndAlso _
                           (Not Variance OrElse Appts(I).StartDateTime = RS.Fields("StartDateTime").Value) Then
                            Appt = Appts(I)
                            Exit For
                        End If
                    Next
                    If Appt IsNot Nothing Then CA = New CAppointment(Appt, DialogStatus.UNKNOWN) Else CA = Nothing
                    Do Until CA Is Nothing
                        If CA.StartDateTime >= SD And CA.StartDateTime < ED AndAlso CA.IsFirstStaff AndAlso Not CA.IsRemoved Then Found.Add(CA)
                        If CA.IsSingleAppointment Or CA.IsVariance Then Exit Do
                        ' A "next" with the same start and end as this one means the series has ended.
                        Appt = CA.GetNextAppointment(ED, True)
                        If Appt Is Nothing OrElse (Appt.StartDateTime = CA.StartDateTime And Appt.EndDateTime = CA.EndDateTime) Then Exit Do
                        CA = New CAppointment(Appt, DialogStatus.UNKNOWN)
                    Loop
                Catch ex As Exception
                    WriteEvent("Unable to find appointments for report. Error: " & ex.Message)
                End Try
            End If
            RS.MoveNext()
        Loop
        RS.Close()
        Return Found.OrderBy(Function(X) X.StartDateTime).ThenBy(Function(X) X.SessionName).ToList
    End Function

    ''' <summary>
    ''' The clients whose enrolment covers this occurrence, each once. Outside demo mode ClientId 1
    ''' and below are left out.
    ''' </summary>
    Friend Shared Function Enrolled(ByVal CA As CAppointment) As List(Of CClient)
        Dim L As New List(Of CClient)
        For Each C As CClient In CA.Clients
            If CA.IsInClass(C) AndAlso (Security.Demo Or C.ClientId > 1) AndAlso Not L.Exists(Function(X) X.ClientId = C.ClientId) Then L.Add(C)
        Next
        Return L
    End Function

    Friend Shared Function StaffNames(ByVal CA As CAppointment) As String
        Dim Names As New List(Of String)
        For I As Integer = 0 To CA.StaffCount - 1
            Names.Add(CA.Staffs.GetStaffbyOrd(I).Name)
        Next
        Return String.Join(", ", Names)
    End Function

    Friend Shared Function StatusSummary(ByVal Counts() As Integer) As String
        Dim Parts As New List(Of String)
        For I As Integer = 0 To Counts.Length - 1
            If Counts(I) > 0 Then Parts.Add(StatusList(I).ToString & ": " & Counts(I).ToString)
        Next
        Return String.Join("   ", Parts)
    End Function

    Private Sub RPSessionStatus_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim Status As Short
        Dim Appts As List(Of CAppointment)
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        T.Columns.Add("Date", GetType(Date))
        T.Columns.Add("Time")
        T.Columns.Add("Item")
        T.Columns.Add("Client")
        T.Columns.Add("Status")
        Array.Clear(StatusCount, 0, StatusCount.Length)
        Appts = Sessions(RptSettings.StartDate, RptSettings.EndDate)
        Count = Appts.Count
        For Each CA As CAppointment In Appts
            Dim Clients As List(Of CClient) = Enrolled(CA)
            If Clients.Count = 0 Then T.Rows.Add(CA.StartDateTime.Date, Format(CA.StartDateTime, "hh:mm tt"), CA.SessionName, "(no clients)", "")
            For Each C As CClient In Clients
                Status = CA.AppointmentStatus(C.ClientId)
                StatusCount(Status) += 1
                T.Rows.Add(CA.StartDateTime.Date, Format(CA.StartDateTime, "hh:mm tt"), CA.SessionName, C.Name, StatusList(Status).ToString)
            Next
        Next
        DataSource = T
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Sessions/Classes: " & Count.ToString
        EnSummary.Text = StatusSummary(StatusCount)
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
