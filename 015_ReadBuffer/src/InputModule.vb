Imports System.Runtime.InteropServices
Imports ReadBuffer.CYNOTEC
''' <summary>
''' Base implementation of an input module over the native driver. The constructor takes identity
''' and clock limits from the driver's general module info and starts sampling at the maximum rate.
''' Setting DesiredSampleFrequency asks the driver for that rate at once, and stores the rate it
''' grants, or zero on failure. A read follows the order NumberOfValues, InitValueBuffer,
''' ReadValuesFromModule, leaving data in Values and the count in NumberOfValuesRead. Driver
''' failures become text on ModuleInfoTextChanged, except in ReadValuesFromModule and
''' StopAcquisition, which raise no event.
''' </summary>
Public Class InputModule
    Implements IInputModule

    Public Property GalletecError As UInteger Implements IInputModule.GalletecError

    Public Event ModuleInfoTextChanged(ByVal Sender As Object, ByVal e As InfoTextChangedEventArgs) _
        Implements IInputModule.ModuleInfoTextChanged

    Sub New(ByVal boardName As String, ByVal boardIndex As UInteger, ByVal moduleIndex As UInteger,
            ByRef generalInfo As CYNOTEC.Boards.GalletecDriver.GALLETECGeneralModuleInfo)
        _ModelName = GalletecCommon.GetModelName(boardName)
        _BoardIndex = boardIndex
        _ModuleIndex = moduleIndex
        _ModuleType = generalInfo.ModuleType
        _ClockType = generalInfo.ClockType
        ' Highest rate is base clock divided by the smallest divider. For example, a 10 MHz base
        ' with a minimum divider of 10 gives 1 MHz and a sample time of 1 µs.
        _MaxfrequencyHz = generalInfo.ClockBaseFrequencyHz / generalInfo.ClockMinimumDivider
        ' Desired and actual both start at the maximum without calling the driver, so validation
        ' and wait time give values before any frequency is set.
        _desiredSampleFrequency = MaxfrequencyHz
        _actualSampleFrequency = MaxfrequencyHz
        _sampleTime = 1.0 / MaxfrequencyHz
    End Sub

#Region "Properties"

#Region "Sampling"

    ReadOnly Property ModuleName() As String Implements IInputModule.ModuleName
        Get
            Return _moduleName
        End Get
    End Property

    ''' <summary>
    ''' Protected so derived types can set it; nothing in this class assigns it.
    ''' </summary>
    Protected _moduleName As String

    ReadOnly Property ModelName As String Implements IInputModule.ModelName
        Get
            Return _ModelName
        End Get
    End Property

    ReadOnly Property BoardIndex As UInteger Implements IInputModule.BoardIndex
        Get
            Return _BoardIndex
        End Get
    End Property

    ReadOnly Property ModuleIndex As UInteger Implements IInputModule.ModuleIndex
        Get
            Return _ModuleIndex
        End Get
    End Property

    ReadOnly Property ModuleType As UInteger Implements IInputModule.ModuleType
        Get
            Return _ModuleType
        End Get
    End Property

    ReadOnly Property ClockType As UInteger Implements IInputModule.ClockType
        Get
            Return _ClockType
        End Get
    End Property

    ReadOnly Property MaxfrequencyHz As Double Implements IInputModule.MaxfrequencyHz
        Get
            Return _MaxfrequencyHz
        End Get
    End Property


    Property DesiredSampleFrequency As Double Implements IInputModule.DesiredSampleFrequency
        Get
            Return _desiredSampleFrequency
        End Get

        Set(value As Double)
            _desiredSampleFrequency = value
            ' The driver call's error code is discarded here. A rejected rate shows up only as
            ' ActualSampleFrequency 0 plus an info event.
            SetSampleFrequency()
        End Set
    End Property

    ReadOnly Property ActualSampleFrequency As Double Implements IInputModule.ActualSampleFrequency
        Get
            Return _actualSampleFrequency
        End Get
    End Property

    ReadOnly Property SampleTime As Double Implements IInputModule.SampleTime
        Get
            Return _sampleTime
        End Get
    End Property

#End Region

#Region "Acquisition"

    Public Property NumberOfValues As UInteger Implements IInputModule.NumberOfValues
        Get
            Return _numberOfValues
        End Get
        Set(value As UInteger)
            _numberOfValues = value
        End Set
    End Property
    ReadOnly Property Values As UInteger() Implements IInputModule.Values
        Get
            Return _values
        End Get
    End Property
    ReadOnly Property NumberOfValuesRead As UInteger Implements IInputModule.NumberOfValuesRead
        Get
            Return _numberOfValuesRead
        End Get
    End Property

#End Region

#End Region

