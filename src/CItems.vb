''' <summary>
''' Builds the list once, at construction, from every row of the Items table, ordered by Name. Each
''' row is wrapped in a CItem made from the open recordset. GetItem searches the list in order by
''' ItemId, while GetItemFromList takes a list position. AddItem takes the next ItemId from the
''' table's current maximum and appends the new CItem to the list. DeleteItem deletes the database
''' row and removes the list entry together.
''' </summary>
Public Class CItems
    Inherits CollectionBase
    Public Sub New()
        MyBase.New()
        GetItems()
    End Sub
    Private Sub GetItems()
        'Get all the Items
        Dim RS As New CADORecordset
        Dim Item As CItem
        Dim SQLStr As String
        SQLStr = "Select ItemId, Name, CalendarColor, ItemCode, AttendanceCode, SalesTax, "
        SQLStr = SQLStr & " Duration, CancelFee, MaxSize, MinSize, SalesTaxType, VisibleFlag from Items order by Name"
        RS.Open(SQLStr, DB)
        Do While RS.EOF = False
            Item = New CItem(RS)
            List.Add(Item)
            RS.MoveNext()
        Loop
        RS.Close()
    End Sub
    Public Function GetItem(ByVal Id As Long) As CItem
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List.Item(i).ItemId = Id Then
                ' Returns the first entry with a matching ItemId.
                Return (List.Item(i))
            End If
        Next
        'The Item is not in the List
        Return (Nothing)
    End Function
    Public Function GetItemFromList(ByVal i As Long) As CItem
        Return (List.Item(i))
    End Function
    Public Function AddItem() As CItem
        Dim RS As New CADORecordset
        Dim Item As CItem
        Dim n As Long
        Dim SQLStr As String
        SQLStr = "Select Max(ItemId) from Items"
        RS.Open(SQLStr, DB)
        ' On an empty table, Max returns null, so ids start at 1; if the maximum is 7, the new id
        ' is 8.
        If IsDBNull(RS.Fields(0).Value) Then
            n = 1
        Else
            n = RS.Fields(0).Value + 1
        End If
        RS.Close()
        Item = New CItem(n)
        Me.List.Add(Item)
        Return (Item)
    End Function
    Public Sub DeleteItem(ByVal Id As Long)
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List.Item(i).ItemId = Id Then
                DC.Execute("Delete From Items Where ItemId = " & CStr(List.Item(i).ItemId))
                List.RemoveAt(i)
                ' The loop's upper bound was fixed at the old count, so leaving here keeps it from
                ' indexing past the shortened list.
                Exit For
            End If
        Next
    End Sub
End Class
