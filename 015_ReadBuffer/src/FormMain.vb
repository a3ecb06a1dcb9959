Imports ReadBuffer.CYNOTEC.Boards

''' <summary>
''' Lets the user pick a detected analog input, digital input or counter module, configure it and
''' read a buffer of values at a sample frequency. The values are listed as physical values (AI),
''' port bits (DI, DIO) or counts (counter).
''' </summary>
Public Class FormMain

    ''' <summary>
    ''' Enables the detection of CYNOTEC-modules in the computer
    ''' </summary>
    Private _moduleLocator As ModuleLocator

    ''' <summary>
    ''' All input modules that we find in the computer, in the order of the module combobox
    ''' </summary>
    Private ReadOnly _inputModules As New List(Of IInputModule)

    ''' <summary>
    ''' The input module that the user has selected
    ''' </summary>
    Private _selectedModule As IInputModule

    ''' <summary>
    ''' The buffered read while it runs, else Nothing
    ''' </summary>
    Private _readTask As Task

    ''' <summary>
    ''' Initialize the UI and find GalletecModules in this computer
    ''' </summary>
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            EnableUI(False)
            btnStop.Enabled = False

            Dim moduleTypes As New List(Of UInteger) From {
                GalletecConstants.GALLETEC_MODULE_TYPE_AI, GalletecConstants.GALLETEC_MODULE_TYPE_DI,
                GalletecConstants.GALLETEC_MODULE_TYPE_DIO, GalletecConstants.GALLETEC_MODULE_TYPE_CNTR}
            _moduleLocator = New ModuleLocator(_inputModules, moduleTypes, AddressOf OnModuleInfoTextChanged)
            _moduleLocator.FindGalletecModules()

            For Each inputModule In _inputModules
                AddHandler inputModule.ModuleInfoTextChanged, AddressOf OnModuleInfoTextChanged
                coBoxModules.Items.Add(inputModule.ModuleName)
            Next

            AddInfoTextLine("Number of input modules found: " & _inputModules.Count.ToString)

            ' Raises SelectedIndexChanged, which shows the module's page and values.
            If coBoxModules.Items.Count > 0 Then coBoxModules.SelectedIndex = 0

        Catch ex As DllNotFoundException
            AddInfoTextLine("The device driver is not properly installed." & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' We get information text events from the locator and the modules.
    ''' </summary>
    Private Sub OnModuleInfoTextChanged(ByVal sender As Object, ByVal e As InfoTextChangedEventArgs)
        AddInfoTextLine(e.InfoText)
    End Sub

    ''' <summary>
    ''' Module selection: the page of its kind shows, filled from the module, and the module's
    ''' sample frequency goes to the driver.
    ''' </summary>
    Private Sub CoBoxModules_SelectedIndexChanged(sender As Object, e As EventArgs) Handles coBoxModules.SelectedIndexChanged
        _selectedModule = _inputModules(coBoxModules.SelectedIndex)

        If TypeOf _selectedModule Is AnalogInputModule Then
            FillAnalogPage(DirectCast(_selectedModule, AnalogInputModule))
            tabControlModule.SelectedTab = tabPageAI
        ElseIf TypeOf _selectedModule Is CounterModule Then
            FillCounterPage(DirectCast(_selectedModule, CounterModule))
            tabControlModule.SelectedTab = tabPageCounter
        Else
            tabControlModule.SelectedTab = tabPageDI
        End If

        _selectedModule.SetSampleFrequency()
        ShowSampling()
        listBoxValues.Items.Clear()
        EnableUI(True)
    End Sub

    ''' <summary>
    ''' Channels and ranges of the module, its selection chosen
    ''' </summary>
    Private Sub FillAnalogPage(aiModule As AnalogInputModule)
        coBoxChannels.Items.Clear()
        For i = 0 To CInt(aiModule.NumberOfChannels) - 1
            coBoxChannels.Items.Add(i.ToString()) ' Channel numbers are 0 based
        Next
        coBoxChannels.SelectedIndex = CInt(aiModule.SelectedChannelIndex)

        coBoxRanges.Items.Clear()
        For i = 0 To CInt(aiModule.NumberOfRanges) - 1
            coBoxRanges.Items.Add(aiModule.GetRange(i).RangeText)
        Next
        coBoxRanges.SelectedIndex = CInt(aiModule.SelectedRangeIndex)
    End Sub

    ''' <summary>
    ''' Clock sources of the module; the modes stand in the order of Counter8254Modes.
    ''' </summary>
    Private Sub FillCounterPage(counterModule As CounterModule)
        coBoxClockSource.Items.Clear()
        For Each clockSource In counterModule.ClockSourceValues
            coBoxClockSource.Items.Add(clockSource.ClockSourceName)
        Next
        If coBoxClockSource.Items.Count > 0 Then coBoxClockSource.SelectedIndex = CInt(counterModule.SelectedClockSourceIndex)
        coBoxCounterMode.SelectedIndex = CInt(counterModule.SelectedCounterModeIndex)
        coBoxStartValue.Text = counterModule.SelectedStartValue.ToString()
    End Sub

    ''' <summary>
    ''' Show the sampling values of the selected module
    ''' </summary>
    Private Sub ShowSampling()
        TextBoxDesiredFrequency.Text = _selectedModule.DesiredSampleFrequency.ToString()
        TextBoxActualFrequency.Text = GalletecCommon.FormatFrequency(_selectedModule.ActualSampleFrequency)
        TextBoxSampleTime.Text = GalletecCommon.FormatSampleTime(_selectedModule.SampleTime)
        TextBoxNumberOfValues.Text = _selectedModule.NumberOfValues.ToString()
        TextBoxTimeToWait.Text = GalletecCommon.FormatTimeToWait(_selectedModule.GetSecondsToWait())
    End Sub

    ''' <summary>
    ''' Set the number of values, and the desired frequency when its box is left. A text that is no
    ''' number gives 0, which the driver or Read refuses.
    ''' </summary>
    Private Sub TextBoxSampling_Leave(sender As Object, e As EventArgs) Handles TextBoxDesiredFrequency.Leave, TextBoxNumberOfValues.Leave
        If _selectedModule Is Nothing Then Exit Sub
        Dim frequency As Double
        Dim numberOfValues As UInteger
        Double.TryParse(TextBoxDesiredFrequency.Text, frequency)
        UInteger.TryParse(TextBoxNumberOfValues.Text, numberOfValues)
        _selectedModule.NumberOfValues = numberOfValues
        If sender Is TextBoxDesiredFrequency Then _selectedModule.DesiredSampleFrequency = frequency
        ShowSampling()
    End Sub

    ''' <summary>
    ''' Configure the module from its page, then read the buffer off the UI thread and list it.
    ''' Clicking the button takes focus from a text box, so its Leave handler has already set the
    ''' module's frequency and number of values.
    ''' </summary>
    Private Async Sub BtnRead_Click(sender As Object, e As EventArgs) Handles btnRead.Click
        Dim inputModule = _selectedModule
        If ConfigureModule(inputModule) <> GalletecErrors.GALLETEC_ERROR_NONE Then Exit Sub

        Try
            inputModule.ValidateConfigurationValues()
        Catch ex As ApplicationException
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        inputModule.InitValueBuffer()
        listBoxValues.Items.Clear()
        AddInfoTextLine($"Reading {inputModule.NumberOfValues} values at {GalletecCommon.FormatFrequency(inputModule.ActualSampleFrequency)}, " &
                        $"time to wait: {GalletecCommon.FormatTimeToWait(inputModule.GetSecondsToWait())}")

        EnableUI(False)
        coBoxModules.Enabled = False
        btnStop.Enabled = True
        _readTask = Task.Run(AddressOf inputModule.ReadValuesFromModule)
        Await _readTask
        _readTask = Nothing
        ' The form may have been closed while the read ran.
        If IsDisposed Then Exit Sub
        btnStop.Enabled = False
        coBoxModules.Enabled = True
        EnableUI(True)

        ShowValues(inputModule)
    End Sub

    ''' <summary>
    ''' Apply the page of the module's kind. Returns the driver's error code.
    ''' </summary>
    Private Function ConfigureModule(inputModule As IInputModule) As UInteger
        If TypeOf inputModule Is AnalogInputModule Then
            ' The comboboxes are filled from 0 in order, so the index is the channel or range.
            If coBoxChannels.SelectedIndex < 0 OrElse coBoxRanges.SelectedIndex < 0 Then Return GalletecErrors.GALLETEC_ERROR_INVALID_PARAMETER
            Dim errorCode = DirectCast(inputModule, AnalogInputModule).ConfigureModule(CUInt(coBoxChannels.SelectedIndex), CUInt(coBoxRanges.SelectedIndex))
            If errorCode <> GalletecErrors.GALLETEC_ERROR_NONE Then AddInfoTextLine($"Function galletecAISetChannelAndRange returned Error number: &H{errorCode:X}")
            Return errorCode
        ElseIf TypeOf inputModule Is CounterModule Then
            Dim startValue As UInteger
            If Not UInteger.TryParse(coBoxStartValue.Text, startValue) Then
                AddInfoTextLine("The entered text at Start value is not a valid number: """ & coBoxStartValue.Text & """")
                Return GalletecErrors.GALLETEC_ERROR_INVALID_PARAMETER
            End If
            Return DirectCast(inputModule, CounterModule).ConfigureModule(coBoxClockSource.SelectedIndex, coBoxCounterMode.SelectedIndex, startValue)
        Else
            Return DirectCast(inputModule, DigitalInputModule).ConfigureModule()
        End If
    End Function

    ''' <summary>
    ''' List the values read: AI ones as physical values of the selected range, DI ones as port
    ''' bits, counter ones as counts.
    ''' </summary>
    Private Sub ShowValues(inputModule As IInputModule)
        If inputModule.GalletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            AddInfoTextLine($"Function galletecReadBuffer returned Error number: &H{inputModule.GalletecError:X}")
        End If

        Dim aiModule = TryCast(inputModule, AnalogInputModule)
        Dim diModule = TryCast(inputModule, DigitalInputModule)
        Dim lines(CInt(inputModule.NumberOfValuesRead) - 1) As Object
        For i = 0 To lines.Length - 1
            Dim value = inputModule.Values(i)
            If aiModule IsNot Nothing Then
                lines(i) = $"{i}: {GalletecCommon.FormatPhysicalValue("{0:0.000}", aiModule.SelectedRange.DigitalToPhysical(value))}{aiModule.SelectedRange.UnitSymbol}"
            ElseIf diModule IsNot Nothing Then
                lines(i) = $"{i}: {Convert.ToString(value, 2).PadLeft(CInt(diModule.PortWidthBits), "0"c)}"
            Else
                lines(i) = $"{i}: {value}"
            End If
        Next
        listBoxValues.Items.AddRange(lines)

        AddInfoTextLine($"{inputModule.NumberOfValuesRead} of {inputModule.NumberOfValues} values read from Board {inputModule.BoardIndex}, Module {inputModule.ModuleIndex}")
    End Sub

    ''' <summary>
    ''' Stop the selected module when it is still reading
    ''' </summary>
    Private Sub BtnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        StopReading()
    End Sub

    Private Sub StopReading()
        Dim isRunning As Boolean
        If _selectedModule.GetModuleStatus(isRunning) <> GalletecErrors.GALLETEC_ERROR_NONE OrElse Not isRunning Then Exit Sub
        Dim errorCode = _selectedModule.StopAcquisition()
        If errorCode <> GalletecErrors.GALLETEC_ERROR_NONE Then AddInfoTextLine($"Function galletecStop returned Error number: &H{errorCode:X}")
    End Sub

    ''' <summary>
    ''' Execute the GalletecModule.Reset(); it logs itself.
    ''' </summary>
    Private Sub BtnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        _selectedModule.Reset()
    End Sub

    ''' <summary>
    ''' Add a line of text with timestamp to the InfoBox
    ''' </summary>
    Private Sub AddInfoTextLine(text As String)
        textBoxInfo.AppendText($"[{DateTime.Now.ToString("HH:mm:ss.fff")}] {text}" & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Enable the elements that need a selected, idle module. The module combobox stays as it is.
    ''' </summary>
    Private Sub EnableUI(enable As Boolean)
        btnRead.Enabled = enable
        btnReset.Enabled = enable
        tabControlModule.Enabled = enable
        TextBoxDesiredFrequency.Enabled = enable
        TextBoxNumberOfValues.Enabled = enable
    End Sub

    ''' <summary>
    ''' Stop a running read and wait for it, free the value buffers and close the driver.
    ''' </summary>
    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If _readTask IsNot Nothing Then
            StopReading()
            _readTask.Wait()
        End If
        For Each inputModule In _inputModules
            inputModule.ClearValueBuffer()
        Next
        ' _moduleLocator is Nothing when the driver library was missing during load.
        If _moduleLocator IsNot Nothing Then _moduleLocator.CloseGalletecDriver()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        textBoxInfo.Clear()
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        AboutBox.ShowDialog()
    End Sub
End Class
