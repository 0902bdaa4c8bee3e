''' <summary>
''' Class rosters: the clients enrolled in each class occurrence, with phone and attendance status.
''' RptSettings.A (the schedule's Print Roster) gives one occurrence, of whatever kind; without it
''' every class from StartDate through the whole of EndDate is listed.
''' </summary>
Public Class RPClassRoster

    Public RptSettings As CReport
    ''' <summary>
    ''' Count is the number of group headers printed. GroupCount is the enrolled total of the group
    ''' being printed and goes back to 0 after each group footer.
    ''' </summary>
    Private Count, GroupCount As Integer

    Private Sub RPClassRoster_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim Appts As List(Of CAppointment)
        Dim Clients As List(Of CClient)
        Dim ClassText As String
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        Count = 0 : GroupCount = 0
        ' With no single appointment, the subtitle shows the range and the list is built from it.
        If RptSettings.A Is Nothing Then
            LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
            ' The IsClass filter applies only to the range. A single RptSettings.A is listed
            ' whatever its kind.
            Appts = RPSessionStatus.Sessions(RptSettings.StartDate, RptSettings.EndDate).FindAll(Function(X) X.IsClass)
        Else
            LSubTitle.Text = ""
            Appts = New List(Of CAppointment)
            Appts.Add(RptSettings.A)
        End If
        T.Columns.Add("Class")
        T.Columns.Add("Client")
        T.Columns.Add("Phone")
        T.Columns.Add("Status")
        T.Columns.Add("Enrolled", GetType(Integer))
        For Each CA As CAppointment In Appts
            ' Every row of one occurrence carries this same text: name, start date, 12-hour time
            ' and staff names.
            ClassText = CA.SessionName & "   " & Format(CA.StartDateTime, "short date") & " " & Format(CA.StartDateTime, "hh:mm tt") & "   " & RPSessionStatus.StaffNames(CA)
            Clients = RPSessionStatus.Enrolled(CA)
            ' An empty class still gets one placeholder row, with Enrolled 0, so it prints and its
            ' footer shows 0.
            If Clients.Count = 0 Then T.Rows.Add(ClassText, "(no clients)", "", "", 0)
            ' Clients are listed alphabetically by name within each occurrence.
            For Each C As CClient In Clients.OrderBy(Function(X) X.Name)
                ' Each client row carries Enrolled 1, so Detail1_Format's sum is the head count:
                ' three clients give "Enrolled: 3".
                T.Rows.Add(ClassText, C.Name, C.GetClientPhone(), StatusList(CA.AppointmentStatus(C.ClientId)).ToString, 1)
            Next
        Next
        DataSource = T
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        Count += 1
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' The placeholder row adds 0 here, so an empty class totals 0 rather than 1.
        GroupCount += Fields("Enrolled").Value
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        EnGroupCount.Text = "Enrolled: " & GroupCount.ToString
        ' The reset must follow the footer's text, or the next class would start from this class's
        ' total.
        GroupCount = 0
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Classes: " & Count.ToString
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
