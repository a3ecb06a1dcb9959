Option Explicit On

Imports System.Environment
Imports DIReadContinuous.DIReadContinuous.CYNOTEC

''' <summary>
''' The main window: scans the DI and DIO modules, reads the chosen one continuously and plots the
''' selected bits over time, one lane per bit, on a painted picture box.
''' </summary>
Public Class FormMain
    ''' <summary>
    ''' The form lists the digital input modules that ModuleLocator finds, copies the chosen
    ''' module's settings into the text boxes and bit list, and writes every edit straight back to
    ''' that module's properties. Start runs InitAcquisition, sizes the plot array, arms the display
    ''' and counter requests and starts the acquisition; the module then reports through
    ''' ModulePropertyChanged. DisplayBuffer chunks are copied into _plotValues under _plotLock on
    ''' the raising thread, while every other property change is passed to UpdateProperty through
    ''' BeginInvoke. PlotBox_Paint reads the same array under the same lock. _isAppClosing, set
    ''' first in FormClosing, makes the handlers drop late events, and the driver is closed only in
    ''' FormClosed.
    ''' </summary>
    Private Const _defaultCheckedBits As Integer = 4
    Private Const _txtReady As String = "Ready"
    Private Const _txtAcquisitionStarted As String = "Acquisition started."
    Private Const _txtAcquisitionEnded As String = "Acquisition ended."
    Private Const _txtErrorOccurred As String = "Error occurred."

    Private _moduleLocator As ModuleLocator
    Private ReadOnly _diModules As New List(Of DigitalInputModule)
    Private _selectedModule As DigitalInputModule
    ''' <summary>
    ''' Read by OnModuleInfoTextChanged, OnModulePropertyChanged, UpdatePlot and UpdateProperty, so
    ''' nothing touches the controls once closing has begun.
    ''' </summary>
    Private _isAppClosing As Boolean

    ''' <summary>
    ''' The plotted values, newest last: each displayed chunk is shifted in from the right.
    ''' _plotCount is the number of valid values at the end of the array.
    ''' </summary>
    Private ReadOnly _plotLock As New Object
    Private _plotValues As UInteger() = New UInteger() {}
    Private _plotCount As Integer
    ''' <summary>
    ''' Copied from BitsSelected at start, so Paint draws the lanes chosen for the running
    ''' acquisition.
    ''' </summary>
    Private _plotBits As Integer
    ''' <summary>
    ''' Copied at start and used only for the span label under the time axis.
    ''' </summary>
    Private _plotSampleTime As Double

