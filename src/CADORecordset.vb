''' <summary>
''' A read-only recordset: the whole result of a query is held in a DataTable, so MoveFirst can go
''' back over it and RecordCount is the real count. Field names are matched without regard to case.
''' </summary>
Public Class CADORecordset
    Private Table As DataTable
    Private Pos As Integer

    ' A second Open drops the first result. Bad SQL throws, and the recordset is then closed.
    Public Sub Open(ByVal SQL As String, ByVal Conn As OleDb.OleDbConnection)
        Dim T As New DataTable
        Close()
        Dim DA As New OleDb.OleDbDataAdapter(SQL, Conn)
        DA.Fill(T)
        Table = T
        Pos = 0
    End Sub

    Public Sub Close()
        Table = Nothing
        Pos = 0
    End Sub

    ''' <summary>
    ''' True on an empty result, after the last row, and when the recordset is closed.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            Return Table Is Nothing OrElse Pos >= Table.Rows.Count
        End Get
    End Property

    Public ReadOnly Property RecordCount() As Long
        Get
            If Table Is Nothing Then Return 0
            Return Table.Rows.Count
        End Get
    End Property

    Public Sub MoveNext()
        If Not EOF Then Pos = Pos + 1
    End Sub

    Public Sub MoveFirst()
        Pos = 0
    End Sub

    ''' <summary>
    ''' Key is a column name or ordinal. At EOF the field's Value is DBNull.
    ''' </summary>
    Public ReadOnly Property Fields(ByVal Key As Object) As CFields
        Get
            Dim Col As DataColumn
            Dim F As New CFields

            If Table Is Nothing Then Throw New InvalidOperationException("The recordset is closed.")
            If TypeOf Key Is String Then Col = Table.Columns(CStr(Key)) Else Col = Table.Columns(CInt(Key))
            If Col Is Nothing Then Throw New ArgumentException("No field named " & CStr(Key) & " in the recordset.")
            F.Name = Col.ColumnName
            F.FieldType = Col.DataType
            F.AllowDBNull = Col.AllowDBNull
            F.Count = Table.Columns.Count
            If EOF Then F.Value = DBNull.Value Else F.Value = Table.Rows(Pos)(Col)
            Return F
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As Object) As CFields
        Get
            Return Fields(Key)
        End Get
    End Property

    ''' <summary>
    ''' Criteria in DataTable.Select syntax; gives the first matching row, or Nothing.
    ''' </summary>
    Public Function Find(ByVal Criteria As String) As DataRow
        Dim Rows() As DataRow = Table.Select(Criteria)
        If Rows.Length = 0 Then Return Nothing
        Return Rows(0)
    End Function

    ''' <summary>
    ''' False when the query fails, as it does on a missing table or column. The open result is
    ''' left as it was.
    ''' </summary>
    Public Function Exists(ByVal SQL As String, ByVal Conn As OleDb.OleDbConnection) As Boolean
        Try
            Dim DA As New OleDb.OleDbDataAdapter(SQL, Conn)
            DA.Fill(New DataTable)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
