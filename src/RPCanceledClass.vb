''' <summary>
''' The sessions and classes cancelled from StartDate through the whole of EndDate: one line per
''' client whose status is a cancellation (StatusList 2 to 5), with who cancelled and the fee that
''' status charges.
''' </summary>
Public Class RPCanceledClass

    ''' <summary>
    ''' Must be set before the report runs. It gives the margins, the logo file, the date range and
    ''' the subtitle.
    ''' </summary>
    Public RptSettings As CReport
    Private Count As Integer
    ''' <summary>
    ''' Only late-cancel fees are added here. Each step is rounded to cents, so the total is a sum
    ''' of amounts already in cents.
    ''' </summary>
    Private Fees As Double

    Private Sub RPCanceledClass_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim Status As Short
        Dim By, Fee As String
        Dim CI As CItem
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ' A logo that is missing or can't be read is ignored, and the report prints without
            ' it.
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        ' These are reset here so that running the same report object again starts from zero.
        Count = 0 : Fees = 0
        T.Columns.Add("Date", GetType(Date))
        T.Columns.Add("Time")
        T.Columns.Add("Item")
        T.Columns.Add("Client")
        T.Columns.Add("By")
        T.Columns.Add("Fee")
        For Each CA As CAppointment In RPSessionStatus.Sessions(RptSettings.StartDate, RptSettings.EndDate)
            For Each C As CClient In RPSessionStatus.Enrolled(CA)
                Status = CA.AppointmentStatus(C.ClientId)
                ' Every enrolled client of every session in the range is checked, so one session
                ' can give several lines.
                If Status >= ApptStatus.KeptS And Status <= ApptStatus.NoCancel Then
                    ' KeptS is the only status in the range blamed on the trainer or facility;
                    ' every other status there is blamed on the client.
                    By = IIf(Status = ApptStatus.KeptS, "Trainer/Facility", "Client")
                    Select Case Status
                        Case ApptStatus.LateCancel
                            ' The fee CClient.SetFee charges for this status.
                            CI = Items.GetItem(CA.ItemId)
                            ' When the item can't be found, the line shows a zero fee and nothing
                            ' is added to Fees.
                            Fee = Format(If(CI Is Nothing, 0, CI.CancelFee), "currency")
                            If CI IsNot Nothing Then Fees = Math.Round(Fees + CI.CancelFee, 2)
                        ' Status 3 rows say "Full fee" but, like the "No fee" rows, add nothing to
                        ' Fees.
                        Case 3
                            Fee = "Full fee"
                        Case Else
                            Fee = "No fee"
                    End Select
                    ' The time is kept as 12-hour text, so only the Date column sorts as a date.
                    T.Rows.Add(CA.StartDateTime.Date, Format(CA.StartDateTime, "hh:mm tt"), CA.SessionName, C.Name, By, Fee)
                End If
            Next
        Next
        ' Count is the number of client lines, not sessions: one session with three cancelled
        ' clients counts 3.
        Count = T.Rows.Count
        DataSource = T
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        ' This is the day the report is printed, not the report's range.
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Cancellations: " & Count.ToString
        EnTFee.Text = Format(Fees, "currency")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
