''' <summary>
''' Event data that carries one read-only text string, set only by the constructor.
''' </summary>
Public Class InfoTextChangedEventArgs

    Inherits EventArgs


    Public Sub New(infoText As String)
        _InfoText = infoText
    End Sub

    Private _InfoText As String
    Public ReadOnly Property InfoText As String
        Get
            Return _InfoText
        End Get
    End Property
End Class
