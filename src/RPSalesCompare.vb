''' <summary>
''' Sales per item in two date ranges side by side: StartDate..EndDate and StartDate2..EndDate2
''' (from FmReportCompare), each through the whole of its end day, with the change from the second
''' range to the first.
''' </summary>
Public Class RPSalesCompare

    Public RptSettings As CReport
    ''' <summary>
    ''' Range1 and Range2 are the grand totals, summed from the detail rows as they print.
    ''' </summary>
    Private Range1, Range2 As Double

    Private Sub RPSalesCompare_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim R As DataRow
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = "Range 1: " & Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        LSubTitle2.Text = "Range 2: " & Format(RptSettings.StartDate2, "short date") & " - " & Format(RptSettings.EndDate2, "short date")
        Range1 = 0 : Range2 = 0
        T.Columns.Add("Item")
        T.Columns.Add("Range1", GetType(Double))
        T.Columns.Add("Range2", GetType(Double))
        T.Columns.Add("Change", GetType(Double))
        ' The key on Item lets Rows.Find merge one item's sales from both ranges into a single
        ' row.
        T.PrimaryKey = New DataColumn() {T.Columns("Item")}
        For Each Col As String In New String() {"Range1", "Range2"}
            Dim S As DataTable
            If Col = "Range1" Then
                ' RPSalesDate.Sales runs once for each range.
                S = RPSalesDate.Sales(RptSettings.StartDate, RptSettings.EndDate)
            Else
                S = RPSalesDate.Sales(RptSettings.StartDate2, RptSettings.EndDate2)
            End If
            For Each P As DataRow In S.Rows
                R = T.Rows.Find(P("Item"))
                ' A new item starts at zero in every column, so an item sold in only one range
                ' shows 0 for the other.
                If R Is Nothing Then R = T.Rows.Add(P("Item"), 0, 0, 0)
                ' Several sales rows for one item add up here, rounded at each step.
                R(Col) = Math.Round(R(Col) + P("Total"), 2)
                ' Change is recomputed after each addition, so it always ends as Range1 - Range2.
                ' For example, 120 against 150 gives -30.
                R("Change") = Math.Round(R("Range1") - R("Range2"), 2)
            Next
        Next
        T.DefaultView.Sort = "Item"
        DataSource = T.DefaultView
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' Summing the printed rows means the footer totals match what is shown.
        Range1 = Math.Round(Range1 + Fields("Range1").Value, 2)
        Range2 = Math.Round(Range2 + Fields("Range2").Value, 2)
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Total"
        EnTRange1.Text = Format(Range1, "currency")
        EnTRange2.Text = Format(Range2, "currency")
        ' The total change comes from the two totals, not from adding up the rows' changes, so
        ' rounding cannot make it differ from their difference.
        EnTChange.Text = Format(Math.Round(Range1 - Range2, 2), "currency")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
