''' <summary>
''' Holds display state for one bit: a fixed bit number as text plus rising- and falling-edge flags,
''' each of which raises PropertyChanged only when its value actually changes, so bound views
''' refresh without redundant notifications.
''' </summary>
Public Class BitEdgeIndicatorItemViewModel : Inherits ViewModelBase

    Public Sub New(bitNum As Integer)
        ' The number is converted once here, and the property is read-only, so it never changes
        ' afterwards.
        _BitNumber = bitNum.ToString
    End Sub
    Public ReadOnly Property BitNumber As String
        Get
            Return _BitNumber
        End Get
    End Property
    Private _BitNumber As String

    Public Property RisingEdge As Boolean
        Get
            Return _risingEdge
        End Get
        Set(value As Boolean)
            If (_risingEdge <> value) Then
                _risingEdge = value
                NotifyPropertyChanged("RisingEdge")
            End If
        End Set
    End Property
    Private _risingEdge As Boolean

    Public Property FallingEdge As Boolean
        Get
            Return _fallingEdge
        End Get
        Set(value As Boolean)
            If (_fallingEdge <> value) Then
                _fallingEdge = value
                NotifyPropertyChanged("FallingEdge")
            End If
        End Set
    End Property
    Private _fallingEdge As Boolean

End Class
