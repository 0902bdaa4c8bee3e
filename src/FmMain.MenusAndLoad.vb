' Handles the main window's menu commands, its startup and its shutdown, plus two helpers that
' rebuild one client's invoice statuses and run the membership fee step for every active client.
' The backup and restore commands only record requests in the registry. On close, the Closing
' handler acts on a backup request by copying the database file, either to the chosen file or into
' a three-file rotation, and then schedules the next backup fourteen days later. Log off, switch
' user and a successful registration set LogoffFlag and hand control back to the login window
' FStart. Closing reads that flag to keep the database open, skip the backup and avoid ending the
' process. Load restores the window bounds and print options saved in the registry, sets up the
' schedule views and matches recurrence variances to their stored rows.
Imports System.IO
Imports C1.Win.C1TrueDBGrid
Imports Infragistics.Win.UltraWinSchedule

Partial Public Class FmMain
  Inherits System.Windows.Forms.Form

#Region " FmMain - Events   "

  Private Sub ABBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABBackup.Click
    Dim zFileDialog As New SaveFileDialog
    ' If the current page cannot be saved, the command stops before the dialog opens, so no backup
    ' request is recorded.
    If SaveCurrentPage() = False Then Exit Sub

    With zFileDialog
      .Title = "Please select the directory to backup to."
      ' Takes the executable path, drops its last ten characters and appends "backup" to get the
      ' starting folder.
      .InitialDirectory = Mid(Application.ExecutablePath, 1, Len(Application.ExecutablePath) - 10) + "backup"
      .CheckPathExists = True
      .FileName = "Backup.mdb"
      .Filter = "MDB(*.mdb)|*.mdb"

      If .ShowDialog(Me) = DialogResult.OK Then
        MsgBox("Please restart " + Security.Title + " in order to backup the database.  " + _
               "The database will be backed up as '" + .FileName + "'. " + _
               "You may backup this file on a cd or disk to remove the backup from the machine.")
        ' Setting Backup to the current time makes the due-date check in FmMain_Closing pass on
        ' the next close. Because BackupDir is not empty, that close copies the database to this
        ' file instead of into the rotation.
        SetReg("Backup", CStr(Now))
        SetReg("BackupDir", .FileName)
      End If
      .Dispose()
    End With
  End Sub

  Private Sub ABRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABRestore.Click
    If SaveCurrentPage() = False Then Exit Sub

    With Me
      Dim zFileDialog As New OpenFileDialog
      With zFileDialog
        .Title = "Please select the directory to restore from."
        .InitialDirectory = Mid(Application.ExecutablePath, 1, Len(Application.ExecutablePath) - 10) + "backup"
        .CheckFileExists = True
        .FileName = "Backup.mdb"
        .Filter = "MDB(*.mdb)|*.mdb"

        If .ShowDialog(Me) = DialogResult.OK Then
          If MsgBox("Are you sure that you wish to restore your backup? You will lose all data entered since you made the backup.", MsgBoxStyle.YesNoCancel, Security.Title) = MsgBoxResult.Yes Then
            MsgBox("You must restart " + Security.Title + " to restore your data.", MsgBoxStyle.OkOnly, Security.Title)
            ' No file is copied here. The command only writes these two registry values.
            SetReg("Restore", "True")
            SetReg("RestoreDir", .FileName)
          End If
        End If
        .Dispose()
      End With
    End With
  End Sub

  Private Sub ABExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABExit.Click
    With Me
      .Close()
    End With
  End Sub

  Private Sub ABAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABAbout.Click
    FmAbout.ShowDialog()
    FmAbout.Dispose()

  End Sub

  Private Sub ABRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABRegister.Click
    Dim FmSerial As New FmSerial
    FmSerial.ShowDialog(Me)
    FmSerial.Dispose()
    ' Registration that turns off demo mode ends this session the same way log off does, so the
    ' app starts again from the login window.
    If Security.Demo = False Then
      LogoffFlag = True
      FStart.RefreshScreen()
      FStart.Show()
      Me.Close()
    End If
  End Sub

  ' Log off, or switch user: the page is saved and the login window that Sub Main started takes over again.
  Private Sub ABLogoff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABLogoff.Click, ABLogin.Click
    If SaveCurrentPage() = False Then Exit Sub
    ' LogoffFlag has to be set before Close. FmMain_Closing then leaves DB open, skips the backup
    ' and does not call End.
    LogoffFlag = True
    FStart.RefreshScreen()
    FStart.Show()
    Me.Close()
  End Sub

  Private Sub ABContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABContents.Click
    With Me
      Help.ShowHelp(Me, HelpPath)
    End With
  End Sub

  Private Sub ABAdminFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABAdminFaq.Click
    With Me
      Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_faq.html")
    End With
  End Sub

  Private Sub ABStaffFAQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABStaffFAQ.Click
    With Me
      Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\staff_faq.html")
    End With
  End Sub

  Private Sub ABAdminGSG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABAdminGSG.Click
    ' Each guide PDF is looked up in the PicPath registry folder, with a fixed fallback folder
    ' when that value is missing.
    StartDoc(GetReg("PicPath", "d:\project\manage\") + "mmAdminGSG.pdf")
  End Sub

  Private Sub ABStaffGSG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABStaffGSG.Click
    StartDoc(GetReg("PicPath", "d:\project\manage\") + "mmStaffGSG.pdf")
  End Sub

  Private Sub ABManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABManual.Click
    StartDoc(GetReg("PicPath", "d:\project\manage\") + "mmManual.pdf")
  End Sub

  Private Sub ABWebsite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABWebsite.Click
    ' The host comes from the SupplierWeb registry value, with a built-in default, and gets an
    ' http prefix.
    System.Diagnostics.Process.Start("http://" & GetReg("SupplierWeb", "www.DranoVio.example"))
  End Sub

  Private Sub ABTechSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ABTechSupport.Click
    System.Diagnostics.Process.Start("http://www.dranovio.example/support.aspx")
  End Sub

#Region " Tutorials - Events "
  Private Sub ABTutorial1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABTutorial1.Click
    ' The tutorial programs are launched from the PicPath field, not from the PicPath registry
    ' value used by the guide commands.
    System.Diagnostics.Process.Start(PicPath & "basic_setup.exe")
  End Sub

  Private Sub ABTutorial2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABTutorial2.Click
    System.Diagnostics.Process.Start(PicPath & "admin.exe")
  End Sub

  Private Sub ABTutorial3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABTutorial3.Click
    System.Diagnostics.Process.Start(PicPath & "clients.exe")
  End Sub

  Private Sub ABTutorial4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABTutorial4.Click
    System.Diagnostics.Process.Start(PicPath & "scheduling.exe")
  End Sub

  Private Sub ABTutorial5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABTutorial5.Click
    System.Diagnostics.Process.Start(PicPath & "batch_invoicing_and_cash_register.exe")
  End Sub

  Private Sub ABTutorial6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABTutorial6.Click
    System.Diagnostics.Process.Start(PicPath & "reporting_marketing_and_retention.exe")
  End Sub

  Private Sub ABTutorial7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABTutorial7.Click
    System.Diagnostics.Process.Start(PicPath & "licensing_and_networking.exe")
  End Sub

#End Region

#Region " FmMain.Load"

  Private Sub FmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim zFilter As New CScheduleDrawFilter
    ' Each filter instance is shared. One draw filter serves all three calendar views, one
    ' creation filter serves both tab controls, and one creation filter serves the day and week
    ' views.
    Dim zTabFilter As New CTabDrawFilter
    Dim zCreateFilter As New CScheduleCreateFilter
    Dim ZAppointment As Appointment
    Dim zSQL As String
    Dim zRst As New CADORecordset
    Dim zBound As Long
    Dim zEx As Exception
    Dim zDefaultStartDate As Date

    If Security.Demo = False Then
      ABRegister.Visible = False
      ABRegLine.Visible = False
    End If

    CmClientStart.Format = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    CmClientEnd.Format = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    CmStartInvoice.Format = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    CmEndInvoice.Format = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    zDefaultStartDate = Now.AddMonths(-2)
    ' Moves back to day 1 of the month two months earlier. A day of 20 gives AddDays(-19), so the
    ' invoice range starts on the first of that month.
    zDefaultStartDate = zDefaultStartDate.AddDays(zDefaultStartDate.Day * -1 + 1)
    CmStartInvoice.Value = zDefaultStartDate
    CmEndInvoice.Value = Now

    DInfo.AllowRecurringAppointments = True

    RBDaily.Checked = True

    DInfo.Owners.UnassignedOwner.Visible = False

    DDay.DrawFilter = zFilter
    DWeek.DrawFilter = zFilter
    DMonth.DrawFilter = zFilter

    TBAdmin.CreationFilter = zTabFilter
    TBClient.CreationFilter = zTabFilter

    DDay.CreationFilter = zCreateFilter
    DWeek.CreationFilter = zCreateFilter

    ' The variance loop below walks DInfo.Appointments, so these loading and binding calls must
    ' run before it.
    GetScheduleData()
    SetOwnerBindings()
    AddOwnerInformation()
    SetAppointmentBindings()

    Staffs.PopulateCombo(CmStaff, True, False)
    CmStaff.SelectedIndex = 0
    StaffId = -1

    PopulateClientCombos()
    PopulateMembershipFees()

    EnableDisableClient(False)

    Client = New CClient
    CmReportStartDate.Value = Now.AddDays(Now.Day * -1 + 1)
    CmReportEndDate.Value = Now
    EnPaymentStart.Value = Now
    EnPaymentEnd.Value = Now
    DDay.FirstVisibleTimeSlot = DDay.TimeSlots(12)

    For Each ZAppointment In DInfo.Appointments
      ' Each changed occurrence of a recurring appointment gets the DataKey of the stored row that
      ' has the same RecurrenceId and start time.
      If ZAppointment.IsVariance Then
        zSQL = "Select DataKey from Appointments where " & _
               "RecurrenceId = '" & ZAppointment.RecurrenceId.ToString & "' " & _
               "and StartDateTime = " & Format(ZAppointment.StartDateTime, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#")
        zRst.Open(zSQL, DB)
        If Not IsDBNull(zRst.Fields("DataKey").Value) Then
          If zRst.EOF = False AndAlso zRst.Fields("DataKey").Value().ToString <> ZAppointment.DataKey AndAlso ZAppointment.IsRemoved = False Then
            Try
              ZAppointment.DataKey = zRst.Fields("DataKey").Value
              ' Accepting changes on the bound row keeps this key adjustment from counting as a
              ' user edit waiting to be saved.
              ZAppointment.BindingListObject.row.acceptchanges()
            Catch zEx
              ' Any failure is written to debug output only, and the loop moves on to the next
              ' appointment.
              Debug.WriteLine("Error in update")
            End Try
          End If
        End If
        zRst.Close()
      End If
    Next

    If GetReg("Postcards", "True") = "True" Then
      RBClientPostcards.Checked = True
    Else
      RBClientEmails.Checked = True
    End If

    If GetReg("PrintAddress", "False") = "True" Then CBPrintAddress.Checked = True
    If GetReg("PrintText", "True") = "True" Then CBPrintText.Checked = True

    ' A stored X of "0", or no stored X at all, means maximized. This value is also saved when a
    ' normal window sits at the left edge.
    If GetReg("X", "0") = "0" Then
      Me.WindowState = FormWindowState.Maximized
    Else
      Me.WindowState = FormWindowState.Normal

      zBound = GetReg("X", "0")
      ' An X or Y outside the primary screen falls back to 1. A width or height outside the screen
      ' falls back to the full screen size, so a stored Width of 3000 on a 1920-wide screen
      ' becomes 1920.
      If zBound < 0 Or zBound > Screen.PrimaryScreen.Bounds.Width Then zBound = 1
      Me.Left = zBound

      zBound = GetReg("Y", "0")
      If zBound < 0 Or zBound > Screen.PrimaryScreen.Bounds.Height Then zBound = 1
      Me.Top = zBound

      zBound = GetReg("Width", "795")
      If zBound < 1 Or zBound > Screen.PrimaryScreen.Bounds.Width Then zBound = Screen.PrimaryScreen.Bounds.Width
      Me.Width = zBound

      zBound = GetReg("Height", "566")
      If zBound < 1 Or zBound > Screen.PrimaryScreen.Bounds.Height Then zBound = Screen.PrimaryScreen.Bounds.Height
      Me.Height = zBound
    End If

    If GetReg("AutoSync", "False") = "True" Then
      ' The optional sync object gets the open connection and the in-memory Appointments table,
      ' and it starts only when AutoSync is "True".
      CalSync = New CCalSync(DB, DsSchedule.Tables("Appointments"))
      CalSync.SpinUp()
    End If

    ' OnStart is cleared before the first owner is selected, so the selection is made with loading
    ' already marked as finished.
    OnStart = False
    LBOwners.SelectedIndex = 0
  End Sub
#End Region

#Region " FmMain Closing "
  Private Sub FmMain_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    Dim zBackupDateTime As Date
    Dim zFmProgressMsg As FmProgressMsg
    Dim zOldest As String = ""
    Dim zFiles As String()
    Dim zF As String
    Dim zBackupCount As Short
    Dim zOldestDateTime, zWriteTime As Date

    If SaveCurrentPage() = False Then
      ' A failed save cancels the close and leaves the window open.
      e.Cancel = True
      Exit Sub
    End If

    zFmProgressMsg = New FmProgressMsg
    zFmProgressMsg.Msg = "Closing " + Security.Title + "."
    zFmProgressMsg.Show()
    zFmProgressMsg.Refresh()
    ' The half-second pause lets the progress message paint before the slower steps that follow.
    System.Threading.Thread.Sleep(500)

    ' These four values are what FmMain_Load reads to restore the window position and size.
    SetReg("X", Me.Left)
    SetReg("Y", Me.Top)
    SetReg("Width", Me.Width)
    SetReg("Height", Me.Height)

    ' Removes this machine's row from ManageNetwork. Single quotes in the code are doubled to keep
    ' the SQL literal valid.
    DC.Execute("Delete From ManageNetwork where NetworkCode = '" & Replace(GetReg("NetworkCode", ""), "'", "''") & "'")

    'Do not close the database when logoff is selected. 
    If LogoffFlag = False Then DB.Close()

    If IsDate(GetReg("Backup", CStr(Now))) Then
      ' When there is no Backup value, the default is the current time, so a backup is due. An
      ' unreadable value is also treated as due now.
      zBackupDateTime = CDate(GetReg("Backup", CStr(Now)))
    Else
      zBackupDateTime = Now
    End If

    'Do not backup database when logoff is selected
    If Now >= zBackupDateTime And LogoffFlag = False Then

      Cursor.Current = Cursors.WaitCursor
      zFmProgressMsg.Close()
      zFmProgressMsg = New FmProgressMsg
      zFmProgressMsg.Msg = "Backing up data."
      zFmProgressMsg.Show()
      zFmProgressMsg.Refresh()
      System.Threading.Thread.Sleep(500)

      If Dir(DBMPath + "backup", FileAttribute.Directory) = "" Then
        Directory.CreateDirectory(DBMPath + "backup")
      End If

      If GetReg("BackupDir", "") = "" Then

        ' The oldest time starts far in the future, so the first matching file always becomes the
        ' first candidate.
        zOldestDateTime = CDate("1/1/2100")
        zBackupCount = 0
        zFiles = Directory.GetFiles(DBMPath + "backup\", "backup*.mdb")
        For Each zF In zFiles
          ' Only backup1, backup2 and backup3 count toward the rotation. Any other backup*.mdb
          ' file in the folder is ignored.
          If zF.ToUpper.Contains("BACKUP1.MDB") Or zF.ToUpper.Contains("BACKUP2.MDB") Or zF.ToUpper.Contains("BACKUP3.MDB") Then
            zWriteTime = File.GetLastWriteTime(zF)
            zBackupCount += 1
            If zWriteTime < zOldestDateTime Then
              zOldest = zF
              zOldestDateTime = zWriteTime
            End If
          End If
        Next

        ' With fewer than three backups, the next file number is the count plus one; finding
        ' backup1 and backup2 gives a count of 2 and writes backup3. With three, the file with the
        ' oldest last-write time is overwritten.
        If zBackupCount < 3 Then
          FileCopy(DBMPath + "expro4.mdb", DBMPath + "backup\backup" + CStr(zBackupCount + 1) + ".mdb")
        Else
          FileCopy(DBMPath + "expro4.mdb", zOldest)
        End If

      Else

        FileCopy(DBMPath + "expro4.mdb", GetReg("BackupDir", ""))
        ' The chosen target is used once. Clearing it sends later backups back to the rotation.
        SetReg("BackupDir", "")
      End If
      ' The next backup falls due fourteen days after this one.
      SetReg("Backup", CStr(DateAdd("d", 14, Now)))
      Cursor.Current = Cursors.Default
    End If

    zFmProgressMsg.Close()
    'Do not end the application out the door if the user is logging off.
    ' The login window is disposed before End, so that the message boxes it owns are not finalized after it under Mono.
    If LogoffFlag = False Then FStart.Dispose()
    ' End stops the process, so nothing after it runs. On log off, the method returns and the
    ' FStart window shown earlier stays open.
    If LogoffFlag = False Then End

  End Sub

#End Region

#End Region

#Region " FmMain - Methods"

  ''' <summary>
  ''' Recomputes invoice statuses for one client from scratch. Available credit is applied to
  ''' non-void invoices, oldest first; status 'V' rows are never changed.
  ''' </summary>
  Private Sub RecalcInvoices(ByVal CId As Long)

    Dim zClientCredit As Double
    Dim zRst As New CADORecordset
    Dim zSQL As String

    'Get the sum of all payments
    zSQL = "Select Sum(Amount) from Payments where ClientId = " & CId.ToString
    zRst.Open(zSQL, DB)

    zClientCredit = Math.Round(IIf(IsDBNull(zRst.Fields(0).Value), 0, zRst.Fields(0).Value), 2)
    zRst.Close()

    'Subtract the sum of all negative invoices
    zSQL = "Select Sum(Amount) from Invoices where Amount < 0 and " & _
                  "InvoiceStatus <> 'V' and ClientId = " & CId.ToString
    zRst.Open(zSQL, DB)

    ' Negative invoices have a negative sum, so subtracting it adds to the credit. Payments of 100
    ' and one invoice of -20 give a credit of 120.
    zClientCredit -= Math.Round(IIf(IsDBNull(zRst.Fields(0).Value), 0, zRst.Fields(0).Value), 2)
    zRst.Close()

    'Now add up the absolute value of the positive invoices from the credit, until it goes negative
    'reset the invoices
    DC.Execute("Update Invoices Set InvoiceStatus = 'P', PartialPayment = 0 where Amount < 0 and " & _
               "ClientId = " & CId.ToString & " and InvoiceStatus<>'V'")

    DC.Execute("Update Invoices Set InvoiceStatus = 'U', PartialPayment = 0 where Amount > 0 and " & _
                 "ClientId = " & CId.ToString & " and InvoiceStatus<>'V'")

    zSQL = "Select InvoiceId, Amount from Invoices where "
    zSQL += "ClientId = " & CId.ToString & " and InvoiceStatus <> 'V' " & _
             "and Amount >= 0 "
    ' The order is by creation date, then by InvoiceId to break ties, so older invoices use up the
    ' credit first.
    zSQL += "order by CreateDate, InvoiceId "
    zRst.Open(zSQL, DB)
    While zRst.EOF = False
      ' Once the credit is zero or below, the remaining invoices stay 'U'. A zero-amount invoice
      ' is marked 'P' only while some credit remains.
      If Not (zClientCredit <= 0 And zRst.Fields("Amount").value >= 0) Then

        If zClientCredit >= zRst.Fields("Amount").value Then
          zSQL = "Update Invoices set InvoiceStatus = 'P', PartialPayment = 0 where InvoiceId = "
          zSQL += zRst.Fields("InvoiceId").value.ToString
          DC.Execute(zSQL)

          zClientCredit -= Math.Round(zRst.Fields("Amount").value, 2)
          ' Rounding after each step keeps floating-point drift out of the comparisons against
          ' two-decimal amounts.
          zClientCredit = Math.Round(zClientCredit, 2)
        Else
          ' The leftover credit is written as the partial payment in invariant culture, so the SQL
          ' decimal point does not depend on the user's locale. With a credit of 120 and invoices
          ' of 50, 100 and 30, the first becomes 'P' and leaves 70. The second becomes 'A' with 70
          ' and leaves -30. The third stays 'U'.
          zSQL = "Update Invoices set InvoiceStatus = 'A', PartialPayment = " + zClientCredit.ToString(Globalization.CultureInfo.InvariantCulture)
          zSQL = zSQL + " where InvoiceId = " + zRst.Fields("InvoiceId").value.ToString
          DC.Execute(zSQL)

          zClientCredit -= Math.Round(zRst.Fields("Amount").value, 2)
          zClientCredit = Math.Round(zClientCredit, 2)
        End If
      End If
      zRst.MoveNext()
    End While
    zRst.Close()

  End Sub

  Private Sub PopulateMembershipFees()
    Dim zClient As CClient
    Dim zRst As New CADORecordset
    Dim zSQL As String

    ' Only clients with Status 'A' are loaded, and each one is passed to AddMembershipFee as a
    ' newly built CClient.
    zSQL = "Select ClientId from Client where " & _
           "Status = 'A'"
    zRst.Open(zSQL, DB)

    While zRst.EOF = False
      zClient = New CClient(zRst.Fields("ClientId").value)
      AddMembershipFee(zClient)
      zRst.MoveNext()
    End While

    zRst.Close()
  End Sub

#End Region

End Class