#Region "Private Fields"

    Private _ModelName As String

    Private _BoardIndex As UInteger
    Private _ModuleIndex As UInteger
    Private _ModuleType As UInteger
    Private _ClockType As UInteger
    Private _MaxfrequencyHz As Double

    Private _desiredSampleFrequency As Double
    Private _actualSampleFrequency As Double
    Private _sampleTime As Double

    ''' <summary>
    ''' Starts at the shared default, so the buffer has a size even if the caller never sets one.
    ''' </summary>
    Protected _numberOfValues As UInteger = GalletecCommon.DefaultNumberOfValues
    Protected _values() As UInteger
    Protected _numberOfValuesRead As UInteger

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Expected duration of one buffer. For example, 1000 values at 500 Hz gives 2 s. A zero or
    ''' negative rate, as left by a failed SetSampleFrequency, gives 0.
    ''' </summary>
    Public Function GetSecondsToWait() As Double Implements IInputModule.GetSecondsToWait
        If ActualSampleFrequency <= 0 Then
            Return 0.0
        Else
            Return NumberOfValues / ActualSampleFrequency
        End If
    End Function

    ''' <summary>
    ''' Checks the actual rate rather than the desired one, so a rate the driver rejected fails
    ''' here.
    ''' </summary>
    Public Sub ValidateConfigurationValues() Implements IInputModule.ValidateConfigurationValues
        If NumberOfValues = 0 Then
            Throw New ApplicationException("Please enter a valid number of values.")
        End If

        If ActualSampleFrequency = 0.0 Then
            Throw New ApplicationException("Please enter a valid sample frequency.")
        End If
    End Sub

    Public Sub InitValueBuffer() Implements IInputModule.InitValueBuffer
        ' Reallocates only when the length differs, so repeated reads of the same size reuse the
        ' array and keep its old contents until overwritten.
        If _values Is Nothing OrElse _values.Length <> NumberOfValues Then
            ReDim _values(NumberOfValues - 1)
        End If

        _numberOfValuesRead = 0

    End Sub

    ''' <summary>
    ''' The array is pinned so the garbage collector cannot move it while the driver fills it.
    ''' Requires InitValueBuffer first, so the length equals NumberOfValues. The driver's result is
    ''' kept in GalletecError rather than raised as an event.
    ''' </summary>
    Public Sub ReadValuesFromModule() Implements IInputModule.ReadValuesFromModule
        Dim h As System.Runtime.InteropServices.GCHandle = Runtime.InteropServices.GCHandle.Alloc(Values, Runtime.InteropServices.GCHandleType.Pinned)
        GalletecError = Boards.GalletecDriver.galletecReadBuffer(BoardIndex, ModuleIndex, NumberOfValues, _values, _numberOfValuesRead)
        ' The pin lasts only for the driver call itself.
        h.Free()
    End Sub

    Public Function Reset() As UInteger Implements IInputModule.Reset
        ' Unlike StopAcquisition, the result is stored in GalletecError and reported either way.
        GalletecError = Boards.GalletecDriver.galletecResetModule(BoardIndex, ModuleIndex)
        If GalletecError = Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
            InfoTextChanged(
                String.Format("Reset Board {0}, Module {1}", BoardIndex, ModuleIndex))
        Else
            ErrorTextChanged("galletecResetModule", GalletecError)
        End If
        Return GalletecError
    End Function

    Public Function StopAcquisition() As UInteger Implements IInputModule.StopAcquisition
        ' Returns the driver code directly, without storing it in GalletecError or raising an
        ' event.
        Return Boards.GalletecDriver.galletecStop(BoardIndex, ModuleIndex)
    End Function

    Public Function GetModuleStatus(ByRef isRunning As Boolean) As UInteger Implements IInputModule.GetModuleStatus
        Dim currentBuf As UInteger
        ' Only the running flag is passed back to the caller; the buffer value the driver writes
        ' into currentBuf is discarded.
        Dim errorCode As UInteger = Boards.GalletecDriver.galletecReadContinuousStatus(BoardIndex, ModuleIndex, False, currentBuf, isRunning)
        If errorCode <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
            ErrorTextChanged("galletecReadContinuousStatus", errorCode)
        End If
        Return errorCode
    End Function

#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' Sends the desired rate to the driver, which reports the rate it can actually use. For
    ''' example, asking for 1000 Hz may be answered with a nearby achievable rate, and the sample
    ''' time becomes its reciprocal. On failure the actual rate becomes 0 but _sampleTime keeps its
    ''' previous value.
    ''' </summary>
    Public Function SetSampleFrequency() As UInteger Implements IInputModule.SetSampleFrequency
        Dim actualFrequency As Double
        Dim errorCode As UInteger = Boards.GalletecDriver.galletecSetFrequency(BoardIndex, ModuleIndex, _desiredSampleFrequency,
                                                    actualFrequency)

        If errorCode <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
            ErrorTextChanged("galletecSetFrequency", errorCode)
            actualFrequency = 0.0
        Else
            _sampleTime = 1 / actualFrequency
        End If

        _actualSampleFrequency = actualFrequency

        Return errorCode
    End Function

    Public Sub ClearValueBuffer() Implements IInputModule.ClearValueBuffer

        ' Releases the array; the next InitValueBuffer then allocates a new one because _values is
        ' Nothing.
        _values = Nothing

    End Sub

    Protected Sub InfoTextChanged(ByVal text As String)
        Dim re As New InfoTextChangedEventArgs With {.InfoText = text}
        RaiseOnModuleInfoTextChanged(re)
    End Sub

    ''' <summary>
    ''' Formats the code in hex with a VB-style prefix; for example, 255 is shown as "&amp;HFF".
    ''' </summary>
    Protected Sub ErrorTextChanged(ByVal functionName As String, ByVal galletecError As UInteger)
        Dim re As New InfoTextChangedEventArgs With {
                .InfoText = String.Format("Function {0} returned Error number: &H{1:X}",
                                          functionName, galletecError)
            }
        RaiseOnModuleInfoTextChanged(re)
    End Sub

    ''' <summary>
    ''' Single raise point, so derived types can report through the same event.
    ''' </summary>
    Protected Sub RaiseOnModuleInfoTextChanged(ByVal e As InfoTextChangedEventArgs)
        RaiseEvent ModuleInfoTextChanged(Me, e)
    End Sub

#End Region

End Class
