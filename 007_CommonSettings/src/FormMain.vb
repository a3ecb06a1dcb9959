''' <summary>
''' Lets the user read and change settings on three kinds of hardware found at startup: the
''' calibration source of analog modules, the TTL voltage level of digital boards and the filter
''' time of digital input modules. On load a ModuleLocator fills three lists, which feed three combo
''' boxes; picking an entry makes that object the current selection, moves the info-text event
''' subscription onto it and, when the selection really changed, reads its current setting. Get, Set
''' and Reset buttons act only on the current selection and log each call that returns True, with a
''' timestamp, in the info text box. Closing the form closes the driver through the locator.
''' </summary>
Public Class FormMain

    ''' <summary>
    ''' Stays Nothing if construction throws in Load, which is why the close path uses a
    ''' null-conditional call.
    ''' </summary>
    Private _moduleLocator As ModuleLocator
    ''' <summary>
    ''' Filled by the locator; each combo box lists its items in the same order as its list, so
    ''' SelectedIndex is used directly as the list index in the selection handlers.
    ''' </summary>
    Private ReadOnly _aiModules As New List(Of AnalogModule)
    Private _selectedAnalogModule As AnalogModule
    Private ReadOnly _dioBoards As New List(Of Board)
    Private _selectedDioBoard As Board
    Private ReadOnly _diModules As New List(Of DigitalInputModule)
    Private _selectedDiModule As DigitalInputModule


    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try 'start ADQAPI
            ' Passing OnInfoTextChanged routes the locator's own messages into the same log as the
            ' selected objects' messages.
            _moduleLocator = New ModuleLocator(_aiModules, _diModules, _dioBoards, AddressOf OnInfoTextChanged)
            _moduleLocator.InitModuleLocator()

            ' The combo boxes can only be filled after InitModuleLocator has populated the three
            ' lists.
            FillAiModuleCombobox()
            FillDioBoardCombobox()
            FillDiModuleCombobox()

            AddInfoTextLine($"Number of analog input and output modules found: {_aiModules.Count}")
            AddInfoTextLine($"Number of digital boards with TTL-voltage switching found: {_dioBoards.Count}")
            AddInfoTextLine($"Number of digital input modules with digital filters found: {_diModules.Count}")

            ' Setting index 0 raises SelectedIndexChanged, which subscribes to the first entry and
            ' reads its setting; with an empty list nothing is selected and that selection stays
            ' Nothing.
            SelectFirstComboboxItem(CoBoxAiModules)
            SelectFirstComboboxItem(CoBoxDioBoard)
            SelectFirstComboboxItem(CoBoxDiModules)

        Catch ex As DllNotFoundException
            ' Only a missing native library is caught here; these lines are written without the
            ' timestamp that AddInfoTextLine adds.
            textBoxInfo.AppendText("The device driver is not properly installed." + Environment.NewLine)
            textBoxInfo.AppendText(ex.Message + Environment.NewLine)
        End Try
    End Sub

    Private Sub FillAiModuleCombobox()
        ' Rebuilding from an empty list keeps item positions aligned with list positions.
        CoBoxAiModules.Items.Clear()
        For Each [module] In _aiModules
            CoBoxAiModules.Items.Add([module].ModuleName)
        Next
    End Sub

    Private Sub FillDioBoardCombobox()
        CoBoxDioBoard.Items.Clear()
        For Each [module] In _dioBoards
            CoBoxDioBoard.Items.Add([module].BoardName)
        Next
    End Sub

    Private Sub FillDiModuleCombobox()
        CoBoxDiModules.Items.Clear()
        For Each [module] In _diModules
            CoBoxDiModules.Items.Add([module].ModuleName)
        Next
    End Sub

    ''' <summary>
    ''' An empty combo box keeps SelectedIndex at -1, which the selection handlers treat as no
    ''' selection.
    ''' </summary>
    Private Sub SelectFirstComboboxItem(ByVal coBox As ComboBox)
        If coBox.Items.Count > 0 Then
            coBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub CoBoxAiModules_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CoBoxAiModules.SelectedIndexChanged
        ' Detaching before attaching means only the current selection feeds the log, and
        ' re-selecting the same module leaves exactly one subscription instead of two.
        If _selectedAnalogModule IsNot Nothing Then
            RemoveHandler _selectedAnalogModule.InfoTextChanged, AddressOf OnInfoTextChanged
        End If

        If CoBoxAiModules.SelectedIndex < 0 Then
            _selectedAnalogModule = Nothing
        Else
            ' The previous selection is kept so that raising the event again for the same module
            ' re-attaches the handler but does not read the calibration again.
            Dim reselect = _selectedAnalogModule
            _selectedAnalogModule = _aiModules(CoBoxAiModules.SelectedIndex)
            AddHandler _selectedAnalogModule.InfoTextChanged, AddressOf OnInfoTextChanged
            If reselect IsNot _selectedAnalogModule Then
                GetAnalogCalibration()
            End If
        End If
    End Sub

    Private Sub CoBoxDioBoards_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CoBoxDioBoard.SelectedIndexChanged
        If _selectedDioBoard IsNot Nothing Then
            RemoveHandler _selectedDioBoard.InfoTextChanged, AddressOf OnInfoTextChanged
        End If

        If CoBoxDioBoard.SelectedIndex < 0 Then
            _selectedDioBoard = Nothing
        Else
            Dim reselect = _selectedDioBoard
            _selectedDioBoard = _dioBoards(CoBoxDioBoard.SelectedIndex)
            AddHandler _selectedDioBoard.InfoTextChanged, AddressOf OnInfoTextChanged
            If reselect IsNot _selectedDioBoard Then
                ' The voltage list is refilled before reading so its items belong to the newly
                ' selected board.
                FillVoltageLevelsComboBox()
                GetDigitalTTLVoltage()
            End If
        End If
    End Sub

    Private Sub FillVoltageLevelsComboBox()
        CoBoxVoltageLevels.Items.Clear()
        If _selectedDioBoard IsNot Nothing Then
            For Each pair In _selectedDioBoard.VoltageLevels
                ' Only the text part of each pair is shown; the numeric key is looked up again by
                ' index when setting.
                CoBoxVoltageLevels.Items.Add(pair.Value)
            Next
            SelectFirstComboboxItem(CoBoxVoltageLevels)
        End If
    End Sub

    Private Sub CoBoxDiModules_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CoBoxDiModules.SelectedIndexChanged
        If _selectedDiModule IsNot Nothing Then
            RemoveHandler _selectedDiModule.InfoTextChanged, AddressOf OnInfoTextChanged
        End If

        If CoBoxDiModules.SelectedIndex < 0 Then
            _selectedDiModule = Nothing
        Else
            Dim reselect = _selectedDiModule
            _selectedDiModule = _diModules(CoBoxDiModules.SelectedIndex)
            AddHandler _selectedDiModule.InfoTextChanged, AddressOf OnInfoTextChanged
            If reselect IsNot _selectedDiModule Then
                ' The filter list is refilled before reading, for the same reason as the voltage
                ' list.
                FillFilterCombobox()
                GetDigitalFilter()
            End If
        End If
    End Sub

    Private Sub FillFilterCombobox()
        CoBoxFilters.Items.Clear()
        If _selectedDiModule IsNot Nothing Then
            ' Filter times are in picoseconds and shown in seconds through FormatFilterTime.
            For Each filter As ULong In _selectedDiModule.FilterTimes
                CoBoxFilters.Items.Add(FormatFilterTime(filter))
            Next
            SelectFirstComboboxItem(CoBoxFilters)
        End If
    End Sub

    Private Sub BtnSet_Calibration_Click(sender As Object, e As EventArgs) Handles BtnSet_Calibration.Click
        If _selectedAnalogModule IsNot Nothing Then
            ' If neither radio button is checked, nothing is sent to the module.
            If RbtnFactory.Checked Then
                SetAnalogCalibration(CYNOTEC.Boards.GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_FACTORY)
            ElseIf RbtnUser.Checked Then
                SetAnalogCalibration(CYNOTEC.Boards.GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_USER)
            End If
        End If
    End Sub

    Private Sub BtnGet_Calibration_Click(sender As Object, e As EventArgs) Handles BtnGet_Calibration.Click
        If _selectedAnalogModule IsNot Nothing Then
            GetAnalogCalibration()
        End If
    End Sub

    ''' <summary>
    ''' The module call fills adjustment as an output argument; a line is logged only when it
    ''' returns True.
    ''' </summary>
    Private Sub GetAnalogCalibration()
        Dim adjustment As UInteger
        If _selectedAnalogModule.GetSelectedCalibration(adjustment) Then
            AddInfoTextLine($"Board {_selectedAnalogModule.BoardIndex}, Module {_selectedAnalogModule.ModuleIndex}, Get Calibration: {GalletecCommon.GetAdjustmentText(adjustment)}")
        End If
    End Sub

    Private Sub SetAnalogCalibration(ByVal calibrationID As UInteger)
        ' The logged text is built from the requested ID, not read back from the module.
        If _selectedAnalogModule.SetSelectedCalibration(calibrationID) Then
            AddInfoTextLine($"Board {_selectedAnalogModule.BoardIndex}, Module {_selectedAnalogModule.ModuleIndex}, Set Calibration: {GalletecCommon.GetAdjustmentText(calibrationID)}")
        End If
    End Sub

    Private Sub BtnGetTTLVoltage_Click(sender As Object, s As EventArgs) Handles btnGetTTLVoltage.Click
        If _selectedDioBoard IsNot Nothing Then
            GetDigitalTTLVoltage()
        End If
    End Sub

    Private Sub BtnSetTTLVoltage_Click(sender As Object, e As EventArgs) Handles btnSetTTLVoltage.Click
        If _selectedDioBoard IsNot Nothing Then
            ' The pair at the selected index is passed so its key goes to the driver and its text
            ' to the log.
            SetDigitalVoltage(_selectedDioBoard.VoltageLevels(CoBoxVoltageLevels.SelectedIndex))
        End If
    End Sub

    Private Sub SetDigitalVoltage(ByVal voltageLevel As KeyValuePair(Of UInteger, String))
        ' Only the numeric key is sent to the board; the text is used solely for the log line.
        If _selectedDioBoard.SetTTLVoltage(voltageLevel.Key) Then
            AddInfoTextLine($"Board {_selectedDioBoard.BoardIndex}, Set TTL-Voltage: {voltageLevel.Value}")
        End If
    End Sub

    Private Sub GetDigitalTTLVoltage()
        Dim voltage As UInteger
        ' The voltage read back is turned into text by GetVoltageText, so it may differ from the
        ' combo box wording.
        If _selectedDioBoard.GetTTLVoltage(voltage) Then
            AddInfoTextLine($"Board {_selectedDioBoard.BoardIndex}, Get TTL-Voltage: {GalletecCommon.GetVoltageText(voltage)}")
        End If
    End Sub

    Private Sub BtnGetFilter_Click(sender As Object, e As EventArgs) Handles btnGetFilter.Click
        If _selectedDiModule IsNot Nothing Then
            GetDigitalFilter()
        End If
    End Sub

    Private Sub BtnSetFilter_Click(sender As Object, e As EventArgs) Handles btnSetFilter.Click
        If _selectedDiModule IsNot Nothing Then
            ' The selected combo index picks the picosecond value from FilterTimes, matching the
            ' order used when filling.
            SetDigitalFilter(_selectedDiModule.FilterTimes(CoBoxFilters.SelectedIndex))
        End If
    End Sub

    Private Sub GetDigitalFilter()
        Dim filter As ULong
        ' As with calibration, the value arrives through the output argument and is logged only on
        ' success.
        If _selectedDiModule.GetDigitalFilter(filter) Then
            AddInfoTextLine($"Board {_selectedDiModule.BoardIndex}, Module {_selectedDiModule.ModuleIndex}, Get Filter: {FormatFilterTime(filter)}")
        End If
    End Sub

    Private Sub SetDigitalFilter(ByVal filterPicoseconds As ULong)
        If _selectedDiModule.SetDigitalFilter(filterPicoseconds) Then
            AddInfoTextLine($"Board {_selectedDiModule.BoardIndex}, Module {_selectedDiModule.ModuleIndex}, Set Filter: {FormatFilterTime(filterPicoseconds)}")
        End If
    End Sub

    Private Function FormatFilterTime(ByVal filterPicoseconds As ULong) As String
        ' Converts picoseconds to seconds before formatting, e.g. 1,000,000 ps / 1e12 = 1e-6 s,
        ' passed with unit "s".
        Return GalletecCommon.FormatDoubleValue(filterPicoseconds / 1000000000000.0, "s")
    End Function

    Private Sub AddInfoTextLine(ByVal text As String)
        ' Prefixes each line with local time to the millisecond, e.g. "[14:03:07.250] text".
        textBoxInfo.AppendText($"[{DateTime.Now.ToString("HH:mm:ss.fff")}] {text}" + Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Shared handler for the locator and whichever module or board is currently selected.
    ''' </summary>
    Private Sub OnInfoTextChanged(ByVal sender As Object, ByVal e As InfoTextChangedEventArgs)
        AddInfoTextLine(e.InfoText)
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs for both the close button and closing the window, so the driver is closed on either
        ' path.
        CloseGalletecDriver()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Close()
    End Sub

    Private Sub CloseGalletecDriver()
        ' Does nothing if the locator was never created because Load failed.
        _moduleLocator?.CloseGalletecDriver()
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As EventArgs) Handles BtnInfo.Click
        AboutBox.ShowDialog()
    End Sub

    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles BtnClear.Click
        textBoxInfo.Clear()
    End Sub

    Private Sub BtnResetAnalogModule_Click(sender As Object, e As EventArgs) Handles BtnResetAnalogModule.Click
        ' AndAlso ensures Reset is called only when a module is selected; the log line appears
        ' only when Reset returns True.
        If _selectedAnalogModule IsNot Nothing AndAlso _selectedAnalogModule.Reset() Then
            AddInfoTextLine($"Reset board {_selectedAnalogModule.BoardIndex}, module {_selectedAnalogModule.ModuleIndex}")
        End If
    End Sub

    Private Sub BtnResetDioBoard_Click(sender As Object, e As EventArgs) Handles BtnResetDioBoard.Click
        ' Boards are reset as a whole, so only the board index is logged.
        If _selectedDioBoard IsNot Nothing AndAlso _selectedDioBoard.Reset() Then
            AddInfoTextLine($"Reset board {_selectedDioBoard.BoardIndex}")
        End If
    End Sub

    Private Sub BtnResetDiModule_Click(sender As Object, e As EventArgs) Handles BtnResetDiModule.Click
        ' Same pattern as the analog reset, logging board and module index.
        If _selectedDiModule IsNot Nothing AndAlso _selectedDiModule.Reset() Then
            AddInfoTextLine($"Reset board {_selectedDiModule.BoardIndex}, module {_selectedDiModule.ModuleIndex}")
        End If
    End Sub

End Class
