Imports System.Math
''' <summary>
''' Adds a line of the client's own wording to the purchases pending invoice: a charge
''' (description, price, quantity, optional sales tax) or, with Credit set, a credit stored as one
''' unit at the negative amount. The row is tied to no product: ItemId -1 and PriceId 0.
''' </summary>
Public Class FmCustomPurchase
    Public ClientId As Long
    Public Credit As Boolean = False

    Private Sub FmCustomPurchase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnQuantity.Value = 1
        EnPrice.Value = 0
        If Credit Then
            Me.Text = "Add Credit"
            EnDescription.Text = "Credit"
            LPrice.Text = "Credit amount:"
            ' A credit is one unit and carries no tax.
            LQuantity.Visible = False
            EnQuantity.Visible = False
            CBTax.Visible = False
        End If
        PopulateTotal()
    End Sub

    Private Function Valid() As Boolean
        If Len(Trim(EnDescription.Text)) = 0 Then
            MsgBox("A description must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Return (False)
        End If
        If EnPrice.Value <= 0 Then
            MsgBox("A valid amount must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Return (False)
        End If
        If EnQuantity.Value < 1 Then
            MsgBox("A valid quantity must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Return (False)
        End If
        Return (True)
    End Function

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        Dim Cmd As OleDb.OleDbCommand
        Dim Id As Object
        Dim Price As Double
        Dim Tax As Double = 0

        If Not Valid() Then Exit Sub
        ' Purchase ids count up per client, so a client's first purchase gets 1.
        Cmd = New OleDb.OleDbCommand("Select Max(PurchaseId) from Purchases where ClientId = ?", DB)
        AddParam(Cmd, OleDb.OleDbType.Integer, ClientId)
        Id = Cmd.ExecuteScalar()
        If Id Is Nothing OrElse IsDBNull(Id) Then Id = 1 Else Id = CLng(Id) + 1

        Price = Round(CDbl(EnPrice.Value), 2)
        If Credit Then
            Price = -Price
        ElseIf CBTax.Checked Then
            Tax = GetReg("SalesTax", "0")
        End If

        ' InvoiceId null leaves the line pending invoice, as FmPurchase does.
        Cmd = New OleDb.OleDbCommand("Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, InvoiceId, [DateTime], " & _
            "Description, Price, Quantity, Tax) Values (?, ?, -1, 0, null, ?, ?, ?, ?, ?)", DB)
        AddParam(Cmd, OleDb.OleDbType.Integer, Id)
        AddParam(Cmd, OleDb.OleDbType.Integer, ClientId)
        AddParam(Cmd, OleDb.OleDbType.DBTimeStamp, DateTime.Now)
        AddParam(Cmd, OleDb.OleDbType.VarWChar, Trim(EnDescription.Text))
        AddParam(Cmd, OleDb.OleDbType.Currency, Price)
        AddParam(Cmd, OleDb.OleDbType.Integer, IIf(Credit, 1, EnQuantity.Value))
        AddParam(Cmd, OleDb.OleDbType.Double, Tax)
        Cmd.ExecuteNonQuery()
        Close()
    End Sub

    Private Sub AddParam(ByVal Cmd As OleDb.OleDbCommand, ByVal T As OleDb.OleDbType, ByVal V As Object)
        Dim P As New OleDb.OleDbParameter("", T, 0, "")
        P.Value = V
        Cmd.Parameters.Add(P)
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_clientmgmt_billing.html")
    End Sub

    Private Sub EnPrice_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnPrice.ValueChanged
        PopulateTotal()
    End Sub

    Private Sub EnQuantity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnQuantity.ValueChanged
        PopulateTotal()
    End Sub

    Private Sub PopulateTotal()
        ' Tax is left out of this total, as in FmPurchase; a credit shows as a negative amount.
        If Credit Then
            LTotal.Text = Format(-Round(CDbl(EnPrice.Value), 2), "currency")
        Else
            LTotal.Text = Format(Round(EnQuantity.Value * CDbl(EnPrice.Value), 2), "currency")
        End If
    End Sub
End Class
