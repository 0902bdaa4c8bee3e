''' <summary>
''' Records or edits one client payment. The caller sets the public fields before showing the form,
''' and Load copies them into the controls. The radio handlers show the check group or the
''' credit-card group to match the chosen method. On OK the input is checked, the fields are
''' refreshed from the controls, any existing payment row is deleted, and a new row is inserted with
''' the next per-client PaymentId. CancelFlag is cleared only after that insert, so the caller can
''' tell whether a payment was saved.
''' </summary>
Public Class FmPaymentType
    Public PaymentCode As String = ""
    Public CheckNumber As String = ""
    Public ClientId As Long
    ''' <summary>
    ''' -1 marks a new payment; any other value names the row that OK deletes before inserting the
    ''' replacement.
    ''' </summary>
    Public PaymentId As Long = -1
    Public PaymentDate As Date = Date.Now
    Public Amount As Double = 0
    Public ClientName As String = ""
    ''' <summary>
    ''' Stays True on Cancel or when the window is closed, and becomes False only after the insert
    ''' in PBOk_Click.
    ''' </summary>
    Public CancelFlag As Boolean = True
    Dim Clients As CClients

    Private Sub FmPaymentType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnAmount.Value = Amount
        CmDate.Value = PaymentDate
        EnCheckNumber.Text = CheckNumber
        ' C is cash and H is check; any other non-empty code selects credit card, with unknown
        ' codes falling to Other. An empty code leaves no method selected.
        If PaymentCode = "C" Then
            RBCash.Checked = True
        ElseIf PaymentCode = "H" Then
            RBCheck.Checked = True
        ElseIf PaymentCode <> "" Then
            RBCreditCard.Checked = True
            If PaymentCode = "A" Then
                RBAmex.Checked = True
            ElseIf PaymentCode = "V" Then
                RBVisa.Checked = True
            ElseIf PaymentCode = "M" Then
                RBMasterCard.Checked = True
            ElseIf PaymentCode = "D" Then
                RBDiscover.Checked = True
            Else
                RBOther.Checked = True
            End If
        End If
        ' -1 means no client was supplied, so the client list is loaded and shown in place of the
        ' name label.
        If ClientId = -1 Then
            LClient.Visible = False
            LSelectClient.Visible = True
            Clients = New CClients
            Clients.GetAllClients()
            CmClient.Visible = True
            Dim client As CClient
            For Each client In Clients
                CmClient.Items.Add(client)
            Next client
        Else
            LClient.Text = "Payment from " + ClientName
            LSelectClient.Visible = False
            CmClient.Visible = False
        End If
    End Sub

    Private Sub RBCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBCash.CheckedChanged
        If RBCash.Checked = True Then
            GCheck.Visible = False
            GCreditCard.Visible = False
        End If
    End Sub

    Private Sub RBCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBCheck.CheckedChanged
        If RBCheck.Checked = True Then
            GCheck.Visible = True
            GCreditCard.Visible = False
        End If
    End Sub

    Private Sub RBCreditCard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBCreditCard.CheckedChanged
        If RBCreditCard.Checked = True Then
            GCheck.Visible = False
            GCreditCard.Visible = True
        End If
    End Sub

   
    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click

        Dim RsTmp As New CADORecordset
        Dim NewPaymentId As Long
        Dim sqlStr As String

        If Not IsDate(CmDate.Value) Then
            MsgBox("A valid date must be entered.", vbOKOnly, Security.Title)
            Exit Sub
        End If
        If Not IsNumber(EnAmount.Value) Then
            MsgBox("A valid amount must be entered.", vbOKOnly, Security.Title)
            Exit Sub
        End If
        ' Applies only when the client list is shown, that is, when ClientId was -1 at load.
        If CmClient.Visible = True AndAlso CmClient.SelectedIndex = -1 Then
            MsgBox("A client must be selected.", vbOKOnly, Security.Title)
            Exit Sub
        End If
        ' Amount still holds the value passed in by the caller here, so paying less asks for
        ' confirmation; for example, 50 owed and 30 entered prompts.
        If EnAmount.Value < Amount Then
            If MsgBox("The amount owed is " + Format(Math.Round(Amount, 2), "currency") + ". You are only paying " + Format(Math.Round(EnAmount.Value, 2), "currency") + ". Do you want to continue?", vbYesNo, Security.Title) = vbNo Then
                Exit Sub
            End If
        End If
        ' If card is chosen but no card type is checked, the code becomes O.
        If RBCash.Checked Then
            PaymentCode = "C"
        ElseIf RBCheck.Checked Then
            PaymentCode = "H"
        ElseIf RBAmex.Checked Then
            PaymentCode = "A"
        ElseIf RBVisa.Checked Then
            PaymentCode = "V"
        ElseIf RBMasterCard.Checked Then
            PaymentCode = "M"
        ElseIf RBDiscover.Checked Then
            PaymentCode = "D"
        Else
            PaymentCode = "O"
        End If
        CheckNumber = EnCheckNumber.Text
        Amount = EnAmount.Value
        PaymentDate = CmDate.Value

        ' The delete uses ClientId before it is replaced from the list below, so an edited payment
        ' is removed and then reinserted under a fresh id.
        If Me.PaymentId <> -1 Then
            sqlStr = "Delete from Payments where PaymentId = " + Me.PaymentId.ToString + " and ClientId = "
            sqlStr = sqlStr + ClientId.ToString
            DC.Execute(sqlStr)
        End If

        If ClientId = -1 Then
            ClientId = CmClient.SelectedItem.ClientId
        End If

        ' Ids are counted per client as the largest existing id plus one, or 1 when the client has
        ' none; ids 1, 2 and 4 give 5.
        sqlStr = "Select Max(PaymentId) from Payments where ClientId = " + ClientId.ToString
        RsTmp.Open(sqlStr, DB)
        If RsTmp.EOF OrElse IsDBNull(RsTmp.Fields(0).Value) Then
            NewPaymentId = 1
        Else
            NewPaymentId = RsTmp.Fields(0).Value + 1
        End If
        RsTmp.Close()

        sqlStr = "Insert into Payments (PaymentId, ClientId, Amount, PaymentCode, PaymentDate, "
        sqlStr = sqlStr & "CheckNumber) Values (" & NewPaymentId.ToString & ", " & ClientId.ToString & ", "
        sqlStr = sqlStr & EnAmount.Value.ToString & ", '" & PaymentCode & "', "
        ' The date is written as a #MM/dd/yyyy hh:mm:ss tt# literal, and single quotes in the
        ' check number are doubled to stay inside the SQL string.
        sqlStr = sqlStr & Format(CmDate.Value, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#") & ", '" & Replace(CheckNumber, "'", "''") & "')"
        DC.Execute(sqlStr)
        CancelFlag = False

        Me.Close()

    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_cashregister.html#purchase")
    End Sub

End Class
