''' <summary>
''' Tracks the ARGB calendar colours already given to practitioners and items so that a free one can
''' be offered. The constructor loads every CalendarColor value from the Practitioner and Items
''' tables into the list, keeping duplicates. GetNextColor then walks the fixed palette CS and
''' returns the first entry whose ARGB value is not in that cached list. IsColorInUse ignores the
''' cache and queries both tables directly.
''' </summary>
Public Class CColors
    Inherits CollectionBase

    ''' <summary>
    ''' Palette order is the order GetNextColor offers colours, so reordering changes which colour a
    ''' new record receives.
    ''' </summary>
    Private CS() As Color = New Color() {Color.Blue, Color.Yellow, Color.Red, _
        Color.Green, Color.Aquamarine, Color.Goldenrod, Color.Khaki, Color.Purple, _
        Color.Olive, Color.Orange, Color.Orchid, Color.SlateBlue, Color.Tan, _
        Color.Thistle, Color.Turquoise, Color.Violet, Color.YellowGreen, _
        Color.SlateGray, Color.Brown, Color.DarkSeaGreen, Color.Tomato, _
        Color.Chartreuse, Color.BlueViolet, Color.Crimson, Color.Chocolate, _
        Color.CornflowerBlue, Color.DarkMagenta, Color.BurlyWood, _
        Color.LemonChiffon, Color.DeepPink, Color.Silver}

    Public Sub New()
        Dim DSColor As New CADORecordset()
        Dim SQL As String

        SQL = "Select CalendarColor from Practitioner"
        DSColor.Open(SQL, DB)
        While Not DSColor.EOF
            List.Add(DSColor.Fields(0).Value)
            DSColor.MoveNext()
        End While
        DSColor.Close()
        SQL = "Select CalendarColor from Items"
        DSColor.Open(SQL, DB)
        While Not DSColor.EOF
            List.Add(DSColor.Fields(0).Value)
            DSColor.MoveNext()
        End While
        DSColor.Close()

    End Sub

    Public Function GetNextColor() As Color
        Dim i As Integer = 0

        ' Every palette entry, the last included, is offered in order.
        For i = 0 To CS.Length - 1
            ' The match is on the packed ARGB integer, the same form CItem.Save writes and
            ' IsColorInUse queries.
            If List.Contains(CS(i).ToArgb) = True Then
            Else
                Return CS(i)
            End If
        Next
        ' Once every palette colour is taken, Blue is returned again, so colours start to repeat.
        Return Color.Blue
    End Function

    ''' <summary>
    ''' ListType "P" excludes the practitioner whose code is Id, and "I" excludes the item whose
    ''' ItemId is Id, so the record being edited does not count against itself. Any other value
    ''' checks both tables with no exclusion.
    ''' </summary>
    Public Function IsColorInUse(ByVal C As Color, ByVal Id As Long, ByVal ListType As String) As Boolean
        Dim RCColors As New CADORecordset
        Dim SQL As String

        SQL = "Select CalendarColor from Practitioner Where CalendarColor = "
        SQL = SQL & C.ToArgb.ToString
        If ListType = "P" Then
            SQL = SQL & " and Practitioner_Code <> " & Id.ToString
        End If
        SQL = SQL & " union all Select CalendarColor from "
        SQL = SQL & "Items where CalendarColor = " & C.ToArgb.ToString
        If ListType = "I" Then
            SQL = SQL & " and ItemId <> " & Id.ToString
        End If
        RCColors.Open(SQL, DB)
        ' A row from either half of the union means some other record already uses the colour.
        If RCColors.EOF Then
            IsColorInUse = False
        Else
            IsColorInUse = True
        End If
        RCColors.Close()
    End Function

End Class
