Imports System.ComponentModel
Imports System.Threading
Imports Interrupt.CYNOTEC.Boards.GalletecDriver
Imports Interrupt.CYNOTEC.Boards.GalletecErrors

''' <summary>
''' One module that raises interrupts. It keeps the IRQ settings that the tabs choose, enables and
''' disables the IRQ, and hands each IRQ status on as events. IRQs come on the driver's thread
''' (callback) or on a thread that waits with galletecWaitIRQ; the events are raised on the thread
''' that enabled the IRQ (the window's dispatcher) when it has a synchronization context.
''' </summary>
Public Class IrqModule
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event CommonIrqStatusChanged As EventHandler(Of CommonIrqStatusChangedEventArgs)
    Public Event BitChangeStatusChanged As EventHandler(Of EdgeStatusChangedEventArgs)
    Public Event PortCompareStatusChanged As EventHandler(Of PortCompareStatusChangedEventArgs)
    Public Event PortStatusChanged As EventHandler(Of PortStatusChangedEventArgs)
    Public Event ExternalIrqStatusChanged As EventHandler(Of EdgeStatusChangedEventArgs)
    Public Event BitChangeSettingsChanged As EventHandler(Of BitChangeSettingsChangedEventArgs)
    Public Event PortBitPatternCompareSettingsChanged As EventHandler(Of PortBitPatternCompareSettingsEventArgs)

    Private ReadOnly _irqInfo As ADQIRQInfo
    ''' <summary>
    ''' _irqEnable is a structure field, so each setter below writes into the field itself.
    ''' ResetIRQCount is kept outside it and copied in only by EnableInterrupt.
    ''' </summary>
    Private _irqEnable As New ADQIRQEnable(ADQIRQEnable_ID)
    ''' <summary>
    ''' The driver keeps only a pointer to the callback: the delegate stays referenced here until
    ''' galletecDisableIRQ.
    ''' </summary>
    Private _callback As galletecIrqCallback
    Private _waitThread As Thread
    ''' <summary>
    ''' The context is captured by EnableInterrupt. Dispatch uses it to move IRQ work off the driver
    ''' or wait thread.
    ''' </summary>
    Private _context As SynchronizationContext

    Public Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, ByRef generalInfo As GALLETECGeneralModuleInfo, irqInfo As ADQIRQInfo, portWidthBits As UInteger)
        _BoardIndex = boardIndex
        _ModuleIndex = moduleIndex
        ' The name combines the model name, both indices and the driver's module description. For
        ' example: "<model>, Board 0, Module 2, <description>".
        _ModuleName = String.Format("{0}, Board {1}, Module {2}, {3}", GalletecCommon.GetModelName(boardName), boardIndex, moduleIndex, generalInfo.ModuleDescription)
        _irqInfo = irqInfo
        _PortWidthBits = portWidthBits
        TimeoutMilliseconds = GalletecCommon.DefaultIrqWaitTimeoutMilliseconds
    End Sub

#Region " Module "
    Public ReadOnly Property BoardIndex As UInteger
    Public ReadOnly Property ModuleIndex As UInteger
    Public ReadOnly Property ModuleName As String
    Public ReadOnly Property PortWidthBits As UInteger

    Public ReadOnly Property IrqDescription As String
        Get
            Return _irqInfo.IRQDescription
        End Get
    End Property

    Public ReadOnly Property SupportsBitChange As Boolean
        Get
            Return _irqInfo.SupportsBitChange
        End Get
    End Property

    Public ReadOnly Property SupportsBitPatternCompare As Boolean
        Get
            Return _irqInfo.SupportsBitPatternCompare
        End Get
    End Property

    Public ReadOnly Property SupportedExternal As UInt32
        Get
            Return _irqInfo.SupportsExternal
        End Get
    End Property

    Public ReadOnly Property SupportedPortStatusErrors As UInt32
        Get
            Return _irqInfo.SupportsPortStatusError
        End Get
    End Property

    Public ReadOnly Property SupportedFaultRecovery As UInt32
        Get
            Return _irqInfo.SupportsFaultRecovery
        End Get
    End Property

    ''' <summary>
    ''' The bits of the port: all of its width, up to 32.
    ''' </summary>
    Public ReadOnly Property PortMask As UInt32
        Get
            ' The 32-bit case is kept apart because VB masks a UInt32 shift count to 5 bits. 1UI
            ' << 32 would give 1, and 1 − 1 would give 0. For a width of 8, the mask is (1 << 8) −
            ' 1 = 0xFF.
            Return If(PortWidthBits >= 32, UInt32.MaxValue, (1UI << CInt(PortWidthBits)) - 1UI)
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string when the value fits the port.
    ''' </summary>
    Public Function ValidatePortMaxValue(value As UInt32) As String
        ' Any bit outside the port makes the AND nonzero. For example, 0x1FF against mask 0xFF
        ' leaves 0x100, and the message reads "The value 1FF is larger than the port's maximum
        ' FF".
        If (value And Not PortMask) <> 0 Then
            Return String.Format("The value {0} is larger than the port's maximum {1}", GalletecCommon.FormatHexValue(value), GalletecCommon.FormatHexValue(PortMask))
        End If
        Return String.Empty
    End Function
