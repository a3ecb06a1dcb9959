''' <summary>
''' Carries one line of status or error text to event handlers.
''' </summary>
Public Class InfoTextChangedEventArgs
	Inherits EventArgs
	Public Property InfoText() As String
End Class
