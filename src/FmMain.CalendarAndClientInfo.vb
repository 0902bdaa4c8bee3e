' Drives the main form's schedule views and its client-info panel. When the calendar context menu
' opens, the appointment under the mouse decides which items are enabled and builds the attendance
' status submenus. Changes raised by DInfo are written back through CAppointment, and the
' Appointments table is then pushed to the database through DA. Direct caption editing is
' cancelled in every view. Client search and add load a client, fill the screen and set its date
' range, while the phone buttons run SQL against ClientLists and then reload the phone grid.
Imports OleDb

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

#Region " Appointment Events "
    ''' <summary>
    ''' P is set here and read again at the end of this handler for the day-view time-slot test. The
    ''' screen mouse position is mapped into the source control's client coordinates before the hit
    ''' test, because the view works in its own coordinates.
    ''' </summary>
    Private Sub MCalendar_Popup(sender As Object, e As EventArgs) _
        Handles MCalendar.Popup
        P = CType(sender.SourceControl.MousePosition, Point)
        P = CType(sender.SourceControl.PointToClient(P), Point)
        Dim App As Infragistics.Win.UltraWinSchedule.Appointment
        App = CType(sender.SourceControl.GetAppointmentFromPoint(P), Infragistics.Win.UltraWinSchedule.Appointment)
        If App Is Nothing Then
            ABAttended.Enabled = False
            ABDelete.Enabled = False
            ABEdit.Enabled = False
        Else
            ABDelete.Enabled = True
            ABEdit.Enabled = True
            Dim A As CAppointment = New CAppointment(App, DialogStatus.UNKNOWN)
            ' Only attendance codes "Y" and "A" get a status submenu. Any other code disables the
            ' item and resets its text, so a caption left over from an earlier popup is not shown.
            If A.AttendanceCode = "Y" Or A.AttendanceCode = "A" Then
                ABAttended.Enabled = True
                ' Items are cleared first, so the submenus are rebuilt on every popup and the
                ' status indexes start at 0.
                ABAttended.MenuItems.Clear()
                ' A class gets an "All" submenu plus one submenu for each client the appointment
                ' reports as being in the class. Each submenu lists every status, and the client's
                ' ClientId is kept in the Tag.
                If A.IsClass Then
                    Dim C As CClient
                    Dim I As Integer
                    Dim M As Integer
                    ABPrintRoster.Visible = True
                    ABAttended.Text = "Status"
                    Dim MI As New MenuItem("All")
                    For I = 0 To StatusList.Length - 1
                        MI.MenuItems.Add(StatusList(I).ToString, AddressOf ABStatus_Click)
                    Next
                    ABAttended.MenuItems.Add(MI)
                    For I = 0 To A.Clients.Count - 1
                        C = A.Clients.GetClient(I)
                        If A.IsInClass(C) Then
                            ' The caption indexes StatusList with C.AppStatusId, and the check
                            ' mark below uses AppointmentStatus(C.ClientId). Both values must lie
                            ' between 0 and StatusList.Length - 1.
                            MI = New MenuItem(C.Name + " (" + _
                                StatusList(C.AppStatusId).ToString + ")")
                            MI.Tag = C.ClientId
                            Dim S As Short
                            S = A.AppointmentStatus(C.ClientId)
                            For M = 0 To StatusList.Length - 1
                                MI.MenuItems.Add(StatusList(M).ToString, AddressOf ABStatus_Click)
                                ' Items are added in StatusList order, so submenu index M equals
                                ' the status value. For example, S = 2 checks the third item.
                                If S = M Then MI.MenuItems(M).Checked = True
                            Next M
                            ABAttended.MenuItems.Add(MI)
                        End If
                    Next I
                Else
                    ABPrintRoster.Visible = False
                    Dim S As Short
                    Dim I As Integer
                    ' A non-class appointment is queried with client id -1. The returned index
                    ' picks the caption text, so a status of 1 shows "Status (" plus
                    ' StatusList(1).Text plus ")".
                    S = A.AppointmentStatus(-1)
                    ABAttended.Text = "Status (" + StatusList(S).Text + ")"
                    For I = 0 To StatusList.Length - 1
                        ABAttended.MenuItems.Add(StatusList(I).ToString, _
                            AddressOf ABStatus_Click)
                        If (S = I) Then ABAttended.MenuItems(I).Checked = True
                    Next
                End If
            Else
                ABAttended.Enabled = False
                ABAttended.Text = "Status"
            End If
        End If
        ' In day view a new appointment is enabled only when the cursor is over a time slot. Every
        ' other view always enables it.
        If DDay.Visible Then
            If sender.SourceControl.GetTimeSlotFromPoint(P) Is Nothing Then
                ABNewAppointment.Enabled = False
            Else
                ABNewAppointment.Enabled = True
            End If
        Else
            ABNewAppointment.Enabled = True
        End If
    End Sub

    Private Sub D_KeyDown(sender As Object, e As KeyEventArgs) Handles DDay.KeyDown, DWeek.KeyDown, DMonth.KeyDown
        Dim I, L As Short
        If e.KeyCode = Keys.Delete Then
            I = 0
            L = CShort(DInfo.SelectedAppointments.Count)
            ' The count is read once and index 0 is used on every pass, so this relies on each
            ' delete taking that appointment out of the selection.
            Do While (I <> L)
                DeleteAppointment(DInfo.SelectedAppointments(0), False)
                I += 1S
            Loop
            ' Marking the key handled and suppressed stops the view from also acting on Delete
            ' after these deletions.
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub
    ''' <summary>
    ''' Sends the pending changes of the Appointments table through DA. Nothing is saved while DA is
    ''' Nothing.
    ''' </summary>
    Public Sub SaveAppointments()
        If DA IsNot Nothing Then
            Try
                ' A failed update is shown to the user; the rows not sent stay changed in the
                ' dataset.
                DA.Update(DsSchedule, "Appointments")
            Catch e As Exception
                MsgBox("Unable to save the schedule: " & e.Message, , Security.Title)
            End Try
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Returns at once while OnStart is set. When "All" is selected, each owner after index 0 with
    ''' a numeric key is shown only if Staffs.IsVisible allows it on the active day, and owners with
    ''' non-numeric keys are hidden. Index 0, and every owner under a specific selection, is shown
    ''' only when its name matches a selected item and it passes the same key and visibility tests.
    ''' </summary>
    Private Sub LBOwners_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBOwners.SelectedIndexChanged
        If OnStart Then Exit Sub
        Dim I As Short
        Dim O As Object
        For I = 0 To DInfo.Owners.Count - 1
            If LBOwners.SelectedItem = "All" And I > 0 Then
                If Not IsNumeric(DInfo.Owners.Item(I).Key) Then
                    DInfo.Owners(I).Visible = False
                    Continue For
                End If
                DInfo.Owners(I).Visible = Staffs.IsVisible(CShort(DInfo.Owners(I).Key), DInfo.ActiveDay.Date)
            Else
                DInfo.Owners(I).Visible = False
                For Each O In LBOwners.SelectedItems
                    If DInfo.Owners(I).Name = O AndAlso IsNumeric(DInfo.Owners(I).Key) AndAlso Staffs.IsVisible(CShort(DInfo.Owners(I).Key), DInfo.ActiveDay.Date) Then
                        DInfo.Owners(I).Visible = True
                    End If
                Next O
            End If
        Next I
        ' All four views are updated, so the new owner visibility appears at once.
        DDay.Update()
        DMonth.Update()
        DCalendar.Update()
        DWeek.Update()
    End Sub
    ''' <summary>
    ''' Has CAppointment save the appointment's current values, then pushes the whole Appointments
    ''' table to the database.
    ''' </summary>
    Private Sub AppointmentChanged(ByRef App As Infragistics.Win.UltraWinSchedule.Appointment)
        Dim CApp As New CAppointment(App, DialogStatus.UNKNOWN)
        CApp.SaveAppointment()
        SaveAppointments()
    End Sub

    ''' <summary>
    ''' DInfo.Tag acts as a re-entry guard. While it holds "NoEvents", changes caused by the save
    ''' itself are ignored. FindSource locates the appointment in the change chain, and FindTrigger
    ''' gives the property that changed on it.
    ''' </summary>
    Private Sub DInfo_CalendarInfoChanged(sender As Object, e As Infragistics.Win.UltraWinSchedule.CalendarInfoChangedEventArgs) Handles DInfo.CalendarInfoChanged
        If DInfo.Tag = "NoEvents" Then Exit Sub
        Try
            Dim App As Infragistics.Win.UltraWinSchedule.Appointment
            App = CType(e.PropChangeInfo.FindSource(GetType(Infragistics.Win.UltraWinSchedule.Appointment)), 
                       Infragistics.Win.UltraWinSchedule.Appointment)
            If Not App Is Nothing Then
                Dim pci As Infragistics.Shared.PropChangeInfo
                pci = e.PropChangeInfo.FindTrigger(App)
                If Not pci Is Nothing Then
                    Dim PC As Infragistics.Win.UltraWinSchedule.PropertyIds = CType(pci.PropId, Infragistics.Win.UltraWinSchedule.PropertyIds)
                    ' We just want to update the recordset here
                    ' Either the Begin or the End Date Changed                
                    Select Case PC
                        ' Only start, end, caption, whole-object and notes changes are saved.
                        ' Every other property change falls to Case Else and is ignored.
                        Case Infragistics.Win.UltraWinSchedule.PropertyIds.StartDateTime, _
                            Infragistics.Win.UltraWinSchedule.PropertyIds.EndDateTime
                            ' The tag is set before saving so that changes made during the save do
                            ' not call this handler again and save twice.
                            DInfo.Tag = "NoEvents"
                            AppointmentChanged(App)
                            DInfo.Tag = ""
                        Case Infragistics.Win.UltraWinSchedule.PropertyIds.Caption, _
                            Infragistics.Win.UltraWinSchedule.PropertyIds.AllProps
                            DInfo.Tag = "NoEvents"
                            AppointmentChanged(App)
                            DInfo.Tag = ""
                        Case Infragistics.Win.UltraWinSchedule.PropertyIds.Notes
                            DInfo.Tag = "NoEvents"
                            AppointmentChanged(App)
                            DInfo.Tag = ""
                        Case Else
                    End Select
                End If
            End If

        Catch ex As Exception
            ' A failed save must not leave the tag set, or every later change would be skipped.
            DInfo.Tag = ""
            MsgBox("Unable to save the appointment: " & ex.Message, , Security.Title)
        End Try
    End Sub
    ''' <summary>
    ''' In-place caption editing is cancelled in the day, week and month views, so appointments
    ''' cannot be retitled by typing in a view.
    ''' </summary>
    Private Sub DDay_BeforeAppointmentEdited(sender As Object, e As Infragistics.Win.UltraWinSchedule.CancelableAppointmentEventArgs) Handles DDay.BeforeAppointmentEdited
        e.Cancel = True
    End Sub

    Private Sub DMonth_BeforeAppointmentEdit(sender As Object, e As Infragistics.Win.UltraWinSchedule.BeforeAppointmentEditEventArgs) Handles DMonth.BeforeAppointmentEdit
        e.Cancel = True
    End Sub
    Private Sub DWeek_BeforeAppointmentEdit(sender As Object, e As Infragistics.Win.UltraWinSchedule.BeforeAppointmentEditEventArgs) Handles DWeek.BeforeAppointmentEdit
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Repaints every schedule view and the owner list, without changing any data.
    ''' </summary>
    Private Sub RefreshSchedule()
        DDay.Refresh()
        DWeek.Refresh()
        DMonth.Refresh()
        DCalendar.Refresh()
        LBOwners.Refresh()
    End Sub
#End Region
#Region " Client Calls "
    Private Sub ResizeClientInfo()
        ' Stretches the notes box down to 5 pixels above the add-note button. It runs whenever the
        ' client panel is resized.
        EnClientNotes.Height = PBClientAddNote.Top - EnClientNotes.Top - 5
    End Sub
    Private Sub pnlClientinfo_Resize(sender As Object, e As EventArgs) Handles pnlClientInfo.Resize
        ResizeClientInfo()
    End Sub
    Private Sub PBClientView_Click(sender As Object, e As EventArgs) _
        Handles PBClientView.Click
        ' The page named by the selected tab is saved first, so the preview reports the saved
        ' client data.
        Dim Prev As New FmPreview
        Dim Rep As New CReport
        SavePage(TBClient.SelectedTab.Text)
        Rep.Client = Client
        Rep.rptClientInfo = True
        Prev.RptSettings = Rep
        Prev.Show(Me)
    End Sub
    Private Sub PBClientPrint_Click(sender As Object, e As EventArgs) _
        Handles PBClientPrint.Click
        Dim R As DataDynamics.ActiveReports.ActiveReport3
        Dim Rpt As New CReport
        SavePage(TBClient.SelectedTab.Text)
        ' Demo mode blocks printing, while the preview button still works.
        If Security.Demo Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", , Security.Title)
        Else
            Rpt.Client = Client
            Rpt.rptClientInfo = True
            R = Rpt.GetReport
            R.Document.Name = Security.Title
            Try
                R.Document.Print(False, True)
            Catch ex As Exception
                MsgBox("Unable to print: " + ex.Message, , Security.Title)
            End Try
            R = Nothing
        End If

    End Sub

    Private Sub PopulateClientCombos()
        Dim R As New CADORecordset
        Dim SQL As String
        ' Only Description, the second field, is added to the height combo, from the ListCode rows
        ' with ListCode = 1. The trainer combo is filled by Staffs.
        SQL = "Select Code, Description, LanguageCode, SubList, Conversion from ListCode " & _
            "where ListCode = 1"
        R.Open(SQL, DB)
        R.MoveFirst()
        While Not R.EOF
            CmClientHeight.Items.Add(R.Fields(1).Value)
            R.MoveNext()
        End While
        R.Close()
        Staffs.PopulateCombo(CmClientTrainer, False, True)
    End Sub
    ''' <summary>
    ''' Matches on the exact runtime type name, so derived types are not cleared and grids are left
    ''' as they are. Only direct children of pnlClientInfo are visited, so controls inside a
    ''' GroupBox keep their values.
    ''' </summary>
    Public Sub ClearClient()
        Dim C As Control
        Dim CC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
        Dim CH As CheckBox
        Dim CT As ComboBox
        Dim P As PictureBox
        For Each C In Me.pnlClientInfo.Controls
            Select Case C.GetType.Name
                Case "UltraCalendarCombo"
                    CC = CType(C, Infragistics.Win.UltraWinSchedule.UltraCalendarCombo)
                    CC.Text = ""
                Case "C1TrueDBGrid"
                Case "CheckBox"
                    CH = CType(C, System.Windows.Forms.CheckBox)
                    CH.Checked = False
                Case "ComboBox"
                    CT = CType(C, System.Windows.Forms.ComboBox)
                    CT.SelectedItem = ""
                Case "TextBox"
                    C.Text = ""
                Case "PictureBox"
                    P = CType(C, System.Windows.Forms.PictureBox)
                    P.Image = Nothing
            End Select
        Next
        LClientName.Text = ""
    End Sub
    ''' <summary>
    ''' Uses the same exact type-name match and visits only direct children. Labels and picture
    ''' boxes keep their enabled state.
    ''' </summary>
    Public Sub EnableDisableClient(ByVal Enable As Boolean)
        Dim C As Control
        For Each C In Me.pnlClientInfo.Controls
            Select Case C.GetType.Name
                Case "UltraCalendarCombo", "CheckBox", "ComboBox", "C1TrueDBGrid", _
                    "TextBox", "Button", "GroupBox"
                    C.Enabled = Enable
            End Select
        Next
    End Sub
    Private Sub PBClientSearch_Click(sender As Object, e As EventArgs) _
        Handles PBClientSearch.Click
        Dim SearchClient As New FmClientSearch
        SavePage(TBClient.SelectedTab.Text)
        ' After the dialog the first client tab is selected whether or not a client was chosen. A
        ' ClientId of -1 means nothing was chosen, and the panel is then cleared and disabled.
        SearchClient.ShowDialog(Me)
        TBClient.SelectedTab = TBClient.Tabs(0)
        If SearchClient.ClientId <> -1 Then
            Client.GetClient(SearchClient.ClientId)
            Client.PopulateClientScreen(Me)
            ' OnStart is raised while the date range is set, so handlers that test it return
            ' early.
            OnStart = True
            Dim D As Date
            D = System.DateTime.Now.AddMonths(1)
            ' Subtracting the day number gives the last day of the current month. For example, 15
            ' March plus one month is 15 April, and minus 15 days is 31 March. 31 January becomes
            ' 28 February, and minus 28 days is 31 January.
            D = D.AddDays(D.Day * -1)
            CmClientStart.Value = System.DateTime.Now
            CmClientEnd.Value = D
            OnStart = False
        Else
            Client.Clear()
            ClearClient()
            EnableDisableClient(False)
            LClientName.Text = "<None>"
        End If
        SearchClient.Dispose()
    End Sub
    Private Sub PBAddClient_Click(sender As Object, e As EventArgs) _
        Handles PBAddClient.Click
        Dim AddClient As New FmAddClient
        Dim R As New CADORecordset
        SavePage(TBClient.SelectedTab.Text)
        If Security.Demo Then
            Dim SQL As String
            ' The demo allows at most two clients. A count of 2 or more stops the add with a
            ' message.
            SQL = "Select Count(ClientId) from Client "
            R.Open(SQL, DB)
            If R.Fields(0).Value >= 2 Then
                MsgBox("The demo only allows two clients in the program.  " & _
                       "Please purchase " + Security.Title + " to allow unlimited clients to be added.", , Security.Title)
                Exit Sub
            End If
            R.Close()
        End If
        AddClient.ShowDialog(Me)
        If AddClient.ClientId <> -1 Then
            Client.GetClient(AddClient.ClientId)
            Client.PopulateClientScreen(Me)
            Dim D As Date
            D = System.DateTime.Now.AddMonths(4)
            ' Gives the last day of the month three months ahead. For example, 15 March becomes 15
            ' July, and minus 15 days is 30 June. OnStart is not raised here, unlike in the search
            ' path.
            D = D.AddDays(D.Day * -1)
            CmClientStart.Value = System.DateTime.Now
            CmClientEnd.Value = D
            TBClient.SelectedTab = TBClient.Tabs(0)

        End If
        AddClient.Dispose()
    End Sub

    Private Sub ABNewClient_Click(sender As Object, e As EventArgs) Handles ABNewClient.Click
        ' Nothing happens if the current page cannot be saved. Otherwise the main tab at index 1
        ' is selected before the add-client flow runs.
        If Not SaveCurrentPage() Then Exit Sub
        TBMain.SelectedTab = TBMain.Tabs(1)
        PBAddClient_Click(sender, e)
    End Sub

    Private Sub PBAddPhone_Click(sender As Object, e As EventArgs) _
        Handles PBAddPhone.Click
        Dim R As New CADORecordset
        Dim Phone As New FmInput
        Phone.ScreenType = "P"
        Phone.ShowDialog()
        If Len(Trim(Phone.Val1)) > 0 Then
            Dim SQL As String
            Dim NextID As Integer
            ' The next ListId is the client's highest phone ListId plus 1, or 1 when Max returns
            ' null because the client has no phones. For example, ids 1 and 3 give 4.
            SQL = "Select Max(ListId) from ClientLists where ListType = 'P' and ClientId = "
            SQL = SQL & Client.ClientId.ToString
            R.Open(SQL, DB)
            If IsDBNull(R.Fields(0).Value) Then
                NextID = 1
            Else
                NextID = R.Fields(0).Value + 1
            End If
            R.Close()
            SQL = "Insert into ClientLists (ClientId, ListId, ListType, Value1, "
            SQL = SQL & "Value2, CreateDate) "
            SQL = SQL & "Values (" & Client.ClientId & ", " & NextID & ", 'P', '"
            ' Apostrophes are doubled so the values stay inside their SQL quotes. Now() is turned
            ' into text using the current culture's date format.
            SQL = SQL & Replace(Phone.Val1, "'", "''") & "', '" & Replace(Phone.Val2, "'", "''") & "', '" & _
                Now() & "')"
            DC.Execute(SQL)
            Client.PopulateClientPhone(Me)
        End If
        Phone.Dispose()
    End Sub
    Private Sub PBEditPhone_Click(sender As Object, e As EventArgs) _
        Handles PBEditPhone.Click
        Dim Phone As New FmInput
        ' An edit needs a selected row in a non-empty grid.
        If GRClientPhone.Row = -1 Or GRClientPhone.Splits(0).Rows.Count = 0 Then
            MsgBox("Select a Phone Number to modify it.", , Security.Title)
            Exit Sub
        End If
        Phone.ScreenType = "P"
        Phone.Val1 = GRClientPhone.Columns(0).Value
        Phone.Val2 = GRClientPhone.Columns(1).Value
        Phone.ShowDialog()
        If Len(Trim(Phone.Val1)) > 0 Then
            Dim SQL As String
            SQL = "Update ClientLists Set Value1 = '" & Replace(Phone.Val1, "'", "''") & "', Value2 = '"
            SQL = SQL & Replace(Phone.Val2, "'", "''") & "' where ClientId = " & Client.ClientId.ToString & " and "
            ' The row is found by ClientId, ListId and type 'P' together. A ListId is only unique
            ' within one client's phone list.
            SQL += "ListId = " & GRClientPhone.Columns("ListId").Value & " and "
            SQL = SQL & "ListType = 'P' "
            DC.Execute(SQL)
            Client.PopulateClientPhone(Me)
        End If
        Phone.Dispose()
    End Sub
    ''' <summary>
    ''' Reuses the edit handler. The same guard exits quietly here instead of showing the edit
    ''' handler's message.
    ''' </summary>
    Private Sub GRClientPhone_DoubleClick(sender As Object, e As EventArgs) Handles GRClientPhone.DoubleClick
        If GRClientPhone.Row = -1 Or GRClientPhone.Splits(0).Rows.Count = 0 Then
            Exit Sub
        End If
        PBEditPhone_Click(Me, Nothing)
    End Sub
    Private Sub PBRemovePhone_Click(sender As Object, e As EventArgs) _
        Handles PBRemovePhone.Click
        If GRClientPhone.Row = -1 Or GRClientPhone.Splits(0).Rows.Count = 0 Then
            MsgBox("Select a Phone Number to delete it.", , Security.Title)
            Exit Sub
        End If
        ' The row is deleted only after a Yes answer, and the phone grid is then reloaded from the
        ' table.
        If MsgBox("Are you sure you want to delete this Phone Number?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
            Dim SQL As String
            SQL = "Delete from ClientLists where ListType = 'P' and ListId = "
            SQL = SQL & GRClientPhone.Columns("ListId").Value.ToString & " and ClientId = "
            SQL = SQL & Client.ClientId.ToString
            DC.Execute(SQL)
            Client.PopulateClientPhone(Me)
        End If
    End Sub
#End Region
End Class
