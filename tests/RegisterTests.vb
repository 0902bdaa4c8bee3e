Imports System.Reflection
Imports DataDynamics.ActiveReports.Document

' The Cash Register page, through FmMain's own buttons: a customer's lines, the tender, the sale and its receipt.
Public Class RegisterTests

    ' A customer and a session (default tax 10%) for sale, the register open and (with Choose) the customer chosen.
    Private Shared Function Register(ByVal H As Harness, Optional ByVal Choose As Boolean = True) As FmMain
        Dim M As FmMain = H.Login()
        ' Bob Buyer is client 2; ChooseBob finds him by searching for "bob".
        DC.Execute("Insert into Client (ClientId, ClientPTId, Name, DOB, Gender, Height, HeightUnitsCode, Status, CreateDate, DoNotContact, Practitioner_Code) " &
                   "values (2, 'B2', 'Bob Buyer', #01/01/1980#, 'M', 180, 0, 'A', #01/01/2024#, False, 1)")
        ' The item has no tax of its own, so with the 10% set below its 50 comes to the 55 owed
        ' that the short-payment test shows.
        DC.Execute("Insert into Items (ItemId, Name, ItemCode, SalesTax, SalesTaxType, VisibleFlag) values (1, 'Session', 'S', null, 'D', True)")
        DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (1, 1, 1, 50)")
        SetReg("SalesTax", "0.1")
        Enter(M.TBMain, "Cash Register")
        If Choose Then ChooseBob(H, M)
        Return M
    End Function

    ''' <summary>
    ''' Searches for the lowercase "bob" and presses OK; the register then shows "Bob Buyer".
    ''' </summary>
    Private Shared Sub ChooseBob(ByVal H As Harness, ByVal M As FmMain)
        H.Reply(Dlg(Of FmClientSearch)(Sub(F)
                                            F.EnName.Text = "bob"
                                            F.PBOk.PerformClick()
                                        End Sub))
        M.PBRegClientSearch.PerformClick()
    End Sub

    ''' <summary>
    ''' Picks the first item the purchase dialog lists, the one session priced at 50.
    ''' </summary>
    Private Shared Sub Session(ByVal H As Harness, ByVal M As FmMain)
        H.Reply(Dlg(Of FmPurchase)(Sub(F)
                                        F.CmItems.SelectedIndex = 0
                                        F.PBOk.PerformClick()
                                    End Sub))
        M.PBRegPurchase.PerformClick()
    End Sub

    ''' <summary>
    ''' B is PBRegCustom for a charge or PBRegCredit for a credit; both buttons are answered through
    ''' FmCustomPurchase.
    ''' </summary>
    Private Shared Sub Custom(ByVal H As Harness, ByVal B As Button, ByVal Description As String, ByVal Price As Double)
        H.Reply(Dlg(Of FmCustomPurchase)(Sub(F)
                                              F.EnDescription.Text = Description
                                              F.EnPrice.Value = Price
                                              F.PBOk.PerformClick()
                                          End Sub))
        B.PerformClick()
    End Sub

    ' Completes the sale, giving the text of its receipt's preview.
    Private Shared Function Complete(ByVal H As Harness, ByVal M As FmMain) As String
        ' The receipt text is built from the TextItems of every preview page, joined by "|". One
        ' TextItem can hold several lines split by vbCrLf, as the asserts expect.
        Dim Receipt As String = ""
        H.Reply(Dlg(Of FmPreview)(Sub(F)
                                       Receipt = String.Join("|", F.VR.Document.Pages.SelectMany(Function(P) P.Items.OfType(Of TextItem)).Select(Function(I) I.Text))
                                       F.Close()
                                   End Sub))
        M.PBRegComplete.PerformClick()
        Return Receipt
    End Function

    ' Whether the grid draws a cell red: the grid's own formatting of that cell, as painting asks for it.
    Private Shared Function Red(ByVal M As FmMain, ByVal Row As Integer, ByVal Col As Integer) As Boolean
        ' The register grid is read through the DataGridView it holds. OnCellFormatting gets a new
        ' style, so only the grid's own handler can set the colour.
        Dim T As DataGridView = M.GRRegister.Controls.OfType(Of DataGridView).First
        Dim E As New DataGridViewCellFormattingEventArgs(Col, Row, Nothing, GetType(String), New DataGridViewCellStyle)
        GetType(DataGridView).GetMethod("OnCellFormatting", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(T, {E})
        Return E.CellStyle.ForeColor = Color.Red
    End Function

    <Fact>
    Public Sub SaleOfTwoLinesIsPaidByCheckWithChangeOnTheReceipt()
        Using H As New Harness
            Dim M As FmMain = Register(H)
            Assert.Equal("Bob Buyer", M.LRegClient.Text)
            Session(H, M)
            Custom(H, M.PBRegCustom, "Towel", 5)
            Assert.Equal(2, M.GRRegister.Splits(0).Rows.Count)
            ' The session's 55 (50 plus 10%) and the untaxed 5 for the towel make 60.
            Assert.Equal("Due today: $60.00", M.LRegOwed.Text)
            M.RBCheck.Checked = True
            Assert.True(M.GCheck.Visible)
            Assert.False(M.GCreditCard.Visible)
            M.EnCheckNumber.Text = "1234"
            ' 70 tendered against 60 owed leaves 10 in change on the receipt.
            M.EnRegPaid.Value = 70
            ' Asks for a duplicate receipt, which demonstration mode refuses with a message.
            M.CBRegDup.Checked = True
            Dim Receipt As String = Complete(H, M)
            Dim Inv As Long = Value("Select InvoiceId from Invoices where ClientId = 2")
            Assert.Equal("P", Value("Select InvoiceStatus from Invoices where InvoiceId = " & Inv))
            Assert.Equal(60.0, CDbl(Value("Select Amount from Invoices where InvoiceId = " & Inv)))
            Assert.Equal(0L, CLng(Value("Select Count(*) from Purchases where InvoiceId is null")))
            ' The payment row holds the amount 60, the code H for the check, and the check number.
            Assert.Equal("60 H 1234", String.Join(" ", {"Amount", "PaymentCode", "CheckNumber"}.Select(Function(C) CStr(Value("Select " & C & " from Payments where ClientId = 2")))))
            Assert.Contains("Invoice #: " & Inv, Receipt)
            Assert.Contains("Paid By:" & vbCrLf & "Check #:" & vbCrLf & "Tendered:" & vbCrLf & "Change:", Receipt)
            Assert.Contains("1234" & vbCrLf & "$70.00" & vbCrLf & "$10.00", Receipt)
            ' The duplicate receipt is refused in demonstration mode; the register is ready for the next sale.
            Assert.Contains(H.Messages, Function(S) S.StartsWith("Unable to print in demonstration mode."))
            ' After the sale the register clears: no client, no lines, and cash as the tender
            ' again.
            Assert.Equal("<None>", M.LRegClient.Text)
            Assert.Equal(0, M.GRRegister.Splits(0).Rows.Count)
            Assert.True(M.RBCash.Checked)
            Assert.False(M.GCheck.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub RemovedLineLeavesTheTotalAndCreditsShowRed()
        Using H As New Harness
            Dim M As FmMain = Register(H)
            Session(H, M)
            ' A credit of 8 lowers the 55 owed to 47.
            Custom(H, M.PBRegCredit, "Credit", 8)
            Assert.Equal("Due today: $47.00", M.LRegOwed.Text)
            ' The credit's cell at row 1, column 4 is drawn red; the session row's cell is not.
            Assert.True(Red(M, 1, 4))
            Assert.False(Red(M, 0, 4))
            M.GRRegister.Row = 0
            H.Reply(MsgBoxResult.Yes)
            ' Yes confirms removing the session line; the total is then 0 minus 8, shown as
            ' ($8.00).
            M.PBRegRemove.PerformClick()
            Assert.Equal("Due today: ($8.00)", M.LRegOwed.Text)
            Assert.Equal(1, M.GRRegister.Splits(0).Rows.Count)
            ' The removed line is deleted from Purchases, and only the credit is left.
            Assert.Equal(1L, CLng(Value("Select Count(*) from Purchases where ClientId = 2")))
            Assert.Equal("Credit", Value("Select Description from Purchases where ClientId = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub SaleIsRefusedWithoutCustomerOrLinesAndAsksOnShortPayment()
        Using H As New Harness
            Dim M As FmMain = Register(H, False)
            ' With no client chosen, both buttons refuse with the same message.
            M.PBRegPurchase.PerformClick()
            M.PBRegComplete.PerformClick()
            Assert.Equal({"A client must be selected.", "A client must be selected."}, H.Messages.ToArray)
            ChooseBob(H, M)
            ' With a client but no lines, completing the sale is refused.
            M.PBRegComplete.PerformClick()
            Assert.Equal("No purchases have been made since the last invoice.", H.Messages.Last)
            Session(H, M)
            M.EnRegPaid.Value = 20
            ' No is the answer to paying only 20 of the 55 owed, so no invoice is made.
            H.Reply(MsgBoxResult.No)
            M.PBRegComplete.PerformClick()
            Assert.StartsWith("The amount owed is $55.00. You are only paying $20.00.", H.Messages.Last)
            Assert.Null(Value("Select InvoiceId from Invoices"))
            ' Paid short by card: the invoice stays partly paid with the card's code.
            M.RBCreditCard.Checked = True
            Assert.True(M.GCreditCard.Visible)
            M.RBVisa.Checked = True
            ' Yes accepts the short payment, and the invoice stays at status A.
            H.Reply(MsgBoxResult.Yes)
            Dim Receipt As String = Complete(H, M)
            Assert.Equal("A", Value("Select InvoiceStatus from Invoices"))
            ' Its receipt: paid by the card, $35.00 still due, and no change.
            Assert.Contains("Amount Due:" & vbCrLf & "Paid By:" & vbCrLf & "Tendered:", Receipt)
            ' The $35.00 still due is 55 less the 20 paid.
            Assert.Contains("$35.00" & vbCrLf & "Visa" & vbCrLf & "$20.00", Receipt)
            Assert.DoesNotContain("Change:", Receipt)
            ' The payment is 20, with code V for the Visa card.
            Assert.Equal("20 V", CStr(Value("Select Amount from Payments")) & " " & Value("Select PaymentCode from Payments"))
        End Using
    End Sub

    <Fact>
    Public Sub LeavingWithASaleBegunAsksAndKeepsTheLines()
        Using H As New Harness
            Dim M As FmMain = Register(H)
            Session(H, M)
            ' No to the question about leaving keeps Cash Register selected.
            H.Reply(MsgBoxResult.No)
            Enter(M.TBMain, "Schedule")
            Assert.Equal("Cash Register", M.TBMain.SelectedTab.Text)
            Assert.StartsWith("A sale has been started for Bob Buyer.", H.Messages.Last)
            ' Yes lets the tab change, and the line already begun stays in Purchases with no
            ' invoice.
            H.Reply(MsgBoxResult.Yes)
            Enter(M.TBMain, "Schedule")
            Assert.Equal("Schedule", M.TBMain.SelectedTab.Text)
            Assert.Equal(1L, CLng(Value("Select Count(*) from Purchases where InvoiceId is null and ClientId = 2")))
        End Using
    End Sub
End Class
