''' <summary>
''' Event data carrying one line of status or error text.
''' </summary>
Public Class InfoTextChangedEventArgs
    Inherits EventArgs

    Public Sub New()

    End Sub

    Public Property InfoText() As String
End Class
