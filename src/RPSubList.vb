''' <summary>
''' Feeds an ActiveReports report with one client's list rows. On its first call, FetchData builds
''' and opens a query, and on each later call it moves one row forward and reports the end of the
''' data. Detail1_Format copies the current row into the detail text boxes. Type and ClientId must
''' be set before the report runs, because they shape that single query.
''' </summary>
Public Class RPSubList

    Public Type As String
    Public ClientId As Long

    ''' <summary>
    ''' Shared by both handlers; while it is Nothing, FetchData treats the call as the first fetch
    ''' and opens the query.
    ''' </summary>
    Private DsItems As CADORecordset

    Private Sub RPSubList_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData

        Dim Sql As String

        If (DsItems Is Nothing) Then
            DsItems = New CADORecordset
            If Type = "P" Then
                Sql = "Select Value1, Value2, ListId, ClientId from ClientLists where ListType = 'P' and ClientId = " & ClientId
            ElseIf Type = "E" Then
                Sql = "Select Value1, Value2, ListId, ClientId from ClientLists where ListType = 'E' and ClientId = " & ClientId
            Else
                ' Any Type other than P or E falls through to list type D, the only query that
                ' also selects Value3.
                Sql = "Select Value1, Value2, Value3, ListId, ClientId from ClientLists where ListType = 'D' and "
                Sql = Sql & "ClientId = " & ClientId
            End If

            DsItems.Open(Sql, DB)
        Else
            DsItems.MoveNext()
        End If

        ' Setting eArgs.EOF stops the report from fetching, so the recordset is closed once, here.
        If (DsItems.EOF) Then
            eArgs.EOF = True
            DsItems.Close()
        Else
            eArgs.EOF = False
        End If
    End Sub

    Private Sub Detail1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail1.Format

        If (DsItems.EOF) Then
            Exit Sub
        End If

        En1.Text = DsItems.Fields("Value1").value
        En2.Text = DsItems.Fields("Value2").value

        ' Value3 is read only for Type D, since the P and E queries don't select it.
        If Type = "D" Then
            En3.Text = DsItems.Fields("Value3").value
        End If

    End Sub

End Class
