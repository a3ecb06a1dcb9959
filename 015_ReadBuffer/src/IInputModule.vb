''' <summary>
''' Contract for one acquisition module found on a board. It covers identity and clock data, a
''' desired sample frequency versus the one the driver grants, and a value buffer sized by
''' NumberOfValues. It also covers calls that return driver error codes as UInteger. Status and
''' error messages reach listeners through ModuleInfoTextChanged.
''' </summary>
Public Interface IInputModule

    ReadOnly Property ModelName() As String
    ReadOnly Property BoardIndex() As UInteger
    ReadOnly Property ModuleIndex() As UInteger
    ReadOnly Property ModuleType() As UInteger
    ReadOnly Property ClockType() As UInteger
    ReadOnly Property MaxfrequencyHz() As Double
    Property DesiredSampleFrequency() As Double
    ReadOnly Property ActualSampleFrequency() As Double
    ReadOnly Property SampleTime() As Double
    ReadOnly Property ModuleName() As String

    Property GalletecError() As UInteger

    Property NumberOfValues() As UInteger
    ReadOnly Property NumberOfValuesRead() As UInteger
    ReadOnly Property Values() As UInteger()

    Event ModuleInfoTextChanged(ByVal Sender As Object, ByVal e As InfoTextChangedEventArgs)

    Sub ValidateConfigurationValues()
    Function GetSecondsToWait() As Double
    Function GetModuleStatus(ByRef isRunning As Boolean) As UInteger
    Function StopAcquisition() As UInteger
    Function Reset() As UInteger

    Sub InitValueBuffer()

    Function SetSampleFrequency() As UInteger
    Sub ReadValuesFromModule()
    Sub ClearValueBuffer()

End Interface
