' A dialog that gathers a price and a positive count of sessions, classes or items, and hands them
' back through its public fields. The caller sets Price, Sessions and ItemType before showing it.
' A Sessions value above zero switches to edit mode and fills the editors, and ItemType picks the
' count label. Afterwards the caller reads Price and Sessions, and Sessions is zero unless OK
' accepted valid input.
Imports Infragistics.Win.UltraWinEditors
Public Class FmAddPrice
    Public Price As Double
    Public Sessions As Int16 = 0
    Public ItemType As String = ""

    Private Sub PBOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBOk.Click
        If Not (IsNumber(CStr(EnPrice.Value))) Then
            MsgBox("A valid price must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If Not (IsNumber(EnNumber.Text)) Then
            MsgBox("A valid number of Sessions/Classes must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' The upper bound keeps the count within Int16 for Sessions, so 40000 is rejected here
        ' rather than overflowing.
        If CDbl(EnNumber.Text) <= 0 Or CDbl(EnNumber.Text) > Short.MaxValue Then
            MsgBox("A valid number of Sessions/Classes must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        Price = EnPrice.Value
        Sessions = CInt(EnNumber.Text)
        ' Setting OK before Close stops FormClosing from zeroing Sessions.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub FmAddPrice_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closed without OK (Cancel, Escape or the window's close box): nothing was entered.
        If DialogResult <> DialogResult.OK Then
            Sessions = 0
        End If
    End Sub


    Private Sub FmAddPrice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Sessions > 0 Then
            Me.Text = "Edit Price Information"
            EnPrice.Value = Price
            EnNumber.Text = Sessions.ToString
        End If

        If ItemType = "C" Then
            Me.LNumber.Text = "Number of Classes:"
        ElseIf ItemType = "S" Then
            Me.LNumber.Text = "Number of Sessions:"
        Else
            Me.LNumber.Text = "Number of Items:"
        End If
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_adminsetup_products.html#add")
    End Sub

End Class
