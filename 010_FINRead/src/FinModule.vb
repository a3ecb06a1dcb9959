' Wraps one FIN module, addressed by a board index and a module index, and runs measurements on it
' through the driver. FinReadAsync sets IsFinReading, runs the shared FinRead on a thread-pool
' thread and returns its FinReadData. FinRead turns the driver's error code into HasError and, on
' failure, an ErrorText. ResetModule reports its failures through ModuleInfoText instead. Both
' properties raise PropertyChanged so a bound view can follow them.
Imports System.ComponentModel
Imports FINRead.CYNOTEC.Boards

Public Class FinModule
    Implements INotifyPropertyChanged

    Public Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger)
        MyBase.New()
        _BoardIndex = boardIndex
        _ModuleIndex = moduleIndex
        TimeoutMilliseconds = GalletecCommon.DefaultTimeoutMilliseconds
        ' This must come after the indexes are stored, because the name is built from BoardIndex
        ' and ModuleIndex; board name "Foo GALLETEC7 Rev", board 0 and module 1 give "GALLETEC7,
        ' Board 0, Module 1".
        _ModuleName = GetModuleName(boardName)
    End Sub

    ' Board
    Private _BoardIndex As UInteger
    Public ReadOnly Property BoardIndex As UInteger
        Get
            Return _BoardIndex
        End Get
    End Property

    ' Module
    Private _ModuleIndex As UInteger
    Public ReadOnly Property ModuleIndex As UInteger
        Get
            Return _ModuleIndex
        End Get
    End Property

    Private _ModuleName As String
    Public ReadOnly Property ModuleName As String
        Get
            Return _ModuleName
        End Get
    End Property

    ' Timeout
    Private _TimeoutMilliseconds As UInteger
    Public Property TimeoutMilliseconds As UInteger
        Get
            Return _TimeoutMilliseconds
        End Get
        Set(value As UInteger)
            _TimeoutMilliseconds = value
        End Set
    End Property

    ' Test
    Private Shared Function FinRead(boardIndex As UInteger, moduleIndex As UInteger, timeoutMilliseconds As UInteger) As FinReadData
        Dim frequency As Double
        Dim highTime As Double
        ' The driver leaves its measurements in frequency and highTime, and they are stored in the
        ' result whatever the error code, so HasError decides whether they mean anything.
        Dim galletecError As UInteger = GalletecDriver.galletecFINRead(boardIndex, moduleIndex, frequency, highTime, timeoutMilliseconds)
        ' TimeOfMeasurement is taken after the driver call returns, so it marks the end of the
        ' wait rather than its start.
        Dim retValue As New FinReadData() With {
            .TimeOfMeasurement = DateTime.Now,
            .HasError = (galletecError <> GalletecErrors.GALLETEC_ERROR_NONE),
            .Frequency = frequency,
            .HighTime = highTime
        }
        If retValue.HasError Then
            retValue.ErrorText = GetFinReadErrorText(galletecError, timeoutMilliseconds)
        End If
        Return retValue
    End Function

    Private Shared Function GetFinReadErrorText(galletecError As UInteger, timeoutMilliseconds As UInteger) As String
        Dim errorText = GalletecCommon.GetFunctionErrorText("galletecFINRead", galletecError)
        ' Only a time-out gets a second line, which shows the limit that was passed, e.g. 5000
        ' with the default timeout.
        If galletecError = GalletecErrors.GALLETEC_ERROR_TIMEOUT Then
            ' The call succeeded but no measurements were available before the time-out limit was reached  
            errorText += Environment.NewLine & String.Format("Time-out reached after {0} milliseconds", timeoutMilliseconds)
        End If
        Return errorText
    End Function

    Private _isFinReading As Boolean
    ''' <summary>
    ''' True only while FinReadAsync is waiting for its background read; the private setter keeps
    ''' every other caller from changing it.
    ''' </summary>
    Public Property IsFinReading As Boolean
        Get
            Return _isFinReading
        End Get
        Private Set(value As Boolean)
            _isFinReading = value
            NotifyPropertyChanged("IsFinReading")
        End Set
    End Property

    ''' <summary>
    ''' A success leaves ModuleInfoText as it was, so old error text can remain after a reset that
    ''' works.
    ''' </summary>
    Public Function ResetModule() As Boolean
        Const FUNCTION_NAME As String = "galletecResetModule"
        Dim galletecError As UInteger = GalletecDriver.galletecResetModule(_BoardIndex, _ModuleIndex)
        If (galletecError <> GalletecErrors.GALLETEC_ERROR_NONE) Then
            SetFunctionErrorInfo(FUNCTION_NAME, galletecError)
            Return False
        End If
        Return True
    End Function


    Private _infoText As String = String.Empty
    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        ModuleInfoText = GalletecCommon.GetFunctionErrorText(functionName, galletecError)
    End Sub
    Public Property ModuleInfoText As String
        Get
            Return _infoText
        End Get
        Set(value As String)
            _infoText = value
            NotifyPropertyChanged("ModuleInfoText")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    Private Function GetModuleName(boardName As String) As String
        Return GalletecCommon.GetModelName(boardName) & String.Format(", Board {0}, Module {1}", BoardIndex, ModuleIndex)
    End Function

    ''' <summary>
    ''' The IsFinReading changes happen outside Task.Run, so the change back to False is raised
    ''' after the Await on the caller's context when one was captured. retValue is read only after
    ''' the Await, so it holds the lambda's result. An exception from the driver call comes out of
    ''' the Await.
    ''' </summary>
    Public Async Function FinReadAsync() As Task(Of FinReadData)
        IsFinReading = True
        Dim retValue As FinReadData = Nothing
        Await Task.Run(Sub()
                           retValue = FinRead(BoardIndex, ModuleIndex, TimeoutMilliseconds)
                       End Sub)
        IsFinReading = False
        Return retValue
    End Function


End Class

Public Class FinReadData
    Public Property TimeOfMeasurement As DateTime

    Public Property HasError As Boolean

    Public Property ErrorText As String

    Public Property Frequency As Double

    Public Property HighTime As Double
End Class
