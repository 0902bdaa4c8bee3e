' Stand-in for the JRO (Jet Replication Objects) JetEngine: compacts the program's SQLite database
' file into another file. Written from this program's calls; not the vendor's code.
Imports Mono.Data.Sqlite

Namespace JRO

    Public Class JetEngine
        ' Writes a compacted copy of the database named in the source connection string to the file
        ' named in the destination one, which must not exist yet (as with Jet).
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            Dim Source As String = OleDb.OleDbConnection.DataSource(SourceConnection)
            Dim Target As String = OleDb.OleDbConnection.DataSource(Destconnection)
            If Not IO.File.Exists(Source) Then Throw New IO.FileNotFoundException("Could not find file '" & Source & "'.", Source)
            If IO.File.Exists(Target) Then Throw New IO.IOException("Database '" & Target & "' already exists.")
            Using C As New SqliteConnection("Data Source=" & Source & ";Version=3")
                C.Open()
                Using Cmd As New SqliteCommand("VACUUM INTO ?", C)
                    Cmd.Parameters.Add(New SqliteParameter With {.Value = IO.Path.GetFullPath(Target)})
                    Cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

End Namespace
