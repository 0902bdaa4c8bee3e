''' <summary>
''' Payments with a total: one client's (all dates) when RptSettings.Client is set, otherwise every
''' payment from StartDate through the whole of EndDate.
''' </summary>
Public Class RPPayments

    Public RptSettings As CReport
    Private DsItems As CADORecordset
    Private Total As Double
    Private Count As Integer

    ''' <summary>
    ''' The name of a Payments.PaymentCode, as the revenue grid shows it; any other code is "Other".
    ''' </summary>
    Public Shared Function TenderName(ByVal Code As String) As String
        ' Any code not listed, including an empty one, maps to "Other".
        Select Case Code
            Case "C" : Return "Cash"
            Case "H" : Return "Check"
            Case "A" : Return "American Express"
            Case "V" : Return "Visa"
            Case "M" : Return "MasterCard"
            Case "D" : Return "Discover"
            Case Else : Return "Other"
        End Select
    End Function

    Private Sub RPPayments_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        DsItems = Nothing
        Total = 0
        Count = 0
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        ' The date range appears only when no client is chosen, because a single client's payments
        ' are listed for all dates.
        If RptSettings.Client Is Nothing Then
            LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        Else
            LSubTitle.Text = RptSettings.Client.Name
        End If
    End Sub

    Private Sub RPPayments_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim SQL As String
        If DsItems Is Nothing Then
            DsItems = New CADORecordset
            ' Two queries are joined. The first takes payments whose client still exists; the
            ' second takes payments whose ClientId matches no client and names them "<Deleted
            ' Client>". Both use the same range, from the start of StartDate to 23:59:59 on
            ' EndDate.
            If RptSettings.Client Is Nothing Then
                ' As the revenue page lists them: payments of deleted clients still count.
                SQL = "Select PaymentDate, Amount, PaymentCode, CheckNumber, Name "
                SQL &= "from Payments, Client where Payments.ClientId = Client.ClientId and "
                SQL &= "PaymentDate >= " & Format(RptSettings.StartDate.Date, "\#MM\/dd\/yyyy\#") & " and PaymentDate <= "
                SQL &= Format(RptSettings.EndDate.Date, "\#MM\/dd\/yyyy") & " 23:59:59# "
                SQL &= "union all "
                SQL &= "Select PaymentDate, Amount, PaymentCode, CheckNumber, '<Deleted Client>' as Name "
                SQL &= "from Payments where Payments.ClientId not in (Select ClientId from Client) and "
                SQL &= "PaymentDate >= " & Format(RptSettings.StartDate.Date, "\#MM\/dd\/yyyy\#") & " and PaymentDate <= "
                SQL &= Format(RptSettings.EndDate.Date, "\#MM\/dd\/yyyy") & " 23:59:59# "
                ' After a union the sort is given by position, so 1 means PaymentDate.
                SQL &= "order by 1"
            Else
                ' Name is an empty placeholder so the column exists. Detail1_Format prints
                ' RptSettings.Client.Name in its place.
                SQL = "Select PaymentDate, Amount, PaymentCode, CheckNumber, '' as Name from Payments where ClientId = "
                SQL &= RptSettings.Client.ClientId.ToString & " order by PaymentDate, PaymentId"
            End If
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
        ' A null Amount counts as 0, both in the row and in the total.
        Dim Amount As Double = IIf(IsDBNull(DsItems.Fields("Amount").Value), 0, DsItems.Fields("Amount").Value)
        EnDate.Text = Format(DsItems.Fields("PaymentDate").Value, "short date")
        If RptSettings.Client Is Nothing Then
            EnClient.Text = DsItems.Fields("Name").Value.ToString
        Else
            EnClient.Text = RptSettings.Client.Name
        End If
        EnTender.Text = TenderName(DsItems.Fields("PaymentCode").Value.ToString)
        ' A null CheckNumber prints as blank.
        EnCheck.Text = DsItems.Fields("CheckNumber").Value.ToString
        EnAmount.Text = Format(Amount, "currency")
        ' Rounding at each step keeps the total to whole cents. Count counts the rows shown,
        ' including those of deleted clients.
        Total = Math.Round(Total + Amount, 2)
        Count = Count + 1
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Payments: " & Count.ToString
        EnTotal.Text = Format(Total, "currency")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
