Imports System.Reflection
Imports Infragistics.Win.UltraWinTabControl
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Test harness: each test gets a fresh database made from the program's own schema file (expro4.sql) in a folder
' of its own, which ElteTo.ini beside the program points at, as the start command does. The program's modal
' dialogs (message boxes and its own forms) are answered by the test through Reply, in the order they open.
Public Class Harness
    Implements IDisposable

    Public Folder As String
    Public Messages As New List(Of String)
    Private Replies As New Queue(Of Object)
    Private Seen As New List(Of Form), Reached As New List(Of Form)
    Private WithEvents Watcher As New Timer With {.Interval = 40}

    ' A new folder, and the program's settings as on a new machine.
    Public Sub New()
        Me.New(Path.Combine(Path.GetTempPath(), "manage-" & Guid.NewGuid.ToString("N")) & "/")
        Try : DeleteSetting(Security.OldTitle, Security.Section) : Catch : End Try
        SetReg("CheckUpdate", "False")
    End Sub

    ' A folder that holds a database already (a child run's) is used as it is.
    Public Sub New(ByVal Dir As String)
        Folder = Dir
        Directory.CreateDirectory(Folder)
        If Not File.Exists(Folder & "expro4.mdb") Then MakeDatabase(Folder & "expro4.mdb")
        File.WriteAllText(Path.Combine(Application.StartupPath, "ElteTo.ini"),
                          "[ElteTo]" & vbLf & "DBMPath=" & Folder & vbLf & "PicPath=" & Folder & vbLf)
        Security = New CSecurity
        Security.Init("ManagementMaker", "Management Maker")
        SetReg("CheckUpdate", "False")
        Watcher.Start()
    End Sub

    Public Shared Sub MakeDatabase(ByVal FileName As String)
        Dim Sql As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(FmMain).Assembly.Location), "expro4.sql"))
        Using Cn As New SqliteConnection("Data Source=" & FileName)
            Cn.Open()
            Using Cmd As New SqliteCommand(Sql, Cn)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Each reply answers the next modal dialog: a MsgBoxResult or DialogResult closes a message box with that
    ' result; an Action(Of Form) is called with the program's own dialog (it fills it in and closes it).
    Public Sub Reply(ByVal ParamArray Answers() As Object)
        For Each A As Object In Answers : Replies.Enqueue(A) : Next
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        Seen.RemoveAll(Function(F) Not F.Visible)
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not F.Modal OrElse Seen.Contains(F) Then Continue For
            Seen.Add(F)
            If Not Reached.Contains(F) Then Reached.Add(F)
            Dim Answer As Object = If(Replies.Count > 0, Replies.Dequeue(), Nothing)
            Dim Text As FieldInfo = F.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If Text IsNot Nothing Then
                Messages.Add(CStr(Text.GetValue(F)))
                F.DialogResult = If(Answer Is Nothing OrElse TypeOf Answer Is Action(Of Form), DialogResult.OK, CType(CInt(Answer), DialogResult))
            ElseIf TypeOf Answer Is Action(Of Form) Then
                Messages.Add(F.GetType.Name)
                F.BeginInvoke(Answer, F)
            Else
                Messages.Add(F.GetType.Name)
                F.DialogResult = If(Answer Is Nothing, DialogResult.Cancel, CType(CInt(Answer), DialogResult))
            End If
        Next
    End Sub

    ' A child run lets go of the forms the watcher reached, so that only the program holds on to them.
    Public Sub Release()
        Watcher.Stop() : Seen.Clear() : Reached.Clear()
    End Sub

    Public Shared Sub Pump(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 20)
        Dim Limit As Date = Now.AddSeconds(Seconds)
        Do Until Done()
            If Now > Limit Then Throw New TimeoutException("The window did not get there in time.")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' FmStart's own start-up (its timer) on this test's database.
    Public Function Start() As FmStart
        StatusList(5) = Nothing
        FMain = Nothing
        Dim F As New FmStart
        F.Show()
        Pump(Function() StatusList(5) IsNot Nothing)
        Return F
    End Function

    ' The demonstration login, through FmStart's login button, to the open main window.
    Public Function Login() As FmMain
        Dim F As FmStart = Start()
        FMain = Nothing
        F.PBLogin.PerformClick()
        Pump(Function() FMain IsNot Nothing AndAlso FMain.Visible)
        Return FMain
    End Function

    ' Every form the test reached is disposed while drawing still works: under Mono a form left to its finalizer
    ' (a closed dialog still held by its owner) can bring the process down.
    Public Sub Dispose() Implements IDisposable.Dispose
        Watcher.Stop()
        Dim All As New List(Of Form)
        For Each F As Form In Application.OpenForms.Cast(Of Form).Concat(Reached).Concat({FMain, FStart}).ToList
            Collect(F, All)
        Next
        For Each F As Form In All
            Try : F.Dispose() : Catch : End Try
        Next
        Try : DB.Close() : Catch : End Try
        Try : Directory.Delete(Folder, True) : Catch : End Try
    End Sub

    Private Sub Collect(ByVal F As Form, ByVal All As List(Of Form))
        If F Is Nothing OrElse All.Contains(F) Then Exit Sub
        All.Add(F)
        For Each O As Form In F.OwnedForms : Collect(O, All) : Next
    End Sub
End Class

' Small steps that the tests of every page share.
Public Module Steps
    ' A reply (see Harness.Reply) that fills in the program's dialog, a T.
    Public Function Dlg(Of T As Form)(ByVal Fill As Action(Of T)) As Action(Of Form)
        Return Sub(F) Fill(CType(F, T))
    End Function

    ' The first field of the first row the query reads, or Nothing.
    Public Function Value(ByVal Sql As String) As Object
        Dim R As New CADORecordset
        R.Open(Sql, DB)
        Value = If(R.EOF, Nothing, R.Fields(0).Value)
        R.Close()
    End Function

    Public Sub DoubleClick(ByVal C As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {EventArgs.Empty})
    End Sub

    ' Clicks the tab of T whose caption is Text.
    Public Sub Enter(ByVal T As UltraTabControl, ByVal Text As String)
        T.PerformTabClick(T.Tabs.Cast(Of UltraTab).First(Function(X) X.Text = Text))
    End Sub
End Module
