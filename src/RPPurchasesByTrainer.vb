''' <summary>
''' The clients' purchases from StartDate through the whole of EndDate, grouped under the trainer of
''' the client who made them, with a total per staff member and in all.
''' </summary>
Public Class RPPurchasesByTrainer

    Public RptSettings As CReport
    Private Count, GroupCount As Integer
    Private Total, GroupTotal As Double

    Private Sub RPPurchasesByTrainer_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As DataTable
        ' Margins, logo and subtitle are set up before the data source, so every section sees them
        ' from the first page.
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        Count = 0 : GroupCount = 0 : Total = 0 : GroupTotal = 0
        ' The rows come from RPSalesDate.Sales. This report uses their Trainer, Client, Date and
        ' Total columns.
        T = RPSalesDate.Sales(RptSettings.StartDate, RptSettings.EndDate)
        For Each R As DataRow In T.Rows
            ' Blank trainers get one shared label, so those purchases form a single group.
            If R("Trainer") = "" Then R("Trainer") = "(No trainer)"
        Next
        ' Rows must be sorted by trainer, so that each trainer's rows sit together and each group
        ' footer covers exactly one trainer.
        T.DefaultView.Sort = "Trainer, Client, Date"
        DataSource = T.DefaultView
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Count += 1
        GroupCount += 1
        ' The grand and group sums are rounded at each step, so the group totals add up to the
        ' grand total.
        Total = Math.Round(Total + Fields("Total").Value, 2)
        GroupTotal = Math.Round(GroupTotal + Fields("Total").Value, 2)
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        EnGroupCount.Text = "Purchases: " & GroupCount.ToString
        EnGSum.Text = Format(GroupTotal, "currency")
        ' The group count and sum are reset after each group footer, so the next trainer starts
        ' from zero.
        GroupCount = 0
        GroupTotal = 0
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Purchases: " & Count.ToString
        ' The grand count and total run across every group and are never reset.
        EnTSum.Text = Format(Total, "currency")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
