''' <summary>
''' The active clients, or the inactive ones when RptSettings.InactiveClients is set, with their
''' address, first phone and first e-mail.
''' </summary>
Public Class RPClientList

    Public RptSettings As CReport
    ''' <summary>
    ''' Nothing until the first FetchData opens the query. ReportStart sets it back so that a rerun
    ''' queries again.
    ''' </summary>
    Private DsItems As CADORecordset
    Private Count As Integer

    Private Sub RPClientList_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        DsItems = Nothing
        Count = 0
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        If RptSettings.InactiveClients Then
            LTitle.Text = "Inactive Clients"
        Else
            LTitle.Text = "Active Clients"
        End If
    End Sub

    Private Sub RPClientList_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim SQL As String
        ' The first fetch opens the query and stays on the first row, and later fetches move ahead
        ' one row. An empty result is EOF at once: no details print and the count is 0.
        If DsItems Is Nothing Then
            DsItems = New CADORecordset
            SQL = "Select ClientId, ClientPTId, [Name], Address1, Address2, City, State, Zip, Country from Client where "
            ' Status 'A' is active (CClient.IsActive); anything else is inactive.
            If RptSettings.InactiveClients Then
                ' A null Status counts as inactive, matching the "anything else" rule above.
                SQL &= "(Status <> 'A' or Status is null) "
            Else
                SQL &= "Status = 'A' "
            End If
            ' Outside demo mode, clients with ClientId 1 or lower are left out of both lists.
            If Security.Demo = False Then
                SQL &= "and ClientId > 1 "
            End If
            SQL &= "order by [Name]"
            DsItems.Open(SQL, DB)
        Else
            DsItems.MoveNext()
        End If
        eArgs.EOF = DsItems.EOF
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim C As New CClient
        Dim Phone, Email As String
        ' Only the id and name are set, which is enough for the phone and e-mail lookups that
        ' follow.
        C.SetClient(DsItems.Fields("ClientId").Value, DsItems.Fields("Name").Value.ToString)
        EnName.Text = C.Name
        EnClientId.Text = DsItems.Fields("ClientPTId").Value.ToString
        ' AddressText reads the address columns from the recordset's current row.
        EnAddress.Text = RPMailingList.AddressText(DsItems)
        Phone = C.GetClientPhone()
        Email = C.GetEmail()
        EnContact.Text = Phone
        ' Both values give two lines, phone then e-mail; e-mail alone is shown by itself, and
        ' neither leaves the field blank.
        If Email <> "" Then EnContact.Text = IIf(Phone = "", Email, Phone & vbCrLf & Email)
        ' The count rises once per detail printed and feeds the report footer.
        Count = Count + 1
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Clients: " & Count.ToString
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
