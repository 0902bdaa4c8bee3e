''' <summary>
''' The sessions and classes from StartDate through the whole of EndDate under each of their staff,
''' with the enrolled clients and the hours, counted per staff member and in all.
''' </summary>
Public Class RPSessionsByTrainer

    Public RptSettings As CReport
    Private Count, GroupCount As Integer
    ''' <summary>
    ''' Totals of the Hours column, summed per printed row; the group total is zeroed after each
    ''' group footer.
    ''' </summary>
    Private Hours, GroupHours As Double

    Private Sub RPSessionsByTrainer_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim Names As New List(Of String)
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        ' Zeroed so that a rerun of the report starts from nothing.
        Count = 0 : GroupCount = 0 : Hours = 0 : GroupHours = 0
        T.Columns.Add("Trainer")
        T.Columns.Add("Start", GetType(Date))
        T.Columns.Add("Date", GetType(Date))
        T.Columns.Add("Time")
        T.Columns.Add("Item")
        T.Columns.Add("Clients")
        T.Columns.Add("Hours", GetType(Double))
        For Each CA As CAppointment In RPSessionStatus.Sessions(RptSettings.StartDate, RptSettings.EndDate)
            ' One list is reused and cleared for each occurrence, so names do not carry over to
            ' the next.
            Names.Clear()
            For Each C As CClient In RPSessionStatus.Enrolled(CA)
                Names.Add(C.Name)
            Next
            ' An occurrence with several staff is listed under each of them.
            For I As Integer = 0 To CA.StaffCount - 1
                ' Hours is Duration / 60, so a Duration of 90 gives 1.5. An occurrence with
                ' StaffCount 0 gets no row at all and so is missing from every count.
                T.Rows.Add(CA.Staffs.GetStaffbyOrd(I).Name, CA.StartDateTime, CA.StartDateTime.Date, Format(CA.StartDateTime, "hh:mm tt"), _
                           CA.SessionName, String.Join(", ", Names), CA.Duration / 60)
            Next
        Next
        ' Trainer comes first so that each staff member's rows group together, in start order.
        T.DefaultView.Sort = "Trainer, Start, Item"
        DataSource = T.DefaultView
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' Counts rows, so an occurrence with two staff counts twice in the report total and adds
        ' its hours twice.
        Count += 1
        GroupCount += 1
        Hours += Fields("Hours").Value
        GroupHours += Fields("Hours").Value
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        EnGroupCount.Text = "Sessions/Classes: " & GroupCount.ToString
        EnGHours.Text = Format(GroupHours, "0.00")
        ' Reset after the group prints so that the next staff member's totals start at zero.
        GroupCount = 0
        GroupHours = 0
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Sessions/Classes: " & Count.ToString
        EnTHours.Text = Format(Hours, "0.00")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
