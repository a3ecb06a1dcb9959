''' <summary>
''' One output range of an AO module: converts between physical and digital values, checks an
''' entry against the range, and keeps the digital value last written in it.
''' </summary>
Public Class AoRange

    Private ReadOnly _physicalResolution As Double
    Private ReadOnly _digitalOffset As Double

    Public Sub New(rangeIndex As UInteger, digitalMin As UInteger, digitalMax As UInteger, physicalUnit As UInteger, physicalMin As Double, physicalMax As Double)
        Me.RangeIndex = rangeIndex
        Me.DigitalMin = digitalMin
        Me.DigitalMax = digitalMax
        Me.PhysicalMin = physicalMin
        Me.PhysicalMax = physicalMax
        UnitSymbol = GalletecCommon.GetPhysicalUnitSymbol(physicalUnit)
        RangeText = GalletecCommon.FormatPhysicalValue(physicalMin) & UnitSymbol & "..." &
                    GalletecCommon.FormatPhysicalValue(physicalMax) & UnitSymbol

        ' -10..10 over 0..65535 gives a resolution of 20/65535 and an offset of 32767.5.
        _physicalResolution = (physicalMax - physicalMin) / (CDbl(digitalMax) - digitalMin)
        _digitalOffset = digitalMin - physicalMin / _physicalResolution

        ' A reset outputs 0: the range starts at that value, or at its end nearest to 0.
        CurrentDigitalValue = PhysicalToDigital(Math.Min(Math.Max(0.0, physicalMin), physicalMax))
    End Sub

    Public ReadOnly Property RangeIndex As UInteger
    Public ReadOnly Property DigitalMin As UInteger
    Public ReadOnly Property DigitalMax As UInteger
    Public ReadOnly Property PhysicalMin As Double
    Public ReadOnly Property PhysicalMax As Double
    Public ReadOnly Property UnitSymbol As String
    Public ReadOnly Property RangeText As String

    ''' <summary>
    ''' The digital value last written in this range.
    ''' </summary>
    Public Property CurrentDigitalValue As UInteger

    ''' <summary>
    ''' The nearest digital value; physicalValue must lie within the range.
    ''' </summary>
    Public Function PhysicalToDigital(physicalValue As Double) As UInteger
        Return CUInt(Math.Round(physicalValue / _physicalResolution + _digitalOffset))
    End Function

    Public Function DigitalToPhysical(digitalValue As UInteger) As Double
        Return (digitalValue - _digitalOffset) * _physicalResolution
    End Function

    ''' <summary>
    ''' Nothing when the value lies within the range, else the message to show.
    ''' </summary>
    Public Function ValidatePhysicalValue(physicalValue As Double) As String
        If physicalValue < PhysicalMin OrElse physicalValue > PhysicalMax Then
            Return $"The value must be between {PhysicalMin} and {PhysicalMax}"
        End If
        Return Nothing
    End Function

    Public Function ValidateDigitalValue(digitalValue As UInteger) As String
        If digitalValue < DigitalMin OrElse digitalValue > DigitalMax Then
            Return $"The value must be between {DigitalMin} and {DigitalMax}"
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The range combo box shows this text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return RangeText
    End Function

End Class
