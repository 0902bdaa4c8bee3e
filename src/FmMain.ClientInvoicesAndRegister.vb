' Runs the client billing, invoice and cash-register tabs of the main form. Pending purchases
' (rows in Purchases with no InvoiceId) are read into DataTables, summed and shown in grids, and
' invoices are created, voided, printed, exported or previewed from them. GenerateInvoice is the
' step shared by the billing tab and the register: it totals the client's pending lines, inserts
' an Invoices row with the next number, stamps those purchases with it and calls RecalcInvoices.
' Each action that changes Purchases, Invoices or Payments then rebuilds its view through
' PopulateClientBilling, PopulateClientInvoices or PopulateRegister, which bind their DataTables
' to the grids only on the first call. The register keeps its chosen client in ClientReg and the
' sum due in RegTotal; PBRegComplete_Click reads both and then resets them.
Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

#Region " Invoicing Functions "
    ''' <summary>
    ''' Rebuilds the invoice grid for Client and the three summary labels. Owed starts as the full
    ''' Amount of every non-void invoice, and the sum of all the client's payments is then taken
    ''' off, so it does not use the per-invoice PartialPayment column. Overdue adds only the
    ''' remaining balance of invoices that are neither void nor paid and are older than the
    ''' OverdueDays setting.
    ''' </summary>
    Private Sub PopulateClientInvoices()
        Dim InvoiceDate As Date
        Dim RS As New CADORecordset
        Dim InvoiceAge As Short
        Dim Overdue As Double
        Dim OverdueDays As Short
        Dim R As DataRow
        Dim Amount As Double
        Dim SQL As String

        Amount = 0
        Overdue = 0
        OverdueDays = 0

        'Create a datatable if one does not exist
        If GRClientInvoicesGridData.Columns.Count = 0 Then
            ' Later code reads these columns by position: widths go by index 0 to 5, the buttons
            ' read the invoice number from Columns(1), and the void button reads the status text
            ' from Columns(4). Adding, removing or reordering a column here shifts all of those.
            GRClientInvoicesGridData.Columns.Add("Invoice Date")
            GRClientInvoicesGridData.Columns.Add("Invoice #")
            GRClientInvoicesGridData.Columns.Add("Invoice Amount")
            GRClientInvoicesGridData.Columns.Add("Amount Owed")
            GRClientInvoicesGridData.Columns.Add("Status")
            GRClientInvoicesGridData.Columns.Add("Last Date Printed")
        Else
            'just clear the table
            GRClientInvoicesGridData.Rows.Clear()
        End If

        ' The fifth and sixth fields are unnamed, so the loop reads them by position: Fields(4) is
        ' Amount minus PartialPayment (the balance) and Fields(5) is the full Amount. Ordering by
        ' CreateDate lists the oldest invoices first.
        SQL = "Select Invoices.InvoiceId, Invoices.CreateDate, InvoiceStatus, LastPrintDate, "
        SQL &= "Invoices.Amount - PartialPayment, Invoices.Amount From Invoices "
        SQL &= "where Invoices.ClientId = "
        SQL = SQL & Client.ClientId.ToString
        SQL &= " order by Invoices.CreateDate "

        'Open recordset for client
        RS.Open(SQL, DB)

        Do While Not RS.EOF
            'Add to the table
            R = GRClientInvoicesGridData.NewRow()
            R("Invoice Date") = Format(RS.Fields("CreateDate").Value, "short date")
            R("Invoice #") = RS.Fields("InvoiceId").Value
            R("Invoice Amount") = RS.Fields(5).Value
            ' A paid invoice ("P") shows zero owed whatever its stored balance. Any other status
            ' shows Amount minus PartialPayment.
            R("Amount Owed") = IIf(RS.Fields("InvoiceStatus").Value = "P", 0, RS.Fields(4).Value)
            ' PBVoidInvoice_Click compares the text stored here with "Void" to decide whether it
            ' voids or un-voids.
            R("Status") = GetInvoiceStatus(RS.Fields("InvoiceStatus").Value)
            ' A void invoice is still listed but adds nothing to Owed, Overdue or the oldest age.
            If RS.Fields("InvoiceStatus").Value <> "V" Then
                Amount = Amount + RS.Fields(5).Value

                'Handle overdue calculations
                If RS.Fields("InvoiceStatus").Value <> "P" Then
                    InvoiceDate = RS.Fields("CreateDate").Value
                    ' An invoice created 40 days ago with the setting at 30 counts as overdue and
                    ' gives InvoiceAge = 40. The label shows the largest such age.
                    If Date.Now > InvoiceDate.AddDays(CInt(GetReg("OverdueDays", "30"))) Then
                        ' The balance is added, not the full amount. For example, a 100.00 invoice
                        ' with 40.00 partly paid adds 60.00.
                        Overdue = Overdue + RS.Fields(4).Value

                        'find oldest overdue invoice
                        InvoiceAge = CShort(Date.Now.Subtract(InvoiceDate).Days)
                        If OverdueDays < InvoiceAge Then OverdueDays = InvoiceAge
                    End If

                End If

            End If
            ' PrintInvoice sets LastPrintDate to the current date each time it prints, and
            ' GenerateInvoice sets it to the creation date.
            R("Last Date Printed") = Format(RS.Fields("LastPrintDate").Value, "short date")
            GRClientInvoicesGridData.Rows.Add(R)
            RS.MoveNext()
        Loop
        RS.Close()

        ' The table's rows are replaced in place, so the grid is bound and laid out only once.
        ' Later calls just refresh it and drop the old selection.
        If GRClientInvoices.DataSource Is Nothing Then
            GRClientInvoices.SetDataBinding(GRClientInvoicesGridData, "", False)
            GRClientInvoices.ColumnHeaders = True
            GRClientInvoices.Splits(0).DisplayColumns(0).Width = 80
            GRClientInvoices.Splits(0).DisplayColumns(1).Width = 76
            GRClientInvoices.Splits(0).DisplayColumns(2).Width = 90
            GRClientInvoices.Splits(0).DisplayColumns(3).Width = 80
            GRClientInvoices.Splits(0).DisplayColumns(4).Width = 90
            GRClientInvoices.Splits(0).DisplayColumns(5).Width = 80
            GRClientInvoices.Columns(2).NumberFormat = "Currency"
            GRClientInvoices.Columns(3).NumberFormat = "Currency"
            GRClientInvoices.Splits(0).DisplayColumns(2).FetchStyle = True
        Else
            GRClientInvoices.Refresh()
            GRClientInvoices.SelectedRows.Clear()
        End If

        ' Adjust total due for payments
        SQL = "Select Sum(Amount) from Payments where ClientId = " & Client.ClientId.ToString
        RS.Open(SQL, DB)
        ' Sum returns NULL when the client has no payments, so nothing is subtracted then. For
        ' example, non-void invoices of 100 and 50 with payments of 120 give Owed = 30.00.
        If Not IsDBNull(RS.Fields(0).Value) Then
            Amount = Amount - RS.Fields(0).Value
        End If
        RS.Close()

        ' The amount is rounded to cents before it is formatted. It is below zero when the
        ' payments are larger than the non-void invoices.
        LClientOwed.Text = Format(Math.Round(Amount, 2), "currency")
        LClientOverdue.Text = Format(Math.Round(Overdue, 2), "currency")
        LClientDaysOverdue.Text = OverdueDays.ToString
    End Sub

    ''' <summary>
    ''' A double-click opens the same preview as the View Invoice button. That handler ignores its
    ''' arguments, so passing Nothing is enough.
    ''' </summary>
    Private Sub GRClientInvoices_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles GRClientInvoices.DoubleClick
        PBClientViewInvoice_Click(Me, Nothing)
    End Sub

    Private Sub GRClientInvoices_FetchCellStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchCellStyleEventArgs) Handles GRClientInvoices.FetchCellStyle
        ' Only column 2 (Invoice Amount) has FetchStyle set, so only its cells come here. A cell
        ' whose shown text starts with "(" is drawn in red.
        If e.Col = 2 AndAlso GRClientInvoices.Columns(e.Col).CellText(e.Row).Substring(0, 1) = "(" Then e.CellStyle.ForeColor = Drawing.Color.Red
    End Sub

#End Region

#Region " Billing Functions "

    ''' <summary>
    ''' Refreshes the whole billing tab in this order: membership, the billing grid's columns, the
    ''' invoice list, the two print checkboxes, and then the pending purchases. The total here is
    ''' price times quantity with no tax. GenerateInvoice and PopulateRegister add tax and round
    ''' each line. For example, price 10, quantity 3 and tax 0.07 show 30.00 here but 32.10 on the
    ''' invoice.
    ''' </summary>
    Private Sub PopulateClientBilling()
        Dim RS As New CADORecordset
        Dim Total As Double = 0
        Dim R As DataRow
        Dim WidthLeft, Ct As Integer
        Dim SQL As String

        WidthLeft = 0
        Total = 0

        PopulateMembership()
        ' The loop below writes the columns PurchaseId, Date, Description, Quantity and Total into
        ' GRClientBillingGridData by name, so they must exist before it runs.
        PopulateClientBillingColumns()
        PopulateClientInvoices()

        ' Only the exact stored text "True" checks a box; any other value leaves it unchecked.
        CBClientDuplicate.Checked = IIf(GetReg("DuplicateInvoices", "False") = "True", True, False)
        CBClientEnvelopes.Checked = IIf(GetReg("Envelopes", "False") = "True", True, False)

        ' Only lines whose InvoiceId is still null are listed, which are the lines the next
        ' GenerateInvoice will put on an invoice.
        SQL = "Select PurchaseId, DateTime, Description, Price, Quantity, Tax from Purchases where "
        SQL &= "InvoiceId is null and ClientId = " & Client.ClientId & " order by DateTime, Description "
        'Open recordset for client
        RS.Open(SQL, DB)

        Do While Not RS.EOF
            'Add to the table
            R = GRClientBillingGridData.NewRow()
            R("PurchaseId") = RS.Fields("PurchaseId").Value
            R("Date") = Format(RS.Fields("DateTime").Value, "short date")
            R("Description") = RS.Fields("Description").Value
            R("Quantity") = RS.Fields("Quantity").Value
            R("Total") = RS.Fields("Price").Value * RS.Fields("Quantity").Value

            Total = Total + (RS.Fields("Price").Value * RS.Fields("Quantity").Value)
            GRClientBillingGridData.Rows.Add(R)
            RS.MoveNext()
        Loop
        RS.Close()

        If GRClientPurchaseInformation.DataSource Is Nothing Then
            GRClientPurchaseInformation.SetDataBinding(GRClientBillingGridData, "", False)
            GRClientPurchaseInformation.ColumnHeaders = True
            GRClientPurchaseInformation.Splits(0).DisplayColumns(0).Visible = False
            ' Column 0 (PurchaseId) is hidden and skipped. Date gets width 80 and Total (index 4)
            ' gets 100, while the other columns size to their content. WidthLeft adds up the
            ' widths of the visible columns.
            For Ct = 1 To GRClientPurchaseInformation.Columns.Count - 1
                GRClientPurchaseInformation.Splits(0).DisplayColumns(Ct).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
                If Ct = 1 Then
                    GRClientPurchaseInformation.Splits(0).DisplayColumns(Ct).Width = 80
                ElseIf Ct = 4 Then
                    GRClientPurchaseInformation.Splits(0).DisplayColumns(Ct).Width = 100
                Else
                    GRClientPurchaseInformation.Splits(0).DisplayColumns(Ct).AutoSize()
                End If
                WidthLeft = WidthLeft + GRClientPurchaseInformation.Splits(0).DisplayColumns(Ct).Width
            Next Ct
            GRClientPurchaseInformation.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
            GRClientPurchaseInformation.Splits(0).DisplayColumns(3).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
            GRClientPurchaseInformation.Splits(0).DisplayColumns(4).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center


            ' Description (column 2) takes the width that is left over. Its own width was counted
            ' in WidthLeft, so it is added back. For example, a 600 grid with widths 80+150+60+100
            ' = 390 gives 600-390-25+150 = 335, and the result is never less than 100.
            WidthLeft = Me.GRClientPurchaseInformation.Width - WidthLeft - 25 + _
                GRClientPurchaseInformation.Splits(0).DisplayColumns(2).Width
            If WidthLeft < 100 Then WidthLeft = 100
            GRClientPurchaseInformation.Splits(0).DisplayColumns(2).Width = WidthLeft
            GRClientPurchaseInformation.Splits(0).DisplayColumns(4).FetchStyle = True
            GRClientPurchaseInformation.Columns(4).NumberFormat = "Currency"
            GRClientPurchaseInformation.Splits(0).Caption = "Products Pending Invoice"
        Else
            GRClientPurchaseInformation.Refresh()
            GRClientPurchaseInformation.SelectedRows.Clear()
        End If

        LClientTotal.Text = Format(Math.Round(Total, 2), "currency")
    End Sub

    Private Sub GRClientPurchaseInformation_FetchCellStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchCellStyleEventArgs) Handles GRClientPurchaseInformation.FetchCellStyle
        ' FetchStyle is set only on column 4 (Total), so credit lines, whose text starts with "(",
        ' are drawn in red there.
        If e.Col = 4 AndAlso GRClientPurchaseInformation.Columns(e.Col).CellText(e.Row).Substring(0, 1) = "(" Then e.CellStyle.ForeColor = Drawing.Color.Red
    End Sub

