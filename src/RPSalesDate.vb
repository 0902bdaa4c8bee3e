''' <summary>
''' Sales from StartDate through the whole of EndDate, one line per day, or per item when ByItem is
''' set: the purchases (or the quantity bought), their price, tax and total. Sales also serves the
''' other sales reports.
''' </summary>
Public Class RPSalesDate

    ''' <summary>
    ''' Must be set before the report runs, since ReportStart reads its margins, logo, and start and
    ''' end dates from it.
    ''' </summary>
    Public RptSettings As CReport
    ''' <summary>
    ''' Set before the run: it switches ReportStart's grouping key from the short date to the item
    ''' name, counts quantity bought instead of purchases, and relabels the title and the first two
    ''' column headers.
    ''' </summary>
    Public ByItem As Boolean = False
    ''' <summary>
    ''' Report-wide totals are added to row by row in Detail1_Format and printed by
    ''' ReportFooter1_Format; ReportStart zeroes them so a second run does not add onto the first.
    ''' </summary>
    Private Quantity As Long
    Private Amount, Tax, Total As Double

    ''' <summary>
    ''' Turns a null field into 0 so that a purchase with no price, quantity or tax still gets a row
    ''' instead of failing in CDbl; a Price of 10 with a null Quantity gives an Amount of 0.
    ''' </summary>
    Private Shared Function Num(ByVal V As Object) As Double
        If IsDBNull(V) Then Return 0
        Return CDbl(V)
    End Function

    ''' <summary>
    ''' One row per purchase dated SD through the whole of ED, with its client, the client's trainer,
    ''' the item, and Amount (price times quantity), Tax and Total as the invoice counts them.
    ''' Purchases on void invoices are left out, and outside demo mode so are ClientId 1 and below.
    ''' </summary>
    Friend Shared Function Sales(ByVal SD As Date, ByVal ED As Date) As DataTable
        Dim T As New DataTable
        Dim RS As New CADORecordset
        ' These lookups are filled once, before the purchase scan, so that no purchase row needs a
        ' query of its own.
        Dim ItemNames As New Dictionary(Of Long, String)
        Dim Trainers As New Dictionary(Of Long, String)
        Dim ClientNames As New Dictionary(Of Long, String)
        Dim ClientTrainers As New Dictionary(Of Long, String)
        Dim Voided As New HashSet(Of Long)
        Dim D As Date
        Dim CId As Long
        Dim Item, Trainer As String
        Dim A, X As Double
        T.Columns.Add("Date", GetType(Date))
        T.Columns.Add("ClientId", GetType(Long))
        T.Columns.Add("Client")
        T.Columns.Add("Trainer")
        T.Columns.Add("Item")
        T.Columns.Add("Quantity", GetType(Long))
        T.Columns.Add("Amount", GetType(Double))
        T.Columns.Add("Tax", GetType(Double))
        T.Columns.Add("Total", GetType(Double))
        RS.Open("Select ItemId, [Name] from Items", DB)
        Do Until RS.EOF
            ItemNames(RS.Fields("ItemId").Value) = RS.Fields("Name").Value.ToString
            RS.MoveNext()
        Loop
        RS.Open("Select Practitioner_Code, Practitioner_Name from Practitioner", DB)
        Do Until RS.EOF
            ' The dictionary indexer overwrites, so a code that appears twice keeps the last name
            ' read.
            Trainers(RS.Fields("Practitioner_Code").Value) = RS.Fields("Practitioner_Name").Value.ToString
            RS.MoveNext()
        Loop
        RS.Open("Select ClientId, [Name], Practitioner_Code from Client", DB)
        Do Until RS.EOF
            CId = RS.Fields("ClientId").Value
            ClientNames(CId) = RS.Fields("Name").Value.ToString
            ' Reset for each client so that a client with no Practitioner_Code does not inherit
            ' the previous client's trainer.
            Trainer = ""
            If Not IsDBNull(RS.Fields("Practitioner_Code").Value) Then Trainers.TryGetValue(RS.Fields("Practitioner_Code").Value, Trainer)
            ClientTrainers(CId) = Trainer
            RS.MoveNext()
        Loop
        ' These invoice ids are checked against each purchase's InvoiceId in the scan below.
        RS.Open("Select InvoiceId from Invoices where InvoiceStatus = 'V'", DB)
        Do Until RS.EOF
            Voided.Add(RS.Fields("InvoiceId").Value)
            RS.MoveNext()
        Loop
        RS.Open("Select ClientId, ItemId, [DateTime], Description, Price, Quantity, Tax, InvoiceId from Purchases", DB)
        Do Until RS.EOF
            CId = RS.Fields("ClientId").Value
            ' A purchase with no DateTime is never reported, whatever the range.
            If Not IsDBNull(RS.Fields("DateTime").Value) Then
                ' Dropping the time lets the whole of ED count: a purchase in the evening of ED
                ' gets a D equal to ED.Date and passes the D <= ED.Date test.
                D = CDate(RS.Fields("DateTime").Value).Date
                ' In demo mode every ClientId passes. A purchase with a null InvoiceId is kept,
                ' because only ids found in Voided drop a row.
                If D >= SD.Date And D <= ED.Date AndAlso (Security.Demo Or CId > 1) AndAlso _
                   (IsDBNull(RS.Fields("InvoiceId").Value) OrElse Not Voided.Contains(RS.Fields("InvoiceId").Value)) Then
                    ' ItemId -2 is a membership fee; cancel fees keep their own description.
                    Item = RS.Fields("Description").Value.ToString
                    If RS.Fields("ItemId").Value = -2 Then
                        Item = "Membership Fees"
                    ElseIf Not Item.StartsWith("Cancel Fee") AndAlso ItemNames.ContainsKey(RS.Fields("ItemId").Value) Then
                        Item = ItemNames(RS.Fields("ItemId").Value)
                    End If
                    ' Tax is a rate, and the tax is worked from the unrounded price times
                    ' quantity. Price 12.50, Quantity 3 and Tax 0.13 give A = 37.50 and X = 4.88
                    ' (4.875 rounds half to even), so Total is 42.38.
                    A = Math.Round(Num(RS.Fields("Price").Value) * Num(RS.Fields("Quantity").Value), 2)
                    X = Math.Round(Num(RS.Fields("Price").Value) * Num(RS.Fields("Quantity").Value) * Num(RS.Fields("Tax").Value), 2)
                    ' ClientNames and ClientTrainers are filled together, so checking one key
                    ' covers both lookups.
                    If ClientNames.ContainsKey(CId) Then
                        T.Rows.Add(D, CId, ClientNames(CId), ClientTrainers(CId), Item, Num(RS.Fields("Quantity").Value), A, X, A + X)
                    Else
                        ' A purchase whose client is no longer in Client still counts, under a
                        ' placeholder name with an empty trainer.
                        T.Rows.Add(D, CId, "<Deleted Client>", "", Item, Num(RS.Fields("Quantity").Value), A, X, A + X)
                    End If
                End If
            End If
            RS.MoveNext()
        Loop
        ' The one recordset serves all five reads and is closed only after the last.
        RS.Close()
        Return T
    End Function

    Private Sub RPSalesDate_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim T As New DataTable
        Dim R As DataRow
        Dim Key As String
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ' A missing or unreadable logo file leaves the logo empty rather than stopping the
            ' report.
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = Format(RptSettings.StartDate, "short date") & " - " & Format(RptSettings.EndDate, "short date")
        If ByItem Then
            LTitle.Text = "Sales by Item"
            Label1.Text = "Item"
            Label2.Text = "Quantity"
        End If
        Quantity = 0 : Amount = 0 : Tax = 0 : Total = 0
        T.Columns.Add("Key")
        ' Sort is a separate column because the displayed short date does not sort in calendar
        ' order as text. yyyyMMdd text does: year, then month, then day.
        T.Columns.Add("Sort")
        T.Columns.Add("Quantity", GetType(Long))
        T.Columns.Add("Amount", GetType(Double))
        T.Columns.Add("Tax", GetType(Double))
        T.Columns.Add("Total", GetType(Double))
        ' The key lets Rows.Find merge every purchase of one day, or of one item, into a single
        ' row.
        T.PrimaryKey = New DataColumn() {T.Columns("Key")}
        For Each S As DataRow In Sales(RptSettings.StartDate, RptSettings.EndDate).Rows
            If ByItem Then Key = S("Item") Else Key = Format(S("Date"), "short date")
            R = T.Rows.Find(Key)
            If R Is Nothing Then R = T.Rows.Add(Key, IIf(ByItem, Key, Format(S("Date"), "yyyyMMdd")), 0, 0, 0, 0)
            ' By day the count is of purchases; by item it is the quantity bought.
            R("Quantity") += IIf(ByItem, S("Quantity"), 1)
            ' Rounding after each addition keeps the sums to whole cents instead of letting double
            ' error pile up over many rows.
            R("Amount") = Math.Round(R("Amount") + S("Amount"), 2)
            R("Tax") = Math.Round(R("Tax") + S("Tax"), 2)
            R("Total") = Math.Round(R("Total") + S("Total"), 2)
        Next
        T.DefaultView.Sort = "Sort"
        ' The sorted view is bound, not T itself, so detail rows print in Sort order.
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

    ''' <summary>
    ''' These totals are summed from the rows as they print, so they match the details shown.
    ''' </summary>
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
