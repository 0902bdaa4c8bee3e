''' <summary>
''' Sales from StartDate through the whole of EndDate per staff member, each purchase counted for the
''' trainer of the client who made it: clients, purchases, price, tax and total.
''' </summary>
Public Class RPSalesTrainer

    ''' <summary>
    ''' Must be set before the run; ReportStart reads the margins, logo and date range from it.
    ''' </summary>
    Public RptSettings As CReport
    ''' <summary>
    ''' Report totals are added to per printed row in Detail1_Format and zeroed in ReportStart.
    ''' </summary>
    Private Quantity As Long
    Private Amount, Tax, Total As Double

    Private Sub RPSalesTrainer_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim R As DataRow
        Dim Key As String
        ' Holds trainer-tab-ClientId pairs so each client counts once per trainer: client 7 with
        ' three purchases under one trainer adds 1 to Clients and 3 to Quantity.
        Dim Clients As New HashSet(Of String)
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        Quantity = 0 : Amount = 0 : Tax = 0 : Total = 0
        T.Columns.Add("Trainer")
        T.Columns.Add("Clients", GetType(Integer))
        T.Columns.Add("Quantity", GetType(Long))
        T.Columns.Add("Amount", GetType(Double))
        T.Columns.Add("Tax", GetType(Double))
        T.Columns.Add("Total", GetType(Double))
        T.PrimaryKey = New DataColumn() {T.Columns("Trainer")}
        For Each S As DataRow In RPSalesDate.Sales(RptSettings.StartDate, RptSettings.EndDate).Rows
            Key = S("Trainer")
            ' Clients with no trainer, including deleted clients, are gathered in one group.
            If Key = "" Then Key = "(No trainer)"
            R = T.Rows.Find(Key)
            If R Is Nothing Then R = T.Rows.Add(Key, 0, 0, 0, 0, 0)
            If Clients.Add(Key & vbTab & S("ClientId").ToString) Then R("Clients") += 1
            ' Counts purchases, not the quantity bought on them, unlike RPSalesDate's by-item
            ' mode.
            R("Quantity") += 1
            R("Amount") = Math.Round(R("Amount") + S("Amount"), 2)
            R("Tax") = Math.Round(R("Tax") + S("Tax"), 2)
            R("Total") = Math.Round(R("Total") + S("Total"), 2)
        Next
        ' Rows print in trainer-name order, so "(No trainer)" sorts among the names as text.
        T.DefaultView.Sort = "Trainer"
        DataSource = T.DefaultView
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Quantity += Fields("Quantity").Value
        Amount = Math.Round(Amount + Fields("Amount").Value, 2)
        Tax = Math.Round(Tax + Fields("Tax").Value, 2)
        Total = Math.Round(Total + Fields("Total").Value, 2)
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Total"
        EnTQuantity.Text = Quantity.ToString
        EnTAmount.Text = Format(Amount, "currency")
        EnTTax.Text = Format(Tax, "currency")
        EnTSum.Text = Format(Total, "currency")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
