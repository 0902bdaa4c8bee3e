Public Class CFields
    Public Property Value As Object
    Public Count As Short
    Public Name As String
    Public FieldType As Type
    Public AllowDBNull As Boolean

    Public Function Length() As Long
        ' A DBNull value has length 0.
        If IsDBNull(Value) Then
            Return 0
        Else
            Return Value.length
        End If
    End Function

    ''' <summary>
    ''' Returns the value as an SQL literal: numbers (with a decimal point) and booleans unquoted, dates
    ''' between # marks (month first), other types in single quotes (a quote doubled), and null as Null.
    ''' </summary>
    Public Function ValueType() As String
        Select Case FieldType.ToString
            Case "System.Double", "System.Int32", "System.Int16", "System.Boolean"
                If IsDBNull(Value) Then
                    Return "Null"
                Else
                    Return Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
                End If
            Case "System.DateTime"
                If IsDBNull(Value) Then
                    Return "Null"
                Else
                    Return Format(Value, "\#MM\/dd\/yyyy HH\:mm\:ss\#")
                End If
            Case Else
                ' For text that disallows null, both null and an empty string become a
                ' single-space literal.
                If IsDBNull(Value) And AllowDBNull = False Then
                    Return "' '"
                ElseIf IsDBNull(Value) And AllowDBNull = True Then
                    Return "Null"
                ElseIf Len(Value) = 0 And AllowDBNull = False Then
                    Return "' '"
                Else
                    Return "'" & Replace(Value, "'", "''") & "'"
                End If
        End Select
    End Function
End Class