#Region "* Events"

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        EnableUI(False)
        Try
            ' The locator fills _diModules and sends its messages to OnModuleInfoTextChanged.
            _moduleLocator = New ModuleLocator(_diModules, AddressOf OnModuleInfoTextChanged)
            _moduleLocator.FindModules()
            For Each diModule As DigitalInputModule In _diModules
                coBoxModules.Items.Add(diModule.ModuleName)
            Next
            ' Selecting index 0 raises SelectedIndexChanged, which wires up the module and enables
            ' the UI; with no modules found, the UI stays disabled from EnableUI(False) above.
            If coBoxModules.Items.Count > 0 Then coBoxModules.SelectedIndex = 0
            AddInfoTextLine(String.Format("Number of digital input modules found: {0}", _diModules.Count))
        Catch ex As DllNotFoundException
            AddInfoTextLine("The device driver is not properly installed.")
            AddInfoTextLine(ex.Message)
        End Try
    End Sub

    Private Sub OnModuleInfoTextChanged(ByVal sender As Object, ByVal e As InfoTextChangedEventArgs)
        If Not _isAppClosing Then AddInfoTextLine(e.InfoText)
    End Sub

    Private Sub AddInfoTextLine(ByVal text As String)
        textBoxInfo.AppendText(String.Format("[{0}] {1}{2}", Date.Now.ToString("HH:mm:ss.fff"), text, NewLine))
    End Sub

    ''' <summary>
    ''' DisplayBuffer comes on the worker thread while the handed-over buffer is still unused, so the
    ''' values are taken here; everything else goes to the form's thread.
    ''' </summary>
    Private Sub OnModulePropertyChanged(ByVal sender As Object, ByVal e As ModulePropertyChangedEventArgs)
        If _isAppClosing Then Return
        If e.ChangedProperty = GalletecCommon.PropertyType.DisplayBuffer Then
            ' The values are taken on the raising thread while the module's display buffer is
            ' still valid; only the repaint is queued.
            TakeDisplayValues(DirectCast(sender, DigitalInputModule))
            BeginInvoke(New Action(AddressOf UpdatePlot))
        Else
            ' The property type goes along with BeginInvoke, so UpdateProperty on the form's
            ' thread knows which controls to refresh.
            BeginInvoke(New Action(Of GalletecCommon.PropertyType)(AddressOf UpdateProperty), e.ChangedProperty)
        End If
    End Sub

    Private Sub TakeDisplayValues(ByVal diModule As DigitalInputModule)
        SyncLock _plotLock
            ' For example, with a 1000-value array and 300 new values: the newest 700 move to
            ' indices 0 to 699, the new ones fill 700 to 999, and _plotCount grows by 300. If more
            ' values arrive than the array holds, only the first Length of them are taken.
            Dim n As Integer = CInt(Math.Min(diModule.NumberOfValidValues, CUInt(_plotValues.Length)))
            Array.Copy(_plotValues, n, _plotValues, 0, _plotValues.Length - n)
            Array.Copy(diModule.NewValuesDisplayBuffer, 0, _plotValues, _plotValues.Length - n, n)
            ' The count is capped at the array length, so the valid tail never reaches past index
            ' 0.
            _plotCount = Math.Min(_plotCount + n, _plotValues.Length)
        End SyncLock
    End Sub

    Private Sub UpdatePlot()
        If _isAppClosing Then Return
        plotBox.Invalidate()
        ' The next chunk is handed over once this one is drawn; chunks coming in between are skipped.
        If _selectedModule.ModuleIsBusy Then _selectedModule.RequestValuesToDisplay = True
    End Sub

    Private Sub UpdateProperty(ByVal changedProperty As GalletecCommon.PropertyType)
        If _isAppClosing Then Return
        Select Case changedProperty
            Case GalletecCommon.PropertyType.ActualSampleFrequency
                textBoxActualFrequency.Text = GalletecCommon.FormatFrequency(_selectedModule.ActualSampleFrequency)
                textBoxSampleTime.Text = GalletecCommon.FormatSampleTime(_selectedModule.SampleTime)
            Case GalletecCommon.PropertyType.UpdateValuesToDisplay
                textBoxValuesToDisplay.Text = _selectedModule.DisplayBufferNumberOfValues.ToString()
            Case GalletecCommon.PropertyType.UpdateNumberOfValues
                UpdateNumberOfValues()
            Case GalletecCommon.PropertyType.AcquisitionStarted
                SetStatus(Color.Lime, _txtAcquisitionStarted)
            Case GalletecCommon.PropertyType.AcquisitionEnded
                ' Ending stops the counter timer and re-enables the inputs; EnableUI(True) also
                ' disables Stop.
                progressUpdateTimer.Stop()
                SetStatus(Color.White, _txtAcquisitionEnded)
                EnableUI(True)
            Case GalletecCommon.PropertyType.AcquisitionErrorOccurred
                SetStatus(Color.OrangeRed, _txtErrorOccurred)
        End Select
    End Sub

    Private Sub UpdateNumberOfValues()
        textBoxValuesAcquired.Text = _selectedModule.TotalValuesAcquired.ToString("N0")
        textBoxValuesDisplayed.Text = _selectedModule.TotalValuesDisplayed.ToString("N0")
        textBoxValuesSkipped.Text = _selectedModule.TotalValuesSkipped.ToString("N0")
        ' The timer is restarted only while acquiring, so the counters stop being re-requested
        ' once the module is idle.
        If _selectedModule.ModuleIsBusy Then progressUpdateTimer.Start()
    End Sub

    Private Sub ProgressUpdateTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles progressUpdateTimer.Tick
        ' The module clears the request when it reports the counters; it is re-armed once per tick.
        If Not _selectedModule.RequestUpdateNumberOfValues Then
            progressUpdateTimer.Stop()
            _selectedModule.RequestUpdateNumberOfValues = True
        End If
    End Sub

    Private Sub SetStatus(ByVal backColor As Color, ByVal text As String)
        lblAcquisitionStatus.BackColor = backColor
        lblAcquisitionStatus.Text = text
    End Sub

    Private Sub CoBoxModules_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles coBoxModules.SelectedIndexChanged
        If _selectedModule IsNot Nothing Then
            RemoveHandler _selectedModule.ModuleInfoTextChanged, AddressOf OnModuleInfoTextChanged
            RemoveHandler _selectedModule.ModulePropertyChanged, AddressOf OnModulePropertyChanged
            ' The resources of the previously selected module are freed, and its handlers removed,
            ' before switching.
            _selectedModule.ClearModuleResources()
        End If
        ' Items were added in _diModules order, so the combo index maps directly to the list.
        _selectedModule = _diModules(coBoxModules.SelectedIndex)
        AddHandler _selectedModule.ModuleInfoTextChanged, AddressOf OnModuleInfoTextChanged
        AddHandler _selectedModule.ModulePropertyChanged, AddressOf OnModulePropertyChanged
        textBoxDesiredFrequency.Text = _selectedModule.DesiredFrequency.ToString()
        textBoxValuesToDisplay.Text = _selectedModule.DisplayNumberOfValues.ToString()
        textBoxStopAfterValues.Text = _selectedModule.StopAfterValues.ToString()
        textBoxActualFrequency.Text = String.Empty
        textBoxSampleTime.Text = String.Empty
        FillBits(_selectedModule.PortWidthBits)
        EnableUI(True)
    End Sub

    Private Sub FillBits(ByVal portWidthBits As UInteger)
        lvBits.Items.Clear()
        ' A port width of 0 gives an upper bound of -1, so the list stays empty.
        For bit As Integer = 0 To CInt(portWidthBits) - 1
            Dim lvItem As ListViewItem = lvBits.Items.Add("Bit " & bit.ToString())
            lvItem.ForeColor = GalletecCommon.BitColors(bit Mod GalletecCommon.BitColors.Length)
            lvItem.BackColor = Color.Black
            ' Each check raises ItemChecked, which rebuilds BitsSelected; with at least four bits,
            ' the final mask is bits 0 to 3, value 15.
            lvItem.Checked = bit < _defaultCheckedBits
        Next
    End Sub

    Private Sub LvBits_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles lvBits.ItemChecked
        Dim bitsSelected As Integer = 0
        For Each lvItem As ListViewItem In lvBits.CheckedItems
            ' The row index is the bit number; for example, checked rows 0 and 2 give 1 Or 4 = 5.
            bitsSelected = bitsSelected Or (1 << lvItem.Index)
        Next
        _selectedModule.BitsSelected = bitsSelected
    End Sub

    Private Sub TextBoxDesiredFrequency_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textBoxDesiredFrequency.TextChanged
        Dim value As Double
        ' Text that does not parse sets 0; the same holds for the two handlers below.
        Double.TryParse(textBoxDesiredFrequency.Text, value)
        _selectedModule.DesiredFrequency = value
    End Sub

    Private Sub TextBoxValuesToDisplay_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textBoxValuesToDisplay.TextChanged
        Dim value As UInteger
        UInteger.TryParse(textBoxValuesToDisplay.Text, value)
        _selectedModule.DisplayNumberOfValues = value
    End Sub

    Private Sub TextBoxStopAfterValues_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textBoxStopAfterValues.TextChanged
        Dim value As ULong
        ULong.TryParse(textBoxStopAfterValues.Text, value)
        _selectedModule.StopAfterValues = value
    End Sub

    Private Sub EnableUI(ByVal enabled As Boolean)
        ' The inputs are enabled only when enabling and a module exists; Stop gets the opposite
        ' state, so it is usable only while an acquisition runs.
        Dim hasModule As Boolean = enabled AndAlso _selectedModule IsNot Nothing
        coBoxModules.Enabled = hasModule
        textBoxDesiredFrequency.Enabled = hasModule
        textBoxValuesToDisplay.Enabled = hasModule
        textBoxStopAfterValues.Enabled = hasModule
        lvBits.Enabled = hasModule
        btnStart.Enabled = hasModule
        btnReset.Enabled = hasModule
        btnStop.Enabled = Not enabled AndAlso _selectedModule IsNot Nothing
    End Sub

    Private Sub BtnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        Try
            ' An ApplicationException from InitAcquisition is logged and shown in the status
            ' label, and nothing is started.
            _selectedModule.InitAcquisition()
        Catch ex As ApplicationException
            AddInfoTextLine(ex.Message)
            SetStatus(Color.OrangeRed, ex.Message)
            Return
        End Try
        SyncLock _plotLock
            ' The array is sized after InitAcquisition has succeeded; a count of 0 gives an empty
            ' array, and Paint then draws no traces.
            _plotValues = New UInteger(CInt(_selectedModule.DisplayBufferNumberOfValues) - 1) {}
            _plotCount = 0
        End SyncLock
        _plotBits = _selectedModule.BitsSelected
        _plotSampleTime = _selectedModule.SampleTime
        plotBox.Invalidate()
        EnableUI(False)
        ' Both requests are armed before StartAcquisition, so the module delivers its first chunk
        ' and first counters.
        _selectedModule.RequestValuesToDisplay = True
        _selectedModule.RequestUpdateNumberOfValues = True
        _selectedModule.StartAcquisition()
    End Sub

    Private Sub BtnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        If _selectedModule.ModuleIsBusy Then _selectedModule.StopAcquisition()
    End Sub

    Private Sub BtnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        _selectedModule.Reset()
    End Sub

    Private Sub BtnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        textBoxInfo.Clear()
    End Sub

    Private Sub BtnInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInfo.Click
        AboutBox.ShowDialog()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Set first, so updates already queued and late events are dropped while the form closes.
        _isAppClosing = True
        progressUpdateTimer.Stop()
        If _selectedModule IsNot Nothing Then
            RemoveHandler _selectedModule.ModuleInfoTextChanged, AddressOf OnModuleInfoTextChanged
            RemoveHandler _selectedModule.ModulePropertyChanged, AddressOf OnModulePropertyChanged
            ' The handlers were removed just above, so the end-of-acquisition events that
            ' StopAcquisition causes no longer reach the form.
            If _selectedModule.ModuleIsBusy Then
                _selectedModule.StopAcquisition()
            Else
                _selectedModule.ClearModuleResources()
            End If
        End If
    End Sub

    Private Sub FormMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If _moduleLocator IsNot Nothing Then _moduleLocator.CloseGalletecDriver()
    End Sub

    ''' <summary>
    ''' One lane per selected bit, top to bottom in bit order: high in the upper part of the lane, low
    ''' in the lower part. The newest value is at the right edge; the time axis runs from minus the
    ''' displayed span to 0.
    ''' </summary>
    Private Sub PlotBox_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles plotBox.Paint
        ' Pixel margins: 50 on the left for the bit labels, 20 at the bottom for the time labels.
        Const left As Single = 50, bottom As Single = 20
        Dim g As Graphics = e.Graphics
        g.Clear(GalletecCommon.DefaultBackgroundColor)
        Dim bits As New List(Of Integer)
        ' The lanes follow the set bits of the mask in ascending order, bit 0 at the top.
        For bit As Integer = 0 To 31
            If (_plotBits And (1 << bit)) <> 0 Then bits.Add(bit)
        Next
        If bits.Count = 0 Then Return
        Dim width As Single = plotBox.ClientSize.Width - left - 5
        ' For example, a client height of 220 with 4 bits gives lanes of 50; lane 1 then has yHigh
        ' 60 and yLow 90.
        Dim laneHeight As Single = (plotBox.ClientSize.Height - bottom) / bits.Count
        Using axisPen As New Pen(GalletecCommon.DefaultAxisColor), labelBrush As New SolidBrush(GalletecCommon.DefaultLabelColor)
            g.DrawLine(axisPen, left, 0, left, plotBox.ClientSize.Height - bottom)
            g.DrawLine(axisPen, left, plotBox.ClientSize.Height - bottom, left + width, plotBox.ClientSize.Height - bottom)
            ' The span is the array length times the sample time; for example, 1000 values at
            ' 0.001 s give 1 s.
            g.DrawString("-" & GalletecCommon.FormatSampleTime(_plotValues.Length * _plotSampleTime), Font, labelBrush, left, plotBox.ClientSize.Height - bottom + 3)
            g.DrawString("0", Font, labelBrush, left + width - 10, plotBox.ClientSize.Height - bottom + 3)
            SyncLock _plotLock
                ' Dividing by Length - 1 puts index 0 on the Y axis and the last index at the
                ' right edge; Max keeps the divisor at 1 or more for arrays of 0 or 1 values.
                Dim xStep As Single = width / Math.Max(1, _plotValues.Length - 1)
                For lane As Integer = 0 To bits.Count - 1
                    Dim bit As Integer = bits(lane)
                    Dim yHigh As Single = lane * laneHeight + laneHeight * 0.2F
                    Dim yLow As Single = lane * laneHeight + laneHeight * 0.8F
                    g.DrawLine(axisPen, left, yLow, left + width, yLow)
                    g.DrawString("Bit " & bit.ToString(), Font, labelBrush, 2, (yHigh + yLow) / 2 - 6)
                    ' DrawLines needs at least two points, so a lane with fewer valid values shows
                    ' only its baseline and label.
                    If _plotCount < 2 Then Continue For
                    Dim points As New List(Of PointF)
                    ' Only the valid tail is drawn; because values are right-aligned, a partly
                    ' filled array draws from the right edge leftwards.
                    For i As Integer = _plotValues.Length - _plotCount To _plotValues.Length - 1
                        Dim y As Single = If((_plotValues(i) And (1UI << bit)) <> 0, yHigh, yLow)
                        ' An extra point at the new x with the previous y makes each change a
                        ' vertical step rather than a slope.
                        If points.Count > 0 Then points.Add(New PointF(left + i * xStep, points(points.Count - 1).Y))
                        points.Add(New PointF(left + i * xStep, y))
                    Next
                    Using bitPen As New Pen(GalletecCommon.BitColors(bit Mod GalletecCommon.BitColors.Length), 2)
                        g.DrawLines(bitPen, points.ToArray())
                    End Using
                Next
            End SyncLock
        End Using
    End Sub

#End Region
End Class
