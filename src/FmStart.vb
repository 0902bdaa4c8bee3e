Imports System.Math

''' <summary>
''' Startup and login form. Its timer tick finds the database and picture folders, opens and
''' upgrades the database, and loads the user logins, and it may log in automatically. A successful
''' login runs the network seat check, then shows the main form and hides this one.
''' </summary>
Public Class FmStart

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Returns True when this workstation may run and False when all licensed seats are in use. A
    ''' workstation whose registry NetworkCode already has a row in ManageNetwork passes without
    ''' further checks.
    ''' </summary>
    Private Function CheckNetwork() As Boolean
        Dim tRec As New CADORecordset
        Dim tRs As New CADORecordset
        Dim NRow As DataRow
        Dim NC As String
        Dim C As Integer
        On Error GoTo ErrorHandler
        ' Demo mode skips seat counting and never writes to ManageNetwork.
        If Security.Demo Then Return True
        Dim SQL As String = "Select NetworkCode, WSFlag from ManageNetwork"
        tRec.Open(SQL, DB)
        If tRec.Find("NetworkCode = '" & GetReg("NetworkCode", "") & "'") Is Nothing Then
            ' This count includes the single license row (WSFlag False) as well as one row per
            ' registered workstation, so the later comparison subtracts one.
            SQL = "Select Count(*) from ManageNetwork"
            tRs.Open(SQL, DB)
            NRow = tRec.Find("WSFlag = False") ' Find Network Code
            If NRow Is Nothing Then
                C = -1
            Else
                ' The seat count C comes from the decrypted license value. A 4-character number is
                ' used as is. Otherwise the value must have at least 7 characters, begin with the
                ' 5-character serial number and have "Z" at index 5, and the count is the rest.
                ' For example, serial "AB123" with "AB123Z5" gives C = 5.
                NC = Security.DecryptPassword(Security.HexBin(NRow("NetworkCode")))
                If NC.Length = 4 And IsNumber(NC) Then
                    C = NC
                Else
                    If NC.Length < 7 Then
                        C = -1
                    ElseIf (NC.Substring(0, 5) <> Security.SerialNumber) Then
                        C = -1
                    ElseIf NC.Substring(5, 1) <> "Z" Then
                        C = -1
                    Else
                        C = NC.Substring(6)
                    End If
                End If
            End If
            ' Any count outside 1 to 32001, including the -1 failure marker, rewrites the license
            ' row with a fixed encoded value and falls back to one seat.
            If C < 1 Or C > 32001 Then
                DC.Execute("Update ManageNetwork Set NetworkCode = '6E525354' where WSFlag = False")
                C = 1
            End If
            ' Worked case: with C = 2 and a count of 3 (the license row plus two workstations), 3
            ' - 1 >= 2, so this start is refused and both recordsets are closed before returning
            ' False.
            If tRs.Fields(0).Value - 1 >= C Then
                If C = 1 Then MsgBox("1 copy of " & Security.Title & " is already being run on the network.  Unable to start " & Security.Title & " until a copy on the network is closed.  Call (555) 010-0100 to order additional copies of " & Security.Title & ".", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unable to Start " & Security.Title) _
                Else MsgBox(CStr(C) & " copies of " & Security.Title & " are already being run on the network.  Unable to start " & Security.Title & " until a copy on the network is closed.  Call (555) 010-0100 to order additional copies of " & Security.Title & ".", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unable to Start " & Security.Title)
                tRec.Close()
                tRs.Close()
                Return False
            End If
            ' A missing value or the "1234" placeholder is replaced by a random number from 0 to
            ' 32001, so each workstation normally gets its own code.
            If (GetReg("NetworkCode", "") = "") Or (GetReg("NetworkCode", "") = "1234") Then
                Randomize()
                SetReg("NetworkCode", CInt(32001 * Rnd()))
            End If
            ' If the registry write did not hold, the placeholder is stored and the user is
            ' warned. The insert below still runs with that placeholder.
            If GetReg("NetworkCode", "") = "" Then
                SetReg("NetworkCode", "1234")
                MsgBox("Network Error", MsgBoxStyle.OkOnly, Security.Title)
            End If
            ' Registers this workstation with WSFlag True. These are the rows the Alt+N reset
            ' deletes.
            SQL = "Insert into ManageNetwork (NetworkCode, WSFlag) Values ('"
            SQL = SQL & GetReg("NetworkCode", "") & "', True)"
            DC.Execute(SQL)
            tRs.Close()
        End If
        tRec.Close()
        Return True
' Any runtime error in the check shows the error number and text, then ends the whole application.
ErrorHandler:
        MsgBox("Check Network Error: " & Err.Number & " - " & Err.Description)
        End
    End Function

    Private Sub FmStart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim S As String = ""
        Dim A As Integer
        Dim NS As String
        ' Alt+N resets the seat table using a code tied to this serial number.
        If e.Alt And e.KeyCode = Keys.N Then
            NS = InputBox("Your serial number is " & Security.SerialNumber & ". Enter the reset code:", "Network Reset Code")
            If NS = "" Then Exit Sub
            ' Dashes are stripped so the code can be typed in groups. The rest must be hex text
            ' for HexBin.
            For A = 0 To Len(NS) - 1
                If NS.Substring(A, 1) <> "-" Then S = S & NS.Substring(A, 1)
            Next
            NS = Security.HexBin(S)
            NS = Security.DecryptPassword(NS)
            ' The decrypted code must start with this serial number, ignoring case. From index 6
            ' on, it must hold an OLE Automation date equal to today, so a reset code works only
            ' on one day.
            If NS.Substring(0, 5).ToUpper <> UCase(Security.SerialNumber) Then MsgBox("Invalid reset code", , Security.Title) : Exit Sub
            If Date.FromOADate(NS.Substring(6)) <> Date.Now.Date Then MsgBox("Invalid reset code", , Security.Title) : Exit Sub
            ' Every workstation row is removed but the license row is kept, so seat counting
            ' starts over.
            DC.Execute("Delete from ManageNetwork where WSFlag = True")
            MsgBox("Network table reset.", , Security.Title)
        ElseIf e.Alt And e.KeyCode = Keys.D Then
            ' Alt+D compacts the database. The shared connection is closed first because Jet
            ' cannot compact a database that is open.
            DB.Close()
            Cursor.Current = Cursors.WaitCursor
            Dim J As New JRO.JetEngine
            Try
                ' A leftover old.mdb is deleted because CompactDatabase will not write over an
                ' existing file. A missing file is ignored.
                Kill(DBMPath & "old.mdb")
            Catch ex As Exception
            End Try
            Try
                ' Compacts into old.mdb as engine type 5, then copies it over expro4.mdb. If
                ' compacting throws, the copy is skipped and the original file stays.
                J.CompactDatabase( _
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBMPath & _
                        "expro4.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBMPath & _
                        "old.mdb;Jet OLEDB:Engine Type=5")
                FileCopy(DBMPath & "old.mdb", DBMPath & "expro4.mdb")
            Catch ex As Exception
                MsgBox("Unable to rebuild database. Error: " & ex.Message, , Security.Title)
            End Try
            Cursor.Current = Cursors.Default
            ' The program ends after the attempt, whether or not it succeeded, since DB is left
            ' closed.
            MsgBox("Done repairing database. Please restart program.", , Security.Title)
            ' Disposed before End, so that the message box it owns is not finalized after it under Mono.
            Me.Dispose()
            End
        End If
    End Sub

    Private Sub FmStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        ' FStart exposes this form globally. The real startup work is left to Timer1_Tick.
        FStart = Me
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim RecTst As New CADORecordset
        Dim Fields As String
        Dim s, Path As String
        ' Stopping the timer first makes the startup sequence run only once.
        Timer1.Stop()
        FixFPU()
        ' Security must exist before anything below reads Security.Title or Security.Demo.
        Security = New CSecurity
        Security.Init("ManagementMaker", "Management Maker")

        If GetReg("CheckUpdate", "True") = "True" Then
            CheckForUpdate(False)
        End If

        'Make sure the ini file is in the right place
        s = Pic.GetIni("ElteTo", "DBMPath", Application.StartupPath & "\ElteTo.ini")
        If Len(Trim(s)) = 0 Then 'ini file old path
            DBMPath = GetReg("DBMPath", "")
            If DBMPath.Trim.Length = 0 Then
                If System.IO.File.Exists(Application.StartupPath & "\Expro4.mdb") = True Then
                    DBMPath = Application.StartupPath & "\"
                    SetReg("DBMPath", DBMPath)
                    Pic.SetIni("ElteTo", "DBMPath", Application.StartupPath & "\ElteTo.ini", DBMPath)
                End If
            Else
                Pic.SetIni("ElteTo", "DBMPath", Application.StartupPath & "\ElteTo.ini", DBMPath)
            End If
        Else
            DBMPath = s 'If ElteTo.ini is there, use that path
            SetReg("DBMPath", s)
        End If
        ' PicPath follows the same order, with a last fallback to a Common folder beside the
        ' startup folder.
        s = Pic.GetIni("ElteTo", "PicPath", Application.StartupPath & "\ElteTo.ini")
        If Len(Trim(s)) = 0 Then
            PicPath = GetReg("PicPath", "")
            If PicPath.Trim.Length = 0 Then
                If System.IO.File.Exists(Application.StartupPath & "\em000002.htm") = True Then
                    PicPath = DBMPath
                    SetReg("PicPath", PicPath)
                    Pic.SetIni("ElteTo", "PicPath", Application.StartupPath & "\ElteTo.ini", PicPath)
                Else
                    Path = Application.StartupPath
                    ' Drops trailing characters until the path ends in a backslash, giving the
                    ' parent folder. For C:\Prog\App this yields C:\Prog\ and then
                    ' C:\Prog\Common\.
                    While Path.Substring(Path.Length - 1, 1) <> "\"
                        Path = Path.Substring(0, Path.Length - 1)
                    End While
                    Path = Path & "Common\"
                    If System.IO.File.Exists(Path & "em000002.htm") = True Then
                        PicPath = Path
                        SetReg("PicPath", PicPath)
                        Pic.SetIni("ElteTo", "PicPath", Application.StartupPath & "\ElteTo.ini", PicPath)
                    End If
                End If
            Else
                Pic.SetIni("ElteTo", "PicPath", Application.StartupPath & "\ElteTo.ini", PicPath)
            End If
        Else
            PicPath = s
            SetReg("PicPath", s)
        End If

        ' DBMPath is reread from the registry, so the built-in default applies only when nothing
        ' was saved above. The loop keeps asking until expro4.mdb is found, and an empty entry or
        ' Cancel ends the program.
        DBMPath = GetReg("DBMPath", "d:\project\manage\")
        If Len(Dir$(DBMPath & "expro4.mdb")) = 0 Then
            Do
                s = InputBox("Database not found. Enter the correct path for Expro4.mdb.", Security.Title)
                If s = "" Then End
                s = Trim(s)
                ' A trailing backslash is added so the file name can be appended directly.
                If s.Substring(Len(s) - 1, 1) <> "\" Then s = s & "\"
                SetReg("DBMPath", s)
                DBMPath = s
            Loop While Len(Dir$(DBMPath & "expro4.mdb")) <= 0
        End If
        PicPath = GetReg("PicPath", "d:\exerpro\")

        HelpPath = GetReg("HelpPath", "d:\project\manage\") & "manage.chm"
        ' A restore requested earlier copies the saved file over the database before it is opened.
        ' Both flags are then cleared so the restore happens once.
        If GetReg("Restore", "") = "True" And GetReg("RestoreDir", "") <> "" Then
            FileCopy(GetReg("RestoreDir", ""), DBMPath & "expro4.mdb")
            SetReg("Restore", "")
            SetReg("RestoreDir", "")
            MsgBox("Finished restoring data.", MsgBoxStyle.OkOnly, Security.Title)
        End If

        If Not Security.Demo Then LinkPrograms()

        ' With SQLServer set to True in the ini, the connection string comes from SQLDSN.
        ' Otherwise Jet opens expro4.mdb.
        If Pic.GetIni("ElteTo", "SQLServer", Application.StartupPath & "\ElteTo.ini") = "True" Then
            DB.ConnectionString = Pic.GetIni("ElteTo", "SQLDSN", Application.StartupPath & "\ElteTo.ini")
        Else
            DB.ConnectionString = _
                "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & DBMPath & "expro4.mdb;"
        End If

        ' If the open fails, the same compact-and-copy repair as Alt+D runs, and the program then
        ' ends.
        Try
            DB.Open()
        Catch ex As Exception
            MsgBox("Database is in an inconsistent state. Push Ok to repair.", , Security.Title)
            Cursor.Current = Cursors.WaitCursor
            Dim J As New JRO.JetEngine
            Try
                Kill(DBMPath & "old.mdb")
            Catch ex2 As Exception
            End Try
            Try
                J.CompactDatabase( _
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBMPath & _
                        "expro4.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBMPath & _
                        "old.mdb;Jet OLEDB:Engine Type=5")
                FileCopy(DBMPath & "old.mdb", DBMPath & "expro4.mdb")
            Catch ex2 As Exception
                MsgBox("Unable to rebuild database. Error: " & ex2.Message, , Security.Title)
            End Try
            Cursor.Current = Cursors.Default
            MsgBox("Done repairing database. Please restart program.", , Security.Title)
            ' Disposed before End, so that the message box it owns is not finalized after it under Mono.
            Me.Dispose()
            End
        End Try

        Security.GetLicenses()

        If Security.Demo Then
            PBRegister.Visible = True
            LDemo.Visible = True
            CBAutomatic.Visible = False
            PBReminder.Visible = False
        Else
            PBRegister.Visible = False
            LDemo.Visible = False
            PBReminder.Visible = True
        End If

        ' Only the first staff member whose name contains "delete" is offered for deletion on each
        ' start.
        Fields = "Select Practitioner_Code, Practitioner_Name from Practitioner where "
        Fields = Fields & "Practitioner_Name like '%delete%'"
        RecTst.Open(Fields, DB)

        If Not RecTst.EOF Then
            If MsgBox("Do you wish to delete staff member: " & RecTst.Fields("Practitioner_Name").value, MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
                Fields = "Delete from Practitioner where Practitioner_Code = "
                Fields = Fields & RecTst.Fields("Practitioner_Code").value.ToString
                DC.Execute(Fields)
            End If
        End If

        ' Upgrades older databases: each Exists test adds a missing column or table the first time
        ' the program meets it.
        If Not RecTst.Exists("Select VisibleFlag from Items", DB) Then
            DC.Execute("ALTER TABLE Items ADD VisibleFlag Bit default -1")
            DC.Execute("Update Items set VisibleFlag = True")
        End If

        ' When Membership is created, each client with a nonzero ClientFee gets membership 1 from
        ' its StartDate to 1/1/2099. That client's purchases with ItemId -2 get PriceId 1.
        If Not RecTst.Exists("Select MembershipId from Membership", DB) Then
            Fields = "CREATE TABLE Membership (MembershipId int NOT NULL, ClientId int NOT NULL, Description varchar(255), "
            Fields &= "Fee decimal, StartDate DateTime, EndDate DateTime, CONSTRAINT PK_Membership PRIMARY KEY(MembershipId, ClientId))"
            DC.Execute(Fields)
            Fields = "Select ClientId, ClientFee, StartDate from Client where ClientFee <> 0 "
            RecTst.Open(Fields, DB)
            Do Until RecTst.EOF
                Fields = "Insert Into Membership (MembershipId, ClientId, Description, Fee, StartDate, EndDate) Values ("
                Fields &= "1, " & RecTst.Fields("ClientId").value.ToString & ", 'Membership Fee', "
                ' Dates go between # signs as Jet literals.
                Fields += RecTst.Fields("ClientFee").value.ToString & ", #" & RecTst.Fields("Startdate").value & "#, #1/1/2099#) "
                DC.Execute(Fields)
                Fields = "Update Purchases Set PriceId = 1 where ItemId = -2 and ClientId = "
                Fields &= RecTst.Fields("ClientId").value.ToString
                DC.Execute(Fields)
                RecTst.MoveNext()
            Loop
        End If
        ' This runs on every start, not only after creating the table, so Fee is always
        ' decimal(18,2).
        Fields = "ALTER TABLE Membership ALTER COLUMN Fee Decimal (18,2)"
        DC.Execute(Fields)
        ' GetUserIds may end the program if no valid user exists, so the staff and item caches are
        ' built only afterwards.
        GetUserIds()
        Staffs = New CStaffs()
        Staffs.GetAllStaff()
        Items = New CItems()

        ' Each status sits at the index equal to its code, so StatusList(code) finds it.
        StatusList(0) = New CStatus("Unattended", 0)
        StatusList(1) = New CStatus("Attended", 1)
        StatusList(2) = New CStatus("Trainer/Facility Cancel", 2)
        StatusList(3) = New CStatus("Client Cancel - Charge Full Fee", 3)
        StatusList(4) = New CStatus("Client Cancel - Charge Cancel Fee", 4)
        StatusList(5) = New CStatus("Client Cancel - No Fee", 5)
        If Not Security.Demo Then
            ' The registry password is stored encrypted. If it decrypts to something nonempty,
            ' login is attempted at once, with CBAutomatic checked so the password is saved again.
            EnPassword.Text = Security.DecryptPassword(GetReg("Password", ""))
            If Len(EnPassword.Text) > 0 Then
                CBAutomatic.Checked = True
                PBLogin_Click(Me, Nothing)
            End If
        End If
        EnPassword.Focus()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills CmUser with the logins of practitioners whose code is above 1, whose type is set and
    ''' whose EndDate is empty or after today. The login saved under UserId is preselected. The
    ''' function always returns True unless the program ends.
    ''' </summary>
    Function GetUserIds() As Boolean
        Dim tRec As New CADORecordset
        Dim UserId As String
        CmUser.Items.Clear()
        If Security.Demo Then
            CmUser.Items.Add("Demo")
            CmUser.SelectedIndex = 0
            EnPassword.Text = "Demo"
        Else
            UserId = GetReg("UserId", "")
            Dim SQL As String = "Select PractitionerLogin from Practitioner where Practitioner_Code > 1 and "
            SQL &= "not PractitionerType is null and (EndDate is null or EndDate > "
            ' Format builds a Jet date literal in month/day/year order between # signs.
            SQL &= Format(Date.Now, "\#MM\/dd\/yyyy#") & ") "
            tRec.Open(SQL, DB)

            ' With no usable user, staff must be added and the program then ends, so the list is
            ' rebuilt on the next start.
            If tRec.RecordCount = 0 Then
                MsgBox("Unable to find a user. Please add a valid user.", MsgBoxStyle.OkOnly, Security.Title)
                Dim A As New FmAddStaff
                A.MustAdd = True
                A.ShowDialog(Me)
                A.Dispose()
                End
            Else
                Do Until tRec.EOF
                    If Not IsDBNull(tRec.Fields(0).Value) Then
                        CmUser.Items.Add(tRec.Fields(0).Value)
                        If UserId = tRec.Fields(0).Value Then
                            CmUser.SelectedIndex = CmUser.Items.Count - 1
                        End If
                    End If
                    tRec.MoveNext()
                Loop
            End If
            tRec.Close()
        End If
        Return True
    End Function

    Private Sub PBLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLogin.Click
        Dim tRec As New CADORecordset
        Dim Fields As String
        Dim User As Boolean = False

        If CmUser.SelectedIndex = -1 Then
            MsgBox("A valid User Id must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If Len(Trim(EnPassword.Text)) < 1 Then
            MsgBox("A valid Password must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        Fields = "Select Practitioner_Name, PractitionerLogin, PractitionerPassword, "
        Fields = Fields & "PractitionerType, Practitioner_Code from Practitioner where PractitionerLogin = '"
        ' The login is upper-cased and trimmed, and quotes are doubled so the name stays a single
        ' SQL literal.
        Fields = Fields & UCase(Trim(CmUser.SelectedItem)).Replace("'", "''") & "'"
        tRec.Open(Fields, DB)

        If Not tRec.EOF Then
            ' The entered password is upper-cased and trimmed before comparing, so only an
            ' upper-case stored password can match.
            If tRec.Fields("PractitionerPassword").Value = UCase(Trim(EnPassword.Text)) Then
                User = True
            Else
                User = False
            End If
        End If

        If User Then
            SetReg("UserId", UCase(Trim(CmUser.SelectedItem)))
            If CBAutomatic.Checked Then
                ' The encrypted password is wrapped in parentheses and saved only when automatic
                ' login is checked. Otherwise any saved password is cleared.
                SetReg("Password", "(" & Security.CryptPassword(UCase(Trim(EnPassword.Text))) & ")")
            Else
                SetReg("Password", "")
            End If
            GlobalPractitioner = tRec.Fields("Practitioner_Name").Value
            GlobalPractitionerCode = tRec.Fields("Practitioner_Code").Value
            ' Only type "A" gives admin rights.
            If tRec.Fields("PractitionerType").Value = "A" Then
                GlobalAdmin = True
            Else
                GlobalAdmin = False
            End If

            ' The globals are already set when the seat check runs. If it fails, this form stays
            ' shown.
            If Not CheckNetwork() Then
                Exit Sub
            End If
            FMain = New FmMain()
            FMain.Show()
            ' Waits until the main form's window state is Normal or Maximized before hiding this
            ' form.
            Do Until FMain.WindowState = FormWindowState.Normal Or FMain.WindowState = FormWindowState.Maximized
            Loop
            Me.ShowInTaskbar = False
            Me.Hide()
            EnPassword.Text = ""
        Else
            MsgBox("Invalid User Id and/or Password. Please try again.", MsgBoxStyle.OkOnly, Security.Title)
        End If
        tRec.Close()
    End Sub

    Private Sub PBExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBExit.Click
        ' Disposed before End, so that the message boxes it owns are not finalized after it under Mono.
        Me.Dispose()
        End
    End Sub

    ''' <summary>
    ''' Called after registration. In demo mode it does nothing. Otherwise it shows the licensed
    ''' controls and reloads the staff and login list.
    ''' </summary>
    Public Sub RefreshScreen()

        If Security.Demo Then Exit Sub

        PBRegister.Visible = False
        LDemo.Visible = False
        PBReminder.Visible = True

        EnPassword.Text = ""
        Staffs.GetAllStaff()
        GetUserIds()
    End Sub

    Private Sub PBRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRegister.Click
        Dim FSerial As New FmSerial
        FSerial.ShowDialog(Me)
        FSerial.Dispose()
        RefreshScreen()
    End Sub

    Private Sub PBReminder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBReminder.Click
        Dim tRec As New CADORecordset

        If CmUser.SelectedIndex = -1 Then
            MsgBox("Select a User Id.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        Dim SQL As String = "Select Question from Practitioner where PractitionerLogin = '"
        ' The reminder is the Question column stored for the selected login.
        SQL = SQL & CStr(CmUser.SelectedItem).Replace("'", "''") & "'"
        tRec.Open(SQL, DB)
        MsgBox("The Password Reminder created was: " & tRec.Fields(0).Value, MsgBoxStyle.OkOnly, Security.Title)
        tRec.Close()
    End Sub
End Class
