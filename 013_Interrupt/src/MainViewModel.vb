' Backs the main interrupt window: it lists the modules found by a ModuleLocator, mirrors the
' selected IrqModule's settings into bindable properties and writes edits back to it, and toggles
' the module's interrupt through commands. One handler, MainViewModel_PropertyChanged, takes
' change notices from the locator, the selected module and the four tab view models, and turns
' them into appended info text, button and availability updates, or a command re-check. Selecting
' a module rewires its event handlers, reloads its settings, resets the status counters and passes
' the module to each tab view model. Enabling the interrupt is allowed only while every tab and
' the timeout field report valid input.
Imports System.ComponentModel
Imports System.Windows

Public Class MainViewModel
    Inherits ErrorInfoViewModelBase
    Implements IDisposable

#Region " Private Variables "
    ''' <summary>
    ''' Created in the constructor with this class's shared property-changed handler and disposed in
    ''' Dispose; it supplies the module list.
    ''' </summary>
    Private ReadOnly _moduleLocator As ModuleLocator
    ''' <summary>
    ''' The initial caption matches the idle text that UpdateModuleIdleStatus sets.
    ''' </summary>
    Private _enableButtonContent As String = "Enable IRQ"
    Private _selectedModule As IrqModule
    Private _selectedTabItemIndex As Integer
    ''' <summary>
    ''' Defaults to callback mode; selecting a module overwrites it with that module's setting.
    ''' </summary>
    Private _useCallbackFunction As Boolean = True
    ''' <summary>
    ''' Used only for change detection in the UseIrqWaitFunction setter; that property's getter
    ''' derives its value from _useCallbackFunction instead.
    ''' </summary>
    Private _useIrqWaitFunction As Boolean
    Private _resetIrqCount As Boolean
    ''' <summary>
    ''' Raw text as typed, which may be invalid; only a parsed value reaches the module.
    ''' </summary>
    Private _irqWaitTimeoutText As String
    Private _bitChangeViewModel As BitChangeViewModel
    Private _bitPatternCompareViewModel As BitPatternCompareViewModel
    Private _portStatusViewModel As PortStatusViewModel
    Private _externalIrqViewModel As ExternalIrqViewModel
    Private _statusIrqCount As UInt32
    Private _statusTriggerValue As UInt32
    Private _infoText As String = String.Empty
#End Region
#Region " Commands "
    Public Property ResetModuleCommand As RelayCommand
    Public Property ClearStatusIndicatorsCommand As RelayCommand
    Public Property CloseCommand As RelayCommand
    Public Property EnableDisableIrqCommand As RelayCommand

    Private Sub InitCommands()
        Me.ResetModuleCommand = New RelayCommand(AddressOf ResetModuleExecute, AddressOf CanResetModuleExecute)
        Me.ClearStatusIndicatorsCommand = New RelayCommand(AddressOf ClearStatusIndicatorsExecute)
        Me.CloseCommand = New RelayCommand(AddressOf CloseApplicationExecute)
        Me.EnableDisableIrqCommand = New RelayCommand(AddressOf EnableDisableIrqExecute, AddressOf CanEnableDisableIrqExecute)
    End Sub

    ''' <summary>
    ''' The module is checked first, so IsInputValid, which queries the tab view models, is not
    ''' reached while nothing is selected.
    ''' </summary>
    Private Function CanEnableDisableIrqExecute(parameter As Object) As Boolean
        Return _selectedModule IsNot Nothing AndAlso Me.IsInputValid()
    End Function

    ''' <summary>
    ''' Toggles on the module's idle state; the button caption changes later, when the module raises
    ''' IsModuleIdle and UpdateModuleIdleStatus runs.
    ''' </summary>
    Private Sub EnableDisableIrqExecute(parameter As Object)
        If _selectedModule.IsModuleIdle Then
            ' Cleared before enabling, so counts and trigger values from an earlier run do not
            ' stay on screen.
            ClearStatusIndicators()
            _selectedModule.EnableInterrupt()
        Else
            _selectedModule.DisableInterrupt()
        End If
    End Sub

    ''' <summary>
    ''' Resets the indicators of all four tab view models and the common counters; the counter
    ''' setters notify only if the value was nonzero.
    ''' </summary>
    Private Sub ClearStatusIndicators()
        Me.BitChangeViewModel.ClearStatusIndicators()
        Me.PortStatusViewModel.ClearStatusIndicators()
        Me.BitPatternCompareViewModel.ClearStatusIndicators()
        Me.ExternalIrqViewModel.ClearStatusIndicators()

        Me.StatusIrqCount = 0
        Me.StatusTriggerValue = 0
    End Sub

    Public Property EnableButtonContent As String
        Get
            Return _enableButtonContent
        End Get
        Set(value As String)
            _enableButtonContent = value
            NotifyPropertyChanged("EnableButtonContent")
        End Set
    End Property

    ''' <summary>
    ''' Runs when the module reports an IsModuleIdle change; both availability properties derive
    ''' from the idle state, so the view must re-read them.
    ''' </summary>
    Private Sub UpdateModuleIdleStatus()
        Me.EnableButtonContent = If(_selectedModule.IsModuleIdle, "Enable IRQ", "Disable IRQ")

        NotifyPropertyChanged("IsModuleAvailable")
        NotifyPropertyChanged("IsModuleSelectable")
    End Sub

    Private Function CanResetModuleExecute(parameter As Object) As Boolean
        Return _selectedModule IsNot Nothing
    End Function

    ''' <summary>
    ''' A message is appended only when ResetModule returns True; a failed reset leaves the info
    ''' text unchanged here.
    ''' </summary>
    Private Sub ResetModuleExecute(parameter As Object)
        If _selectedModule.ResetModule() Then
            AppendInfoText($"Reset board {_selectedModule.BoardIndex}, module {_selectedModule.ModuleIndex}")
        End If
    End Sub
#End Region
#Region " Properties "
    Public ReadOnly Property IrqModules As List(Of IrqModule)
        Get
            Return _moduleLocator.IrqModules
        End Get
    End Property

    Public Property SelectedModule As IrqModule
        Get
            Return _selectedModule
        End Get
        Set(value As IrqModule)
            ' Assigning the module that is already selected does nothing, so handlers are never
            ' attached twice.
            If _selectedModule IsNot value Then
                If _selectedModule IsNot Nothing Then
                    ' Detaching stops the previous module's events from updating this view model
                    ' after it is deselected.
                    RemoveHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged
                    RemoveHandler _selectedModule.CommonIrqStatusChanged, AddressOf CommonIrqStatusChanged
                End If

                _selectedModule = value
                If _selectedModule IsNot Nothing Then
                    AddHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged
                    AddHandler _selectedModule.CommonIrqStatusChanged, AddressOf CommonIrqStatusChanged

                    ' Settings go into the backing fields rather than through the property
                    ' setters, so loading them does not write them straight back to the module;
                    ' the wait flag is kept as the complement of the callback flag.
                    _resetIrqCount = _selectedModule.ResetIRQCount
                    _irqWaitTimeoutText = _selectedModule.TimeoutMilliseconds.ToString()
                    _useCallbackFunction = _selectedModule.UseIrqCallbackFunction
                    _useIrqWaitFunction = Not _useCallbackFunction
                Else
                    ' With no module, only the timeout text is reset to the default; the callback
                    ' and reset flags keep their previous values.
                    _irqWaitTimeoutText = GalletecCommon.DefaultIrqWaitTimeoutMilliseconds.ToString()
                End If

                ' Both branches above put a valid timeout text in place.
                _errorInfo.Remove("IrqWaitTimeoutText")

                ' Counters start at zero for each newly selected module.
                Me.StatusIrqCount = 0
                Me.StatusTriggerValue = 0

                NotifyPropertyChanged("SelectedModule")
                NotifyPropertyChanged("IrqDescription")
                NotifyPropertyChanged("ResetIrqCount")
                NotifyPropertyChanged("IsModuleAvailable")
                NotifyPropertyChanged("IrqWaitTimeoutText")
                NotifyPropertyChanged("UseCallbackFunction")
                NotifyPropertyChanged("UseIrqWaitFunction")

                ' The tab view models receive the new module, which may be Nothing, before the tab
                ' is chosen. Both commands are re-evaluated because each depends on a module being
                ' present.
                UpdateViewModels()
                Me.ResetModuleCommand.RaiseCanExecuteChanged()
                Me.EnableDisableIrqCommand.RaiseCanExecuteChanged()

                SelectFirstSupportedIrqTabItem()
            End If
        End Set
    End Property

    Private Sub UpdateViewModels()
        Me.BitChangeViewModel.UpdateIrqModule(_selectedModule)
        Me.BitPatternCompareViewModel.UpdateIrqModule(_selectedModule)
        Me.PortStatusViewModel.UpdateIrqModule(_selectedModule)
        Me.ExternalIrqViewModel.UpdateIrqModule(_selectedModule)
    End Sub

    ''' <summary>
    ''' Chooses the first tab whose feature the module supports, checked in this order: bit change
    ''' (0), bit pattern compare (1), port status errors or fault recovery (2), with 3 as the
    ''' fallback. For example, a module without bit change but with pattern compare gets 1, and one
    ''' with only a nonzero SupportedFaultRecovery gets 2.
    ''' </summary>
    Private Sub SelectFirstSupportedIrqTabItem()
        If _selectedModule Is Nothing Then
            Me.SelectedTabItemIndex = 0
        Else
            If _selectedModule.SupportsBitChange Then
                Me.SelectedTabItemIndex = 0
            ElseIf _selectedModule.SupportsBitPatternCompare Then
                Me.SelectedTabItemIndex = 1
            ElseIf (_selectedModule.SupportedPortStatusErrors <> 0) OrElse (_selectedModule.SupportedFaultRecovery <> 0) Then
                Me.SelectedTabItemIndex = 2
            Else
                Me.SelectedTabItemIndex = 3
            End If
        End If
    End Sub

    Public Property SelectedTabItemIndex As Integer
        Get
            Return _selectedTabItemIndex
        End Get
        Set(value As Integer)
            If _selectedTabItemIndex <> value Then
                _selectedTabItemIndex = value
                NotifyPropertyChanged("SelectedTabItemIndex")
            End If
        End Set
    End Property

    ''' <summary>
    ''' True when modules exist but none is chosen yet, or when the chosen one is idle; while its
    ''' interrupt is enabled, the selection is locked.
    ''' </summary>
    Public ReadOnly Property IsModuleSelectable As Boolean
        Get
            Return (_moduleLocator.IrqModules.Count > 0 AndAlso _selectedModule Is Nothing) OrElse Me.IsModuleAvailable
        End Get
    End Property

    Public ReadOnly Property IsModuleAvailable As Boolean
        Get
            Return (_selectedModule IsNot Nothing) AndAlso _selectedModule.IsModuleIdle
        End Get
    End Property

    Public ReadOnly Property IrqDescription As String
        Get
            If _selectedModule Is Nothing Then
                Return String.Empty
            Else
                Return _selectedModule.IrqDescription
            End If
        End Get
    End Property

    Public Property UseCallbackFunction As Boolean
        Get
            Return _useCallbackFunction
        End Get
        Set(value As Boolean)
            ' The two mode setters call each other, and the equality guards end the loop. For
            ' example, setting this to False sets UseIrqWaitFunction to True, and its call back
            ' here finds the value already False and returns.
            If _useCallbackFunction <> value Then
                _useCallbackFunction = value
                ' Set the other option
                Me.UseIrqWaitFunction = Not value

                If _selectedModule IsNot Nothing Then

                    _selectedModule.UseIrqCallbackFunction = value
                End If

                NotifyPropertyChanged("UseCallbackFunction")
            End If
        End Set
    End Property

    Public Property UseIrqWaitFunction As Boolean
        Get
            ' Derived from the callback flag rather than from _useIrqWaitFunction, so the two
            ' properties always read as complements.
            Return Not _useCallbackFunction
        End Get
        Set(value As Boolean)
            If _useIrqWaitFunction <> value Then
                _useIrqWaitFunction = value
                ' Set the other option
                UseCallbackFunction = Not value

                If _selectedModule IsNot Nothing Then

                    ' Writes the same module setting as UseCallbackFunction, inverted.
                    _selectedModule.UseIrqCallbackFunction = Not value
                End If

                NotifyPropertyChanged("UseIrqWaitFunction")
            End If
        End Set
    End Property

    Public Property ResetIrqCount As Boolean
        Get
            Return _resetIrqCount
        End Get
        Set(value As Boolean)
            If _resetIrqCount <> value Then
                _resetIrqCount = value
                If _selectedModule IsNot Nothing Then

                    _selectedModule.ResetIRQCount = value
                End If
                NotifyPropertyChanged("ResetIrqCount")
            End If
        End Set
    End Property

    Public Property IrqWaitTimeoutText As String
        Get
            Return _irqWaitTimeoutText
        End Get
        Set(value As String)
            Dim timeoutValue As UInt32
            ' With no module selected, edits are ignored and the stored text stays as it was.
            If (_selectedModule IsNot Nothing) AndAlso (_irqWaitTimeoutText <> value) Then
                _irqWaitTimeoutText = value
                Dim errorText = ValidateTimeoutValue(_irqWaitTimeoutText, timeoutValue)
                If Not String.IsNullOrEmpty(errorText) Then
                    ' Invalid text is kept and shown with its error, while the module keeps its
                    ' last valid timeout.
                    _errorInfo.AddOrUpdate("IrqWaitTimeoutText", errorText)
                Else
                    _selectedModule.TimeoutMilliseconds = timeoutValue
                    _errorInfo.Remove("IrqWaitTimeoutText")
                End If

                NotifyPropertyChanged("IrqWaitTimeoutText")
                ' The timeout error feeds IsInputValid, so the enable command must check again.
                EnableDisableIrqCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string on success and an error message otherwise, and sets timeout to 0
    ''' first. UInteger.TryParse rejects inputs such as "-1", "abc" and "4294967296", while "500"
    ''' yields 500.
    ''' </summary>
    Private Function ValidateTimeoutValue(textValue As String, ByRef timeout As UInteger) As String
        timeout = 0
        Dim result = String.Empty
        If String.IsNullOrEmpty(textValue) Then
            result = "The value cannot be empty"
        ElseIf Not UInteger.TryParse(textValue, timeout) Then
            result = "The entered text """ & textValue & """ is not a valid number"
        End If
        Return result
    End Function

    ''' <summary>
    ''' Each tab view model routes its PropertyChanged to the shared handler, so an IsInputValid
    ''' notice from any tab re-evaluates the enable command.
    ''' </summary>
    Private Sub InitViewModels()
        _bitChangeViewModel = New BitChangeViewModel()
        AddHandler Me.BitChangeViewModel.PropertyChanged, AddressOf MainViewModel_PropertyChanged
        _bitPatternCompareViewModel = New BitPatternCompareViewModel()
        AddHandler Me.BitPatternCompareViewModel.PropertyChanged, AddressOf MainViewModel_PropertyChanged
        _portStatusViewModel = New PortStatusViewModel()
        AddHandler Me.PortStatusViewModel.PropertyChanged, AddressOf MainViewModel_PropertyChanged
        _externalIrqViewModel = New ExternalIrqViewModel()
        AddHandler Me.ExternalIrqViewModel.PropertyChanged, AddressOf MainViewModel_PropertyChanged
    End Sub

    Public ReadOnly Property BitChangeViewModel As BitChangeViewModel
        Get
            Return _bitChangeViewModel
        End Get
    End Property

    Public ReadOnly Property BitPatternCompareViewModel As BitPatternCompareViewModel
        Get
            Return _bitPatternCompareViewModel
        End Get
    End Property

    Public ReadOnly Property PortStatusViewModel As PortStatusViewModel
        Get
            Return _portStatusViewModel
        End Get
    End Property

    Public ReadOnly Property ExternalIrqViewModel As ExternalIrqViewModel
        Get
            Return _externalIrqViewModel
        End Get
    End Property

    ''' <summary>
    ''' Raised by the selected module; copies its common counters into the bound properties and logs
    ''' its info text.
    ''' </summary>
    Private Sub CommonIrqStatusChanged(sender As Object, e As CommonIrqStatusChangedEventArgs)
        Me.StatusIrqCount = e.StatusIrqCount
        Me.StatusTriggerValue = e.StatusTriggerValue
        AppendInfoText(e.InfoText)
    End Sub

    Public Property StatusIrqCount As UInt32
        Get
            Return _statusIrqCount
        End Get
        Set(value As UInt32)
            If _statusIrqCount <> value Then
                _statusIrqCount = value
                NotifyPropertyChanged("StatusIrqCount")
            End If
        End Set
    End Property

    Public Property StatusTriggerValue As UInt32
        Get
            Return _statusTriggerValue
        End Get
        Set(value As UInt32)
            If _statusTriggerValue <> value Then
                _statusTriggerValue = value
                NotifyPropertyChanged("StatusTriggerValue")
            End If
        End Set
    End Property

    Public Property InfoText As String
        Get
            Return _infoText
        End Get
        Set(value As String)
            _infoText = value
            NotifyPropertyChanged("InfoText")
        End Set
    End Property

    ''' <summary>
    ''' Updates the field directly and notifies once. A line break is added only between entries, so
    ''' appending "a" and then "b" to empty text gives "a", NewLine, "b".
    ''' </summary>
    Private Sub AppendInfoText(text As String)
        If _infoText <> String.Empty Then
            _infoText &= Environment.NewLine
        End If
        _infoText &= text
        NotifyPropertyChanged("InfoText")
    End Sub

    Private Sub ClearStatusIndicatorsExecute(parameter As Object)
        ClearStatusIndicators()
    End Sub

    ''' <summary>
    ''' A running interrupt is disabled before the main window is closed.
    ''' </summary>
    Private Sub CloseApplicationExecute(parameter As Object)
        If (_selectedModule IsNot Nothing) AndAlso Not _selectedModule.IsModuleIdle Then
            _selectedModule.DisableInterrupt()
        End If
        System.Windows.Application.Current.MainWindow.Close()
    End Sub
#End Region
#Region " Constructors "
    Public Sub New()
        ' Commands are created first so they exist before any property change reaches them; the
        ' locator gets the shared handler before InitModuleLocator runs, so any notice it raises
        ' is already handled.
        InitCommands()
        _moduleLocator = New ModuleLocator(AddressOf MainViewModel_PropertyChanged)
        _moduleLocator.InitModuleLocator()
        _irqWaitTimeoutText = GalletecCommon.DefaultIrqWaitTimeoutMilliseconds.ToString()
        InitViewModels()
    End Sub
#End Region

    ''' <summary>
    ''' The window calls this when it closes: an enabled IRQ is disabled and the driver closed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If (_selectedModule IsNot Nothing) AndAlso Not _selectedModule.IsModuleIdle Then
            _selectedModule.DisableInterrupt()
        End If
        _moduleLocator.Dispose()
    End Sub

    ''' <summary>
    ''' Shared by the module locator, the selected module and the tab view models. Texts are read
    ''' from _selectedModule and the locator, not from sender.
    ''' </summary>
    Private Sub MainViewModel_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        ' Dispatches on the property name alone; other names are ignored.
        If e.PropertyName = "ModuleInfoText" Then
            AppendInfoText(_selectedModule.ModuleInfoText)
        ElseIf e.PropertyName = "ModuleErrorText" Then
            AppendInfoText(_selectedModule.ModuleErrorText)
        ElseIf e.PropertyName = "InfoText" Then
            AppendInfoText(_moduleLocator.InfoText)
        ElseIf e.PropertyName = "IsModuleIdle" Then
            UpdateModuleIdleStatus()
        ElseIf e.PropertyName = "IsInputValid" Then
            Me.EnableDisableIrqCommand.RaiseCanExecuteChanged()
        End If
    End Sub

    ''' <summary>
    ''' Checks the four tab view models in turn and stops at the first invalid one, then checks this
    ''' class's own recorded errors, such as the timeout field's.
    ''' </summary>
    Public Overrides Function IsInputValid() As Boolean
        If Not _bitChangeViewModel.IsInputValid() Then
            Return False
        End If
        If Not _bitPatternCompareViewModel.IsInputValid() Then
            Return False
        End If
        If Not _portStatusViewModel.IsInputValid() Then
            Return False
        End If
        If Not _externalIrqViewModel.IsInputValid() Then
            Return False
        End If

        Return _errorInfo.Count = 0
    End Function
End Class
