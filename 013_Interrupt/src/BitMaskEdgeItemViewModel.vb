''' <summary>
''' Holds the edge selection for one bit of a mask: the bit number as text, fixed at construction,
''' and two independent rising and falling flags that notify bound views only on a real change.
''' </summary>
Public Class BitMaskEdgeItemViewModel : Inherits ViewModelBase
    Public Sub New(bitNum As Integer)
        _BitNumber = bitNum.ToString
    End Sub
    Public ReadOnly Property BitNumber As String
        Get
            Return _BitNumber
        End Get
    End Property
    Private _BitNumber As String

    Public Property BitRisingEdge As Boolean
        Get
            Return _bitRisingEdge
        End Get
        Set(value As Boolean)
            ' Skipping equal values avoids change notifications when a binding writes back the
            ' same state.
            If (_bitRisingEdge <> value) Then
                _bitRisingEdge = value
                NotifyPropertyChanged("BitRisingEdge")
            End If
        End Set
    End Property
    Private _bitRisingEdge As Boolean

    Public Property BitFallingEdge As Boolean
        Get
            Return _bitFallingEdge
        End Get
        Set(value As Boolean)
            If (_bitFallingEdge <> value) Then
                _bitFallingEdge = value
                NotifyPropertyChanged("BitFallingEdge")
            End If
        End Set
    End Property
    Private _bitFallingEdge As Boolean

End Class
