' Runs continuous digital input acquisition for one board module through the Galletec driver and
' reports to a consumer through two events. InitAcquisition resets the module, validates the
' settings, switches DIO modules to input, sets the sample rate and sizes two capture buffers;
' StartAcquisition then runs Worker_DoWork on a BackgroundWorker. The worker starts the driver's
' continuous read and loops, reading blocks of _notifyAfterValues samples into one of the two
' pinned buffers. Whenever RequestValuesToDisplay is set it hands the filled buffer to the
' consumer, and otherwise it counts the block as skipped. Cancellation, a driver error or reaching
' StopAfterValues ends the loop; the module is stopped, and Worker_RunWorkerCompleted clears the
' busy flag and reports any error. The request flags, counters and buffers are shared between the
' caller's thread and the worker thread.
Option Explicit On
Option Strict On

Imports DIReadContinuous.CYNOTEC.Boards

Namespace DIReadContinuous.CYNOTEC

    ''' <summary>
    ''' Represents a digital in module and performs acquisition tasks
    ''' using adx*-functions.
    ''' </summary>
    Friend Class DigitalInputModule

        ''' <summary>
        ''' This is the divisor for the block size. At an actual rate of 1000 Hz a block of 100
        ''' samples gives about ten notifications per second.
        ''' </summary>
        Private Const _notificationsPerSecond As Integer = 10

#Region " Module Inquiry "

        ' Module specific

        Private _ModelName As String
        Private _BoardIndex As UInteger
        Private _ModuleIndex As UInteger
        Private _moduleName As String

        ''' <summary>
        ''' Set only in the constructor; BuildModuleName and SetDirection read it.
        ''' </summary>
        Private ReadOnly _moduleType As UInteger

        Private _PortWidthBits As UInteger

#End Region

#Region " Acquisition Settings "

        ''' <summary>
        ''' The block size for each driver read and the length of both capture buffers. Only
        ''' ConfigureModule computes it; there is no setter.
        ''' </summary>
        Private _notifyAfterValues As UInteger
        ''' <summary>
        ''' A value of 0 disables the caps in ConfigureModule and the completion test in
        ''' Worker_DoWork. Any other value limits the block size and the display count, and it is
        ''' passed to galletecReadContinuousStart.
        ''' </summary>
        Private _StopAfterValues As ULong

#End Region

#Region " Acquisition Attributes "

        ''' <summary>
        ''' True from the end of a successful InitAcquisition until Worker_RunWorkerCompleted runs.
        ''' While it is set, InitAcquisition returns without doing anything.
        ''' </summary>
        Private _moduleIsBusy As Boolean

        Private _DesiredFrequency As Double ' In Hz
        Private _MaxFrequency As Double ' In Hz
        Private _actualSampleFrequency As Double ' In Hz

        Private _DisplayNumberOfValues As UInteger
        ''' <summary>
        ''' The consumer sets this to ask for the next block, and the worker clears it when it hands
        ''' over a buffer. One request therefore yields exactly one DisplayBuffer notification.
        ''' </summary>
        Private _RequestValuesToDisplay As Boolean
        ''' <summary>
        ''' This is also a one-shot request. It is answered by an UpdateNumberOfValues notification
        ''' after the next processed block.
        ''' </summary>
        Private _RequestUpdateNumberOfValues As Boolean
        ''' <summary>
        ''' A snapshot of DisplayNumberOfValues, taken at the end of ConfigureModule after any
        ''' StopAfterValues cap has been applied.
        ''' </summary>
        Private _displayBufferNumberOfValues As UInteger
        ''' <summary>
        ''' Within this class the value is only checked for being nonzero, in CheckCommonSettings.
        ''' </summary>
        Private _BitsSelected As Integer

#End Region

#Region " Acquisition Results "

        Private _sampleTime As Double

        ''' <summary>
        ''' The worker thread resets these counters at the start of each run and writes them during
        ''' the run; the consumer reads them through the read-only properties.
        ''' </summary>
        Private _totalValuesAcquired As ULong
        Private _totalValuesDisplayed As ULong
        Private _totalValuesSkipped As ULong

        ''' <summary>
        ''' The buffer most recently handed to the consumer. The driver does not write into it again
        ''' until the consumer sets RequestValuesToDisplay and the next block swaps the buffers.
        ''' </summary>
        Private _newValuesDisplayBuffer() As UInteger
        ''' <summary>
        ''' Updated on every read, whether or not the block was handed over for display.
        ''' </summary>
        Private _numberOfValidValues As UInteger

