Imports Infragistics.Win.UltraWinTabControl

Public Class ClientTests

    Private Shared Function AddClient(ByVal H As Harness, ByVal M As FmMain, ByVal Name As String) As Long
        H.Reply(New Action(Of Form)(Sub(F)
                                        Dim A As FmAddClient = CType(F, FmAddClient)
                                        A.EnClientId.Text = "C-" & Name
                                        A.EnName.Text = Name
                                        A.EnHeight.Text = "68"
                                        A.PBOk.PerformClick()
                                    End Sub))
        M.PBAddClient.PerformClick()
        Return M.Client.ClientId
    End Function

    <Fact>
    Public Sub Explore()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            M.PBAddMembership.PerformTabClick(M.PBAddMembership.Tabs(1))
            Dim Id As Long = AddClient(H, M, "Smith, Ann")
            Assert.Equal("Smith, Ann", M.LClientName.Text)
            M.EnClientCity.Text = "Springfield"
            M.TBClient.PerformTabClick(M.TBClient.Tabs(3))
            Console.WriteLine(String.Join("|", H.Messages))
            Dim C As New CClient(Id)
            Assert.Equal("Springfield", C.City)
        End Using
    End Sub
End Class
