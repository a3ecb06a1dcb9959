Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows

''' <summary>
''' View model for the main window. It holds the selected module and range, keeps the physical and
''' digital inputs in step, and reports input errors through IDataErrorInfo.
''' </summary>
Public Class MainViewModel
    Implements INotifyPropertyChanged, IDataErrorInfo

#Region "Private fields"

    ''' <summary>
    ''' Class to create and store GALLETEC modules connected to the system
    ''' </summary>
    Private ReadOnly _moduleLocator As ModuleLocator

    ''' <summary>
    ''' Errors if occured will collect here                
    ''' </summary>
    Private ReadOnly _errorInfo As Dictionary(Of String, String) = New Dictionary(Of String, String)()

    ''' <summary>
    ''' PropertyChanged Interface and handler
    ''' </summary>
    Private Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Currently selected galletec-module in UI
    ''' </summary>
    Private _selectedModule As AoModule

    ''' <summary>
    ''' List of AO ranges for currently selected module
    ''' </summary>
    Private _aoRanges As List(Of AoRange)

    ''' <summary>
    ''' Currently selected AO range
    ''' </summary>
    Private _selectedAoRange As AoRange

    ''' <summary>
    ''' Unit symbol for selected range
    ''' </summary>
    Private _unitSymbol As String

    ''' <summary>
    ''' Value to write as double
    ''' </summary>
    Private _physicalToWrite As Double

    ''' <summary>
    ''' User input for the physcial to write
    ''' </summary>
    Private _physicalValueText As String = "0"

    ''' <summary>
    ''' Value to write as digital value
    ''' </summary>
    Private _digitalValue As UInteger

    ''' <summary>
    ''' User input for the digital to write
    ''' </summary>
    Private _digitalValueText As String = String.Empty

    ''' <summary>
    ''' Backing field for info text
    ''' </summary>
    Private _infoText As String = String.Empty

#End Region

#Region "Commands"

    ''' <summary>
    ''' Command to reset the module
    ''' </summary>
    Public Property ResetModuleCommand As RelayCommand

    ''' <summary>
    ''' Write the current value to module, channel
    ''' </summary>
    Public Property WriteValueCommand As RelayCommand

    ''' <summary>
    ''' Command to clear the info textbox
    ''' </summary>
    Public Property ClearInfoTextCommand As RelayCommand

    ''' <summary>
    ''' Command to close the GUI
    ''' </summary>
    Public Property CloseCommand As RelayCommand

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Initializes a new instance of MainViewModel class
    ''' </summary>
    Public Sub New()
        ' Commands are created first because the property setters call
        ' WriteValueCommand.RaiseCanExecuteChanged and need it to exist.
        InitCommands()

        _moduleLocator = New ModuleLocator(AddressOf MainViewModel_PropertyChanged)
        _moduleLocator.InitModuleLocator()
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Setup all commands for the class
    ''' </summary>
    Private Sub InitCommands()
        ResetModuleCommand = New RelayCommand(AddressOf ResetModuleExecute, AddressOf CanResetModuleExecute)
        WriteValueCommand = New RelayCommand(AddressOf WriteValueExecute, AddressOf CanWriteValueExecute)
        ClearInfoTextCommand = New RelayCommand(AddressOf ClearInfoTextExecute)
        CloseCommand = New RelayCommand(AddressOf CloseApplicationExecute)
    End Sub

    ''' <summary>
    ''' Predicate that is true if the value can be written to selected channel
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    Private Function CanWriteValueExecute(obj As Object) As Boolean
        ' _errorInfo is keyed by property name, so a pending error in either text box blocks
        ' writing until that field is valid again.
        Return _selectedAoRange IsNot Nothing AndAlso _errorInfo.Count = 0
    End Function

    ''' <summary>
    ''' Write the physical value to m1-cx
    ''' </summary>
    ''' <param name="obj"></param>
    Private Sub WriteValueExecute(obj As Object)
        ' On failure nothing is changed, so CurrentDigitalValue keeps the last count the module
        ' accepted.
        If Not _selectedModule.WriteSingleValue(_digitalValue) Then
            Return
        End If

        ' Stored on the range so that selecting this range again loads its last written count into
        ' DigitalValueText.
        _selectedAoRange.CurrentDigitalValue = _digitalValue

        ' After a successful validation _physicalValueText holds the formatted value of the
        ' written count, not the raw user text.
        AppendInfoText($"Write to board {_selectedModule.BoardIndex}, module {_selectedModule.ModuleIndex}, value digital: {_digitalValue}, physical: {_physicalValueText}{_unitSymbol}")
    End Sub

    ''' <summary>
    ''' Predicate that is true if the module can be reset
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    Private Function CanResetModuleExecute(obj As Object) As Boolean
        Return _selectedModule IsNot Nothing
    End Function

    ''' <summary>
    ''' Reset the selected module
    ''' </summary>
    ''' <param name="obj"></param>
    Private Sub ResetModuleExecute(obj As Object)

        ' On failure neither the values nor the log change here.
        If Not _selectedModule.ResetModule() Then
            Return
        End If

        ' Goes through the property so _digitalValue and both texts are recomputed for zero and
        ' the view is notified. If the value is already 0, the setter returns without recomputing.
        PhysicalToWrite = 0
        If _selectedAoRange IsNot Nothing Then _selectedAoRange.CurrentDigitalValue = _digitalValue

        AppendInfoText($"Reset board {_selectedModule.BoardIndex}, module {_selectedModule.ModuleIndex}")
    End Sub

