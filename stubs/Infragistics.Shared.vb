' Stand-in for Infragistics.Shared: the chain of property-change notices that the schedule's CalendarInfoChanged
' event carries. Written from this program's calls; not the vendor's code.
Namespace Infragistics.[Shared]

    ' One notice: Source changed its property PropId; Trigger is the notice (from a contained object) that caused it.
    Public Class PropChangeInfo
        Public ReadOnly Property Source As Object
        Public ReadOnly Property PropId As Object
        Public ReadOnly Property Trigger As PropChangeInfo

        Public Sub New(source As Object, propId As Object, Optional trigger As PropChangeInfo = Nothing)
            Me.Source = source
            Me.PropId = propId
            Me.Trigger = trigger
        End Sub

        Public Function FindSource(type As Type) As Object
            Dim p = Me
            While p IsNot Nothing
                If p.Source IsNot Nothing AndAlso type.IsInstanceOfType(p.Source) Then Return p.Source
                p = p.Trigger
            End While
            Return Nothing
        End Function

        Public Function FindTrigger(source As Object) As PropChangeInfo
            Dim p = Me
            While p IsNot Nothing
                If p.Source Is source Then Return p
                p = p.Trigger
            End While
            Return Nothing
        End Function
    End Class

End Namespace
