''' <summary>
''' Immutable pair of a counter clock source code and its display name. CounterModule builds one per
''' offered source and selects it by list index.
''' </summary>
Public Class ClockSourceItem
  Private ReadOnly _ClockSourceValue As UInt32
  Private ReadOnly _ClockSourceName As String

  Public Sub New(ClockSourceValue As UInt32, ClockSourceName As String)
    _ClockSourceValue = ClockSourceValue
    _ClockSourceName = ClockSourceName
  End Sub

  Public ReadOnly Property ClockSourceValue As UInt32
    Get
      Return _ClockSourceValue
    End Get
  End Property

  Public ReadOnly Property ClockSourceName As String
    Get
      Return _ClockSourceName
    End Get
  End Property
End Class
