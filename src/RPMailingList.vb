''' <summary>
''' The mailing addresses of the active clients who may be contacted and have an address (Address1,
''' City, State and Zip, as CClient.HasAddress asks). CReport never gives it RptSettings, so it
''' makes its own for the logo and margins.
''' </summary>
Public Class RPMailingList

    ''' <summary>
    ''' The caller never supplies this. ReportStart creates a fresh one, so GetMargins and Logo work
    ''' from a default CReport.
    ''' </summary>
    Private RptSettings As CReport
    Private DsItems As CADORecordset
    ''' <summary>
    ''' Count is the number of detail rows formatted. The report footer shows it.
    ''' </summary>
    Private Count As Integer

    ''' <summary>
    ''' An address block laid out as on an envelope (RPEnvelope); blank parts leave no empty line.
    ''' </summary>
    Public Shared Function AddressLines(ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal Zip As String, ByVal Country As String) As String
        Dim Lines As New List(Of String)
        ' Example: City "Springfield", State "IL" and Zip "62701" give "Springfield, IL 62701".
        ' With only Zip "62701", the line is just "62701", since the comma needs a city and Trim
        ' drops the leading space.
        Dim CityLine As String = City
        If Address1 <> "" Then Lines.Add(Address1)
        If Address2 <> "" Then Lines.Add(Address2)
        If State <> "" Then CityLine = IIf(CityLine = "", "", CityLine & ", ") & State
        If Zip <> "" Then CityLine = Trim(CityLine & " " & Zip)
        If CityLine <> "" Then Lines.Add(CityLine)
        If Country <> "" Then Lines.Add(Country)
        ' When every part is empty, this returns an empty string.
        Return String.Join(vbCrLf, Lines)
    End Function

    ''' <summary>
    ''' The address block of the recordset's current row.
    ''' </summary>
    Public Shared Function AddressText(ByVal R As CADORecordset) As String
        ' ToString turns a DBNull column into an empty string, so null parts are skipped just like
        ' blank ones. The recordset must be on a row and must carry all six columns.
        Return AddressLines(R.Fields("Address1").Value.ToString, R.Fields("Address2").Value.ToString, R.Fields("City").Value.ToString, _
            R.Fields("State").Value.ToString, R.Fields("Zip").Value.ToString, R.Fields("Country").Value.ToString)
    End Function

    Private Sub RPMailingList_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        DsItems = Nothing
        Count = 0
        ' A new CReport each run means nothing from an earlier run's settings carries over.
        RptSettings = New CReport
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
    End Sub

    Private Sub RPMailingList_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim SQL As String
        If DsItems Is Nothing Then
            DsItems = New CADORecordset
            SQL = "Select [Name], Address1, Address2, City, State, Zip, Country from Client "
            ' Address2 and Country may be blank. Only these four parts must be non-empty for a row
            ' to appear.
            SQL &= "where Status = 'A' and DoNotContact = False and Address1 <> '' and City <> '' "
            SQL &= "and State <> '' and Zip <> '' "
            ' Outside demo mode, rows with ClientId 1 or lower are left out.
            If Security.Demo = False Then
                SQL &= "and ClientId > 1 "
            End If
            SQL &= "order by [Name]"
            ' FetchData's first call opens the list sorted by name. Later calls move forward one
            ' row, and EOF ends the detail section.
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
        EnName.Text = DsItems.Fields("Name").Value.ToString
        EnAddress.Text = AddressText(DsItems)
        ' The count goes up once per printed address, so it matches the rows shown.
        Count = Count + 1
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Addresses: " & Count.ToString
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
