''' <summary>
''' Memberships with their monthly fee and dates: one client's when RptSettings.Client is set, and
''' only those in force during StartDate..EndDate when a range is given (StartDate after 1/1/1900).
''' </summary>
Public Class RPMembership

    Public RptSettings As CReport
    Private DsItems As CADORecordset
    Private Total As Double
    Private Count As Integer

    ''' <summary>
    ''' Both conditions must hold. If EndDate falls before StartDate, there is no range: every date
    ''' is listed and the subtitle shows no dates.
    ''' </summary>
    Private Function HasRange() As Boolean
        Return RptSettings.StartDate > #1/1/1900# And RptSettings.EndDate >= RptSettings.StartDate
    End Function

    Private Sub RPMembership_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        ' These resets let a second run start with no open recordset and zero totals.
        DsItems = Nothing
        Total = 0
        Count = 0
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = ""
        ' The subtitle may be the client's name, the range, or both joined by ": ".
        If Not RptSettings.Client Is Nothing Then LSubTitle.Text = RptSettings.Client.Name
        If HasRange() Then
            If LSubTitle.Text <> "" Then LSubTitle.Text &= ": "
            LSubTitle.Text &= Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        End If
    End Sub

    Private Sub RPMembership_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim SQL As String
        If DsItems Is Nothing Then
            DsItems = New CADORecordset
            SQL = "Select Client.[Name], Membership.Description, Membership.Fee, Membership.StartDate, Membership.EndDate "
            SQL &= "from Membership, Client where Membership.ClientId = Client.ClientId "
            ' A chosen client overrides the demo filter. The ClientId > 1 condition applies only
            ' when listing all clients outside demo mode.
            If Not RptSettings.Client Is Nothing Then
                SQL &= "and Membership.ClientId = " & RptSettings.Client.ClientId.ToString & " "
            ElseIf Security.Demo = False Then
                SQL &= "and Client.ClientId > 1 "
            End If
            If HasRange() Then
                ' Together with the next line, this keeps memberships that overlap the range: each
                ' one starting by the end of EndDate and ending on or after StartDate. For a range
                ' from the 1st to the 31st, a membership from the previous 15th to the 5th is
                ' kept, and one starting on the following 1st is not.
                SQL &= "and Membership.StartDate <= " & Format(RptSettings.EndDate.Date, "\#MM\/dd\/yyyy") & " 23:59:59# "
                SQL &= "and Membership.EndDate >= " & Format(RptSettings.StartDate.Date, "\#MM\/dd\/yyyy\#") & " "
            End If
            SQL &= "order by Client.[Name], Membership.StartDate"
            Try
                ' A failure is logged and not rethrown, so the report goes on to read DsItems.EOF.
                DsItems.Open(SQL, DB)
            Catch ex As Exception
                ' FmStart makes the Membership table on its first start; before that there is none.
                WriteEvent("Unable to read memberships for report. Error: " & ex.Message)
            End Try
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
        Dim Fee As Double = IIf(IsDBNull(DsItems.Fields("Fee").Value), 0, DsItems.Fields("Fee").Value)
        EnClient.Text = DsItems.Fields("Name").Value.ToString
        EnDescription.Text = DsItems.Fields("Description").Value.ToString
        EnFee.Text = Format(Fee, "currency")
        EnStart.Text = Format(DsItems.Fields("StartDate").Value, "short date")
        ' 1/1/2099 marks a membership with no end.
        If IsDBNull(DsItems.Fields("EndDate").Value) OrElse CDate(DsItems.Fields("EndDate").Value).Year >= 2099 Then
            EnEnd.Text = "Open"
        Else
            EnEnd.Text = Format(DsItems.Fields("EndDate").Value, "short date")
        End If
        ' The total is the sum of the monthly fees of the listed rows, rounded at each step.
        Total = Math.Round(Total + Fee, 2)
        Count = Count + 1
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Memberships: " & Count.ToString
        EnTotal.Text = Format(Total, "currency")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
