''' <summary>
''' Converts raw digital readings into physical values with a linear scale, and keeps the unit and
''' display texts for that range. The constructor finds the slope and offset from the two endpoint
''' pairs. It then looks up the unit symbol and name, and builds the range text. DigitalToPhysical
''' applies value × PhysicalResolution + offset.
''' </summary>
Public Class AnalogRange
    Private ReadOnly _physicalOffset As Double

    Public Sub New(ByVal physicalUnit As UInteger, _
                   ByVal digitalMin As UInteger, ByVal digitalMax As UInteger, _
                   ByVal physicalMin As Double, ByVal physicalMax As Double)

        ' Physical units per digital step. For example, digital 0..65535 over −10..10 gives 20 /
        ' 65535, about 0.000305 per step.
        _PhysicalResolution = (physicalMax - physicalMin) / (digitalMax - digitalMin)

        ' Chosen so that digitalMin maps exactly to physicalMin. In the example the offset is −10
        ' − 0 = −10, so digital 65535 gives 20 − 10 = 10.
        _physicalOffset = physicalMin - digitalMin * PhysicalResolution

        UnitSymbol = GalletecCommon.GetPhysicalUnitSymbol(physicalUnit)
        UnitName = GalletecCommon.GetPhysicalUnitName(physicalUnit)

        ' This must run after UnitSymbol is set, because the text appends the symbol to both ends,
        ' e.g. "min V...max V".
        SetRangeUnitTexts(physicalMin, physicalMax)
    End Sub


    Public ReadOnly Property PhysicalResolution As Double
    Public Function DigitalToPhysical(ByVal digitalValue As UInteger) As Double
        Return digitalValue * PhysicalResolution + _physicalOffset
    End Function

    Private Sub SetRangeUnitTexts(ByVal physicalMin As Double, ByVal physicalMax As Double)
        Dim builder As New System.Text.StringBuilder
        builder.Append(GalletecCommon.FormatPhysicalValue(physicalMin))
        builder.Append(UnitSymbol)
        builder.Append("...")
        builder.Append(GalletecCommon.FormatPhysicalValue(physicalMax))
        builder.Append(UnitSymbol)
        RangeText = builder.ToString
    End Sub

    Public Property RangeText As String

    Public Property UnitSymbol As String

    Public Property UnitName As String
End Class
