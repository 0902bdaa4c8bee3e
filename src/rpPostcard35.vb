''' <summary>
''' Loads the postcard body as RTF from the file named by RptSettings.FileName under PicPath, and
''' sets the same orientation-based margins as RPPostcard.
''' </summary>
Public Class RPPostcard35
    Public RptSettings As CReport
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim FS1 As System.IO.FileStream
        ' If the file is missing, FileMode.Open throws here, before the Try, and the exception
        ' leaves Format. Once the file is open, the Finally block closes it even if Load fails.
        FS1 = New System.IO.FileStream(PicPath & RptSettings.FileName, IO.FileMode.Open)
        Try
            EnText.Load(FS1, DataDynamics.ActiveReports.RichTextType.RTFText)
        Finally
            FS1.Close()
        End Try
    End Sub
    Private Sub RPPostcard35_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart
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
