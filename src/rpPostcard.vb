''' <summary>
''' Builds a postcard with the client's mailing address in EnTo and a return address in EnFrom, and
''' sets the page margins from the printer's orientation. ReportStart sets the margins before
''' Detail1_Format lays out the detail section. RptSettings must be assigned before the report runs,
''' because Format reads its Client.
''' </summary>
Public Class RPPostcard
    Public RptSettings As CReport
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim Client As CClient
        Client = RptSettings.Client
        EnTo.Text = Client.Name + vbCrLf
        EnTo.Text = EnTo.Text & Client.Address1 & vbCrLf
        ' Address2 gets its own line only when it is non-empty, so no blank line is printed.
        If Client.Address2 <> "" Then EnTo.Text = EnTo.Text & Client.Address2 & vbCrLf
        EnTo.Text = EnTo.Text & Client.City & ", " & Client.State & " " & Client.Zip
        ' Country is added only when it is non-empty. Because .Length is called on it, Country
        ' must not be Nothing.
        If Client.Country.Length > 0 Then EnTo.Text = EnTo.Text & vbCrLf & Client.Country
        ' When EnvelopeReturn is unset, GetReg returns "False" and the return address is printed.
        ' Any other value, such as "True", leaves EnFrom blank.
        If GetReg("EnvelopeReturn", "False") = "False" Then
            EnFrom.Text = GetReg("Facility", "") + vbCrLf
            EnFrom.Text = EnFrom.Text & GetReg("Address1", "") & vbCrLf
            If GetReg("Address2", "") <> "" Then EnFrom.Text = EnFrom.Text & GetReg("Address2", "") & vbCrLf
            EnFrom.Text = EnFrom.Text & GetReg("City", "") & ", " & GetReg("State", "") & " " & GetReg("Zip", "")
        Else
            EnFrom.Text = ""
        End If
    End Sub
    Private Sub RPPostcard_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        ' Only a landscape angle of exactly 90 gets the 4.75 left margin. Any other angle takes
        ' the else branch.
        If Me.Document.Printer.PrinterSettings.LandscapeAngle = 90 Then
            Me.PageSettings.Margins.Left = 4.75!
            Me.PageSettings.Margins.Right = 0.25!
            Me.PageSettings.Margins.Top = 0.75!
            Me.PageSettings.Margins.Bottom = 0.75!
        Else
            Me.PageSettings.Margins.Left = 0.3!
            Me.PageSettings.Margins.Right = 0.25!
            Me.PageSettings.Margins.Top = 1.25!
            Me.PageSettings.Margins.Bottom = 0.25!
        End If
    End Sub

End Class