#End Region

#Region " Local Attributes "

        ''' <summary>
        ''' The name of the driver function whose result is held in _galletecError.
        ''' Worker_RunWorkerCompleted puts it into the error text.
        ''' </summary>
        Private _errorFunctionName As String
        Private _galletecError As UInteger

#End Region

#Region " Events "

        Event ModuleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)
        Event ModulePropertyChanged As EventHandler(Of ModulePropertyChangedEventArgs)

#End Region

#Region " Background Worker Attributes "

        Private _worker As System.ComponentModel.BackgroundWorker
        ''' <summary>
        ''' The buffer that the next driver read fills. During a run it always refers to
        ''' _bufferValues1 or to _bufferValues2.
        ''' </summary>
        Private _bufferValues() As UInteger

        ''' <summary>
        ''' Two buffers of equal length are used alternately, so the consumer can read one while the
        ''' driver fills the other. Both stay pinned for the whole run.
        ''' </summary>
        Private _bufferValues1() As UInteger
        Private _bufferValues2() As UInteger

#End Region

#Region " Construction "

        ''' <summary>
        ''' The order of steps matters here. _MaxFrequency must be set before the default rate is
        ''' clamped to it and before BuildModuleName formats it.
        ''' </summary>
        Public Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, _
                       ByRef generalModuleInfo As GalletecDriver.GALLETECGeneralModuleInfo, _
                       portWidthBits As UInteger)

            _ModelName = GalletecCommon.GetModelName(boardName)
            _BoardIndex = boardIndex
            _ModuleIndex = moduleIndex
            _moduleType = generalModuleInfo.ModuleType
            _PortWidthBits = portWidthBits
            ' The maximum rate is the clock base divided by the smallest divider, for example
            ' 1,000,000 Hz / 4 = 250,000 Hz. The default desired rate below is clamped to this
            ' value.
            _MaxFrequency = generalModuleInfo.ClockBaseFrequencyHz / generalModuleInfo.ClockMinimumDivider

            ' Set defaults
            DesiredFrequency = Math.Min(MaxFrequency, GalletecCommon.DefaultDesiredSampleFrequency)
            DisplayNumberOfValues = GalletecCommon.DefaultDisplayNumberOfValues

            ' Build module name
            BuildModuleName()

        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property ModelName() As String
            Get
                Return _ModelName
            End Get
        End Property

        Public ReadOnly Property BoardIndex() As UInteger
            Get
                Return _BoardIndex
            End Get
        End Property

        Public ReadOnly Property ModuleIndex() As UInteger
            Get
                Return _ModuleIndex
            End Get
        End Property

        Public ReadOnly Property ModuleName() As String
            Get
                Return _moduleName
            End Get
        End Property

        Public ReadOnly Property PortWidthBits() As UInteger
            Get
                Return _PortWidthBits
            End Get
        End Property

        Public ReadOnly Property NotifyAfterValues() As UInteger
            Get
                Return _notifyAfterValues
            End Get
        End Property

        Public Property StopAfterValues() As ULong
            Get
                Return _StopAfterValues
            End Get
            Set(ByVal Value As ULong)
                _StopAfterValues = Value
            End Set
        End Property

        Public ReadOnly Property ModuleIsBusy() As Boolean
            Get
                Return _moduleIsBusy
            End Get
        End Property

        Public Property DesiredFrequency() As Double
            Get
                Return _DesiredFrequency
            End Get
            Set(ByVal Value As Double)
                _DesiredFrequency = Value
            End Set
        End Property

        Public ReadOnly Property MaxFrequency() As Double
            Get
                Return _MaxFrequency
            End Get
        End Property

        Public ReadOnly Property ActualSampleFrequency() As Double
            Get
                Return _actualSampleFrequency
            End Get
        End Property

        ''' <summary>
        ''' ConfigureModule lowers this value to StopAfterValues when that is smaller. The value
        ''' read back after InitAcquisition can therefore differ from the one that was set.
        ''' </summary>
        Public Property DisplayNumberOfValues() As UInteger
            Get
                Return _DisplayNumberOfValues
            End Get
            Set(ByVal Value As UInteger)
                _DisplayNumberOfValues = Value
            End Set
        End Property

        Public Property RequestValuesToDisplay() As Boolean
            Get
                Return _RequestValuesToDisplay
            End Get
            Set(ByVal Value As Boolean)
                _RequestValuesToDisplay = Value
            End Set
        End Property

        Public Property RequestUpdateNumberOfValues() As Boolean
            Get
                Return _RequestUpdateNumberOfValues
            End Get
            Set(ByVal Value As Boolean)
                _RequestUpdateNumberOfValues = Value
            End Set
        End Property

        Public ReadOnly Property DisplayBufferNumberOfValues() As UInteger
            Get
                Return _displayBufferNumberOfValues
            End Get
        End Property

        Public Property BitsSelected() As Integer
            Get
                Return _BitsSelected
            End Get
            Set(ByVal Value As Integer)
                _BitsSelected = Value
            End Set
        End Property

        ''' <summary>
        ''' The reciprocal of the actual rate, set by SetFrequency; for example, 250 Hz gives 0.004
        ''' s.
        ''' </summary>
        Public ReadOnly Property SampleTime() As Double
            Get
                Return _sampleTime
            End Get
        End Property

        Public ReadOnly Property TotalValuesAcquired() As ULong
            Get
                Return _totalValuesAcquired
            End Get
        End Property

        Public ReadOnly Property TotalValuesDisplayed() As ULong
            Get
                Return _totalValuesDisplayed
            End Get
        End Property

        Public ReadOnly Property TotalValuesSkipped() As ULong
            Get
                Return _totalValuesSkipped
            End Get
        End Property

        ''' <summary>
        ''' Returns the array itself, not a copy, so the consumer reads the same memory that the
        ''' driver filled.
        ''' </summary>
        Public ReadOnly Property NewValuesDisplayBuffer() As UInteger()
            Get
                Return _newValuesDisplayBuffer
            End Get
        End Property

        Public ReadOnly Property NumberOfValidValues() As UInteger
            Get
                Return _numberOfValidValues
            End Get
        End Property

