''' <summary>
''' Picks the staff member who takes over another's future appointments. ExcludeId is the one
''' giving them up; PractitionerId is the one chosen, or -1 when the dialog is dismissed.
''' </summary>
Public Class FmChangeUser
    Public ExcludeId As Short = -1
    Public PractitionerId As Long = -1

    Private Sub FmChangeUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PractitionerId = -1
        ' Front-office members keep no appointments, so they are not offered.
        Staffs.PopulateCombo(CmStaff, False, True)
        For I As Integer = CmStaff.Items.Count - 1 To 0 Step -1
            If CmStaff.Items(I).Id = ExcludeId Then CmStaff.Items.RemoveAt(I)
        Next
        If CmStaff.Items.Count > 0 Then CmStaff.SelectedIndex = 0
    End Sub

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        If CmStaff.SelectedIndex = -1 Then
            MsgBox("A staff member must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        PractitionerId = CmStaff.SelectedItem.Id
        Me.Close()
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath)
    End Sub

End Class
