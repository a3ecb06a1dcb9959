' Runs continuous analog input acquisition from a window. On load it searches for modules and
' fills a selector; the user then chooses a module, channels, ranges, sample frequency, display
' length, a frame limit and hardware trigger edges. Start copies the channel and trigger settings
' into the selected module, initializes it, builds the chart and starts acquisition. The module
' then raises property-change events, which are forwarded with BeginInvoke so the handlers run on
' the form's thread and redraw the chart, update the counters or change the status. Chart and
' counter updates are paced by request flags on the module that the form sets back to True only
' from timer ticks. Closing while busy asks for confirmation, sets _isAppClosing so late events
' are ignored, detaches the handlers and stops the acquisition.
Option Explicit On

Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Imports System.Environment

Public Class FormMain
    ''' <summary>
    ''' Bit masks for trigger inputs 0 and 1 in the trigger's source and edge bit fields; for
    ''' example a start source of 3 enables the start boxes of both inputs, while a source of 2
    ''' enables only the input 1 boxes.
    ''' </summary>
    Private Const _bit0Mask As Integer = &H01
    Private Const _bit1Mask As Integer = &H02
    ''' <summary>
    ''' Shown in the frame-limit combo box when StopAfterFrames is 0, meaning no limit;
    ''' ParseStopAfterFrames maps it back to 0.
    ''' </summary>
    Private Const _txtInfinite As String = "Infinite"
    ''' <summary>
    ''' Each status text below is used both for the info log and for the status label.
    ''' </summary>
    Private Const _txtStartingAcquisition As String = "Starting acquisition..."
    Private Const _txtWaitingForStartTrigger As String = "Waiting for start trigger..."
    Private Const _txtStartTriggerEventOccured As String = "Start trigger event occurred."
    Private Const _txtAcquisitionStarted As String = "Acquisition started."
    Private Const _txtErrorOccurred As String = "Error occurred."
    Private Const _txtReady As String = "Ready"
    ''' <summary>
    ''' Index of the module whose handlers are attached. It starts at -1, so the first real
    ''' selection, including index 0, counts as a change, and a repeated SelectedIndexChanged with
    ''' the same index is ignored.
    ''' </summary>
    Private _selectedModuleItemIndex As Integer = -1
    ''' <summary>
    ''' Set once closing goes ahead; the event handlers check it and drop events that arrive
    ''' afterwards.
    ''' </summary>
    Private _isAppClosing As Boolean
    ''' <summary>
    ''' Folder of the last saved chart image, offered again by the next save dialog.
    ''' </summary>
    Private _imgInitialDirectory As String
    ''' <summary>
    ''' Both delegates are created once in FormMain_Load and passed to BeginInvoke by
    ''' OnModulePropertyChanged.
    ''' </summary>
    Private _updateChartDelegate As DisplayChartValuesDelegate
    Private _updatePropertyDelegate As UpdatePropertyDelegate

    Private Delegate Sub DisplayChartValuesDelegate()
    Private Delegate Sub UpdatePropertyDelegate(ByVal changedProperty As GalletecCommon.PropertyType)

