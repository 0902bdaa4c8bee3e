''' <summary>
''' Holds a start and an end DateTime, tests whether a moment falls between them, and compares two
''' ranges by value. The parameterless constructor leaves both bounds at DateTime's default value.
''' </summary>
Public Class CDateRange

    Private m_start As DateTime
    Private m_end As DateTime

    Public Sub New(ByVal StartDateTime As DateTime, ByVal EndDateTime As DateTime)
        m_start = StartDateTime
        m_end = EndDateTime
    End Sub

    Public Sub New()
    End Sub

    Public Property StartDateTime() As DateTime
        Get
            Return m_start
        End Get

        Set(ByVal Value As DateTime)
            m_start = Value
        End Set
    End Property

    Public Property EndDateTime() As DateTime
        Get
            Return m_end
        End Get

        Set(ByVal Value As DateTime)
            m_end = Value
        End Set
    End Property

    Public Function Contains(ByVal value As DateTime) As Boolean
        ' Both bounds are inclusive, so a 09:00–10:00 range contains 10:00 itself. If the start is
        ' later than the end, no value is contained.
        If value >= m_start And value <= m_end Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Any object that is not a CDateRange, including Nothing, compares as unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is CDateRange Then
            Return Me.Equals(DirectCast(obj, CDateRange))
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Two ranges are equal only when both their starts and their ends match exactly.
    ''' </summary>
    Public Overloads Function Equals(ByVal other As CDateRange) As Boolean
        Return m_start.Equals(other.m_start) AndAlso m_end.Equals(other.m_end)
    End Function

End Class
