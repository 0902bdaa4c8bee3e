Imports Infragistics.Win.UltraWinSchedule
''' <summary>
''' Lists the classes on the schedule (appointments whose item has ItemCode "C") that still meet in
''' the future, and enrols Client in the checked ones. The client joins a class at its first
''' meeting on or after the chosen date and stays in it with no end (AppointmentClients EndDate
''' 1/1/2099), through CAppointment.AddClient and SaveAppointment as the schedule dialog does.
''' </summary>
Public Class FmClasses
    Public Client As CClient
    Public FMain As FmMain

    Private Sub FmClasses_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RS As New CADORecordset
        Dim Keys As New List(Of String)
        Dim Cls As CAppointment

        Me.Text = "Add " & Client.Name & " to Classes"
        CmStart.Value = Date.Today
        RS.Open("Select distinct DataKey from AppointmentData, Items where AppointmentData.ItemId = Items.ItemId and ItemCode = 'C'", DB)
        Do While Not RS.EOF
            Keys.Add(CStr(RS.Fields("DataKey").Value))
            RS.MoveNext()
        Loop
        RS.Close()

        ' Series roots and single classes; a class given to several staff is listed once. As in
        ' the client schedule, DataKey -1 is left out, and so is owner 1 unless this is the demo.
        For Each App As Appointment In FMain.DInfo.Appointments
            If App.IsVariance OrElse App.IsRemoved OrElse CStr(App.DataKey) = "-1" OrElse Not Keys.Contains(CStr(App.DataKey)) Then Continue For
            If Not Security.Demo AndAlso App.OwnerKey = "1" Then Continue For
            Cls = New CAppointment(App, DialogStatus.UNKNOWN)
            If Cls.IsFirstStaff AndAlso Cls.HasDateInFuture Then LBClasses.Items.Add(Cls, False)
        Next
        LNone.Visible = LBClasses.Items.Count = 0
    End Sub

    ''' <summary>
    ''' The first meeting of the class on or after FromDate, within a year, or Nothing. A single
    ''' class is its own only meeting. Variances (meetings moved or changed on their own) are
    ''' passed over.
    ''' </summary>
    Private Function FirstMeeting(ByVal Cls As CAppointment, ByVal FromDate As Date) As Appointment
        Dim Root As Appointment = Cls.GetFirstAppointment()
        Dim Found As Appointment = Nothing

        If Not Cls.IsRecurringAppointment Then
            If Root.StartDateTime >= FromDate Then Return Root
            Return Nothing
        End If
        For Each App As Appointment In FMain.DInfo.GetAppointmentsInRange(FromDate, FromDate.AddYears(1))
            If CStr(App.DataKey) = CStr(Root.DataKey) AndAlso App.OwnerKey = Root.OwnerKey _
                    AndAlso Not App.IsVariance AndAlso Not App.IsRemoved AndAlso App.StartDateTime >= FromDate Then
                If Found Is Nothing OrElse App.StartDateTime < Found.StartDateTime Then Found = App
            End If
        Next
        Return Found
    End Function

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        Dim Meeting As Appointment
        Dim Appt As CAppointment
        Dim C As CClient
        Dim NotMet As String = ""
        Dim Already As String = ""

        For Each Cls As CAppointment In LBClasses.CheckedItems
            Meeting = FirstMeeting(Cls, CmStart.Value.Date)
            If Meeting Is Nothing Then
                NotMet &= vbCrLf & Cls.ToString
                Continue For
            End If
            ' EDIT_SINGLE_DLG stores the enrolment from this meeting on; a series edit would date
            ' it back to the first meeting of the series.
            Appt = New CAppointment(Meeting, DialogStatus.EDIT_SINGLE_DLG)
            If Appt.ClientIsInAppointment(Client.ClientId) Then
                Already &= vbCrLf & Cls.ToString
                Continue For
            End If
            ' A fresh copy, so the enrolment dates AddClient sets stay off the caller's client.
            C = New CClient(Client.ClientId)
            Appt.AddClient(C)
            ' Cancel on the purchase prompt leaves the client out of this class.
            If Appt.CheckIfPurchased(C, False) Then Appt.SaveAppointment()
        Next
        If NotMet.Length > 0 Then
            MsgBox("These classes do not meet on or after " & Format(CmStart.Value, "short date") & ":" & NotMet, MsgBoxStyle.OkOnly, Security.Title)
        End If
        If Already.Length > 0 Then
            MsgBox(Client.Name & " is already in these classes:" & Already, MsgBoxStyle.OkOnly, Security.Title)
        End If
        Me.Close()
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_clientmgmt_schedule.html")
    End Sub
End Class
