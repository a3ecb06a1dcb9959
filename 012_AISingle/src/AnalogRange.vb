Imports System.Text
Imports AISingle.CYNOTEC.Boards

''' <summary>
''' Turns raw unsigned readings into physical values with a straight-line map fixed at construction,
''' and builds a label for the physical range.
''' </summary>
Public Class AnalogRange
    Private ReadOnly _physicalResolution As Double
    Private ReadOnly _physicalOffset As Double
    Private _RangeText As String
    Private _UnitSymbol As String

    Public Sub New(PhysicalUnit As UInteger, DigitalMin As UInteger, DigitalMax As UInteger, PhysicalMin As Double, PhysicalMax As Double)
        ' Linear map from digital to physical. For 0..65535 over -10..10 V, resolution is 20/65535
        ' and offset is -10, so 32768 gives about 0.00015 V.
        _physicalResolution = (PhysicalMax - PhysicalMin) / (DigitalMax - DigitalMin)
        _physicalOffset = PhysicalMin - DigitalMin * _physicalResolution
        ' Must be set before GetRangeText, which appends UnitSymbol.
        _UnitSymbol = GalletecCommon.GetPhysicalUnitSymbol(PhysicalUnit)
        _RangeText = GetRangeText(PhysicalMin, PhysicalMax)
    End Sub

    Public ReadOnly Property RangeText() As String
        Get
            Return _RangeText
        End Get
    End Property

    Public ReadOnly Property UnitSymbol() As String
        Get
            Return _UnitSymbol
        End Get
    End Property

    Public Function DigitalToPhysical(digitalValue As UInteger) As Double
        ' With the -10..10 V example, 0 gives -10 and 65535 gives 10.
        Return digitalValue * _physicalResolution + _physicalOffset
    End Function

    Private Function GetRangeText(physicalMin As Double, physicalMax As Double) As String
        Dim range = New StringBuilder()
        range.Append(FormatPhysicalValue(physicalMin))
        ' Each bound is followed by the unit symbol and the two are joined by "...", so -10..10
        ' with symbol "V" gives "-10V...10V".
        range.Append(UnitSymbol)
        range.Append("...")
        range.Append(FormatPhysicalValue(physicalMax))
        range.Append(UnitSymbol)
        Return range.ToString()
    End Function

    Private Function FormatPhysicalValue(physicalValue As Double) As String
        ' "0.##" keeps at most two decimals and drops trailing zeros; {1} takes the metric prefix.
        Const numberFormat As String = "{0:0.##}{1}"
        Dim result As String
        Dim physicalValueAbs As Double = Math.Abs(physicalValue)
        ' Exact zero prints "0" with no prefix. Otherwise -0.0005 gives "-500µ", 0.25 gives "250m"
        ' and 12.3456 gives "12.35".
        If (physicalValueAbs = 0) Then
            result = "0"
        ElseIf (physicalValueAbs < 0.001) Then
            result = (String.Format(numberFormat, physicalValue * 1000000, "µ"))
        ElseIf (physicalValueAbs < 1.0) Then
            result = (String.Format(numberFormat, physicalValue * 1000, "m"))
        Else
            ' Values of 1 or more never get a prefix, so 1500 prints as "1500".
            result = (String.Format(numberFormat, Math.Round(physicalValue, 6), ""))
        End If
        Return result
    End Function
End Class
