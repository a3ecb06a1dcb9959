''' <summary>
''' Event data carrying one status or error message, which ModuleLocator raises for failed driver
''' calls and rejected modules.
''' </summary>
Public Class InfoTextChangedEventArgs
    Inherits EventArgs

    Private _InfoText As String

    Public Property InfoText() As String
        Get
            Return _InfoText
        End Get
        Set(ByVal Value As String)
            _InfoText = Value
        End Set
    End Property


End Class
