' The program's start: FmStart's start-up and login, the main window, and closing with its backup.
Public Class StartTests

    <Fact>
    Public Sub DemoLoginOpensTheMainWindowOnTheSchedule()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            Assert.True(Security.Demo)
            Assert.True(GlobalAdmin)
            Assert.Equal(0, M.TBMain.SelectedTab.Index)
            Assert.False(FStart.Visible)
            Assert.Contains(M.DInfo.Owners.Cast(Of Object), Function(O) O.Key = "1")
            ' FmStart's upgrade ran on the new database: Items.VisibleFlag and the Membership table exist.
            Dim R As New CADORecordset
            Assert.True(R.Exists("Select VisibleFlag from Items", DB))
            Assert.True(R.Exists("Select MembershipId from Membership", DB))
        End Using
    End Sub

    <Fact>
    Public Sub WrongOrEmptyPasswordIsRefused()
        Using H As New Harness
            Dim F As FmStart = H.Start()
            F.EnPassword.Text = "nope"
            F.PBLogin.PerformClick()
            F.EnPassword.Text = " "
            F.PBLogin.PerformClick()
            Assert.Equal({"Invalid User Id and/or Password. Please try again.", "A valid Password must be entered."}, H.Messages.ToArray)
            Assert.Null(FMain)
        End Using
    End Sub

    <Fact>
    Public Sub RegisteringRefusesEveryCode()
        Using H As New Harness
            Dim F As FmStart = H.Start()
            H.Reply(New Action(Of Form)(Sub(S)
                                            CType(S, FmSerial).EnCode.Text = "12345-67890"
                                            CType(S, FmSerial).PBOk.PerformClick()
                                            S.Close()
                                        End Sub))
            F.PBRegister.PerformClick()
            Assert.True(Security.Demo)
            Assert.Contains(H.Messages, Function(M) M.StartsWith("Invalid Code."))
        End Using
    End Sub

    ' The whole bottom row of the login window lies in its client area, and the version is the plain dotted one that
    ' About shows and the update check compares.
    <Fact>
    Public Sub LoginWindowShowsItsButtonsAndTheVersionIsPlain()
        Using H As New Harness
            Dim F As FmStart = H.Start()
            For Each B As Control In {F.PBLogin, F.PBExit, F.PBRegister}
                Assert.True(B.Bottom <= F.ClientSize.Height, B.Name & " " & B.Bottom & " " & F.ClientSize.Height)
            Next
            Assert.Matches("^[0-9]+(\.[0-9]+)*$", GetType(FmMain).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False).Cast(Of Reflection.AssemblyInformationalVersionAttribute).Single.InformationalVersion)
        End Using
    End Sub

    ' A width saved wider than the screen (as closing while maximized can save) reopens within the screen.
    <Fact>
    Public Sub AWidthSavedWiderThanTheScreenReopensOnIt()
        Using H As New Harness
            SetReg("X", "10") : SetReg("Width", CStr(Screen.PrimaryScreen.Bounds.Width + 16))
            Dim M As FmMain = H.Login()
            Assert.True(M.Width <= Screen.PrimaryScreen.Bounds.Width, M.Width & " > " & Screen.PrimaryScreen.Bounds.Width)
        End Using
    End Sub

    ' Closing ends the program (End), so it runs in a child process: the backup is made beside the database; once
    ' there are three, the oldest of them is replaced.
    <Fact>
    Public Sub ClosingMakesTheBackupThatIsDue()
        Using H As New Harness
            SetReg("Backup", CStr(Now.AddDays(-1)))
            Child.Run("close", H.Folder)
            Assert.True(File.Exists(H.Folder & "backup/backup1.mdb"))
            Assert.True(CDate(GetReg("Backup", "")) > Now.AddDays(13))
            For N As Integer = 1 To 3
                File.WriteAllText(H.Folder & "backup/backup" & N & ".mdb", "old")
                File.SetLastWriteTime(H.Folder & "backup/backup" & N & ".mdb", Now.AddDays(-{1, 3, 2}(N - 1)))
            Next
            SetReg("Backup", CStr(Now.AddDays(-1)))
            Child.Run("close", H.Folder)
            Assert.Equal({True, False, True}, {1, 2, 3}.Select(Function(N) File.ReadAllText(H.Folder & "backup/backup" & N & ".mdb") = "old"))
        End Using
    End Sub

    ' File > Register with a refused code leaves FmSerial and the message box it owned to the collector, which
    ' finalizes them in any order; the process must live on (a child process, as a crash ends it).
    <Fact>
    Public Sub DialogsLeftByRegisteringAreCollectedSafely()
        Using H As New Harness
            Child.Run("register", H.Folder)
            Assert.True(File.Exists(H.Folder & "alive"))
        End Using
    End Sub

    ' File > Exit after message boxes on the main window, run as Sub Main runs the program (the login window is the
    ' application's main form and owns them), ends with exit status 0 (a child process, as a crash ends it).
    <Fact>
    Public Sub ExitAfterMessageBoxesEndsCleanly()
        Using H As New Harness
            Assert.Equal(0, Child.Run("exit", H.Folder))
        End Using
    End Sub

    ' With AutoSync on, File > Log Off and then closing the login window end the program: Sub Main returns (a child
    ' process, as a thread left waiting would keep it alive).
    <Fact>
    Public Sub ExitAfterLoggingOffWithAutoSyncEndsTheProgram()
        Using H As New Harness
            SetReg("AutoSync", "True")
            Assert.Equal(0, Child.Run("logoff", H.Folder))
        End Using
    End Sub

    <Fact>
    Public Sub RestoreIsMadeAtTheNextStart()
        Using H As New Harness
            Dim Saved As String = H.Folder & "saved.mdb"
            Harness.MakeDatabase(Saved)
            Using Cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Saved)
                Cn.Open()
                Call New Mono.Data.Sqlite.SqliteCommand("Insert into Client (ClientId, Name) values (7, 'Restored')", Cn).ExecuteNonQuery()
            End Using
            SetReg("Restore", "True")
            SetReg("RestoreDir", Saved)
            H.Start()
            Assert.Contains("Finished restoring data.", H.Messages)
            Dim R As New CADORecordset
            R.Open("Select Name from Client where ClientId = 7", DB)
            Assert.Equal("Restored", R.Fields("Name").Value)
            Assert.Equal("", GetReg("Restore", ""))
        End Using
    End Sub
