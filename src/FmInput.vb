''' <summary>
''' Enters or edits one entry of a client's lists: ScreenType "P" a phone, "E" an email, "D" a
''' doctor. Val1 to Val3 come in preset when editing and go out as entered. Cancel empties
''' them, and an empty Val1 tells the caller to save nothing.
''' </summary>
Public Class FmInput
    Public ScreenType As String = "P"
    Public Val1 As String = ""
    Public Val2 As String = ""
    Public Val3 As String = ""
    Dim Saved As Boolean

    Private Sub FmInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case ScreenType
            Case "E"
                Me.Text = "Email"
                L1.Text = "Email Address:"
                L2.Text = "Description:"
            Case "D"
                Me.Text = "Doctor"
                L1.Text = "Doctor:"
                L2.Text = "Phone Number:"
                L3.Text = "Notes:"
            Case Else
                Me.Text = "Phone Number"
                L1.Text = "Phone Number:"
                L2.Text = "Description:"
        End Select
        ' Only a doctor has a third value.
        L3.Visible = ScreenType = "D"
        En3.Visible = ScreenType = "D"
        En1.Text = Val1
        En2.Text = Val2
        En3.Text = Val3
    End Sub

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        Val1 = En1.Text
        Val2 = En2.Text
        Val3 = En3.Text
        Saved = True
        Me.Close()
    End Sub

    Private Sub FmInput_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any close but OK (Cancel, Escape, the close box) saves nothing.
        If Not Saved Then
            Val1 = ""
            Val2 = ""
            Val3 = ""
        End If
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath)
    End Sub

End Class
