Imports Infragistics.Win.UltraWinTabControl

Public Class BillingTests

    Private Shared Function Tab(ByVal T As UltraTabControl, ByVal Text As String) As UltraTab
        Return T.Tabs.Cast(Of UltraTab).First(Function(X) X.Text = Text)
    End Function

    Private Shared Function Dlg(Of T As Form)(ByVal Fill As Action(Of T)) As Action(Of Form)
        Return Sub(F) Fill(CType(F, T))
    End Function

    ' A client through the program's own add-client path, then the billing page.
    Private Shared Function BillingPage(ByVal H As Harness) As FmMain
        Dim M As FmMain = H.Login()
        M.PBAddMembership.PerformTabClick(Tab(M.PBAddMembership, "Clients"))
        H.Reply(Dlg(Of FmAddClient)(Sub(F)
                                         F.EnClientId.Text = "A1" : F.EnName.Text = "Ann Able" : F.EnHeight.Text = "170"
                                         F.EnAddress1.Text = "1 Main St" : F.EnCity.Text = "Town"
                                         F.PBOk.PerformClick()
                                     End Sub))
        M.PBAddClient.PerformClick()
        M.TBClient.PerformTabClick(M.TBClient.Tabs(1))
        Return M
    End Function

    <Fact>
    Public Sub Explore()
        Using H As New Harness
            Dim M As FmMain = BillingPage(H)
            Console.WriteLine("msgs: " & String.Join(" | ", H.Messages))
            Console.WriteLine("tab: " & M.TBClient.SelectedTab.Text & " client " & Client.ClientId)
            DC.Execute("Insert into Items (ItemId, Name, ItemCode, SalesTaxType, VisibleFlag) values (1, 'Session', 'S', 'D', True)")
            DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (1, 1, 2, 50)")
            SetReg("SalesTax", "0.1")
            H.Reply(Dlg(Of FmPurchase)(Sub(F)
                                            F.CmItems.SelectedIndex = 0
                                            F.PBOk.PerformClick()
                                        End Sub))
            M.PBClientPurchaseItem.PerformClick()
            Console.WriteLine("total: " & M.LClientTotal.Text & " msgs: " & String.Join(" | ", H.Messages))
            H.Reply(Dlg(Of FmPreview)(Sub(F)
                                           Console.WriteLine("pages " & F.VR.Document.Pages.Count)
                                           For Each It In F.VR.Document.Pages(0).Items.OfType(Of DataDynamics.ActiveReports.Document.TextItem)
                                               Console.WriteLine("  " & It.Text)
                                           Next
                                           F.VR.Toolbar.Items(4).PerformClick()
                                       End Sub), MsgBoxResult.Yes)
            M.PBClientGenerateInvoice.PerformClick()
            Console.WriteLine("owed: " & M.LClientOwed.Text & " msgs: " & String.Join(" | ", H.Messages))
            Dim R As New CADORecordset
            R.Open("Select InvoiceId, Amount, InvoiceStatus from Invoices", DB)
            While Not R.EOF
                Console.WriteLine("inv " & R.Fields(0).Value & " " & R.Fields(1).Value & " " & R.Fields(2).Value)
                R.MoveNext()
            End While
        End Using
    End Sub
End Class
