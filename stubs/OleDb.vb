' Stand-in for System.Data.OleDb over the Jet engine: the connection, commands, parameters and data
' adapter this program uses, handing its Jet SQL on to SQLite through Mono.Data.Sqlite (the dialect
' is translated in OleDbJet.vb). Written from this program's calls; not the vendor's code.
Imports Mono.Data.Sqlite

Namespace OleDb

    Public Enum OleDbType
        [Boolean] = 11
        [Integer] = 3
        [Double] = 5
        Currency = 6
        Guid = 72
        DBTimeStamp = 135
        VarWChar = 202
        VarBinary = 204
    End Enum

    ' One connection serves the window's thread and CCalSync's worker: every statement, fill and
    ' adapter update holds Gate while it talks to SQLite, and reads its results whole before letting go.
    Public Class OleDbConnection
        Public Property ConnectionString As String = ""
        Friend ReadOnly Gate As New Object
        Private Db As SqliteConnection
        Private ReadOnly Columns As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

        Shared Sub New()
            For Each T As Type In {GetType(FnDateValue), GetType(FnCInt), GetType(FnUCase), GetType(FnLen), GetType(FnFirst), GetType(FnRound)}
                SqliteFunction.RegisterFunction(T)
            Next
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If Db IsNot Nothing AndAlso Db.State = ConnectionState.Open Then Return ConnectionState.Open
                Return ConnectionState.Closed
            End Get
        End Property

        Public Sub Open()
            SyncLock Gate
                If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
                Dim Path As String = DataSource(ConnectionString)
                ' A missing file raises FileNotFoundException here. Jet's provider reports the
                ' same message as an OleDbException, so a Catch for OleDbException never sees it.
                If Not IO.File.Exists(Path) Then Throw New IO.FileNotFoundException("Could not find file '" & Path & "'.", Path)
                Dim C As New SqliteConnection("Data Source=" & Path & ";Version=3")
                C.Open()
                Try
                    Using Cmd As New SqliteCommand("Select count(*) from sqlite_master", C)
                        Cmd.ExecuteScalar()
                    End Using
                Catch
                    C.Close()
                    Throw
                End Try
                Db = C
                Columns.Clear()
            End SyncLock
        End Sub

        Public Sub Close()
            SyncLock Gate
                If Db IsNot Nothing Then Db.Close()
                Db = Nothing
            End SyncLock
        End Sub

        Friend Shared Function DataSource(ByVal Cs As String) As String
            Dim B As New System.Data.Common.DbConnectionStringBuilder
            B.ConnectionString = Cs
            Dim V As Object = Nothing
            If Not B.TryGetValue("Data Source", V) OrElse CStr(V).Trim = "" Then Throw New ArgumentException("The connection string names no Data Source.")
            Return CStr(V).Trim
        End Function

        ' Declared type of each column of a table, as SQLite keeps it (for typing values Jet would convert).
        Friend Function ColumnTypes(ByVal Table As String) As Dictionary(Of String, String)
            Dim D As Dictionary(Of String, String) = Nothing
            If Columns.TryGetValue(Table, D) Then Return D
            D = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using Cmd As New SqliteCommand("PRAGMA table_info(" & Quote(Table) & ")", Db)
                Using R = Cmd.ExecuteReader()
                    While R.Read()
                        D(CStr(R("name"))) = Convert.ToString(R("type"))
                    End While
                End Using
            End Using
            Columns(Table) = D
            Return D
        End Function

        Friend Shared Function Quote(ByVal Name As String) As String
            Return "[" & Name.Trim("["c, "]"c) & "]"
        End Function

        Private Function Prepare(ByVal Sql As String, ByVal Values As IList(Of Object)) As SqliteCommand
            If State <> ConnectionState.Open Then Throw New InvalidOperationException("The command requires an open and available Connection.")
            Dim Cmd As New SqliteCommand(Translate(Sql, Me), Db)
            If Values IsNot Nothing Then
                For Each V As Object In Values
                    Dim P As New SqliteParameter
                    P.Value = V
                    Cmd.Parameters.Add(P)
                Next
            End If
            Return Cmd
        End Function

        Friend Function NonQuery(ByVal Sql As String, ByVal Values As IList(Of Object)) As Integer
            SyncLock Gate
                If State <> ConnectionState.Open Then Throw New InvalidOperationException("ExecuteNonQuery requires an open and available Connection.")
                Dim M = AlterColumnForm.Match(Sql)
                If M.Success Then Return AlterColumn(M.Groups(1).Value, M.Groups(2).Value, M.Groups(3).Value.Trim)
                If DdlForm.IsMatch(Sql) Then Columns.Clear()
                Using Cmd = Prepare(Sql, Values)
                    Return Cmd.ExecuteNonQuery()
                End Using
            End SyncLock
        End Function

        ' Runs a query and reads every row, each value typed as Jet gives it.
        Friend Function Query(ByVal Sql As String, ByVal Values As IList(Of Object), ByRef Names As String(), ByRef Types As Type()) As List(Of Object())
            Dim Rows As New List(Of Object())
            SyncLock Gate
                Using Cmd = Prepare(Sql, Values)
                    Using R = Cmd.ExecuteReader()
                        Dim N As Integer = R.FieldCount
                        ReDim Names(N - 1)
                        Dim Decl(N - 1) As Type
                        For I As Integer = 0 To N - 1
                            Names(I) = R.GetName(I)
                            Decl(I) = DeclaredType(R.GetDataTypeName(I))
                        Next
                        While R.Read()
                            Dim Row(N - 1) As Object
                            For I As Integer = 0 To N - 1
                                Dim Raw As Object
                                Try
                                    Raw = R.GetValue(I)
                                Catch ex As Exception
                                    Raw = R.GetString(I)
                                End Try
                                Row(I) = JetValue(Raw, Decl(I))
                            Next
                            Rows.Add(Row)
                        End While
                        Types = ResultTypes(Decl, Rows)
                    End Using
                End Using
            End SyncLock
            Return Rows
        End Function

        ' Jet's ALTER TABLE .. ALTER COLUMN: SQLite cannot change a column's type, so the table is
        ' made again with the new declaration and its rows and indexes copied over.
        Private Function AlterColumn(ByVal Table As String, ByVal Column As String, ByVal NewType As String) As Integer
            Dim Create As Object, Indexes As New List(Of String)
            Using Cmd As New SqliteCommand("Select sql from sqlite_master where type = 'table' and name = ? collate nocase", Db)
                Cmd.Parameters.Add(New SqliteParameter With {.Value = Table.Trim("["c, "]"c)})
                Create = Cmd.ExecuteScalar()
            End Using
            If Create Is Nothing OrElse IsDBNull(Create) Then Throw New InvalidOperationException("Table '" & Table & "' does not exist.")
            NewType = Translate("Create Table X (" & Column & " " & NewType & ")", Me)
            NewType = NewType.Substring(NewType.IndexOf("("c) + 1 + Column.Length)
            NewType = NewType.Substring(0, NewType.Length - 1).Trim
            Dim ColDef As New Text.RegularExpressions.Regex("([(,]\s*)(\[?" & Text.RegularExpressions.Regex.Escape(Column.Trim("["c, "]"c)) & "\]?)\s+((?:[^,()]|\([^)]*\))*)", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim M = ColDef.Match(CStr(Create))
            If Not M.Success Then Throw New InvalidOperationException("Field '" & Column & "' does not exist in table '" & Table & "'.")
            If String.Equals(Collapse(M.Groups(3).Value), Collapse(NewType), StringComparison.OrdinalIgnoreCase) Then Return 0
            Dim Body As String = CStr(Create).Substring(0, M.Groups(3).Index) & NewType & " " & CStr(Create).Substring(M.Groups(3).Index + M.Groups(3).Length)
            Body = Body.Substring(Body.IndexOf("("c))
            Using Cmd As New SqliteCommand("Select sql from sqlite_master where type = 'index' and tbl_name = ? collate nocase and sql is not null", Db)
                Cmd.Parameters.Add(New SqliteParameter With {.Value = Table.Trim("["c, "]"c)})
                Using R = Cmd.ExecuteReader()
                    While R.Read()
                        Indexes.Add(R.GetString(0))
                    End While
                End Using
            End Using
            Dim T As String = Quote(Table), Tmp As String = Quote(Table.Trim("["c, "]"c) & "_altered")
            Using Tx = Db.BeginTransaction()
                For Each S As String In {"CREATE TABLE " & Tmp & " " & Body, "INSERT INTO " & Tmp & " SELECT * FROM " & T, "DROP TABLE " & T, "ALTER TABLE " & Tmp & " RENAME TO " & T}.Concat(Indexes)
                    Using Cmd As New SqliteCommand(S, Db, Tx)
                        Cmd.ExecuteNonQuery()
                    End Using
                Next
                Tx.Commit()
            End Using
            Columns.Clear()
            Return 0
        End Function

        Private Shared Function Collapse(ByVal S As String) As String
            Return Text.RegularExpressions.Regex.Replace(S.Trim, "\s+", " ")
        End Function
    End Class

    Public Class OleDbParameter
        Public Property Value As Object
        Friend ReadOnly OleDbType As OleDbType
        Friend ReadOnly SourceColumn As String
        Friend ReadOnly SourceVersion As DataRowVersion = DataRowVersion.Current

        ''' <summary>
        ''' The name and size are dropped. Parameters bind only by their order in the list, and no
        ''' ParameterName or Size can be read back.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal srcColumn As String)
            OleDbType = dataType
            SourceColumn = srcColumn
        End Sub

        ''' <summary>
        ''' Only the type, source column and source version are kept. The value argument is ignored,
        ''' so Value stays Nothing until it is set, whereas System.Data.OleDb stores it in Value.
        ''' </summary>
        Public Sub New(ByVal parameterName As String, ByVal dbType As OleDbType, ByVal size As Integer, ByVal direction As ParameterDirection, ByVal isNullable As Boolean, ByVal precision As Byte, ByVal scale As Byte, ByVal srcColumn As String, ByVal srcVersion As DataRowVersion, ByVal value As Object)
            OleDbType = dbType
            SourceColumn = srcColumn
            SourceVersion = srcVersion
        End Sub

        ' The value for this ? (its own Value, or taken from an adapter's row), in the form SQLite
        ' stores for the Jet type.
        Friend Function BindValue(ByVal Row As DataRow, ByVal Deleting As Boolean) As Object
            Dim X As Object = Value
            If Row IsNot Nothing Then
                Dim V As DataRowVersion = SourceVersion
                If Deleting Then
                    V = DataRowVersion.Original
                ElseIf Not Row.HasVersion(V) Then
                    V = DataRowVersion.Current
                End If
                X = Row(SourceColumn, V)
            End If
            Select Case OleDbType
                Case OleDbType.Boolean
                    ' A yes/no field holds no Null in Jet: it stores No.
                    Return If(X Is Nothing OrElse IsDBNull(X), 0, If(CBool(X), -1, 0))
                Case Else
                    If X Is Nothing OrElse IsDBNull(X) Then Return DBNull.Value
            End Select
            Select Case OleDbType
                Case OleDbType.Integer : Return CInt(X)
                Case OleDbType.DBTimeStamp : Return DateText(CDate(X))
                Case OleDbType.Guid : Return If(TypeOf X Is Guid, DirectCast(X, Guid), New Guid(CStr(X))).ToString("D")
                Case OleDbType.VarWChar : Return CStr(X)
                Case Else : Return X
            End Select
        End Function
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Parameters As New List(Of OleDbParameter)

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal conn As OleDbConnection)
            CommandText = cmdText
            Connection = conn
        End Sub

        Private Function Conn() As OleDbConnection
            If Connection Is Nothing Then Throw New InvalidOperationException("The Connection property has not been initialized.")
            Return Connection
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Conn().NonQuery(CommandText, Values(Nothing, False))
        End Function

        Public Function ExecuteScalar() As Object
            Dim Names As String() = Nothing, Types As Type() = Nothing
            Dim Rows = Conn().Query(CommandText, Values(Nothing, False), Names, Types)
            If Rows.Count = 0 OrElse Names.Length = 0 Then Return Nothing
            Return Rows(0)(0)
        End Function

        Friend Function Run(ByVal Row As DataRow, ByVal Deleting As Boolean) As Integer
            Return Conn().NonQuery(CommandText, Values(Row, Deleting))
        End Function

        Private Function Values(ByVal Row As DataRow, ByVal Deleting As Boolean) As List(Of Object)
            Return Parameters.Select(Function(P) P.BindValue(Row, Deleting)).ToList
        End Function
    End Class

    Public Class OleDbRowUpdatingEventArgs
        Inherits System.Data.Common.RowUpdatingEventArgs
        Public Sub New(ByVal dataRow As DataRow, ByVal statementType As StatementType)
            ' The command is passed as Nothing, so a RowUpdating handler sees no e.Command. The
            ' real adapter gives it the command chosen for the row.
            MyBase.New(dataRow, Nothing, statementType, New System.Data.Common.DataTableMapping)
        End Sub
    End Class

    Public Class OleDbRowUpdatedEventArgs
        Inherits System.Data.Common.RowUpdatedEventArgs
        Public Sub New(ByVal dataRow As DataRow, ByVal statementType As StatementType)
            ' e.Command is likewise Nothing here. RecordsAffected stays 0 whatever the statement
            ' did, where the real adapter reports the count.
            MyBase.New(dataRow, Nothing, statementType, New System.Data.Common.DataTableMapping)
        End Sub
    End Class

    Public Delegate Sub OleDbRowUpdatingEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatingEventArgs)
    Public Delegate Sub OleDbRowUpdatedEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)

    Public Class OleDbDataAdapter
        Public Property InsertCommand As OleDbCommand
        Public Property UpdateCommand As OleDbCommand
        Public Property DeleteCommand As OleDbCommand
        Public Event RowUpdating As OleDbRowUpdatingEventHandler
        Public Event RowUpdated As OleDbRowUpdatedEventHandler
        Public Event FillError As FillErrorEventHandler
        Private ReadOnly SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        ' Appends the rows of the query to the table (as unchanged rows), adding the columns it lacks.
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim Names As String() = Nothing, Types As Type() = Nothing
            ' Unlike DbDataAdapter.Fill, which opens a closed connection and closes it again
            ' afterwards, this Fill needs the connection already open. Otherwise Prepare throws
            ' InvalidOperationException.
            If SelectCommand.Connection Is Nothing Then Throw New InvalidOperationException("Fill: SelectCommand.Connection property has not been initialized.")
            Dim Rows = SelectCommand.Connection.Query(SelectCommand.CommandText, SelectCommand.Parameters.Select(Function(P) P.BindValue(Nothing, False)).ToList, Names, Types)
            Dim Ord(Names.Length - 1) As Integer, Used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For I As Integer = 0 To Names.Length - 1
                Dim Name As String = Names(I), K As Integer = 0
                While Not Used.Add(Name)
                    K += 1
                    Name = Names(I) & K
                End While
                If Not dataTable.Columns.Contains(Name) Then dataTable.Columns.Add(Name, Types(I))
                Ord(I) = dataTable.Columns(Name).Ordinal
            Next
            Dim Count As Integer = 0
            dataTable.BeginLoadData()
            Try
                For Each R As Object() In Rows
                    Dim Values(dataTable.Columns.Count - 1) As Object
                    For I As Integer = 0 To Values.Length - 1
                        Values(I) = DBNull.Value
                    Next
                    For I As Integer = 0 To R.Length - 1
                        Values(Ord(I)) = R(I)
                    Next
                    Try
                        dataTable.LoadDataRow(Values, True)
                        Count += 1
                    Catch ex As Exception
                        Dim E As New FillErrorEventArgs(dataTable, R)
                        E.Errors = ex
                        RaiseEvent FillError(Me, E)
                        If Not E.Continue Then Throw
                    End Try
                Next
            Finally
                dataTable.EndLoadData()
            End Try
            Return Count
        End Function

        ' Sends each added, changed or deleted row of the table through the matching command, with
        ' its ? marks bound in order from the parameters' source columns and versions.
        Public Function Update(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim Table As DataTable = dataSet.Tables(srcTable)
            If Table Is Nothing Then Throw New InvalidOperationException("Update unable to find TableMapping['" & srcTable & "'] or DataTable '" & srcTable & "'.")
            Dim Count As Integer = 0
            For Each Row As DataRow In Table.Rows.Cast(Of DataRow).ToArray
                Dim Kind As StatementType, Cmd As OleDbCommand, Name As String
                Select Case Row.RowState
                    Case DataRowState.Added : Kind = StatementType.Insert : Cmd = InsertCommand : Name = "Insert"
                    Case DataRowState.Modified : Kind = StatementType.Update : Cmd = UpdateCommand : Name = "Update"
                    Case DataRowState.Deleted : Kind = StatementType.Delete : Cmd = DeleteCommand : Name = "Delete"
                    Case Else : Continue For
                End Select
                ' A closed connection is not opened here as DbDataAdapter.Update would open it.
                ' The command throws, the row gets that message as its RowError and the exception
                ' is rethrown.
                If Cmd Is Nothing Then Throw New InvalidOperationException("Update requires a valid " & Name & "Command when passed DataRow collection with " & Row.RowState.ToString.ToLower & " rows.")
                Dim Gate As Object = If(Cmd.Connection Is Nothing, New Object, Cmd.Connection.Gate)
                ' The gate is held through RowUpdated, so a handler's SELECT @@IDENTITY follows this
                ' row's INSERT with no other statement between them.
                SyncLock Gate
                    Dim Before As New OleDbRowUpdatingEventArgs(Row, Kind)
                    RaiseEvent RowUpdating(Me, Before)
                    ' SkipAllRemainingRows is not honoured at this point: the row's command still
                    ' runs and later rows follow. The real adapter stops the update there.
                    If Before.Status = UpdateStatus.SkipCurrentRow Then Continue For
                    If Before.Status = UpdateStatus.ErrorsOccurred Then Throw Before.Errors
                    Dim After As New OleDbRowUpdatedEventArgs(Row, Kind)
                    Try
                        If Cmd.Run(Row, Kind = StatementType.Delete) = 0 Then
                            Throw New DBConcurrencyException("Concurrency violation: the " & Name & "Command affected 0 of the expected 1 records.", Nothing, {Row})
                        End If
                    Catch ex As Exception
                        After.Errors = ex
                        After.Status = UpdateStatus.ErrorsOccurred
                    End Try
                    RaiseEvent RowUpdated(Me, After)
                    ' After RowUpdated, SkipCurrentRow and SkipAllRemainingRows both leave the row
                    ' unaccepted and uncounted, and the loop goes on. The real adapter ends the
                    ' update at SkipAllRemainingRows.
                    Select Case After.Status
                        Case UpdateStatus.ErrorsOccurred
                            Row.RowError = After.Errors.Message
                            ' There is no ContinueUpdateOnError, so the first failure always ends
                            ' the update. The real adapter does this only while that setting is
                            ' False.
                            Throw After.Errors
                        Case UpdateStatus.Continue
                            Row.AcceptChanges()
                            Count += 1
                    End Select
                End SyncLock
            Next
            Return Count
        End Function
    End Class

End Namespace
