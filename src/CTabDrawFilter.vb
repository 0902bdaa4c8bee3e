' A UI element creation filter that turns on text wrapping in tab headers after their child
' elements are built. BeforeCreateChildElements returns False, so the default child creation still
' runs.
Imports Infragistics.Win.UltraWinTabs

Public Class CTabDrawFilter
    Implements Infragistics.Win.IUIElementCreationFilter

    Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
        If TypeOf parent Is TabItemUIElement Then
            Dim headerElement As TabItemUIElement = CType(parent, TabItemUIElement)
            ' Any exception from setting WrapText is swallowed, which leaves that header unwrapped
            ' instead of interrupting layout.
            Try
                headerElement.WrapText = True
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
        Return False
    End Function
End Class
