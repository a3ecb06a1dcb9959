' Wraps one analog-input module of a board. The constructor copies the board and module indexes,
' channel count, description and measuring ranges from the driver's module info.
' SetChannelAndRange calls the driver only when the requested channel or range differs from the
' cached selection, and updates that cache only on success. Reset clears the cache, so the next
' SetChannelAndRange always reaches the driver. Each driver call returns its error code to the
' caller, and failures, successful configuration and reset are also reported as text through
' InfoTextChanged.
Imports AISingle.CYNOTEC.Boards

Public Class AnalogInputModule
    ''' <summary>
    ''' Marker for "nothing selected yet"; while a cached index holds it, the matching Is...Changed
    ''' check reports a change, so the driver gets called.
    ''' </summary>
    Private Const _notInitialized As UInt32 = UInt32.MaxValue
    Private _selectedRangeIndex As UInt32 = _notInitialized  ' Selected range
    Private _selectedChannelIndex As UInt32 = _notInitialized    ' Selected channel
    Private ReadOnly _ranges As New List(Of AnalogRange)
    Public ReadOnly Property NumberOfChannels As UInt32
    Public ReadOnly Property Description As String
    Public Event InfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)

    ''' <summary>
    ''' Indexes and channel count are assigned before BuildModuleName because the module name is
    ''' built from them.
    ''' </summary>
    Sub New(boardName As String, boardIndex As UInt32, moduleIndex As UInt32, ByRef generalModuleInfo As GalletecDriver.GALLETECGeneralModuleInfo, ByRef aiModuleInfo As GalletecDriver.ADQAIModuleInfo)
        _BoardIndex = boardIndex
        _ModuleIndex = moduleIndex
        _NumberOfChannels = aiModuleInfo.NumberOfChannels
        _NumberOfRanges = aiModuleInfo.NumberOfRanges
        _Description = generalModuleInfo.ModuleDescription
        BuildModuleName(boardName)
        AddRanges(aiModuleInfo)
    End Sub
    Private Sub AddRanges(ByRef aiModuleInfo As GalletecDriver.ADQAIModuleInfo)
        ' Keeps the driver's order, so a position in _ranges is the same range index that is
        ' passed to the driver.
        For index As Int32 = 0 To aiModuleInfo.NumberOfRanges - 1
            Dim aiRange As GalletecDriver.ADQAIRange = aiModuleInfo.Ranges(index)
            Dim range As New AnalogRange(aiRange.PhysicalUnit, aiRange.DigitalMin, aiRange.DigitalMax, aiRange.PhysicalMin, aiRange.PhysicalMax)
            _ranges.Add(range)
        Next
    End Sub

    Private _moduleName As String
    Public ReadOnly Property ModuleName As String
        Get
            Return _moduleName
        End Get
    End Property

    Private _BoardIndex As UInt32
    Public ReadOnly Property BoardIndex As UInt32
        Get
            Return _BoardIndex
        End Get
    End Property

    Private _ModuleIndex As UInt32
    Public ReadOnly Property ModuleIndex As UInt32
        Get
            Return _ModuleIndex
        End Get
    End Property

    ''' <summary>
    ''' No bounds check here; an index past the list makes the List indexer throw.
    ''' </summary>
    Public Function GetRange(index As UInt32) As AnalogRange
        Return _ranges(index)
    End Function

    Private _selectedRange As AnalogRange
    Public ReadOnly Property SelectedRange As AnalogRange
        Get
            Return _selectedRange
        End Get
    End Property

    Public ReadOnly Property ChannelIndex As UInt32
        Get
            Return _selectedChannelIndex
        End Get
    End Property

    Public Property Factor As Double = 1
    Public Property Offset As Double

    Public Function SetChannelAndRange(channelIndex As UInt32, rangeIndex As UInt32) As UInt32
        Dim galletecError As UInt32 = 0
        ' Skips the driver call when nothing changed, e.g. with channel 2 and range 1 selected,
        ' (2, 1) returns 0 at once, while (2, 3) calls the driver.
        If IsChannelChanged(channelIndex) OrElse IsRangeChanged(rangeIndex) Then
            galletecError = GalletecDriver.galletecAISetChannelAndRange(BoardIndex, ModuleIndex, channelIndex, rangeIndex)
            If galletecError = GalletecErrors.GALLETEC_ERROR_NONE Then
                ' The cache is updated only after the driver succeeds, so a failed call keeps the
                ' old selection and the same request is retried next time.
                SetCurrentChannel(channelIndex)
                SetCurrentRange(rangeIndex)
                UpdateInfoText(String.Format("Board {0}, module {1}, channel {2}, range {3} configured", _BoardIndex, _ModuleIndex, channelIndex, _selectedRange.RangeText))
            Else
                SetFunctionErrorInfo("galletecAISetChannelAndRange", galletecError)
            End If
        End If
        Return galletecError
    End Function

    Public Function ReadSingle(ByRef digitalValue As UInt32) As UInt32
        Dim galletecError As UInt32 = GalletecDriver.galletecReadSingle(BoardIndex, ModuleIndex, digitalValue)
        If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecReadSingle", galletecError)
        End If
        Return galletecError
    End Function

    Public Function Reset() As UInt32
        Dim galletecError As UInt32 = GalletecDriver.galletecResetModule(BoardIndex, ModuleIndex)
        If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecResetModule", galletecError)
        Else
            UpdateInfoText(String.Format("Reset board {0} module {1}", _BoardIndex, _ModuleIndex))
        End If
        ' Cleared even when the reset fails, so the following SetChannelAndRange cannot be skipped
        ' by a stale cache.
        _selectedRangeIndex = _notInitialized
        _selectedChannelIndex = _notInitialized
        Return galletecError
    End Function

    Private Function IsRangeChanged(rangeIndex As UInt32) As Boolean
        Return _selectedRangeIndex = _notInitialized OrElse _selectedRangeIndex <> rangeIndex
    End Function

    Public Sub SetCurrentRange(rangeIndex As UInt32)
        ' An index beyond the list gives Nothing instead of throwing, but the index itself is
        ' still cached.
        _selectedRange = If(rangeIndex < _ranges.Count, _ranges(rangeIndex), Nothing)
        _selectedRangeIndex = rangeIndex
    End Sub

    Private Function IsChannelChanged(channelIndex As UInt32) As Boolean
        Return _selectedChannelIndex = _notInitialized OrElse _selectedChannelIndex <> channelIndex
    End Function

    Public Sub SetCurrentChannel(channelIndex As UInt32)
        _selectedChannelIndex = channelIndex
    End Sub

    Public ReadOnly Property NumberOfRanges As UInt32

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInt32)
        ' The code is shown in hexadecimal, e.g. 255 becomes "0xFF".
        UpdateInfoText($"Function {functionName} returned Error number: 0x{galletecError:X}")
    End Sub

    Private Sub UpdateInfoText(text As String)
        Dim args As New InfoTextChangedEventArgs With {.InfoText = text}
        RaiseOnModuleInfoTextChanged(args)
    End Sub
    ''' <summary>
    ''' Protected so derived classes can raise the event with their own arguments.
    ''' </summary>
    Protected Sub RaiseOnModuleInfoTextChanged(e As InfoTextChangedEventArgs)
        RaiseEvent InfoTextChanged(Me, e)
    End Sub
    
    Private Sub BuildModuleName(boardName As String)
        ' Uses the singular only for exactly one channel, e.g. 1 gives "1 Channel", 4 gives "4
        ' Channels".
        _moduleName = $"{GalletecCommon.GetModelName(boardName)}, Board {BoardIndex}, Module {ModuleIndex}, {NumberOfChannels} {IIf(NumberOfChannels = 1, "Channel", "Channels")}"
    End Sub
End Class
