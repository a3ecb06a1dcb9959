' Drives one analog input module through GalletecDriver. At construction it builds the range list
' and trigger info. It turns ChannelSettings into the driver's channel list and runs a continuous
' read on a BackgroundWorker. Callers run UpdateChannelList, then InitAcquisition, then
' StartAcquisition, and InitAcquisition sizes the buffers from the actual sample frequency the
' driver reports. The worker reads raw values into the pinned _frames array and scales them into
' one of two double buffers, swapping buffers only when a consumer has set RequestFramesToDisplay.
' State changes reach listeners as ModulePropertyChanged and ModuleInfoTextChanged events.
Imports System.ComponentModel
Imports AIReadContinuous.CYNOTEC.Boards

Public Class AnalogInputModule
	''' <summary>
	''' Target number of read batches per second; with an actual frequency of 1000 Hz a batch is at
	''' most 100 frames.
	''' </summary>
	Private Const _notificationsPerSecond As Integer = 10
	Private ReadOnly _maxFrequencyHz As Double
	Private _channelList() As GalletecDriver.ADQAIChannel
	Private _worker As BackgroundWorker
	''' <summary>
	''' Frames requested per driver read, and so per batch handed to ProcessAcquiredFrames; set in
	''' ConfigureModule.
	''' </summary>
	Private _notifyAfterFrames As UInt32
	''' <summary>
	''' Result of the worker's last driver call, read by Worker_RunWorkerCompleted together with
	''' _errorFunctionName to report a failure.
	''' </summary>
	Private _galletecError As UInt32
	Private _errorFunctionName As String

	''' <summary>
	''' Raw interleaved values of one read batch, frame after frame, each frame holding one value
	''' per entry of ChannelSettings.
	''' </summary>
	Private _frames() As UInt32
	''' <summary>
	''' Points at whichever of the two buffers below the worker is filling; the other may be held by
	''' the consumer through DisplayBuffer.
	''' </summary>
	Private _physicalFrames() As Double
	Private _physicalFrames1() As Double
	Private _physicalFrames2() As Double
	''' <summary>
	''' Next write position in _physicalFrames, always a multiple of the frame length.
	''' </summary>
	Private _physicalIndex As UInt32

	Public Event ModuleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)
	Public Event ModulePropertyChanged As EventHandler(Of ModulePropertyChangedEventArgs)

	Public Sub New(boardName As String, boardIndex As UInt32, moduleIndex As UInt32, ByRef generalInfo As GalletecDriver.GALLETECGeneralModuleInfo, ByRef aiModuleInfo As GalletecDriver.ADQAIModuleInfo)
		' These underscored names are the backing fields of the read-only auto-properties below,
		' the only place they can be set.
		_ModelName = GalletecCommon.GetModelName(boardName)
		_BoardIndex = boardIndex
		_ModuleIndex = moduleIndex
		_NumberOfChannels = aiModuleInfo.NumberOfChannels
		_NumberOfRanges = aiModuleInfo.NumberOfRanges
		' Example: a clock base of 1000000 Hz with a minimum divider of 10 gives 100000 Hz.
		_maxFrequencyHz = generalInfo.ClockBaseFrequencyHz / generalInfo.ClockMinimumDivider
		DesiredSampleFrequency = Math.Round(_maxFrequencyHz * GalletecCommon.DefaultDesiredSampleFrequencyFactor)
		BuildModuleName()
		' DesiredSampleFrequency must be set first, since the default display time is derived from
		' it.
		DisplaySeconds = GalletecCommon.DefaultDisplayNumberOfFrames / DesiredSampleFrequency
		AddRanges(aiModuleInfo)
		' Needs AddRanges to have added at least one range.
		_DefaultRange = Ranges(0)
		' A failed trigger query leaves HardwareTrigger as Nothing, so TriggerDescription reports
		' that no trigger is supported.
		GetTriggerInfo(boardIndex, moduleIndex)
	End Sub

	Private Sub AddRanges(ByRef galletecAiModuleInfo As GalletecDriver.ADQAIModuleInfo)
		For rangeIndex = 0 To galletecAiModuleInfo.NumberOfRanges - 1
			Dim range = galletecAiModuleInfo.Ranges(rangeIndex)
			Ranges.Add(New AnalogRange(rangeIndex, range.PhysicalUnit, range.DigitalMin, range.DigitalMax, range.PhysicalMin, range.PhysicalMax))
		Next
	End Sub

	Public ReadOnly Property ModelName As String
	Public ReadOnly Property BoardIndex As UInt32
	Public ReadOnly Property ModuleIndex As UInt32
	Private _moduleName As String
	Public ReadOnly Property ModuleName As String
		Get
			Return _moduleName
		End Get
	End Property

	Public ReadOnly Property NumberOfChannels As UInt32
	Public ReadOnly Property NumberOfRanges As UInt32
	Public ReadOnly Property ChannelSettings As New List(Of ChannelSetting)

	Private _hardwareTrigger As HardwareTrigger
	Public ReadOnly Property HardwareTrigger As HardwareTrigger
		Get
			Return _hardwareTrigger
		End Get
	End Property

	Public ReadOnly Property TriggerDescription As String
		Get
			If _hardwareTrigger IsNot Nothing Then
				Return _hardwareTrigger.TriggerDescription
			Else
				Return "No hardware trigger supported"
			End If
		End Get
	End Property

	Private Sub BuildModuleName()
		_moduleName = $"{ModelName}, Board {BoardIndex}, Module {ModuleIndex}, {NumberOfChannels} {IIf(NumberOfChannels = 1, "Channel", "Channels")}, {NumberOfRanges} {IIf(NumberOfRanges = 1, "Range", "Ranges")}, max. {GalletecCommon.FormatFrequency(_maxFrequencyHz)}"
	End Sub

	Private Function GetTriggerInfo(boardIndex As UInt32, moduleIndex As UInt32) As UInt32
		Dim hwTriggerInfo As New GalletecDriver.ADQHWTriggerInfo(GalletecDriver.ADQHWTriggerInfo_ID)
		Dim galletecError = GalletecDriver.galletecGetHWTriggerInfo(boardIndex, moduleIndex, hwTriggerInfo)
		If galletecError <> GalletecDefinitions.GALLETEC_EOK Then
			SetErrorInfo("galletecGetHWTriggerInfo", galletecError)
		ElseIf hwTriggerInfo.HWTriggerStartSource <> 0 OrElse hwTriggerInfo.HWTriggerStopSource <> 0 Then
			_hardwareTrigger = New HardwareTrigger(BoardIndex, ModuleIndex, hwTriggerInfo)
		End If

		Return galletecError
	End Function

	Public Sub AddChannelSetting(channelIndex As UInt32, range As AnalogRange)
		ChannelSettings.Add(New ChannelSetting(channelIndex, range))
	End Sub

	Public Sub UpdateChannelList()
		' Sized once to every channel of the module; each call clears all entries, so channels
		' removed from ChannelSettings stop being acquired.
		If _channelList Is Nothing Then
			ReDim _channelList(NumberOfChannels - 1)
		End If
		For i = 0 To _channelList.Length - 1
			_channelList(i).acquireChannel = False
			_channelList(i).rangeIndex = 0
		Next
		' Starts at Double.MaxValue so the first selected range wins; with no settings it stays
		' there.
		_minResolution = Double.MaxValue

		For Each channelSetting In ChannelSettings
			_channelList(channelSetting.ChannelIndex).acquireChannel = True
			_channelList(channelSetting.ChannelIndex).rangeIndex = channelSetting.Range.RangeIndex
			If _minResolution > channelSetting.Range.PhysicalResolution Then
				_minResolution = channelSetting.Range.PhysicalResolution
			End If
		Next

		' The frame length is the number of selected channels, and ProcessFrames reads the value
		' at frame position i with ChannelSettings(i).Range.
		_frameLength = ChannelSettings.Count
	End Sub

	Private _moduleIsBusy As Boolean
	Public Sub InitAcquisition()
		' A second call while an acquisition runs does nothing; if ConfigureModule throws, the
		' busy flag stays False and no worker is prepared.
		If Not _moduleIsBusy Then
			ResetModule()
			ConfigureModule()
			_moduleIsBusy = True
			' The worker and its handlers are created once and reused for later runs until
			' ClearModuleResources drops them.
			If _worker Is Nothing Then
				_worker = New BackgroundWorker With {
					.WorkerReportsProgress = True,
					.WorkerSupportsCancellation = True
					}
				AddHandler _worker.DoWork, AddressOf Worker_DoWork
				AddHandler _worker.ProgressChanged, AddressOf Worker_ProgressChanged
				AddHandler _worker.RunWorkerCompleted, AddressOf Worker_RunWorkerCompleted
			End If
		End If
	End Sub

	Private Sub ConfigureModule()
		CheckCommonSettings()
		' Must come before the sample time check and buffer sizing below, which use the actual
		' frequency returned by the driver.
		SetChannelListAndFrequencySampleTime()
		If DisplaySeconds < _sampleTime Then
			Throw New ApplicationException($"The display time ({DisplaySeconds} sec) should be larger than the sample time {_sampleTime} sec.")
		End If

		Dim displayNumberOfFrames = CUInt(DisplaySeconds * _actualSampleFrequency)
		' Example: 1000 Hz actual and 2 s display give 2000 display frames and 1000 / 10 = 100, so
		' each read asks for 100 frames.
		_notifyAfterFrames = Math.Min(displayNumberOfFrames, _actualSampleFrequency / _notificationsPerSecond)
		' A StopAfterFrames of zero means no limit; a smaller limit shrinks the batch so one read
		' covers the whole run.
		If StopAfterFrames > 0 AndAlso StopAfterFrames < _notifyAfterFrames Then
			_notifyAfterFrames = StopAfterFrames
		End If
		Dim frameBufferLength = _notifyAfterFrames * _frameLength
		' Buffers are reallocated only when their size changes, so repeated runs with the same
		' settings reuse them.
		If _frames Is Nothing OrElse _frames.Length <> frameBufferLength Then
			ReDim _frames(frameBufferLength - 1)
		End If

		If StopAfterFrames > 0 AndAlso StopAfterFrames < displayNumberOfFrames Then
			displayNumberOfFrames = StopAfterFrames
		End If
		_displayBufferNumberOfFrames = displayNumberOfFrames
		' Example: 2000 display frames with 3 channels give 6000 values per display buffer.
		Dim physicalFrameBufferLength = CInt(displayNumberOfFrames * _frameLength)
		' Both buffers are always allocated together with the same size, so checking one is
		' enough.
		If _physicalFrames1 Is Nothing OrElse _physicalFrames1.Length <> physicalFrameBufferLength Then
			ReDim _physicalFrames1(physicalFrameBufferLength - 1)
			ReDim _physicalFrames2(physicalFrameBufferLength - 1)
		End If
		_displayBufferLength = physicalFrameBufferLength
		RaisePropertyChanged(GalletecCommon.PropertyType.DisplayBufferLength)
	End Sub

	Private Sub CheckCommonSettings()
		If DesiredSampleFrequency = 0 Then
			Throw New ApplicationException("Please enter a valid sample frequency.")
		End If
		If DisplaySeconds = 0 Then
			Throw New ApplicationException("Please enter a valid display time.")
		End If
		If _frameLength = 0 Then
			Throw New ApplicationException("Please select channels in the channel list.")
		End If
	End Sub

	Private Function SetChannelListAndFrequencySampleTime() As Boolean
		Dim actualSampleFrequency As Double
		' Hands the full per-channel list to the driver and receives the frequency it will
		' actually use, which this class uses from here on instead of DesiredSampleFrequency.
		Dim galletecError = GalletecDriver.galletecAISetChannelListAndFrequency(BoardIndex, ModuleIndex, _channelList, NumberOfChannels, DesiredSampleFrequency, actualSampleFrequency)
		If galletecError = GalletecDefinitions.GALLETEC_EOK Then
			UpdateActualSampleFrequencyAndSampleTime(actualSampleFrequency)
		Else
			Throw New ApplicationException($"Function galletecAISetChannelListAndFrequency returned Error number: 0x{galletecError:X}")
		End If

		Return galletecError = GalletecDefinitions.GALLETEC_EOK
	End Function

	Private Function IsUsingStartTrigger() As Boolean
		Return _hardwareTrigger IsNot Nothing AndAlso _hardwareTrigger.StartTriggerEnabled
	End Function

	Private Sub EnableHardwareTrigger()
		If _hardwareTrigger IsNot Nothing Then
			_hardwareTrigger.EnableHardwareTrigger()
		End If
	End Sub

	''' <summary>
	''' Needs InitAcquisition to have created the worker.
	''' </summary>
	Public Sub StartAcquisition()
		UpdateModuleInfo("Acquisition initialized")
		_worker.RunWorkerAsync()
	End Sub

	Private Sub Worker_DoWork(sender As Object, e As DoWorkEventArgs)
		Dim worker As BackgroundWorker = sender
		_errorFunctionName = String.Empty
		' Counters restart each run and are updated by the worker while the consumer reads them.
		_totalFramesAcquired = 0
		_totalFramesDisplayed = 0
		_totalFramesSkipped = 0
		' ReportProgress carries a PropertyType value as the percentage; Worker_ProgressChanged
		' casts it back and raises ModulePropertyChanged.
		worker.ReportProgress(CInt(GalletecCommon.PropertyType.AcquisitionStarting))
		' Filling always starts in the first buffer at position zero.
		_physicalFrames = _physicalFrames1
		_physicalIndex = 0
		Dim numberOfFramesReturned As UInt32
		' Pinned for the whole run so _frames keeps one address while the driver writes into it;
		' both exit paths below free the handle.
		Dim framesHandle = System.Runtime.InteropServices.GCHandle.Alloc(_frames, Runtime.InteropServices.GCHandleType.Pinned)

		If IsUsingStartTrigger() Then
			worker.ReportProgress(CInt(GalletecCommon.PropertyType.WaitingForStartTrigger))
		End If
		' The trigger is armed before the continuous read is started.
		EnableHardwareTrigger()
		_galletecError = GalletecDriver.galletecAIReadContinuousStart(BoardIndex, ModuleIndex, _notifyAfterFrames, StopAfterFrames, Nothing, IntPtr.Zero)
		If _galletecError <> GalletecDefinitions.GALLETEC_EOK Then
			' On a failed start the worker returns without calling galletecStop, and the
			' completion handler reports the error.
			framesHandle.Free()
			_errorFunctionName = NameOf(GalletecDriver.galletecAIReadContinuousStart)
			Return
		End If

		If IsUsingStartTrigger() Then
			worker.ReportProgress(CInt(GalletecCommon.PropertyType.StartTriggerEventOccured))
		Else
			worker.ReportProgress(CInt(GalletecCommon.PropertyType.AcquisitionStarted))
		End If

		While True
			If worker.CancellationPending Then
				' Marks the result as cancelled for RunWorkerCompleted; the driver is still
				' stopped after the loop.
				e.Cancel = True
				Exit While
			End If
			' Fills _frames with at most _notifyAfterFrames frames and returns in
			' numberOfFramesReturned how many it delivered.
			_galletecError = GalletecDriver.galletecAIReadContinuous(BoardIndex, ModuleIndex, _frameLength, _notifyAfterFrames, _frames, True, numberOfFramesReturned)
			_totalFramesAcquired += numberOfFramesReturned
			If _galletecError <> GalletecDefinitions.GALLETEC_EOK Then
				' An error code returned by the read that brings the total exactly to
				' StopAfterFrames is treated as normal completion.
				If StopAfterFrames > 0 AndAlso StopAfterFrames = _totalFramesAcquired Then
					' end of acquisition has been reached
					_galletecError = GalletecDefinitions.GALLETEC_EOK
					Exit While
				Else
					' Frames delivered along with a real error are still scaled before the loop
					' ends.
					If numberOfFramesReturned > 0 Then
						ProcessAcquiredFrames(worker, numberOfFramesReturned)
					End If
					_errorFunctionName = NameOf(GalletecDriver.galletecAIReadContinuous)
					Exit While
				End If
			End If
			If numberOfFramesReturned > 0 Then
				ProcessAcquiredFrames(worker, numberOfFramesReturned)
			End If
		End While
		framesHandle.Free()

		' Runs after cancellation and after a normal or failed end of the read loop.
		GalletecDriver.galletecStop(BoardIndex, ModuleIndex)
	End Sub

	Private Sub ProcessAcquiredFrames(worker As BackgroundWorker, numberOfFramesReturned As UInt32)
		CalculatePhysicalFrames(numberOfFramesReturned)
		' RequestUpdateNumberOfFrames is a one-shot flag set by the consumer; it is answered at
		' most once per batch and then cleared.
		If RequestUpdateNumberOfFrames Then
			RequestUpdateNumberOfFrames = False
			worker.ReportProgress(CInt(GalletecCommon.PropertyType.UpdateNumberOfFrames))
		End If
	End Sub

	Private Sub CalculatePhysicalFrames(numberOfFramesReturned As UInt32)
		' Example: 3 channels and 100 frames give 300 values.
		Dim numberOfValuesReturned = numberOfFramesReturned * _frameLength
		Dim digitalIndex As UInt32 = 0
		' Loops because a batch can run past the end of the display buffer: with 6000 values per
		' buffer and _physicalIndex at 5850, the first pass converts 150 values, the buffer
		' switches, and the second pass converts the remaining 150 from position 0.
		While digitalIndex < numberOfValuesReturned
			Dim valuesProcessed = ProcessFrames(numberOfValuesReturned, _physicalIndex, digitalIndex)
			digitalIndex += valuesProcessed
			_physicalIndex += valuesProcessed
			If _physicalIndex >= _displayBufferLength Then
				SwitchDisplayFrameBuffer()
				_physicalIndex = 0
			End If
		End While
	End Sub

	Private Function ProcessFrames(numberOfValuesReturned As UInt32, physicalIndex As UInt32, digitalIndex As UInt32) As UInt32
		Dim valuesProcessed As UInt32 = 0
		' Walks each channel's column with a stride of the frame length, stopping at the end of
		' either the batch or the display buffer; since both starts are frame aligned and both
		' limits are multiples of the frame length, every channel converts the same count and the
		' next start stays aligned.
		For channelIndex = 0 To _frameLength - 1
			Dim range = ChannelSettings(channelIndex).Range
			Dim physicalAdr = CInt(physicalIndex + channelIndex)
			Dim digitalAdr = CInt(digitalIndex + channelIndex)
			While digitalAdr < numberOfValuesReturned AndAlso physicalAdr < _displayBufferLength
				_physicalFrames(physicalAdr) = range.DigitalToPhysical(_frames(digitalAdr))
				digitalAdr += _frameLength
				physicalAdr += _frameLength
				valuesProcessed += 1
			End While
		Next

		Return valuesProcessed
	End Function

	Private Sub SwitchDisplayFrameBuffer()
		' The filled buffer is published only when the consumer asked for one; otherwise it stays
		' the write target, is overwritten from the start, and its frames count as skipped.
		If RequestFramesToDisplay Then
			RequestFramesToDisplay = False
			If Object.ReferenceEquals(_physicalFrames, _physicalFrames1) Then
				_displayBuffer = _physicalFrames1
				_physicalFrames = _physicalFrames2
			Else
				_displayBuffer = _physicalFrames2
				_physicalFrames = _physicalFrames1
			End If
			' Counts whole buffers, so displayed plus skipped frames grow in steps of
			' DisplayBufferNumberOfFrames.
			_totalFramesDisplayed += _displayBufferNumberOfFrames
			' Raised directly on the worker thread, not through ReportProgress like the other
			' acquisition events.
			RaisePropertyChanged(GalletecCommon.PropertyType.DisplayBuffer)
		Else
			_totalFramesSkipped += _displayBufferNumberOfFrames
		End If
	End Sub

	Private Sub Worker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs)
		' BackgroundWorker raises this on the thread that started it when that thread has a
		' synchronization context.
		RaisePropertyChanged(CType(e.ProgressPercentage, GalletecCommon.PropertyType))
	End Sub

	Private Sub Worker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
		' Busy is cleared first, so a handler of the events below may call InitAcquisition again.
		_moduleIsBusy = False
		RaisePropertyChanged(GalletecCommon.PropertyType.AcquisitionEnded)
		' Sends a final frame count update, since during the run the worker only sends one when
		' requested.
		RaisePropertyChanged(GalletecCommon.PropertyType.UpdateNumberOfFrames)
		If _galletecError <> GalletecDefinitions.GALLETEC_EOK Then
			SetErrorInfo(_errorFunctionName, _galletecError)
			RaisePropertyChanged(GalletecCommon.PropertyType.AcquisitionErrorOccurred)
		End If
		UpdateModuleInfo("Acquisition ended.")
	End Sub

	Public Sub CancelAcquisition()
		_worker.CancelAsync()
	End Sub

	''' <summary>
	''' Cancellation is only a request, checked between reads. The worker calls galletecStop again when
	''' it leaves the loop.
	''' </summary>
	Public Function StopAcquisition() As UInt32
		CancelAcquisition()
		Dim galletecError = GalletecDriver.galletecStop(BoardIndex, ModuleIndex)
		If galletecError <> GalletecDefinitions.GALLETEC_EOK Then
			SetErrorInfo(NameOf(GalletecDriver.galletecStop), galletecError)
		End If

		Return galletecError
	End Function

	Public Function ResetModule() As UInt32
		Dim galletecError = GalletecDriver.galletecResetModule(BoardIndex, ModuleIndex)
		If galletecError = GalletecDefinitions.GALLETEC_EOK Then
			UpdateModuleInfo($"Reset board {BoardIndex} module {ModuleIndex}")
		Else
			SetErrorInfo(NameOf(GalletecDriver.galletecResetModule), galletecError)
		End If

		Return galletecError
	End Function

	Private Sub SetErrorInfo(functionName As String, galletecError As UInt32)
		UpdateModuleInfo($"Function {functionName} returned Error number: 0x{galletecError:X}")
	End Sub

	Private Sub UpdateModuleInfo(info As String)
		' The arguments are built only when a handler is subscribed; with no subscriber, as during
		' the constructor, the text is dropped.
		If ModuleInfoTextChangedEvent IsNot Nothing Then
			Dim args = New InfoTextChangedEventArgs With {.InfoText = info}
			RaiseEvent ModuleInfoTextChanged(Me, args)
		End If
	End Sub

	Public ReadOnly Property ModuleIsBusy As Boolean
		Get
			Return _moduleIsBusy
		End Get
	End Property

	''' <summary>
	''' Set by the consumer to ask for the next full buffer; the worker clears it when it publishes
	''' one through DisplayBuffer.
	''' </summary>
	Public Property RequestFramesToDisplay As Boolean

	''' <summary>
	''' Set by the consumer to ask for an UpdateNumberOfFrames event; the worker clears it when it
	''' sends one.
	''' </summary>
	Public Property RequestUpdateNumberOfFrames As Boolean

	Private _totalFramesAcquired As UInt64
	Public ReadOnly Property TotalFramesAcquired As UInt64
		Get
			Return _totalFramesAcquired
		End Get
	End Property

	Private _totalFramesDisplayed As UInt64
	Public ReadOnly Property TotalFramesDisplayed As UInt64
		Get
			Return _totalFramesDisplayed
		End Get
	End Property

	Private _totalFramesSkipped As UInt64
	Public ReadOnly Property TotalFramesSkipped As UInt64
		Get
			Return _totalFramesSkipped
		End Get
	End Property

	''' <summary>
	''' Zero means acquire until cancelled; otherwise it caps both the batch and the display buffer
	''' size and is passed to the driver as the length of the run.
	''' </summary>
	Public Property StopAfterFrames As UInt64
	Public Property DisplaySeconds As Double

	''' <summary>
	''' Its backing field is _frameLength because VB names ignore case; UpdateChannelList sets it to
	''' the number of selected channels, and all buffer code uses it as the number of values per
	''' frame.
	''' </summary>
	Public Property FrameLength As UInt32
	Private _displayBufferNumberOfFrames As UInt32
	Public ReadOnly Property DisplayBufferNumberOfFrames As UInt32
		Get
			Return _displayBufferNumberOfFrames
		End Get
	End Property
	Private _displayBufferLength As UInt32
	Public ReadOnly Property DisplayBufferLength As UInt32
		Get
			Return _displayBufferLength
		End Get
	End Property
	''' <summary>
	''' The buffer last handed to the consumer; the worker writes only into the other one until the
	''' next switch, when this one becomes the write target again.
	''' </summary>
	Private _displayBuffer() As Double
	Public ReadOnly Property DisplayBuffer As Double()
		Get
			Return _displayBuffer
		End Get
	End Property

	''' <summary>
	''' Finest physical step among the selected ranges, set by UpdateChannelList.
	''' </summary>
	Private _minResolution As Double
	Public ReadOnly Property MinResolution As Double
		Get
			Return _minResolution
		End Get
	End Property

	Private Sub RaisePropertyChanged(propType As GalletecCommon.PropertyType)
		If ModulePropertyChangedEvent IsNot Nothing Then
			Dim args = New ModulePropertyChangedEventArgs With {.ChangedProperty = propType}
			RaiseEvent ModulePropertyChanged(Me, args)
		End If
	End Sub

	Private _actualSampleFrequency As Double
	Private _sampleTime As Double

	Private Sub UpdateActualSampleFrequencyAndSampleTime(sampleFrequency As Double)
		_actualSampleFrequency = sampleFrequency
		' Example: 1000 Hz gives a sample time of 0.001 s.
		_sampleTime = 1 / sampleFrequency
		RaisePropertyChanged(GalletecCommon.PropertyType.ActualSampleFrequency)
	End Sub

	Public ReadOnly Property ActualSampleFrequency As Double
		Get
			Return _actualSampleFrequency
		End Get
	End Property

	Public ReadOnly Property SampleTime As Double
		Get
			Return _sampleTime
		End Get
	End Property

	Public Property DesiredSampleFrequency As Double

	Public Sub ClearModuleResources()
		' Dropping these references makes the next InitAcquisition create a new worker and
		' reallocate the buffers.
		_worker = Nothing
		_frames = Nothing
		_physicalFrames1 = Nothing
		_physicalFrames2 = Nothing
	End Sub

	Public ReadOnly Property DefaultRange As AnalogRange

	Public ReadOnly Property Ranges As New List(Of AnalogRange)
End Class
