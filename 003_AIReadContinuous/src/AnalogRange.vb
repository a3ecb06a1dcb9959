' Describes one input range of a module and converts raw digital values to physical values along a
' straight line through the range's two end points. The constructor precomputes the step and
' offset and builds a display text with the unit symbol.
Imports System.Text
Imports AIReadContinuous.CYNOTEC.Boards

Public Class AnalogRange
	Private ReadOnly _physicalOffset As Double
	Private _PhysicalResolution As Double
	Public ReadOnly Property PhysicalResolution As Double
		Get
			Return _PhysicalResolution
		End Get
	End Property

	Private _RangeIndex As UInt32
	Public ReadOnly Property RangeIndex As UInt32
		Get
			Return _RangeIndex
		End Get
	End Property

	Private _UnitSymbol As String
	Public ReadOnly Property UnitSymbol As String
		Get
			Return _UnitSymbol
		End Get
	End Property

	Private _UnitName As String
	Public ReadOnly Property UnitName As String
		Get
			Return _UnitName
		End Get
	End Property

	Private _RangeText As String
	Public ReadOnly Property RangeText As String
		Get
			Return _RangeText
		End Get
	End Property

	Public Sub New(rangeIndex As UInt32, physicalUnit As UInt32, digitalMin As UInt32, digitalMax As UInt32, physicalMin As Double, physicalMax As Double)
		_RangeIndex = rangeIndex
		' Example: digital 0 to 65535 over -10 to 10 gives 20 / 65535, about 0.000305 per step.
		_PhysicalResolution = (physicalMax - physicalMin) / (digitalMax - digitalMin)
		' The offset is the physical value at digital zero; here it is -10 - 0 * step = -10, so
		' DigitalToPhysical(65535) returns 10.
		_physicalOffset = physicalMin - (digitalMin * PhysicalResolution)
		_UnitSymbol = GalletecCommon.GetPhysicalUnitSymbol(physicalUnit)
		_UnitName = GalletecCommon.GetPhysicalUnitName(physicalUnit)
		' Must follow the unit assignments, since GetRangeText reads UnitSymbol and RangeIndex.
		_RangeText = GetRangeText(physicalMin, physicalMax)
	End Sub

	Public Function DigitalToPhysical(digitalValue As UInt32) As Double
		Return (digitalValue * PhysicalResolution) + _physicalOffset
	End Function

	Private Function GetRangeText(physicalMin As Double, physicalMax As Double) As String
		Dim sb = New StringBuilder()
		sb.Append(RangeIndex)
		sb.Append(": ")
		sb.Append(GalletecCommon.FormatPhysicalValue(physicalMin))
		sb.Append(UnitSymbol)
		sb.Append("...")
		sb.Append(GalletecCommon.FormatPhysicalValue(physicalMax))
		sb.Append(UnitSymbol)

		Return sb.ToString()
	End Function
End Class