#End Region

#Region " Methods "

        Protected Sub BuildModuleName()
            ' Reads MaxFrequency, so it must run after _MaxFrequency has been computed in the
            ' constructor.
            _moduleName = String.Format("{0}, Board {1}, Module {2}, Type {3}, {4} Bit, max. {5}", _
                                        ModelName, BoardIndex, ModuleIndex, _
                                        GalletecCommon.GetModuleTypeName(_moduleType), _
                                        PortWidthBits, GalletecCommon.FormatFrequency(MaxFrequency))
        End Sub

        ''' <summary>
        ''' Reports the error through ModuleInfoTextChanged rather than throwing, so the caller
        ''' carries on. A result of &amp;H4002000E appears as "&amp;H4002000E".
        ''' </summary>
        Protected Sub SetErrorInfo(ByVal functionName As String, galletecError As UInteger)
            UpdateModuleInfo(String.Format("API-function {0} returned Error number: &H{1:X}", functionName, galletecError))
        End Sub

        Private Sub UpdateModuleInfo(ByVal info As String)
            ' None of this method's callers runs inside Worker_DoWork, so this event is never
            ' raised from the worker thread.
            RaiseEvent ModuleInfoTextChanged(Me, New InfoTextChangedEventArgs With {.InfoText = info})
        End Sub

        Private Sub RaisePropertyChanged(ByVal propertyType As GalletecCommon.PropertyType)
            ' This is called both from the worker thread (through SwitchDisplayValueBuffer) and
            ' through Worker_ProgressChanged. ModulePropertyChanged handlers can therefore run on
            ' either thread.
            RaiseEvent ModulePropertyChanged(Me, New ModulePropertyChangedEventArgs With {.ChangedProperty = propertyType})
        End Sub

        ''' <summary>
        ''' Validation runs first, so nothing is sent to the driver for bad settings. The frequency
        ''' is set before the block size because the block size is derived from the rate the driver
        ''' actually granted. Any exception propagates out of InitAcquisition before the module is
        ''' marked busy.
        ''' </summary>
        Private Sub ConfigureModule()

            ' Check common settings
            CheckCommonSettings()

            ' Set direction
            SetDirection()

            ' Set frequency
            SetFrequency()

            ' Calculate new notification rate to make sure 10 notification per second is generated
            ' The number should also be less than or equal to number of samples to display
            _notifyAfterValues = Math.Min(DisplayNumberOfValues, _
                                          CUInt(_actualSampleFrequency / _notificationsPerSecond))
            ' Example: at 1000 Hz with 50 values to display, the block size is Min(50, 100) = 50.
            ' At 5 Hz, 5 / 10 = 0.5, and CUInt rounds this to even, giving 0, so this check raises
            ' the block size to the minimum.
            If _notifyAfterValues < GalletecCommon.DefaultMinNotifyAfterValues Then
                _notifyAfterValues = GalletecCommon.DefaultMinNotifyAfterValues
            End If

            ' Make sure we actually acquire everything we need (make external setting NotifyAfterValues behave as an override), 
            ' and don't acquire more than we need
            If StopAfterValues > 0 AndAlso StopAfterValues < _notifyAfterValues Then
                ' Example: with StopAfterValues 30 and a block size of 50, both the block size and
                ' the display count become 30, so a single read covers the whole run.
                _notifyAfterValues = CUInt(StopAfterValues)
            End If
            If StopAfterValues > 0 AndAlso StopAfterValues < DisplayNumberOfValues Then
                DisplayNumberOfValues = CUInt(StopAfterValues)
            End If

            ' Create buffers for new values
            Dim bufferLength As UInteger = _notifyAfterValues
            ' The buffers are reallocated only when the block size changes, so repeated runs with
            ' the same settings reuse the same arrays. Only _bufferValues1 is checked because both
            ' buffers are always resized together.
            If _bufferValues1 Is Nothing OrElse _bufferValues1.Length <> bufferLength Then
                ' ReDim takes the upper bound, which is why the length is reduced by one.
                ReDim _bufferValues1(CInt(bufferLength - 1))
                ReDim _bufferValues2(CInt(bufferLength - 1))
            End If

            ' Update display buffer number of values
            _displayBufferNumberOfValues = DisplayNumberOfValues

            ' Request update nr of samples to display
            ' Only update this when we are sure that the module is always using the same value.
            RaisePropertyChanged(GalletecCommon.PropertyType.UpdateValuesToDisplay)

        End Sub

        Private Sub CheckCommonSettings()

            ' Each check throws an ApplicationException with a message meant for the user, which
            ' aborts InitAcquisition.
            If DesiredFrequency = 0 Then
                Throw New ApplicationException("Please enter a valid sample frequency.")
            End If

            If DisplayNumberOfValues = 0 Then
                Throw New ApplicationException("Please enter a valid number of values to display.")
            End If

            If BitsSelected = 0 Then
                Throw New ApplicationException("Please select bits in the bit list.")
            End If

        End Sub

        Protected Sub SetFrequency()
            Dim actualFreq As Double = 0
            ' The driver writes the rate it actually set into actualFreq, passed by reference, and
            ' that rate may differ from DesiredFrequency.
            Dim galletecError As UInteger = GalletecDriver.galletecSetFrequency(BoardIndex, ModuleIndex, DesiredFrequency, actualFreq)
            If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                ' This throws instead of using the info event, so InitAcquisition aborts before
                ' the module is marked busy.
                Throw New ApplicationException(String.Format("API-function galletecSetFrequency returned Error number: 0x{0:X}", galletecError))
            End If
            ' The block size in ConfigureModule is derived from this granted rate, not from the
            ' desired one.
            _actualSampleFrequency = actualFreq
            _sampleTime = 1 / actualFreq
            RaisePropertyChanged(GalletecCommon.PropertyType.ActualSampleFrequency)
        End Sub

        ''' <summary>
        ''' Must be called before StartAcquisition, which uses the worker created here. A Reset
        ''' failure is reported but does not stop the configuration.
        ''' </summary>
        Public Sub InitAcquisition()

            ' A second call made while a run is in progress is ignored.
            If _moduleIsBusy Then Return

            ' Reset module
            Reset()

            ' Configure module for acquisition
            ConfigureModule()

            ' Set module to busy
            _moduleIsBusy = True

            ' Check background worker
            If _worker Is Nothing Then

                ' Create new background worker
                _worker = New System.ComponentModel.BackgroundWorker With { _
                    .WorkerReportsProgress = True, _
                    .WorkerSupportsCancellation = True}

                ' Add event handlers
                AddHandler _worker.DoWork, AddressOf Worker_DoWork
                ' The handlers are attached only when the worker is created, so repeated calls to
                ' InitAcquisition do not attach them twice.
                AddHandler _worker.ProgressChanged, AddressOf Worker_ProgressChanged
                AddHandler _worker.RunWorkerCompleted, AddressOf Worker_RunWorkerCompleted

            End If

        End Sub

        ''' <summary>
        ''' Requires a prior successful InitAcquisition. RunWorkerAsync throws
        ''' InvalidOperationException if the worker is still running.
        ''' </summary>
        Public Sub StartAcquisition()

            ' Update info box
            UpdateModuleInfo("Acquisition initialized")

            ' Start background thread
            _worker.RunWorkerAsync()

        End Sub

        ''' <summary>
        ''' CancelAsync only sets CancellationPending. Worker_DoWork sees it at the top of its next
        ''' loop pass, after the current read has returned.
        ''' </summary>
        Public Sub CancelAcquisition()

            ' Set background worker in cancellation mode
            ' This will prevent from calling an event handler
            ' if no thread is hosted at the moment
            _worker.CancelAsync()

        End Sub

        ''' <summary>
        ''' Stops the module right away from the caller's thread, in addition to the galletecStop in
        ''' the worker's Finally. The driver result is both returned and reported through
        ''' ModuleInfoTextChanged.
        ''' </summary>
        Public Function StopAcquisition() As UInteger

            ' Cancel acquisition
            CancelAcquisition()

            ' Stop acquisition
            Dim galletecError As UInteger = GalletecDriver.galletecStop(BoardIndex, ModuleIndex)
            If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                SetErrorInfo("galletecStop", galletecError)
            End If

            ' Return result
            Return galletecError

        End Function

        ''' <summary>
        ''' Runs on a thread-pool thread, and all driver reads happen here. Progress notices go
        ''' through ReportProgress, except the DisplayBuffer notice raised in
        ''' SwitchDisplayValueBuffer.
        ''' </summary>
        Private Sub Worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

            ' Get correct sender
            Dim worker As System.ComponentModel.BackgroundWorker = TryCast(sender, System.ComponentModel.BackgroundWorker)

            ' Set local attributes used across threads
            _errorFunctionName = String.Empty
            ' The counters are reset at the start of each run, not in InitAcquisition.
            _totalValuesAcquired = 0
            _totalValuesDisplayed = 0
            _totalValuesSkipped = 0

            ' Update state = acquisition started
            worker.ReportProgress(CInt(GalletecCommon.PropertyType.AcquisitionStarted))

            ' Prepare return values buffer
            _bufferValues = _bufferValues1

            ' Get handles for buffers
            Dim buffer1Handle As System.Runtime.InteropServices.GCHandle = _
                Runtime.InteropServices.GCHandle.Alloc(_bufferValues1, Runtime.InteropServices.GCHandleType.Pinned)
            ' Pinning keeps both arrays at fixed addresses for the whole run while they are passed
            ' alternately to galletecReadContinuous. Both handles are freed on every exit path: in
            ' the early return below and in Finally.
            Dim buffer2Handle As System.Runtime.InteropServices.GCHandle = _
                Runtime.InteropServices.GCHandle.Alloc(_bufferValues2, Runtime.InteropServices.GCHandleType.Pinned)

            ' Start acquisition
            _galletecError = GalletecDriver.galletecReadContinuousStart(BoardIndex, ModuleIndex, _notifyAfterValues, _StopAfterValues, _
                                                         Nothing, System.IntPtr.Zero)
            ' On failure this returns without galletecStop. Worker_RunWorkerCompleted reports the
            ' failure from _galletecError.
            If _galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                _errorFunctionName = "galletecReadContinuousStart"
                buffer1Handle.Free()
                buffer2Handle.Free()
                Return
            End If
            ' The Try block starts only after a successful start, so the galletecStop in Finally
            ' runs only for an acquisition that actually started.
            Try
            ' The enum value travels as the progress percentage, and Worker_ProgressChanged casts
            ' it back.
            worker.ReportProgress(CInt(GalletecCommon.PropertyType.SoftwareTriggerRequest))

            Dim returnedValues As UInteger = 0

            ' Start cycle of receiving buffers
            ' Break this loop if an error has occurred
            Do

                ' Cancellation is requested
                If worker.CancellationPending Then
                    ' Setting e.Cancel makes RunWorkerCompletedEventArgs.Cancelled true for the
                    ' completion handler.
                    e.Cancel = True
                    Exit Do
                End If

                ' Read buffer and check status 
                ' Flush data, or notify = complete data. 
                _galletecError = GalletecDriver.galletecReadContinuous(BoardIndex, ModuleIndex, _notifyAfterValues, _
                                                        _bufferValues, True, returnedValues)

                ' Counted before the error check, so samples from a read that fails are still
                ' included in the total.
                _totalValuesAcquired += CULng(returnedValues)

                If _galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                    ' Example: with StopAfterValues 100 and blocks of 30, the reads add 30, 30, 30
                    ' and then 10. A nonzero result on the last read, while the total is exactly
                    ' 100, is turned into a normal completion.
                    If StopAfterValues > 0 AndAlso _
                       StopAfterValues = _totalValuesAcquired Then
                        _galletecError = GalletecErrors.GALLETEC_ERROR_NONE

                        ' break out of While, continue with completed acquisition
                        Exit Do
                    Else
                        ' On a real failure, the samples that the failing read did return are
                        ' still processed before the loop is left.
                        If returnedValues > 0 Then ProcessAcquiredValues(worker, returnedValues)
                        _errorFunctionName = "galletecReadContinuous"
                        Exit Do
                    End If
                End If

                ' Process acquired values as long as no error occured
                If returnedValues > 0 Then ProcessAcquiredValues(worker, returnedValues)

            Loop

            Finally
            ' Release handles
            buffer1Handle.Free()
            buffer2Handle.Free()

            ' The result is ignored; the error reported is the one kept in _galletecError.
            GalletecDriver.galletecStop(BoardIndex, ModuleIndex)
            End Try

        End Sub

        Private Sub Worker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
            ' Runs on the thread that called RunWorkerAsync when that thread has a synchronization
            ' context, such as a UI thread. It rebuilds the PropertyType from the progress
            ' integer.
            RaisePropertyChanged(CType(e.ProgressPercentage, GalletecCommon.PropertyType))
        End Sub

        ''' <summary>
        ''' Runs after DoWork returns, so it reads _galletecError and _errorFunctionName only after the
        ''' worker has stopped writing them. Cancellation leaves _galletecError at 0, because the cancel
        ''' check is reached only after a zero result.
        ''' </summary>
        Private Sub Worker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

            ' setting IsBusy property to false 
            _moduleIsBusy = False
            ' These two notices are raised on every completion, before any error notice.
            RaisePropertyChanged(GalletecCommon.PropertyType.AcquisitionEnded)
            RaisePropertyChanged(GalletecCommon.PropertyType.UpdateNumberOfValues)

            ' update module info
            If _galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                ' A driver error takes precedence over an exception thrown out of DoWork, so only
                ' one of the two is reported.
                SetErrorInfo(_errorFunctionName, _galletecError)
                RaisePropertyChanged(GalletecCommon.PropertyType.AcquisitionErrorOccurred)
            ElseIf e.Error IsNot Nothing Then
                UpdateModuleInfo(e.Error.Message)
                RaisePropertyChanged(GalletecCommon.PropertyType.AcquisitionErrorOccurred)
            End If

            ' This message is always reported last, including after a cancellation or an error.
            UpdateModuleInfo("Acquisition ended.")

        End Sub

        ''' <summary>
        ''' Called on the worker thread once for each block that contains at least one sample.
        ''' </summary>
        Private Sub ProcessAcquiredValues(ByVal worker As System.ComponentModel.BackgroundWorker, _
                                          ByVal numberOfValuesReturned As UInteger)
            ' Switch buffer
            SwitchDisplayValueBuffer(numberOfValuesReturned)

            ' Check if an update of the nr of displayed values has been requested
            If RequestUpdateNumberOfValues Then
                RequestUpdateNumberOfValues = False
                ' Goes through ReportProgress, so the notice reaches handlers through
                ' Worker_ProgressChanged rather than on the worker thread.
                worker.ReportProgress(CInt(GalletecCommon.PropertyType.UpdateNumberOfValues))
            End If

        End Sub

        ''' <summary>
        ''' Example: a block has just been read into _bufferValues1 and a display request is
        ''' pending. _bufferValues1 becomes the display buffer and the next read goes into
        ''' _bufferValues2. Without a pending request the same buffer is overwritten by the next
        ''' read and the block counts as skipped.
        ''' </summary>
        Private Sub SwitchDisplayValueBuffer(ByVal numberOfValuesReturned As UInteger)

            ' Set number of valid values to new value
            _numberOfValidValues = numberOfValuesReturned

            ' Switch buffers if display is requested and update display info
            If RequestValuesToDisplay Then

                ' Set request to false
                RequestValuesToDisplay = False

                ' Switch buffers to skip conversion
                If ReferenceEquals(_bufferValues, _bufferValues1) Then
                    _newValuesDisplayBuffer = _bufferValues1
                    _bufferValues = _bufferValues2
                ElseIf ReferenceEquals(_bufferValues, _bufferValues2) Then
                    _newValuesDisplayBuffer = _bufferValues2
                    _bufferValues = _bufferValues1
                End If

                ' Update displayed values
                _totalValuesDisplayed += numberOfValuesReturned

                ' Send info to form
                RaisePropertyChanged(GalletecCommon.PropertyType.DisplayBuffer)

            Else

                ' Update skipped values
                _totalValuesSkipped += numberOfValuesReturned

            End If

        End Sub

        ''' <summary>
        ''' With _worker cleared, the next InitAcquisition builds a new worker and attaches fresh
        ''' handlers. The buffers are also reallocated on the next ConfigureModule because
        ''' _bufferValues1 is Nothing.
        ''' </summary>
        Public Sub ClearModuleResources()
            _worker = Nothing
            _bufferValues = Nothing
            _bufferValues1 = Nothing
            _bufferValues2 = Nothing
        End Sub

        Public Function Reset() As UInteger
            ' Called at the start of every InitAcquisition. A failure is reported through
            ' ModuleInfoTextChanged and returned, not thrown.
            Dim galletecError As UInteger = GalletecDriver.galletecResetModule(BoardIndex, ModuleIndex)
            If galletecError = GalletecErrors.GALLETEC_ERROR_NONE Then
                UpdateModuleInfo(String.Format("Reset board {0} module {1}", BoardIndex, ModuleIndex))
            Else
                SetErrorInfo("galletecResetModule", galletecError)
            End If
            Return galletecError
        End Function

        Private Sub SetDirection()
            ' Old version only returns 8 bit of width in DIO 
            ' 16 Bit should be set to input, if not standard output values are returned.
            If _moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_DIO Then
                ' Only DIO modules are switched to input; modules of other types are left as they
                ' are. A failure throws, which aborts ConfigureModule.
                Dim galletecError As UInteger = _
                    GalletecDriver.galletecDIOSetDirection(BoardIndex, ModuleIndex, GalletecConstants.GALLETEC_DIO_INPUT)
                If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then Throw New ApplicationException( _
                    String.Format("API-function galletecSetDirection returned Error number: &H{0:X}", galletecError))

            End If

        End Sub

#End Region

    End Class

End Namespace
