' Drives a WPF window that writes a generated buffer of values to a digital output module and
' keeps a timestamped log. The frequency, value count and repeat count text fields are validated
' on every change. Valid values go into the selected module, and failures are kept per property,
' which both IDataErrorInfo and the Start command read. Start configures the module, fills its
' Values from the chosen generator and runs the blocking WriteBuffer on a BackgroundWorker. When
' that finishes, a 500 ms DispatcherTimer polls the module status until output ends, and the view
' then returns to idle.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading

Public Class MainViewModel
    Implements INotifyPropertyChanged, IDataErrorInfo
    ''' <summary>
    ''' Shows at most three decimals with no trailing zeros, so 1000 shows as "1000" and 12.34567 as
    ''' "12.346".
    ''' </summary>
    Private Const _fmtStr As String = "{0:0.###}"
    Private _moduleLocator As ModuleLocator
    Private _dispatcherTimer As DispatcherTimer
    Private _worker As BackgroundWorker
    ''' <summary>
    ''' Set when the window is closed during an output, so the worker's completion neither logs nor
    ''' starts polling on a closing window.
    ''' </summary>
    Private _isAppClosing As Boolean
    ''' <summary>
    ''' Current validation message per bound property name. Start is enabled only while this holds
    ''' no entries.
    ''' </summary>
    Private _errorInfo As New Dictionary(Of String, String)
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private _valueGenerators As List(Of IValueGenerator)
    Private _selectedValueGenerator As IValueGenerator
    Private _selectedModule As DigitalModule
    Private _desiredOutputFrequency As String
    Private _numberOfValues As String
    ''' <summary>
    ''' Passed to the generator as lastValueZero each time Start builds a buffer.
    ''' </summary>
    Private _LastValueZeroChecked As Boolean

    Private _repeatBufferCount As String
    Private _infoText As String = String.Empty
    Private _isModuleIdle As Boolean = True
    Private _buttonContent As String = "Start"

    Public Property ResetModuleCommand As RelayCommand
    Public Property ClearInfoTextCommand As RelayCommand
    Public Property StartStopWriteBufferCommand As RelayCommand
    Public Property CloseCommand As RelayCommand

    Public Sub New()
        LastValueZeroChecked = True
        ' Commands are created early because the numeric setters call
        ' StartStopWriteBufferCommand.RaiseCanExecuteChanged and need a non-null command.
        InitCommands()
        InitValueTypes()
        ' The same handler is handed to the locator. When it receives an InfoText change, it reads
        ' _moduleLocator.InfoText into the log.
        _moduleLocator = New ModuleLocator(New PropertyChangedEventHandler(AddressOf PropertyChanged_Handler))
        _moduleLocator.InitModuleLocator()
        ' CanSelectModule depends on how many modules the locator now holds, so bindings are told
        ' to read it again.
        RaisePropertyChanged("CanSelectModule")
        ' Start generates the values with the selected generator, so one is selected from the start.
        SelectedGenerator = _valueGenerators(0)
        InitDispatcherTimer()
    End Sub

    ''' <summary>
    ''' Closes the driver once the window has closed.
    ''' </summary>
    Public Sub OnWindowClosed(sender As Object, e As EventArgs)
        _moduleLocator.Dispose()
    End Sub


    Private Sub InitDispatcherTimer()
        _dispatcherTimer = New DispatcherTimer
        ' Poll period for CheckModuleStatus while an output is running: 500 ms.
        _dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 500)
        AddHandler _dispatcherTimer.Tick, AddressOf DispatcherTimer_Tick
    End Sub

    Private Sub InitValueTypes()
        ' The list order is the order the user sees, and the constructor picks index 0, the left
        ' bit-shift generator, as the default.
        _valueGenerators = New List(Of IValueGenerator)
        _valueGenerators.Add(New BitShiftLeftValueGenerator)
        _valueGenerators.Add(New BitShiftRightValueGenerator)
        _valueGenerators.Add(New CountUpValueGenerator)
        _valueGenerators.Add(New RandomValueGenerator)
    End Sub

    Private Sub InitCommands()
        ResetModuleCommand = New RelayCommand(AddressOf ResetModuleExecute, AddressOf CanResetModuleExecute)
        ClearInfoTextCommand = New RelayCommand(AddressOf ClearInfoTextExecute)
        StartStopWriteBufferCommand = New RelayCommand(AddressOf StartStopWriteBufferExecute, AddressOf CanStartStopWriteBufferExecute)
        CloseCommand = New RelayCommand(AddressOf CloseApplicationExecute)
    End Sub


    Public ReadOnly Property ValueGenerators As List(Of IValueGenerator)
        Get
            Return _valueGenerators
        End Get
    End Property
    Public ReadOnly Property DigitalModules() As List(Of DigitalModule)
        Get
            Return _moduleLocator.DigitalModules
        End Get
    End Property
    Public Property SelectedGenerator() As IValueGenerator
        Get
            Return _selectedValueGenerator
        End Get
        Set(ByVal value As IValueGenerator)
            ' Compares references, so assigning the generator already selected raises no
            ' notification.
            If _selectedValueGenerator IsNot value Then
                _selectedValueGenerator = value
                RaisePropertyChanged("SelectedGenerator")
            End If
        End Set
    End Property

    Public Property SelectedModule() As DigitalModule
        Get
            Return _selectedModule
        End Get
        Set(ByVal value As DigitalModule)
            If value IsNot _selectedModule Then
                If _selectedModule IsNot Nothing Then
                    ' Unhooks the previous module so its events stop reaching this view model's
                    ' log and derived properties.
                    RemoveHandler _selectedModule.PropertyChanged, AddressOf PropertyChanged_Handler
                End If
                _selectedModule = value
                ' With a module the view becomes idle and Start is enabled. With Nothing,
                ' IsModuleIdle is False, which also makes CanSelectModule False.
                IsModuleIdle = (_selectedModule IsNot Nothing)
                If _selectedModule IsNot Nothing Then
                    AddHandler _selectedModule.PropertyChanged, AddressOf PropertyChanged_Handler
                    ' _selectedModule already points to the new module here, so these setters
                    ' validate the module's own values against it and write them back, refreshing
                    ' or clearing their error entries.
                    RepeatBufferCount = _selectedModule.RepeatBufferCount.ToString
                    DesiredOutputFrequency = String.Format(_fmtStr, _selectedModule.DesiredOutputFrequency)
                    NumberOfValues = _selectedModule.NumberOfValues.ToString
                Else
                    ' Without a module the fields show defaults, and the setters skip validation
                    ' because they only check against a module.
                    RepeatBufferCount = "1"
                    DesiredOutputFrequency = "1000"
                    NumberOfValues = "8"
                End If
                ' The frequency and output time texts are read from the module, so bindings must
                ' fetch them again after the switch.
                RaisePropertyChanged("SelectedModule")
                RaisePropertyChanged("ActualOutputFrequency")
                RaisePropertyChanged("OutputTimeFormatted")
            End If
        End Set
    End Property

    Public Property DesiredOutputFrequency() As String
        Get
            Return _desiredOutputFrequency
        End Get
        Set(ByVal value As String)
            ' Only a changed text triggers validation, so retyping the same text does nothing.
            If _desiredOutputFrequency <> value Then
                _desiredOutputFrequency = value
                If _selectedModule IsNot Nothing Then
                    Dim errMsg As String = String.Empty
                    Dim doubleValue As Double
                    ' Checks in two stages: parse first, then ask the module for its range. For
                    ' example, "abc" fails the parse and the module is never asked, while "5e6"
                    ' parses and the module decides.
                    errMsg = ValidateDoubleValue(_desiredOutputFrequency, doubleValue)
                    If String.IsNullOrEmpty(errMsg) Then
                        errMsg = _selectedModule.ValidateDesiredOutputFrequency(doubleValue)
                    End If
                    UpdateErrorInfo("DesiredOutputFrequency", errMsg)
                    ' While the text is invalid, the module keeps its last valid frequency and the
                    ' field keeps the typed text so the user can correct it.
                    If String.IsNullOrEmpty(errMsg) Then
                        _selectedModule.DesiredOutputFrequency = doubleValue
                    End If
                End If
                RaisePropertyChanged("DesiredOutputFrequency")
                ' Start's enabled state depends on _errorInfo, which the lines above may have just
                ' changed.
                StartStopWriteBufferCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read only. PropertyChanged_Handler refreshes it when the module reports an
    ''' ActualOutputFrequency change.
    ''' </summary>
    Public ReadOnly Property ActualOutputFrequency() As Double
        Get
            If _selectedModule IsNot Nothing Then
                Return _selectedModule.ActualOutputFrequency
            Else
                Return 0.0
            End If
        End Get
    End Property
    Public Property NumberOfValues() As String
        Get
            Return _numberOfValues
        End Get
        Set(ByVal value As String)
            If _numberOfValues <> value Then
                _numberOfValues = value
                If _selectedModule IsNot Nothing Then
                    Dim uintValue As UInteger
                    ' Follows the same parse-then-module pattern as the frequency. "-3" and "8.5"
                    ' fail UInteger.TryParse, while "8" goes on to the module's
                    ' ValidateNumberOfValues.
                    Dim errMsg As String = ValidateUintTextInput(_numberOfValues,
                                                                 uintValue,
                                                                 AddressOf _selectedModule.ValidateNumberOfValues)
                    UpdateErrorInfo("NumberOfValues", errMsg)
                    If String.IsNullOrEmpty(errMsg) Then
                        _selectedModule.NumberOfValues = uintValue
                    End If
                End If
                RaisePropertyChanged("NumberOfValues")
                StartStopWriteBufferCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Public Property LastValueZeroChecked() As Boolean
        Get
            Return _LastValueZeroChecked
        End Get
        Set(ByVal value As Boolean)
            ' Raises no change notification. The value is only read when Start generates the
            ' buffer.
            _LastValueZeroChecked = value
        End Set
    End Property
    Public Property RepeatBufferCount() As String
        Get
            Return _repeatBufferCount
        End Get
        Set(ByVal value As String)
            If _repeatBufferCount <> value Then
                _repeatBufferCount = value
                If _selectedModule IsNot Nothing Then
                    Dim uintValue As UInteger
                    ' Same flow as NumberOfValues, but uses the module's repeat-count rule.
                    Dim errMsg As String = ValidateUintTextInput(_repeatBufferCount,
                                                                 uintValue,
                                                                 AddressOf _selectedModule.ValidateRepeatBufferCount)
                    UpdateErrorInfo("RepeatBufferCount", errMsg)
                    If String.IsNullOrEmpty(errMsg) Then
                        _selectedModule.RepeatBufferCount = uintValue
                    End If
                End If
                RaisePropertyChanged("RepeatBufferCount")
                StartStopWriteBufferCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string when the text parses, and sets doubleValue to 0 on any failure.
    ''' TryParse uses the current culture, so the decimal separator follows the system settings.
    ''' </summary>
    Private Function ValidateDoubleValue(ByVal textValue As String, ByRef doubleValue As Double) As String
        doubleValue = 0.0
        Dim errMsg As String = String.Empty
        If String.IsNullOrEmpty(textValue) Then
            errMsg = "The value cannot be empty"
        ElseIf Not System.Double.TryParse(textValue, doubleValue) Then
            errMsg = "The entered text """ & textValue & """ is not a valid number"
        End If
        Return errMsg
    End Function

    ''' <summary>
    ''' Checks unsigned fields in three steps: empty text, then the parse, then the module-specific
    ''' rule passed in as a delegate. The message is empty only when all three pass, and the
    ''' delegate is never called for unparsable text.
    ''' </summary>
    Private Function ValidateUintTextInput(ByVal textValue As String, ByRef value As UInteger, moduleValidationMethod As Func(Of UInteger, String)) As String
        value = 0
        Dim errMsg As String = String.Empty
        If String.IsNullOrEmpty(textValue) Then
            errMsg = "The value cannot be empty"
        ElseIf Not UInteger.TryParse(textValue, value) Then
            errMsg = "The entered text """ & textValue & """ is not a valid number"
        Else
            errMsg = moduleValidationMethod.Invoke(value)
        End If
        Return errMsg

    End Function

    Private Sub UpdateErrorInfo(propertyName As String, msg As String)
        ' An empty message removes the property's entry, so the count reaches zero only after
        ' every field has been corrected.
        If String.IsNullOrEmpty(msg) Then
            _errorInfo.Remove(propertyName)
        Else
            _errorInfo.AddOrUpdate(propertyName, msg)
        End If
    End Sub

    ''' <summary>
    ''' Shows the duration of one buffer and, when the repeat count is above 1, the total. For
    ''' example, 0.5 s per buffer with a repeat of 4 gives a buffer time of 0.5 s and a total of 2.0
    ''' s.
    ''' </summary>
    Public ReadOnly Property OutputTimeFormatted() As String
        Get
            If _selectedModule IsNot Nothing Then
                Dim secondsToWait As Double = _selectedModule.GetSecondsToWait
                Dim msg As String = "Buffer: " & GalletecCommon.FormatOutputTime(secondsToWait)
                If _selectedModule.RepeatBufferCount > 1 Then
                    msg = msg & ", Total: " & GalletecCommon.FormatOutputTime(secondsToWait * _selectedModule.RepeatBufferCount)
                End If
                Return msg
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property InfoText() As String
        Get
            Return _infoText
        End Get
    End Property

    Private Sub AppendInfoText(ByVal text As String)
        ' Adds a newline only between entries, so the first line of the log has no blank line
        ' above it.
        If Not String.IsNullOrEmpty(_infoText) Then
            _infoText &= Environment.NewLine
        End If
        ' Each entry is prefixed with the time of day to the millisecond.
        _infoText &= "[" & Now.ToString("HH:mm:ss.fff") & "] " & text
        RaisePropertyChanged("InfoText")
    End Sub

    Private Function CanResetModuleExecute(ByVal param As Object) As Boolean
        ' Reset needs only a selected module, not an idle one.
        Return (_selectedModule IsNot Nothing)
    End Function

    Private Sub ResetModuleExecute(ByVal param As Object)
        _selectedModule.ResetModule()
    End Sub

    Private Sub CloseApplicationExecute(ByVal param As Object)
        ' A running output is stopped before the window closes. The flag tells
        ' Worker_RunWorkerCompleted to leave the log and timer alone.
        If Not (_isModuleIdle) Then
            _isAppClosing = True
            _selectedModule.StopOutput()
        End If
        ' Closing the main window raises Closed, which MainWindow routes to OnWindowClosed to
        ' dispose the locator.
        Application.Current.MainWindow.Close()
    End Sub

    Private Sub ClearInfoTextExecute(ByVal param As Object)
        _infoText = String.Empty
        RaisePropertyChanged("InfoText")
    End Sub

    Private Function CanStartStopWriteBufferExecute(ByVal param As Object) As Boolean
        ' Enabled only with a selected module and no field errors, so invalid text never reaches
        ' ConfigureModule.
        Return ((_selectedModule IsNot Nothing) AndAlso (_errorInfo.Count = 0))
    End Function

    ''' <summary>
    ''' One command toggles. When idle it starts an output; otherwise it asks the module to stop,
    ''' and the status poll then sees the end and returns the view to idle.
    ''' </summary>
    Private Sub StartStopWriteBufferExecute(ByVal param As Object)
        If _isModuleIdle Then
            ' If configuration fails, no values are generated, no worker starts and the view stays
            ' idle.
            If _selectedModule.ConfigureModule Then
                ' Values are generated fresh on each start, sized by the module's current port
                ' width and NumberOfValues.
                _selectedModule.Values = _selectedValueGenerator.GenerateValues(_selectedModule.PortWidthBits, _selectedModule.NumberOfValues, LastValueZeroChecked)
                StartBackgroundWorker()
            End If
        Else
            _selectedModule.StopOutput()
        End If
    End Sub

    Public Property IsModuleIdle() As Boolean
        Get
            Return _isModuleIdle
        End Get
        Set(ByVal value As Boolean)
            If Not _isModuleIdle = value Then
                _isModuleIdle = value
                ' The button label and module selection both follow the idle flag, so they change
                ' only when the flag actually changes.
                ButtonContent = If(_isModuleIdle, "Start", "Stop")
                RaisePropertyChanged("IsModuleIdle")
                RaisePropertyChanged("CanSelectModule")
            End If
        End Set
    End Property

    Public ReadOnly Property CanSelectModule() As Boolean
        Get
            ' The module can be changed only when modules exist and no output is running.
            Return _moduleLocator.DigitalModules.Count > 0 AndAlso _isModuleIdle
        End Get
    End Property

    Public Property ButtonContent As String
        Get
            Return _buttonContent
        End Get
        Set(ByVal value As String)
            _buttonContent = value
            RaisePropertyChanged("ButtonContent")
        End Set
    End Property
    Public ReadOnly Property IsInputValid() As Boolean
        Get
            Return _errorInfo.Count = 0
        End Get
    End Property

    ''' <summary>
    ''' Bindings with error validation read this for each property. Nothing means that field has no
    ''' error.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal propertyName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
        Get
            Dim value As String = String.Empty
            If _errorInfo.TryGetValue(propertyName, value) Then
                Return value
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.Error
        Get
            Return "MainViewModel.Error"
        End Get
    End Property

    Private Sub StartBackgroundWorker()
        ' Marks the view busy first, so the button shows Stop and module selection locks before
        ' the write begins.
        IsModuleIdle = False

        AppendInfoStartWriting()
        _worker = New BackgroundWorker
        _worker.WorkerReportsProgress = False
        _worker.WorkerSupportsCancellation = False
        AddHandler _worker.DoWork, AddressOf Worker_DoWork
        AddHandler _worker.RunWorkerCompleted, AddressOf Worker_RunWorkerCompleted
        ' Makes WPF query CanExecute on all commands again, now that the idle state has changed.
        CommandManager.InvalidateRequerySuggested()
        ' The module is passed as the argument, so the worker keeps using the module that was
        ' selected at start.
        _worker.RunWorkerAsync(_selectedModule)
    End Sub

    Private Sub AppendInfoStartWriting()
        Dim msg As String = String.Format("Started writing to Board {0} Module {1}, {2}, values: {3}, repeat: {4}, frequency: {5}",
                                _selectedModule.BoardIndex,
                                _selectedModule.ModuleIndex,
                                _selectedValueGenerator.GeneratorName,
                                _selectedModule.NumberOfValues,
                                _selectedModule.RepeatBufferCount,
                                GalletecCommon.FormatFrequency(_selectedModule.ActualOutputFrequency))
        AppendInfoText(msg)
    End Sub

    Private Sub AppendInfoValuesWritten(ByVal galletecError As UInteger)
        ' Compares the returned code with the library's no-error value. Any other code is logged
        ' in hex, so 26 shows as 0x1A.
        If galletecError = CYNOTEC.Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
            AppendInfoText("Values written to internal data buffer")
        Else
            AppendInfoText(String.Format("Error: Function galletecWriteBuffer returned error number: 0x{0:X}", galletecError))
        End If
    End Sub

    Private Sub AppendInfoOutputFinished()
        Dim msg As String = String.Format("Finished writing values, number of values written: {0}",
                        _selectedModule.NumberOfValuesWritten)
        AppendInfoText(msg)
    End Sub

    Private Sub Worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on a thread-pool thread, so the blocking WriteBuffer does not freeze the window.
        Dim workModule As DigitalModule = CType(e.Argument, DigitalModule)
        workModule.WriteBuffer()
        e.Result = workModule
    End Sub

    Private Sub Worker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' BackgroundWorker raises this on the thread that started it, the UI thread here, so the
        ' log and timer can be used directly. Polling starts only after the buffer has been
        ' written.
        If Not _isAppClosing Then
            AppendInfoValuesWritten(_selectedModule.GalletecError)
            _dispatcherTimer.Start()
        End If
    End Sub

    Private Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)
        CheckModuleStatus()
    End Sub

    Private Sub CheckModuleStatus()
        ' True means output is still running. On False the timer stops, the view returns to idle
        ' and the number of values written is logged.
        Dim status As Boolean = _selectedModule.GetModuleStatus
        If Not status Then
            _dispatcherTimer.Stop()
            IsModuleIdle = True
            AppendInfoOutputFinished()
            ' Makes WPF query the commands again so Start and Reset reflect the idle state.
            CommandManager.InvalidateRequerySuggested()
        End If
    End Sub

    Public Sub RaisePropertyChanged(propertyName As String)
        Dim args As New PropertyChangedEventArgs(propertyName)
        RaiseEvent PropertyChanged(Me, args)
    End Sub

    Private Sub PropertyChanged_Handler(ByVal sender As Object, e As PropertyChangedEventArgs)
        ' Shared by the locator and the selected module. Frequency, count and repeat changes
        ' refresh the derived texts, and InfoText or ModuleInfoText changes copy the source's text
        ' into the log.
        If e.PropertyName = "ActualOutputFrequency" Then
            RaisePropertyChanged("ActualOutputFrequency")
            RaisePropertyChanged("OutputTimeFormatted")
        ElseIf e.PropertyName = "NumberOfValues" Then
            RaisePropertyChanged("OutputTimeFormatted")
        ElseIf e.PropertyName = "RepeatBufferCount" Then
            RaisePropertyChanged("OutputTimeFormatted")
        ElseIf e.PropertyName = "InfoText" Then
            ' Reads the locator's text whatever the sender was.
            AppendInfoText(_moduleLocator.InfoText)
        ElseIf e.PropertyName = "ModuleInfoText" Then
            AppendInfoText(_selectedModule.ModuleInfoText)
        End If
    End Sub

End Class
