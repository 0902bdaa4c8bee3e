''' <summary>
''' Shows the program's title and version.
''' </summary>
Public Class FmAbout

    ''' <summary>
    ''' The version comes from Application.ProductVersion; both the caption and the title label use
    ''' Security.Title.
    ''' </summary>
    Private Sub FmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & Security.Title
        LTitle.Text = Security.Title
        LVersion.Text = "Version " & Application.ProductVersion
    End Sub

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        Me.Close()
    End Sub

End Class
