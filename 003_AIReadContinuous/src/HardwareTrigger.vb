Imports AIReadContinuous.CYNOTEC.Boards

''' <summary>
''' Holds and controls the hardware trigger properties.
''' </summary>
''' <remarks></remarks>
Public Class HardwareTrigger

    ''' <summary>
    ''' All edge, channel-list and rearm settings live in this struct, which EnableHardwareTrigger
    ''' hands to the driver; the edge and flag properties below only read and write its fields.
    ''' </summary>
    Private _hardwareTriggerEnable As New GalletecDriver.ADQHWTriggerEnable(GalletecDriver.ADQHWTriggerEnable_ID)
    Private ReadOnly _boardIndex As UInteger
    Private ReadOnly _moduleIndex As UInteger

    Private _TriggerDescription As String
    Private _TriggerStartSource As UInteger
    Private _TriggerStopSource As UInteger
    Private _SupportsChannelListPerTrigger As Boolean
    Private _UseTriggerTimeout As Boolean
    Private _TriggerTimeoutMilliseconds As UInteger

    Public Sub New(ByVal boardIndex As UInteger, ByVal moduleIndex As UInteger, ByRef hwTriggerInfo As GalletecDriver.ADQHWTriggerInfo)
        _boardIndex = boardIndex
        _moduleIndex = moduleIndex

        _TriggerStartSource = hwTriggerInfo.HWTriggerStartSource
        _TriggerStopSource = hwTriggerInfo.HWTriggerStopSource
        _SupportsChannelListPerTrigger = hwTriggerInfo.SupportsChannelListPerTrigger
        ' Starts at GalletecCommon.DefaultTriggerTimeout (5000 ms). The value only reaches the driver
        ' when UseTriggerTimeout is True and a start edge is set.
        Me.TriggerTimeoutMilliseconds = GalletecCommon.DefaultTriggerTimeout
        _TriggerDescription = GalletecCommon.GetTriggerDescription(hwTriggerInfo)
    End Sub

    Public ReadOnly Property TriggerDescription() As String
        Get
            Return _TriggerDescription
        End Get
    End Property

    Public ReadOnly Property TriggerStartSource() As UInteger
        Get
            Return _TriggerStartSource
        End Get
    End Property

    Public ReadOnly Property TriggerStopSource() As UInteger
        Get
            Return _TriggerStopSource
        End Get
    End Property

    Public ReadOnly Property SupportsChannelListPerTrigger() As Boolean
        Get
            Return _SupportsChannelListPerTrigger
        End Get
    End Property

    Public Property TriggerStartRisingEdges() As UInteger
        Get
            Return _hardwareTriggerEnable.HWTriggerStartRisingEdge
        End Get
        Set(ByVal value As UInteger)
            _hardwareTriggerEnable.HWTriggerStartRisingEdge = value
        End Set
    End Property

    Public Property TriggerStartFallingEdges() As UInteger
        Get
            Return _hardwareTriggerEnable.HWTriggerStartFallingEdge
        End Get
        Set(ByVal value As UInteger)
            _hardwareTriggerEnable.HWTriggerStartFallingEdge = value
        End Set
    End Property

    Public Property TriggerStopRisingEdges() As UInteger
        Get
            Return _hardwareTriggerEnable.HWTriggerStopRisingEdge
        End Get
        Set(ByVal value As UInteger)
            _hardwareTriggerEnable.HWTriggerStopRisingEdge = value
        End Set
    End Property

    Public Property TriggerStopFallingEdges() As UInteger
        Get
            Return _hardwareTriggerEnable.HWTriggerStopFallingEdge
        End Get
        Set(ByVal value As UInteger)
            _hardwareTriggerEnable.HWTriggerStopFallingEdge = value
        End Set
    End Property

    Public Property ChannelListPerTrigger() As Boolean
        Get
            Return _hardwareTriggerEnable.ChannelListPerTrigger
        End Get
        Set(ByVal value As Boolean)
            _hardwareTriggerEnable.ChannelListPerTrigger = value
        End Set
    End Property

    Public Property TriggerAutomaticRearm() As Boolean
        Get
            Return _hardwareTriggerEnable.AutomaticRearm
        End Get
        Set(ByVal value As Boolean)
            _hardwareTriggerEnable.AutomaticRearm = value
        End Set
    End Property

    ''' <summary>If the trigger times out during waiting for the start trigger, the start command will automatically stop.</summary>
    Public Property UseTriggerTimeout() As Boolean
        Get
            Return _UseTriggerTimeout
        End Get
        Set(ByVal value As Boolean)
            _UseTriggerTimeout = value
        End Set
    End Property

    ''' <summary>
    ''' Trigger timeout value given in milliseconds.
    ''' </summary>
    Public Property TriggerTimeoutMilliseconds() As UInteger
        Get
            Return _TriggerTimeoutMilliseconds
        End Get
        Set(ByVal value As UInteger)
            _TriggerTimeoutMilliseconds = value
        End Set
    End Property

    ''' <summary>
    ''' A start trigger counts as enabled when at least one of the rising or falling start edge
    ''' counts is non-zero.
    ''' </summary>
    Public ReadOnly Property StartTriggerEnabled() As Boolean
        Get
            Dim rising As Boolean = (_hardwareTriggerEnable.HWTriggerStartRisingEdge <> 0UI)
            Dim falling As Boolean = (_hardwareTriggerEnable.HWTriggerStartFallingEdge <> 0UI)
            Return (rising OrElse falling)
        End Get
    End Property

    ''' <summary>
    ''' Never returns False, because any status other than GALLETEC_EOK is thrown as an
    ''' ApplicationException with the code in hex.
    ''' </summary>
    Public Function EnableHardwareTrigger() As Boolean
        Dim timeout As UInteger = GetTimeoutValue()
        Dim galletecStatus As UInteger = GalletecDriver.galletecEnableHWTrigger(_boardIndex, _moduleIndex, _hardwareTriggerEnable, True, timeout)
        If galletecStatus <> GalletecDefinitions.GALLETEC_EOK Then
            Throw New ApplicationException(String.Format("Function galletecEnableHWTrigger returned Error number: 0x{0:X}", galletecStatus))
        End If
        Return (galletecStatus = GalletecDefinitions.GALLETEC_EOK)
    End Function

    ''' <summary>
    ''' With the Enable function of the trigger, we supply a timeout value.
    ''' 
    ''' If an internal digitizer state machine has to wait longer than this timeout for a hardware trigger,
    ''' to start the acquisition, then the state machine will give up waiting.
    ''' 
    ''' 0 (GALLETEC_NO_TIMEOUT), will disable the timeout. Only for start triggers.
    ''' -1 (GALLETEC_INFINITE_TIMEOUT), acts as an infinite wait.
    ''' </summary>
    Private Function GetTimeoutValue() As UInteger
        ' With no start edge set the timeout stays 0, which is GALLETEC_NO_TIMEOUT, since the timeout
        ' only applies to start triggers.
        Dim timeoutMilliseconds As UInteger = 0UI
        ' Same test as StartTriggerEnabled, so keep the two in step.
        Dim isStartTriggerEnabled As Boolean = (_hardwareTriggerEnable.HWTriggerStartRisingEdge <> 0UI) OrElse (_hardwareTriggerEnable.HWTriggerStartFallingEdge <> 0UI)
        If isStartTriggerEnabled Then
            ' UInteger.MaxValue (&HFFFFFFFF) has the same bits as -1, GALLETEC_INFINITE_TIMEOUT.
            ' Example: with a rising edge set and a 5000 ms timeout, UseTriggerTimeout True gives
            ' 5000, and False gives 4294967295.
            timeoutMilliseconds = If(Me.UseTriggerTimeout, Me.TriggerTimeoutMilliseconds, UInteger.MaxValue)
        End If
        Return timeoutMilliseconds
    End Function

End Class
