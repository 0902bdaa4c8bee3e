''' <summary>
''' Finds a client by name. ClientId is the client chosen, or -1 when the search is cancelled.
''' </summary>
Public Class FmClientSearch
    Public ClientId As Long = -1
    Dim Clients As CClients

    Private Sub FmClientSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ClientId = -1
        Clients = New CClients
        Clients.GetAllClients()
        ShowMatches()
    End Sub

    ''' <summary>
    ''' Lists the clients whose name holds the text typed, in any case; no text lists them all.
    ''' </summary>
    Private Sub ShowMatches()
        Dim Find As String = UCase(Trim(EnName.Text))
        LBClients.BeginUpdate()
        LBClients.Items.Clear()
        For Each C As CClient In Clients
            If Find = "" OrElse InStr(UCase(C.Name), Find) > 0 Then LBClients.Items.Add(C)
        Next
        LBClients.EndUpdate()
        If LBClients.Items.Count > 0 Then LBClients.SelectedIndex = 0
    End Sub

    Private Sub EnName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnName.TextChanged
        ShowMatches()
    End Sub

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        If LBClients.SelectedIndex = -1 Then
            MsgBox("A client must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ClientId = CType(LBClients.SelectedItem, CClient).ClientId
        Me.Close()
    End Sub

    Private Sub LBClients_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBClients.DoubleClick
        If LBClients.SelectedIndex <> -1 Then PBOk_Click(sender, e)
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath)
    End Sub

End Class
