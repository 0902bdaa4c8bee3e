''' <summary>
''' Per client and session/class item, the occurrences booked or attended from StartDate through the
''' whole of EndDate that no purchase covers (CClient.GetUnpurchased); items fully covered are left
''' out.
''' </summary>
Public Class RPUnpurchased

    Public RptSettings As CReport
    ''' <summary>
    ''' Distinct ClientIds with at least one uncovered item; its Count is the footer's client total.
    ''' </summary>
    Private Clients As New HashSet(Of Long)
    Private Total As Long

    Private Sub RPUnpurchased_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim RS As New CADORecordset
        Dim C As CClient
        Dim SQL As String
        Dim N As Long
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        ' Cleared along with Total so that a rerun does not add to the last run's figures.
        Clients.Clear()
        Total = 0
        T.Columns.Add("Client")
        T.Columns.Add("Item")
        T.Columns.Add("Quantity", GetType(Long))
        ' Every client and session/class item the schedule pairs them with.
        SQL = "Select distinct AppointmentClients.ClientId, AppointmentData.ItemId, Client.[Name] as CName, Items.[Name] as IName "
        SQL &= "from AppointmentClients, AppointmentData, Client, Items where AppointmentClients.DataKey = AppointmentData.DataKey "
        SQL &= "and AppointmentData.ItemId = Items.ItemId and Client.ClientId = AppointmentClients.ClientId and Items.ItemCode <> 'I' "
        If Security.Demo = False Then SQL &= "and Client.ClientId > 1 "
        ' No sort is applied later, so this order is the print order.
        SQL &= "order by Client.[Name], Items.[Name]"
        RS.Open(SQL, DB)
        Do Until RS.EOF
            ' A fresh CClient for each pair, given only the id and name from this row.
            C = New CClient
            C.SetClient(RS.Fields("ClientId").Value, RS.Fields("CName").Value.ToString)
            Try
                ' The end passed is the day after EndDate, so the whole of EndDate is counted.
                N = C.GetUnpurchased(RS.Fields("ItemId").Value, RptSettings.StartDate.Date, RptSettings.EndDate.Date.AddDays(1))
            Catch ex As Exception
                WriteEvent("Unable to count unpurchased sessions for report. Error: " & ex.Message)
                ' A failure is logged and counts as zero, so the pair is left out and the report
                ' goes on.
                N = 0
            End Try
            If N > 0 Then
                T.Rows.Add(C.Name, RS.Fields("IName").Value.ToString, N)
                Clients.Add(C.ClientId)
                ' Total sums the uncovered occurrences over all printed rows.
                Total += N
            End If
            RS.MoveNext()
        Loop
        RS.Close()
        DataSource = T
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Clients: " & Clients.Count.ToString
        EnTQuantity.Text = Total.ToString
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
