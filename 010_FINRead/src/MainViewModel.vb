' Drives a window that reads FIN modules. Init creates a ModuleLocator and selects the first
' module found, and the SelectedModule setter moves the PropertyChanged subscription to the new
' module. One handler receives changes from both the locator and the selected module, appends
' their text to a time-stamped log in InfoText and refreshes command state. Timeout text is
' validated into an error dictionary that IDataErrorInfo exposes and that also gates
' FinReadCommand. The constructor must build the commands before any selection, Init must run
' before FinModules is read, and window closing resets a running read and disposes the locator.
Imports System.ComponentModel

Imports FINRead.CYNOTEC

Public Class MainViewModel
    Implements INotifyPropertyChanged, IDataErrorInfo

    ' Contains property name and error text for the controls with invalid data input
    Private Dim ReadOnly _errorInfo As New Dictionary(Of String, String)()

    'Get all FIN modules in the system
    Private _moduleLocator As ModuleLocator

#Region "INotifyPropertyChanged"

    Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

    ''' <summary>
    ''' Commands are built here because the SelectedModule setter calls RaiseCanExecuteChanged on
    ''' them and would fail if they were still Nothing.
    ''' </summary>
    Sub New()
        InitCommands()
    End Sub

#Region "Commands"
    Property ResetModuleCommand As RelayCommand
    Property FinReadCommand As RelayCommand
    Property ClearInfoTextCommand As RelayCommand
    Property CloseCommand As RelayCommand

    Private Sub InitCommands()
        ResetModuleCommand = New RelayCommand(AddressOf ResetModuleExecute, AddressOf CanResetModuleExecute)
        FinReadCommand = New RelayCommand(AddressOf FinReadExecute, AddressOf CanFinReadExecute)
        ClearInfoTextCommand = New RelayCommand(AddressOf ClearInfoTextExecute)
        CloseCommand = New RelayCommand(AddressOf CloseApplicationExecute)
    End Sub

#End Region

    ''' <summary>
    ''' Until this runs, _moduleLocator is Nothing and FinModules cannot be read. The locator gets
    ''' the same handler as the selected module, so changes to its InfoText are logged too.
    ''' </summary>
    Friend Sub Init()
        'Get all FIN modules in the system
        _moduleLocator = New ModuleLocator(AddressOf MainViewModel_PropertyChanged)
        _moduleLocator.InitModuleLocator()
        ' If no module is found, SelectedModule stays Nothing, which keeps both module commands
        ' disabled and CanSelectFinModule False.
        If FinModules.Count > 0 Then
            SelectedModule = FinModules.Item(0)
        End If
    End Sub

