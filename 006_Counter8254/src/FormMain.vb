' Windows Forms front end that finds counter modules, lists each module set in a combobox and lets
' the user configure, read, reset and poll the three counters of the selected set. On Shown, the
' UI bundles are built, a ModuleLocator fills _cntr8254Modules, and selecting a combobox entry
' loads three CounterModule objects into _counter0.._counter2 and prepares their controls. Each
' counter's buttons and timer share helpers that take the counter, its CounterUI bundle and its
' timer as arguments. Timers are stopped before a new selection, a reconfiguration, a reset or
' closing. Results and errors are logged to textBoxInfo.
Imports System.Windows.Forms.MessageBoxIcon
Imports System.Windows.Forms.MessageBoxButtons

Public Class FormMain
    ''' <summary>
    ''' Starts at -1, meaning nothing loaded, and is compared with the combobox index so that
    ''' picking the same entry again does not reload the counters.
    ''' </summary>
    Private _selectedCountersIndex As Integer
    ''' <summary>
    ''' Stays Nothing until Shown runs; CloseGalletecDriver uses that to skip shutdown.
    ''' </summary>
    Private _moduleLocator As ModuleLocator
    ''' <summary>
    ''' Filled by the locator in the same order as the combobox items, so SelectedIndex indexes
    ''' straight into it.
    ''' </summary>
    Private _cntr8254Modules As List(Of Counter8254Modules)

    ''' <summary>
    ''' Counters of the selected set, or Nothing when no set is selected; shared by every button and
    ''' timer handler below.
    ''' </summary>
    Private _counter0 As CounterModule
    Private _counter1 As CounterModule
    Private _counter2 As CounterModule
    ''' <summary>
    ''' Control bundles, created once by the parameterless InitCounterUiElements and reused for
    ''' every selection.
    ''' </summary>
    Private _counterUi0 As CounterUI
    Private _counterUi1 As CounterUI
    Private _counterUi2 As CounterUI

    ''' <summary>
    ''' The bundles must exist before EnableUi, which calls EnableUI on them; with all counters
    ''' still Nothing, every counter UI is disabled.
    ''' </summary>
    Private Sub FormMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        InitCounterUiElements()
        EnableUi(False)

        'Find all counter modules
        Try
            'Initialize locator
            _cntr8254Modules = New List(Of Counter8254Modules)
            ' The locator receives the list to fill, the module type to search for and a callback
            ' that relays its progress text.
            _moduleLocator = New ModuleLocator(_cntr8254Modules, GALLETEC_MODULE_TYPE_CNTR,
                                               AddressOf OnModuleInfoTextChanged)
            _moduleLocator.FindGalletecModules()

            'Fill combobox if we found any modules
            FillCountersCombobox()
            ' Reset to -1 before selecting entry 0 so the change handler sees a new index and
            ' loads the counters; with no items, the index stays -1 and the UI stays disabled.
            _selectedCountersIndex = -1
            If coBoxCounters.Items.Count > 0 Then
                coBoxCounters.SelectedIndex = 0
            End If

        Catch ex As DllNotFoundException
            ' Only a missing driver library is caught here; other exceptions from the search are
            ' not handled in this method.
            AppendInfoText("The device driver is not properly installed.")
            textBoxInfo.AppendText(ex.Message + Environment.NewLine)
        End Try
    End Sub

    ''' <summary>
    ''' Maps each counter's controls to one CounterUI so the shared helpers can work on any counter;
    ''' the overload taking a counter is at the other InitCounterUiElements.
    ''' </summary>
    Private Sub InitCounterUiElements()
        'Initialize references to each UI element for each of the three counters
        _counterUi0 = New CounterUI() With {.GrpBoxModuleNumber = grpBoxCounter0,
                                            .CoBoxCounterMode = coBoxMode0,
                                            .CoBoxClockSource = coBoxClkSource0,
                                            .CoBoxStartValue = coBoxCntrStartValue0,
                                            .TxtBoxCounterValue = txtBoxCtrValue0,
                                            .ButtonSetConfig = btnSetConfig0,
                                            .ButtonRead = btnRead0,
                                            .ButtonReset = btnReset0,
                                            .ButtonReadInInterval = btnReadInInterval0,
                                            .ButtonStop = btnStop0}

        _counterUi1 = New CounterUI() With {.GrpBoxModuleNumber = grpBoxCounter1,
                                            .CoBoxCounterMode = coBoxMode1,
                                            .CoBoxClockSource = coBoxClkSource1,
                                            .CoBoxStartValue = coBoxCntrStartValue1,
                                            .TxtBoxCounterValue = txtBoxCtrValue1,
                                            .ButtonSetConfig = btnSetConfig1,
                                            .ButtonRead = btnRead1,
                                            .ButtonReset = btnReset1,
                                            .ButtonReadInInterval = btnReadInInterval1,
                                            .ButtonStop = btnStop1}

        _counterUi2 = New CounterUI() With {.GrpBoxModuleNumber = grpBoxCounter2,
                                            .CoBoxCounterMode = coBoxMode2,
                                            .CoBoxClockSource = coBoxClkSource2,
                                            .CoBoxStartValue = coBoxCntrStartValue2,
                                            .TxtBoxCounterValue = txtBoxCtrValue2,
                                            .ButtonSetConfig = btnSetConfig2,
                                            .ButtonRead = btnRead2,
                                            .ButtonReset = btnReset2,
                                            .ButtonReadInInterval = btnReadInInterval2,
                                            .ButtonStop = btnStop2}
    End Sub

    ''' <summary>
    ''' Each item is the ToString text of a module set, kept in list order for the index lookup in
    ''' the change handler.
    ''' </summary>
    Private Sub FillCountersCombobox()
        'First clear combobox
        coBoxCounters.Items.Clear()
        For Each counters8254Module As Counter8254Modules In _cntr8254Modules
            coBoxCounters.Items.Add(counters8254Module.ToString())
        Next
    End Sub

    ''' <summary>
    ''' Callback given to the locator; unlike AppendInfoText it adds no timestamp.
    ''' </summary>
    Private Sub OnModuleInfoTextChanged(sender As Object, e As InfoTextChangedEventArgs)
        textBoxInfo.AppendText(e.InfoText + Environment.NewLine)
    End Sub


    Private Sub CoBoxCounters_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles coBoxCounters.SelectedIndexChanged
        ' Ignores change events that report the index already loaded.
        If _selectedCountersIndex <> coBoxCounters.SelectedIndex Then
            'Another set of counters is selected
            StopIntervalTimers()
            _selectedCountersIndex = coBoxCounters.SelectedIndex
            Dim cntrModules As Counter8254Modules = Nothing
            ' SelectedIndex is -1 when nothing is selected, which leads to the Nothing branch and
            ' disabled UIs.
            If coBoxCounters.SelectedIndex >= 0 Then
                cntrModules = _cntr8254Modules(coBoxCounters.SelectedIndex)
            End If
            ChangeCountersSelection(cntrModules)
        End If
    End Sub


    ''' <summary>
    ''' Pulls counters 0, 1 and 2 from the selected set, or clears all three, then refreshes each
    ''' counter's controls.
    ''' </summary>
    Private Sub ChangeCountersSelection(ByVal counterModules As Counter8254Modules)
        'Init counter modules
        If counterModules IsNot Nothing Then
            _counter0 = counterModules.GetCounter(0)
            _counter1 = counterModules.GetCounter(1)
            _counter2 = counterModules.GetCounter(2)
        Else
            _counter0 = Nothing
            _counter1 = Nothing
            _counter2 = Nothing
        End If
        'Then init UI's
        InitCounterUiElements(_counter0, _counterUi0)
        InitCounterUiElements(_counter1, _counterUi1)
        InitCounterUiElements(_counter2, _counterUi2)
    End Sub

    Private Sub InitCounterUiElements(ByVal counter As CounterModule, ByVal counterUI As CounterUI)
        ' Both branches clear the value and clock sources so entries from a previously selected
        ' set never remain.
        counterUI.TxtBoxCounterValue.Text = "0"
        counterUI.CoBoxClockSource.Items.Clear()
        If counter IsNot Nothing Then
            counterUI.GrpBoxModuleNumber.Text = String.Format(" Module {0} ", counter.ModuleIndex)
            ' The start value defaults to the counter's maximum, e.g. a CounterMaxValue of 65535
            ' puts "65535" in the box.
            counterUI.CoBoxStartValue.Text = String.Format("{0}", counter.CounterMaxValue)
            FillCounterClockSources(counter, counterUI)
            ' Selects the first mode so ConfigureCounter always has a valid table index.
            counterUI.CoBoxCounterMode.SelectedIndex = 0
            counterUI.EnableUI(True)
        Else
            counterUI.GrpBoxModuleNumber.Text = " Not available "
            counterUI.CoBoxStartValue.Text = String.Empty
            counterUI.CoBoxCounterMode.SelectedIndex = -1
            counterUI.EnableUI(False)
        End If
    End Sub

    ''' <summary>
    ''' Wraps each clock source value in a ClockSourceComboBoxItem and selects the first; expects at
    ''' least one value, since setting SelectedIndex to 0 on an empty list raises
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub FillCounterClockSources(ByVal counter As CounterModule, ByVal counterUI As CounterUI)
        For idx As Integer = 0 To counter.ClockSourceValues.Count - 1
            Dim clockSourceComboBoxItem As New ClockSourceComboBoxItem(counter.ClockSourceValues(idx))
            counterUI.CoBoxClockSource.Items.Add(clockSourceComboBoxItem)
        Next
        counterUI.CoBoxClockSource.SelectedIndex = 0
    End Sub

    Private Sub BtnSetConfig0_Click(sender As Object, e As EventArgs) Handles btnSetConfig0.Click
        ' Polling is stopped first so no tick reads the counter while it is being reconfigured;
        ' parse errors from ConfigureCounter end up in the message box.
        StopIntervalTimer(Timer0, _counter0, _counterUi0)
        Try
            ConfigureCounter(_counter0, _counterUi0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BtnSetConfig1_Click(sender As Object, e As EventArgs) Handles btnSetConfig1.Click
        StopIntervalTimer(Timer1, _counter1, _counterUi1)
        Try
            ConfigureCounter(_counter1, _counterUi1)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BtnSetConfig2_Click(sender As Object, e As EventArgs) Handles btnSetConfig2.Click
        StopIntervalTimer(Timer2, _counter2, _counterUi2)
        Try
            ConfigureCounter(_counter2, _counterUi2)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Collects clock source, mode and start value from the controls and returns True only if the
    ''' device accepted them.
    ''' </summary>
    Private Function ConfigureCounter(ByVal counter As CounterModule, ByVal counterUI As CounterUI) As Boolean
        Dim clockSource As UInteger = CType(counterUI.CoBoxClockSource.SelectedItem, ClockSourceComboBoxItem).GetValue
        ' The mode combobox items must stay in the same order as GalletecCommon.Counter8254Modes,
        ' because the selected position is used as the table index.
        Dim counterMode As UInteger = GalletecCommon.Counter8254Modes(counterUI.CoBoxCounterMode.SelectedIndex)
        ' Throws FormatException or OverflowException for text that is not a whole number from 0
        ' to 4294967295, e.g. "-1" or "abc"; callers show it in a message box.
        Dim startValue As UInteger = UInteger.Parse(counterUI.CoBoxStartValue.Text)
        Return WriteCounterConfiguration(counter, clockSource, counterMode, startValue, counterUI.CoBoxCounterMode.Text)
    End Function

    Private Function WriteCounterConfiguration(ByVal counter As CounterModule,
                                               ByVal clockSource As UInteger,
                                               ByVal counterMode As UInteger,
                                               ByVal startValue As UInteger,
                                               ByVal ctrModeName As String) As Boolean
        Dim result As Boolean
        ' Config reports success as GALLETEC_EOK; any other code is logged with the module index
        ' and the method returns False.
        Dim galletecError As UInteger = counter.Config(clockSource, counterMode, startValue)
        If galletecError <> GalletecCommon.GALLETEC_EOK Then
            DisplayError(counter.ModuleIndex, galletecError)
            result = False
        Else
            DisplayConfiguration(counter.ModuleIndex, ctrModeName, startValue)
            result = True
        End If
        Return result
    End Function

    Private Sub BtnRead0_Click(sender As Object, e As EventArgs) Handles btnRead0.Click
        ' Reads once, updates the value box, then logs success or the error code.
        Dim galletecError As UInteger = ReadCounter(_counter0, _counterUi0)
        DisplayReadSingle(_counter0.ModuleIndex, galletecError)
    End Sub

    Private Sub BtnRead1_Click(sender As Object, e As EventArgs) Handles btnRead1.Click
        Dim galletecError As UInteger = ReadCounter(_counter1, _counterUi1)
        DisplayReadSingle(_counter1.ModuleIndex, galletecError)
    End Sub

    Private Sub BtnRead2_Click(sender As Object, e As EventArgs) Handles btnRead2.Click
        Dim galletecError As UInteger = ReadCounter(_counter2, _counterUi2)
        DisplayReadSingle(_counter2.ModuleIndex, galletecError)
    End Sub

    Private Function ReadCounter(ByVal counter As CounterModule, ByVal counterUI As CounterUI) As UInteger
        Dim counterValue As UInteger = 0UI
        ' The value read arrives in counterValue. It is shown only when the call returns 0.
        ' Otherwise the text box shows the error code instead.
        Dim galletecError As UInteger = counter.ReadSingle(counterValue)
        If galletecError = GalletecCommon.GALLETEC_EOK Then
            counterUI.TxtBoxCounterValue.Text = counterValue.ToString()
        Else
            counterUI.TxtBoxCounterValue.Text = "Error " + galletecError.ToString()
        End If
        Return galletecError
    End Function

    ''' <summary>
    ''' Stops polling first so the timer does not overwrite the value box after the reset.
    ''' </summary>
    Private Sub BtnReset0_Click(sender As Object, e As EventArgs) Handles btnReset0.Click
        StopIntervalTimer(Timer0, _counter0, _counterUi0)
        ResetCounterModule(_counter0, _counterUi0)
    End Sub

    Private Sub BtnReset1_Click(sender As Object, e As EventArgs) Handles btnReset1.Click
        StopIntervalTimer(Timer1, _counter1, _counterUi1)
        ResetCounterModule(_counter1, _counterUi1)
    End Sub

    Private Sub BtnReset2_Click(sender As Object, e As EventArgs) Handles btnReset2.Click
        StopIntervalTimer(Timer2, _counter2, _counterUi2)
        ResetCounterModule(_counter2, _counterUi2)
    End Sub

    Private Sub ResetCounterModule(ByVal counter As CounterModule, ByVal counterUI As CounterUI)
        Dim galletecError As UInteger = counter.Reset()
        ' The value box shows "0" even when Reset returned an error; the error appears only in the
        ' log.
        counterUI.TxtBoxCounterValue.Text = "0"
        DisplayReset(counter.ModuleIndex, galletecError)
    End Sub

    ''' <summary>
    ''' Polling starts only after a successful configuration; if Config fails, the timer stays off
    ''' and the button stays enabled.
    ''' </summary>
    Private Sub BtnReadInInterval0_Click(sender As Object, e As EventArgs) Handles btnReadInInterval0.Click
        Try
            Dim canStart As Boolean = ConfigureCounter(_counter0, _counterUi0)
            StartReadInInterval(canStart, Timer0, _counter0, _counterUi0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BtnReadInInterval1_Click(sender As Object, e As EventArgs) Handles btnReadInInterval1.Click
        Try
            Dim canStart As Boolean = ConfigureCounter(_counter1, _counterUi1)
            StartReadInInterval(canStart, Timer1, _counter1, _counterUi1)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BtnReadInInterval2_Click(sender As Object, e As EventArgs) Handles btnReadInInterval2.Click
        Try
            Dim canStart As Boolean = ConfigureCounter(_counter2, _counterUi2)
            StartReadInInterval(canStart, Timer2, _counter2, _counterUi2)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub StartReadInInterval(ByVal canStart As Boolean, ByVal timer As Timer, ByVal counter As CounterModule,
                                    ByVal counterUI As CounterUI)
        ' Disables the button while polling so it cannot be started twice; StopIntervalTimer
        ' re-enables it.
        counterUI.ButtonReadInInterval.Enabled = Not canStart
        If canStart Then
            DisplayReadInInterval("Start", counter.ModuleIndex)
            timer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Each tick reads the counter into the value box; polling stops only on codes IsCriticalError
    ''' treats as critical.
    ''' </summary>
    Private Sub Timer0_Tick(sender As Object, e As EventArgs) Handles Timer0.Tick
        Dim galletecError As UInteger = ReadCounter(_counter0, _counterUi0)
        If IsCriticalError(galletecError) Then
            StopIntervalTimer(Timer0, _counter0, _counterUi0)
            DisplayError(_counter0.ModuleIndex, galletecError)
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim galletecError As UInteger = ReadCounter(_counter1, _counterUi1)
        If IsCriticalError(galletecError) Then
            StopIntervalTimer(Timer1, _counter1, _counterUi1)
            DisplayError(_counter1.ModuleIndex, galletecError)
        End If
    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Dim galletecError As UInteger = ReadCounter(_counter2, _counterUi2)
        If IsCriticalError(galletecError) Then
            StopIntervalTimer(Timer2, _counter2, _counterUi2)
            DisplayError(_counter2.ModuleIndex, galletecError)
        End If
    End Sub

    ''' <summary>
    ''' True for every code except GALLETEC_EOK and 1; e.g. a read returning 1 shows "Error 1" in
    ''' the value box but polling continues.
    ''' </summary>
    Private Function IsCriticalError(ByVal galletecError As UInteger) As Boolean
        Return (galletecError <> GalletecCommon.GALLETEC_EOK AndAlso
                galletecError <> 1UI)
    End Function

    Private Sub BtnStop0_Click(sender As Object, e As EventArgs) Handles btnStop0.Click
        StopIntervalTimer(Timer0, _counter0, _counterUi0)
    End Sub

    Private Sub BtnStop1_Click(sender As Object, e As EventArgs) Handles btnStop1.Click
        StopIntervalTimer(Timer1, _counter1, _counterUi1)
    End Sub

    Private Sub BtnStop2_Click(sender As Object, e As EventArgs) Handles btnStop2.Click
        StopIntervalTimer(Timer2, _counter2, _counterUi2)
    End Sub

    Private Sub StopIntervalTimer(ByVal timer As Timer, ByVal counter As CounterModule, ByVal counterUI As CounterUI)
        ' Logs "Stop" only if the timer was running, so calling this on an idle timer writes
        ' nothing.
        If timer.Enabled Then
            timer.Enabled = False
            If counter IsNot Nothing Then
                DisplayReadInInterval("Stop", counter.ModuleIndex)
            End If
        End If
        ' Button state follows counter presence, so a counter that is Nothing leaves its button
        ' disabled.
        counterUI.ButtonReadInInterval.Enabled = counter IsNot Nothing
    End Sub

    ''' <summary>
    ''' Used on selection change and closing so no timer keeps reading a counter that is being
    ''' replaced or shut down.
    ''' </summary>
    Private Sub StopIntervalTimers()
        StopIntervalTimer(Timer0, _counter0, _counterUi0)
        StopIntervalTimer(Timer1, _counter1, _counterUi1)
        StopIntervalTimer(Timer2, _counter2, _counterUi2)
    End Sub

    Private Sub CloseGalletecDriver()
        ' Skipped when Shown never created the locator.
        If _moduleLocator IsNot Nothing Then
            StopIntervalTimers()
            _moduleLocator.CloseGalletecDriver()
        End If
    End Sub

    Private Sub DisplayConfiguration(ByVal moduleIndex As UInteger, ByVal ctrMode As String, ByVal startValue As UInteger)
        AppendInfoText("Configure module " + moduleIndex.ToString() + ", Counter mode: " + ctrMode +
                       ", Start value: " + startValue.ToString())
    End Sub

    ''' <summary>
    ''' Logs success with the module index; otherwise delegates to DisplayError.
    ''' </summary>
    Private Sub DisplayReadSingle(ByVal moduleIndex As UInteger, ByVal galletecError As UInteger)
        If galletecError = GalletecCommon.GALLETEC_EOK Then
            AppendInfoText("Read single value from module " + moduleIndex.ToString())
        Else
            DisplayError(moduleIndex, galletecError)
        End If
    End Sub

    Private Sub DisplayReadInInterval(ByVal startOrStop As String, ByVal moduleIndex As UInteger)
        AppendInfoText(startOrStop + " interval reading from module " + moduleIndex.ToString())
    End Sub

    ''' <summary>
    ''' Failures are logged with the function name rather than the module index.
    ''' </summary>
    Private Sub DisplayReset(ByVal moduleIndex As UInteger, ByVal galletecError As UInteger)
        If galletecError = GalletecCommon.GALLETEC_EOK Then
            AppendInfoText("Reset module " + moduleIndex.ToString())
        Else
            DisplayErrorText("galletecReset", galletecError)
        End If
    End Sub

    ''' <summary>
    ''' Pads the code to eight hex digits, e.g. 5 becomes "&amp;H00000005"; success codes log
    ''' nothing.
    ''' </summary>
    Private Sub DisplayError(ByVal moduleIndex As UInteger, ByVal galletecError As UInteger)
        If galletecError <> GalletecCommon.GALLETEC_EOK Then
            AppendInfoText(String.Format("Error on counter module {0}, Error &H{1:X8}", moduleIndex, galletecError))
        End If
    End Sub

    ''' <summary>
    ''' Hex without padding, e.g. 5 becomes "&amp;H5".
    ''' </summary>
    Private Sub DisplayErrorText(ByVal functionName As String, ByVal galletecError As UInteger)
        AppendInfoText(String.Format("Function {0} returned Error number: &H{1:X}", functionName, galletecError))
    End Sub

    Private Sub AppendInfoText(ByVal infoText As String)
        ' Prefixes each message with a time of day to the millisecond, e.g. "[14:03:07.125] ".
        textBoxInfo.AppendText("[" + DateTime.Now.ToString("HH:mm:ss.fff") + "] " + infoText + Environment.NewLine)
    End Sub

    ''' <summary>
    ''' A counter that is Nothing is always disabled, whatever enable is.
    ''' </summary>
    Private Sub EnableUi(ByVal enable As Boolean)
        _counterUi0.EnableUI(If(_counter0 Is Nothing, False, enable))
        _counterUi1.EnableUI(If(_counter1 Is Nothing, False, enable))
        _counterUi2.EnableUI(If(_counter2 Is Nothing, False, enable))
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close path, including BtnClose, so timers stop and the driver is closed
        ' once.
        CloseGalletecDriver()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        ' Shown modally; the main form waits until the about box closes.
        My.Forms.AboutBox.ShowDialog()
    End Sub

    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        textBoxInfo.Clear()
    End Sub


End Class
