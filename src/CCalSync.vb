' Polls the Appointments table over an OleDb connection on a background thread and compares each
' pass with a shared DataTable. It raises RemoteModify with "U" for changed rows, "A" for rows
' found only in the database and "D" for keyed local rows that are gone. SpinUp starts the loop in
' StartSync. After each pass the loop starts a one-minute timer and blocks on an event that the
' timer's Elapsed handler sets, so passes never overlap. The local table is only read here, and
' any change to it comes from event handlers or the caller.
Imports System.Threading
Imports OleDb
Imports System.Timers

Public Class CCalSync
    ''' <summary>
    ''' The caller's table, compared against each fetched snapshot. Every column the query selects
    ''' must exist in it by name, or the lookup throws and ends the sync thread.
    ''' </summary>
    Public DT As DataTable
    ''' <summary>
    ''' Action is "U", "A" or "D". Handlers run synchronously on the sync thread, not on the thread
    ''' that built this object.
    ''' </summary>
    Public Event RemoteModify(ByVal R As DataRow, ByVal Action As String)
    Private T As Thread
    Private TLock As New ReaderWriterLock
    Private TDB As OleDbConnection
    ''' <summary>
    ''' Starts unsignaled and is set only by the timer, to release the wait at the end of each pass.
    ''' </summary>
    Private Paused As New ManualResetEvent(False)
    Private WithEvents TTimer As New Timers.Timer
    Sub New(ByVal TDataB As OleDbConnection, ByRef DataT As DataTable)
        TDB = TDataB
        DT = DataT
        TTimer.Stop()
        ' The interval is in milliseconds, so 60000 is one minute. The timer is not started here,
        ' only after each pass.
        TTimer.Interval = 60000
    End Sub

    Public Sub SpinUp()
        Dim TS As New ThreadStart(AddressOf StartSync)
        T = New Thread(TS)
        ' A background thread, so that the wait between passes does not keep the process alive.
        T.IsBackground = True
        T.Start()
    End Sub

    Private Sub TTimer_Tick(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TTimer.Elapsed
        ' Stopping keeps the timer, which repeats by default, from firing again before the next
        ' pass restarts it.
        TTimer.Stop()
        Paused.Set()
    End Sub
    Private Sub StartSync()
        Dim TRs As New CADORecordset
        ' Reused each pass: it is cleared and then refilled from the adapter.
        Dim TDT As New DataTable
        Try
            While True
                Dim SQL As String
                SQL = "Select [Key], Subject, Description, StartDateTime, EndDateTime, AllDayEvent, "
                SQL &= "ReminderEnabled, ReminderInterval, ReminderUnits, OwnerKey, RecurrenceId, "
                SQL &= "Recurrence, OriginalStartDateTime, AllProperties, DataKey from Appointments"
                Dim AA As OleDbDataAdapter = New OleDbDataAdapter(SQL, TDB)
                TDT.Clear()
                AA.Fill(TDT)
                Dim I As Long
                Dim J As Long
                Dim C As Integer
                Dim Y As Boolean
                Dim Z As Boolean
                For I = 0 To TDT.Rows.Count - 1
                    ' The For bound is fixed when the loop starts, and handlers may remove rows,
                    ' so the count is checked again on each step.
                    If I >= TDT.Rows.Count Then Exit For
                    If TDT.Rows(I).RowState <> DataRowState.Deleted Then
                        Y = False
                        For J = 0 To DT.Rows.Count - 1
                            If J >= DT.Rows.Count Then Exit For
                            ' A local row with no Key yet is not saved, so it matches no fetched row.
                            If DT.Rows(J).RowState <> DataRowState.Deleted AndAlso Not IsDBNull(DT.Rows(J).Item("Key")) Then
                                ' On a key match, columns are compared one by one, and at most one
                                ' "U" is raised for the row, at the first difference.
                                If TDT.Rows(I).Item("Key") = DT.Rows(J).Item("Key") Then
                                    Y = True
                                    For C = 0 To TDT.Columns.Count - 1
                                        Z = False
                                        ' Byte arrays would compare by reference, so both sides
                                        ' are turned into hex text first. For example, {1,2} gives
                                        ' "01-02" on both sides when the contents match.
                                        If TDT.Rows(I).Item(C).ToString = "System.Byte[]" Then
                                            If BitConverter.ToString(TDT.Rows(I).Item(C)) <> BitConverter.ToString(DT.Rows(J).Item(TDT.Columns(C).ColumnName)) Then
                                                Z = True
                                            End If
                                        Else
                                            ' Object.Equals treats two DBNull values as equal, but
                                            ' a type difference such as Integer against Long
                                            ' counts as a change.
                                            If Not TDT.Rows(I).Item(C).Equals(DT.Rows(J).Item(TDT.Columns(C).ColumnName)) Then
                                                Z = True
                                            End If
                                        End If
                                        If Z = True Then
                                            Try
                                                RaiseEvent RemoteModify(TDT.Rows(I), "U")
                                            Catch ex As Exception
                                                Debug.WriteLine(ex.Message)
                                            Finally
                                            End Try
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            End If
                        Next
                        If Y = False Then '// couldn't find that appointment (a new one is probably added)
                            ' A Key of 42 gives "... where [Key] = 42". The row is reported added
                            ' only if this fresh query still finds it.
                            SQL = "Select [Key] from Appointments where [Key] = " & TDT.Rows(I).Item("Key").ToString
                            TRs.Open(SQL, TDB)
                            If TRs.EOF = False Then
                                Try
                                    RaiseEvent RemoteModify(TDT.Rows(I), "A")
                                Catch
                                Finally
                                End Try
                            End If
                        End If
                    End If
                Next
                ' The second sweep looks for local rows whose Key is absent from the snapshot.
                For I = 0 To DT.Rows.Count - 1
                    If I >= DT.Rows.Count Then Exit For
                    Y = False
                    If DT.Rows(I).RowState <> DataRowState.Deleted Then
                        For J = 0 To TDT.Rows.Count - 1
                            If J >= TDT.Rows.Count Then Exit For
                            If TDT.Rows(J).RowState <> DataRowState.Deleted Then
                                ' A local row with no Key yet counts as present, so it is not
                                ' reported deleted.
                                If IsDBNull(DT.Rows(I).Item("Key")) = True Then
                                    Y = True
                                    Exit For
                                Else
                                    If DT.Rows(I).Item("Key") = TDT.Rows(J).Item("Key") Then
                                        Y = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        ' Rows without a Key are skipped. An absent Key is confirmed by a fresh
                        ' query that returns no rows before "D" is raised.
                        If Y = False And Not IsDBNull(DT.Rows(I).Item("Key")) Then
                            SQL = "Select [Key] from Appointments where [Key] = " & DT.Rows(I).Item("Key").ToString
                            TRs.Open(SQL, TDB)
                            If TRs.EOF = True Then
                                Try
                                    RaiseEvent RemoteModify(DT.Rows(I), "D")
                                Catch
                                Finally
                                End Try
                            End If
                            TRs.Close()
                        End If
                    End If
                Next
                ' The wait starts only after a pass ends, so a minute separates the end of one
                ' pass from the start of the next.
                TTimer.Start()
                Paused.WaitOne()
                ' A ManualResetEvent stays set until it is reset, so without this the next WaitOne
                ' would return at once.
                Paused.Reset()
            End While
        Catch ex As Exception
            ' Any exception not caught inside the loop, such as a failed fill, ends the thread,
            ' and no further passes run.
            Debug.WriteLine(ex.Message)
        End Try
    End Sub
End Class