#End Region

#Region " Invoicing Functions "

    ''' <summary>
    ''' Each item button opens a modal form for the current Client and then rebuilds the billing
    ''' tab, so the grid and the total show what the form saved.
    ''' </summary>
    Private Sub PBClientPurchaseItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientPurchaseItem.Click
        Dim NewItem As New FmPurchase

        NewItem.ClientId = Client.ClientId
        NewItem.ShowDialog()
        NewItem.Dispose()
        PopulateClientBilling()
    End Sub

    Private Sub PBClientRemoveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientRemoveItem.Click
        Dim SQL As String

        ' Row -1 means the grid has no current row. Or checks both conditions before the message
        ' is chosen.
        If (GRClientPurchaseInformation.Splits(0).Rows.Count = 0) Or (GRClientPurchaseInformation.Row = -1) Then
            MsgBox("A valid row must be selected to remove it.", MsgBoxStyle.OkOnly, Security.Title)
        ElseIf MsgBox("Are you sure you want to remove this product?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
            Exit Sub
        Else
            ' Columns(0) is the hidden PurchaseId of the current row. The ClientId condition
            ' limits the delete to a purchase of the client being shown.
            SQL = "Delete from Purchases where PurchaseId = " & GRClientPurchaseInformation.Columns(0).Value.ToString
            SQL &= " and ClientId = " & Client.ClientId.ToString
            DC.Execute(SQL)

            PopulateClientBilling()
        End If
    End Sub

    Private Sub PBClientCustomItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientCustomItem.Click
        Dim NewItem As New FmCustomPurchase

        NewItem.ClientId = Client.ClientId
        NewItem.ShowDialog()
        NewItem.Dispose()
        PopulateClientBilling()
    End Sub

    ''' <summary>
    ''' Uses the same custom-item form as the custom button, with Credit set before it is shown.
    ''' </summary>
    Private Sub PBClientAddCredit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientAddCredit.Click
        Dim NewItem As New FmCustomPurchase

        NewItem.Credit = True
        NewItem.ClientId = Client.ClientId
        NewItem.ShowDialog()
        NewItem.Dispose()
        PopulateClientBilling()
    End Sub

    ''' <summary>
    ''' Returns -1 when the client has no pending purchases, and otherwise the number of the new
    ''' invoice. The invoice row is inserted before the purchases are stamped with its number, and
    ''' RecalcInvoices runs last, once both writes are done.
    ''' </summary>
    Private Function GenerateInvoice(ByVal C As CClient) As Long
        Dim RS, MF As New CADORecordset
        Dim SQL As String
        Dim Amount As Double = 0
        Dim InvoiceNumber As Long

        ' Each line's total with tax is rounded to cents in SQL before it is summed. This is the
        ' same expression PopulateRegister uses, so the invoice amount matches RegTotal.
        SQL = "Select PurchaseId, round((Price*Quantity)+(Price*Quantity*Tax),2) from Purchases where "
        SQL &= "ClientId = " & C.ClientId.ToString & " And InvoiceId is null  "

        RS.Open(SQL, DB)
        If RS.EOF Then
            Return -1
        Else
            Do While Not RS.EOF
                Amount += RS.Fields(1).Value
                RS.MoveNext()
            Loop
            RS.Close()

            'Establish Invoice number
            SQL = "Select Max(InvoiceId) from Invoices"
            ' The next number is one above the highest InvoiceId of any client. When Invoices is
            ' empty, the StartInvoice setting is used, with "1000" passed to GetReg.
            MF.Open(SQL, DB)
            If IsDBNull(MF.Fields(0).Value) Then
                InvoiceNumber = CLng(GetReg("StartInvoice", "1000"))
            Else
                InvoiceNumber = MF.Fields(0).Value + 1
            End If
            MF.Close()

            SQL = "Insert Into Invoices (InvoiceId, CreateDate, LastPrintDate, ClientId, "
            SQL &= "InvoiceStatus, Amount) Values (" & InvoiceNumber.ToString
            ' The escaped format gives #MM/dd/yyyy# with a literal "/" whatever the culture, and
            ' it stores the date without a time.
            SQL &= ", " & Format(Date.Now, "\#MM\/dd\/yyyy\#")
            SQL &= ", " & Format(Date.Now, "\#MM\/dd\/yyyy\#")
            SQL &= ", " & C.ClientId.ToString
            SQL &= ", '"
            ' An amount of zero or less (credits that cancel the charges) creates the invoice as
            ' paid ("P"), and anything else as unpaid ("U"). The invariant culture keeps "." as
            ' the decimal point in the SQL.
            SQL &= IIf(Amount <= 0, "P", "U") & "', " & Amount.ToString(Globalization.CultureInfo.InvariantCulture) & ")"

            DC.Execute(SQL)

            ' Uses the same filter as the sum query, so exactly the lines that were totalled get
            ' the new number.
            SQL = "Update Purchases Set InvoiceId = " & InvoiceNumber.ToString & " where ClientId = "
            SQL &= C.ClientId.ToString & " and InvoiceId is null"
            DC.Execute(SQL)

            RecalcInvoices(C.ClientId)

            Return InvoiceNumber
        End If
    End Function

    ''' <summary>
    ''' Nothing is printed or changed in demo mode. Otherwise the invoice's LastPrintDate is
    ''' stamped, the report is built through CReport and sent to the lower paper source. Paid and
    ''' Tendered are passed straight to the report. The Tendered default of -1 matches what
    ''' PBRegComplete_Click passes when nothing was tendered.
    ''' </summary>
    Private Sub PrintInvoice(ByVal INumber As Long, Optional ByVal Paid As Boolean = False, Optional ByVal Tendered As Double = -1)
        Dim RPT As New CReport
        Dim RPTPrt As DataDynamics.ActiveReports.ActiveReport3
        Dim SQL As String

        If Security.Demo = True Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
        Else
            'Update LastPrint
            SQL = "Update Invoices set LastPrintDate = " & Format(Date.Now, "\#MM\/dd\/yyyy\#")
            SQL &= " where InvoiceId = " & INumber.ToString
            ' The update runs before the Try, so the print date is stamped even if printing then
            ' fails.
            DC.Execute(SQL)

            Cursor.Current = Cursors.WaitCursor
            RPT.rptInvoice = True
            RPT.InvoiceNumber = INumber
            RPT.Paid = Paid
            RPT.Tendered = Tendered
            RPTPrt = RPT.GetReport()
            RPTPrt.Document.Name = Security.Title
            ' A failure in the page settings or in printing shows a message instead of being
            ' raised. The cursor is reset afterwards in either case.
            Try
                RPTPrt.PageSettings.DefaultPaperSource = False
                RPTPrt.PageSettings.PaperSource = Drawing.Printing.PaperSourceKind.Lower
                RPTPrt.Document.Print(False, True)
            Catch ex As Exception
                MsgBox("Unable to print: " & ex.Message, MsgBoxStyle.OkOnly, Security.Title)
            End Try
            RPTPrt = Nothing
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Offers a file name made of the invoice number and CName and builds the report only after a
    ''' path is chosen. Cancelling leaves before any report work is done, and an export error is
    ''' shown in a message box.
    ''' </summary>
    Private Sub ExportInvoice(ByVal INumber As Long, ByVal CName As String, Optional ByVal Paid As Boolean = False, Optional ByVal Tendered As Double = -1)
        Dim RPT As New CReport
        Dim RPTPrt As DataDynamics.ActiveReports.ActiveReport3
        Dim RPTExportPRT As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
        Dim SD As New SaveFileDialog

        If Security.Demo = True Then
            MsgBox("Unable to export in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
        Else

            'Setup FileDialog
            SD.CheckPathExists = True
            SD.AddExtension = True
            SD.DefaultExt = ".pdf"
            SD.FileName = INumber.ToString & " - " & CName & " Invoice.pdf"
            SD.Filter = "PDF Files (*.pdf)|*.pdf"
            SD.OverwritePrompt = True
            SD.Title = "Specify where to save the exported invoice:"
            SD.ValidateNames = True
            If SD.ShowDialog = DialogResult.Cancel Then
                SD.Dispose()
                Exit Sub
            Else
                Cursor.Current = Cursors.WaitCursor
                RPT.rptInvoice = True
                RPT.InvoiceNumber = INumber
                RPT.Paid = Paid
                RPT.Tendered = Tendered
                RPTPrt = RPT.GetReport()
                RPTPrt.Document.Name = Security.Title
                Try
                    RPTExportPRT.Export(RPTPrt.Document, SD.FileName)
                Catch ex As Exception
                    MsgBox("Unable to export. " & ex.Message, MsgBoxStyle.OkOnly, Security.Title)
                End Try
                SD.Dispose()
                RPTPrt = Nothing
                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' The invoice is written to the database before the preview is shown. If the preview sets
    ''' CancelFlag, the invoice row is deleted and its purchases go back to a null InvoiceId, so
    ''' they are pending again. If the invoice is kept, the duplicate and envelope are printed
    ''' according to the checkboxes, and the billing tab, which also reloads the invoice list, is
    ''' rebuilt.
    ''' </summary>
    Private Sub PBClientGenerateInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientGenerateInvoice.Click
        Dim RPT As New CReport
        Dim PPV As FmPreview
        Dim NewInvoice As Long
        Dim SQL As String

        NewInvoice = GenerateInvoice(Client)
        If NewInvoice > -1 Then
            RPT.InvoiceNumber = NewInvoice
            RPT.rptInvoice = True
            RPT.SaveAndPrint = True
            PPV = New FmPreview
            PPV.RptSettings = RPT
            PPV.ShowDialog(Me)

            If PPV.CancelFlag Then
                SQL = "Delete from Invoices where InvoiceId = " & NewInvoice.ToString
                DC.Execute(SQL)

                SQL = "Update Purchases Set InvoiceId = null where InvoiceId = " & NewInvoice.ToString
                DC.Execute(SQL)
            Else
                If CBClientDuplicate.Checked Then PrintInvoice(NewInvoice)
                If CBClientEnvelopes.Checked Then PrintEnvelope(Client)
                PopulateClientBilling()
            End If
            PPV.Dispose()
        Else
            MsgBox("No purchases have been made since the last invoice.", MsgBoxStyle.OkOnly, Security.Title)
        End If
    End Sub

    Private Sub PBVoidInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBVoidInvoice.Click
        Dim SQL As String

        If GRClientInvoices.Row = -1 Or GRClientInvoices.Splits(0).Rows.Count = 0 Then
            MsgBox("An invoice must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' Columns(4) holds the status text from GetInvoiceStatus. The same test picks the question
        ' here and the new status below.
        If GRClientInvoices.Columns(4).Value = "Void" Then
            If MsgBox("Are you sure you want to un-void this invoice?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                Exit Sub
            End If
        Else
            If MsgBox("Are you sure you want to void this invoice?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        SQL = "Update Invoices Set InvoiceStatus = '"
        ' Un-voiding always sets "U". RecalcInvoices runs before the list is reloaded, so the grid
        ' shows the status as it is after that call.
        SQL &= IIf(GRClientInvoices.Columns(4).Value = "Void", "U", "V")
        SQL = SQL & "' where InvoiceId = " & GRClientInvoices.Columns(1).Value.ToString
        DC.Execute(SQL)

        RecalcInvoices(Client.ClientId)

        PopulateClientInvoices()
    End Sub

    Private Sub PBClientPrintEnvelope_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientPrintEnvelope.Click
        PrintEnvelope(Client)
    End Sub

    ''' <summary>
    ''' Prints the selected invoice, and a second copy when Duplicate is checked. The billing tab is
    ''' rebuilt afterwards, so Last Date Printed shows the new date.
    ''' </summary>
    Private Sub PBClientReprintInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientReprintInvoice.Click
        If GRClientInvoices.Row = -1 Or GRClientInvoices.Splits(0).Rows.Count = 0 Then
            MsgBox("An invoice must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        Else
            PrintInvoice(GRClientInvoices.Columns(1).Value)
            If CBClientDuplicate.Checked Then PrintInvoice(GRClientInvoices.Columns(1).Value)
            If CBClientEnvelopes.Checked Then PrintEnvelope(Client)
            PopulateClientBilling()
        End If
    End Sub

    Private Sub PBClientExportInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientExportInvoice.Click
        If GRClientInvoices.Row = -1 Or GRClientInvoices.Splits(0).Rows.Count = 0 Then
            MsgBox("An invoice must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        Else
            ' Client.Name goes only into the suggested file name.
            ExportInvoice(GRClientInvoices.Columns(1).Value, Client.Name)
        End If
    End Sub

    ''' <summary>
    ''' Only previews the invoice: SaveAndPrint is not set and nothing in the database is changed.
    ''' </summary>
    Private Sub PBClientViewInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientViewInvoice.Click
        Dim RPT As New CReport
        Dim PPV As FmPreview

        If GRClientInvoices.Row = -1 Or GRClientInvoices.Splits(0).Rows.Count = 0 Then
            MsgBox("An invoice must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        Else
            RPT.InvoiceNumber = GRClientInvoices.Columns(1).Value
            RPT.rptInvoice = True
            PPV = New FmPreview
            PPV.RptSettings = RPT
            PPV.ShowDialog(Me)
            PPV.Dispose()
        End If
    End Sub
#End Region

#Region " Cash Register "

    Private Sub PBRegClientSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRegClientSearch.Click
        Dim Search As New FmClientSearch

        Search.ShowDialog(Me)
        Search.Dispose()
        ' ClientId is read after Dispose. A value of -1 is taken to mean that no client was
        ' chosen, and the current register client is kept.
        If Search.ClientId = -1 Then Exit Sub
        ClientReg = New CClient(Search.ClientId)
        LRegClient.Text = ClientReg.Name
        ' Membership fees that have fallen due are part of what the client pays today.
        AddMembershipFee(ClientReg)
        PopulateRegister()
    End Sub

    ''' <summary>
    ''' Fills GRRegister with the client's purchases pending invoice. Each line totals with its tax,
    ''' as GenerateInvoice puts it on the invoice, and RegTotal is what the sale's invoice will be.
    ''' </summary>
    Private Sub PopulateRegister()
        Dim Ct As Integer

        ' Fill adds to any rows already there, so the rows are cleared first. With no client, the
        ' grid ends up empty and the total is 0.
        GRRegisterGridData.Rows.Clear()
        RegTotal = 0
        If ClientReg IsNot Nothing Then
            ' The first Fill creates the columns from this query in the order PurchaseId,
            ' Description, Quantity, Price, Total. The layout below and ResizeRegister use these
            ' positions.
            Dim DA As New OleDb.OleDbDataAdapter(ParamCommand("Select PurchaseId, Description, Quantity, Price, " & _
                "round((Price*Quantity)+(Price*Quantity*Tax),2) as Total from Purchases where InvoiceId is null " & _
                "and ClientId = ? order by [DateTime], Description", ClientReg.ClientId))
            DA.Fill(GRRegisterGridData)
            For Each R As DataRow In GRRegisterGridData.Rows
                ' The total is rounded after each addition so it stays in cents. For example,
                ' lines of 10.70 and 5.35 give 16.05.
                RegTotal = Math.Round(RegTotal + R("Total"), 2)
            Next
            If GRRegister.DataSource Is Nothing Then
                GRRegister.SetDataBinding(GRRegisterGridData, "", False)
                GRRegister.ColumnHeaders = True
                ' PurchaseId stays hidden: the remove button reads it.
                GRRegister.Splits(0).DisplayColumns(0).Visible = False
                ' Quantity, Price and Total each get width 80. These three widths are the ones
                ' ResizeRegister subtracts when it sizes Description.
                For Ct = 2 To 4
                    GRRegister.Splits(0).DisplayColumns(Ct).Width = 80
                    GRRegister.Splits(0).DisplayColumns(Ct).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
                Next Ct
                GRRegister.Columns(3).NumberFormat = "Currency"
                GRRegister.Columns(4).NumberFormat = "Currency"
                GRRegister.Splits(0).DisplayColumns(3).FetchStyle = True
                GRRegister.Splits(0).DisplayColumns(4).FetchStyle = True
                ResizeRegister()
            End If
        End If
        GRRegister.Refresh()
        GRRegister.SelectedRows.Clear()
        LRegOwed.Text = "Due today: " & Format(RegTotal, "currency")
    End Sub

    ' A command on the database whose ? marks take Values in order.
    Private Function ParamCommand(ByVal SQL As String, ByVal ParamArray Values() As Object) As OleDb.OleDbCommand
        ' OleDb matches ? marks by position, so the parameters are added unnamed in argument
        ' order. The parameter type comes from the value's runtime type: Date gives DBTimeStamp,
        ' String gives VarWChar, Double gives Currency, and anything else, Long included, gives
        ' Integer.
        Dim Cmd As New OleDb.OleDbCommand(SQL, DB)
        Dim T As OleDb.OleDbType

        For Each V As Object In Values
            If TypeOf V Is Date Then
                T = OleDb.OleDbType.DBTimeStamp
            ElseIf TypeOf V Is String Then
                T = OleDb.OleDbType.VarWChar
            ElseIf TypeOf V Is Double Then
                T = OleDb.OleDbType.Currency
            Else
                T = OleDb.OleDbType.Integer
            End If
            Cmd.Parameters.Add(New OleDb.OleDbParameter("", T, 0, "") With {.Value = V})
        Next
        Return Cmd
    End Function

    Private Function RegClientChosen() As Boolean
        ' Shows a message and returns False when the register has no client, and each caller exits
        ' on False.
        If ClientReg Is Nothing Then MsgBox("A client must be selected.", MsgBoxStyle.OkOnly, Security.Title)
        Return ClientReg IsNot Nothing
    End Function

    Private Sub PBRegPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRegPurchase.Click
        Dim NewItem As New FmPurchase

        If Not RegClientChosen() Then Exit Sub
        NewItem.ClientId = ClientReg.ClientId
        NewItem.ShowDialog(Me)
        NewItem.Dispose()
        PopulateRegister()
    End Sub

    ''' <summary>
    ''' One handler serves both buttons. Credit is True only when the click came from PBRegCredit.
    ''' </summary>
    Private Sub PBRegCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRegCustom.Click, PBRegCredit.Click
        Dim NewItem As New FmCustomPurchase

        If Not RegClientChosen() Then Exit Sub
        NewItem.Credit = sender Is PBRegCredit
        NewItem.ClientId = ClientReg.ClientId
        NewItem.ShowDialog(Me)
        NewItem.Dispose()
        PopulateRegister()
    End Sub

    Private Sub PBRegRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRegRemove.Click
        If GRRegister.Splits(0).Rows.Count = 0 Or GRRegister.Row = -1 Then
            MsgBox("A valid row must be selected to remove it.", MsgBoxStyle.OkOnly, Security.Title)
        ElseIf MsgBox("Are you sure you want to remove this product?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
            ' The InvoiceId-is-null condition means only a line that is still pending can be
            ' deleted. PurchaseId is converted to Long, which ParamCommand sends as an Integer
            ' parameter.
            ParamCommand("Delete from Purchases where PurchaseId = ? and ClientId = ? and InvoiceId is null", _
                CLng(GRRegister.Columns(0).Value), ClientReg.ClientId).ExecuteNonQuery()
            PopulateRegister()
        End If
    End Sub

    ''' <summary>
    ''' FetchStyle is set only on columns 3 (Price) and 4 (Total), so only their cells come here.
    ''' </summary>
    Private Sub GRRegister_FetchCellStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchCellStyleEventArgs) Handles GRRegister.FetchCellStyle
        ' Price and Total use the currency format: credits shown with a leading "(" are drawn in red.
        If GRRegister.Columns(e.Col).CellText(e.Row).StartsWith("(") Then e.CellStyle.ForeColor = Drawing.Color.Red
    End Sub

    ''' <summary>
    ''' One handler serves all three radio buttons. The check and card group boxes are shown only
    ''' while their payment type is selected.
    ''' </summary>
    Private Sub RBCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBCash.CheckedChanged, RBCheck.CheckedChanged, RBCreditCard.CheckedChanged
        GCheck.Visible = RBCheck.Checked
        GCreditCard.Visible = RBCreditCard.Checked
    End Sub

    ''' <summary>
    ''' Puts the client's pending lines on a new invoice, records what was paid (up to the invoice's
    ''' amount: the rest of the tendered amount is change) and previews the receipt.
    ''' </summary>
    Private Sub PBRegComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRegComplete.Click
        Dim RPT As New CReport
        Dim PPV As FmPreview
        Dim NewInvoice As Long
        Dim Tendered, Paid As Double
        Dim Code, CheckNo As String
        Dim Id As Object

        If Not RegClientChosen() Then Exit Sub
        ' The amount entered is rounded to cents so it compares cleanly with RegTotal, which is
        ' also in cents.
        Tendered = Math.Round(CDbl(EnRegPaid.Value), 2)
        ' When the user confirms an underpayment, the invoice is still created for the full amount
        ' and only what was tendered is recorded as paid.
        If Tendered < RegTotal Then
            If MsgBox("The amount owed is " + Format(RegTotal, "currency") + ". You are only paying " + Format(Tendered, "currency") + ". Do you want to continue?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' GenerateInvoice runs only after any confirmation, and it returns -1 when nothing is
        ' pending.
        NewInvoice = GenerateInvoice(ClientReg)
        If NewInvoice = -1 Then
            MsgBox("No purchases have been made since the last invoice.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        ' As in FmPaymentType: cash and check first, since a card stays checked in its own group.
        If RBCash.Checked Then
            Code = "C"
        ElseIf RBCheck.Checked Then
            Code = "H"
        ElseIf RBAmex.Checked Then
            Code = "A"
        ElseIf RBVisa.Checked Then
            Code = "V"
        ElseIf RBMasterCard.Checked Then
            Code = "M"
        ElseIf RBDiscover.Checked Then
            Code = "D"
        Else
            Code = "O"
        End If
        ' A check number is kept only for check payments, and every other code stores an empty
        ' string.
        CheckNo = IIf(Code = "H", Trim(EnCheckNumber.Text), "")
        ' For example, RegTotal 32.10 with 40.00 tendered records 32.10 and the receipt shows 7.90
        ' change. With 20.00 tendered, 20.00 is recorded and the receipt is not marked paid.
        Paid = Math.Min(Tendered, RegTotal)
        ' When Paid is zero or less, such as a credit sale or nothing tendered, no payment row is
        ' inserted.
        If Paid > 0 Then
            ' PaymentId is one above this client's highest, so payment numbers run separately for
            ' each client and start at 1.
            Id = ParamCommand("Select Max(PaymentId) from Payments where ClientId = ?", ClientReg.ClientId).ExecuteScalar()
            ' Max over no rows comes back as DBNull, so the first payment of a client gets 1.
            If Id Is Nothing OrElse IsDBNull(Id) Then Id = 1 Else Id = CLng(Id) + 1
            ParamCommand("Insert into Payments (PaymentId, ClientId, Amount, PaymentCode, PaymentDate, CheckNumber) Values (?, ?, ?, ?, ?, ?)", _
                Id, ClientReg.ClientId, Paid, Code, Date.Now, CheckNo).ExecuteNonQuery()
        End If
        ' RecalcInvoices runs here whether or not a payment was inserted, after GenerateInvoice
        ' has already called it once.
        RecalcInvoices(ClientReg.ClientId)

        RPT.rptInvoice = True
        RPT.InvoiceNumber = NewInvoice
        ' Paid is true only when the amount tendered covers the total. Tendered is -1 when nothing
        ' was tendered, and the payment code is left empty when no payment row was written.
        RPT.Paid = Tendered >= RegTotal
        RPT.Tendered = IIf(Tendered > 0, Tendered, -1)
        RPT.PaymentCode = IIf(Paid > 0, Code, "")
        RPT.CheckNumber = CheckNo
        RPT.IssuedBy = GlobalPractitioner
        PPV = New FmPreview
        PPV.RptSettings = RPT
        PPV.ShowDialog(Me)
        PPV.Dispose()
        ' The duplicate gets the same Paid and Tendered values, so it matches the previewed
        ' receipt.
        If CBRegDup.Checked Then PrintInvoice(NewInvoice, RPT.Paid, RPT.Tendered)

        ' Resets the register for the next sale. PopulateRegister with no client empties the grid
        ' and shows zero due.
        ClientReg = Nothing
        LRegClient.Text = "<None>"
        EnRegPaid.Value = 0
        EnCheckNumber.Text = ""
        RBCash.Checked = True
        PopulateRegister()
    End Sub

    Private Sub PBRegisterHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRegisterHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_cashregister.html")
    End Sub

    Private Sub ResizeRegister()
        ' The grid reaches down to 6 pixels above the buttons under it, and Description takes the width
        ' the three 80 wide columns, the record selectors and a scroll bar leave.
        GRRegister.Height = PBRegPurchase.Top - GRRegister.Top - 6
        ' The column count is 5 only after the grid has been bound to the register query, and this
        ' method also runs on panel resize before that. For example, a 500-wide grid gives
        ' Description 220, and a grid narrower than 380 gives 100.
        If GRRegister.Columns.Count = 5 Then GRRegister.Splits(0).DisplayColumns(1).Width = Math.Max(GRRegister.Width - 280, 100)
    End Sub

    ''' <summary>
    ''' Keeps the grid's height and the Description width in step with the panel whenever it changes
    ''' size.
    ''' </summary>
    Private Sub pnlRegister_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlRegister.Resize
        ResizeRegister()
    End Sub

#End Region

End Class
