Imports System.Threading

Module Module1
    Public DB As New OleDb.OleDbConnection, DC As New CADOCommand, Audit As New CAudit
    Public Security As CSecurity
    Public PicPath, DBMPath, HelpPath, GlobalPractitioner As String, GlobalPractitionerCode As Integer
    Public GlobalAdmin As Boolean
    Public Staffs As CStaffs, Items As CItems, StatusList(5) As CStatus, Client As CClient
    Public FMain As FmMain, FStart As FmStart
    Public DsHours As CADORecordset

    Private Declare Function _controlfp Lib "msvcrt.dll" (ByVal IN_New As Integer, ByVal IN_Mask As Integer) As Integer
    Private Const _MCW_EW = &H8001F  ' Error Word 
    Private Const _EM_INVALID = &H10 ' Invalid flag (HEX 10) 


    ''' <summary>
    ''' Masks the floating-point invalid-operation exception. With _EM_INVALID as the mask, only
    ''' that bit changes, and _MCW_EW has that bit set, so invalid operations give NaN instead of
    ''' raising. The call is made only on NT-family Windows.
    ''' </summary>
    Public Sub FixFPU()
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then _controlfp(_MCW_EW, _EM_INVALID)
    End Sub

    Public Sub CheckForUpdate(Optional ByVal ShowMsg As Boolean = False)
        Dim WC As New System.Net.WebClient
        Dim gNewVer, S As String, SR As System.IO.StreamReader
        Dim cProgressWin As FmDownloadProgress
        Try
            SR = New System.IO.StreamReader(WC.OpenRead("http://www.updates.example/demo/manupg.txt"))
            gNewVer = SR.ReadToEnd() : SR.Close()
            If gNewVer <> "" Then
                S = gNewVer
                ' Each pass removes the first dot left in the string. InStr is 1-based, so 1 is
                ' subtracted to get String.Remove's 0-based index.
                Do While InStr(S, ".") <> 0 : S = S.Remove(InStr(S, ".") - 1, 1) : Loop
                gNewVer = S
                S = Application.ProductVersion
                Do While InStr(S, ".") <> 0 : S = S.Remove(InStr(S, ".") - 1, 1) : Loop
                If CLng(gNewVer) > CLng(S) Then
                    If MsgBox("A new version is available on the internet. Would you like to upgrade your software?", MsgBoxStyle.YesNo, Security.Title) = vbYes Then
                        cProgressWin = New FmDownloadProgress
                        cProgressWin.Source = "http://www.updates.example/demo/manupg.exe"
                        cProgressWin.Target = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\manupg.exe"
                        ' ShowDialog blocks until the download window closes, so the installer is
                        ' started only after that.
                        cProgressWin.ShowDialog()
                        cProgressWin.Dispose()

                        ' Major version 6 and above starts the file with the "runas" verb to
                        ' request elevation. Older systems start it directly. In both cases the
                        ' End statement that follows stops the process at once.
                        If Environment.OSVersion.Version.Major >= 6 Then 'Vista or 7
                            Dim processInfo As ProcessStartInfo = New ProcessStartInfo
                            processInfo.FileName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\manupg.exe"
                            processInfo.Verb = "runas"
                            Process.Start(processInfo)
                        Else 'XP or 2003
                            Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\manupg.exe")
                        End If
                        End
                    End If
                Else
                    If ShowMsg Then MsgBox("You already have the latest version.", MsgBoxStyle.OkOnly, Security.Title)
                End If
            End If
        Catch ex As Exception
            Debug.WriteLine("Error on CheckforUpdate: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an error entry to the Application log under the program's own source. If that throws,
    ''' it retries under a system source. A second failure only reaches debug output, and Finally
    ''' closes the log in every case.
    ''' </summary>
    Public Sub WriteEvent(ByVal S As String)
        Dim oEventLog As New System.Diagnostics.EventLog
        Try
            oEventLog.Log = "Application"
            oEventLog.Source = "ElteTo Software"
            oEventLog.WriteEntry(S, EventLogEntryType.Error)
        Catch ex1 As Exception
            ' Just in case we don't have permissions to write in this Source... 
            Try
                oEventLog.Source = "Windows Error Reporting"
                oEventLog.WriteEntry(S, EventLogEntryType.Error)
            Catch ex2 As Exception
                Debug.WriteLine("Error in WriteEvent")
            End Try
        Finally
            oEventLog.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Handles exceptions that reach the UI thread. It shows the message and stack trace, logs
    ''' them, and then returns, so the application keeps running.
    ''' </summary>
    Public Sub Application_ThreadException(ByVal sender As Object, _
            ByVal e As System.Threading.ThreadExceptionEventArgs)
        MsgBox("A fatal error has occured in the application. Unable to perform this action. For more details please see the event log. It is recommended that you restart your application. Error: " & e.Exception.Message & " " & e.Exception.StackTrace, MsgBoxStyle.OkOnly, Security.Title)
        WriteEvent("Fatal Error: " & e.Exception.Message & " " & e.Exception.StackTrace)
    End Sub

    <STAThread()> _
    Sub Main()
        Dim appMutex As Mutex = Nothing, singleInstance As Boolean
        Try
            ' The named mutex is requested with initial ownership. singleInstance comes back True
            ' only when this call created it, so a second copy gets False and leaves without
            ' opening any form.
            appMutex = New Mutex(True, "ElteToManage", singleInstance)
            If singleInstance Then
                ' Attached before Application.Run so that exceptions raised by forms reach
                ' Application_ThreadException instead of the default dialog.
                AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
                Application.Run(New FmStart)
            End If
        Finally
            ' Runs after the message loop ends, or after an exception, and releases the mutex
            ' handle so a later launch can own it.
            If appMutex IsNot Nothing Then appMutex.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reverses an XOR chain. Each output code is the input code XOR a key character (cycling
    ''' through B(1..F)) XOR the previous output code XOR the (K / 7) Mod 255 term. Any runtime
    ''' error, such as Chr on an out-of-range value, jumps to Okay and returns "".
    ''' </summary>
    Function Decrypt(ByVal S As String) As String
        Dim B(), C, D, F, I, K, J As Integer, T As String, R As String = ""
        ReDim B(255)
        On Error GoTo Okay

        ' A value wrapped in parentheses has them dropped before decoding.
        If Left(S, 1) = "(" And Right(S, 1) = ")" Then
            T = Mid(S, 2, Len(S) - 2)
        Else
            T = S
        End If

        ' J carries the previous decoded code and starts at 29, so each character depends on the
        ' one before it. Decoding must therefore run strictly left to right from the first
        ' character.
        J = 29
        C = 1
        F = Len("CRSTEYSYTVRRREWQ")
        For K = 1 To F : B(K) = Asc(Mid("CRSTEYSYTVRRREWQ", K, 1)) : Next
        For K = 1 To Len(T)
            I = Asc(Mid(T, K, 1))
            D = I Xor B(C) Xor J Xor ((K / 7) Mod 255)
            R = R & Chr(D)
            J = D
            C = C + 1
            If C > F Then C = 1
        Next
        Return R

Okay:
        Return ""
    End Function

    ''' <summary>
    ''' An empty code, which is also what Decrypt returns on failure, counts as a demo. Otherwise
    ''' the first four characters decide. A non-empty code shorter than four characters makes
    ''' Substring throw to the caller.
    ''' </summary>
    Private Function GetExerciseDemo(ByVal Code As String) As Boolean
        If Code = "" Then Return True
        If Code.Substring(0, 4) = "40A0" Then Return True
        Return False
    End Function

    Private Function GetExerciseDemo5(ByVal code As String) As Boolean
        If code = "" Then Return True
        If code.Substring(0, 4) = "50A0" Then Return True
        Return False
    End Function

    Private Function GetMakerDemo(ByVal Code As String) As Boolean
        If Code = "" Then Return True
        If Code.Substring(0, 4) = "AAAA" Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns True as soon as any of the three registry serials decodes to a non-demo code. When
    ''' all of them are missing or demo, it returns False.
    ''' </summary>
    Public Function V5Exists() As Boolean
        Dim S As String
        S = Decrypt(GetSetting("Exercise Pro V5", "ExercisePro", "SerialNumber", ""))
        If Not GetExerciseDemo5(S) Then Return True

        S = Decrypt(GetSetting("Exercise Pro - Active Care V5", "ActiveCare", "SerialNumber", ""))
        If Not GetExerciseDemo5(S) Then Return True

        S = Decrypt(GetSetting("Exercise Expert V5", "ExerciseExpert", "SerialNumber", ""))
        If Not GetExerciseDemo5(S) Then Return True

        Return False
    End Function

    ''' <summary>
    ''' For each product, returns True when its serial is non-demo and its stored data path differs
    ''' from DBMPath, ignoring case. DBMPath must already be set, because ToUpper on Nothing throws.
    ''' And does not short-circuit, so both sides are always evaluated. The older product entries
    ''' are checked only when V5Exists is False.
    ''' </summary>
    Public Function OtherElteToPrograms() As Boolean
        Dim S As String
        S = Decrypt(GetSetting("Exercise Pro V5", "ExercisePro", "SerialNumber", ""))
        If Not GetExerciseDemo5(S) And Not DBMPath.ToUpper = GetSetting("Exercise Pro V5", "ExercisePro", "DBMPath", "").ToUpper Then Return True

        S = Decrypt(GetSetting("Exercise Pro - Active Care V5", "ActiveCare", "SerialNumber", ""))
        If Not GetExerciseDemo5(S) And Not DBMPath.ToUpper = GetSetting("Exercise Pro - Active Care V5", "ActiveCare", "DBMPath", "").ToUpper Then Return True

        S = Decrypt(GetSetting("Exercise Expert V5", "ExerciseExpert", "SerialNumber", ""))
        If Not GetExerciseDemo5(S) And Not DBMPath.ToUpper = GetSetting("Exercise Expert V5", "ExerciseExpert", "DBMPath", "").ToUpper Then Return True

        If Not V5Exists() Then
            S = Decrypt(GetSetting("Exercise Pro", "ExercisePro", "SerialNumber", ""))
            If Not GetExerciseDemo(S) And Not DBMPath.ToUpper = GetSetting("Exercise Pro", "ExercisePro", "DBMPath", "").ToUpper Then Return True

            S = Decrypt(GetSetting("Exercise Pro - Active Care", "ActiveCare", "SerialNumber", ""))
            If Not GetExerciseDemo(S) And Not DBMPath.ToUpper = GetSetting("Exercise Pro - Active Care", "ActiveCare", "DBMPath", "").ToUpper Then Return True


            S = Decrypt(GetSetting("Exercise Expert", "ExerciseExpert", "SerialNumber", ""))
            If Not GetExerciseDemo(S) And Not DBMPath.ToUpper = GetSetting("Exercise Expert", "ExerciseExpert", "DBMPath", "").ToUpper Then Return True

        End If
        ' These products keep their serial under "Serial" and use the four-letter demo test,
        ' unlike the entries above.
        S = Decrypt(GetSetting("Nutrition Maker Plus", "FitnessMaker", "Serial", ""))
        If Not GetMakerDemo(S) And Not DBMPath.ToUpper = GetSetting("Nutrition Maker Plus", "FitnessMaker", "DBMPath", "").ToUpper Then Return True

        S = Decrypt(GetSetting("Nutrition Maker Focus", "FitnessMaker", "Serial", ""))
        If Not GetMakerDemo(S) And Not DBMPath.ToUpper = GetSetting("Nutrition Maker Focus", "FitnessMaker", "DBMPath", "").ToUpper Then Return True

        S = Decrypt(GetSetting("Fitness Maker Professional", "FitnessMaker", "Serial", ""))
        If Not GetMakerDemo(S) And Not DBMPath.ToUpper = GetSetting("Fitness Maker Professional", "FitnessMaker", "DBMPath", "").ToUpper Then Return True

        S = Decrypt(GetSetting("Nutrition Maker", "FitnessMaker", "Serial", ""))
        If Not GetMakerDemo(S) And Not DBMPath.ToUpper = GetSetting("Nutrition Maker", "FitnessMaker", "DBMPath", "").ToUpper Then Return True

        S = Decrypt(GetSetting("Fitness Maker", "FitnessMaker", "Serial", ""))
        If Not GetMakerDemo(S) And Not DBMPath.ToUpper = GetSetting("Fitness Maker", "FitnessMaker", "DBMPath", "").ToUpper Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Prompts only when neither the registry flag nor the ini value is "False" and another
    ''' installed program is detected. Declining, then declining again to future prompts, stores
    ''' "False" so the prompt never returns. Accepting starts the upgrade tool and then ends this
    ''' application, even if the tool could not be started.
    ''' </summary>
    Public Sub LinkPrograms()
        Dim S As String
        If GetReg("LinkPrograms", "True") = "False" Then Exit Sub
        S = Pic.GetIni("ElteTo", "Link", Application.StartupPath & "\ElteTo.ini")
        If S = "False" Then Exit Sub
        If Not OtherElteToPrograms() Then Exit Sub
        If MsgBox("Other ElteTo Software programs have been detected. We recommend that you link the programs allowing them to share data. Do you wish to link the programs?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
            If MsgBox("Do you wanted to be prompted again to link programs?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then SetReg("LinkPrograms", "False")
            Exit Sub
        End If
        MsgBox("Management Maker will be closed while the upgrade process takes place.", MsgBoxStyle.OkOnly, Security.Title)
        Try
            ' DBMPath is joined directly to the file name, so it must end with a path separator.
            System.Diagnostics.Process.Start(DBMPath & "ElteToUpg.exe")
        Catch
            MsgBox("Unable to find Upgrade program.", MsgBoxStyle.OkOnly, Security.Title)
        End Try
        End
    End Sub

    Public Function StartDoc(ByRef strDoc As String) As Boolean
        Dim rtn As Integer
        ' ShellExecute returns a value greater than 32 on success. A value of 32 or less is an
        ' error code, which is reported here as a missing tutorial and gives False. The working
        ' directory is C:\ and the show command is 1.
        rtn = Pic.ShellExecute(Pic.GetDesktopWindow(), vbNullString, strDoc, vbNullString, "C:\", 1)
        If rtn <= 32 Then
            MsgBox("Unable to find the tutorial.", MsgBoxStyle.OkOnly, Security.Title)
            StartDoc = False
        Else
            StartDoc = True
        End If
    End Function

    ''' <summary>
    ''' SaveSetting and GetSetting use the VB program-settings registry area, keyed by
    ''' Security.OldTitle and Security.Section, so Security must be assigned first. SetReg always
    ''' returns True.
    ''' </summary>
    Public Function SetReg(ByVal Key As String, ByVal Val As String) As Boolean
        SaveSetting(Security.OldTitle, Security.Section, Key, Val)
        Return True
    End Function

    Public Function GetReg(ByRef Name As String, ByRef Def As String) As String
        Return GetSetting(Security.OldTitle, Security.Section, Name, Def)
    End Function

    ''' <summary>
    ''' Accepts only digits with at most one dot. For example, "12.5" is True, while "1.2.3", "-3",
    ''' "." and "" are all False.
    ''' </summary>
    Function IsNumber(ByVal Value As String) As Boolean
        If Value Is Nothing Then Return False
        If Value Like "*[!0-9.]*" Then Return False
        If Value Like "*.*.*" Then Return False
        If Len(Value) = 0 Then Return False
        If Value = "." Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Returns "" for DBNull or blank input. With SQuote True, double quotes become single quotes.
    ''' Otherwise, double and single quotes are removed and each # becomes "Number ". For example,
    ''' He said "5' #1" becomes He said 5 Number 1.
    ''' </summary>
    Function DeQuote(ByVal O As Object, Optional ByVal SQuote As Boolean = False) As String
        Dim Q As Short, S, S1 As String
        If IsDBNull(O) Then Return ""
        S1 = CStr(O)
        If Len(Trim(S1)) = 0 Then Return ""
        S = S1 : Q = 1
        ' After a removal, position Q already holds the character that followed the deleted one.
        ' Restarting the search at Q therefore catches adjacent quotes. In replace mode, the
        ' inserted ' is not a double quote, so the loop moves on.
        Q = InStr(Q, S, Chr(34))
        Do While Q <> 0
            If SQuote Then S = Left(S, Q - 1) & "'" & Right(S, Len(S) - Q) Else S = Left(S, Q - 1) & Right(S, Len(S) - Q)
            Q = InStr(Q, S, Chr(34))
        Loop
        If Not SQuote Then
            Q = 1 : Q = InStr(Q, S, "'")
            Do While Q <> 0
                S = Left(S, Q - 1) & Right(S, Len(S) - Q)
                Q = InStr(Q, S, "'")
            Loop
            Q = 1 : Q = InStr(Q, S, "#")
            Do While Q <> 0
                ' The replacement text contains no #, so searching again from Q finds only later #
                ' characters and the loop ends.
                S = Left(S, Q - 1) & "Number " & Right(S, Len(S) - Q)
                Q = InStr(Q, S, "#")
            Loop
        End If
        Return S
    End Function

    ''' <summary>
    ''' Keeps only digits, because IsNumber rejects a lone dot. Seven digits give "555-1234" and ten
    ''' give "(555)123-4567", so "555.123.4567" becomes "(555)123-4567". Any other digit count
    ''' returns the input unchanged.
    ''' </summary>
    Function FormatPhone(ByVal S As String) As String
        Dim S2 As String = "", I As Integer
        For I = 1 To Len(S)
            If IsNumber(Mid(S, I, 1)) Then S2 = S2 & Mid(S, I, 1)
        Next
        If Len(S2) = 7 Then
            S2 = Left(S2, 3) & "-" & Right(S2, 4)
        ElseIf Len(S2) = 10 Then
            S2 = "(" & Left(S2, 3) & ")" & Mid(S2, 4, 3) & "-" & Right(S2, 4)
        Else
            S2 = S
        End If
        Return S2
    End Function

    Function ValidEmail(ByVal S As String) As Boolean
        If (InStr(1, S, "@") < 2) Or (Len(S) < 5) Or (InStr(1, S, "@") > Len(S) - 2) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Builds a new appointment with the same start and end, then carries over the seven properties
    ''' listed. Properties not listed keep the new object's defaults.
    ''' </summary>
    Function CopyAppointment(ByVal Source As Infragistics.Win.UltraWinSchedule.Appointment) As Infragistics.Win.UltraWinSchedule.Appointment
        Dim Target As New Infragistics.Win.UltraWinSchedule.Appointment(Source.StartDateTime, Source.EndDateTime)
        Target.Subject = Source.Subject
        Target.AllDayEvent = Source.AllDayEvent
        Target.Description = Source.Description
        Target.OwnerKey = Source.OwnerKey
        Target.Reminder = Source.Reminder
        Target.BarColor = Source.BarColor
        Target.DataKey = Source.DataKey
        Return Target
    End Function

    ''' <summary>
    ''' Fills a new recurrence with the source's pattern, range and Tag values, property by
    ''' property. S is passed ByRef but is never reassigned.
    ''' </summary>
    Function CopyRecurrence(ByRef S As Infragistics.Win.UltraWinSchedule.AppointmentRecurrence) As Infragistics.Win.UltraWinSchedule.AppointmentRecurrence
        Dim T As New Infragistics.Win.UltraWinSchedule.AppointmentRecurrence
        T.OccurrenceDuration = S.OccurrenceDuration
        T.OccurrenceStartTime = S.OccurrenceStartTime
        T.PatternDayOfMonth = S.PatternDayOfMonth
        T.PatternDaysOfWeek = S.PatternDaysOfWeek
        T.PatternFrequency = S.PatternFrequency
        T.PatternInterval = S.PatternInterval
        T.PatternMonthOfYear = S.PatternMonthOfYear
        T.PatternOccurrenceOfDayInMonth = S.PatternOccurrenceOfDayInMonth
        T.PatternType = S.PatternType
        T.RangeEndDate = S.RangeEndDate
        T.RangeLimit = S.RangeLimit
        T.RangeMaxOccurrences = S.RangeMaxOccurrences
        T.RangeStartDate = S.RangeStartDate
        T.Tag = S.Tag
        Return T
    End Function

End Module
