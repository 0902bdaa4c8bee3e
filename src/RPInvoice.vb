''' <summary>
''' One invoice (RptSettings.InvoiceNumber): the client's address, its purchases, the total, what
''' payments cover and what is due. At the register (Paid, Tendered, PaymentCode, CheckNumber,
''' IssuedBy) it is also the receipt.
''' </summary>
Public Class RPInvoice

    ''' <summary>
    ''' The caller must set this first. InvoiceNumber picks the invoice, and Paid, Tendered,
    ''' PaymentCode, CheckNumber, IssuedBy and IssuedByEmail shape the footer.
    ''' </summary>
    Public RptSettings As CReport
    ''' <summary>
    ''' DsItems is Nothing until the first FetchData call. That call opens it, and each later call
    ''' moves it one row.
    ''' </summary>
    Private DsItems As CADORecordset
    ''' <summary>
    ''' Amount and Applied come from the Invoices row in ReportStart. SubTotal and Tax build up
    ''' across Detail1_Format. ReportFooter1_Format reads all four.
    ''' </summary>
    Private Amount, Applied, SubTotal, Tax As Double
    ''' <summary>
    ''' Status holds the InvoiceStatus code. It stays empty when the invoice is not found, and the
    ''' footer then shows every total as zero.
    ''' </summary>
    Private Status As String

    Private Sub RPInvoice_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim RS As New CADORecordset
        Dim C As CClient
        Dim Facility As String
        ' Every running value is reset here, so running the report again does not add to the last
        ' run's totals.
        DsItems = Nothing
        SubTotal = 0
        Tax = 0
        Amount = 0
        Applied = 0
        Status = ""
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        Facility = GetReg("Facility", "")
        Facility = Facility & vbCrLf & RPMailingList.AddressLines(GetReg("Address1", ""), GetReg("Address2", ""), GetReg("City", ""), GetReg("State", ""), GetReg("Zip", ""), "")
        ' Trim drops the leading or trailing line break left when either the facility name or its
        ' whole address is empty.
        EnFacility.Text = Facility.Trim

        ' InvoiceNumber goes into the SQL as its number text.
        RS.Open("Select CreateDate, ClientId, InvoiceStatus, Amount, PartialPayment from Invoices where InvoiceId = " & RptSettings.InvoiceNumber.ToString, DB)
        EnInvoice.Text = "Invoice #: " & RptSettings.InvoiceNumber.ToString
        ' With no invoice row, the header stays blank and the totals stay zero. FetchData still
        ' lists any Purchases rows that carry this InvoiceId.
        If RS.EOF Then
            EnBillTo.Text = ""
            EnStatus.Text = ""
            RS.Close()
            Exit Sub
        End If
        EnInvoice.Text &= vbCrLf & "Date: " & Format(RS.Fields("CreateDate").Value, "short date")
        C = New CClient(RS.Fields("ClientId").Value)
        EnBillTo.Text = C.Name
        ' A CClient whose ClientId is -1 shows only its name, with no address lines.
        If C.ClientId <> -1 Then EnBillTo.Text &= vbCrLf & RPMailingList.AddressLines(C.Address1, C.Address2, C.City, C.State, C.Zip, C.Country)
        ' A null Amount counts as 0, so Due and Change are still computed.
        Amount = IIf(IsDBNull(RS.Fields("Amount").Value), 0, RS.Fields("Amount").Value)
        ' A null status becomes an empty string and falls to Case Else, so it shows as Unpaid.
        Status = RS.Fields("InvoiceStatus").Value.ToString
        ' What the payments cover, as RecalcInvoices sets the status: all of a paid invoice, the
        ' PartialPayment of a partly paid one, nothing of an unpaid or void one.
        Select Case Status
            Case "P"
                Applied = Amount
                EnStatus.Text = "Paid"
            Case "A"
                Applied = IIf(IsDBNull(RS.Fields("PartialPayment").Value), 0, RS.Fields("PartialPayment").Value)
                EnStatus.Text = "Partially Paid"
            Case "V"
                EnStatus.Text = "Void"
            Case Else
                EnStatus.Text = "Unpaid"
        End Select
        ' Paid at the register: the whole invoice is paid now.
        If RptSettings.Paid And Status <> "V" Then
            Applied = Amount
            EnStatus.Text = "Paid"
        End If
        RS.Close()
    End Sub

    Private Sub RPInvoice_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim SQL As String
        ' The first call opens the lines and later calls advance them. Setting EOF ends the detail
        ' section. With no lines, only the headers and footer print.
        If DsItems Is Nothing Then
            DsItems = New CADORecordset
            ' Each line totals as GenerateInvoice added it to the invoice's Amount.
            SQL = "Select [DateTime], Description, Quantity, Price, Tax, "
            ' Example: Price 10, Quantity 3 and Tax 0.07 give round(30 + 2.1, 2) = 32.10.
            SQL &= "round((Price*Quantity)+(Price*Quantity*Tax),2) as LineTotal from Purchases "
            SQL &= "where InvoiceId = " & RptSettings.InvoiceNumber.ToString & " order by [DateTime], PurchaseId"
            DsItems.Open(SQL, DB)
        Else
            DsItems.MoveNext()
        End If
        eArgs.EOF = DsItems.EOF
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim Price, Quantity, LineTotal, LineTax As Double
        Price = IIf(IsDBNull(DsItems.Fields("Price").Value), 0, DsItems.Fields("Price").Value)
        Quantity = IIf(IsDBNull(DsItems.Fields("Quantity").Value), 0, DsItems.Fields("Quantity").Value)
        LineTotal = IIf(IsDBNull(DsItems.Fields("LineTotal").Value), 0, DsItems.Fields("LineTotal").Value)
        ' The tax is taken back out of the rounded line total, so the price part plus the tax
        ' always equals the line total shown. With the numbers above: 32.10 - 30.00 = 2.10.
        LineTax = Math.Round(LineTotal - Math.Round(Price * Quantity, 2), 2)
        EnDate.Text = Format(DsItems.Fields("DateTime").Value, "short date")
        EnDescription.Text = DsItems.Fields("Description").Value.ToString
        EnQuantity.Text = Quantity.ToString
        EnPrice.Text = Format(Price, "currency")
        EnTax.Text = Format(LineTax, "currency")
        EnAmount.Text = Format(LineTotal, "currency")
        ' Both sums are rounded at every step, so pennies do not drift. The Total line shows
        ' Amount from the invoice, not SubTotal + Tax.
        SubTotal = Math.Round(SubTotal + Price * Quantity, 2)
        Tax = Math.Round(Tax + LineTax, 2)
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        Dim Captions As New List(Of String)
        Dim Values As New List(Of String)
        ' Example: Amount 80 with PartialPayment 30 gives Due 50. A void invoice is always due 0.
        Dim Due As Double = IIf(Status = "V", 0, Math.Round(Amount - Applied, 2))
        Captions.Add("Subtotal:") : Values.Add(Format(SubTotal, "currency"))
        Captions.Add("Tax:") : Values.Add(Format(Tax, "currency"))
        Captions.Add("Total:") : Values.Add(Format(Amount, "currency"))
        Captions.Add("Payments Applied:") : Values.Add(Format(Applied, "currency"))
        Captions.Add("Amount Due:") : Values.Add(Format(Due, "currency"))
        ' Each optional line adds its caption and its value together, which keeps the two columns
        ' aligned row for row.
        If RptSettings.PaymentCode <> "" Then
            Captions.Add("Paid By:") : Values.Add(RPPayments.TenderName(RptSettings.PaymentCode))
        End If
        If RptSettings.CheckNumber <> "" Then
            Captions.Add("Check #:") : Values.Add(RptSettings.CheckNumber)
        End If
        ' Tendered is -1 when nothing was handed over at the register.
        If RptSettings.Tendered >= 0 Then
            Captions.Add("Tendered:") : Values.Add(Format(RptSettings.Tendered, "currency"))
            ' Change only where the tendered amount covers the total; else Amount Due shows what is left.
            If RptSettings.Tendered >= Amount Then Captions.Add("Change:") : Values.Add(Format(Math.Round(RptSettings.Tendered - Amount, 2), "currency"))
        End If
        EnIssued.Text = ""
        If RptSettings.IssuedBy <> "" Then EnIssued.Text = "Issued By: " & RptSettings.IssuedBy
        ' The email goes on its own line under the IssuedBy line, or stands alone when IssuedBy is
        ' empty.
        If RptSettings.IssuedByEmail <> "" Then EnIssued.Text = IIf(EnIssued.Text = "", "", EnIssued.Text & vbCrLf) & RptSettings.IssuedByEmail
        ' Captions and Values are built in step, so line n of EnCaptions labels line n of
        ' EnTotals.
        EnCaptions.Text = String.Join(vbCrLf, Captions)
        EnTotals.Text = String.Join(vbCrLf, Values)
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
