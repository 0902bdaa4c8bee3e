' FmAddClients
' displays a list of all clients in the database
' and allows the user to check off the ones they
' want to add to the appointment.
Public Class FmAddClients
    Private Clients As New CClients                 ' holds the list of all clients
    Public Appointment As CAppointment = Nothing    ' the appointment to add clients to
    Public ClientIds As String = ""        ' this string holds a comma delimited list of selected client ids
    Public FormType As String = ""              ' one of the following is set: P - postcards, E - emails, R - recipients
    Public CancelFlag As Boolean = False
    Private IsLoading As Boolean = True

    ' determines which clients to display and loads the checklistbox
    Private Sub FmAddClients_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Clients.GetAllClients()    ' load all clients
        Dim CurrClient As CClient
        For Each CurrClient In Clients
            CurrClient.GetClient()    ' loads all the clients properties

            ' mark clients that lack the email or address needed for this mailing
            If FormType = "E" AndAlso Not CurrClient.HasEmail Then
                CurrClient.Name &= "*"
            ElseIf FormType = "P" AndAlso Not CurrClient.HasAddress Then
                CurrClient.Name &= "*"
            End If

            ' clients already on the appointment or in the given list are checked,
            ' other active clients are added unchecked
            If Appointment IsNot Nothing AndAlso _
                    Appointment.Clients.Contains(CurrClient.ClientId) AndAlso _
                    Appointment.IsInClass(Appointment.Clients.GetClientFromId(CurrClient.ClientId)) Then
                LBClients.Items.Add(CurrClient, True)
            ElseIf ClientIds.Length > 0 AndAlso _
                    ClientIds.Split(","c).Any(Function(ListId) ListId.Trim() = CurrClient.ClientId.ToString) _
                    Then
                LBClients.Items.Add(CurrClient, True)
            ElseIf CurrClient.IsActive Then
                If Appointment Is Nothing AndAlso Not CurrClient.NoMail Then
                    LBClients.Items.Add(CurrClient, False)
                Else
                    LBClients.Items.Add(CurrClient, False)
                End If
            End If
        Next
        If FormType = "R" Then
            Text = "Recipients"
        ElseIf FormType = "P" Then
            LWarning.Text = "* Indicates Client does not have address"
            LWarning.Visible = True
        ElseIf FormType = "E" Then
            LWarning.Text = "* Indicates Client does not have email"
            LWarning.Visible = True
        Else
            ' With no FormType there is no Cancel button. OK sits at 50 and Help at 50 + 64 + 20 =
            ' 134.
            PBCancel.Visible = False
            PBOk.Left = 50
            PBHelp.Left = PBOk.Left + PBOk.Width + 20
        End If
        ' ClientIds is read above to pre-tick clients and is appended to in PBOk_Click. Clearing
        ' it here keeps those earlier ids from being added a second time.
        ClientIds = ""

        ' ItemCheck does nothing while IsLoading is True, so ticks set while the list is filled
        ' never add, remove or prompt. Clear it only after every item is in.
        IsLoading = False
    End Sub

    ' if the form is being used to check off the client list for a form
    ' add all the checked clients to the ClientIds list
    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        ' With an appointment, each tick has already been applied in LBClients_ItemCheck, and
        ' ClientIds stays empty.
        If Appointment Is Nothing Then
            For Each CurrClient As CClient In LBClients.CheckedItems
                ClientIds &= CurrClient.ClientId.ToString & ", "
            Next
            If ClientIds.Length > 0 Then
                ' This drops the trailing ", ", so "3, 7, " becomes "3, 7". The load step trims
                ' each id, so the result can be passed back in.
                ClientIds = ClientIds.Substring(0, ClientIds.Length - 2)
            End If
        End If
        Me.Close()
    End Sub

    ' if the form is being used to check off the client list for a form
    ' then check to see if the user checked a client so they can be 
    ' added to the clients for this form.  If its not being used for this
    ' it is being used for adding postcard/email recipients so if a user
    ' wants to check off someone that has elected not to be contacted
    ' verify they realy want to add them.
    Private Sub LBClients_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles LBClients.ItemCheck
        If Not IsLoading Then
            Dim ListClient As CClient      ' is the cient in the list that was checked
            If Not Appointment Is Nothing Then             ' this form was used to popup the client list as a chilid window
                If e.NewValue = CheckState.Unchecked Then
                    Dim iClient As Integer = 0

                    ' The search stops at the end of Appointment.Clients. An unticked item whose
                    ' client is not in the class there finds none, and GetClient then gives
                    ' Nothing, which RemoveClient ignores.
                    Do Until iClient >= Appointment.Clients.Count OrElse LBClients.Items(e.Index).ClientId = _
                            Appointment.Clients.GetClient(iClient).ClientId And Appointment.IsInClass(Appointment.Clients.GetClient(iClient))
                        iClient += 1
                    Loop

                    If Appointment.GetStatus = DialogStatus.EDIT_RECURRING_DLG AndAlso _
                            MsgBox("Do you wish to remove the client from this and all future recurring appointments in this series?", _
                            MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                        ' Setting NewValue here puts the tick back after the user answers No.
                        e.NewValue = CheckState.Checked
                    Else
                        Appointment.RemoveClient(Appointment.Clients.GetClient(iClient))
                    End If
                Else
                    Appointment.AddClient(LBClients.Items(e.Index))
                    Appointment.CheckIfPurchased(LBClients.Items(e.Index), False)
                End If
            Else        ' this form was just used to create a list of client to send emails or postcards to
                ListClient = LBClients.Items(e.Index)
                ' The client is reloaded so that NoMail is read fresh before asking.
                ListClient.GetClient()
                If e.NewValue = CheckState.Checked And ListClient.NoMail Then
                    If MsgBox("This client has elected not be contacted. Do you still want to add them to the mailing list?", _
                          MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                        ' Setting NewValue here cancels the tick, so the client is left off the
                        ' list.
                        e.NewValue = CheckState.Unchecked
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        ' Both buttons close the form, so the caller tells them apart by this flag.
        CancelFlag = True
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_schedule_manage.html")
    End Sub


End Class
