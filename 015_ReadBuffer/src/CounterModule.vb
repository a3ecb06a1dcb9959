' Describes a counter module and turns user choices into one driver configuration call. The
' constructor keeps only the clock sources the module reports from a fixed pair of candidates. It
' also sets the start value to the largest count the counter width allows. ConfigureModule turns
' the chosen indices into driver codes and calls galletecCNTRConfig. It then either reports the
' error through ErrorTextChanged or stores the new selection, so the Selected properties change
' only after a call the driver accepted.
Option Explicit On
Option Strict On

Imports ReadBuffer.CYNOTEC.Boards

''' <summary>
''' Counter input module. Clock source and mode are chosen by index into ClockSourceValues and
''' GalletecCommon.Counter8254Modes.
''' </summary>
Public Class CounterModule
    Inherits InputModule

    ''' <summary>
    ''' The order follows the AddClockSourceItem calls, with External first. Callers pass an index
    ''' into this list to ConfigureModule.
    ''' </summary>
    Private ReadOnly _ClockSourceValues As List(Of ClockSourceItem)
    Private _selectedClockSourceIndex As UInt32
    Private _selectedCounterModeIndex As UInt32
    Private _selectedStartValue As UInt32

    Public Sub New(boardName As String, boardIndex As UInt32, moduleIndex As UInt32,
                   ByRef generalInfo As GalletecDriver.GALLETECGeneralModuleInfo, ByRef cntrModuleInfo As GalletecDriver.ADQCNTRModuleInfo)
        MyBase.New(boardName, boardIndex, moduleIndex, generalInfo)
        _ClockSourceValues = New List(Of ClockSourceItem)
        SetClockSourceValues(cntrModuleInfo.ClockSources)
        _selectedStartValue = GetMaxStartValue(cntrModuleInfo.WidthBits)
        _moduleName = GetModuleName()
    End Sub

    Private Function GetModuleName() As String
        Return $"{ModelName}, Board {BoardIndex}, Module {ModuleIndex}, Type {GalletecCommon.GetModuleTypeName(ModuleType)}, " &
            $"{GalletecCommon.GetClockTypeName(ClockType)} clock, max. {GalletecCommon.FormatFrequency(MaxfrequencyHz)}"
    End Function

    Private Function GetMaxStartValue(counterWidthBits As UInt32) As UInt32
        Dim startValue As UInt32
        ' Widths of 32 and above return UInt32.MaxValue directly, because 2^32 does not fit in
        ' UInt32 and the conversion below would overflow. Below that, 2 ^ width is a Double: width
        ' 16 gives 65536, minus 1 gives 65535, and width 0 gives 0.
        If counterWidthBits >= 32 Then
            startValue = UInt32.MaxValue
        Else
            startValue = CType(2 ^ CInt(counterWidthBits), UInt32) - 1UI
        End If
        Return startValue
    End Function

    Public ReadOnly Property ClockSourceValues As List(Of ClockSourceItem)
        Get
            Return _ClockSourceValues
        End Get
    End Property

    Private Sub SetClockSourceValues(clockSources As UInt32)
        ' Only External and Internal 10 MHz are offered. If the module reports neither, the list
        ' stays empty and ConfigureModule throws on the index lookup.
        AddClockSourceItem(clockSources, GalletecConstants.GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL)
        AddClockSourceItem(clockSources, GalletecConstants.GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ)
    End Sub

    Private Sub AddClockSourceItem(clockSources As UInt32, clockSourceConstant As UInt32)
        If (clockSources And clockSourceConstant) = clockSourceConstant Then
            ClockSourceValues.Add(New ClockSourceItem(clockSourceConstant, GalletecCommon.GetCounterClockSourceName(clockSourceConstant)))
        End If
    End Sub

    Public ReadOnly Property SelectedClockSourceIndex As UInt32
        Get
            Return _selectedClockSourceIndex
        End Get
    End Property

    Public ReadOnly Property SelectedCounterModeIndex As UInt32
        Get
            Return _selectedCounterModeIndex
        End Get
    End Property

    Public ReadOnly Property SelectedStartValue As UInt32
        Get
            Return _selectedStartValue
        End Get
    End Property

    Public Function ConfigureModule(clockSourceIndex As Integer, counterModeIndex As Integer, startValue As UInt32) As UInt32
        ' Both lookups run before the driver call, so an out-of-range index throws and leaves the
        ' current selection untouched. Mode index n maps to &H6000n, for example 3 to
        ' GALLETEC_CNTR_8254_MODE_3.
        Dim clockSourceValue = ClockSourceValues(clockSourceIndex).ClockSourceValue
        Dim counterModeValue = GalletecCommon.Counter8254Modes(counterModeIndex)
        Dim errorCode = GalletecDriver.galletecCNTRConfig(BoardIndex, ModuleIndex, clockSourceValue, counterModeValue, startValue)
        If errorCode <> GalletecErrors.GALLETEC_ERROR_NONE Then
            ' Notify the caller about the error.
            ErrorTextChanged("galletecCNTRConfig", errorCode)
        ElseIf errorCode = GalletecErrors.GALLETEC_ERROR_NONE Then
            ' Set the configuration values.
            _selectedClockSourceIndex = CType(clockSourceIndex, UInt32)
            _selectedCounterModeIndex = CType(counterModeIndex, UInt32)
            _selectedStartValue = startValue
        End If
        Return errorCode
    End Function

End Class
