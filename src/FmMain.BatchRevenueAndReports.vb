' Runs the invoice, payment, report and client mailing pages of the main form. Invoice actions
' create invoices through GenerateInvoice and print them through PrintInvoice and PrintEnvelope,
' then rebuild the invoice list with PopulateInvoices. Payment actions load a date range of
' payments into a DataTable shown in GRPayments, open FmPaymentType to add or edit, and reload
' after each change. Report actions gather the ticked reports into one CReport and preview or
' print it. Postcard and e-mail actions list template files in PicPath, work out recipients from
' the chosen mode and either e-mail, print or preview.
Imports Microsoft.Win32
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Export.Pdf

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints one No. 10 envelope addressed to the client. Demo mode and clients without an address
    ''' stop here with a message, before any report is built. Print errors are shown to the user
    ''' rather than thrown, so batch callers carry on with the next client.
    ''' </summary>
    Private Sub PrintEnvelope(ByRef C As CClient)
        Dim RA As New CReport
        Dim R As ActiveReport3

        If Security.Demo Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        If Not C.HasAddress Then
            MsgBox("Unable to print envelope for " & C.Name & ". Please add address information.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        ' CReport picks which report GetReport builds from the flags set on it; only the envelope
        ' flag is set here.
        RA.Client = C
        RA.rptEnvelope = True
        R = RA.GetReport
        Try
            R.Document.Name = "Envelope"
            R.Document.Printer.PaperKind = Drawing.Printing.PaperKind.Number10Envelope
            R.Document.Print(False, True)
        Catch Ex As Exception
            MsgBox("Unable to print: " & Ex.Message, MsgBoxStyle.OkOnly, Security.Title)
        End Try
        R = Nothing
    End Sub

    ''' <summary>
    ''' Invoices the client selected in the purchases grid, whose first column holds the ClientId.
    ''' </summary>
    Private Sub PBGenerateInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBGenerateInvoice.Click
        Dim C As CClient
        Dim InvoiceId As Long
        If GRClientPurchases.Row = -1 Or GRClientPurchases.Splits(0).Rows.Count = 0 Then
            MsgBox("A Client must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        If CBInvoiceDoNotPrint.Checked Then
            If MsgBox("Are you sure you want to generate an invoice without printing?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then Exit Sub
        End If

        C = New CClient(GRClientPurchases.Columns(0).Value)
        InvoiceId = GenerateInvoice(C)
        ' The duplicate box prints a second copy independently of the do-not-print box, so ticking
        ' both still prints one copy.
        If Not CBInvoiceDoNotPrint.Checked Then PrintInvoice(InvoiceId, False, -1)
        If CBInvoiceDuplicate.Checked Then PrintInvoice(InvoiceId, False, -1)
        If CBInvoiceEnvelopes.Checked Then PrintEnvelope(C)
        PopulateInvoices()
    End Sub

    ''' <summary>
    ''' Invoices every client that has purchases not yet on an invoice, then prints envelopes for
    ''' the same clients in a second pass.
    ''' </summary>
    Private Sub PBGenerateInvoices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBGenerateInvoices.Click
        Dim RS As New CADORecordset
        Dim InvoiceId As Long
        Dim C As CClient

        If CBInvoiceDoNotPrint.Checked Then
            If MsgBox("Are you sure you want to generate invoices without printing them?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then Exit Sub
        End If

        ' Distinct gives one row per client, so each client gets a single invoice covering all of
        ' its open purchases.
        RS.Open("Select distinct ClientId from Purchases where InvoiceId is null", DB)

        If CBInvoiceEnvelopes.Checked Then
            ' Cancelling here leaves before any invoice is generated.
            If MsgBox("Invoices will print first followed by envelopes. Push OK to start printing invoices.", MsgBoxStyle.OkCancel, Security.Title) = MsgBoxResult.Cancel Then Exit Sub
        End If

        While Not RS.EOF
            C = New CClient(RS.Fields("ClientId").value)
            InvoiceId = GenerateInvoice(C)
            If Not CBInvoiceDoNotPrint.Checked Then PrintInvoice(InvoiceId, False, -1)
            If CBInvoiceDuplicate.Checked Then PrintInvoice(InvoiceId, False, -1)
            RS.MoveNext()
        End While

        If CBInvoiceEnvelopes.Checked Then
            If MsgBox("Envelopes will now be printed. Push OK to start printing envelopes.", MsgBoxStyle.OkCancel, Security.Title) = MsgBoxResult.Ok Then
                ' The same recordset is reused, so envelopes come out in the same client order as
                ' the invoices and can be matched up.
                RS.MoveFirst()
                While Not RS.EOF
                    C = New CClient(RS.Fields("ClientId").value)
                    PrintEnvelope(C)
                    RS.MoveNext()
                End While
            End If
        End If
        PopulateInvoices()
    End Sub

    ''' <summary>
    ''' Shows the selected invoice in a modal preview and disposes the preview once it closes.
    ''' </summary>
    Private Sub PBInvoiceView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBInvoiceView.Click
        Dim RA As New CReport
        If GRInvoices.Row = -1 Or GRInvoices.Splits(0).Rows.Count = 0 Then
            MsgBox("An invoice must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' Invoice grid columns used throughout: 1 invoice number, 2 amount, 3 amount owed, 4 client
        ' name, 7 ClientId.
        RA.InvoiceNumber = GRInvoices.Columns(1).Value
        RA.rptInvoice = True
        Dim FM As New FmPreview
        FM.RptSettings = RA
        FM.ShowDialog(Me)
        FM.Dispose()
    End Sub

    Private Sub PBInvoiceReprint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBInvoiceReprint.Click
        If GRInvoices.Row = -1 Or GRInvoices.Splits(0).Rows.Count = 0 Then
            MsgBox("An invoice must be selected in order to reprint.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' Reprints by the invoice number in column 1; the envelope, if wanted, uses the ClientId
        ' in column 7.
        PrintInvoice(GRInvoices.Columns(1).Value, False, -1)
        If CBInvoiceEnvelopes.Checked Then PrintEnvelope(New CClient(GRInvoices.Columns(7).Value))
        PopulateInvoices()
    End Sub

    Private Sub PBExportInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBExportInvoice.Click
        If GRInvoices.Row = -1 Or GRInvoices.Splits(0).Rows.Count = 0 Then
            MsgBox("An invoice must be selected in order to export.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' Passes the invoice number and the client name from column 4.
        ExportInvoice(GRInvoices.Columns(1).Value, GRInvoices.Columns(4).Value, False, -1)
    End Sub

    Private Sub PBPrintBatchEnvelope_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBPrintBatchEnvelope.Click
        ' Uses whatever row is current in the invoice grid.
        PrintEnvelope(New CClient(GRInvoices.Columns(7).Value))
    End Sub

    ''' <summary>
    ''' Opens the payment form prefilled with the selected invoice's client, its amount and the
    ''' current time.
    ''' </summary>
    Private Sub PBMakePayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBMakePayment.Click
        Dim F As New FmPaymentType
        If GRInvoices.Row = -1 Or GRInvoices.Splits(0).Rows.Count = 0 Then
            MsgBox("An invoice must be selected in order to make a payment.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        F.ClientId = GRInvoices.Columns(7).Value
        F.PaymentDate = Now
        F.ClientName = GRInvoices.Columns(4).Value
        F.Amount = GRInvoices.Columns(2).Value
        F.ShowDialog(Me)
        ' See if they canceled
        If Not F.CancelFlag Then
            ' The client's invoices are recalculated so that the new payment is reflected in
            ' amounts owed before the list is rebuilt.
            RecalcInvoices(GRInvoices.Columns(7).Value)
            PopulateInvoices()
        End If
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Moving from one of these filter buttons to another raises CheckedChanged on both, so the
    ''' list is rebuilt twice for each switch.
    ''' </summary>
    Private Sub RBOutstanding_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBOutstanding.CheckedChanged
        PopulateInvoices()
    End Sub

    Private Sub RBOverdue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBOverdue.CheckedChanged
        PopulateInvoices()
    End Sub

    Private Sub RBPast_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBPast.CheckedChanged
        PopulateInvoices()
    End Sub

    Private Sub EnPast_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        PopulateInvoices()
    End Sub

    ''' <summary>
    ''' Prints a batch of unpaid invoices (status 'U'), with optional duplicates and envelopes. The
    ''' batch is chosen in one of two ways: by age since creation, or by time since last printed.
    ''' </summary>
    Private Sub PBPrintAllInvoices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBPrintAllInvoices.Click
        Dim Crit As String
        Dim C As CClient
        Dim RS As New CADORecordset

        If Security.Demo Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        ' Select invoices based on criteria
        If RBInvoiceOverdue.Checked Then
            Crit = "Select InvoiceId, ClientId from Invoices where InvoiceStatus = 'U' and CreateDate <= "
            ' The cutoff is today minus the OverdueDays registry setting, read through GetReg with
            ' "30" given as the default. It is formatted as a #MM/dd/yyyy# date literal with no
            ' time. With 30, invoices created on or before midnight 30 days ago qualify.
            Crit &= Format(Now.AddDays(CInt(GetReg("OverdueDays", "30")) * -1), "\#MM\/dd\/yyyy\#")
            RS.Open(Crit, DB)
            If RS.EOF Then MsgBox("No overdue invoices.", MsgBoxStyle.OkOnly, Security.Title)
        Else
            Crit = "Select InvoiceId, ClientId from Invoices where InvoiceStatus = 'U' and LastPrintDate <= "
            ' Here the cutoff comes from the EnInvoicesDays box and is compared with
            ' LastPrintDate. With 14, invoices last printed on or before midnight 14 days ago are
            ' reprinted.
            Crit &= Format(Now.AddDays(EnInvoicesDays.Value * -1), "\#MM\/dd\/yyyy\#")
            RS.Open(Crit, DB)
            If RS.EOF Then MsgBox("No overdue invoices need to be printed.", MsgBoxStyle.OkOnly, Security.Title)
        End If

        ' An empty result shows a message above and then skips the loop.
        While Not RS.EOF
            PrintInvoice(RS.Fields("InvoiceId").value, False, -1)
            If CBInvoiceDuplicate.Checked Then PrintInvoice(RS.Fields("InvoiceId").value, False, -1)
            If CBInvoiceEnvelopes.Checked Then
                C = New CClient(RS.Fields("ClientId").value)
                PrintEnvelope(C)
            End If
            RS.MoveNext()
        End While
        RS.Close()
    End Sub

    Private Sub PBPaymentHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBPaymentHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_revenuesummary.html")
    End Sub

    Private Sub ResizeRevenue()
        ' Stretches the payments grid down to 6 pixels above the Add Payment button.
        GRPayments.Height = PBAddPayment.Top - GRPayments.Top - 6
    End Sub

    Private Sub pnlRevenueSummary_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlRevenueSummary.Resize
        ResizeRevenue()
    End Sub

    ''' <summary>
    ''' Fills the payments grid and the revenue total for the EnPaymentStart to EnPaymentEnd range.
    ''' The DataTable columns and the grid layout are set up on the first call only. Later calls
    ''' clear the rows and refill them, so the column order below must match the indexes used by the
    ''' edit and delete handlers.
    ''' </summary>
    Private Sub PopulateRevenue()
        Dim R As CADORecordset = New CADORecordset
        Dim RowS, Tender As String
        Dim Dr As DataRow
        Dim Str As String

        If GRPaymentsGridData.Columns.Count = 0 Then
            GRPaymentsGridData.Columns.Add("PaymentId")
            GRPaymentsGridData.Columns.Add("ClientId")
            GRPaymentsGridData.Columns.Add("Date")
            GRPaymentsGridData.Columns.Add("Client Name")
            GRPaymentsGridData.Columns.Add("Amount")
            GRPaymentsGridData.Columns.Add("Tender Used")
            GRPaymentsGridData.Columns.Add("PaymentCode")
            GRPaymentsGridData.Columns.Add("CheckNumber")
        Else
            GRPaymentsGridData.Rows.Clear()
        End If

        ' The end date is formatted without its closing # so that " 23:59:59#" can be appended,
        ' making the upper bound include the whole last day.
        Str = "Select PaymentId, PaymentDate, Amount, PaymentCode, CheckNumber, Client.ClientId, Name "
        Str &= "from Payments, Client where Payments.ClientId = Client.ClientId and "
        Str &= "PaymentDate >= " & Format(EnPaymentStart.Value.Date, "\#MM\/dd\/yyyy\#") & " and PaymentDate <= "
        Str &= Format(EnPaymentEnd.Value.Date, "\#MM\/dd\/yyyy") & " 23:59:59# "
        ' The second part adds payments whose ClientId no longer exists in Client, labelled
        ' "<Deleted Client>". Order by 2 then sorts both parts together by PaymentDate.
        Str &= "union all "
        Str &= "Select PaymentId, PaymentDate, Amount, PaymentCode, CheckNumber, ClientId, '<Deleted Client>' as Name "
        Str &= "from Payments where Payments.ClientId not in (Select ClientId from Client) and "
        Str &= "PaymentDate >= " & Format(EnPaymentStart.Value.Date, "\#MM\/dd\/yyyy\#") & " and PaymentDate <= "
        Str &= Format(EnPaymentEnd.Value.Date, "\#MM\/dd\/yyyy") & " 23:59:59# "
        Str &= "order by 2 "
        R.Open(Str, DB)

        While Not R.EOF
            Dr = GRPaymentsGridData.NewRow
            Dr("PaymentId") = R.Fields("PaymentId").value
            Dr("ClientId") = R.Fields("ClientId").value
            Dr("Date") = Format(R.Fields("PaymentDate").value, "short date")
            Dr("Client Name") = R.Fields("Name").value
            Dr("Amount") = R.Fields("Amount").value
            ' Each one-letter payment code is turned into a display name. A null code, or any
            ' letter not listed, shows as "Other".
            Tender = R.Fields("PaymentCode").value.ToString
            If Tender = "C" Then
                RowS = "Cash"
            ElseIf Tender = "H" Then
                RowS = "Check"
            ElseIf Tender = "A" Then
                RowS = "American Express"
            ElseIf Tender = "V" Then
                RowS = "Visa"
            ElseIf Tender = "M" Then
                RowS = "MasterCard"
            ElseIf Tender = "D" Then
                RowS = "Discover"
            Else
                RowS = "Other"
            End If
            Dr("Tender Used") = RowS
            ' The raw code and check number are kept in hidden columns so that PBEditPayment_Click
            ' can hand them back to the payment form.
            Dr("PaymentCode") = R.Fields("PaymentCode").value
            Dr("CheckNumber") = R.Fields("CheckNumber").value

            GRPaymentsGridData.Rows.Add(Dr)
            R.MoveNext()
        End While
        R.Close()
        If GRPayments.DataSource Is Nothing Then
            GRPayments.SetDataBinding(GRPaymentsGridData, "", False)
            GRPayments.ColumnHeaders = True
            ' Columns 0, 1, 6 and 7 (PaymentId, ClientId, PaymentCode, CheckNumber) are hidden.
            ' Date, client name, amount and tender are shown, and amount is formatted as currency.
            GRPayments.Splits(0).DisplayColumns(0).Visible = False
            GRPayments.Splits(0).DisplayColumns(1).Visible = False
            GRPayments.Splits(0).DisplayColumns(2).Width = 80
            GRPayments.Splits(0).DisplayColumns(3).Width = 120
            GRPayments.Splits(0).DisplayColumns(4).Width = 80
            GRPayments.Splits(0).DisplayColumns(5).Width = 120
            GRPayments.Splits(0).DisplayColumns(6).Visible = False
            GRPayments.Splits(0).DisplayColumns(7).Visible = False
            GRPayments.Columns(4).NumberFormat = "Currency"
            GRPayments.Splits(0).DisplayColumns(2).FetchStyle = True
        Else
            GRPayments.Refresh()
        End If

        GRPayments.Splits(0).Caption = "Payments from " & Format(EnPaymentStart.Value, "short date") &
                " through " & Format(EnPaymentEnd.Value, "short date")
        ' The total sums Payments alone, without the join, so payments of deleted clients are
        ' counted as they are in the grid.
        Str = "Select Sum(Amount) from Payments where PaymentDate >= "
        Str &= Format(EnPaymentStart.Value.Date, "\#MM\/dd\/yyyy\#") & " and PaymentDate <= "
        Str &= Format(EnPaymentEnd.Value.Date, "\#MM\/dd\/yyyy")
        Str &= " 23:59:59# "
        R.Open(Str, DB)
        ' Sum returns null when no payment falls in the range, so that case shows zero currency.
        If R.EOF OrElse IsDBNull(R.Fields(0).Value) Then
            LRevenue.Text = Format(0, "currency")
        Else
            LRevenue.Text = Format(Math.Round(R.Fields(0).Value, 2), "currency")
        End If
        R.Close()
    End Sub

    Private Sub PBAddPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddPayment.Click
        Dim F As New FmPaymentType
        ' A ClientId of -1 opens the payment form without a preselected client.
        F.ClientId = -1
        F.ShowDialog(Me)
        If Not F.CancelFlag Then PopulateRevenue()
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Copies every column of the selected payment row, hidden ones included, into the payment
    ''' form. The grid is reloaded only if the form was not cancelled.
    ''' </summary>
    Private Sub PBEditPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEditPayment.Click
        Dim F As New FmPaymentType
        If GRPayments.Row = -1 Or GRPayments.Splits(0).Rows.Count = 0 Then
            MsgBox("A payment must be selected to edit.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        F.ClientId = GRPayments.Columns(1).Value
        F.PaymentId = GRPayments.Columns(0).Value
        F.CheckNumber = GRPayments.Columns(7).Value
        F.Amount = GRPayments.Columns(4).Value
        F.PaymentDate = GRPayments.Columns(2).Value
        F.PaymentCode = GRPayments.Columns(6).Value
        F.ClientName = GRPayments.Columns(3).Value
        F.ShowDialog(Me)
        If Not F.CancelFlag Then PopulateRevenue()
        F.Dispose()
    End Sub

    Private Sub GRPayments_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GRPayments.DoubleClick
        PBEditPayment_Click(Me, Nothing)
    End Sub

    Private Sub PBDeletePayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBDeletePayment.Click
        Dim S As String
        If GRPayments.Row = -1 Or GRPayments.Splits(0).Rows.Count = 0 Then
            MsgBox("A payment must be selected to delete.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If MsgBox("Are you sure you want to delete this payment?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then Exit Sub
        ' Both ClientId and PaymentId are matched. CLng turns the grid values into numbers before
        ' they go into the SQL text.
        S = "Delete from Payments where ClientId = " & CLng(GRPayments.Columns(1).Value) & " and "
        S &= "PaymentId = " & CLng(GRPayments.Columns(0).Value).ToString
        DC.Execute(S)
        PopulateRevenue()
    End Sub

    Private Sub PBPaymentSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBPaymentSearch.Click
        PopulateRevenue()
    End Sub

    ''' <summary>
    ''' Prints the payments report for the range in the date boxes; in demo mode it stops before
    ''' building the report.
    ''' </summary>
    Private Sub PBPrintPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBPrintPayment.Click
        Dim RA As New CReport
        Dim R As ActiveReport3

        If Security.Demo Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        RA.StartDate = EnPaymentStart.Value
        RA.EndDate = EnPaymentEnd.Value
        RA.rptPayments = True
        R = RA.GetReport
        R.Document.Name = Security.Title
        Try
            R.Document.Print(False, True)
        Catch Ex As Exception
            MsgBox("Unable to print: " & Ex.Message, MsgBoxStyle.OkOnly, Security.Title)
        End Try
        R = Nothing
    End Sub

    ''' <summary>
    ''' Opens the same report in a non-modal preview window.
    ''' </summary>
    Private Sub PBViewPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBViewPayment.Click
        Dim F As New FmPreview
        Dim RA As New CReport
        RA.StartDate = EnPaymentStart.Value
        RA.EndDate = EnPaymentEnd.Value
        RA.rptPayments = True
        F.RptSettings = RA
        F.Show(Me)
    End Sub

    Private Sub PBReportsHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBReportsHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_reports.html")
    End Sub

    Private Sub ResizeReports()
    End Sub

    ' The Reports page's ticks and range as one CReport (the sales reports for administrators only); Nothing
    ' when no report is ticked.
    Private Function ReportSettings() As CReport
        Dim R As New CReport
        R.StartDate = CmReportStartDate.Value.Date
        R.EndDate = CmReportEndDate.Value.Date
        R.rptCover = CBReportCover.Checked
        R.rptActiveClientList = CBActiveClientList.Checked
        R.rptInactiveClientList = CBInactiveClientList.Checked
        R.rptClientMailingList = CBMailingList.Checked
        R.rptUnscheduledClients = CBUnscheduledReport.Checked
        R.rptMembership = CBMembershipReport.Checked
        R.rptUnpurchased = CBReportUnpurchased.Checked
        R.rptCanceledClass = CBReportCanceled.Checked
        ' Either the session summary box or the class report box turns on the session status
        ' report.
        R.rptSessionStatus = CBSessionSummary.Checked Or CBClassReport.Checked
        R.rptSessionsByTrainer = CBReportSessionsByTrainer.Checked
        R.rptClassRoster = CBReportClassRoster.Checked
        R.rptPriceList = CBReportPriceList.Checked
        ' For non-administrators the sales report flags are never set, so they stay at whatever
        ' CReport starts with.
        If GlobalAdmin Then
            R.rptSalesDate = CBReportSalesDate.Checked
            R.rptSalesItem = CBReportSalesItem.Checked
            R.rptSalesTrainer = CBReportSalesTrainer.Checked
            R.rptSalesCompare = CBReportSalesCompare.Checked
            R.rptClientPurchases = CBReportClientPurchases.Checked
        End If
        ' Ticking only the all-staff schedule is accepted even though no CReport report is set.
        ' Callers therefore check HasReport again before building a report.
        If Not R.HasReport And Not CBScheduleAllStaff.Checked Then
            MsgBox("At least one report must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Return Nothing
        End If
        Return R
    End Function

    Private Sub PBViewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBViewReport.Click
        Dim R As CReport = ReportSettings()
        If R Is Nothing Then Exit Sub
        If R.HasReport Then PreviewReport(R)
        ' The staff schedule is handled by StaffSchedule, apart from the CReport reports.
        If CBScheduleAllStaff.Checked Then StaffSchedule(True, False, True, CmReportStartDate.Value)
    End Sub

    Private Sub PBPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBPrintReport.Click
        If Security.Demo Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        Dim RA As CReport = ReportSettings()
        If RA Is Nothing Then Exit Sub
        ' The staff schedule goes out before the report check, so it still prints when it is the
        ' only thing ticked.
        If CBScheduleAllStaff.Checked Then StaffSchedule(False, False, True, CmReportStartDate.Value)
        If Not RA.HasReport Then Exit Sub
        Dim R As ActiveReport3 = RA.GetReport
        R.Document.Name = Security.Title
        Try
            R.Document.Print(False, True)
        Catch Ex As Exception
            MsgBox("Unable to print: " & Ex.Message, MsgBoxStyle.OkOnly, Security.Title)
        End Try
    End Sub

#Region " Postcards and e-mails "
    ' The postcard (RTF, "P") or e-mail (HTML, "E") templates: the files of that kind in PicPath.
    Private Sub FillDocuments(ByVal Items As IList, ByVal DType As String)
        ' Items are numbered from 1 in file-name order. The list is cleared first, so a missing
        ' folder leaves it empty.
        Dim I As Long = 0
        Items.Clear()
        If Not IO.Directory.Exists(PicPath) Then Exit Sub
        For Each S As String In IO.Directory.GetFiles(PicPath, "*" & DocExtension(DType)).OrderBy(Function(X) X)
            I += 1
            Items.Add(New CDocument(I, IO.Path.GetFileNameWithoutExtension(S), IO.Path.GetFileName(S), DType))
        Next
    End Sub

    Private Function DocExtension(ByVal DType As String) As String
        ' "E" gives ".htm"; any other type gives ".rtf".
        Return IIf(DType = "E", ".htm", ".rtf")
    End Function

    ''' <summary>
    ''' Reloads the postcard and e-mail lists. The three sending combos are then filled with
    ''' whichever kind the client radio buttons select, and the first template is preselected when
    ''' there is one.
    ''' </summary>
    Private Sub FillTemplates()
        FillDocuments(LBPostcards.Items, "P")
        FillDocuments(LBEmails.Items, "E")
        For Each Cm As ComboBox In New ComboBox() {CmSendAll, CmSendSome, CmSendWeek}
            FillDocuments(Cm.Items, IIf(RBClientEmails.Checked, "E", "P"))
            If Cm.Items.Count > 0 Then Cm.SelectedIndex = 0
        Next
    End Sub

    Private Sub RBClientPostcards_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBClientPostcards.CheckedChanged, RBClientEmails.CheckedChanged
        ' Both radio buttons raise this event on a switch. Only the newly checked one goes on, so
        ' the reload runs once.
        If Not sender.Checked Then Exit Sub
        FillTemplates()
        GPostcardOptions.Visible = RBClientPostcards.Checked
        ' Picked clients are cleared on a switch, so a list chosen for one kind is not reused for
        ' the other.
        ClientIds = ""
    End Sub

    ''' <summary>
    ''' Enables only the template combo (and the weeks box) of the chosen sending mode. Choosing
    ''' "some" opens the client picker with the current picks, which are kept only if the picker is
    ''' not cancelled.
    ''' </summary>
    Private Sub RBSendAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBSendAll.CheckedChanged, RBSendSome.CheckedChanged, RBSendWeek.CheckedChanged
        If Not sender.Checked Then Exit Sub
        CmSendAll.Enabled = RBSendAll.Checked
        CmSendSome.Enabled = RBSendSome.Checked
        CmSendWeek.Enabled = RBSendWeek.Checked
        EnSendWeek.Enabled = RBSendWeek.Checked
        If RBSendSome.Checked Then
            Dim F As New FmAddClients
            F.FormType = IIf(RBClientEmails.Checked, "E", "P")
            F.ClientIds = ClientIds & ""
            F.ShowDialog(Me)
            If Not F.CancelFlag Then ClientIds = F.ClientIds
            F.Dispose()
        End If
    End Sub

    ' Who the postcard or e-mail goes to: the clients picked (ClientIds), or the active ones who may be contacted
    ' (all, or those with no session or class in the last EnSendWeek weeks); each with an address or an e-mail.
    Private Function GetRecipients() As List(Of CClient)
        Dim L As New List(Of CClient)
        Dim Seen As New HashSet(Of Long)
        Dim All As New CClients
        ' Spaces are removed and the ids are split on commas. Contains on this array compares
        ' whole strings, so "12" does not match "112".
        Dim Ids As String() = (ClientIds & "").Replace(" ", "").Split(","c)
        ' In the weeks mode, clients enrolled in any session from today minus 7 × EnSendWeek days
        ' up to today are marked as seen. With 2 weeks the window is 14 days.
        If RBSendWeek.Checked Then
            For Each CA As CAppointment In RPSessionStatus.Sessions(Today.AddDays(-7 * EnSendWeek.Value), Today)
                For Each C As CClient In RPSessionStatus.Enrolled(CA)
                    Seen.Add(C.ClientId)
                Next
            Next
        End If
        All.GetAllClients()
        For Each C As CClient In All
            ' GetClient is called for each client before the active, no-mail, e-mail and address
            ' properties below are read.
            C.GetClient()
            ' Picked clients are taken as they are, whether active or marked no-mail. In the other
            ' modes inactive and no-mail clients are skipped, and seen clients too, though Seen is
            ' only filled in the weeks mode.
            If RBSendSome.Checked Then
                If Not Ids.Contains(C.ClientId.ToString) Then Continue For
            ElseIf Not C.IsActive Or C.NoMail Or Seen.Contains(C.ClientId) Then
                Continue For
            End If
            ' E-mails need an e-mail address and postcards need a postal address; clients lacking
            ' the one needed are dropped in every mode.
            If IIf(RBClientEmails.Checked, C.HasEmail, C.HasAddress) Then L.Add(C)
        Next
        Return L
    End Function

    ''' <summary>
    ''' Shows the current recipients in the client form (type "R"). Edits there are kept as the
    ''' picked list only when sending to picked clients.
    ''' </summary>
    Private Sub PBViewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBViewList.Click
        Dim F As New FmAddClients
        F.FormType = "R"
        F.ClientIds = String.Join(", ", GetRecipients().Select(Function(C) C.ClientId.ToString).ToArray)
        F.ShowDialog(Me)
        If Not F.CancelFlag And RBSendSome.Checked Then ClientIds = F.ClientIds
        F.Dispose()
    End Sub

    Private Sub PBSendPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSendPrint.Click
        ' The template comes from the combo that matches the chosen sending mode.
        Dim D As CDocument = IIf(RBSendSome.Checked, CmSendSome, IIf(RBSendWeek.Checked, CmSendWeek, CmSendAll)).SelectedItem
        Dim L As List(Of CClient)
        If D Is Nothing Then
            MsgBox("A template must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        L = GetRecipients()
        If L.Count = 0 Then
            MsgBox("No clients match the chosen recipients.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If RBClientEmails.Checked Then
            ' All addresses go into one comma-separated string for a single EmailDocument call.
            ' The count message appears only when that call returns True.
            If D.EmailDocument(String.Join(", ", L.Select(Function(C) C.GetEmail).ToArray)) Then
                MsgBox("The e-mail was sent to " & L.Count.ToString & " client(s).", MsgBoxStyle.OkOnly, Security.Title)
            End If
        ElseIf Security.Demo Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            ' In demo mode the postcard text and each address are shown as previews instead of
            ' being printed.
            If CBPrintText.Checked Then PreviewReport(D.PostcardReport())
            For Each C As CClient In L
                If CBPrintAddress.Checked Then PreviewReport(New CReport With {.Client = C, .rptPostcard = True})
            Next
        Else
            ' The text is printed with the recipient count passed in, and an address is printed
            ' for each client.
            If CBPrintText.Checked Then D.PrintDocument(L.Count)
            For Each C As CClient In L
                If CBPrintAddress.Checked Then D.PrintAddress(C)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the report in a non-modal preview, so several previews can be open at once.
    ''' </summary>
    Private Sub PreviewReport(ByVal R As CReport)
        Dim F As New FmPreview
        F.RptSettings = R
        F.Show(Me)
    End Sub

    Private Sub PBAddPostcard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddPostcard.Click, PBAddEmails.Click
        ' A new template starts with number 0 and blank names. Its type depends on which Add
        ' button raised the event.
        EditDocument(New CDocument(0, "", "", IIf(sender Is PBAddEmails, "E", "P")))
    End Sub

    Private Sub PBEditPostcard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEditPostcard.Click, LBPostcards.DoubleClick, PBEditEmails.Click, LBEmails.DoubleClick
        ' One handler serves both lists; the sender picks the e-mail list or the postcard list.
        Dim LB As ListBox = IIf(sender Is PBEditEmails Or sender Is LBEmails, LBEmails, LBPostcards)
        If LB.SelectedItem Is Nothing Then
            MsgBox("A template must be selected to edit.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        EditDocument(LB.SelectedItem)
    End Sub

    Private Sub PBDeletePostcard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBDeletePostcard.Click, PBDeleteEmails.Click
        Dim LB As ListBox = IIf(sender Is PBDeleteEmails, LBEmails, LBPostcards)
        If LB.SelectedItem Is Nothing Then
            MsgBox("A template must be selected to delete.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If MsgBox("Are you sure you want to delete this template?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then Exit Sub
        ' PicPath is joined straight to the file name, so it is expected to end with a path
        ' separator.
        IO.File.Delete(PicPath & LB.SelectedItem.FileName)
        FillTemplates()
    End Sub

    ' A postcard is saved at the size chosen on this page.
    Private Sub EditDocument(ByVal D As CDocument)
        Dim F As New FmTemplate
        F.Doc = D
        F.Extension = DocExtension(D.DocType)
        ' RBPostcard35 gives 500 × 350; otherwise 600 × 400.
        F.PageSize = IIf(RBPostcard35.Checked, New Size(500, 350), New Size(600, 400))
        F.ShowDialog(Me)
        F.Dispose()
        ' The lists are reloaded whether the editor was saved or cancelled.
        FillTemplates()
    End Sub
#End Region

End Class
