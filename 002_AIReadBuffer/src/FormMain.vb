Imports System.Windows.Forms.DataVisualization.Charting
Imports AIReadBuffer.CYNOTEC.Boards

''' <summary>
''' Reads a buffer of frames from the checked channels of an analog input module and charts each
''' channel. The module list, channel list, range editor, chart and log are the ones of 003
''' (FormMain.ChannelsAndChart.vb).
''' </summary>
Public Class FormMain
    Private _readTask As Task

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        InitRangeComboBox()
        coBoxChartType.SelectedIndex = _idxChartTypeLineAndMarkers
        coBoxXAxisLabels.SelectedIndex = _idxXAxisLabelsTime
        InitChart()
        EnableUI(False)
        Try
            _moduleLocator = New ModuleLocator(_aiModules, AddressOf OnModuleInfoTextChanged)
            _moduleLocator.FindGalletecModules()
            FillModuleCombobox()
            SelectFirstComboboxItem(coBoxModules)
            AddInfoTextLine(String.Format("Number of analog input modules found: {0}", _aiModules.Count))
        Catch ex As DllNotFoundException
            AddInfoTextLine("The device driver is not properly installed. " & ex.Message)
            tabControlMain.SelectedTab = tpInfo
        End Try
    End Sub

    Private Sub OnModuleInfoTextChanged(ByVal sender As Object, ByVal e As ModuleInfoTextChangedEventArgs)
        AddInfoTextLine(e.InfoText)
    End Sub

    Private Sub CoBoxModules_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles coBoxModules.SelectedIndexChanged
        If _selectedAiModule IsNot Nothing Then
            RemoveHandler _selectedAiModule.InfoTextChanged, AddressOf OnModuleInfoTextChanged
            _selectedAiModule.ClearFrameBuffers()
        End If
        _selectedAiModule = _aiModules(coBoxModules.SelectedIndex)
        AddHandler _selectedAiModule.InfoTextChanged, AddressOf OnModuleInfoTextChanged
        textBoxSampleFrequency.Text = _selectedAiModule.DesiredSampleFrequency.ToString()
        textBoxNumberOfFrames.Text = _selectedAiModule.NumberOfFrames.ToString()
        _selectedUnitSymbol = _selectedAiModule.DefaultRange.UnitSymbol
        FillRanges(_selectedAiModule)
        FillChannels(_selectedAiModule)
        EnableUI(True)
    End Sub

    Private Sub TextBoxNumberOfFrames_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textBoxNumberOfFrames.TextChanged
        ' Text that is no whole number gives 0, which ConfigureModule refuses.
        Dim numberOfFrames As UInteger
        UInteger.TryParse(textBoxNumberOfFrames.Text, numberOfFrames)
        If _selectedAiModule IsNot Nothing Then
            _selectedAiModule.NumberOfFrames = numberOfFrames
        End If
    End Sub

    Private Sub LvChannelList_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvChannelList.MouseUp
        ' The range editor opens when the press and the release hit the Range cell of one row (the
        ' list is disabled while reading).
        Dim hit As ListViewHitTestInfo = lvChannelList.HitTest(e.X, e.Y)
        If e.Button = MouseButtons.Left AndAlso _hitinfoChannelList IsNot Nothing AndAlso _hitinfoChannelList.SubItem IsNot Nothing _
                AndAlso hit.Item Is _hitinfoChannelList.Item AndAlso hit.SubItem Is hit.Item.SubItems(_rangeSubItemIndex) Then
            CoBoxRanges.SelectedIndex = CInt(CType(hit.Item.Tag, AnalogRange).RangeIndex)
            CoBoxRanges.Bounds = RectangleToClient(lvChannelList.RectangleToScreen(hit.SubItem.Bounds))
            CoBoxRanges.Visible = True
            CoBoxRanges.BringToFront()
            CoBoxRanges.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Configures the module with the checked channels, their ranges and the frequency, shows the
    ''' actual rate and the time the read takes, reads off the UI thread (so Stop can end it) and
    ''' charts the frames. A bad entry is refused with a message.
    ''' </summary>
    Private Async Sub BtnRead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRead.Click
        Try
            UpdateChannelSettings()
            _selectedAiModule.ConfigureModule()
        Catch ex As ApplicationException
            MessageBox.Show(ex.Message, "Read", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End Try
        UpdateActualSampleFrequency()
        textBoxSampleTime.Text = GalletecCommon.FormatSampleTime(_selectedAiModule.SampleTime)
        textBoxTimeToWait.Text = GalletecCommon.FormatTimeToWait(_selectedAiModule.GetSecondsToWait())
        textBoxFramesRead.Text = String.Empty
        EnableUI(False)
        _readTask = Task.Run(AddressOf _selectedAiModule.ReadFramesFromModule)
        Await _readTask
        If IsDisposed Then Return
        EnableUI(True)
        textBoxFramesRead.Text = _selectedAiModule.NumberOfFramesRead.ToString()
        If _selectedAiModule.GalletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            AddInfoTextLine(String.Format("Function galletecAIReadBuffer returned Error number: 0x{0:X}", _selectedAiModule.GalletecError))
        End If
        DisplayFrames()
    End Sub

    ''' <summary>
    ''' One series per channel: value i of the interleaved frames belongs to channel setting
    ''' i Mod FrameLength and frame i \ FrameLength.
    ''' </summary>
    Private Sub DisplayFrames()
        GenerateAxisLabels(_selectedAiModule.NumberOfFrames)
        UpdateChart(_selectedAiModule)
        Dim frameLength As Integer = CInt(_selectedAiModule.FrameLength)
        Dim values() As Double = _selectedAiModule.PhysicalFrames
        For i As Integer = 0 To CInt(_selectedAiModule.TotalNumberOfValuesRead) - 1
            Dim frame As Integer = i \ frameLength
            Chart1.Series(i Mod frameLength).Points.Add(New DataPoint(frame, values(i)) With {.AxisLabel = _xAxisLabels(frame)})
        Next
        Chart1.ChartAreas(0).RecalculateAxesScale()
        EnableChartTooltipFunction()
    End Sub

    Private Sub BtnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        _selectedAiModule.StopAcquisition()
    End Sub

    Private Sub BtnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        If _selectedAiModule.Reset() = GalletecErrors.GALLETEC_ERROR_NONE Then
            AddInfoTextLine(String.Format("Reset board {0} module {1}", _selectedAiModule.BoardIndex, _selectedAiModule.ModuleIndex))
        End If
    End Sub

    Private Sub EnableUI(ByVal enabled As Boolean)
        For Each ctrl As Control In New Control() {coBoxModules, lvChannelList, textBoxSampleFrequency, textBoxNumberOfFrames,
                                                   coBoxChartType, coBoxXAxisLabels, btnRead, btnReset, btnClear}
            ctrl.Enabled = enabled
        Next
        btnStop.Enabled = Not enabled AndAlso _selectedAiModule IsNot Nothing
    End Sub

    Private Sub ClearDisplayedValues()
        Chart1.Series.Clear()
        textBoxInfo.Clear()
        textBoxFramesRead.Text = String.Empty
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A running read is stopped and ended before FormClosed closes the driver.
        If _readTask IsNot Nothing AndAlso Not _readTask.IsCompleted Then
            _selectedAiModule.StopAcquisition()
            _readTask.Wait()
        End If
    End Sub
End Class
