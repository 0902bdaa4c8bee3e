''' <summary>
''' Dialog that validates the entries for a new staff login and inserts it as a row in the
''' Practitioner table. On OK, the inputs are cleaned, checked for presence, inner spaces, matching
''' passwords, an unused login and the Staffs start-date check, and then given the next code above
''' the current maximum. The public fields StaffId and Canceled report the outcome to the caller
''' after the form closes. MustAdd, set by the caller before Load, forces an administrator entry and
''' blocks closing until one is added. Changed, set by edits, drives the confirm-on-exit prompt in
''' the Closing handler.
''' </summary>
Public Class FmAddStaff

    ''' <summary>
    ''' Set by edits to the name, reminder, login, password and role controls, and cleared only
    ''' after a successful insert so Closing does not prompt.
    ''' </summary>
    Private Changed As Boolean = False

    ''' <summary>
    ''' Stays -1 unless OK completes an insert; it then holds the new Practitioner_Code.
    ''' </summary>
    Public StaffId As Short = -1
    ''' <summary>
    ''' Stays True unless OK completes an insert, so any other close reads as canceled.
    ''' </summary>
    Public Canceled As Boolean = True
    ''' <summary>
    ''' Must be set before the form is shown, because Load reads it to lock the role options.
    ''' </summary>
    Public MustAdd As Boolean = False

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        ' This local shadows the public field, so the result is copied to Me.StaffId once the
        ' insert has run.
        Dim StaffId As Short
        Dim SQL As String
        Dim RS As New CADORecordset
        Dim TmpColor As CColors

        'Make sure the User Id, Password, Name, etc. are filled...
        EnUserId.Text = DeQuote(EnUserId.Text, False)
        EnPassword.Text = DeQuote(EnPassword.Text, False)
        EnPassword2.Text = DeQuote(EnPassword2.Text, False)
        EnReminder.Text = DeQuote(EnReminder.Text, False)
        EnName.Text = DeQuote(EnName.Text, False)

        ' Values are trimmed before each check, so an entry made only of spaces counts as empty.
        If Len(Trim(EnUserId.Text)) < 1 Then
            MsgBox("A User Id must be entered.", , Security.Title)
            Exit Sub
        End If

        ' Trim removes only the outer spaces, so " bob " passes this check and "bo b" is rejected.
        If InStr(1, Trim(EnUserId.Text), " ") <> 0 Then
            MsgBox("The User Id must not have spaces in the middle.", , Security.Title)
            Exit Sub
        End If

        If InStr(1, Trim(EnPassword.Text), " ") <> 0 Then
            MsgBox("The Password must not have spaces in the middle.", , Security.Title)
            Exit Sub
        End If

        If Len(Trim(EnPassword.Text)) < 1 Then
            MsgBox("A Password must be entered.", , Security.Title)
            Exit Sub
        End If

        If Len(Trim(EnPassword2.Text)) < 1 Then
            MsgBox("A Verification Password must be entered.", , Security.Title)
            Exit Sub
        End If

        If Len(Trim(EnReminder.Text)) < 1 Then
            MsgBox("A Password Reminder Question must be entered.", , )
            Exit Sub
        End If

        If Len(Trim(EnName.Text)) < 1 Then
            MsgBox("A Name must be entered.", , Security.Title)
            Exit Sub
        End If

        'Check to see that the two passwords are the same...
        If Trim(EnPassword.Text.ToUpper) <> Trim(EnPassword2.Text.ToUpper) Then
            MsgBox("Password and Verification Password must match.", , Security.Title)
            Exit Sub
        End If

        'Checking for duplicate User Id...
        SQL = "Select PractitionerLogin from Practitioner where PractitionerLogin ='" & UCase(Trim(EnUserId.Text)) & "'"
        RS.Open(SQL, DB)
        If RS.RecordCount > 0 Then
            MsgBox("The User Id already exists in the database. Please create a new User Id.", , Security.Title)
            RS.Close()
            Exit Sub
        End If
        RS.Close()

        ' This check is skipped when Staffs is Nothing.
        If Staffs IsNot Nothing AndAlso Not Staffs.CheckStartDate(EnStart.Value, True, CBFrontOffice.Checked) Then
            MsgBox("Unable to add staff, either you do not have enough licenes or the start date overlaps with other staff, resulting in more staff than licenses. Either add more staff licenses or make sure the start date does not overlap with another staff member.", , Security.Title)
            Exit Sub
        End If

        'If all checks okay, then add the staff member...
        SQL = "Select Max(Practitioner_Code) from Practitioner"
        RS.Open(SQL, DB)
        ' An empty table or a NULL maximum gives code 1; otherwise the code is the maximum plus
        ' one, so a maximum of 7 gives 8.
        If RS.EOF Then
            StaffId = 1
        Else
            If IsDBNull(RS.Fields(0).Value) Then 'No records...
                StaffId = 1
            Else
                StaffId = RS.Fields(0).Value + 1
            End If
        End If
        RS.Close()

        TmpColor = New CColors

        SQL = "Insert into Practitioner (Practitioner_code, Practitioner_Name, PractitionerType, "
        SQL &= "PractitionerLogin, PractitionerPassword, Question, CalendarColor, "
        SQL &= "StartDate, FrontOfficeFlag) Values ("
        SQL &= StaffId & ",'" _
              & Trim(EnName.Text) & "', '" _
              & IIf(RBAdministrator.Checked, "A", "U") & "', '" _
              & UCase(Trim(EnUserId.Text)) & "', '" _
              & UCase(Trim(EnPassword.Text)) & "', '" _
              & Trim(EnReminder.Text) & "', " _
              & TmpColor.GetNextColor().ToArgb & ", " _
              & Format(EnStart.Value.Date, "\#MM\/dd\/yyyy\#") &
                ", " & IIf(CBFrontOffice.Checked, "True", "False") & ") "

        DC.Execute(SQL)
        Me.StaffId = StaffId

        ' Both flags are cleared before Close, so the Closing handler lets the form close without
        ' prompting.
        Changed = False
        Canceled = False

        Me.Close()
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    Private Sub EnName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnName.TextChanged, EnReminder.TextChanged, EnUserId.TextChanged, EnPassword.TextChanged, EnPassword2.TextChanged, RBAdministrator.CheckedChanged, RBUser.CheckedChanged
        Changed = True
    End Sub

    Private Sub FmAddStaff_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' With MustAdd, closing is refused until OK has cleared Canceled. Otherwise, unsaved edits
        ' bring up a prompt, and answering No keeps the form open.
        If Canceled And MustAdd Then
            MsgBox("A staff member must be added.", , Security.Title)
            e.Cancel = True
        ElseIf Changed Then
            If MsgBox("Are you sure you want to exit without saving changes?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FmAddStaff_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A required first entry is locked to Administrator, and the front-office option is
        ' disabled.
        If MustAdd = True Then
            RBAdministrator.Checked = True
            RBUser.Enabled = False
            Me.CBFrontOffice.Enabled = False
        End If

        EnStart.Value = DateTime.Now

    End Sub

    Private Sub PBHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_adminsetup_staff.html")
    End Sub
End Class
