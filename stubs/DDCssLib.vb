' Stand-in for DataDynamics' DDCssLib: the named style-sheet rules a report's designer code adds to its
' StyleSheet. The rules are kept as given; nothing applies them. Written from this program's calls; not the
' vendor's code.
Namespace DDCssLib

    Public Class StyleSheetRule
        Public ReadOnly Property Css As String
        Public ReadOnly Property Name As String
        Public ReadOnly Property ParentName As String

        Public Sub New(css As String, name As String)
            Me.New(css, name, "")
        End Sub

        Public Sub New(css As String, name As String, parentName As String)
            _Css = css : _Name = name : _ParentName = parentName
        End Sub
    End Class

End Namespace
