Imports Infragistics.Win.UltraWinTabControl

' Admin > Products: the grid, adding and editing through FmItems (prices through FmAddPrice), deleting.
Public Class ItemTests

    Private Shared Function Dlg(Of T As Form)(ByVal Fill As Action(Of T)) As Action(Of Form)
        Return Sub(F) Fill(CType(F, T))
    End Function

    Private Shared Function Price(ByVal Quantity As Integer, ByVal Amount As Double) As Action(Of Form)
        Return Dlg(Of FmAddPrice)(Sub(F)
                                      F.EnNumber.Text = CStr(Quantity) : F.EnPrice.Value = Amount
                                      F.PBOk.PerformClick()
                                  End Sub)
    End Function

    Private Shared Function ProductsPage(ByVal H As Harness) As FmMain
        Dim M As FmMain = H.Login()
        M.PBAddMembership.PerformTabClick(M.PBAddMembership.Tabs.Cast(Of UltraTab).First(Function(X) X.Text = "Admin"))
        M.TBAdmin.PerformTabClick(M.TBAdmin.Tabs(1))
        Return M
    End Function

    Private Shared Function Grid(ByVal M As FmMain) As String()
        Return Enumerable.Range(0, M.GRItems.Splits(0).Rows.Count).Select(
            Function(R) String.Join("|", Enumerable.Range(1, 5).Select(Function(C) M.GRItems.Columns(C).CellText(R)))).ToArray
    End Function

    <Fact>
    Public Sub AddedItemWithTwoQuantityPricesIsSavedAndReadBack()
        Using H As New Harness
            Dim M As FmMain = ProductsPage(H)
            Assert.Equal(0, M.GRItems.Splits(0).Rows.Count)
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        F.EnName.Text = "Personal Training" : F.EnPrice.Value = 60 : F.EnFee.Value = 25
                                        F.EnDuration.Value = 45 : F.RBNo.Checked = True
                                        H.Reply(Price(5, 275), Price(10, 500))
                                        F.PBAddPrice.PerformClick() : F.PBAddPrice.PerformClick()
                                        F.PBOk.PerformClick()
                                    End Sub))
            M.PBAddItem.PerformClick()
            Assert.Equal({"Personal Training|Session|No|$25.00|Yes"}, Grid(M))
            Dim R As New CADORecordset, Prices As New List(Of String)
            R.Open("Select Quantity, Price from ItemPrices where ItemId = 1 order by Quantity", DB)
            Do Until R.EOF
                Prices.Add(R.Fields("Quantity").Value & "=" & R.Fields("Price").Value)
                R.MoveNext()
            Loop
            Assert.Equal({"1=60", "5=275", "10=500"}, Prices.ToArray)
            R.Open("Select Duration, CancelFee from Items", DB)
            Console.WriteLine("DUR " & R.Fields(0).Value & " " & R.Fields(1).Value)
            Dim N As New NumericUpDown With {.Maximum = 2000}
            N.Text = "45" : Console.WriteLine("NUD " & N.Value)
            ' Read back by the edit dialog: the single price above, the quantities in its grid.
            Dim Seen As String = ""
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        Seen = F.EnName.Text & ";" & F.EnPrice.Value & ";" & F.GRPrices.Splits(0).Rows.Count & ";" & F.RBSession.Checked & ";" & F.EnDuration.Value
                                        F.Close()
                                    End Sub))
            M.PBEditItem.PerformClick()
            Assert.Equal("Personal Training;60;2;True;45", Seen)
        End Using
    End Sub
End Class
