''' <summary>
''' Downloads Source to Target, showing the progress, and closes when the download ends.
''' Closing it early stops the download.
''' </summary>
Public Class FmDownloadProgress
    Public Source As String = ""
    Public Target As String = ""
    Private WithEvents WC As System.Net.WebClient

    ''' <summary>
    ''' The download starts once the form is shown. DownloadFileAsync keeps the window responsive
    ''' and reports back through the events below.
    ''' </summary>
    Private Sub FmDownloadProgress_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LFile.Text = Source
        WC = New System.Net.WebClient
        WC.DownloadFileAsync(New Uri(Source), Target)
    End Sub

    Private Sub WC_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles WC.DownloadProgressChanged
        PBar.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Closing early ends here too, with Cancelled set, so the message shows only for real
    ''' failures.
    ''' </summary>
    Private Sub WC_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles WC.DownloadFileCompleted
        If e.Error IsNot Nothing AndAlso Not e.Cancelled Then
            MsgBox("The download failed: " & e.Error.Message, MsgBoxStyle.OkOnly, Security.Title)
        End If
        WC.Dispose()
        ' WC is cleared before Close, so FormClosing does not cancel a download that has already
        ' finished.
        WC = Nothing
        Me.Close()
    End Sub

    Private Sub FmDownloadProgress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' CancelAsync only runs while a download is still going.
        If WC IsNot Nothing Then WC.CancelAsync()
    End Sub

End Class
