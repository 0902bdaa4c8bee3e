' The database as the program reaches it: its Jet SQL through CADORecordset and CADOCommand, and the repair's
' compaction (FmStart's Alt+D runs JRO.JetEngine.CompactDatabase over the program's Jet connection strings).
Public Class DbTests

    ''' <summary>
    ''' Each literal is written the way Jet reads it: a comma inside a quoted name, True for a
    ''' Yes/No column, and a #month/day/year# date.
    ''' </summary>
    <Fact>
    Public Sub JetSqlReadsAndWritesAsJetDoes()
        Using H As New Harness
            H.Start()
            DC.Execute("Insert into Client (ClientId, Name, DoNotContact, StartDate, ClientFee) values (5, 'Smith, Ann', True, #03/04/2026#, 12.5)")
            Dim R As New CADORecordset
            ' The filter only matches if Jet functions, boolean tests and date literals work:
            ' #03/04/2026# and #3/4/2026# are the same date, and Len of "Smith, Ann" is 10.
            R.Open("Select * from Client where UCase(Name) = 'SMITH, ANN' and DoNotContact = True and StartDate = #3/4/2026# and Len(Name) = 10", DB)
            Assert.Equal(1L, R.RecordCount)
            ' A field name given in a different case still resolves.
            Assert.Equal(True, R.Fields("donotcontact").Value)
            Assert.Equal(#3/4/2026#, R.Fields("StartDate").Value)
            Assert.Equal(12.5D, R.Fields("ClientFee").Value)
            ' A column left out of the insert reads back as DBNull, not Nothing.
            Assert.Equal(DBNull.Value, R.Fields("DOB").Value)
            ' Matching 'smith, ann' against 'Smith, Ann' relies on text comparison that ignores
            ' case, as under Jet.
            R.Open("Select ClientId from Client where Name = 'smith, ann' and DateValue(StartDate) < #3/5/2026#", DB)
            Assert.Equal(5, R.Fields(0).Value)
            ' Find returns an object for a matching row and Nothing when no row matches.
            Assert.NotNull(R.Find("ClientId = 5"))
            Assert.Null(R.Find("ClientId = 6"))
            ' Only one row matched, so moving past it reaches EOF.
            R.MoveNext()
            Assert.True(R.EOF)
        End Using
    End Sub

    <Fact>
    Public Sub BadStatementsFailAsUnderJet()
        Using H As New Harness
            H.Start()
            Assert.ThrowsAny(Of Exception)(Sub() DC.Execute("Update NoSuchTable set A = 1"))
            ' Exists reports a bad column as False instead of raising it, unlike Execute and Open
            ' on the lines around it.
            Assert.False(New CADORecordset().Exists("Select NoSuchColumn from Client", DB))
            Assert.ThrowsAny(Of Exception)(Sub() Call New CADORecordset().Open("Select from where", DB))
        End Using
    End Sub

    <Fact>
    Public Sub RepairCompactsTheDatabase()
        Using H As New Harness
            H.Start()
            DC.Execute("Insert into Client (ClientId, Name) values (9, 'Kept')")
            ' CompactDatabase needs the source file closed, so the shared connection is released
            ' first.
            DB.Close()
            Dim J As New JRO.JetEngine
            ' Compacts expro4.mdb into a new file, old.mdb; the second string also sets the
            ' target's Jet engine type.
            J.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & H.Folder & "expro4.mdb",
                              "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & H.Folder & "old.mdb;Jet OLEDB:Engine Type=5")
            ' Reopening the shared connection on the compacted copy shows that the inserted row
            ' survived compaction.
            DB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & H.Folder & "old.mdb;"
            DB.Open()
            Dim R As New CADORecordset
            R.Open("Select Name from Client where ClientId = 9", DB)
            Assert.Equal("Kept", R.Fields("Name").Value)
        End Using
    End Sub
End Class