#End Region

#Region "Public properties"

    ''' <summary>
    ''' List of GALLETEC modules
    ''' </summary>
    Public ReadOnly Property AoModules As List(Of AoModule)
        Get
            ' Returns the locator's own list. The module combo box binds to it once.
            Return _moduleLocator.AoModules
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the selected galletec module
    ''' </summary>
    Public Property SelectedModule As AoModule
        Get
            Return _selectedModule
        End Get
        Set(value As AoModule)
            ' Reference comparison, so picking the same module again keeps the current range
            ' selection.
            If _selectedModule Is value Then Return

            ' Remove from module change event handler
            If _selectedModule IsNot Nothing Then RemoveHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged

            ' Set the selected module
            _selectedModule = value

            ' Add to module change event handler
            If _selectedModule IsNot Nothing Then
                ' The old module was detached above, so only the current module's events reach the
                ' handler.
                AddHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged
                _aoRanges = _selectedModule.AoRanges
                ' A single range is selected automatically. With several, the current selection
                ' stays until the user picks one.
                If _aoRanges.Count = 1 Then
                    SelectedAoRange = _aoRanges(0)
                End If
            Else
                _aoRanges = Nothing
                ' Clearing the range also clears the unit symbol and disables both inputs through
                ' IsEnabled.
                SelectedAoRange = Nothing
            End If

            NotifyPropertyChanged(NameOf(SelectedModule))
            ' AoRanges has no setter, so its change must be raised here for the range combo box to
            ' reload.
            NotifyPropertyChanged(NameOf(AoRanges))
        End Set
    End Property

    ''' <summary>
    ''' Gets the AO ranges for the selected module
    ''' </summary>
    Public ReadOnly Property AoRanges As List(Of AoRange)
        Get
            Return _aoRanges
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the selected AO range
    ''' </summary>
    Public Property SelectedAoRange As AoRange
        Get
            Return _selectedAoRange
        End Get
        Set(value As AoRange)
            If _selectedAoRange Is value Then Return

            _selectedAoRange = value
            ' The unit symbol becomes Nothing when the range is cleared.
            _unitSymbol = _selectedAoRange?.UnitSymbol
            If _selectedAoRange IsNot Nothing Then
                ' Goes through the DigitalValueText setter, which validates the count against the
                ' new range and recomputes the physical value. The text is cleared first so an
                ' equal text is not skipped.
                _digitalValueText = String.Empty
                DigitalValueText = _selectedAoRange.CurrentDigitalValue.ToString()
            End If

            NotifyPropertyChanged(NameOf(SelectedAoRange))
            ' IsEnabled is derived from the selection and has no setter of its own, so its change
            ' is raised here.
            NotifyPropertyChanged(NameOf(IsEnabled))
            NotifyPropertyChanged(NameOf(UnitSymbol))
        End Set
    End Property

    ''' <summary>
    ''' Gets the unit symbol for the selected range
    ''' </summary>
    Public ReadOnly Property UnitSymbol As String
        Get
            Return _unitSymbol
        End Get
    End Property

    ''' <summary>
    ''' Gets if we can enter a physical value
    ''' </summary>
    Public ReadOnly Property IsEnabled As Boolean
        Get
            Return _selectedAoRange IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Getset the physical value to write
    ''' </summary>
    Public Property PhysicalToWrite As Double
        Get
            Return _physicalToWrite
        End Get
        Set(value As Double)
            ' Exact comparison. An equal value skips all recomputation.
            If _physicalToWrite = value Then Return
            _physicalToWrite = value
            ' Requires a selected range.
            _digitalValue = _selectedAoRange.PhysicalToDigital(_physicalToWrite)
            ' Backing fields are written directly because the value comes from code, not from user
            ' text. Both error entries are dropped since both texts are replaced.
            _digitalValueText = _digitalValue.ToString()
            _physicalValueText = GalletecCommon.FormatPhysicalValue(_physicalToWrite)
            _errorInfo.Remove(NameOf(PhysicalValueText))
            _errorInfo.Remove(NameOf(DigitalValueText))
            NotifyPropertyChanged(NameOf(PhysicalValueText))
            NotifyPropertyChanged(NameOf(PhysicalToWrite))
            NotifyPropertyChanged(NameOf(DigitalValueText))
            WriteValueCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>
    ''' User input for the physical value
    ''' </summary>
    Public Property PhysicalValueText As String
        Get
            Return _physicalValueText
        End Get
        Set(value As String)
            ' Equal text is ignored.
            If _physicalValueText = value Then Return

            ' Stored before validation so an invalid entry stays visible next to its error.
            _physicalValueText = value
            Dim validateResult As String

            ' Validate and convert the physical value
            Dim physicalValueToValidate = 0.0
            ' Parsing comes first. The range check below only runs on a number.
            validateResult = ValidateDoubleValue(_physicalValueText, physicalValueToValidate)

            ' Validate that it is a proper value for m1-cx
            If String.IsNullOrEmpty(validateResult) Then
                ' Requires a selected range. Without one, IsEnabled keeps the text box disabled.
                validateResult = _selectedAoRange.ValidatePhysicalValue(physicalValueToValidate)
            End If

            If String.IsNullOrEmpty(validateResult) Then
                ' Update the physical value and physical value string
                Dim selectedDigitalValue = _selectedAoRange.PhysicalToDigital(physicalValueToValidate)
                ' The round trip through the digital count replaces the entered value with the
                ' physical value of the count the module will actually get.
                _physicalToWrite = _selectedAoRange.DigitalToPhysical(selectedDigitalValue)
                ' The text box then shows that value instead of what was typed.
                _physicalValueText = GalletecCommon.FormatPhysicalValue(_physicalToWrite)
                _digitalValue = selectedDigitalValue
                _digitalValueText = selectedDigitalValue.ToString()
                ' Errors
                _errorInfo.Remove(NameOf(PhysicalValueText))
                ' Both entries are removed because the two fields now agree.
                _errorInfo.Remove(NameOf(DigitalValueText))
                NotifyPropertyChanged(NameOf(PhysicalToWrite))
                NotifyPropertyChanged(NameOf(DigitalValueText))
            Else
                ' Only this field's error is recorded. _physicalToWrite and _digitalValue keep the
                ' last valid values, which are what a write would send.
                _errorInfo.AddOrUpdate(NameOf(PhysicalValueText), validateResult)
            End If

            ' Raised in both branches so the binding picks up both the reformatted text and the
            ' error state.
            NotifyPropertyChanged(NameOf(PhysicalValueText))
            WriteValueCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>
    ''' User input for the digital value
    ''' </summary>
    Public Property DigitalValueText As String
        Get
            Return _digitalValueText
        End Get
        Set(value As String)
            If _digitalValueText = value Then Return

            _digitalValueText = value
            Dim validateResult As String

            ' Validate and convert the digital value
            Dim digitalValueToValidate As UInteger = 0
            validateResult = ValidateDigitalValue(_digitalValueText, digitalValueToValidate)

            ' Validate that it is a proper value for m1-cx
            If String.IsNullOrEmpty(validateResult) Then
                validateResult = _selectedAoRange.ValidateDigitalValue(digitalValueToValidate)
            End If

            If String.IsNullOrEmpty(validateResult) Then
                ' Update the physical value and physical value string
                _digitalValue = digitalValueToValidate
                ' The count is used as entered. Only the physical side is derived from it.
                _physicalToWrite = _selectedAoRange.DigitalToPhysical(digitalValueToValidate)
                _physicalValueText = GalletecCommon.FormatPhysicalValue(_physicalToWrite)
                ' Errors
                _errorInfo.Remove(NameOf(DigitalValueText))
                _errorInfo.Remove(NameOf(PhysicalValueText))
                NotifyPropertyChanged(NameOf(PhysicalValueText))
                NotifyPropertyChanged(NameOf(PhysicalToWrite))
            Else
                ' _digitalValue keeps the last valid count, which is what a write would send.
                _errorInfo.AddOrUpdate(NameOf(DigitalValueText), validateResult)
            End If

            NotifyPropertyChanged(NameOf(DigitalValueText))
            WriteValueCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>
    ''' Gets info text from the GALLETEC modules
    ''' </summary>
    Public ReadOnly Property InfoText As String
        Get
            Return _infoText
        End Get
    End Property

    ''' <summary>
    ''' Indexer - Returns the error for the property name
    ''' </summary>
    ''' <param name="propertyName"></param>
    ''' <returns></returns>
    Public ReadOnly Property Item(propertyName As String) As String Implements IDataErrorInfo.Item
        Get
            Dim error_ = String.Empty
            If _errorInfo.TryGetValue(propertyName, error_) Then
                Return error_
            End If

            ' Nothing means the property has no error, so the binding shows no validation error.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Validates the text entered by the user is a valid double value
    ''' </summary>
    ''' <param name="textValue"></param>
    ''' <param name="doubleValue"></param>
    ''' <returns></returns>
    Private Function ValidateDoubleValue(textValue As String, ByRef doubleValue As Double) As String
        doubleValue = 0

        Dim errorText As String = Nothing
        If String.IsNullOrEmpty(textValue) Then
            errorText = "The value cannot be empty"
        ElseIf Not Double.TryParse(textValue, doubleValue) Then
            errorText = "The entered text """ & textValue & """ is not a valid number"
        End If

        Return errorText
    End Function

    ''' <summary>
    ''' Validates the text entered by the user is a valid digital value
    ''' </summary>
    ''' <param name="textValue"></param>
    ''' <param name="digital"></param>
    ''' <returns></returns>
    Private Function ValidateDigitalValue(textValue As String, ByRef digital As UInteger) As String
        digital = 0

        Dim errorText As String = Nothing
        If String.IsNullOrEmpty(textValue) Then
            errorText = "The value cannot be empty"
        ElseIf Not UInteger.TryParse(textValue, digital) Then
            errorText = "The entered text """ & textValue & """ is not a valid number"
        End If

        Return errorText
    End Function

    ''' <summary>
    ''' Gives the error on the Viewmodel level (not errors from IDataErrorInfo implementation)
    ''' </summary>
    Public ReadOnly Property [Error] As String Implements IDataErrorInfo.Error
        Get
            ' Returns a fixed text whatever _errorInfo holds.
            Return "MainViewModel.Error"
        End Get
    End Property

    ''' <summary>
    ''' Append Infotext
    ''' </summary>
    ''' <param name="text"></param>
    Private Sub AppendInfoText(text As String)
        ' A line break goes only between entries, so the log never starts with an empty line.
        If _infoText <> String.Empty Then
            _infoText += Environment.NewLine
        End If
        ' Local time in the current culture's long time format. The text grows with every entry
        ' until it is cleared.
        _infoText += "[" & DateTime.Now.ToLongTimeString() & "] " & text
        NotifyPropertyChanged(NameOf(InfoText))
    End Sub

    ''' <summary>
    ''' Clear Infotext
    ''' </summary>
    ''' <param name="obj"></param>
    Private Sub ClearInfoTextExecute(obj As Object)
        _infoText = String.Empty
        NotifyPropertyChanged(NameOf(InfoText))
    End Sub

    ''' <summary>
    ''' Close the current Window
    ''' </summary>
    ''' <param name="obj"></param>
    Private Sub CloseApplicationExecute(obj As Object)
        Application.Current.MainWindow.Close()
    End Sub

    ''' <summary>
    ''' Closes the driver once the window is closed.
    ''' </summary>
    Public Sub OnWindowClosed(sender As Object, e As EventArgs)
        _moduleLocator.Dispose()
    End Sub

    ''' <summary>
    ''' Property changed of AoModule propagated to relevant properties in this class
    ''' </summary>
    ''' <param name="propertyName"></param>
    Public Sub NotifyPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Property changed notification on the module
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub MainViewModel_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        ' This handler serves both the locator callback and the selected module's events.
        If e.PropertyName = NameOf(ModuleLocator.InfoText) Then
            AppendInfoText(_moduleLocator.InfoText)
        ElseIf e.PropertyName = NameOf(AoModule.ModuleInfoText) Then
            ' The text is read from the selected module, not from the sender.
            AppendInfoText(_selectedModule.ModuleInfoText)
        End If
    End Sub

#End Region

End Class