#End Region

#Region " Settings "
    Public Property ResetIRQCount As Boolean
    Public Property TimeoutMilliseconds As UInteger
    Public Property UseIrqCallbackFunction As Boolean = True

    Public Property PortBitChangeRisingEdge As UInt32
        Get
            Return _irqEnable.PortBitChangeRisingEdge
        End Get
        Set(value As UInt32)
            _irqEnable.PortBitChangeRisingEdge = value
            ' Both edge setters raise the same event, which carries no data. Listeners read the
            ' new masks from the module.
            RaiseEvent BitChangeSettingsChanged(Me, New BitChangeSettingsChangedEventArgs())
        End Set
    End Property

    Public Property PortBitChangeFallingEdge As UInt32
        Get
            Return _irqEnable.PortBitChangeFallingEdge
        End Get
        Set(value As UInt32)
            _irqEnable.PortBitChangeFallingEdge = value
            RaiseEvent BitChangeSettingsChanged(Me, New BitChangeSettingsChangedEventArgs())
        End Set
    End Property

    Public ReadOnly Property BitChangeIsEnabled As Boolean
        Get
            Return (_irqEnable.PortBitChangeRisingEdge Or _irqEnable.PortBitChangeFallingEdge) <> 0
        End Get
    End Property

    Public Property PortBitPatternCompare As Boolean
        Get
            Return _irqEnable.PortBitPatternCompare
        End Get
        Set(value As Boolean)
            _irqEnable.PortBitPatternCompare = value
            ' BitChangeViewModel handles this event to recompute CanUseIrqType, so the bit-change
            ' and compare tabs exclude each other.
            RaiseEvent PortBitPatternCompareSettingsChanged(Me, New PortBitPatternCompareSettingsEventArgs())
        End Set
    End Property

    Public Property PortBitPatternValue As UInt32
        Get
            Return _irqEnable.PortBitPatternValue
        End Get
        Set(value As UInt32)
            _irqEnable.PortBitPatternValue = value
        End Set
    End Property

    Public Property ExternalRisingEdge As UInt32
        Get
            Return _irqEnable.ExternalRisingEdge
        End Get
        Set(value As UInt32)
            _irqEnable.ExternalRisingEdge = value
        End Set
    End Property

    Public Property ExternalFallingEdge As UInt32
        Get
            Return _irqEnable.ExternalFallingEdge
        End Get
        Set(value As UInt32)
            _irqEnable.ExternalFallingEdge = value
        End Set
    End Property

    Public Property PortStatusError As UInt32
        Get
            Return _irqEnable.PortStatusError
        End Get
        Set(value As UInt32)
            _irqEnable.PortStatusError = value
        End Set
    End Property

    Public Property FaultRecovery As UInt32
        Get
            Return _irqEnable.FaultRecovery
        End Get
        Set(value As UInt32)
            _irqEnable.FaultRecovery = value
        End Set
    End Property
#End Region

