''' <summary>
''' Holds one bit position with its single-bit mask, plus two fixed flags saying whether status
''' error and fault recovery are supported there. Two editable flags for those features raise
''' PropertyChanged only when their value actually changes.
''' </summary>
Public Class PortStatusItemViewModel
    Inherits ViewModelBase

    Public Sub New(bitNumber As Integer, statusErrorEnabled As Boolean, faultRecoveryEnabled As Boolean)
        _BitNumber = bitNumber
        ' The mask has only this bit set; for example, bitNumber 5 gives 32. The shift works on a
        ' 32-bit unsigned value, so bit numbers 0 to 31 give distinct masks.
        _BinaryValue = 1UI << bitNumber
        _StatusErrorSupported = statusErrorEnabled
        _FaultRecoverySupported = faultRecoveryEnabled
    End Sub

    ''' <summary>
    ''' Set only in the constructor and exposed through the read-only properties below.
    ''' </summary>
    Private _BitNumber As Integer
    Private _BinaryValue As UInt32
    Private _StatusErrorSupported As Boolean
    Private _FaultRecoverySupported As Boolean
    Public ReadOnly Property BitNumber As Integer
        Get
            Return _BitNumber
        End Get
    End Property
    Public ReadOnly Property BinaryValue As UInt32
        Get
            Return _BinaryValue
        End Get
    End Property
    Public ReadOnly Property StatusErrorSupported As Boolean
        Get
            Return _StatusErrorSupported
        End Get
    End Property
    Public ReadOnly Property FaultRecoverySupported As Boolean
        Get
            Return _FaultRecoverySupported
        End Get
    End Property

    Private _bitStatusError As Boolean
    Public Property BitStatusError As Boolean
        Get
            Return _bitStatusError
        End Get
        Set(value As Boolean)
            If _bitStatusError <> value Then
                _bitStatusError = value
                NotifyPropertyChanged("BitStatusError")
            End If
        End Set
    End Property

    Private _bitFaultRecovery As Boolean
    Public Property BitFaultRecovery As Boolean
        Get
            Return _bitFaultRecovery
        End Get
        Set(value As Boolean)
            If _bitFaultRecovery <> value Then
                _bitFaultRecovery = value
                NotifyPropertyChanged("BitFaultRecovery")
            End If
        End Set
    End Property
End Class
