Imports System.Text

''' <summary>
''' Maps the digital samples of one measuring range linearly onto physical values, and labels the
''' range.
''' </summary>
Public Class AnalogRange

#Region " Class members "

    '' Private members
    Private ReadOnly _physicalOffset As Double

#End Region

#Region " Auto implemented properties "

    Public ReadOnly Property PhysicalResolution As Double

    Public ReadOnly Property RangeIndex As UInteger

    Public ReadOnly Property UnitSymbol As String

    Public ReadOnly Property UnitName As String

    Public ReadOnly Property RangeText As String

#End Region

#Region " Class constructor "

    ''' <summary>
    ''' The constructor of the AnalogRange.
    ''' </summary>
    ''' <param name="rangeIndex">Range index.</param>
    ''' <param name="physicalUnit">The physical unit used as measurement of a channel sample values range.</param>
    ''' <param name="digitalMin">The digital value of physicalMin. Also written as "A".</param>
    ''' <param name="digitalMax">The digital value of physicalMax.</param>
    ''' <param name="physicalMin">The min value in the physical range. Also written as "B".</param>
    ''' <param name="physicalMax">The max value in the physical range.</param>
    Public Sub New(rangeIndex As UInteger, physicalUnit As UInteger, digitalMin As UInteger, digitalMax As UInteger, physicalMin As Double, physicalMax As Double)

        _RangeIndex = rangeIndex

        ' digitalMax must be greater than digitalMin; equal values give a zero divisor. For
        ' -10..10 over 0..65535 this is 20 / 65535, about 0.000305 per step.
        _PhysicalResolution = (physicalMax - physicalMin) / (digitalMax - digitalMin)

        '' Derived from the two-point formula
        _physicalOffset = physicalMin - (digitalMin * PhysicalResolution)

        _UnitSymbol = GalletecCommon.GetPhysicalUnitSymbol(physicalUnit)

        _UnitName = GalletecCommon.GetPhysicalUnitName(physicalUnit)

        ' Must run after RangeIndex and UnitSymbol are set, because GetRangeText reads both.
        _RangeText = GetRangeText(physicalMin, physicalMax)

    End Sub

#End Region

#Region " Public methods "

    ''' <summary>
    ''' Translates a digital sample to a physical value.
    ''' </summary>
    ''' <returns>Physical value of digitalValue.</returns>
    Public Function DigitalToPhysical(digitalValue As UInteger) As Double
        ' Computed in Double. With -10..10 over 0..65535 the offset is -10, and digital 32768
        ' gives about 0.00015.
        Return (digitalValue * PhysicalResolution) + _physicalOffset
    End Function

#End Region


#Region " Private methods "

    ''' <summary>
    ''' Returns an initial textual presentation of the instance.
    ''' </summary>
    ''' <param name="physicalMin">The min value in the physical range. Also written as "B".</param>
    ''' <param name="physicalMax">The max value in the physical range. Also written as "A".</param>
    Private Function GetRangeText(physicalMin As Double, physicalMax As Double) As String
        ' Builds "<index>: <min><unit>...<max><unit>", with both limits formatted by GalletecCommon.
        Dim sb As New StringBuilder()
        sb.Append(RangeIndex)
        sb.Append(": ")
        sb.Append(GalletecCommon.FormatPhysicalValue(physicalMin))
        sb.Append(UnitSymbol)
        sb.Append("...")
        sb.Append(GalletecCommon.FormatPhysicalValue(physicalMax))
        sb.Append(UnitSymbol)

        Return sb.ToString()
    End Function

#End Region

End Class
