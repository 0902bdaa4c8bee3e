Imports System.Reflection
Imports C1.Win.C1TrueDBGrid

' Client billing (Billing & Purchasing, Payments), Batch Invoicing and Revenue Summary, through FmMain's own buttons.
Public Class BillingTests
    ''' <summary>
    ''' Assertions compare the app's messages against these strings exactly, including the double
    ''' spaces, so they must match the wording the app shows character for character.
    ''' </summary>
    Const NoPrint As String = "Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program."
    Const NoExport As String = "Unable to export in demonstration mode.  Please use Print Preview to see the report or purchase the program."

    ' Answers the next dialog, a T, with Act; one still open afterwards is closed.
    Private Shared Sub Fill(Of T As Form)(ByVal H As Harness, ByVal Act As Action(Of T))
        ' The cast assumes the next form is a T and fails for any other form. Closing a form that
        ' Act left visible stops a modal dialog, for example one that refused its input, from
        ' holding up the click that opened it.
        H.Reply(New Action(Of Form)(Sub(F)
            Act(CType(F, T))
            If F.Visible Then F.Close()
        End Sub))
    End Sub

    ''' <summary>
    ''' Joins the text of column C for every row of the grid's first split, separated by spaces. For
    ''' example, invoice rows 1000 and 1001 give "1000 1001", and an empty grid gives "".
    ''' </summary>
    Private Shared Function Col(ByVal G As C1TrueDBGrid, ByVal C As Integer) As String
        Return String.Join(" ", Enumerable.Range(0, G.Splits(0).Rows.Count).Select(Function(I) G.Columns(C).CellText(I)))
    End Function

    ''' <summary>
    ''' Joins every text item on every rendered page with "|". It turns CR/LF into "/", so a
    ''' multi-line field such as the bill-to address reads "Ann Able/1 Main St/Town" in assertions.
    ''' </summary>
    Private Shared Function Text(ByVal F As FmPreview) As String
        Return String.Join("|", F.VR.Document.Pages.SelectMany(Function(P) P.Items.OfType(Of DataDynamics.ActiveReports.Document.TextItem)).Select(Function(I) I.Text)).Replace(vbCrLf, "/")
    End Function

    ''' <summary>
    ''' The backslashes make "#" and "/" literal, so the result is an Access date literal whatever
    ''' the culture's date separator. Day(-40) gives the date forty days back as #MM/dd/yyyy#, ready
    ''' to paste into SQL text.
    ''' </summary>
    Private Shared Function Day(ByVal Days As Integer) As String
        Return Format(Now.AddDays(Days), "\#MM\/dd\/yyyy\#")
    End Function

    ' Ann (added through FmAddClient) on her billing page. Items: a session taking the default tax, a shirt with its
    ' own, a gift whose own tax its "D" type ignores.
    Private Shared Function BillingPage(ByVal H As Harness) As FmMain
        Dim M As FmMain = H.Login()
        DC.Execute("Insert into Items (ItemId, Name, ItemCode, SalesTax, SalesTaxType, VisibleFlag) values " &
                   "(1, 'Session', 'S', null, 'D', True), (2, 'Shirt', 'I', 0.05, 'C', True), (3, 'Gift', 'I', 0.2, 'D', True)")
        ' Each item gets one price row for quantity 1: Session 50, Shirt 20, Gift 10. The tests'
        ' dollar totals are built from these prices.
        DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (1, 1, 1, 50), (2, 1, 1, 20), (3, 1, 1, 10)")
        ' The default rate is 0.1. A Session sale therefore records tax 0.1 and invoices $5.00 of
        ' tax on $50.00.
        SetReg("SalesTax", "0.1")
        ' Invoice numbers start here, which is why the first invoices in these tests are 1000 and
        ' 1001.
        SetReg("StartInvoice", "1000")
        Enter(M.TBMain, "Clients")
        ' The answer is queued before the click because the dialog is modal: PerformClick does not
        ' return until FmAddClient has closed. The same order of reply first, then click, is used
        ' throughout.
        Fill(Of FmAddClient)(H, Sub(F)
            F.EnClientId.Text = "A1" : F.EnName.Text = "Ann Able" : F.EnHeight.Text = "170" : F.EnAddress1.Text = "1 Main St" : F.EnCity.Text = "Town"
            F.PBOk.PerformClick()
        End Sub)
        M.PBAddClient.PerformClick()
        ' In tab text "&&" stands for one literal ampersand, so the page is looked up by that
        ' escaped text.
        Enter(M.TBClient, "Billing && Purchasing")
        Return M
    End Function

    Private Shared Sub Sell(ByVal H As Harness, ByVal M As FmMain, ByVal Item As String)
        Fill(Of FmPurchase)(H, Sub(F)
            ' FindString returns the first entry whose text begins with Item, so "Shirt" selects
            ' the Shirt line. A name that matches nothing gives -1.
            F.CmItems.SelectedIndex = F.CmItems.FindString(Item)
            F.PBOk.PerformClick()
        End Sub)
        M.PBClientPurchaseItem.PerformClick()
    End Sub

    ' Generates an invoice, giving the preview's text; Keep saves it without printing, else the preview is closed.
    Private Shared Function Invoice(ByVal H As Harness, ByVal M As FmMain, Optional ByVal Keep As Boolean = True) As String
        Dim Shown As String = ""
        ' The closure writes the preview text into Shown, which is returned once the click at the
        ' end has finished.
        Fill(Of FmPreview)(H, Sub(F)
            Shown = Text(F)
            If Keep Then F.VR.Toolbar.Items(4).PerformClick()
        End Sub)
        ' This reply is queued after the preview handler, so it answers the message box that
        ' follows the preview. When the preview is closed without saving, that box asks whether to
        ' cancel the invoice, and Yes cancels it.
        H.Reply(MsgBoxResult.Yes)
        M.PBClientGenerateInvoice.PerformClick()
        Return Shown
    End Function

    ' Answers the payment dialog the next click opens. Tender: "" cash, "Visa" the card, else a check number.
    Private Shared Sub Paying(ByVal H As Harness, ByVal Amount As Double, Optional ByVal Tender As String = "", Optional ByVal Answer As Object = Nothing)
        Fill(Of FmPaymentType)(H, Sub(F)
            ' The amount goes through Value, not Text, so the number reaches the dialog without
            ' being parsed under the current culture.
            F.EnAmount.Value = Amount
            If Tender = "Visa" Then
                F.RBCreditCard.Checked = True : F.RBVisa.Checked = True
            ElseIf Tender <> "" Then
                F.RBCheck.Checked = True : F.EnCheckNumber.Text = Tender
            End If
            F.PBOk.PerformClick()
        End Sub)
        ' An Answer is queued after the dialog handler and answers the prompt the payment raises
        ' next, such as the underpaying question.
        If Answer IsNot Nothing Then H.Reply(Answer)
    End Sub

    <Fact>
    Public Sub SaleTakesItsTaxAndTheInvoiceIsSavedViewedOrCancelled()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            ' This overrides the 1000 set by BillingPage, so this test's first invoice is 500.
            SetReg("StartInvoice", "500")
            For Each I As String In {"Session", "Shirt", "Gift"} : Sell(H, M, I) : Next
            ' Recorded tax rates: Session 0.1 (the default), Shirt 0.05 (its own), Gift 0 (its own
            ' 0.2 ignored).
            Assert.Equal("0.1 0.05 0", String.Join(" ", {1, 2, 3}.Select(Function(I) Value("Select Tax from Purchases where ItemId = " & I))))
            ' The pending total is before tax: 50 + 20 + 10 = 80.
            Assert.Equal("$80.00", M.LClientTotal.Text)
            Dim Shown As String = Invoice(H, M)
            ' Session line: price 50, tax 50 × 0.1 = 5, total 55.
            Assert.Contains("Session (1 Session)|1|$50.00|$5.00|$55.00", Shown)
            ' Subtotal 80, tax 5 + 20 × 0.05 + 0 = 6, total 86, nothing paid, 86 due.
            Assert.Contains("$80.00/$6.00/$86.00/$0.00/$86.00", Shown)
            ' After invoicing, the invoice grid lists 500, the client owes 86 and the pending
            ' total is back to 0.
            Assert.Equal("500 $86.00 $0.00", Col(M.GRClientInvoices, 1) & " " & M.LClientOwed.Text & " " & M.LClientTotal.Text)
            Sell(H, M, "Gift")
            ' Closing the preview unsaved and confirming the cancel leaves no invoice 501, and the
            ' Gift purchase stays pending with no InvoiceId.
            Invoice(H, M, False)
            Assert.Contains("Do you want to cancel the generation of the invoice?", H.Messages)
            Assert.Null(Value("Select InvoiceId from Invoices where InvoiceId = 501"))
            Assert.Equal(1, CInt(Value("Select Count(*) from Purchases where InvoiceId is null")))
            ' Double-clicking the invoice row opens the preview again; this handler only captures
            ' its text.
            Fill(Of FmPreview)(H, Sub(F) Shown = Text(F))
            DoubleClick(M.GRClientInvoices)
            Assert.Contains("Invoice #: 500/Date: " & Format(Now, "short date") & "|Page 1|Bill To:|Ann Able/1 Main St/Town|Unpaid", Shown)
            ' The message log is cleared first, so the array compared below holds exactly the
            ' three button messages in click order.
            H.Messages.Clear()
            M.PBClientReprintInvoice.PerformClick()
            M.PBClientExportInvoice.PerformClick()
            M.PBClientPrintEnvelope.PerformClick()
            Assert.Equal({NoPrint, NoExport, NoPrint}, H.Messages.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub VoidTakesAnInvoiceOutOfTheOwedAmount()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            ' Session becomes invoice 1000 ($55); Shirt becomes invoice 1001 (1 × 20 + 5% tax =
            ' $21).
            Sell(H, M, "Session") : Invoice(H, M)
            Sell(H, M, "Shirt") : Invoice(H, M)
            ' A $21 payment written straight to the table, matching invoice 1001's amount.
            DC.Execute("Insert into Payments (PaymentId, ClientId, Amount, PaymentCode, CheckNumber, PaymentDate) values (1, 2, 21, 'C', '', #01/01/2020#)")
            M.GRClientInvoices.Row = 0
            ' The three answers go to the three void clicks in order. No declines, so 1000 stays
            ' "U". Yes voids it. The last Yes acts on the same, now voided, row.
            H.Reply(MsgBoxResult.No, MsgBoxResult.Yes, MsgBoxResult.Yes)
            M.PBVoidInvoice.PerformClick()
            Assert.Equal("U", Value("Select InvoiceStatus from Invoices where InvoiceId = 1000"))
            M.PBVoidInvoice.PerformClick()
            ' With 1000 voided, the $21 payment covers 1001, so it shows Paid and nothing is owed.
            Assert.Equal("Void Paid $0.00", Col(M.GRClientInvoices, 4) & " " & M.LClientOwed.Text)
            M.PBVoidInvoice.PerformClick()
            ' The third click brings 1000 back, and the $21 now goes to the oldest invoice. 1000
            ' is partly paid, 1001 is unpaid, and the client owes 55 + 21 − 21 = 55.
            Assert.Equal("Partial Payment Unpaid $55.00", Col(M.GRClientInvoices, 4) & " " & M.LClientOwed.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PaymentGoesToTheOldestInvoiceFirst()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            Sell(H, M, "Session") : Invoice(H, M)
            Sell(H, M, "Shirt") : Invoice(H, M)
            ' The second invoice is selected on purpose, to show that the payment is still put on
            ' the oldest one.
            M.GRClientInvoices.Row = 1
            ' Answering No to the follow-up prompt drops the $5 payment entirely, so no payment
            ' row exists.
            Paying(H, 5, "", MsgBoxResult.No) : M.PBClientPayment.PerformClick()
            Assert.Null(Value("Select Amount from Payments"))
            ' Check 123 for 20 against the selected $21 invoice: the underpaying prompt is
            ' answered Yes, then a notice says the payment went to earlier invoices.
            Paying(H, 20, "123", MsgBoxResult.Yes) : M.PBClientPayment.PerformClick()
            Assert.Contains("The amount owed is $21.00. You are only paying $20.00. Do you want to continue?", H.Messages)
            Assert.StartsWith("Because the Client owes on previous invoices", H.Messages.Last)
            Assert.Equal("H 123 20", String.Join(" ", {"PaymentCode", "CheckNumber", "Amount"}.Select(Function(C) Value("Select " & C & " from Payments"))))
            ' The 20 went to 1000, leaving 55 − 20 = 35 on it; 1001 is still unpaid.
            Assert.Equal("Partial Payment Unpaid $35.00", Col(M.GRClientInvoices, 4) & " " & M.GRClientInvoices.Columns(3).CellText(0))
            M.GRClientInvoices.Row = 0
            ' Here 56 = 35 + 21, which clears both invoices. Choosing Visa stores payment code V.
            Paying(H, 56, "Visa") : M.PBClientPayment.PerformClick()
            Assert.Equal("Paid Paid $0.00 V", Col(M.GRClientInvoices, 4) & " " & M.LClientOwed.Text & " " & Value("Select PaymentCode from Payments where PaymentId = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub CustomLineAndCreditChangeTheAmountOwed()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            Fill(Of FmCustomPurchase)(H, Sub(F)
                ' Two towels at 10 each with tax ticked: a taxed line of 20.
                F.EnDescription.Text = "Towel" : F.EnPrice.Value = 10 : F.EnQuantity.Value = 2 : F.CBTax.Checked = True
                F.PBOk.PerformClick()
            End Sub)
            M.PBClientCustomItem.PerformClick()
            ' The first add-credit dialog is cancelled, so no credit is added; the second one adds
            ' a credit of 5.
            H.Reply(DialogResult.Cancel)
            M.PBClientAddCredit.PerformClick()
            Fill(Of FmCustomPurchase)(H, Sub(F)
                F.EnPrice.Value = 5
                F.PBOk.PerformClick()
            End Sub)
            M.PBClientAddCredit.PerformClick()
            ' Pending total 20 − 5 = 15, before tax.
            Assert.Equal("$15.00", M.LClientTotal.Text)
            Invoice(H, M)
            ' Owed after invoicing: 20 + 20 × 0.1 − 5 = 17. Only the towel line is taxed.
            Assert.Equal("$17.00", M.LClientOwed.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MembershipPostsItsFeeOnceAMonth()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            Fill(Of FmMemberships)(H, Sub(F)
                F.EnDescription.Text = "Gold" : F.EnFee.Value = 30
                F.PBSave.PerformClick()
            End Sub)
            ' The first click opens FmMemberships and is answered there. The second click must not
            ' post the fee again, as the $30 total below shows.
            M.PBAddFee.PerformClick()
            M.PBAddFee.PerformClick()
            ' Leaving the tab and coming back rebuilds the billing page from the database before
            ' the label and grid are checked.
            Enter(M.TBClient, "Payments")
            Enter(M.TBClient, "Billing && Purchasing")
            Assert.Equal("This client has 1 active membership.", M.LMembership.Text)
            Assert.Equal("Gold fee for " & Format(Now, "MMMM yyyy"), Col(M.GRClientPurchaseInformation, 2))
            Assert.Equal("$30.00", M.LClientTotal.Text)
        End Using
    End Sub

    ' Where 12.5 is written 12,5: a fractional fee is posted, invoiced and partly paid all the same.
    <Fact>
    Public Sub FractionalAmountsReachTheDatabaseUnderACommaCulture()
        Dim Was As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE the decimal separator is a comma. The culture is put back in Finally so
        ' later tests on this thread are not affected.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using H As New Harness
                Dim M As FmMain = BillingPage(H)
                Fill(Of FmMemberships)(H, Sub(F)
                    F.EnDescription.Text = "Gold" : F.EnFee.Value = 12.5
                    F.PBSave.PerformClick()
                End Sub)
                M.PBAddFee.PerformClick()
                ' The insert has no column list, so it relies on the Payments column order. The
                ' 5.25 is literal SQL text and does not depend on the culture.
                DC.Execute("Insert into Payments values (0, " & Client.ClientId & ", 5.25, 'C', '', #01/01/2024#)")
                Invoice(H, M)
                ' The 12.5 fee must come back as the invoice amount and the 5.25 payment as its
                ' partial payment.
                Assert.Equal({12.5, 5.25}, {CDbl(Value("Select Amount from Invoices")), CDbl(Value("Select PartialPayment from Invoices"))})
                ' "A" is the status this partly paid invoice gets in this case.
                Assert.Equal("A", Value("Select InvoiceStatus from Invoices"))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Was
        End Try
    End Sub

    <Fact>
    Public Sub PendingLineIsRemovedOnlyWhenConfirmed()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            Sell(H, M, "Session")
            Sell(H, M, "Shirt")
            M.GRClientPurchaseInformation.Row = 0
            ' No keeps the selected Session line (total still 50 + 20 = 70). Yes on the second
            ' click removes it, leaving the Shirt's 20.
            H.Reply(MsgBoxResult.No, MsgBoxResult.Yes)
            M.PBClientRemoveItem.PerformClick()
            Assert.Equal("$70.00", M.LClientTotal.Text)
            M.PBClientRemoveItem.PerformClick()
            Assert.Equal("$20.00", M.LClientTotal.Text)
            ' The remaining purchase is the Shirt (ItemId 2).
            Assert.Equal(2, Value("Select ItemId from Purchases"))
        End Using
    End Sub

    ' The pending grid scrolled down, its line picked and removed: the grid is drawn again while it is refilled.
    <Fact>
    Public Sub ScrolledPendingGridIsDrawnAfterARemoval()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            ' Seven shirts give 7 × 20 = 140 pending. Removing one should give 120.
            For I As Integer = 1 To 7 : Sell(H, M, "Shirt") : Next
            ' Single throws unless exactly one inner grid and one vertical scroll bar are found.
            Dim G As DataGridView = M.GRClientPurchaseInformation.Controls.OfType(Of DataGridView).Single
            Dim Bar As VScrollBar = G.Controls.OfType(Of VScrollBar).Single
            ' Scrolls down by two rows' height.
            Bar.Value = 2 * G.RowTemplate.Height
            ' Setting Value does not raise Scroll. Calling the protected OnScroll through
            ' reflection raises it the way a user's scroll would.
            GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Bar, {New ScrollEventArgs(ScrollEventType.SmallIncrement, Bar.Value)})
            ' Picks a cell in row 4, below the rows scrolled away.
            G.CurrentCell = G(1, 4)
            H.Reply(MsgBoxResult.Yes)
            M.PBClientRemoveItem.PerformClick()
            Assert.Equal("Are you sure you want to remove this product?", H.Messages.Last)
            Assert.Equal("$120.00", M.LClientTotal.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PaymentsTabAddsEditsAndDeletesWithItsTotals()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            Sell(H, M, "Session")
            Invoice(H, M)
            ' No where clause is needed: the one invoice is moved 40 days back.
            DC.Execute("Update Invoices set CreateDate = " & Day(-40))
            ' With a 30-day threshold the 40-day-old invoice counts as overdue.
            SetReg("OverdueDays", "30")
            Enter(M.TBClient, "Payments")
            Assert.Equal("$55.00 $55.00 40", M.LClientPOwed.Text & " " & M.LClientPAmount.Text & " " & M.LClientPOverdue.Text)
            ' Cash 40 on 55 leaves 15 owed.
            Paying(H, 40) : M.PBAddClientPayment.PerformClick()
            Assert.Equal("$15.00 $15.00", M.LClientPOwed.Text & " " & M.LClientPAmount.Text)
            ' The same payment is edited to 55 by check 77. Nothing is owed any more, so the
            ' overdue days drop to 0.
            Paying(H, 55, "77") : M.PBEditClientPayment.PerformClick()
            Assert.Equal("$0.00 $0.00 0 Check $55.00", M.LClientPOwed.Text & " " & M.LClientPAmount.Text & " " & M.LClientPOverdue.Text & " " & Col(M.GRClientPayments, 3) & " " & Col(M.GRClientPayments, 2))
            M.PBViewClientPayment.PerformClick()
            ' The payment preview stays open, so it is found among the open forms; Single requires
            ' exactly one.
            Assert.Contains("Ann Able|Check|77|$55.00|Payments: 1|Total|$55.00", Text(Application.OpenForms.OfType(Of FmPreview).Single))
            M.PBPrintClientPayment.PerformClick()
            Assert.Equal(NoPrint, H.Messages.Last)
            H.Reply(MsgBoxResult.Yes)
            M.PBDeleteClientPayment.PerformClick()
            ' Deleting the payment restores the full 55 owed and empties the payments grid.
            Assert.Equal("$55.00 0", M.LClientPOwed.Text & " " & M.GRClientPayments.Splits(0).Rows.Count)
            Enter(M.TBClient, "Billing && Purchasing")
            ' The billing page reports the same overdue state: 55 owed and 40 days.
            Assert.Equal("$55.00 40", M.LClientOverdue.Text & " " & M.LClientDaysOverdue.Text)
        End Using
    End Sub

    ' Ann and Bob (plain SQL) with purchases pending, on the Batch Invoicing page.
    Private Shared Function BatchPage(ByVal H As Harness) As FmMain
        Dim M As FmMain = BillingPage(H)
        Sell(H, M, "Session")
        ' Bob is added as client 3 straight through SQL, bypassing the add-client dialog.
        DC.Execute("Insert into Client (ClientId, ClientPTId, Name, DOB, Gender, Height, HeightUnitsCode, Status, CreateDate, Practitioner_Code) " &
                   "values (3, 'B1', 'Bob Best', #01/01/1980#, 'M', 180, 1, 'A', #01/01/2020#, 1)")
        ' Bob's pending line is two untaxed shirts at 20, so 40.
        DC.Execute("Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, [DateTime], Description, Price, Quantity, Tax) values (1, 3, 2, 1, #01/01/2020#, 'Shirt', 20, 2, 0)")
        Enter(M.TBMain, "Batch Invoicing")
        Return M
    End Function

    Private Shared Sub GenerateAll(ByVal H As Harness, ByVal M As FmMain)
        ' Ticking do-not-print lets the batch run without reaching the print step; the Yes
        ' confirms the batch.
        M.CBInvoiceDoNotPrint.Checked = True
        H.Reply(MsgBoxResult.Yes)
        M.PBGenerateInvoices.PerformClick()
    End Sub

    <Fact>
    Public Sub BatchGeneratesForOneClientOrAll()
        Using H As New Harness
            Dim M As FmMain = BatchPage(H)
            Assert.Equal("There are 2 invoices to be generated.", M.LInvoiceStatus.Text)
            Assert.Equal("Ann Able Bob Best", Col(M.GRClientPurchases, 1))
            ' Row 1 is Bob. Generating his single invoice with printing on shows the print
            ' message, yet the invoice is still made, as the count and the grid show.
            M.GRClientPurchases.Row = 1
            M.PBGenerateInvoice.PerformClick()
            Assert.Equal(NoPrint, H.Messages.Last)
            Assert.Equal("There is 1 invoice to be generated.", M.LInvoiceStatus.Text)
            Assert.Equal("Bob Best", Col(M.GRInvoices, 4))
            M.CBInvoiceEnvelopes.Checked = True
            ' With envelopes ticked, Cancel on the prompt stops the batch.
            H.Reply(MsgBoxResult.Cancel)
            M.PBGenerateInvoices.PerformClick()
            ' This No, given with do-not-print ticked, still generates nothing; one invoice
            ' remains pending.
            H.Reply(MsgBoxResult.No)
            M.CBInvoiceDoNotPrint.Checked = True
            M.PBGenerateInvoices.PerformClick()
            Assert.Equal("There is 1 invoice to be generated.", M.LInvoiceStatus.Text)
            GenerateAll(H, M)
            Assert.Equal("There are no invoices to be generated.", M.LInvoiceStatus.Text)
            ' Numbering continues from StartInvoice, so the two invoices are 1000 and 1001.
            Assert.Equal("1000 1001 $40.00 $55.00", Col(M.GRInvoices, 1) & " " & Col(M.GRInvoices, 2))
        End Using
    End Sub

    <Fact>
    Public Sub BatchListsOutstandingOverdueOrDateRange()
        Using H As New Harness
            Dim M As FmMain = BatchPage(H)
            GenerateAll(H, M)
            ' Only one client's invoice is moved 40 days back, past the 30-day threshold set
            ' below.
            DC.Execute("Update Invoices set CreateDate = " & Day(-40) & " where ClientId = 2")
            ' Invoice 900 is dated 2020 with status P. It should appear only in a date range that
            ' reaches 2020.
            DC.Execute("Insert into Invoices (InvoiceId, CreateDate, LastPrintDate, ClientId, InvoiceStatus, Amount) values (900, #01/01/2020#, #01/01/2020#, 3, 'P', 5)")
            SetReg("OverdueDays", "30")
            M.RBOverdue.Checked = True
            Assert.Equal("Overdue Invoices 1000", M.GRInvoices.Splits(0).Caption & " " & Col(M.GRInvoices, 1))
            ' A window from 41 to 39 days ago holds only the backdated invoice.
            M.CmStartInvoice.Value = Now.AddDays(-41)
            M.CmEndInvoice.Value = Now.AddDays(-39)
            M.RBPast.Checked = True
            Assert.Equal("1000", Col(M.GRInvoices, 1))
            ' A window from 2019 to now holds all three invoices.
            M.CmStartInvoice.Value = #1/1/2019#
            M.CmEndInvoice.Value = Now
            Assert.Equal("900 1000 1001", Col(M.GRInvoices, 1))
            M.RBOutstanding.Checked = True
            ' Outstanding leaves out 900.
            Assert.Equal("1000 1001", Col(M.GRInvoices, 1))
        End Using
    End Sub

    <Fact>
    Public Sub BatchInvoiceIsViewedAndPaid()
        Using H As New Harness
            Dim M As FmMain = BatchPage(H)
            GenerateAll(H, M)
            M.GRInvoices.Row = 1
            Dim Shown As String = ""
            Fill(Of FmPreview)(H, Sub(F) Shown = Text(F))
            DoubleClick(M.GRInvoices)
            Assert.Contains("Invoice #: 1001/Date: " & Format(Now, "short date") & "|Page 1|Bill To:|Bob Best", Shown)
            H.Messages.Clear()
            ' The log was cleared just before, so the four messages below come from these four
            ' buttons in click order.
            M.PBInvoiceReprint.PerformClick()
            M.PBExportInvoice.PerformClick()
            M.PBPrintBatchEnvelope.PerformClick()
            M.PBPrintAllInvoices.PerformClick()
            Assert.Equal({NoPrint, NoExport, NoPrint, NoPrint}, H.Messages.ToArray)
            M.GRInvoices.Row = 1
            ' Paying 40 on row 1 marks invoice 1001 P, and it drops out of the list, leaving 1000.
            Paying(H, 40) : M.PBMakePayment.PerformClick()
            Assert.Equal("P 1000", Value("Select InvoiceStatus from Invoices where InvoiceId = 1001") & " " & Col(M.GRInvoices, 1))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyAnAdministratorEntersBatchAndRevenue()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            ' Admin rights are removed after login, so the tab changes below are checked against a
            ' non-admin user.
            GlobalAdmin = False
            Enter(M.TBMain, "Batch Invoicing")
            Enter(M.TBMain, "Revenue Summary")
            ' Both refused tabs leave the main tab control on its first tab, and the refusal
            ' message appears twice.
            Assert.Equal(0, M.TBMain.SelectedTab.Index)
            Assert.Equal(2, H.Messages.Where(Function(S) S = "Only users with administrative rights may access this tab.").Count)
        End Using
    End Sub

    <Fact>
    Public Sub RevenueTotalsTheRangeAsPaymentsChange()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            ' Payments of 30 today, 20 by Visa five days back and 100 in 2020.
            For Each P As String In {"1, 2, 30, 'C', '', " & Day(0), "1, 9, 20, 'V', '', " & Day(-5), "2, 2, 100, 'C', '', #01/01/2020#"}
                DC.Execute("Insert into Payments (PaymentId, ClientId, Amount, PaymentCode, CheckNumber, PaymentDate) values (" & P & ")")
            Next
            Enter(M.TBMain, "Revenue Summary")
            ' The opening range takes in only today's 30.
            Assert.Equal("$30.00", M.LRevenue.Text)
            ' Moving the start 10 days back adds the Visa 20: 30 + 20 = 50.
            M.EnPaymentStart.Value = Now.AddDays(-10)
            M.PBPaymentSearch.PerformClick()
            Assert.Equal("$50.00 <Deleted Client> Ann Able", M.LRevenue.Text & " " & Col(M.GRPayments, 3))
            Fill(Of FmPaymentType)(H, Sub(F)
                ' Adds 25 for the first client in the list, giving 50 + 25 = 75.
                F.CmClient.SelectedIndex = 0 : F.EnAmount.Value = 25
                F.PBOk.PerformClick()
            End Sub)
            M.PBAddPayment.PerformClick()
            Assert.Equal("$75.00", M.LRevenue.Text)
            M.GRPayments.Row = 0
            ' Double-clicking row 0 edits it to 60. The result 115 = 75 − 20 + 60 shows row 0 was
            ' the Visa 20.
            Paying(H, 60)
            DoubleClick(M.GRPayments)
            Assert.Equal("$115.00", M.LRevenue.Text)
            M.PBViewPayment.PerformClick()
            Assert.Contains("<Deleted Client>|Visa||$60.00", Text(Application.OpenForms.OfType(Of FmPreview).Single))
            M.PBPrintPayment.PerformClick()
            Assert.Equal(NoPrint, H.Messages.Last)
            ' Deleting the selected 60 payment gives 115 − 60 = 55.
            H.Reply(MsgBoxResult.Yes)
            M.PBDeletePayment.PerformClick()
            Assert.Equal("$55.00", M.LRevenue.Text)
        End Using
    End Sub
End Class
