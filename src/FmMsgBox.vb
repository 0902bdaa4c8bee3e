''' <summary>
''' A question with up to three buttons whose captions the caller sets. Result is the caption
''' of the button clicked, or "" when the box is closed any other way.
''' </summary>
Public Class FmMsgBox
    Public Title As String = ""
    Public Question As String = ""
    Public Button1 As String = ""
    Public Button2 As String = ""
    Public Button3 As String = ""
    Public Result As String = ""

    Private Sub FmMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Result = ""
        Me.Text = Title
        LQuestion.Text = Question
        ' A button with no caption is not shown.
        PB1.Text = Button1
        PB1.Visible = Button1 <> ""
        PB2.Text = Button2
        PB2.Visible = Button2 <> ""
        PB3.Text = Button3
        PB3.Visible = Button3 <> ""
    End Sub

    Private Sub PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PB1.Click, PB2.Click, PB3.Click
        Result = CType(sender, Button).Text
        Me.Close()
    End Sub

End Class