#Region "* Events"

    ''' <summary>
    ''' Sets up the controls and the chart, then searches for modules. The UI starts disabled and is
    ''' enabled by the selection handler once a module is selected. A missing driver DLL is reported
    ''' on the info tab; other exceptions are not caught here.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        GalletecCommon.SetDoubleBuffered(lvChannelList)
        InitRangeComboBox()
        coBoxChartType.SelectedIndex = _idxChartTypeLine
        coBoxXAxisLabels.SelectedIndex = _idxXAxisLabelsTime
        DisableComboBoxMouseWheel()
        EnableUI(False)
        InitChart()
        ' These must exist before SelectFirstComboboxItem attaches handlers to a module, because
        ' OnModulePropertyChanged hands them to BeginInvoke.
        _updateChartDelegate = AddressOf UpdateChartGraphic
        _updatePropertyDelegate = AddressOf UpdateProperty
        Try
            ' The locator gets OnModuleInfoTextChanged, so messages raised during the module
            ' search appear in the info box.
            _moduleLocator = New ModuleLocator(_aiModules, AddressOf OnModuleInfoTextChanged)
            _moduleLocator.FindGalletecModules()
            FillModuleCombobox()
            SelectFirstComboboxItem(coBoxModules)

            textBoxInfo.AppendText(String.Format("Number of analog input modules found: {0}{1}", _aiModules.Count, NewLine))
        Catch ex As DllNotFoundException
            ' The info tab is brought to the front so the driver message is visible straight away.
            textBoxInfo.AppendText("The device driver is not properly installed." & NewLine)
            textBoxInfo.AppendText(ex.Message & NewLine)
            tabControlMain.SelectedTab = tpInfo
        End Try
    End Sub

    'to disable mouse wheel events in Combo box
    Private Sub DisableComboBoxMouseWheel()
        ' Only the module selector gets this handler, so scrolling over it cannot switch modules
        ' and set off the module reset in CoBoxModules_SelectedIndexChanged.
        AddHandler coBoxModules.MouseWheel, AddressOf ComboBox_MouseWheel
    End Sub

    Private Sub ComboBox_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Marking the wheel event handled stops the wheel from changing the selected module (Mono
        ' passes a plain MouseEventArgs, which has no Handled).
        If TypeOf e Is HandledMouseEventArgs Then DirectCast(e, HandledMouseEventArgs).Handled = True
    End Sub


    ''' <summary>
    ''' Receives text from the locator and from the selected module; it is dropped once closing has
    ''' started.
    ''' </summary>
    Private Sub OnModuleInfoTextChanged(ByVal sender As Object, ByVal e As InfoTextChangedEventArgs)
        If Not _isAppClosing Then
            AddInfoTextLine(e.InfoText)
        End If
    End Sub

    ''' <summary>
    ''' A new display buffer goes to the chart redraw and every other change goes to UpdateProperty.
    ''' BeginInvoke queues the call on the form's thread and returns at once, so the sender does not
    ''' wait for drawing.
    ''' </summary>
    Private Sub OnModulePropertyChanged(ByVal sender As Object, ByVal e As ModulePropertyChangedEventArgs)
        If Not _isAppClosing Then
            If e.ChangedProperty = GalletecCommon.PropertyType.DisplayBuffer Then
                BeginInvoke(_updateChartDelegate)
            Else
                BeginInvoke(_updatePropertyDelegate, e.ChangedProperty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps each property kind to its UI update; kinds not listed here are ignored.
    ''' </summary>
    Private Sub UpdateProperty(ByVal changedProperty As GalletecCommon.PropertyType)
        If changedProperty = GalletecCommon.PropertyType.UpdateNumberOfFrames Then
            UpdateNumberOfFrames()
        ElseIf changedProperty = GalletecCommon.PropertyType.ActualSampleFrequency Then
            UpdateActualSampleFrequency()
        ElseIf changedProperty = GalletecCommon.PropertyType.DisplayBufferLength Then
            UpdateNumberOfFramesToDisplay()
        ElseIf changedProperty = GalletecCommon.PropertyType.AcquisitionStarting Then
            UpdateAcquisitionStarting()
        ElseIf changedProperty = GalletecCommon.PropertyType.AcquisitionStarted Then
            UpdateAcquisitionStarted()
        ElseIf changedProperty = GalletecCommon.PropertyType.AcquisitionEnded Then
            AcquisitionEnded()
        ElseIf changedProperty = GalletecCommon.PropertyType.WaitingForStartTrigger Then
            UpdateWaitingForStartTrigger()
        ElseIf changedProperty = GalletecCommon.PropertyType.StartTriggerEventOccured Then
            UpdateStartTriggerEventOccured()
        ElseIf changedProperty = GalletecCommon.PropertyType.AcquisitionErrorOccurred Then
            UpdateAcquisitionErrorOccured()
        End If
    End Sub

    ''' <summary>
    ''' "N0" adds group separators and no decimals; for example 1234567 shows as "1,234,567" in an
    ''' English culture.
    ''' </summary>
    Private Sub UpdateNumberOfFrames()
        textBoxFramesAcquired.Text = _selectedAiModule.TotalFramesAcquired.ToString("N0")
        textBoxFramesDisplayed.Text = _selectedAiModule.TotalFramesDisplayed.ToString("N0")
        textBoxFramesSkipped.Text = _selectedAiModule.TotalFramesSkipped.ToString("N0")
        'The progressUpdateTimer stops as soon as the RequestUpdateNumberOfFrames property 
        'of the ai module is false after the Tick event occurs.
        progressUpdateTimer.Start()
    End Sub

    Private Sub UpdateNumberOfFramesToDisplay()
        textBoxFramesToDisplay.Text = _selectedAiModule.DisplayBufferNumberOfFrames.ToString()
    End Sub

    ''' <summary>
    ''' The status label colours mark the phase: green shades while starting or running, gold while
    ''' waiting for a trigger, orange-red on error, and white once ready again.
    ''' </summary>
    Private Sub UpdateAcquisitionStarting()
        AddInfoTextLine(_txtStartingAcquisition)
        lblAcquisitionStatus.BackColor = Color.LimeGreen
        lblAcquisitionStatus.Text = _txtStartingAcquisition
    End Sub

    Private Sub UpdateAcquisitionStarted()
        AddInfoTextLine(_txtAcquisitionStarted)
        lblAcquisitionStatus.BackColor = Color.Lime
        lblAcquisitionStatus.Text = _txtAcquisitionStarted
    End Sub

    Private Sub UpdateWaitingForStartTrigger()
        AddInfoTextLine(_txtWaitingForStartTrigger)
        lblAcquisitionStatus.BackColor = Color.Gold
        lblAcquisitionStatus.Text = _txtWaitingForStartTrigger
    End Sub

    ''' <summary>
    ''' The label shows the two status texts on separate lines, while the info log gets them as one
    ''' line.
    ''' </summary>
    Private Sub UpdateStartTriggerEventOccured()
        AddInfoTextLine("Start trigger event occurred. Acquisition started.")
        lblAcquisitionStatus.BackColor = Color.LightGreen
        lblAcquisitionStatus.Text = _txtStartTriggerEventOccured & NewLine & _txtAcquisitionStarted
    End Sub

    ''' <summary>
    ''' Only the status label changes here; nothing is added to the info text.
    ''' </summary>
    Private Sub UpdateAcquisitionErrorOccured()
        lblAcquisitionStatus.BackColor = Color.OrangeRed
        lblAcquisitionStatus.Text = _txtErrorOccurred
    End Sub

    ''' <summary>
    ''' While RequestUpdateNumberOfFrames is still True the last request is unanswered, so the timer
    ''' keeps running and checks again on the next tick. Once the module has cleared the flag, the
    ''' timer stops and a new request is posted.
    ''' </summary>
    Private Sub ProgressUpdateTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles progressUpdateTimer.Tick
        If Not _selectedAiModule.RequestUpdateNumberOfFrames Then
            progressUpdateTimer.Stop()
            _selectedAiModule.RequestUpdateNumberOfFrames = True
        End If
    End Sub

    ''' <summary>
    ''' Empties every series and then refills them from the current display buffer.
    ''' </summary>
    Private Sub UpdateChartGraphic()
        Chart1.SuspendLayout()
        For iSeries As Integer = 0 To Chart1.Series.Count - 1
            RemovePoints(Chart1.Series(iSeries))
        Next
        Chart1.ResumeLayout()
        DisplayChartValues()
    End Sub

    ''' <summary>
    ''' Points are removed from the last index downwards until the collection is empty, then Clear
    ''' is called on it.
    ''' </summary>
    Private Sub RemovePoints(ByVal chSeries As Series)
        Do While chSeries.Points.Count > 0
            chSeries.Points.RemoveAt(chSeries.Points.Count - 1)
        Loop
        chSeries.Points.Clear()
    End Sub

    ''' <summary>
    ''' The display buffer is interleaved by frame, holding one value per checked channel and frame.
    ''' Series i takes every frameLength-th value starting at i. For example, with 3 channels and a
    ''' buffer length of 9, series 0 gets indices 0, 3 and 6 at x = 0, 1 and 2, and series 1 gets 1,
    ''' 4 and 7. The chart needs at least frameLength series, and _xAxisLabels needs one entry for
    ''' each frame.
    ''' </summary>
    Private Sub DisplayChartValues()
        Dim frameLength As Integer = CInt(_selectedAiModule.FrameLength)
        Dim displayBufferLength As UInt32 = _selectedAiModule.DisplayBufferLength
        Dim values() As Double = _selectedAiModule.DisplayBuffer

        Chart1.SuspendLayout()
        For iSeries As Integer = 0 To frameLength - 1
            Dim chSeries As Series = Chart1.Series(iSeries)
            Dim valueIndex As Integer = iSeries
            Dim xValueIndex As Integer = 0
            ' displayBufferLength counts values, not frames, so each series stops at its own last
            ' index inside the buffer.
            Do While valueIndex < displayBufferLength
                Dim yValue As Double = values(valueIndex)
                Dim chDataPoint As New DataPoint(xValueIndex, yValue) With {.AxisLabel = _xAxisLabels(xValueIndex)}
                chSeries.Points.Add(chDataPoint)
                valueIndex += frameLength
                xValueIndex += 1
            Loop
        Next
        ' The value range can change between buffers, so the axis scale is recalculated after
        ' every fill.
        Chart1.ChartAreas(0).RecalculateAxesScale()
        Chart1.ResumeLayout()
        ' The next buffer is requested only from graphicUpdateTimer's Tick, so each redraw is
        ' followed by at least one timer interval before the next request.
        graphicUpdateTimer.Start()
    End Sub

    ''' <summary>
    ''' Acts as a one-shot timer: it stops itself and asks the module for the next display buffer.
    ''' </summary>
    Private Sub GraphicUpdateTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles graphicUpdateTimer.Tick
        graphicUpdateTimer.Stop()
        _selectedAiModule.RequestFramesToDisplay = True
    End Sub

    ''' <summary>
    ''' Runs only when the index actually changes. The previous module is detached and its resources
    ''' released before the new one is attached, so only the selected module can reach the form's
    ''' handlers. An index of -1 disables the settings and clears the module-specific text boxes.
    ''' </summary>
    Private Sub CoBoxModules_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles coBoxModules.SelectedIndexChanged
        If coBoxModules.SelectedIndex <> _selectedModuleItemIndex Then
            _selectedModuleItemIndex = coBoxModules.SelectedIndex
            ClearDisplayedValues()
            Chart1.Titles.Clear()
            EnableUI(coBoxModules.SelectedIndex >= 0)
            ' Start/Stop is not part of EnableUI, so it is switched here separately.
            btnStartStop.Enabled = coBoxModules.SelectedIndex >= 0

            If _selectedAiModule IsNot Nothing Then
                RemoveHandler _selectedAiModule.ModuleInfoTextChanged, AddressOf OnModuleInfoTextChanged
                RemoveHandler _selectedAiModule.ModulePropertyChanged, AddressOf OnModulePropertyChanged
                _selectedAiModule.ClearModuleResources()
            End If
            If coBoxModules.SelectedIndex < 0 Then
                _selectedAiModule = Nothing
                'Reset the boxes
                textBoxSampleFrequency.Text = String.Empty
                ' _selectedAiModule is Nothing at this point, so the TextChanged handler does not
                ' write the empty text to any module.
                textBoxDisplaySeconds.Text = String.Empty
                _selectedUnitSymbol = String.Empty
            Else
                _selectedAiModule = _aiModules(coBoxModules.SelectedIndex)
                AddHandler _selectedAiModule.ModuleInfoTextChanged, AddressOf OnModuleInfoTextChanged
                AddHandler _selectedAiModule.ModulePropertyChanged, AddressOf OnModulePropertyChanged
                ' _selectedAiModule is already the new module, so setting
                ' textBoxDisplaySeconds.Text raises TextChanged, which parses the text and writes
                ' the value back to this module.
                SetStopAfterFramesText(_selectedAiModule.StopAfterFrames)
                textBoxSampleFrequency.Text = String.Format("{0:0.###}", _selectedAiModule.DesiredSampleFrequency)
                textBoxDisplaySeconds.Text = String.Format("{0:0.###}", _selectedAiModule.DisplaySeconds)
                _selectedUnitSymbol = _selectedAiModule.DefaultRange.UnitSymbol
            End If

            textBoxActualFrequency.Text = String.Empty
            textBoxFramesToDisplay.Text = String.Empty

            ' Also called with Nothing; the range menu and the trigger settings both treat a
            ' missing module as having no options.
            FillChannelsAndRanges(_selectedAiModule)
            EnableHardwareTriggerSettings(_selectedAiModule)
        End If
    End Sub

    Private Sub FillChannelsAndRanges(ByVal aiModule As AnalogInputModule)
        FillRanges(aiModule)
        FillChannels(aiModule)
        UpdateRangesToolstripMenuItems(aiModule)
    End Sub

    ''' <summary>
    ''' Rebuilds the range submenu: one item per range, each carrying its AnalogRange in Tag, but
    ''' only when the module has more than one range. Otherwise a single disabled placeholder is
    ''' shown. Clearing first stops items from piling up across module changes.
    ''' </summary>
    Private Sub UpdateRangesToolstripMenuItems(ByVal aiModule As AnalogInputModule)
        tsMnuItemSetRange.DropDownItems.Clear()
        If aiModule IsNot Nothing AndAlso aiModule.NumberOfRanges > 1 Then
            For Each rng As AnalogRange In aiModule.Ranges
                Dim stripMenuItem As New ToolStripMenuItem(rng.RangeText, Nothing, AddressOf TsMnuItemSetRange_Click) With {.Tag = rng}
                tsMnuItemSetRange.DropDownItems.Add(stripMenuItem)
            Next
        Else
            Dim stripMenuItem As New ToolStripMenuItem("No selection available") With {.Enabled = False}
            tsMnuItemSetRange.DropDownItems.Add(stripMenuItem)
        End If
    End Sub

    ''' <summary>
    ''' The cast relies on the Tag set in UpdateRangesToolstripMenuItems.
    ''' </summary>
    Private Sub TsMnuItemSetRange_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim stripMenuItem = TryCast(sender, ToolStripMenuItem)
        If stripMenuItem IsNot Nothing Then
            Dim selectedRange = CType(stripMenuItem.Tag, AnalogRange)
            Me.SetChannelsToRange(selectedRange)
        End If
    End Sub

    ''' <summary>
    ''' Each channel row keeps its range in Tag and shows its text in the range column; both are
    ''' updated together so they stay consistent.
    ''' </summary>
    Private Sub SetChannelsToRange(ByVal range As AnalogRange)
        For Each lvItem As ListViewItem In lvChannelList.Items
            lvItem.Tag = range
            lvItem.SubItems(_rangeSubItemIndex).Text = range.RangeText
        Next
    End Sub

    ''' <summary>
    ''' Opens the in-place range combo box over the range cell. This happens only for a left click
    ''' while an idle module with more than one range is selected, and only when the mouse-up lands
    ''' on the same row and range cell as _hitinfoChannelList, so releasing over a different cell
    ''' opens nothing.
    ''' </summary>
    Private Sub LvChannelList_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvChannelList.MouseUp
        If e.Button = MouseButtons.Left AndAlso _selectedAiModule IsNot Nothing AndAlso Not _selectedAiModule.ModuleIsBusy Then
            If _selectedAiModule.Ranges.Count > 1 _
                    AndAlso _hitinfoChannelList IsNot Nothing AndAlso _hitinfoChannelList.SubItem IsNot Nothing Then
                Dim infoAtCurrentHitPoint As ListViewHitTestInfo = lvChannelList.HitTest(e.X, e.Y)
                If _hitinfoChannelList.Item Is infoAtCurrentHitPoint.Item _
                        AndAlso _hitinfoChannelList.Item.SubItems.Item(_rangeSubItemIndex) Is infoAtCurrentHitPoint.SubItem Then
                    Dim rng As AnalogRange = CType(_hitinfoChannelList.Item.Tag, AnalogRange)
                    ' The cell bounds are converted from list view coordinates through screen
                    ' coordinates into the form's client coordinates, which are used to place the
                    ' combo box.
                    CoBoxRanges.Bounds = RectangleToClient(lvChannelList.RectangleToScreen(infoAtCurrentHitPoint.SubItem.Bounds))
                    ' Preselects the row's current range; RangeIndex has to match the item order
                    ' of CoBoxRanges.
                    CoBoxRanges.SelectedIndex = CInt(rng.RangeIndex)
                    ' show combo box
                    CoBoxRanges.Visible = True
                    CoBoxRanges.BringToFront()
                    CoBoxRanges.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub ContextMnuChanList_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles contextMnuChanList.Opening
        If CoBoxRanges.Visible Then
            ' close potentially active ComboBox for range selection
            CoBoxRanges.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Switches the settings controls as a group. Start/Stop is left out, so it stays usable as the
    ''' Stop button during acquisition. The trigger check boxes are also left out.
    ''' </summary>
    Private Sub EnableUI(ByVal enabled As Boolean)
        coBoxModules.Enabled = enabled
        textBoxSampleFrequency.Enabled = enabled
        textBoxDisplaySeconds.Enabled = enabled
        coBoxStopAfterFrames.Enabled = enabled
        coBoxChartType.Enabled = enabled
        coBoxXAxisLabels.Enabled = enabled
        btnReset.Enabled = enabled
        tsMnuItemSelectAll.Enabled = enabled
        tsMnuItemSelectNone.Enabled = enabled
        tsMnuItemInvertSelection.Enabled = enabled
        btnClear.Enabled = enabled
    End Sub

    ''' <summary>
    ''' The value is written to the module on every text change, not only when focus leaves the box.
    ''' </summary>
    Private Sub TextBoxDisplaySeconds_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textBoxDisplaySeconds.TextChanged
        If _selectedAiModule IsNot Nothing Then
            _selectedAiModule.DisplaySeconds = ParseDoubleValue(textBoxDisplaySeconds.Text)
        End If
    End Sub

    Private Sub SetStopAfterFramesText(ByVal stopAfterFrames As UInt64)
        If stopAfterFrames = 0 Then
            coBoxStopAfterFrames.Text = _txtInfinite
        Else
            coBoxStopAfterFrames.Text = stopAfterFrames.ToString()
        End If
    End Sub

    Private Sub CoBoxStopAfterFrames_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles coBoxStopAfterFrames.Leave
        If _selectedAiModule IsNot Nothing Then
            _selectedAiModule.StopAfterFrames = ParseStopAfterFrames(coBoxStopAfterFrames.Text)
        End If
    End Sub

    ''' <summary>
    ''' For example, "Infinite" gives 0 and "500" gives 500. Text such as "-5" or "abc" fails
    ''' TryParse, so the box is reset to "Infinite" and 0 is returned, meaning invalid input means
    ''' no frame limit.
    ''' </summary>
    Private Function ParseStopAfterFrames(ByVal stopAfterFramesText As String) As UInt64
        If stopAfterFramesText = _txtInfinite Then
            Return 0
        Else
            Dim stopAfterFrames As UInt64
            If UInt64.TryParse(stopAfterFramesText, stopAfterFrames) Then
                Return stopAfterFrames
            Else
                coBoxStopAfterFrames.Text = _txtInfinite
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' While the module is busy, any check change is reverted before it takes effect, so the
    ''' channel selection stays fixed during acquisition.
    ''' </summary>
    Private Sub LvChannelList_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lvChannelList.ItemCheck
        If _selectedAiModule.ModuleIsBusy Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    ''' <summary>
    ''' FrameLength tracks the number of checked channels, and DisplayChartValues uses it as the
    ''' series count and as the stride through the display buffer.
    ''' </summary>
    Private Sub LvChannelList_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles lvChannelList.ItemChecked
        _selectedAiModule.FrameLength = CUInt(lvChannelList.CheckedItems.Count)
        textBoxNumberOfSelectedChannels.Text = _selectedAiModule.FrameLength.ToString()
    End Sub

#Region "* Trigger events"

    ''' <summary>
    ''' Copies the module's trigger capabilities and stored settings into the check boxes. An edge
    ''' box is enabled only where the source mask has its input bit; for example, a
    ''' TriggerStartSource of 1 enables only the input 0 start boxes. With no module or no hardware
    ''' trigger, every box is disabled and unchecked. The dependent options come last because their
    ''' conditions read the start and stop boxes set just before.
    ''' </summary>
    Private Sub EnableHardwareTriggerSettings(ByVal aiModule As AnalogInputModule)
        textBoxTriggerDescription.Text = GetTriggerDescription(aiModule)
        Dim triggerAvailable As Boolean = aiModule IsNot Nothing AndAlso aiModule.HardwareTrigger IsNot Nothing
        ' enable or disable start trigger settings
        chkBoxTriggerStartRisingEdge0.Enabled = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStartSource And _bit0Mask) <> 0UL
        chkBoxTriggerStartRisingEdge1.Enabled = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStartSource And _bit1Mask) <> 0UL
        chkBoxTriggerStartFallingEdge0.Enabled = chkBoxTriggerStartRisingEdge0.Enabled
        chkBoxTriggerStartFallingEdge1.Enabled = chkBoxTriggerStartRisingEdge1.Enabled
        ' enable or disable stop trigger settings
        chkBoxTriggerStopRisingEdge0.Enabled = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStopSource And _bit0Mask) <> 0UL
        chkBoxTriggerStopRisingEdge1.Enabled = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStopSource And _bit1Mask) <> 0UL
        chkBoxTriggerStopFallingEdge0.Enabled = chkBoxTriggerStopRisingEdge0.Enabled
        chkBoxTriggerStopFallingEdge1.Enabled = chkBoxTriggerStopRisingEdge1.Enabled
        ' update check box settings from values in ai module
        chkBoxTriggerStartRisingEdge0.Checked = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStartRisingEdges And _bit0Mask) <> 0UL
        chkBoxTriggerStartRisingEdge1.Checked = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStartRisingEdges And _bit1Mask) <> 0UL
        chkBoxTriggerStartFallingEdge0.Checked = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStartFallingEdges And _bit0Mask) <> 0UL
        chkBoxTriggerStartFallingEdge1.Checked = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStartFallingEdges And _bit1Mask) <> 0UL
        chkBoxTriggerStopRisingEdge0.Checked = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStopRisingEdges And _bit0Mask) <> 0UL
        chkBoxTriggerStopRisingEdge1.Checked = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStopRisingEdges And _bit1Mask) <> 0UL
        chkBoxTriggerStopFallingEdge0.Checked = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStopFallingEdges And _bit0Mask) <> 0UL
        chkBoxTriggerStopFallingEdge1.Checked = triggerAvailable AndAlso (aiModule.HardwareTrigger.TriggerStopFallingEdges And _bit1Mask) <> 0UL
        ' enable or disable time-out option and initialize text box settings
        chkBoxTriggerTimeout.Enabled = triggerAvailable AndAlso CheckStartTriggerEnabledCondition()
        chkBoxTriggerTimeout.Checked = triggerAvailable AndAlso aiModule.HardwareTrigger.UseTriggerTimeout
        textBoxTriggerTimeout.Enabled = chkBoxTriggerTimeout.Checked
        ' Without a hardware trigger the timeout box is left empty.
        textBoxTriggerTimeout.Text = GetTriggerTimeoutText(aiModule, triggerAvailable)
        ' enable or disable channel list per trigger option
        chkBoxChannelListPerTrigger.Enabled = triggerAvailable AndAlso CheckChanListPerTriggerCondition()
        chkBoxChannelListPerTrigger.Checked = triggerAvailable AndAlso aiModule.HardwareTrigger.ChannelListPerTrigger
        ' enable or disable automatic rearm option
        chkBoxAutomaticRearm.Enabled = triggerAvailable AndAlso CheckRearmConditions()
        chkBoxAutomaticRearm.Checked = triggerAvailable AndAlso aiModule.HardwareTrigger.TriggerAutomaticRearm
    End Sub

    Private Function GetTriggerDescription(ByVal aiModule As AnalogInputModule) As String
        If aiModule Is Nothing Then
            Return String.Empty
        Else
            Return aiModule.TriggerDescription
        End If
    End Function

    Private Function GetTriggerTimeoutText(ByVal aiModule As AnalogInputModule, ByVal triggerAvailable As Boolean) As String
        If triggerAvailable Then
            Return aiModule.HardwareTrigger.TriggerTimeoutMilliseconds.ToString()
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' The timeout text box follows only the check state, not whether the check box itself is
    ''' enabled.
    ''' </summary>
    Private Sub ChkBoxTriggerTimeout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBoxTriggerTimeout.CheckedChanged
        textBoxTriggerTimeout.Enabled = chkBoxTriggerTimeout.Checked
    End Sub

    ''' <summary>
    ''' A change to any start edge re-evaluates the three dependent options. Only their Enabled
    ''' state changes; a disabled option counts as off in UpdateModuleTriggerSettings even if it is
    ''' still checked.
    ''' </summary>
    Private Sub ChkBoxTriggerStartEdge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        chkBoxTriggerStartRisingEdge0.CheckedChanged, chkBoxTriggerStartRisingEdge1.CheckedChanged, _
        chkBoxTriggerStartFallingEdge0.CheckedChanged, chkBoxTriggerStartFallingEdge1.CheckedChanged
        ' enable or disable channel list per trigger option
        chkBoxChannelListPerTrigger.Enabled = CheckChanListPerTriggerCondition()
        ' enable or disable automatic rearm option
        chkBoxAutomaticRearm.Enabled = CheckRearmConditions()
        ' enable or disable time-out option
        chkBoxTriggerTimeout.Enabled = CheckStartTriggerEnabledCondition()
    End Sub

    ''' <summary>
    ''' Stop edges affect only the automatic rearm option.
    ''' </summary>
    Private Sub ChkBoxTriggerStopEdge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        chkBoxTriggerStopRisingEdge0.CheckedChanged, chkBoxTriggerStopRisingEdge1.CheckedChanged, _
        chkBoxTriggerStopFallingEdge0.CheckedChanged, chkBoxTriggerStopFallingEdge1.CheckedChanged
        ' enable or disable automatic rearm option
        chkBoxAutomaticRearm.Enabled = CheckRearmConditions()
    End Sub

    ''' <summary>
    ''' Channel list per trigger needs a hardware trigger that supports it and at least one checked
    ''' start edge.
    ''' </summary>
    Private Function CheckChanListPerTriggerCondition() As Boolean
        Return _selectedAiModule IsNot Nothing AndAlso _selectedAiModule.HardwareTrigger IsNot Nothing _
            AndAlso _selectedAiModule.HardwareTrigger.SupportsChannelListPerTrigger _
            AndAlso (chkBoxTriggerStartRisingEdge0.Checked OrElse chkBoxTriggerStartRisingEdge1.Checked _
            OrElse chkBoxTriggerStartFallingEdge0.Checked OrElse chkBoxTriggerStartFallingEdge1.Checked)
    End Function

    ''' <summary>
    ''' Automatic rearm needs at least one checked start edge and one checked stop edge; without a
    ''' trigger all of these boxes are unchecked, so the result is False.
    ''' </summary>
    Private Function CheckRearmConditions() As Boolean
        Return CheckStartTriggerEnabledCondition() _
            AndAlso (chkBoxTriggerStopRisingEdge0.Checked OrElse chkBoxTriggerStopRisingEdge1.Checked _
            OrElse chkBoxTriggerStopFallingEdge0.Checked OrElse chkBoxTriggerStopFallingEdge1.Checked)
    End Function

    Private Function CheckStartTriggerEnabledCondition() As Boolean
        Return chkBoxTriggerStartRisingEdge0.Checked OrElse chkBoxTriggerStartRisingEdge1.Checked _
            OrElse chkBoxTriggerStartFallingEdge0.Checked OrElse chkBoxTriggerStartFallingEdge1.Checked
    End Function

#End Region

    Private Sub BtnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        _selectedAiModule.ResetModule()
    End Sub

    ''' <summary>
    ''' Stops a busy module; otherwise configures and starts one. Channel and trigger settings are
    ''' applied before InitAcquisition. The axis labels use DisplayBufferNumberOfFrames, read after
    ''' InitAcquisition, and the chart is rebuilt before acquisition starts. Any exception restores
    ''' the Start state and logs its message on the info tab.
    ''' </summary>
    Private Sub BtnStartStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStartStop.Click
        If _selectedAiModule IsNot Nothing Then
            If _selectedAiModule.ModuleIsBusy Then
                ' module is running: cancel the operation and stop the module, which also ends a
                ' read or trigger wait pending in the driver
                _selectedAiModule.StopAcquisition()
            Else
                ' reset module
                ClearDisplayedValues()
                EnableUI(False)
                btnStartStop.Text = "Stop"

                ' initialize module for acquisition
                Try
                    UpdateChannelSettings()
                    UpdateModuleTriggerSettings()
                    _selectedAiModule.InitAcquisition()
                    GenerateAxisLabels(_selectedAiModule.DisplayBufferNumberOfFrames)
                    UpdateChart(_selectedAiModule)

                    ' run acquisition until stopped
                    _selectedAiModule.RequestFramesToDisplay = True
                    _selectedAiModule.RequestUpdateNumberOfFrames = True
                    _selectedAiModule.StartAcquisition()
                Catch ex As Exception
                    tabControlMain.SelectedTab = tpInfo
                    ResetUiStatus()
                    textBoxInfo.AppendText(ex.Message & NewLine)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the controls to the idle state, used after acquisition ends or a start fails.
    ''' </summary>
    Private Sub ResetUiStatus()
        EnableUI(True)
        btnStartStop.Text = "Start"
        lblAcquisitionStatus.BackColor = Color.White
        lblAcquisitionStatus.Text = _txtReady
    End Sub

    ''' <summary>
    ''' The counter timer stops in every case, but the UI returns to idle only when the form is not
    ''' closing and the module no longer reports busy.
    ''' </summary>
    Private Sub AcquisitionEnded()
        progressUpdateTimer.Stop()
        If Not _isAppClosing AndAlso Not _selectedAiModule.ModuleIsBusy Then
            ResetUiStatus()
            EnableChartTooltipFunction()
        End If
    End Sub

    ''' <summary>
    ''' Turns the check boxes into the trigger's bit fields, with a disabled option counting as off.
    ''' An edge bit is set only when the source supports that input; for example, with source 3 and
    ''' rising 0 plus falling 1 checked, rising becomes 1 and falling becomes 2. An unparsable
    ''' timeout throws ApplicationException, which BtnStartStop_Click shows.
    ''' </summary>
    Private Sub UpdateModuleTriggerSettings()
        If _selectedAiModule.HardwareTrigger IsNot Nothing Then
            Dim triggerTimeoutMs As UInt32 = 0
            Dim useTimeout As Boolean = chkBoxTriggerTimeout.Enabled AndAlso chkBoxTriggerTimeout.Checked
            If useTimeout Then
                Try
                    ' UInteger.Parse rejects empty text, negative numbers and values above
                    ' UInt32.MaxValue, which lands in the Catch.
                    triggerTimeoutMs = UInteger.Parse(textBoxTriggerTimeout.Text)
                Catch ex As Exception
                    Throw New ApplicationException("Error trigger Timeout value: " + textBoxTriggerTimeout.Text + NewLine + ex.Message)
                End Try
            End If
            ' The timeout is written as 0 when it is not used.
            _selectedAiModule.HardwareTrigger.TriggerTimeoutMilliseconds = triggerTimeoutMs
            _selectedAiModule.HardwareTrigger.UseTriggerTimeout = useTimeout
            _selectedAiModule.HardwareTrigger.ChannelListPerTrigger = chkBoxChannelListPerTrigger.Enabled AndAlso chkBoxChannelListPerTrigger.Checked
            _selectedAiModule.HardwareTrigger.TriggerAutomaticRearm = chkBoxAutomaticRearm.Enabled AndAlso chkBoxAutomaticRearm.Checked
            ' start options
            Dim triggerStartRisingEdges As UInt32 = 0
            Dim triggerStartFallingEdges As UInt32 = 0
            If _selectedAiModule.HardwareTrigger.TriggerStartSource <> 0 Then
                If (_selectedAiModule.HardwareTrigger.TriggerStartSource And _bit0Mask) <> 0 Then
                    If chkBoxTriggerStartRisingEdge0.Checked Then
                        triggerStartRisingEdges = triggerStartRisingEdges Or _bit0Mask
                    End If
                    If chkBoxTriggerStartFallingEdge0.Checked Then
                        triggerStartFallingEdges = triggerStartFallingEdges Or _bit0Mask
                    End If
                End If
                If (_selectedAiModule.HardwareTrigger.TriggerStartSource And _bit1Mask) <> 0 Then
                    If chkBoxTriggerStartRisingEdge1.Checked Then
                        triggerStartRisingEdges = triggerStartRisingEdges Or _bit1Mask
                    End If
                    If chkBoxTriggerStartFallingEdge1.Checked Then
                        triggerStartFallingEdges = triggerStartFallingEdges Or _bit1Mask
                    End If
                End If
            End If
            _selectedAiModule.HardwareTrigger.TriggerStartRisingEdges = triggerStartRisingEdges
            _selectedAiModule.HardwareTrigger.TriggerStartFallingEdges = triggerStartFallingEdges
            ' stop options
            Dim triggerStopRisingEdges As UInt32 = 0
            Dim triggerStopFallingEdges As UInt32 = 0
            If _selectedAiModule.HardwareTrigger.TriggerStopSource <> 0 Then
                If (_selectedAiModule.HardwareTrigger.TriggerStopSource And _bit0Mask) <> 0 Then
                    If chkBoxTriggerStopRisingEdge0.Checked Then
                        triggerStopRisingEdges = triggerStopRisingEdges Or _bit0Mask
                    End If
                    If chkBoxTriggerStopFallingEdge0.Checked Then
                        triggerStopFallingEdges = triggerStopFallingEdges Or _bit0Mask
                    End If
                End If
                If (_selectedAiModule.HardwareTrigger.TriggerStopSource And _bit1Mask) <> 0 Then
                    If chkBoxTriggerStopRisingEdge1.Checked Then
                        triggerStopRisingEdges = triggerStopRisingEdges Or _bit1Mask
                    End If
                    If chkBoxTriggerStopFallingEdge1.Checked Then
                        triggerStopFallingEdges = triggerStopFallingEdges Or _bit1Mask
                    End If
                End If
            End If
            _selectedAiModule.HardwareTrigger.TriggerStopRisingEdges = triggerStopRisingEdges
            _selectedAiModule.HardwareTrigger.TriggerStopFallingEdges = triggerStopFallingEdges
        End If
    End Sub

    ''' <summary>
    ''' If the module is busy the user is asked first. On Yes, display requests and both timers stop
    ''' and the handlers are detached before StopAcquisition, so no new redraw is requested and no
    ''' further events reach the closing form. On No, closing is cancelled.
    ''' </summary>
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If _selectedAiModule IsNot Nothing AndAlso _selectedAiModule.ModuleIsBusy Then
            If MessageBox.Show("The acquisition is still running." + NewLine + "Do you want to close the program?", "Module busy", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                _isAppClosing = True
                _selectedAiModule.RequestFramesToDisplay = False
                graphicUpdateTimer.Stop()
                progressUpdateTimer.Stop()
                RemoveHandler _selectedAiModule.ModuleInfoTextChanged, AddressOf OnModuleInfoTextChanged
                RemoveHandler _selectedAiModule.ModulePropertyChanged, AddressOf OnModulePropertyChanged
                _selectedAiModule.StopAcquisition()
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            _isAppClosing = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing the series also removes the chart's lines; UpdateChart builds new series before the
    ''' next acquisition.
    ''' </summary>
    Private Sub ClearDisplayedValues()
        Chart1.Series.Clear()
        textBoxInfo.Clear()
        textBoxFramesAcquired.Text = String.Empty
        textBoxFramesSkipped.Text = String.Empty
        textBoxFramesDisplayed.Text = String.Empty
    End Sub

    Private Sub TsMnuItemSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsMnuItemSelectAll.Click
        CheckListViewItems(True)
    End Sub

    ''' <summary>
    ''' Each toggle raises ItemCheck and ItemChecked, so FrameLength and the channel count are
    ''' updated item by item.
    ''' </summary>
    Private Sub TsMnuItemInvertSelection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsMnuItemInvertSelection.Click
        For i As Integer = 0 To lvChannelList.Items.Count - 1
            lvChannelList.Items.Item(i).Checked = Not lvChannelList.Items.Item(i).Checked
        Next
    End Sub

    Private Sub TsMnuItemSelectNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsMnuItemSelectNone.Click
        CheckListViewItems(False)
    End Sub

    ''' <summary>
    ''' Each assignment goes through ItemCheck, so while the module is busy the check states stay
    ''' unchanged.
    ''' </summary>
    Private Sub CheckListViewItems(ByVal check As Boolean)
        For i As Integer = 0 To lvChannelList.Items.Count - 1
            lvChannelList.Items.Item(i).Checked = check
        Next
    End Sub

    ''' <summary>
    ''' Builds "&lt;model&gt;, Board &lt;n&gt;, Module &lt;n&gt;, " followed by the local time as
    ''' year-month-day hour.minute.second plus the extension. Dots separate the time because colons
    ''' are not allowed in Windows file names. Without a module, only the timestamp and extension
    ''' remain.
    ''' </summary>
    Private Function GetImageFileName(ByVal aiModule As AnalogInputModule, ByVal fileExt As String) As String
        Dim strBoardModule As String = String.Empty
        If aiModule IsNot Nothing Then
            strBoardModule = String.Format("{0}, Board {1}, Module {2}, ", _
                aiModule.ModelName, aiModule.BoardIndex, aiModule.ModuleIndex)
        End If
        Return strBoardModule & DateTime.Now.ToString("yyyy-MM-dd HH.mm.ss") & fileExt
    End Function

    ''' <summary>
    ''' FilterIndex is 1-based and follows the order of the filter string in
    ''' TsMenuItemSaveGraphic_Click; any other index falls back to PNG. The format comes from the
    ''' chosen filter, not from the typed extension.
    ''' </summary>
    Private Function GetImageFormat(ByVal filterIndex As Integer) As ChartImageFormat
        Select Case filterIndex
            Case 1
                Return ChartImageFormat.Png
            Case 2
                Return ChartImageFormat.Gif
            Case 3
                Return ChartImageFormat.Bmp
            Case 4
                Return ChartImageFormat.Tiff
            Case 5
                Return ChartImageFormat.Jpeg
            Case Else
                Return ChartImageFormat.Png
        End Select
    End Function

    Private Sub TsMenuItemSaveGraphic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMenuItemSaveGraphic.Click
        ' save image of graphic
        saveFileDialog1.FileName = Me.GetImageFileName(_selectedAiModule, ".png")
        saveFileDialog1.InitialDirectory = _imgInitialDirectory
        saveFileDialog1.Filter = "PNG files (*.png)|*.png|Gif files (*.gif)|*.gif|BMP files (*.bmp)|*.bmp|Tiff files (*.tif)|*.tif|Jpeg files (*.jpg)|*.jpg"

        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' The chosen folder is kept for the next save dialog.
            _imgInitialDirectory = Path.GetDirectoryName(saveFileDialog1.FileName)
            Dim imgFormat As ChartImageFormat = GetImageFormat(saveFileDialog1.FilterIndex)
            Chart1.SaveImage(saveFileDialog1.FileName, imgFormat)
        End If
    End Sub

    ''' <summary>
    ''' Renders the chart as PNG into memory and loads it as a Bitmap for the clipboard. A Bitmap
    ''' read from a stream needs the stream to stay open, which the nested Using blocks ensure.
    ''' </summary>
    Private Sub TsMnuItemCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMnuItemCopyToClipboard.Click
        Using imgStream As New MemoryStream()
            Chart1.SaveImage(imgStream, ChartImageFormat.Png)
            Using bmp As New System.Drawing.Bitmap(imgStream)
                Clipboard.SetImage(bmp)
            End Using
        End Using
    End Sub

#End Region

End Class
