Imports Counter8254.CYNOTEC.Boards

''' <summary>
''' One counter of an 8254 counter module: its configuration, reading and reset through the driver.
''' </summary>
Public Class CounterModule

#Region "Member Variables"
    Private ReadOnly _boardIndex As UInteger
    Private ReadOnly _moduleIndex As UInteger
    Private ReadOnly _counterMaxValue As UInteger
    Private ReadOnly _clockSourceValues As New List(Of UInteger)
#End Region

#Region "Constructors"
    Sub New(boardIndex As UInteger, moduleIndex As UInteger, widthBits As UInteger, clockSources As UInteger)
        _boardIndex = boardIndex
        _moduleIndex = moduleIndex
        ' The largest start value the counter holds, for example 65535 for 16 bits.
        _counterMaxValue = If(widthBits >= 32, UInteger.MaxValue, CUInt(2 ^ widthBits) - 1UI)
        ' A clock source is offered when its whole constant, group bits included, is set in the mask.
        For Each clockSource As UInteger In {GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL,
                                             GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ,
                                             GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ}
            If (clockSources And clockSource) = clockSource Then
                _clockSourceValues.Add(clockSource)
            End If
        Next
        ' A module whose mask offers none of them counts at its default clock.
        If _clockSourceValues.Count = 0 Then
            _clockSourceValues.Add(GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT)
        End If
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property ModuleIndex As UInteger
        Get
            Return _moduleIndex
        End Get
    End Property

    Public ReadOnly Property CounterMaxValue As UInteger
        Get
            Return _counterMaxValue
        End Get
    End Property

    Public ReadOnly Property ClockSourceValues As List(Of UInteger)
        Get
            Return _clockSourceValues
        End Get
    End Property
#End Region

#Region "Member Functions"
    Public Function Config(clockSource As UInteger, counterMode As UInteger, startValue As UInteger) As UInteger
        Return GalletecDriver.galletecCNTRConfig(_boardIndex, _moduleIndex, clockSource, counterMode, startValue)
    End Function

    Public Function ReadSingle(ByRef value As UInteger) As UInteger
        Return GalletecDriver.galletecReadSingle(_boardIndex, _moduleIndex, value)
    End Function

    Public Function Reset() As UInteger
        Return GalletecDriver.galletecResetModule(_boardIndex, _moduleIndex)
    End Function
#End Region

End Class
