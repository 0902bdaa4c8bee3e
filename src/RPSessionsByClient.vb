''' <summary>
''' A client's sessions and classes from StartDate through the whole of EndDate with their
''' attendance status, as the client schedule lists them. RptSettings.Client chooses the client;
''' without one every enrolled client gets a group of their own.
''' </summary>
Public Class RPSessionsByClient

    Public RptSettings As CReport
    Private Count, GroupCount As Integer
    Private StatusCount(5) As Integer

    Private Sub RPSessionsByClient_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim Status As Short
        ' Stays -1 when no client is chosen; then Sessions walks every appointment and every
        ' enrolled client gets rows.
        Dim ClientId As Long = -1
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        If RptSettings.Client IsNot Nothing Then ClientId = RptSettings.Client.ClientId
        Count = 0 : GroupCount = 0
        ' Zeroed with the counts so that a rerun starts its status tally fresh.
        Array.Clear(StatusCount, 0, StatusCount.Length)
        T.Columns.Add("Client")
        T.Columns.Add("Start", GetType(Date))
        T.Columns.Add("Date", GetType(Date))
        T.Columns.Add("Time")
        T.Columns.Add("Item")
        T.Columns.Add("Trainer")
        T.Columns.Add("Status")
        For Each CA As CAppointment In RPSessionStatus.Sessions(RptSettings.StartDate, RptSettings.EndDate, ClientId)
            For Each C As CClient In RPSessionStatus.Enrolled(CA)
                ' With a client chosen, a row needs both enrolment, from Enrolled, and
                ' CA.ClientIsInAppointment for that client on this occurrence.
                If ClientId = -1 OrElse (C.ClientId = ClientId AndAlso CA.ClientIsInAppointment(ClientId)) Then
                    ' The status is used as an index into StatusCount, whose six slots run from 0
                    ' to 5.
                    Status = CA.AppointmentStatus(C.ClientId)
                    StatusCount(Status) += 1
                    ' Start keeps the full date and time for sorting; Date and Time are the
                    ' printed parts.
                    T.Rows.Add(C.Name, CA.StartDateTime, CA.StartDateTime.Date, Format(CA.StartDateTime, "hh:mm tt"), CA.SessionName, _
                               RPSessionStatus.StaffNames(CA), StatusList(Status).ToString)
                End If
            Next
        Next
        ' Sorting by client first keeps each client's rows together, in start order and then by
        ' item name.
        T.DefaultView.Sort = "Client, Start, Item"
        DataSource = T.DefaultView
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Count += 1
        ' Count runs across the whole report; GroupCount is zeroed by GroupFooter1_Format after
        ' each group prints.
        GroupCount += 1
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        EnGroupCount.Text = "Sessions/Classes: " & GroupCount.ToString
        GroupCount = 0
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Sessions/Classes: " & Count.ToString
        ' Lists only the statuses that occurred, with their counts, across every printed row.
        EnSummary.Text = RPSessionStatus.StatusSummary(StatusCount)
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
