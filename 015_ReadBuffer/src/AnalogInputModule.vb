' Wraps one analog input module of a board. The constructor copies the driver's channel count and
' range table into AnalogRange objects and starts with range 0 selected. ConfigureModule asks the
' driver to switch channel and range, and it updates the selection only when the driver reports no
' error, so the selection shows the last combination the driver accepted.
Imports ReadBuffer.CYNOTEC.Boards

Public Class AnalogInputModule
    Inherits InputModule

    Private ReadOnly _ranges As List(Of AnalogRange)
    Private ReadOnly _NumberOfChannels As UInt32
    Private _selectedRange As AnalogRange
    ''' <summary>
    ''' Both selected indices stay zero until ConfigureModule succeeds, which matches the range the
    ''' constructor picks.
    ''' </summary>
    Private _selectedChannelIndex As UInt32
    Private _selectedRangeIndex As UInt32
    Private ReadOnly _NumberOfRanges As UInt32

    Public Sub New(boardName As String, boardIndex As UInt32, moduleIndex As UInt32,
                   ByRef generalInfo As GalletecDriver.GALLETECGeneralModuleInfo, ByRef aiModuleInfo As GalletecDriver.ADQAIModuleInfo)
        MyBase.New(boardName, boardIndex, moduleIndex, generalInfo)
        _ranges = New List(Of AnalogRange)
        _NumberOfChannels = aiModuleInfo.NumberOfChannels
        _NumberOfRanges = aiModuleInfo.NumberOfRanges
        AddRanges(aiModuleInfo)
        ' The driver must report at least one range. With none, indexing 0 throws and construction
        ' fails.
        _selectedRange = _ranges(0)
        ' The name is built last because it includes NumberOfChannels, which must already be set.
        _moduleName = GetModuleName()
    End Sub

    Private Sub AddRanges(ByRef aiModuleInfo As GalletecDriver.ADQAIModuleInfo)
        For i = 0 To aiModuleInfo.NumberOfRanges - 1
            Dim range = aiModuleInfo.Ranges(i)
            ' The driver's order is kept. ConfigureModule relies on this when it looks up this
            ' list with the same range index it passed to the driver.
            Dim analogRange = New AnalogRange(range.PhysicalUnit, range.DigitalMin, range.DigitalMax,
                                              range.PhysicalMin, range.PhysicalMax)
            _ranges.Add(analogRange)
        Next
    End Sub

    Private Function GetModuleName() As String
        ' Gives text such as "GALLETEC-12, Board 0, Module 2, Type AI, 1 Channel, Hardware clock,
        ' max. 100kHz"; the channel word is singular only for exactly one channel.
        Return $"{ModelName}, Board {BoardIndex}, Module {ModuleIndex}, Type {GalletecCommon.GetModuleTypeName(ModuleType)}, " &
            $"{NumberOfChannels} {If(NumberOfChannels = 1, "Channel", "Channels")}, {GalletecCommon.GetClockTypeName(ClockType)} clock, max. {GalletecCommon.FormatFrequency(MaxfrequencyHz)}"
    End Function

    Public ReadOnly Property NumberOfChannels As UInt32
        Get
            Return _NumberOfChannels
        End Get
    End Property

    Public Function GetRange(index As Integer) As AnalogRange
        Return _ranges(index)
    End Function

    Public ReadOnly Property SelectedRange As AnalogRange
        Get
            Return _selectedRange
        End Get
    End Property

    Public ReadOnly Property SelectedChannelIndex As UInt32
        Get
            Return _selectedChannelIndex
        End Get
    End Property

    Public ReadOnly Property SelectedRangeIndex As UInt32
        Get
            Return _selectedRangeIndex
        End Get
    End Property

    Public ReadOnly Property NumberOfRanges As UInt32
        Get
            Return _NumberOfRanges
        End Get
    End Property

    Public Function ConfigureModule(channelIndex As UInt32, rangeIndex As UInt32) As UInt32
        ' The code goes back to the caller unchanged and is not reported here. A failed call
        ' leaves the previous selection in place.
        Dim errorCode = GalletecDriver.galletecAISetChannelAndRange(BoardIndex, ModuleIndex, channelIndex, rangeIndex)
        If errorCode = GalletecErrors.GALLETEC_ERROR_NONE Then
            _selectedChannelIndex = channelIndex
            _selectedRangeIndex = rangeIndex
            _selectedRange = _ranges(CInt(rangeIndex))
        End If
        Return errorCode
    End Function

End Class