#Region "Module and configuration control"
    Public ReadOnly Property FinModules As List(Of FinModule)
        Get
            Return _moduleLocator.FinModules
        End Get
    End Property

    Private Dim _selectedModule As FinModule
    Public Property SelectedModule As FinModule
        Get
            Return _selectedModule
        End Get
        Set
            ' This is a reference comparison, so assigning the same module again does nothing and
            ' the handler is never attached twice.
            If Not _selectedModule Is Value Then
                If Not _selectedModule Is Nothing Then
                    ' Detaching the old module stops its later changes from reaching the log or
                    ' the command state.
                    RemoveHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged
                End If

                _selectedModule = Value
                If Not _selectedModule Is Nothing Then
                    AddHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged
                    ' This goes through the FinTimeoutText setter, which validates the text and
                    ' writes it back to the module. If the text is unchanged, the setter returns
                    ' without raising a notification.
                    FinTimeoutText = _selectedModule.TimeoutMilliseconds.ToString()
                End If

                ResetModuleCommand.RaiseCanExecuteChanged()
                FinReadCommand.RaiseCanExecuteChanged()
                NotifyPropertyChanged("SelectedModule")
            End If
        End Set
    End Property

    Private Dim _finTimeoutText As String = String.Empty
    Public Property FinTimeoutText As String
        Get
            Return _finTimeoutText
        End Get
        Set
            ' Text entered while no module is selected is dropped and not stored.
            If _selectedModule Is Nothing OrElse _finTimeoutText = Value Then
                Return
            End If
            ' Invalid text is stored too, so the box keeps showing what was typed while the error
            ' is reported.
            _finTimeoutText = Value

            Dim timeout As UInteger
            ' For example, "250" yields timeout 250 and an empty error. "-5" and "abc" fail
            ' UInteger.TryParse, so they store an error entry that disables FinReadCommand.
            Dim errorText As String = ValidateTimeoutValue(_finTimeoutText, timeout)
            If Not String.IsNullOrEmpty(errorText) Then
                _errorInfo.AddOrUpdate("FinTimeoutText", errorText)
            Else
                _selectedModule.TimeoutMilliseconds = timeout
                _errorInfo.Remove("FinTimeoutText")
            End If

            NotifyPropertyChanged("FinTimeoutText")
            ' CanFinReadExecute depends on _errorInfo being empty, so the command is re-evaluated
            ' after every change.
            FinReadCommand.RaiseCanExecuteChanged()
        End Set
    End Property


    Private Function ValidateTimeoutValue(textValue As String, ByRef timeout As UInteger) As String
        ' The caller uses timeout only when the returned text is empty, so the 0 here is never
        ' applied.
        timeout = 0
        Dim errorText As String = String.Empty
        If String.IsNullOrEmpty(textValue) Then
            errorText = "The value cannot be empty"
        ElseIf Not UInteger.TryParse(textValue, timeout) Then
            errorText = "The entered text """ & textValue & """ is not a valid number"
        End If
        Return errorText
    End Function
#End Region

#Region "FIN Read and reset"
    ''' <summary>
    ''' This is an Async Sub because it is a command handler, which leaves the UI thread free while
    ''' FinReadAsync runs. _selectedModule is not checked here because the command is enabled only
    ''' when a module is selected.
    ''' </summary>
    Private Async Sub FinReadExecute(obj As Object)
        AppendInfoText($"Starting FIN Read operation, time-out {_selectedModule.TimeoutMilliseconds} milliseconds...")
        Dim finData As FinReadData = Await _selectedModule.FinReadAsync()
        UpdateFinReadMeasuredValues(finData)
    End Sub

    Private Function CanFinReadExecute(obj As Object) As Boolean
        ' Blocks a second read while one is running, and blocks reading while any input error is
        ' stored.
        Return Not _selectedModule Is Nothing AndAlso
               Not _selectedModule.IsFinReading AndAlso
               _errorInfo.Count = 0
    End Function

    Private Sub UpdateFinReadMeasuredValues(finData As FinReadData)
        ' A Nothing result adds nothing to the log.
        If finData Is Nothing Then
            Return
        End If

        If finData.HasError Then
            AppendInfoText(finData.ErrorText)
        Else
            Dim infoText As String = "FIN Read measured values:" & Environment.NewLine &
                                     $"- Time of measurement: {finData.TimeOfMeasurement.ToString("HH:mm:ss.fff")}"

            infoText &= Environment.NewLine & $"- Frequency: {finData.Frequency:0.#########} Hz"
            ' The period and the values derived from it need a non-zero frequency, so at 0 Hz only
            ' the frequency line is written. For example, 1000 Hz gives a period of 0.001 s, and
            ' with HighTime 0.00025 s the low-time is 0.00075 s and the duty cycle 25 %.
            If finData.Frequency > 0 Then
                Dim period As Double = 1 / finData.Frequency
                infoText &= Environment.NewLine & $"- Period: {period:0.########} sec"
                infoText &= Environment.NewLine & $"- High-time: {finData.HighTime:0.########} sec"
                infoText &= Environment.NewLine & $"- Low-time: {period - finData.HighTime:0.########} sec"
                infoText &= Environment.NewLine & $"- Duty cycle: {finData.HighTime / period * 100:0.########} %"
            End If

            AppendInfoText(infoText)
        End If
    End Sub

    Private Function CanResetModuleExecute(obj As Object) As Boolean
        Return (Not _selectedModule Is Nothing)
    End Function

    Private Sub ResetModuleExecute(obj As Object)
        If _selectedModule.ResetModule() Then
            AppendInfoText($"Reset board {_selectedModule.BoardIndex}, module {_selectedModule.ModuleIndex}")
        End If
    End Sub

    Public ReadOnly Property CanSelectFinModule As Boolean
        Get
            ' True when modules exist but none is chosen yet, or when the chosen module is idle,
            ' so the selection is locked during a read.
            Return (_selectedModule Is Nothing AndAlso FinModules.Count > 0) OrElse
                   (Not _selectedModule Is Nothing AndAlso Not _selectedModule.IsFinReading)
        End Get
    End Property

#End Region

    Private Sub ClearInfoTextExecute(obj As Object)
        InfoText = String.Empty
    End Sub

    Private Sub AppendInfoText(text As String)
        ' Entries are separated by a newline except before the first one, so the log never starts
        ' with a blank line.
        If InfoText <> String.Empty Then
            InfoText &= Environment.NewLine
        End If
        ' Each entry gets a wall-clock prefix such as [09:15:02.500].
        InfoText &= DateTime.Now.ToString("[HH:mm:ss.fff] ") & text
    End Sub

    Private Dim _infoText As String = String.Empty
    Public Property InfoText As String
        Get
            Return _infoText
        End Get
        Set
            _infoText = Value
            NotifyPropertyChanged("InfoText")
        End Set
    End Property

    Private Sub CloseApplicationExecute(obj As Object)
        ' Closing the main window raises its Closing event, which reaches OnWindowClosing.
        System.Windows.Application.Current.MainWindow.Close()
    End Sub

#Region "IDataErrorInfo"
    Public ReadOnly Property Item(propertyName As String) As String Implements IDataErrorInfo.Item
        Get
            Dim errorText As String = String.Empty
            ' Only properties with a stored error return text. All others return Nothing, which
            ' the binding treats as valid.
            If _errorInfo.TryGetValue(propertyName, errorText) Then
                Return errorText
            End If
            Return Nothing ' No error.
        End Get
    End Property

    Public ReadOnly Property [Error] As String Implements IDataErrorInfo.[Error]
        Get
            Return GetType(MainViewModel).Name & ".Error"
        End Get
    End Property
#End Region

#Region "Events"
    Protected Sub NotifyPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' The locator and the selected module share this handler, so it dispatches on the property
    ''' name alone. "InfoText" is read from the locator and "ModuleInfoText" from the selected
    ''' module.
    ''' </summary>
    Private Sub MainViewModel_PropertyChanged(sender As Object,
                                              e As PropertyChangedEventArgs)
        If e.PropertyName = "InfoText" Then
            AppendInfoText(_moduleLocator.InfoText)
        ElseIf e.PropertyName = "ModuleInfoText" Then
            AppendInfoText(_selectedModule.ModuleInfoText)
        ElseIf e.PropertyName = "IsFinReading" Then
            ' When a read starts or ends, both the read command and the module selector's enabled
            ' state are updated.
            FinReadCommand.RaiseCanExecuteChanged()
            NotifyPropertyChanged("CanSelectFinModule")
        End If
    End Sub

    ''' <summary>
    ''' Only a running read triggers a reset. The handler is removed first, so property changes
    ''' raised by the reset no longer reach this view model. Then the driver is closed.
    ''' </summary>
    Friend Sub OnWindowClosing(sender As Object, e As CancelEventArgs)
        ' Reset the module if a FIN read is still running
        If Not _selectedModule Is Nothing AndAlso
           _selectedModule.IsFinReading Then
            RemoveHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged
            _selectedModule.ResetModule()
        End If
        ' Runs whether or not a read was active.
        _moduleLocator.Dispose()
    End Sub
#End Region

End Class
