Imports System.IO
Imports AIReadContinuous.CYNOTEC.Boards
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports Xunit
Imports PropertyType = AIReadContinuous.GalletecCommon.PropertyType

''' <summary>
''' 003's jobs against the stand-in board, whose inputs are the file written here: through the
''' classes in the form's order, and the chart's picture through FormMain (needs a display:
''' xvfb-run -a). One class, as every test shares the board.
''' </summary>
Public Class AIReadContinuousTests
    Implements IDisposable

    ''' <summary>
    ''' The tests that rewrite this file do so after the constructor's scan and before their
    ''' acquisition starts. They leave out the trigger lines, so no edge ever comes.
    ''' </summary>
    Private ReadOnly _input As String = Path.Combine(Path.GetTempPath(), "aireadcontinuous-tests-input.txt")
    Private ReadOnly _modules As New List(Of AnalogInputModule)
    Private ReadOnly _log As New List(Of String)
    Private ReadOnly _locator As ModuleLocator

    Public Sub New()
        ' Trigger line 0 rises at 0.2 s and line 1 at 0.6 s of every 0.8 s.
        File.WriteAllText(_input, "ai 0 2.5" & vbLf & "ai 1 -1.25" & vbLf & "trigger 0 0 1 0 0 every 0.2" & vbLf & "trigger 1 0 0 0 1 every 0.2" & vbLf)
        ' GALLETEC_INPUT must be set before FindGalletecModules, so that the scan and every later
        ' read use this file.
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", _input)
        _locator = New ModuleLocator(_modules, Sub(s, e) _log.Add(e.InfoText))
        _locator.FindGalletecModules()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit makes a new instance for each test, so each test scans again and closes the driver
        ' at its end.
        _locator.CloseGalletecDriver()
    End Sub

    ''' <summary>The module with channels 0 (±10 V) and 1 (±5 V) chosen at 1 kHz, as the form sets it.</summary>
    Private Function ChosenModule() As AnalogInputModule
        Dim aiModule = _modules(0)
        AddHandler aiModule.ModuleInfoTextChanged, Sub(s, e) _log.Add(e.InfoText)
        aiModule.AddChannelSetting(0, aiModule.Ranges(0))
        aiModule.AddChannelSetting(1, aiModule.Ranges(1))
        aiModule.UpdateChannelList()
        aiModule.DesiredSampleFrequency = 1000
        ' At 1 kHz, 0.1 s on screen means 100 frames per screen. The acquisition test relies on
        ' this for its display counts and its buffer length.
        aiModule.DisplaySeconds = 0.1
        Return aiModule
    End Function

    ''' <summary>Runs an acquisition as the Start button does; whileRunning acts once frames arrive.</summary>
    Private Function Acquire(aiModule As AnalogInputModule, Optional whileRunning As Action = Nothing) As List(Of PropertyType)
        Dim events As New List(Of PropertyType)
        Dim ended As New ManualResetEventSlim()
        ' The end's error is logged after AcquisitionEnded: the run is over at its last line.
        AddHandler aiModule.ModulePropertyChanged, Sub(s, e) events.Add(e.ChangedProperty)
        AddHandler aiModule.ModuleInfoTextChanged, Sub(s, e) If e.InfoText = "Acquisition ended." Then ended.Set()
        aiModule.InitAcquisition()
        ' Asks for one screen of frames. The acquisition test checks that exactly one was shown.
        aiModule.RequestFramesToDisplay = True
        aiModule.StartAcquisition()
        If whileRunning IsNot Nothing Then
            ' SpinUntil gives up after 5 s without throwing, so whileRunning runs in either case.
            SpinWait.SpinUntil(Function() aiModule.TotalFramesAcquired > 0, 5000)
            whileRunning()
        End If
        ' Fails the test if "Acquisition ended." is not logged within 10 s. Until then the run may
        ' still be delivering events.
        Assert.True(ended.Wait(10000))
        Return events
    End Function

    ''' <summary>Lets the form handle its messages until the condition holds or the deadline passes.</summary>
    Private Shared Sub RunFormUntil(condition As Func(Of Boolean), deadline As DateTime)
        ' DoEvents lets the form handle its messages while the test thread waits.
        While Not condition() AndAlso DateTime.Now < deadline
            Application.DoEvents()
        End While
    End Sub

    <Fact>
    Public Sub ScanListsTheModuleWithItsRangesAndTrigger()
        Dim aiModule = Assert.Single(_modules)
        Assert.Equal("GALLETEC-SB16, Board 0, Module 7, 8 Channels, 4 Ranges, max. 200kHz", aiModule.ModuleName)
        Assert.Equal({"0: -10V...10V", "1: -5V...5V", "2: -1V...1V", "3: 0V...10V"}, aiModule.Ranges.Select(Function(r) r.RangeText))
        Assert.Equal("Start trigger lines: 0, 1" & Environment.NewLine & "Stop trigger lines: 0, 1" & Environment.NewLine &
                     "Supports channel list per trigger." & Environment.NewLine, aiModule.TriggerDescription)
        ' The scan itself logs nothing.
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub AcquisitionDeliversTheInputsEndsAtTheStopCountAndStops()
        Dim aiModule = ChosenModule()
        ' A stop count of 250 ends the run on its own, with no cancel needed.
        aiModule.StopAfterFrames = 250
        Dim events = Acquire(aiModule)
        Assert.Equal(1000.0, aiModule.ActualSampleFrequency)
        Assert.Equal(250UL, aiModule.TotalFramesAcquired)
        ' One screen of 100 frames was asked for and shown; the next full one was skipped.
        Assert.Equal({100UL, 100UL}, {aiModule.TotalFramesDisplayed, aiModule.TotalFramesSkipped})
        ' 100 displayed frames × 2 channels give 200 values.
        Assert.Equal(200UI, aiModule.DisplayBufferLength)
        ' The last frame starts at index 2 × 99 = 198 with channel 0 (2.5 V). Index 199 holds
        ' channel 1 (-1.25 V).
        Assert.Equal(2.5, aiModule.DisplayBuffer(198), 3)
        Assert.Equal(-1.25, aiModule.DisplayBuffer(199), 3)
        Assert.DoesNotContain(PropertyType.AcquisitionErrorOccurred, events)

        ' Stop on an endless run.
        aiModule.StopAfterFrames = 0
        ' With a stop count of 0 the run would not end by itself. CancelAcquisition is called once
        ' the first frames have arrived.
        events = Acquire(aiModule, AddressOf aiModule.CancelAcquisition)
        Assert.False(aiModule.ModuleIsBusy)
        Assert.DoesNotContain(PropertyType.AcquisitionErrorOccurred, events)
    End Sub

    <Fact>
    Public Sub AContinuousReadThatDoesNotWaitForDataReturnsAtOnce()
        Dim aiModule = ChosenModule()
        aiModule.InitAcquisition()
        ' The driver is called directly here, so InitAcquisition must come first to prepare the
        ' module.
        Assert.Equal(0UI, GalletecDriver.galletecAIReadContinuousStart(aiModule.BoardIndex, aiModule.ModuleIndex, 1000, 0, Nothing, IntPtr.Zero))
        ' 5000 frames take 5 s at 1 kHz; a read with waitForData False returns what has come.
        Dim frames(2 * 5000 - 1) As UInteger, returned As UInteger
        Dim watch = Diagnostics.Stopwatch.StartNew()
        ' The frame buffer holds 2 channels × 5000 frames. If the call waited for all frames it
        ' would take 5 s; it must return within 1 s with fewer than 1000 frames.
        Assert.Equal(0UI, GalletecDriver.galletecAIReadContinuous(aiModule.BoardIndex, aiModule.ModuleIndex, 2, 5000, frames, False, returned))
        Assert.InRange(watch.ElapsedMilliseconds, 0L, 1000L)
        Assert.InRange(returned, 0UI, 999UI)
        ' Ends the run started here, since no Acquire call stops it.
        GalletecDriver.galletecStop(aiModule.BoardIndex, aiModule.ModuleIndex)
    End Sub

    <Fact>
    Public Sub HardwareTriggerStartsAndStopsTheAcquisition()
        Dim aiModule = ChosenModule()
        aiModule.HardwareTrigger.TriggerStartRisingEdges = 1
        ' The run starts on one rising edge and stops after two.
        aiModule.HardwareTrigger.TriggerStopRisingEdges = 2
        Dim events = Acquire(aiModule)
        ' The filter keeps only the two trigger states, which must come once each and in this
        ' order.
        Assert.Equal("WaitingForStartTrigger StartTriggerEventOccured",
                     String.Join(" ", events.Where(Function(p) p = PropertyType.WaitingForStartTrigger OrElse p = PropertyType.StartTriggerEventOccured)))
        ' 0.4 s from the start edge to the stop edge; the board then ends the acquisition.
        Assert.InRange(aiModule.TotalFramesAcquired, 399UL, 400UL)
        ' The board's end of the run shows up as error 0x15 from the continuous read.
        Assert.Contains("Function galletecAIReadContinuous returned Error number: 0x15", _log)
    End Sub

    <Fact>
    Public Sub AStartTriggerThatDoesNotComeTimesOut()
        File.WriteAllText(_input, "ai 0 2.5" & vbLf)
        Dim aiModule = ChosenModule()
        ' With no trigger line in the input, the start edge never comes, and the 100 ms timeout
        ' ends the wait.
        aiModule.HardwareTrigger.TriggerStartRisingEdges = 1
        aiModule.HardwareTrigger.UseTriggerTimeout = True
        aiModule.HardwareTrigger.TriggerTimeoutMilliseconds = 100
        Dim events = Acquire(aiModule)
        Assert.Contains(PropertyType.AcquisitionErrorOccurred, events)
        Assert.Contains("Function galletecAIReadContinuousStart returned Error number: 0xE", _log)
        ' The run fails at its start, so no frame is acquired.
        Assert.Equal(0UL, aiModule.TotalFramesAcquired)
    End Sub

    <Fact>
    Public Sub TheChartOfARunIsSavedInEachOfferedFormat()
        Using form As New FormMain()
            form.Show()
            Dim chart = DirectCast(form.Controls.Find("Chart1", True).Single(), Chart)
            Dim startStop = DirectCast(form.Controls.Find("btnStartStop", True).Single(), Button)
            form.Controls.Find("textBoxSampleFrequency", True).Single().Text = "1000"
            startStop.PerformClick()
            ' One 10 s deadline covers both waits: the first waits for points and the second for
            ' the button to read "Start" again.
            Dim deadline = DateTime.Now.AddSeconds(10)
            RunFormUntil(Function() chart.Series.Count > 0 AndAlso chart.Series(0).Points.Count > 0, deadline)
            startStop.PerformClick()
            RunFormUntil(Function() startStop.Text = "Start", deadline)
            Assert.Equal("Start", startStop.Text)
            ' The first point of series 0 is channel 0's input of 2.5 V.
            Assert.Equal(2.5, chart.Series(0).Points(0).YValues(0), 3)

            ' The Save dialog's filter index picks the format.
            Dim getImageFormat = GetType(FormMain).GetMethod("GetImageFormat", BindingFlags.Instance Or BindingFlags.NonPublic)
            ' These are the expected leading bytes of each file, in the order of filter indexes 1
            ' to 5. The shorter ones are matched as prefixes of the first four bytes.
            Dim signatures = {"89504E47", "47494638", "424D", "49492A00", "FFD8FF"}
            For filterIndex = 1 To 5
                Dim file = Path.Combine(Path.GetTempPath(), "aireadcontinuous-tests-chart")
                chart.SaveImage(file, CType(getImageFormat.Invoke(form, New Object() {filterIndex}), ChartImageFormat))
                ' BitConverter.ToString joins the bytes with dashes, which are removed before the
                ' comparison.
                Assert.StartsWith(signatures(filterIndex - 1), BitConverter.ToString(IO.File.ReadAllBytes(file), 0, 4).Replace("-", ""))
            Next
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub StopEndsAPendingStartTriggerWaitAtOnce()
        File.WriteAllText(_input, "ai 0 2.5" & vbLf)
        Using form As New FormMain()
            form.Show()
            DirectCast(form.Controls.Find("chkBoxTriggerStartRisingEdge0", True).Single(), CheckBox).Checked = True
            Dim startStop = DirectCast(form.Controls.Find("btnStartStop", True).Single(), Button)
            Dim status = form.Controls.Find("lblAcquisitionStatus", True).Single()
            startStop.PerformClick()
            RunFormUntil(Function() status.Text = "Waiting for start trigger...", DateTime.Now.AddSeconds(5))
            Assert.Equal("Waiting for start trigger...", status.Text)
            ' The second click must end the pending trigger wait within 2 s.
            startStop.PerformClick()
            RunFormUntil(Function() startStop.Text = "Start", DateTime.Now.AddSeconds(2))
            Assert.Equal("Start", startStop.Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ResetStopAndCloseAsTheFormDoes()
        Dim aiModule = ChosenModule()
        Assert.Equal(0UI, aiModule.ResetModule())
        ' A successful reset logs its board and module numbers, 0 and 7 as in the module's name.
        Assert.Equal("Reset board 0 module 7", _log.Last())
        ' Close while running: FormClosing stops the acquisition, FormClosed closes the driver.
        Acquire(aiModule, Sub() aiModule.StopAcquisition())
        ' After StopAcquisition the module must report that it is no longer busy.
        Assert.False(aiModule.ModuleIsBusy)
        _locator.CloseGalletecDriver()
        aiModule.ResetModule()
        ' With the driver closed, the reset fails and logs error 0x5.
        Assert.Equal("Function galletecResetModule returned Error number: 0x5", _log.Last())
    End Sub
End Class