End Class

' A job that ends the program runs in a child process of the tests: tests.exe JOB FOLDER.
Public Module Child
    Public Function Run(ByVal Job As String, ByVal Folder As String) As Integer
        Dim P As Process = Process.Start(New ProcessStartInfo("mono", """" & GetType(Child).Assembly.Location & """ " & Job & " """ & Folder & """") With {.UseShellExecute = False})
        Assert.True(P.WaitForExit(120000), "The child run did not end.")
        Return P.ExitCode
    End Function

    Public Sub Main(ByVal Args() As String)
        Dim H As New Harness(Args(1))
        If Args(0) = "exit" Or Args(0) = "logoff" Then
            ' The program's own Sub Main runs it; the user's steps start once its message loop is idle.
            Dim Go As EventHandler = Nothing
            Go = Sub()
                     RemoveHandler Application.Idle, Go
                     Harness.Pump(Function() FStart IsNot Nothing AndAlso StatusList(5) IsNot Nothing)
                     FStart.PBLogin.PerformClick()
                     Harness.Pump(Function() FMain IsNot Nothing AndAlso FMain.Visible)
                     If Args(0) = "logoff" Then
                         FMain.ABLogoff.PerformClick()
                         FStart.Close()
                         Exit Sub
                     End If
                     Enter(FMain.TBMain, "Admin")
                     FMain.TBAdmin.PerformTabClick(FMain.TBAdmin.Tabs(0))
                     For I As Integer = 1 To 6 : FMain.PBStaffPassword.PerformClick() : Next
                     FMain.ABExit.PerformClick()
                 End Sub
            AddHandler Application.Idle, Go
            Module1.Main()
            If Args(0) = "logoff" Then Exit Sub
        End If
        Dim M As FmMain = H.Login()
        If Args(0) = "close" Then M.ABExit.PerformClick()
        If Args(0) = "register" Then
            ' Ten times, and collected twice over, as the order in which the finalizers run is chance.
            For I As Integer = 1 To 10
                H.Reply(New Action(Of Form)(Sub(F As FmSerial)
                                                F.EnCode.Text = "12345-67890" : F.PBOk.PerformClick() : F.Close()
                                            End Sub))
                M.ABRegister.PerformClick()
            Next
            H.Release()
            GC.Collect() : GC.WaitForPendingFinalizers() : GC.Collect() : GC.WaitForPendingFinalizers()
            File.WriteAllText(Args(1) & "alive", "")
            End
        End If
        Harness.Pump(Function() False, 60)
    End Sub
End Module
