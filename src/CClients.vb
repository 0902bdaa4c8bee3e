''' <summary>
''' Holds CClient objects in the CollectionBase list, filled from the Client table by GetAllClients
''' and then searched by id. Every lookup is a linear scan of the list. Add skips an object the base
''' list already contains by object equality, while Remove matches on client id plus both
''' appointment dates and drops only the first such entry.
''' </summary>
Public Class CClients
    Inherits CollectionBase

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns the first client whose ClientId equals Id, or Nothing when none matches.
    ''' </summary>
    Public Function GetClientFromId(ByVal Id As Long) As CClient
        Dim MyClientEnum As IEnumerator

        MyClientEnum = Me.List.GetEnumerator
        While MyClientEnum.MoveNext
            Dim t As CClient = MyClientEnum.Current
            If t.ClientId = Id Then
                Return t
            End If
        End While

        GetClientFromId = Nothing
    End Function

    ''' <summary>
    ''' An out-of-range idx makes List(idx) throw; that is caught, so the caller gets Nothing
    ''' instead of an exception.
    ''' </summary>
    Public Function GetClient(ByVal idx As Long) As CClient
        Try
            GetClient = CType(List(idx), CClient)
        Catch
            GetClient = Nothing
        End Try
    End Function

    Public Sub GetAllClients()

        Dim Cl As CClient
        Dim DSClients As New CADORecordset
        Dim SQL As String

        SQL = "Select ClientId, [Name] from Client "
        ' Outside demo mode, rows with ClientId 1 or lower are left out; in demo mode they are
        ' listed too.
        If Not Security.Demo Then
            SQL = SQL & "where ClientId > 1 "
        End If
        SQL = SQL & "order by [Name]"
        DSClients.Open(SQL, DB)


        ' Rows are appended without clearing the list first, so a second call adds every client
        ' again.
        While Not DSClients.EOF
            Cl = New CClient
            Cl.SetClient(DSClients.Fields(0).Value, DSClients.Fields(1).Value)
            List.Add(Cl)
            DSClients.MoveNext()
        End While
        DSClients.Close()
    End Sub

    Public Sub Add(ByRef C As CClient)
        If List.Contains(C) = False Then
            List.Add(C)
        End If
    End Sub

    Public Function Contains(ByVal ClientId As Long) As Boolean
        Dim i As Integer = 0

        For i = 0 To List.Count - 1
            If ClientId = List.Item(i).ClientId Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub Remove(ByRef C As CClient)
        Dim i As Integer = 0

        For i = 0 To List.Count - 1
            If C.ClientId = List.Item(i).ClientId And C.AppEndDate = List.Item(i).appenddate And C.AppStartDate = List.Item(i).AppStartDate Then
                RemoveAt(i)
                Exit For
            End If
        Next
    End Sub

End Class
