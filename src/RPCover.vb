''' <summary>
''' The cover page of the reports that follow it: the facility, its address, the date range and the
''' names of the reports RptSettings asks for.
''' </summary>
Public Class RPCover

    ''' <summary>
    ''' The caller must set this before the report runs. Each handler here reads it, and none of
    ''' them creates it.
    ''' </summary>
    Public RptSettings As CReport

    Private Sub RPCover_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        ' ReportStart runs before any section is formatted, so the margins from CReport.GetMargins
        ' are in place for the first page.
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ' Any failure here, such as an empty Logo, a missing file or an unreadable image, is
            ' swallowed, and the cover prints without a logo.
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim Names As New List(Of String)
        LFacilityName.Text = GetReg("Facility", "")
        ' AddressLines skips blank parts. Country is passed empty, so the facility's block never
        ' has a country line.
        EnAddress.Text = RPMailingList.AddressLines(GetReg("Address1", ""), GetReg("Address2", ""), GetReg("City", ""), GetReg("State", ""), GetReg("Zip", ""), "")
        ' A start on or before 1/1/1900 means the reports take no date range.
        If RptSettings.StartDate > #1/1/1900# Then
            EnDates.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        Else
            EnDates.Text = ""
        End If
        ' The order of these tests fixes the order of the contents lines. If no flag is set, Names
        ' stays empty and EnContents is blank.
        With RptSettings
            If .rptInvoice Then Names.Add("Invoice")
            If .rptActiveClientList Then Names.Add("Active Clients")
            If .rptInactiveClientList Then Names.Add("Inactive Clients")
            If .rptClientMailingList Then Names.Add("Client Mailing List")
            If .rptUnscheduledClients Then Names.Add("Unscheduled Sessions/Classes")
            If .rptUnpurchased Then Names.Add("Unpurchased Sessions/Classes")
            If .rptCanceledClass Then Names.Add("Canceled Classes")
            If .rptSessionStatus Then Names.Add("Session Status")
            If .rptSessionsByTrainer Then Names.Add("Sessions by Trainer")
            If .rptClassRoster Then Names.Add("Class Roster")
            If .rptSalesDate Then Names.Add("Sales by Date")
            If .rptSalesItem Then Names.Add("Sales by Item")
            If .rptSalesTrainer Then Names.Add("Sales by Trainer")
            If .rptSalesCompare Then Names.Add("Sales Comparison")
            If .rptPriceList Then Names.Add("Price List")
            If .rptClientInfo Then Names.Add("Client Information")
            If .rptPayments Then Names.Add("Payments")
            If .rptClientPurchases Then Names.Add("Client Purchases")
            If .rptMembership Then Names.Add("Memberships")
            If .rptSessionsByClient Then Names.Add("Sessions by Client")
        End With
        ' Joining puts one report name per line. An empty list joins to an empty string.
        EnContents.Text = String.Join(vbCrLf, Names)
        ' This is the time of printing, not a stored date, so it differs from EnDates.
        EnPrepared.Text = "Prepared " & Format(Date.Now, "short date")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' The footer text is read from the registry again on every page.
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
