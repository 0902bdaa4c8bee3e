' Manages a client's payments and the batch invoice screen of the main form. Each Populate routine
' reads rows through a CADORecordset on DB into a form-level DataTable, which is bound to a C1
' TrueDBGrid. The DataTable's columns and the grid layout are set up on the first call; later
' calls only clear and refill the rows. Every action that changes payments opens FmPaymentType or
' runs a delete through DC, then calls RecalcInvoices for the current Client and then repopulates.
' The shared OnStart flag makes the populate and tab handlers do nothing while the form is
' starting.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class FmMain
	Inherits System.Windows.Forms.Form
	'Payments Information
	
	Private Sub PBClientPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBClientPayment.Click
		
		Dim frmP As New FmPaymentType
		Dim RS As New CADORecordset
		Dim Statement As String
		
		' Or evaluates both tests. Row is -1 when no row is current, and the Rows.Count test
		' covers an empty grid.
		If GRClientInvoices.Row = -1 Or GRClientInvoices.Splits(0).Rows.Count = 0 Then 'checks to see if an invoice has been selected
			MsgBox("An invoice must be selected.", MsgBoxStyle.OKOnly, Security.Title)
			Exit Sub
		End If
		
		'show payment type information
		
		frmP.ClientId = Client.ClientId
		frmP.ClientName = Client.Name
		' Fills in the dialog's amount from column index 3 of the selected invoice row; Option
		' Strict Off lets the cell value convert implicitly.
		frmP.Amount = GRClientInvoices.Columns(3).Value
		frmP.ShowDialog(Me)
		
		' The invoice check, recalculation and reload run only when the dialog's CancelFlag is
		' False.
		If frmP.CancelFlag = False Then
			'make sure the payment is applied to this invoice id, even if they owe on other invoices
			Statement = "Select first(InvoiceId) from Invoices where InvoiceId < " & GRClientInvoices.Columns(1).Value.ToString
			Statement = Statement & " and ClientId = " & Client.ClientId.ToString & " and InvoiceStatus in ('U', 'A') "
			RS.Open(Statement, DB)
			' OrElse stops Fields(0) from being read on an empty result. The aggregate gives a
			' null field when nothing matches, which also counts as no earlier debt.
			If RS.EOF OrElse VB.IsDBNull(RS.Fields(0).Value) Then
				'continue
			Else
				MsgBox("Because the Client owes on previous invoices this amount will be allocated to those invoices before this invoice. This may result in this invoice showing up as unpaid or partially paid.", MsgBoxStyle.OKOnly, Security.Title)
			End If
			RS.Close()
			
			' Invoices are recalculated before the grid is reloaded, so the grid shows the
			' statuses after the payment has been allocated.
			RecalcInvoices(Client.ClientId)
			PopulateClientInvoices()
		End If
		' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
		' whether the dialog was cancelled or not.
		frmP.Dispose()
	End Sub
	
	Private Sub PBClientHelp3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBClientHelp3.Click
		
		Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_clientmgmt_history.html")
	End Sub
	
	Private Sub ResizeClientPayment()
		
		' Stretches the grid so its bottom stays 6 pixels above the add button as the panel
		' resizes.
		GRClientPayments.Height = PBAddClientPayment.Top - GRClientPayments.Top - 6
		
	End Sub
	
	Private Sub pnlClientPayment_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlClientPayment.Resize
		
		ResizeClientPayment()
	End Sub
	
	''' <summary>
	''' Fills the payments grid and sets three labels: the balance owed, the overdue amount, and the
	''' age in days of the oldest overdue invoice.
	''' </summary>
	Private Sub PopulateClientPayments()
		Dim PayType As String = ""
		Dim RS As New CADORecordset
		Dim Statement As String
		Dim DataRow As DataRow
		Dim TOwed As Double = 0
		Dim TOverdue As Double = 0
		Dim TODays As Short = 0
		
		
		'Create the Data View for the Payments Grid
		
		If GRClientPaymentsGridData.Columns.Count = 0 Then
			GRClientPaymentsGridData.Columns.Add("PaymentId")
			GRClientPaymentsGridData.Columns.Add("Date")
			GRClientPaymentsGridData.Columns.Add("Amount")
			GRClientPaymentsGridData.Columns.Add("Tender Used")
			GRClientPaymentsGridData.Columns.Add("PaymentCode")
			GRClientPaymentsGridData.Columns.Add("CheckNumber")
		Else
			GRClientPaymentsGridData.Rows.Clear()
		End If
		
		Statement = "Select PaymentId, PaymentDate, Amount, PaymentCode, CheckNumber from Payments where ClientId = "
		Statement = Statement & Client.ClientId.ToString & " order by PaymentDate "
		RS.Open(Statement, DB)
		
		Do While Not RS.EOF
			DataRow = GRClientPaymentsGridData.NewRow
			DataRow("PaymentId") = RS.Fields("PaymentId").Value
			DataRow("Date") = VB.Format(RS.Fields("PaymentDate").Value, "short date")
			DataRow("Amount") = RS.Fields("Amount").Value
			' Maps the one-letter tender codes to names, and any other code shows as "Other". The
			' raw code is also kept in a hidden column for the edit dialog.
			Select Case RS.Fields("PaymentCode").Value.ToString
				Case "C"
					PayType = "Cash"
				Case "H"
					PayType = "Check"
				Case "A"
					PayType = "American Express"
				Case "V"
					PayType = "Visa"
				Case "M"
					PayType = "MasterCard"
				Case "D"
					PayType = "Discover"
				Case Else
					PayType = "Other"
			End Select
			DataRow("Tender Used") = PayType
			DataRow("PaymentCode") = RS.Fields("PaymentCode").Value
			DataRow("CheckNumber") = RS.Fields("CheckNumber").Value
			
			GRClientPaymentsGridData.Rows.Add(DataRow)
			RS.MoveNext()
		Loop 
		RS.Close()
		
		' Binding and layout are applied only on the first load. Columns 0 (PaymentId), 4
		' (PaymentCode) and 5 (CheckNumber) are hidden but still read by the edit and delete
		' handlers.
		If GRClientPayments.DataSource Is Nothing Then
			GRClientPayments.SetDataBinding(GRClientPaymentsGridData, "")
			' Set grid properties.
			GRClientPayments.ColumnHeaders = True
			GRClientPayments.Splits(0).DisplayColumns(0).Visible = False
			GRClientPayments.Splits(0).DisplayColumns(1).Width = 80
			GRClientPayments.Splits(0).DisplayColumns(2).Width = 80
			GRClientPayments.Splits(0).DisplayColumns(3).Width = 120
			GRClientPayments.Splits(0).DisplayColumns(4).Visible = False
			GRClientPayments.Splits(0).DisplayColumns(5).Visible = False
			GRClientPayments.Columns(2).NumberFormat = "Currency"
			GRClientPayments.Splits(0).DisplayColumns(2).FetchStyle = True
			
		Else
			GRClientPayments.Refresh()
		End If
		
		'total owed
		Statement = "Select Sum(Amount) from Invoices where InvoiceStatus <> 'V' and "
		Statement = Statement & "ClientId = " & Client.ClientId.ToString
		RS.Open(Statement, DB)
		If (Not RS.EOF) AndAlso (Not VB.IsDBNull(RS.Fields(0).Value)) Then
			TOwed = RS.Fields(0).Value
		Else
			TOwed = 0
		End If
		RS.Close()
		Statement = "Select Sum(Amount) from Payments where ClientId = " & Client.ClientId.ToString
		RS.Open(Statement, DB)
		' There is no EOF test here; a Sum with no GROUP BY returns one row, whose value is null
		' when the client has no payments, leaving TOwed unchanged.
		If Not VB.IsDBNull(RS.Fields(0).Value) Then
			TOwed = TOwed - RS.Fields(0).Value
		End If
		RS.Close()
		
		'Total Overdue
		Statement = "Select Sum(Amount-PartialPayment) from Invoices where ClientId = "
		Statement = Statement & Client.ClientId.ToString & " and InvoiceStatus not in ('P','V') "
		' The backslashes make # and / literal, so the date literal is #MM/dd/yyyy# whatever the
		' locale's date separator. The registry string is multiplied by -1 through implicit
		' conversion.
		Statement = Statement & "and CreateDate <= " & VB.Format(Date.Now.AddDays(GetReg("OverdueDays", "30") * -1), "\#MM\/dd\/yyyy\#")
		RS.Open(Statement, DB)
		If (Not RS.EOF) AndAlso (Not VB.IsDBNull(RS.Fields(0).Value)) Then
			TOverdue = RS.Fields(0).Value
		Else
			TOverdue = 0
		End If
		RS.Close()
		
		'Get Overdue days
		Statement = "Select Min(CreateDate) from Invoices where ClientId = "
		Statement = Statement & Client.ClientId.ToString & " and InvoiceStatus not in ('P','V') "
		Statement = Statement & "and CreateDate <= " & VB.Format(Date.Now.AddDays(GetReg("OverdueDays", "30") * -1), "\#MM\/dd\/yyyy\#")
		RS.Open(Statement, DB)
		If (Not RS.EOF) AndAlso (Not VB.IsDBNull(RS.Fields(0).Value)) Then
			' This is the age in days of the oldest overdue invoice. One created 45 days ago gives
			' 45.
			TODays = DateTime.Now.Subtract(RS.Fields(0).Value).days
		Else
			TODays = 0
		End If
		RS.Close()
		
		' Totals are rounded to cents before formatting, which avoids floating-point leftovers
		' from the Double subtraction.
		LClientPOwed.Text = VB.Format(System.Math.Round(TOwed, 2), "currency")
		LClientPAmount.Text = VB.Format(System.Math.Round(TOverdue, 2), "currency")
		LClientPOverdue.Text = TODays.ToString
		
	End Sub
	
	''' <summary>
	''' Adds a payment with no invoice or amount filled in; after a save, the recalculation
	''' reallocates it across the client's invoices.
	''' </summary>
	Private Sub PBAddClientPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBAddClientPayment.Click
		
		Dim frmP As New FmPaymentType
		
		'show payment type information
		frmP.ClientId = Client.ClientId
		frmP.ClientName = Client.Name
		frmP.ShowDialog(Me)
		
		
		If frmP.CancelFlag = False Then
			RecalcInvoices(Client.ClientId)
			PopulateClientPayments()
		End If
		frmP.Dispose()
	End Sub
	
	
	Private Sub PBEditClientPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBEditClientPayment.Click
		
		Dim frmP As New FmPaymentType
		
		' Same selection rule as for invoices: a current row must exist in a non-empty grid.
		If GRClientPayments.Row = -1 Or GRClientPayments.Splits(0).Rows.Count = 0 Then
			MsgBox("A payment must be selected to edit.", MsgBoxStyle.OKOnly, Security.Title)
			Exit Sub
		End If
		
		'show payment type information
		
		frmP.ClientId = Client.ClientId
		' Indices follow the DataTable column order: 0 PaymentId, 1 short-date string, 2 Amount, 4
		' PaymentCode, 5 CheckNumber.
		frmP.PaymentId = GRClientPayments.Columns(0).Value
		frmP.CheckNumber = GRClientPayments.Columns(5).Value
		frmP.Amount = GRClientPayments.Columns(2).Value
		frmP.PaymentDate = GRClientPayments.Columns(1).Value
		frmP.PaymentCode = GRClientPayments.Columns(4).Value
		frmP.ClientName = Client.Name
		frmP.ShowDialog(Me)
		
		If frmP.CancelFlag = False Then
			RecalcInvoices(Client.ClientId)
			PopulateClientPayments()
		End If
		frmP.Dispose()
	End Sub
	
	Private Sub PBDeleteClientPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBDeleteClientPayment.Click
		
		Dim Statement As String
		
		If GRClientPayments.Row = -1 Or GRClientPayments.Splits(0).Rows.Count = 0 Then
			MsgBox("A payment must be selected to delete.", MsgBoxStyle.OKOnly, Security.Title)
			Exit Sub
		End If
		
		If MsgBox("Are you sure you want to delete this payment?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then Exit Sub
		
		' The ClientId condition limits the delete to a payment of the client currently shown.
		Statement = "Delete from Payments where ClientId = " & Client.ClientId.ToString & " and "
		Statement = Statement & "PaymentId = " & GRClientPayments.Columns(0).Value.ToString
		
		DC.Execute(Statement)
		
		' Recalculation must follow the delete, so that invoices covered by the removed payment go
		' back to unpaid or partial before the grid is reloaded.
		RecalcInvoices(Client.ClientId)
		
		' reload grid
		PopulateClientPayments()
	End Sub
	
	Private Sub PBPrintClientPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBPrintClientPayment.Click
		
		Dim rptClientPayment As CReport
		Dim Printer As DataDynamics.ActiveReports.ActiveReport3
		rptClientPayment = New CReport
		
		' Only printing is blocked in demo mode; the preview handler below has no such check.
		If Security.Demo = True Then
			MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OKOnly, Security.Title)
			Exit Sub
		End If
		
		rptClientPayment.Client = Client
		rptClientPayment.rptPayments = True
		
		Printer = rptClientPayment.GetReport
		Printer.Document.Name = Security.Title
		Try
			Printer.Document.Print(False, True)
		Catch exc As Exception
			MsgBox("Unable to print: " & exc.Message, MsgBoxStyle.OKOnly, Security.Title)
		End Try
		Printer = Nothing
		
	End Sub
	
	Private Sub PBViewClientPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBViewClientPayment.Click
		
		Dim rptClientPayment As CReport
		Dim frmR As New FmPreview
		
		rptClientPayment = New CReport
		
		rptClientPayment.Client = Client
		rptClientPayment.rptPayments = True
		
		' The preview form gets the report settings and is shown modeless with this form as owner,
		' so it is not disposed here.
		frmR.RptSettings = rptClientPayment
		
		frmR.Show(Me)
	End Sub
	
	''' <summary>
	''' Before another client tab is shown, this checks that a client is loaded and that SavePage
	''' accepts the current tab; if either fails, the switch is cancelled. It then fills the target
	''' tab. For the membership tab, AddMembershipFee runs before the billing data is read.
	''' </summary>
	Private Sub TBClient_ActiveTabChanging(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.ActiveTabChangingEventArgs) Handles TBClient.ActiveTabChanging
		
		If OnStart Then
			Exit Sub
		End If
		
		If EnClientName.Enabled = False Then
			e.Cancel = True
			MsgBox("A client must be selected to view information. Search for client above.", MsgBoxStyle.OKOnly, Security.Title)
			Exit Sub
		End If
		
		If SavePage(TBClient.SelectedTab.Text) = False Then
			e.Cancel = True
			Exit Sub
		End If
		
		If e.Tab.Index = 1 Then ' membership tab
			AddMembershipFee(Client)
			Call PopulateClientBilling()
		ElseIf e.Tab.Index = 2 Then  'payment tab
			Call PopulateClientPayments()
		ElseIf e.Tab.Index = 3 Then  'schedule tab
			Call PopulateClientSchedule()
		End If
		
	End Sub
	
	
	
	
	
	Private Sub CBInvoiceDoNotPrint_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBInvoiceDoNotPrint.CheckedChanged
		
		' With "do not print" checked, the envelope and duplicate options are cleared, and both
		' generate buttons switch to images without "print". Text is blanked so only the image
		' shows.
		If CBInvoiceDoNotPrint.Checked = True Then
			CBInvoiceEnvelopes.Checked = False
			CBInvoiceDuplicate.Checked = False
			PBGenerateInvoices.Image = My.Resources.ManageRes._95X30_generate_invoices
			PBGenerateInvoices.Text = ""
			PBGenerateInvoice.Image = My.Resources.ManageRes._95X30_generate_invoice
			PBGenerateInvoice.Text = ""
		Else
			PBGenerateInvoices.Image = My.Resources.ManageRes._95X30_generateandprint_invoices
			PBGenerateInvoices.Text = ""
			PBGenerateInvoice.Image = My.Resources.ManageRes._95X30_generateandprint_invoice
			PBGenerateInvoice.Text = ""
		End If
	End Sub
	
	Private Sub PBInvoiceHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBInvoiceHelp.Click
		
		Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_batch.html")
		
	End Sub
	
	''' <summary>
	''' Both date pickers reload the list. PopulateInvoices returns at once while OnStart is set.
	''' </summary>
	Private Sub CmStartInvoice_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmStartInvoice.ValueChanged
		
		PopulateInvoices()
		
	End Sub
	
	Private Sub CmEndInvoice_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmEndInvoice.ValueChanged
		
		PopulateInvoices()
		
	End Sub
	
	Private Sub ResizeInvoices()
		
		GRInvoices.Height = PBInvoiceReprint.Top - GRInvoices.Top - 6
		
	End Sub
	
	
	Private Sub pnlInvoices_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlInvoices.Resize
		
		ResizeInvoices()
	End Sub
	
	''' <summary>
	''' Lists each client's total of purchases not yet invoiced (null InvoiceId), treating Tax as a
	''' rate. For example, price 10, quantity 3 and tax 0.07 give 30 + 2.1 = 32.1.
	''' </summary>
	Private Sub PopulatePurchases()
		Dim RS As New CADORecordset
		Dim Statement As String
		Dim DRInvoices As DataRow
		
		If GRPurchasesGridData.Columns.Count = 0 Then
			GRPurchasesGridData.Columns.Add("ClientId")
			GRPurchasesGridData.Columns.Add("Client Name")
			GRPurchasesGridData.Columns.Add("Amount")
		Else
			GRPurchasesGridData.Rows.Clear()
		End If
		
		'Fill the grid with the invoices to be added
		Statement = "Select Client.ClientId, Name, Sum((Price*Quantity) + ((Price*Quantity)*Tax)) "
		Statement = Statement & "from Purchases, "
		Statement = Statement & "Client where InvoiceId is null and Purchases.ClientId = Client.ClientId "
		Statement = Statement & "group by Client.ClientId, Name"

		RS.Open(Statement, DB)
		Do While Not RS.EOF
			DRInvoices = GRPurchasesGridData.NewRow
			DRInvoices("ClientId") = RS.Fields(0).Value
			DRInvoices("Client Name") = RS.Fields(1).Value
			DRInvoices("Amount") = RS.Fields(2).Value
			GRPurchasesGridData.Rows.Add(DRInvoices)
			RS.MoveNext()
		Loop 
		RS.Close()
		
		If GRClientPurchases.DataSource Is Nothing Then 'Sets the values of the grid to be displayed
			GRClientPurchases.SetDataBinding(GRPurchasesGridData, "")
			' Set grid properties.
			GRClientPurchases.ColumnHeaders = True
			GRClientPurchases.Splits(0).DisplayColumns(0).Visible = False
			GRClientPurchases.Splits(0).DisplayColumns(1).Width = 150
			GRClientPurchases.Splits(0).DisplayColumns(2).Width = 75
			GRClientPurchases.Columns(2).NumberFormat = "Currency"
			GRClientPurchases.Splits(0).DisplayColumns(2).FetchStyle = True
			
		Else
			GRClientPurchases.Refresh()
			GRClientPurchases.SelectedRows.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Refreshes the uninvoiced-purchases grid, then fills the invoice grid using the selected
	''' filter, then updates the count of invoices waiting to be generated.
	''' </summary>
	Private Sub PopulateInvoices()
		Dim dateInvoice As Date
		Dim RS As New CADORecordset
		Dim Statement As String
		Dim DRInvoices As DataRow
		
		If OnStart Then
			Exit Sub
		End If
		
		' populate purchases
		Call PopulatePurchases()
		
		
		'Create the Data View for the Invoice Grid
		If GrInvoicesGridData.Columns.Count = 0 Then
			GrInvoicesGridData.Columns.Add("Invoice Date")
			GrInvoicesGridData.Columns.Add("Invoice #")
			GrInvoicesGridData.Columns.Add("Amount")
			GrInvoicesGridData.Columns.Add("Amount Owed")
			GrInvoicesGridData.Columns.Add("Client Name")
			GrInvoicesGridData.Columns.Add("Status")
			GrInvoicesGridData.Columns.Add("Last Date Printed")
			GrInvoicesGridData.Columns.Add("ClientId")
			
			' The duplicate and envelope options are read from the registry only on the first
			' call, so later changes made in the checkboxes are not overwritten by a reload.
			CBInvoiceDuplicate.Checked = IIf(GetReg("DuplicateInvoices", "False") = "True", True, False)
			CBInvoiceEnvelopes.Checked = IIf(GetReg("Envelopes", "False") = "True", True, False)
		Else
			GrInvoicesGridData.Rows.Clear()
		End If
		
		
		Statement = "Select Invoices.InvoiceId, Invoices.CreateDate, InvoiceStatus, LastPrintDate, "
		Statement = Statement & "Amount, Name, Invoices.ClientId, Amount-PartialPayment From Invoices, "
		Statement = Statement & "Client where Invoices.ClientId = "
		Statement = Statement & "Client.ClientId "

		' Outstanding means not paid (P) or void (V). Overdue also needs the invoice to be created
		' at least OverdueDays ago. Otherwise the date-range pickers apply.
		If RBOutstanding.Checked = True Then
			GRInvoices.Splits(0).Caption = "Outstanding Invoices"
			Statement = Statement & "and InvoiceStatus not in ('P','V') "
		ElseIf RBOverdue.Checked = True Then
			GRInvoices.Splits(0).Caption = "Overdue Invoices"
			Statement = Statement & "and InvoiceStatus not in ('P','V') and Invoices.CreateDate <= " & VB.Format(Date.Now.AddDays(CInt(GetReg("OverdueDays", "30")) * -1), "\#MM\/dd\/yyyy\#")
		Else
			dateInvoice = CmStartInvoice.Value
			GRInvoices.Splits(0).Caption = "Invoices from " & VB.Format(CmStartInvoice.Value, "short date") & " to " & VB.Format(CmEndInvoice.Value, "short date")
			' The end bound uses 23:59:59 on the end date, so invoices created at any time that
			' day are included. Its format string leaves off the closing # so the time can be
			' added before it.
			Statement = Statement & "and Invoices.CreateDate >= " & VB.Format(dateInvoice.Date, "\#MM\/dd\/yyyy\#") & " and Invoices.CreateDate <= "
			dateInvoice = CmEndInvoice.Value
			Statement = Statement & VB.Format(dateInvoice.Date, "\#MM\/dd\/yyyy") & " 23:59:59# "
		End If
		Statement = Statement & "order by Invoices.InvoiceId "
		'sort order is important
		RS.Open(Statement, DB)
		
		
		Do While Not RS.EOF
			DRInvoices = GrInvoicesGridData.NewRow
			DRInvoices("Invoice Date") = VB.Format(RS.Fields("CreateDate").Value, "short date")
			DRInvoices("Invoice #") = RS.Fields("InvoiceId").Value
			DRInvoices("Amount") = RS.Fields(4).Value
			' Paid invoices show 0 owed whatever is in PartialPayment; field 7 is Amount -
			' PartialPayment. IIf evaluates both branches.
			DRInvoices("Amount Owed") = IIf(RS.Fields("InvoiceStatus").Value = "P", 0, RS.Fields(7).Value)
			DRInvoices("Client Name") = RS.Fields("Name").Value
			DRInvoices("Status") = GetInvoiceStatus(RS.Fields("InvoiceStatus").Value)
			DRInvoices("Last Date Printed") = VB.Format(RS.Fields("LastPrintDate").Value, "short date")
			DRInvoices("ClientId") = RS.Fields("ClientId").Value
			GrInvoicesGridData.Rows.Add(DRInvoices)
			RS.MoveNext()
		Loop 
		RS.Close()
		
		' Layout is applied once on first binding; column 7 (ClientId) is hidden but stays in the
		' row data.
		If GRInvoices.DataSource Is Nothing Then
			GRInvoices.SetDataBinding(GrInvoicesGridData, "")
			' Set grid properties.
			GRInvoices.ColumnHeaders = True
			GRInvoices.Splits(0).DisplayColumns(0).Width = 75
			GRInvoices.Splits(0).DisplayColumns(1).Width = 75
			GRInvoices.Splits(0).DisplayColumns(2).Width = 75
			GRInvoices.Splits(0).DisplayColumns(3).Width = 85
			GRInvoices.Splits(0).DisplayColumns(4).Width = 140
			GRInvoices.Splits(0).DisplayColumns(5).Width = 85
			GRInvoices.Splits(0).DisplayColumns(6).Width = 100
			GRInvoices.Splits(0).DisplayColumns(7).Visible = False
			GRInvoices.Columns(2).NumberFormat = "Currency"
			GRInvoices.Columns(3).NumberFormat = "Currency"
			GRInvoices.Splits(0).DisplayColumns(2).FetchStyle = True
		Else
			GRInvoices.Refresh()
			GRInvoices.SelectedRows.Clear()
		End If
		
		' One row per client that has uninvoiced purchases, and this count is reported as the
		' number of invoices to generate.
		Statement = "Select distinct ClientId from Purchases where InvoiceId is null"
		RS.Open(Statement, DB)
		
		If RS.EOF Then
			LInvoiceStatus.Text = "There are no invoices to be generated."
		ElseIf RS.RecordCount = 1 Then 
			LInvoiceStatus.Text = "There is 1 invoice to be generated."
		Else
			LInvoiceStatus.Text = "There are " & RS.RecordCount.ToString & " invoices to be generated."
		End If
		RS.Close()
	End Sub

	''' <summary>
	''' Double-clicking a row does the same as the view button, passing Nothing as the event
	''' arguments.
	''' </summary>
	Private Sub GRInvoices_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GRInvoices.DoubleClick
		
		PBInvoiceView_Click(Me, Nothing)
		
	End Sub
	
	Private Sub GRInvoices_FetchCellStyle(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.FetchCellStyleEventArgs) Handles GRInvoices.FetchCellStyle
		
		' Column 2 is Amount, shown in currency format. Cells whose text begins with "(", which is
		' how that format can show a negative amount, are drawn in red.
		If e.Col = 2 Then
			If GRInvoices.Columns(e.Col).CellText(e.Row).Substring(0, 1) = "(" Then
				e.CellStyle.ForeColor = System.Drawing.Color.Red
			End If
		End If
	End Sub
	

End Class
