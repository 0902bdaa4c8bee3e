Partial Public Class FmProgressMsg

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Public Msg As String

	Private Sub FmProgressMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Text = Security.Title
		LMsg.Text = Msg
		' Lets the message paint before further work ties up the UI thread.
		Application.DoEvents()
	End Sub

End Class
