Public Class CADOCommand
    ''' <summary>
    ''' Runs an action query on the program's connection and gives the number of rows affected.
    ''' </summary>
    Public Function Execute(ByVal SQL As String) As Integer
        Dim Cmd As New OleDb.OleDbCommand(SQL, DB)
        Return Cmd.ExecuteNonQuery()
    End Function
End Class
