' Builds the text of an envelope report: the recipient block comes from the client in RptSettings,
' and the return address comes from stored settings read through GetReg.
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports
 
Public Class RPEnvelope

    ''' <summary>
    ''' Must be set before the report runs, because the detail format handler reads its Client
    ''' without checking for Nothing.
    ''' </summary>
    Public RptSettings As CReport

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        With RptSettings.Client
            EnTo.Text = .Name & vbCrLf
            EnTo.Text = EnTo.Text & .Address1 & vbCrLf
            ' An empty second address line is skipped so the block has no blank line.
            If .Address2 <> "" Then EnTo.Text = EnTo.Text & .Address2 & vbCrLf
            EnTo.Text = EnTo.Text & .City & ", " & .State & " " & .Zip
            If .Country <> "" Then EnTo.Text = EnTo.Text & vbCrLf & .Country
        End With

        'must we show the return address?
        If GetReg("EnvelopeReturn", "False") = "False" Then
            'yes we must

            EnFrom.Text = GetReg("Facility", "") & vbCrLf
            EnFrom.Text = EnFrom.Text & GetReg("Address1", "") & vbCrLf
            If GetReg("Address2", "") <> "" Then EnFrom.Text = EnFrom.Text & GetReg("Address2", "") & vbCrLf
            ' The return address is filled when the EnvelopeReturn setting is "False" or unset.
            EnFrom.Text = EnFrom.Text & GetReg("City", "") & ", " & GetReg("State", "") & " " & GetReg("Zip", "")
        Else
            'no, leave the return address blank
            EnFrom.Text = ""
        End If

    End Sub

    Private Sub RPEnvelope_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart

    End Sub

End Class
