''' <summary>
''' Event data that carries one status or error message as text for InfoTextChanged handlers.
''' </summary>
Public Class InfoTextChangedEventArgs
    Inherits EventArgs
    Private _InfoText As String

    Public Property InfoText As String
        Get
            Return Me._InfoText
        End Get
        Set(ByVal Value As String)
            Me._InfoText = Value
        End Set
    End Property
End Class
