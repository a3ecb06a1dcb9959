Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows

''' <summary>
''' Binds module operations to the window, keeps a timestamped log in InfoText, and remembers
''' entered addresses and byte strings for reuse.
''' </summary>
Public Class MainViewModel : Implements INotifyPropertyChanged

    Private _moduleLocator As ModuleLocator
    Private Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private _selectedModule As I2cModule
    Private ReadOnly _i2cAddresses As New ObservableCollection(Of String)
    Private _selectedI2cAddress As String
    Private _newI2cAddress As String
    Private _i2cReadNumBytesSelectedIndex As Integer

    Private ReadOnly _bytesToWrite As New ObservableCollection(Of String)
    Private _selectedBytesToWriteText As String
    Private _newBytesToWrite As String

    Private ReadOnly _bytesToWriteBeforeRead As New ObservableCollection(Of String)
    Private _selectedBytesToWriteBeforeReadText As String
    Private _newBytesToWriteBeforeRead As String
    Private _i2cNumBytesToReadAfterWriteSelectedIndex As Integer

    Private _infoText As String = String.Empty

    Public Sub New()
        InitCommands()
    End Sub

    Private Sub InitCommands()
        ResetModuleCommand =
            New RelayCommand(New Action(Of Object)(AddressOf ResetModuleExecute), New Predicate(Of Object)(AddressOf CanResetModuleExecute))
        SetI2cSlaveAddressCommand =
            New RelayCommand(New Action(Of Object)(AddressOf SetI2cSlaveAddressExecute), New Predicate(Of Object)(AddressOf CanSetI2cSlaveAddressExecute))
        I2cReadCommand =
            New RelayCommand(New Action(Of Object)(AddressOf I2cReadBytesExecute), New Predicate(Of Object)(AddressOf CanI2cReadBytesExecute))
        I2cWriteCommand =
            New RelayCommand(New Action(Of Object)(AddressOf I2cWriteBytesExecute), New Predicate(Of Object)(AddressOf CanI2cWriteBytesExecute))
        I2cWriteThenReadCommand =
            New RelayCommand(New Action(Of Object)(AddressOf I2cWriteThenReadExecute), New Predicate(Of Object)(AddressOf CanI2cWriteThenReadExecute))
        ClearInfoTextCommand =
            New RelayCommand(New Action(Of Object)(AddressOf ClearInfoTextExecute))
        CloseCommand = New RelayCommand(New Action(Of Object)(AddressOf CloseApplicationExecute))
    End Sub

    Public Sub Init()
        ' Locator notifications arrive through MainViewModel_PropertyChanged, which reads the text
        ' back from _moduleLocator.
        _moduleLocator = New ModuleLocator(AddressOf MainViewModel_PropertyChanged)
        _moduleLocator.InitModuleLocator()

        ' With no module found, SelectedModule stays Nothing and every module command stays
        ' disabled.
        If IsI2cModuleAvailable Then
            SelectedModule = I2cModules(0)
        End If

    End Sub

    ''' <summary>
    ''' This reads through _moduleLocator, so it is usable only after Init.
    ''' </summary>
    Public ReadOnly Property I2cModules As List(Of I2cModule)
        Get
            Return _moduleLocator.I2cModules
        End Get
    End Property

    ' Get or set Module.
    Public Property SelectedModule As I2cModule
        Get
            Return _selectedModule
        End Get
        Set
            ' Reference comparison: assigning the current module again skips the rewiring, so the
            ' handler is never subscribed twice.
            If Not _selectedModule Is Value Then

                If Not _selectedModule Is Nothing Then
                    ' Make sure the change from previous module no longer applies.
                    RemoveHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged
                End If

                _selectedModule = Value

                If Not _selectedModule Is Nothing Then
                    ' Get change notifications from module.
                    AddHandler _selectedModule.PropertyChanged, AddressOf MainViewModel_PropertyChanged
                End If

                ' Make sure we check if commands are still enabled.
                ResetModuleCommand.RaiseCanExecuteChanged()
                SetI2cSlaveAddressCommand.RaiseCanExecuteChanged()
                I2cReadCommand.RaiseCanExecuteChanged()
                I2cWriteCommand.RaiseCanExecuteChanged()
                I2cWriteThenReadCommand.RaiseCanExecuteChanged()

                ' Notify listeners.
                ' Some properties are only relevant if currently selected module is an I2C
                ' module (e.g. I2C function controls).
                NotifyPropertyChanged("SelectedModule")
                ' ModuleDescription is derived from the selected module, so it changes with it.
                NotifyPropertyChanged("ModuleDescription")
                NotifyPropertyChanged("CanUseI2cModule")
            End If
        End Set
    End Property

    Public Property ResetModuleCommand As RelayCommand

    Private Function CanResetModuleExecute(obj As Object) As Boolean
        Return _selectedModule IsNot Nothing
    End Function

    Private Sub ResetModuleExecute(obj As Object)
        ' Only a successful reset is logged.
        If _selectedModule.ResetModule Then
            AppendInfoText(String.Format("Reset board {0}, module {1}", _selectedModule.BoardIndex, _selectedModule.ModuleIndex))
        End If
    End Sub

    Public Property SetI2cSlaveAddressCommand As RelayCommand

    Private Function CanSetI2cSlaveAddressExecute(obj As Object) As Boolean
        Return CanUseI2cModule
    End Function

    Private Sub SetI2cSlaveAddressExecute(obj As Object)

        Try
            ' Make sure text entered in combo box is parsed to an UInt32 number.
            Dim newSlaveAddress As UInt32 = SetNewSlaveAddressValue()

            ' Send slave address to module.
            If _selectedModule.SetSlaveAddress(newSlaveAddress) Then
                ' The address is logged in hex, e.g. 80 appears as "&H50".
                AppendInfoText(String.Format("Board {0}, module {1}, I2C slave address set to &H{2:X}", _selectedModule.BoardIndex, _selectedModule.ModuleIndex, newSlaveAddress))
            End If

        Catch ex As Exception
            ' Parse may fail if not valid.
            AppendInfoText("Error setting slave address:" + Environment.NewLine + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Parses hex text, e.g. "1a" gives 26, stored in the list as "1A". Text that is not plain hex
    ''' digits throws FormatException, and a value above UInt32.MaxValue throws OverflowException.
    ''' The list and the selection change only after the parse succeeds.
    ''' </summary>
    Private Function SetNewSlaveAddressValue() As UInt32

        ' This method assumes current value of _newI2cAddress is a number in 
        ' hexadecimal format (with or without leading &H prefix).
        Dim newSlaveAddress As UInt32 = UInt32.Parse(_newI2cAddress, Globalization.NumberStyles.AllowHexSpecifier)

        ' Update list of addresses.
        ' First make standardized string version of slave address:
        Dim newI2cAddress As String = newSlaveAddress.ToString("X")

        ' The uppercase form without leading zeros makes "01a" and "1A" one list entry.
        If Not _i2cAddresses.Contains(newI2cAddress) Then
            ' Make new item appear in list.
            _i2cAddresses.Add(newI2cAddress)
        End If

        ' Make sure the address we applied appears in combo box text box.
        SelectedI2cAddress = newI2cAddress

        ' Return parsed value.
        Return newSlaveAddress

    End Function

    Public ReadOnly Property I2cAddresses As IEnumerable(Of String)
        Get
            Return _i2cAddresses
        End Get
    End Property

    Public Property SelectedI2cAddress As String
        Get
            Return _selectedI2cAddress
        End Get
        Set
            If _selectedI2cAddress <> Value Then
                _selectedI2cAddress = Value
                NotifyPropertyChanged("SelectedI2cAddress")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the selected address, but typed text is stored separately. Null or empty
    ''' text is ignored, so the last non-empty entry is the one that gets parsed.
    ''' </summary>
    Public Property NewI2cAddress As String
        Get
            Return _selectedI2cAddress
        End Get
        Set(Value As String)
            If Not String.IsNullOrEmpty(Value) Then
                _newI2cAddress = Value
            End If
        End Set
    End Property

    Public Property I2cReadCommand As RelayCommand

    Private Function CanI2cReadBytesExecute(obj As Object) As Boolean
        Return _selectedModule IsNot Nothing
    End Function

    Private Sub I2cReadBytesExecute(obj As Object)
        ' Index is zero-based: index 3 reads 4 bytes.
        Dim numBytesToRead As UInt32 = I2cReadNumBytesSelectedIndex + 1
        If _selectedModule.Read(numBytesToRead) Then DisplayBytes("Read", _selectedModule.BytesRead)
    End Sub

    ''' <summary>
    ''' Produces, for example, "Read 2 bytes: hex 0A FF"; TrimEnd drops the space after the last
    ''' byte.
    ''' </summary>
    Private Sub DisplayBytes(readOrWriteOperation As String, bytesRead As Byte())
        Dim msg As String = GetOperationDescription(readOrWriteOperation, bytesRead.Length)
        For Each b As Byte In bytesRead
            msg += String.Format("{0:X2} ", b)
        Next b
        AppendInfoText(msg.TrimEnd)
    End Sub

    Public Property I2cReadNumBytesSelectedIndex As Integer
        Get
            Return _i2cReadNumBytesSelectedIndex
        End Get
        Set
            If _i2cReadNumBytesSelectedIndex <> Value Then
                _i2cReadNumBytesSelectedIndex = Value
                NotifyPropertyChanged("I2cReadNumBytesSelectedIndex")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get description of command we're executing.
    ''' </summary>
    ''' <param name="operation">A string representing the operation we are performing (e.g. "Read", "Write").</param>
    ''' <param name="len">Number of bytes involved.</param>
    Private Shared Function GetOperationDescription(operation As String, len As Integer) As String
        ' Singular for one byte: "Read 1 byte: hex ".
        Return operation + " " + len.ToString + If(len = 1, " byte:", " bytes:") + " hex "
    End Function

    Public ReadOnly Property BytesToWrite As IEnumerable(Of String)
        Get
            Return _bytesToWrite
        End Get
    End Property

    Public Property SelectedBytesToWrite As String
        Get
            Return _selectedBytesToWriteText
        End Get
        Set
            If _selectedBytesToWriteText <> [Value] Then
                _selectedBytesToWriteText = Value
                NotifyPropertyChanged("SelectedBytesToWrite")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike NewI2cAddress, empty text is stored; the write command rejects it when it runs.
    ''' </summary>
    Public Property NewBytesToWrite As String
        Get
            Return _selectedBytesToWriteText
        End Get
        Set(ByVal Value As String)
            _newBytesToWrite = Value
        End Set
    End Property

    Public Property I2cWriteCommand As RelayCommand

    Private Function CanI2cWriteBytesExecute(obj As Object) As Boolean
        Return _selectedModule IsNot Nothing
    End Function

    Private Sub I2cWriteBytesExecute(obj As Object)
        ' Get text to write (trimming heading and trailing whitespace).
        Dim text As String = If(_newBytesToWrite, String.Empty).Trim

        ' Check if there is any text to process.
        If String.IsNullOrEmpty(text) Then
            AppendInfoText("Please enter bytes to write.")
            Return
        End If

        ' Convert text to array of bytes.
        Dim bytes As Byte() = GetByteArrayToWrite(text)
        ' Nothing means GetByteArrayToWrite has already logged why.
        If Not bytes Is Nothing Then WriteBytesToModule(text, bytes)

    End Sub

    ''' <summary>
    ''' Splits on whitespace and parses each token as one hex byte: "0a ff 3" gives &amp;H0A,
    ''' &amp;HFF, &amp;H03. It returns Nothing after logging if the count is outside 1 to
    ''' MaxBytesReadWrite, or if any token is not a byte. For example, "100" overflows and "0x0A" is
    ''' rejected.
    ''' </summary>
    Private Function GetByteArrayToWrite(bytesToWrite As String) As Byte()

        ' Get text to write (trimming heading and trailing whitespace).
        Dim text As String = bytesToWrite.Trim

        ' Break the text to elements separated by whitespace.
        Dim parts As String() = text.Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)

        Dim n As Int32 = parts.Length
        If n = 0 OrElse n > GalletecCommon.MaxBytesReadWrite Then
            AppendInfoText(String.Format("Input error: {0} elements found. Only 1...{1} bytes can be written.", n, GalletecCommon.MaxBytesReadWrite))
            Return Nothing
        End If

        ' Convert elements to bytes.
        Dim bytes(0 To n - 1) As Byte

        For i As Integer = 0 To n - 1

            ' Parse current element of text.
            If Not Byte.TryParse(parts(i), Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture, bytes(i)) Then

                ' Error parsing.
                AppendInfoText(String.Format("Error parsing element '{0}' as byte.", parts(i)))
                Return Nothing

            End If

        Next i

        Return bytes

    End Function

    Private Sub WriteBytesToModule(bytesToWrite As String, bytes As Byte())
        ' History and log are updated only when the write succeeds, so rejected input is not
        ' offered again.
        If _selectedModule.Write(bytes) Then
            UpdateBytesToWriteProperties(bytesToWrite)
            DisplayBytes("Wrote", bytes)
        End If
    End Sub

    ''' <summary>
    ''' The trimmed text is stored as typed, so "0a ff" and "0A FF" remain separate entries.
    ''' </summary>
    Private Sub UpdateBytesToWriteProperties(bytesToWrite As String)
        ' Update list holding combo box items, making sure selected
        ' item appears in combo box text box.
        If Not _bytesToWrite.Contains(bytesToWrite) Then
            ' Add item to list (it will appear as available item in combo box).
            _bytesToWrite.Add(bytesToWrite)
        End If
        ' Select that item.
        SelectedBytesToWrite = bytesToWrite
    End Sub

    Public ReadOnly Property BytesToWriteBeforeRead As IEnumerable(Of String)
        Get
            Return _bytesToWriteBeforeRead
        End Get
    End Property

    Public Property I2cWriteThenReadCommand As RelayCommand

    Private Function CanI2cWriteThenReadExecute(obj As Object) As Boolean
        Return _selectedModule IsNot Nothing
    End Function

    Private Sub I2cWriteThenReadExecute(obj As Object)
        ' Get text to write (trimming heading and trailing whitespace).
        Dim text As String = If(_newBytesToWriteBeforeRead, String.Empty).Trim

        ' Check if there is any text to process.
        If String.IsNullOrEmpty(text) Then
            AppendInfoText("Please enter bytes to write.")
            Return
        End If

        ' Get bytes to write.
        Dim bytes As Byte() = GetByteArrayToWrite(text)
        ' GetByteArrayToWrite has already logged the error.
        If bytes Is Nothing Then Return

        ' Initiate write and read cycle.
        ' Read requires bytes to write and number of bytes to read.
        Dim ok As Boolean = _selectedModule.WriteThenRead(bytes, _i2cNumBytesToReadAfterWriteSelectedIndex + 1)
        ' On failure, the list and log are left as they were.
        If Not ok Then Return

        ' Update info text and lists.
        UpdateBytesToWriteBeforeReadProperties(text)
        DisplayBytes("Wrote", bytes)
        ' BytesRead holds the bytes returned by WriteThenRead.
        DisplayBytes("Then read", _selectedModule.BytesRead)

    End Sub

    Private Sub UpdateBytesToWriteBeforeReadProperties(bytesToWrite As String)
        ' Update list holding combo box items, making sure selected
        ' item appears in combo box text box.
        If Not _bytesToWriteBeforeRead.Contains(bytesToWrite) Then
            ' Add item to list (it will appear as available item in combo box).
            _bytesToWriteBeforeRead.Add(bytesToWrite)
        End If
        ' Select that item.
        SelectedBytesToWriteBeforeRead = bytesToWrite
    End Sub

    Public Property SelectedBytesToWriteBeforeRead As String
        Get
            Return _selectedBytesToWriteBeforeReadText
        End Get
        Set
            If _selectedBytesToWriteBeforeReadText <> Value Then
                _selectedBytesToWriteBeforeReadText = Value
                NotifyPropertyChanged("SelectedBytesToWriteBeforeRead")
            End If
        End Set
    End Property

    Public Property NewBytesToWriteBeforeRead As String
        Get
            Return _selectedBytesToWriteBeforeReadText
        End Get
        Set(ByVal Value As String)
            _newBytesToWriteBeforeRead = Value
        End Set
    End Property

    Public Property I2cNumBytesToReadAfterWriteSelectedIndex As Integer
        Get
            Return _i2cNumBytesToReadAfterWriteSelectedIndex
        End Get
        Set
            If _i2cNumBytesToReadAfterWriteSelectedIndex <> Value Then
                _i2cNumBytesToReadAfterWriteSelectedIndex = Value
                NotifyPropertyChanged("I2cNumBytesToReadAfterWriteSelectedIndex")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Check if any I2C module was found.
    ''' </summary>
    Public ReadOnly Property IsI2cModuleAvailable As Boolean
        Get
            Return _moduleLocator.I2cModules.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Check if UI for an I2C module should be enabled.
    ''' </summary>
    Public ReadOnly Property CanUseI2cModule As Boolean
        Get
            Return _selectedModule IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property ModuleDescription As String
        Get
            If _selectedModule Is Nothing Then
                Return String.Empty
            End If
            Return _selectedModule.Description
        End Get
    End Property

    Public Property ClearInfoTextCommand As RelayCommand

    Private Sub ClearInfoTextExecute(obj As Object)
        InfoText = String.Empty
        NotifyPropertyChanged("InfoText")
    End Sub

    Private Sub AppendInfoText(text As String)
        ' No newline goes before the first entry. Each entry has the form "[time] text", where the
        ' time uses the current culture's long time format.
        If InfoText <> String.Empty Then
            InfoText += Environment.NewLine
        End If
        InfoText += "[" + DateTime.Now.ToLongTimeString + "] " + text
        NotifyPropertyChanged("InfoText")
    End Sub

    Public Property InfoText As String
        Get
            Return _infoText
        End Get
        Set(ByVal Value As String)
            _infoText = Value
            NotifyPropertyChanged("InfoText")
        End Set
    End Property

    ' Handles notifications from module locator and modules.
    Private Sub MainViewModel_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        If e.PropertyName = "InfoText" Then
            ' We get this notification from module locator when a new module is found,
            ' and from modules if something happens that is notable.
            AppendInfoText(_moduleLocator.InfoText)
        ElseIf e.PropertyName = "ModuleInfoText" Then
            ' ModuleInfoText is read from the selected module, the only module this handler is
            ' attached to.
            AppendInfoText(_selectedModule.ModuleInfoText)
        End If

    End Sub

    Protected Sub NotifyPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub


    ' Shut down application.

    Public Property CloseCommand As RelayCommand

    Private Sub CloseApplicationExecute(obj As Object)
        ' With the default shutdown mode, the application ends once the main window closes and no
        ' other window remains.
        Application.Current.MainWindow.Close()
    End Sub

    ''' <summary>
    ''' Closes the driver once the window is closed.
    ''' </summary>
    Friend Sub OnWindowClosed(sender As Object, e As EventArgs)
        _moduleLocator.Dispose()
    End Sub

End Class
