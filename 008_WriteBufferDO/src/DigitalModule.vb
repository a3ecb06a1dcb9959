Imports System.ComponentModel
Imports WriteBufferDO.CYNOTEC.Boards

''' <summary>
''' One clock-controlled DO or DIO module, identified by board and module index, and the buffer
''' output set up for it. Driver errors other than galletecWriteBuffer's are reported through
''' ModuleInfoText.
''' </summary>
Public Class DigitalModule
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private ReadOnly _boardIndex As UInteger
    Private ReadOnly _moduleIndex As UInteger
    Private ReadOnly _moduleType As UInteger
    Private ReadOnly _portWidthBits As UInteger
    Private ReadOnly _maximumFrequency As Double
    Private ReadOnly _bufferSizeValues As UInteger
    Private ReadOnly _moduleName As String
    Private _numberOfValues As UInteger = 8
    Private _repeatBufferCount As UInteger = GalletecCommon.DefaultRepeatBufferCount
    Private _desiredOutputFrequency As Double
    Private _actualOutputFrequency As Double
    Private _numberOfValuesWritten As UInteger
    Private _galletecError As UInteger
    Private _moduleInfoText As String = String.Empty

    Public Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger,
                   generalInfo As GalletecDriver.GALLETECGeneralModuleInfo, portWidthBits As UInteger)
        _boardIndex = boardIndex
        _moduleIndex = moduleIndex
        _moduleType = generalInfo.ModuleType
        _portWidthBits = portWidthBits
        _maximumFrequency = generalInfo.ClockBaseFrequencyHz / generalInfo.ClockMinimumDivider
        _bufferSizeValues = generalInfo.InternalDataBufferSizeValues
        _moduleName = String.Format("{0}, Board {1}, Module {2}, {3}", GalletecCommon.GetModelName(boardName),
                                    boardIndex, moduleIndex, GalletecCommon.GetModuleTypeName(_moduleType))
        DesiredOutputFrequency = 1000
    End Sub

    Public ReadOnly Property BoardIndex As UInteger
        Get
            Return _boardIndex
        End Get
    End Property

    Public ReadOnly Property ModuleIndex As UInteger
        Get
            Return _moduleIndex
        End Get
    End Property

    Public ReadOnly Property PortWidthBits As UInteger
        Get
            Return _portWidthBits
        End Get
    End Property

    ''' <summary>
    ''' The text of the module list, for example "GALLETEC-SB16, Board 0, Module 1, DO".
    ''' </summary>
    Public ReadOnly Property ModuleName As String
        Get
            Return _moduleName
        End Get
    End Property

    ''' <summary>
    ''' Setting it sets the module's rate, so ActualOutputFrequency (and the output time) follow
    ''' each frequency entered.
    ''' </summary>
    Public Property DesiredOutputFrequency As Double
        Get
            Return _desiredOutputFrequency
        End Get
        Set(value As Double)
            _desiredOutputFrequency = value
            SetOutputFrequency()
        End Set
    End Property

    ''' <summary>
    ''' The rate the driver set for DesiredOutputFrequency; 0 before.
    ''' </summary>
    Public Property ActualOutputFrequency As Double
        Get
            Return _actualOutputFrequency
        End Get
        Private Set(value As Double)
            _actualOutputFrequency = value
            NotifyPropertyChanged("ActualOutputFrequency")
        End Set
    End Property

    Public Property NumberOfValues As UInteger
        Get
            Return _numberOfValues
        End Get
        Set(value As UInteger)
            _numberOfValues = value
            NotifyPropertyChanged("NumberOfValues")
        End Set
    End Property

    Public Property RepeatBufferCount As UInteger
        Get
            Return _repeatBufferCount
        End Get
        Set(value As UInteger)
            _repeatBufferCount = value
            NotifyPropertyChanged("RepeatBufferCount")
        End Set
    End Property

    ''' <summary>
    ''' The values that WriteBuffer hands to the module.
    ''' </summary>
    Public Property Values As UInteger()

    ''' <summary>
    ''' What galletecWriteBuffer returned at the last WriteBuffer.
    ''' </summary>
    Public ReadOnly Property GalletecError As UInteger
        Get
            Return _galletecError
        End Get
    End Property

    Public ReadOnly Property NumberOfValuesWritten As UInteger
        Get
            Return _numberOfValuesWritten
        End Get
    End Property

    Public Property ModuleInfoText As String
        Get
            Return _moduleInfoText
        End Get
        Set(value As String)
            _moduleInfoText = value
            NotifyPropertyChanged("ModuleInfoText")
        End Set
    End Property

    ''' <summary>
    ''' Each validation returns an empty string for a valid value, else the message to show.
    ''' </summary>
    Public Function ValidateDesiredOutputFrequency(frequency As Double) As String
        If frequency <= 0 OrElse frequency > _maximumFrequency Then
            Return "The frequency must be above 0 Hz and at most " & GalletecCommon.FormatFrequency(_maximumFrequency)
        End If
        Return String.Empty
    End Function

    Public Function ValidateNumberOfValues(numberOfValues As UInteger) As String
        If numberOfValues < 1 OrElse numberOfValues > _bufferSizeValues Then
            Return String.Format("The number of values must be from 1 to {0}", _bufferSizeValues)
        End If
        Return String.Empty
    End Function

    Public Function ValidateRepeatBufferCount(repeatBufferCount As UInteger) As String
        If repeatBufferCount < 1 Then
            Return "The buffer must be output at least once"
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' The time one output of the buffer takes at the actual frequency; 0 while no rate is set.
    ''' </summary>
    Public Function GetSecondsToWait() As Double
        If _actualOutputFrequency > 0 Then
            Return _numberOfValues / _actualOutputFrequency
        End If
        Return 0.0
    End Function

    ''' <summary>
    ''' Sets the output rate (the actual rate comes back) and, for a DIO module, the direction to
    ''' output. False on a driver error.
    ''' </summary>
    Public Function ConfigureModule() As Boolean
        If Not SetOutputFrequency() Then
            Return False
        End If

        If _moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_DIO Then
            Return Succeeded("galletecDIOSetDirection", GalletecDriver.galletecDIOSetDirection(_boardIndex, _moduleIndex, GalletecConstants.GALLETEC_DIO_OUTPUT))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets the module's rate to DesiredOutputFrequency and ActualOutputFrequency to the rate the
    ''' driver gives back. False on a driver error.
    ''' </summary>
    Private Function SetOutputFrequency() As Boolean
        Dim actualFrequency As Double
        If Not Succeeded("galletecSetFrequency", GalletecDriver.galletecSetFrequency(_boardIndex, _moduleIndex, _desiredOutputFrequency, actualFrequency)) Then
            Return False
        End If
        ActualOutputFrequency = actualFrequency
        Return True
    End Function

    ''' <summary>
    ''' Hands Values to the module, which outputs them RepeatBufferCount times at the actual
    ''' frequency. Called from a worker thread: the result is left in GalletecError, not reported.
    ''' </summary>
    Public Sub WriteBuffer()
        _numberOfValuesWritten = 0
        _galletecError = GalletecDriver.galletecWriteBuffer(_boardIndex, _moduleIndex, CUInt(Values.Length), Values,
                                                            _repeatBufferCount, _numberOfValuesWritten)
    End Sub

    ''' <summary>
    ''' True while the output runs; False once it has ended, and on a driver error.
    ''' </summary>
    Public Function GetModuleStatus() As Boolean
        Dim acceptable As UInteger
        Dim running As Boolean
        Return Succeeded("galletecWriteContinuousStatus",
                         GalletecDriver.galletecWriteContinuousStatus(_boardIndex, _moduleIndex, False, acceptable, running)) AndAlso running
    End Function

    Public Sub StopOutput()
        Succeeded("galletecStop", GalletecDriver.galletecStop(_boardIndex, _moduleIndex))
    End Sub

    ''' <summary>
    ''' Ends any output and sets the port to 0; a DIO module goes back to input.
    ''' </summary>
    Public Sub ResetModule()
        Succeeded("galletecResetModule", GalletecDriver.galletecResetModule(_boardIndex, _moduleIndex))
    End Sub

    ''' <summary>
    ''' True for driver code 0; another code is reported through ModuleInfoText.
    ''' </summary>
    Private Function Succeeded(functionName As String, galletecError As UInteger) As Boolean
        If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            ModuleInfoText = GalletecCommon.GetFunctionErrorText(functionName, galletecError)
            Return False
        End If
        Return True
    End Function

    Private Sub NotifyPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
