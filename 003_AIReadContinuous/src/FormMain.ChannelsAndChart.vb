' Fills and drives the parts of the main form that depend on the selected analog input module: the
' module combo box, the channel list with its in-place range editor, the chart, the info log and
' the tooltips. FillChannels gives every channel row a range object in its Tag, and the floating
' CoBoxRanges editor writes a new range into the row recorded by the last MouseDown.
' UpdateChannelSettings turns the checked rows into the module's channel settings. Before a read's
' frames are added, UpdateChart rebuilds the chart with one series per setting and
' GenerateAxisLabels builds one label per frame. Shared state is _selectedAiModule,
' _hitinfoChannelList and _xAxisLabels.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Environment

''' <summary>
''' The module list, the channel list with its range editor, the chart, the info log and the
''' buttons that 003 and 002 (which links this file) share.
''' </summary>
Partial Class FormMain
    Private ReadOnly _gridLineColor As Color = Color.DarkSlateGray
    Private ReadOnly _labelColor As Color = Color.LightSkyBlue
    ''' <summary>
    ''' The Range cell is the first sub item after the item text, as FillChannels adds it, so its
    ''' index is 1.
    ''' </summary>
    Private Const _rangeSubItemIndex As Integer = 1
    ''' <summary>
    ''' Positions in coBoxChartType's item list; InitSeries draws any other index as a point chart.
    ''' </summary>
    Private Const _idxChartTypeLine As Integer = 0
    Private Const _idxChartTypeLineAndMarkers As Integer = 1
    Private Const _idxXAxisLabelsTime As Integer = 0
    ''' <summary>
    ''' Six decimals, used for the Y axis labels and for tooltip values.
    ''' </summary>
    Private Const _fmtStringPhysValues As String = "{0:0.000000}"
    Private _selectedUnitSymbol As String
    Private _moduleLocator As ModuleLocator
    Private ReadOnly _aiModules As New List(Of AnalogInputModule)
    Private _selectedAiModule As AnalogInputModule
    ''' <summary>
    ''' Hit of the last press on the channel list; the range editor reads and writes the row held in
    ''' its Item.
    ''' </summary>
    Private _hitinfoChannelList As ListViewHitTestInfo
    ''' <summary>
    ''' A single combo box, reused as the editor for whichever row's Range cell was clicked.
    ''' </summary>
    Private WithEvents CoBoxRanges As New ComboBox
    ''' <summary>
    ''' One label per frame, kept between reads and reallocated only when the frame count changes.
    ''' </summary>
    Private _xAxisLabels() As String

    ''' <summary>
    ''' Items are added in _aiModules order, so coBoxModules.SelectedIndex indexes _aiModules
    ''' directly.
    ''' </summary>
    Private Sub FillModuleCombobox()
        coBoxModules.Items.Clear()
        For Each aiModule As AnalogInputModule In _aiModules
            coBoxModules.Items.Add(aiModule.ModuleName)
        Next
    End Sub

    Private Sub InitChart()
        Chart1.BackColor = Color.Black
        'Init chart area
        Chart1.ChartAreas(0).BackColor = Color.Black
    End Sub

    ''' <summary>
    ''' The tooltip handler is detached while the chart is empty and reattached by
    ''' EnableChartTooltipFunction once points exist. Series are added in ChannelSettings order,
    ''' which lets DisplayFrames address them by i Mod FrameLength.
    ''' </summary>
    Private Sub UpdateChart(ByVal aiModule As AnalogInputModule)
        RemoveHandler Chart1.GetToolTipText, AddressOf Chart_GetToolTipText
        Chart1.Series.Clear()
        Chart1.Legends.Clear()
        Chart1.ChartAreas.Clear()

        Dim chArea As New ChartArea
        Chart1.ChartAreas.Add(chArea)

        ' Needs at least one channel setting: the Y axis title takes the unit name of the first
        ' setting's range.
        InitChartTitles(chArea, aiModule.ModuleName, aiModule.ChannelSettings(0).Range.UnitName)
        InitChartArea(chArea, aiModule.MinResolution)
        InitLegend(Chart1, chArea, chkBoxShowLegend.Checked)
        For Each channel As ChannelSetting In aiModule.ChannelSettings
            Dim chXValueType As ChartValueType = GetChartXValueType(coBoxXAxisLabels.SelectedIndex)
            InitSeries(channel.ChannelIndex, Chart1, coBoxChartType.SelectedIndex, chXValueType)
        Next
    End Sub

    Private Sub InitChartTitles(ByVal chArea As ChartArea, ByVal chartTitle As String, ByVal yAxisTitle As String)
        ' Suspending updates lets the three titles be added with a single redraw.
        Chart1.Titles.SuspendUpdates()
        Chart1.Titles.Clear()

        Dim title As New Title()
        Chart1.Titles.Add(title)
        InitChartTitle(title, chArea, chartTitle)

        title = New Title
        Chart1.Titles.Add(title)
        InitYAxisTitle(title, chArea, yAxisTitle)

        title = New Title
        Chart1.Titles.Add(title)
        InitXAxisTitle(title, chArea, coBoxXAxisLabels.Text)

        Chart1.Titles.ResumeUpdates()
    End Sub

    Private Sub InitChartTitle(ByVal chTitle As Title, ByVal chArea As ChartArea, ByVal titleText As String)
        chTitle.DockedToChartArea = chArea.Name
        chTitle.Text = titleText
        chTitle.Alignment = ContentAlignment.TopCenter
        chTitle.Docking = Docking.Top
        chTitle.IsDockedInsideChartArea = False
        chTitle.ForeColor = _labelColor
        ' Positions are percentages of the chart, used only with Auto off: this title spans 3 to
        ' 97 across and the top 5.
        chTitle.Position.Auto = False
        chTitle.Position.X = 3
        chTitle.Position.Y = 0
        chTitle.Position.Width = 94
        chTitle.Position.Height = 5
    End Sub

    Private Sub InitYAxisTitle(ByVal chTitle As Title, ByVal chArea As ChartArea, ByVal titleText As String)
        chTitle.DockedToChartArea = chArea.Name
        chTitle.Text = titleText
        chTitle.Position.Auto = False
        chTitle.Position.X = 0.5
        chTitle.Position.Y = 0
        chTitle.Position.Width = 5
        ' A vertical strip at the left edge, 5 wide and 95 high, with the text turned to read
        ' bottom to top.
        chTitle.Position.Height = 95
        chTitle.Alignment = ContentAlignment.TopCenter
        chTitle.Docking = Docking.Left
        chTitle.IsDockedInsideChartArea = False
        chTitle.TextOrientation = TextOrientation.Rotated270
        chTitle.ForeColor = _labelColor
    End Sub

    Private Sub InitXAxisTitle(ByVal chTitle As Title, ByVal chArea As ChartArea, ByVal titleText As String)
        chTitle.DockedToChartArea = chArea.Name
        chTitle.Text = titleText
        chTitle.Position.Auto = False
        chTitle.Position.X = 3
        ' The bottom strip, from 95 to 100, below the plot.
        chTitle.Position.Y = 95
        chTitle.Position.Width = 94
        chTitle.Position.Height = 5
        chTitle.Alignment = ContentAlignment.BottomCenter
        chTitle.Docking = Docking.Bottom
        chTitle.IsDockedInsideChartArea = False
        chTitle.ForeColor = _labelColor
    End Sub

    Private Sub InitChartArea(ByVal chArea As ChartArea, ByVal resolutionYAxis As Double)
        'main area
        chArea.BackColor = Color.Black

        'X Axis
        chArea.AxisX.MajorGrid.LineColor = _gridLineColor
        chArea.AxisX.MajorTickMark.LineColor = _gridLineColor
        chArea.AxisX.MinorGrid.LineColor = _gridLineColor
        chArea.AxisX.MinorTickMark.LineColor = _gridLineColor
        chArea.AxisX.LineColor = _gridLineColor
        chArea.AxisX.LineWidth = 1
        chArea.AxisX.LabelStyle.ForeColor = _labelColor
        chArea.AxisX.ScrollBar.ButtonColor = Color.DarkGray
        chArea.AxisX.ScrollBar.BackColor = Color.Gray
        chArea.CursorX.IsUserSelectionEnabled = True

        'Y axis
        chArea.AxisY.MajorGrid.LineColor = _gridLineColor
        chArea.AxisY.MajorTickMark.LineColor = _gridLineColor
        chArea.AxisY.MinorGrid.LineColor = _gridLineColor
        chArea.AxisY.MinorTickMark.LineColor = _gridLineColor
        chArea.AxisY.LineColor = _gridLineColor
        chArea.AxisY.LineWidth = 1
        chArea.AxisY.IsLabelAutoFit = False
        chArea.AxisY.LabelStyle.ForeColor = _labelColor
        chArea.AxisY.LabelStyle.Format = _fmtStringPhysValues
        chArea.AxisY.ScrollBar.ButtonColor = Color.DarkGray
        chArea.AxisY.ScrollBar.BackColor = Color.Gray
        ' Scroll step and cursor interval are a quarter of the module's resolution, for example
        ' 0.0004 gives 0.0001.
        Dim verticalSmallChange As Double = resolutionYAxis / 4
        chArea.AxisY.ScaleView.SmallScrollMinSize = verticalSmallChange
        chArea.AxisY.ScaleView.SmallScrollSize = verticalSmallChange
        chArea.CursorY.Interval = verticalSmallChange
        chArea.CursorY.IsUserSelectionEnabled = True
    End Sub

    ''' <summary>
    ''' Marker and color are picked by channel index modulo the array length, so they repeat for
    ''' high channels. The color matches the one FillChannels gives the same row.
    ''' </summary>
    Private Sub InitSeries(ByVal channelIndex As UInt32, ByVal ch As Chart, ByVal chartTypeIndex As Integer, _
                     ByVal chXValueType As ChartValueType)

        Dim series As New Series() With {.Name = "Channel " & channelIndex.ToString()}
        If chartTypeIndex = _idxChartTypeLine Then
            series.ChartType = SeriesChartType.Line
        ElseIf chartTypeIndex = _idxChartTypeLineAndMarkers Then
            series.ChartType = SeriesChartType.Line
            series.MarkerStyle = GalletecCommon.MarkerStyles(CInt(channelIndex Mod CUInt(GalletecCommon.MarkerStyles.Length)))
        Else
            series.ChartType = SeriesChartType.Point
        End If
        series.Color = GalletecCommon.ChannelColors(CInt(channelIndex Mod CUInt(GalletecCommon.ChannelColors.Length)))
        series.YValueType = ChartValueType.Double
        series.XValueType = chXValueType
        ' The X values are the frame numbers passed to each DataPoint, not point positions.
        series.IsXValueIndexed = False
        ch.Series.Add(series)
    End Sub

    Private Sub InitLegend(ByVal ch As Chart, ByVal chArea As ChartArea, ByVal isEnabled As Boolean)
        ' Enabled follows the checkbox; ChkBoxShowLegend_CheckedChanged toggles this legend later.
        Dim legend As New Legend("Legend1")
        legend.ForeColor = Color.Gray
        legend.BackColor = Color.Transparent
        legend.DockedToChartArea = chArea.Name
        legend.Enabled = isEnabled
        ch.Legends.Add(legend)
    End Sub

    Private Function GetChartXValueType(ByVal selectedIndex As Integer) As ChartValueType
        If selectedIndex = _idxXAxisLabelsTime Then
            'Samples were taken at a uniform interval, so the sample number 
            'can be converted to time. In this case, use a string to display the axis label.
            Return ChartValueType.String
        Else
            'Display the x axis as sample number
            Return ChartValueType.UInt32
        End If
    End Function

    Private Sub AddInfoTextLine(ByVal text As String)
        ' Each line gets a time stamp with seven fractional digits and ends with a line break.
        textBoxInfo.AppendText(String.Format("[{0}] {1}{2}", Date.Now.ToString("HH:mm:ss.fffffff"), text, NewLine))
    End Sub

    Private Sub UpdateActualSampleFrequency()
        textBoxActualFrequency.Text = GalletecCommon.FormatFrequency(_selectedAiModule.ActualSampleFrequency)
    End Sub
    Private Sub GenerateAxisLabels(ByVal numberOfFrames As UInt32)
        ' For example, 1000 frames gives indices 0 to 999.
        If _xAxisLabels Is Nothing OrElse _xAxisLabels.Length <> numberOfFrames Then
            ReDim _xAxisLabels(CInt(numberOfFrames - 1))
        End If

        ' init the labels for the x axis
        Dim xValue As Double = 0.0
        ' Labels come from a running sum: with a sample time of 0.001, frame 3 gets
        ' FormatSampleTime of about 0.003; index labels read "0", "1", "2".
        Dim xValueDelta As Double = GetXValueDelta()
        If coBoxXAxisLabels.SelectedIndex = _idxXAxisLabelsTime Then
            'label data is a time string
            For iFrame As Integer = 0 To CInt(numberOfFrames - 1)
                _xAxisLabels(iFrame) = GalletecCommon.FormatSampleTime(xValue)
                xValue += xValueDelta
            Next
        Else
            'label data is a string built from a value index 
            For iFrame As Integer = 0 To CInt(numberOfFrames - 1)
                _xAxisLabels(iFrame) = xValue.ToString()
                xValue += xValueDelta
            Next
        End If
    End Sub

    ''' <summary>
    ''' Get the change in sample time for previous to current value.
    ''' </summary>
    ''' <remarks>Units are seconds for time values, and index for value indexes</remarks>
    Private Function GetXValueDelta() As Double
        ' Index labels step by one frame, time labels by the module's sample time in seconds.
        If coBoxXAxisLabels.SelectedIndex <> _idxXAxisLabelsTime Then
            Return 1.0
        Else
            Return _selectedAiModule.SampleTime
        End If
    End Function

    Private Sub SelectFirstComboboxItem(ByVal coBox As ComboBox)
        If coBox.Items.Count > 0 Then
            coBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub FillChannels(ByVal aiModule As AnalogInputModule)
        lvChannelList.Items.Clear()
        If aiModule IsNot Nothing Then
            ' Row index equals channel index, which UpdateChannelSettings relies on through
            ' lvItem.Index. Every row's Tag starts as the module's default range.
            For iChannel As Integer = 0 To CInt(aiModule.NumberOfChannels - 1)
                Dim lvItem As ListViewItem = lvChannelList.Items.Add("Channel " & iChannel.ToString)
                lvItem.SubItems.Add(aiModule.DefaultRange.RangeText)
                lvItem.Tag = aiModule.DefaultRange
                lvItem.BackColor = Color.Black
                lvItem.ForeColor = GalletecCommon.ChannelColors(iChannel Mod GalletecCommon.ChannelColors.Length)
            Next
            ' Rows 0 and 1 start checked; a module with fewer channels has all of its rows
            ' checked.
            CheckFirstChannels(2)
        End If
    End Sub

    Private Sub CheckFirstChannels(ByVal count As Integer)
        For i As Integer = 0 To lvChannelList.Items.Count - 1
            lvChannelList.Items(i).Checked = (i < count)
        Next
    End Sub

    Private Sub FillRanges(ByVal aiModule As AnalogInputModule)
        CoBoxRanges.Items.Clear()
        If aiModule IsNot Nothing Then
            For Each rng As AnalogRange In aiModule.Ranges
                ' The combo's item order follows aiModule.Ranges. MouseUp and Escape select by
                ' RangeIndex, so a range's RangeIndex must match its position there.
                CoBoxRanges.Items.Add(New RangeComboBoxItem(rng))
            Next
            SelectFirstComboboxItem(CoBoxRanges)
        End If
    End Sub

    Private Sub LvChannelList_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvChannelList.MouseDown
        ' MouseUp compares the release against this hit, so the editor opens only for a press and
        ' release on the same row.
        _hitinfoChannelList = lvChannelList.HitTest(e.X, e.Y)
    End Sub

    Private Sub InitRangeComboBox()
        CoBoxRanges.DropDownStyle = ComboBoxStyle.DropDownList
        ' The combo box lies on the form over the list: Mono draws a list view's rows over its
        ' child controls.
        CoBoxRanges.Parent = Me
        ' Stays hidden until MouseUp places it over a Range cell.
        CoBoxRanges.Visible = False
        AddHandler CoBoxRanges.DropDownClosed, AddressOf CoBoxRanges_DropDownClosed
        AddHandler CoBoxRanges.Leave, AddressOf CoBoxRanges_Leave
        AddHandler CoBoxRanges.KeyPress, AddressOf CoBoxRanges_KeyPress
    End Sub

    Private Sub CoBoxRanges_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CoBoxRanges.KeyPress
        ' Enter commits the choice. Escape puts the selection back to the row's stored range and
        ' hides the editor without changing the row.
        If e.KeyChar = Chr(13) Then
            ' Enter
            UpdateListViewItemChannelList()
        ElseIf e.KeyChar = Chr(27) Then
            ' Escape
            Dim rng As AnalogRange = CType(_hitinfoChannelList.Item.Tag, AnalogRange)
            CoBoxRanges.SelectedIndex = CInt(rng.RangeIndex)
            CoBoxRanges.Visible = False
        End If
    End Sub

    Private Sub CoBoxRanges_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles CoBoxRanges.DropDownClosed
        UpdateListViewItemChannelList()
    End Sub

    Private Sub CoBoxRanges_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CoBoxRanges.Leave
        UpdateListViewItemChannelList()
    End Sub

    Private Sub UpdateListViewItemChannelList()
        ' Commits only when a press hit a cell and the combo has a selection. After Escape, a
        ' later Leave writes back the same range, so nothing changes.
        If _hitinfoChannelList IsNot Nothing AndAlso _hitinfoChannelList.SubItem IsNot Nothing AndAlso CoBoxRanges.SelectedItem IsNot Nothing Then
            Dim rngItem As RangeComboBoxItem = CType(CoBoxRanges.SelectedItem, RangeComboBoxItem)
            ' The Tag is what UpdateChannelSettings reads; the sub item text only shows it.
            _hitinfoChannelList.Item.Tag = rngItem.Range
            _hitinfoChannelList.Item.SubItems(_rangeSubItemIndex).Text = rngItem.ToString()
            CoBoxRanges.Visible = False
            lvChannelList.Focus()
        End If
    End Sub

    Private Sub TextBoxSampleFrequency_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textBoxSampleFrequency.TextChanged
        If _selectedAiModule IsNot Nothing Then
            ' Text that is not a positive number is stored as 0.
            _selectedAiModule.DesiredSampleFrequency = ParseDoubleValue(textBoxSampleFrequency.Text)
        End If
    End Sub

    Private Function ParseDoubleValue(ByVal valueText As String) As Double
        Dim parsedValue As Double
        ' The current culture is used: "1000" gives 1000, while "-5" and "abc" both give 0.
        If Not Double.TryParse(valueText, parsedValue) OrElse parsedValue <= 0 Then
            Return 0
        Else
            Return parsedValue
        End If
    End Function

    Private Sub ChkBoxShowLegend_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBoxShowLegend.CheckedChanged
        ' Before any chart exists there may be no legend. The next UpdateChart reads the checkbox
        ' anyway.
        If Chart1.Legends.Count > 0 Then
            Chart1.Legends.Item(0).Enabled = chkBoxShowLegend.Checked
        End If
    End Sub

    Private Sub EnableChartTooltipFunction()
        ' Attached only once series exist.
        If Chart1.Series.Count > 0 Then
            AddHandler Chart1.GetToolTipText, AddressOf Chart_GetToolTipText
        End If
    End Sub

    Private Sub Chart_GetToolTipText(ByVal sender As Object, ByVal e As ToolTipEventArgs)
        ' A data point shows its own values. Over an axis or tick mark, a second hit test for a
        ' data point at the same spot lets points drawn on an axis still get a tooltip.
        Select Case e.HitTestResult.ChartElementType
            Case ChartElementType.DataPoint
                Dim chSeries As Series = e.HitTestResult.Series
                If chSeries IsNot Nothing Then
                    Dim dp As DataPoint = chSeries.Points.Item(e.HitTestResult.PointIndex)
                    e.Text = FormatTooltipText(dp)
                End If
            Case ChartElementType.Axis, ChartElementType.TickMarks
                Dim ch As Chart = TryCast(sender, Chart)
                If ch IsNot Nothing Then
                    Dim ht As HitTestResult = ch.HitTest(e.X, e.Y, ChartElementType.DataPoint)
                    If ht.ChartElementType = ChartElementType.DataPoint Then
                        Dim dp As DataPoint = ht.Series.Points(ht.PointIndex)
                        e.Text = FormatTooltipText(dp)
                    End If
                End If
        End Select
    End Sub

    Private Function FormatTooltipText(ByVal dp As DataPoint) As String
        ' X is the frame number, not its axis label. Y gets six decimals and the selected unit
        ' symbol.
        Return String.Format("X={0}, Y={1}", dp.XValue, GalletecCommon.FormatPhysicalValue(_fmtStringPhysValues, dp.YValues(0)) & _selectedUnitSymbol)
    End Function

    Private Sub UpdateChannelSettings()
        ' Settings are rebuilt from the checked rows, in list order, with the row index as the
        ' channel. If no row is checked, the list stays empty.
        _selectedAiModule.ChannelSettings.Clear()
        'add active channels for requested range
        For Each lvItem As ListViewItem In lvChannelList.CheckedItems
            Dim rng As AnalogRange = CType(lvItem.Tag, AnalogRange)
            _selectedAiModule.AddChannelSetting(CUInt(lvItem.Index), rng)
        Next
        _selectedAiModule.UpdateChannelList()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub FormMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Runs after FormClosing, so a running read has already ended.
        CloseGalletecDriver()
    End Sub

    Private Sub CloseGalletecDriver()
        ' Stays Nothing when creating the locator threw at load, for example DllNotFoundException.
        If _moduleLocator IsNot Nothing Then
            _moduleLocator.CloseGalletecDriver()
        End If
    End Sub

    Private Sub BtnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        ClearDisplayedValues()
    End Sub

    Private Sub TextBoxInfo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles textBoxInfo.KeyDown
        ' Modifiers equal to Control alone means Shift or Alt combinations are left to the text
        ' box.
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A Then
            ' disable standard ctrl+a handler (select all text) and select all module info text
            textBoxInfo.SelectionStart = 0
            textBoxInfo.SelectionLength = textBoxInfo.Text.Length
        End If
    End Sub

    Private Sub BtnInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInfo.Click
        AboutBox.ShowDialog()
    End Sub
End Class