#Region " Interrupt "
    ''' <summary>
    ''' The flag stays True until galletecEnableIRQ succeeds. OnIrq checks it to drop late IRQs, and
    ''' the edge tabs use it to allow editing.
    ''' </summary>
    Private _isModuleIdle As Boolean = True
    Public Property IsModuleIdle As Boolean
        Get
            Return _isModuleIdle
        End Get
        Private Set(value As Boolean)
            _isModuleIdle = value
            NotifyPropertyChanged("IsModuleIdle")
        End Set
    End Property

    ''' <summary>
    ''' Enables the IRQ with the module's settings, then takes the IRQs through the callback or
    ''' through a thread that waits for them with the time-out.
    ''' </summary>
    Public Sub EnableInterrupt()
        _irqEnable.ResetIRQCount = ResetIRQCount
        ' On a thread without a context this is Nothing. Dispatch then runs actions, and so raises
        ' events, directly on the driver's thread or on the wait thread.
        _context = SynchronizationContext.Current
        ' A Nothing callback selects waiting mode, both for the driver call and for the thread
        ' started below.
        _callback = If(UseIrqCallbackFunction, New galletecIrqCallback(AddressOf IrqCallback), Nothing)
        Dim galletecError = galletecEnableIRQ(_BoardIndex, _ModuleIndex, _irqEnable, _callback, ADQIRQStatus_ID, IntPtr.Zero)
        If galletecError <> GALLETEC_ERROR_NONE Then
            ' The delegate is released because the driver did not take the IRQ. IsModuleIdle stays
            ' True, so the tabs remain editable.
            _callback = Nothing
            SetFunctionErrorInfo("galletecEnableIRQ", galletecError)
            Return
        End If
        IsModuleIdle = False
        ModuleInfoText = String.Format("IRQ enabled on board {0}, module {1} ({2})", _BoardIndex, _ModuleIndex,
                                       If(UseIrqCallbackFunction, "callback function", "galletecWaitIRQ, time-out " & TimeoutMilliseconds & " ms"))
        If _callback Is Nothing Then
            ' A background thread does not keep the process alive. The time-out is passed as an
            ' Object and unboxed with CUInt inside WaitForIrqs.
            _waitThread = New Thread(AddressOf WaitForIrqs) With {.IsBackground = True}
            _waitThread.Start(TimeoutMilliseconds)
        End If
    End Sub

    ''' <summary>
    ''' Ends when galletecDisableIRQ releases the wait (IRQ not enabled) or on another error.
    ''' </summary>
    Private Sub WaitForIrqs(timeout As Object)
        Do
            ' The status and the time below are declared inside the loop, so each posted lambda
            ' captures its own copies. The next wait can't overwrite them before the lambda runs.
            Dim status As New ADQIRQStatus(ADQIRQStatus_ID)
            Dim galletecError = galletecWaitIRQ(_BoardIndex, _ModuleIndex, status, CUInt(timeout))
            If galletecError = GALLETEC_ERROR_NONE Then
                ' The time is taken on the wait thread right after the IRQ returns, so the log
                ' shows the arrival time rather than the time the dispatcher ran the action.
                Dim time = DateTime.Now
                Dispatch(Sub() OnIrq(status, time))
            ElseIf galletecError = GALLETEC_ERROR_TIMEOUT Then
                ' A time-out is only reported, and the loop waits again. Only a real error or the
                ' disable ends the thread.
                Dispatch(Sub() ModuleErrorText = String.Format("galletecWaitIRQ: no IRQ within {0} ms", timeout))
            Else
                ' GALLETEC_ERROR_IRQ_NOT_ENABLED is the normal way out after DisableInterrupt, so
                ' it exits without an error message.
                If galletecError <> GALLETEC_ERROR_IRQ_NOT_ENABLED Then
                    Dispatch(Sub() SetFunctionErrorInfo("galletecWaitIRQ", galletecError))
                End If
                Exit Do
            End If
        Loop
    End Sub

    Private Function IrqCallback(boardIndex As UInteger, moduleIndex As UInteger, ByRef irqStatus As ADQIRQStatus, galletecError As UInteger, userContext As IntPtr) As UInteger
        ' A ByRef parameter can't be used inside a lambda. The status is therefore copied into a
        ' local before it is captured for the dispatched action.
        Dim status = irqStatus
        Dim time = DateTime.Now
        If galletecError <> GALLETEC_ERROR_NONE Then
            Dispatch(Sub() SetFunctionErrorInfo("galletecIrqCallback", galletecError))
        Else
            Dispatch(Sub() OnIrq(status, time))
        End If
        Return 0
    End Function

    Private Sub Dispatch(action As Action)
        If _context Is Nothing Then
            action()
        Else
            ' Post returns at once, so the driver or wait thread never blocks on the window's
            ' thread. The action runs later, in queue order.
            _context.Post(Sub(state) action(), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Hands one IRQ status on: the count and trigger value to all, each event to its tab.
    ''' IRQs that arrive after the disable are dropped.
    ''' </summary>
    Private Sub OnIrq(status As ADQIRQStatus, time As DateTime)
        ' Actions posted before DisableInterrupt can run after it has set IsModuleIdle. This check
        ' discards them.
        If IsModuleIdle Then
            Return
        End If
        RaiseEvent CommonIrqStatusChanged(Me, New CommonIrqStatusChangedEventArgs With {
            .StatusIrqCount = status.IRQCount,
            .StatusTriggerValue = status.TriggerValue,
            .InfoText = String.Format("IRQ {0} at {1:HH:mm:ss.fff}, trigger value {2}", status.IRQCount, time, GalletecCommon.FormatHexValue(status.TriggerValue))})
        ' Each event is raised only when its part of the status has a bit set. An IRQ that reports
        ' only external edges leaves the bit-change tab unchanged.
        If (status.PortBitChangeRisingEdge Or status.PortBitChangeFallingEdge) <> 0 Then
            RaiseEvent BitChangeStatusChanged(Me, New EdgeStatusChangedEventArgs With {.RisingEdge = status.PortBitChangeRisingEdge, .FallingEdge = status.PortBitChangeFallingEdge})
        End If
        If status.PortBitPatternCompare Then
            RaiseEvent PortCompareStatusChanged(Me, New PortCompareStatusChangedEventArgs With {.StatusCompare = True, .TimeCompareMatched = time})
        End If
        If (status.PortStatusError Or status.FaultRecovery) <> 0 Then
            RaiseEvent PortStatusChanged(Me, New PortStatusChangedEventArgs With {.StatusPortErrorValue = status.PortStatusError, .StatusFaultRecoveryValue = status.FaultRecovery})
        End If
        If (status.ExternalRisingEdge Or status.ExternalFallingEdge) <> 0 Then
            RaiseEvent ExternalIrqStatusChanged(Me, New EdgeStatusChangedEventArgs With {.RisingEdge = status.ExternalRisingEdge, .FallingEdge = status.ExternalFallingEdge})
        End If
    End Sub

    Public Sub DisableInterrupt()
        ' The disable must come first: the wait loop keeps retrying on time-outs, so joining
        ' before the disable would block forever.
        Dim galletecError = galletecDisableIRQ(_BoardIndex, _ModuleIndex)
        If _waitThread IsNot Nothing Then
            ' Join blocks the caller, possibly the window's thread. Because Post doesn't wait, the
            ' wait thread can still finish, and anything it posted runs afterwards.
            _waitThread.Join()
            _waitThread = Nothing
        End If
        _callback = Nothing
        ' The flag is set even when the disable failed, so the tabs become editable again and
        ' further IRQs are dropped.
        IsModuleIdle = True
        If galletecError <> GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecDisableIRQ", galletecError)
            Return
        End If
        Dim irqCount As UInteger
        ' The IRQ count is read only after a successful disable, and it is shown in
        ' ModuleInfoText.
        galletecError = galletecGetIRQCount(_BoardIndex, _ModuleIndex, irqCount)
        If galletecError <> GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecGetIRQCount", galletecError)
        Else
            ModuleInfoText = String.Format("IRQ disabled on board {0}, module {1}, IRQ count {2}", _BoardIndex, _ModuleIndex, irqCount)
        End If
    End Sub

    ''' <summary>
    ''' The reset also ends an enabled IRQ, so the IRQ is disabled first. On a driver error this
    ''' returns False and sets ModuleErrorText.
    ''' </summary>
    Public Function ResetModule() As Boolean
        If Not IsModuleIdle Then
            ' The disable also clears IsModuleIdle's opposite state and joins the wait thread
            ' before the reset call.
            DisableInterrupt()
        End If
        Dim galletecError As UInteger = galletecResetModule(_BoardIndex, _ModuleIndex)
        If galletecError <> GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecResetModule", galletecError)
            Return False
        End If
        Return True
    End Function
#End Region

#Region " Texts "
    Private _moduleInfoText As String = String.Empty
    Public Property ModuleInfoText As String
        Get
            Return _moduleInfoText
        End Get
        Set(value As String)
            _moduleInfoText = value
            NotifyPropertyChanged("ModuleInfoText")
        End Set
    End Property

    Private _moduleErrorText As String = String.Empty
    Public Property ModuleErrorText As String
        Get
            Return _moduleErrorText
        End Get
        Set(value As String)
            _moduleErrorText = value
            NotifyPropertyChanged("ModuleErrorText")
        End Set
    End Property

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        ModuleErrorText = GalletecCommon.GetFunctionErrorText(functionName, galletecError)
    End Sub

    Private Sub NotifyPropertyChanged(propertyName As String)
        ' PropertyChanged is raised on the calling thread. With no captured context, that can be
        ' the driver's thread or the wait thread.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region
End Class
