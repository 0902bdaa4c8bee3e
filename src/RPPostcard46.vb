''' <summary>
''' The 4 x 6 in postcard: the text of the template RptSettings.FileName (under PicPath), as
''' RPPostcard35 prints the 3.5 x 5 in one.
''' </summary>
Public Class RPPostcard46
    Public RptSettings As CReport
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim FS1 As System.IO.FileStream
        ' The file must already exist under PicPath, since FileMode.Open fails otherwise.
        FS1 = New System.IO.FileStream(PicPath & RptSettings.FileName, IO.FileMode.Open)
        Try
            EnText.Load(FS1, DataDynamics.ActiveReports.RichTextType.RTFText)
        Finally
            FS1.Close()
        End Try
    End Sub

End Class
