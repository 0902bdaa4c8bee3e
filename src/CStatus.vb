''' <summary>
''' Pairs display text with a short value; ToString returns the text for list controls.
''' </summary>
Public Class CStatus
	Public Text As String
	Public Value As Short
	Overrides Function ToString() As String
		
		ToString = Text
		
	End Function
	
	
	Sub New(ByVal T As String, ByVal V As Short)
		
		Text = T
		Value = V
		
	End Sub
End Class
