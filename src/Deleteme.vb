''' <summary>
''' This part has no members; the form is defined by its designer part.
''' </summary>
Public Class Deleteme

End Class
