Imports System.IO
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports Xunit

''' <summary>
''' 002's jobs against the stand-in board, whose AI channels read the voltages of the file written
''' here: through the classes in the form's order, and the Read through FormMain (needs a display:
''' xvfb-run -a). One class, as every test shares the board.
''' </summary>
Public Class AIReadBufferTests
    Implements IDisposable

    ''' <summary>
    ''' Filled by the locator's scan in the constructor; every test works on element 0, and the
    ''' first test asserts that the scan finds exactly one module.
    ''' </summary>
    Private ReadOnly _modules As New List(Of AnalogInputModule)
    ''' <summary>
    ''' Collects each info text from the locator and from handlers the tests attach, so a test can
    ''' assert that nothing was logged or check the last line.
    ''' </summary>
    Private ReadOnly _log As New List(Of String)
    Private ReadOnly _locator As ModuleLocator

    Public Sub New()
        Dim input = Path.Combine(Path.GetTempPath(), "aireadbuffer-tests-input.txt")
        ' The input file must exist and GALLETEC_INPUT must point to it before FindGalletecModules
        ' runs: channel 0 reads 2.5 V, channel 1 reads -1.25 V and channel 2 reads 7 V.
        File.WriteAllText(input, "ai 0 2.5" & vbLf & "ai 1 -1.25" & vbLf & "ai 2 7" & vbLf)
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", input)
        _locator = New ModuleLocator(_modules, Sub(s, e) _log.Add(e.InfoText))
        _locator.FindGalletecModules()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit creates a new instance of the class for each test, so each test scans afresh and
        ' closes the driver when it ends.
        _locator.CloseGalletecDriver()
    End Sub

    ''' <summary>Channel 0 at ±10 V and channel 1 at ±5 V, configured as Read does.</summary>
    Private Function Configure(frequency As Double, numberOfFrames As UInteger) As AnalogInputModule
        ' The steps follow the form's order: channel settings, then UpdateChannelList, then
        ' frequency and frame count, and only then ConfigureModule. Ranges(0) is ±10 V and
        ' Ranges(1) is ±5 V, as the scan test shows.
        Dim aiModule = _modules(0)
        AddHandler aiModule.InfoTextChanged, Sub(s, e) _log.Add(e.InfoText)
        aiModule.AddChannelSetting(0, aiModule.Ranges(0))
        aiModule.AddChannelSetting(1, aiModule.Ranges(1))
        aiModule.UpdateChannelList()
        aiModule.DesiredSampleFrequency = frequency
        aiModule.NumberOfFrames = numberOfFrames
        aiModule.ConfigureModule()
        Return aiModule
    End Function

    <Fact>
    Public Sub ScanListsTheModuleWithItsRangesAndDefaults()
        Dim aiModule = Assert.Single(_modules)
        Assert.Equal("GALLETEC-SB16, Board 0, Module 7, 8 Channels, 4 Ranges, max. 200kHz", aiModule.ModuleName)
        Assert.Equal({"0: -10V...10V", "1: -5V...5V", "2: -1V...1V", "3: 0V...10V"}, aiModule.Ranges.Select(Function(r) r.RangeText))
        ' The defaults after the scan are a desired rate of 200000 Hz and 50 frames.
        Assert.Equal({200000.0, 50.0}, {aiModule.DesiredSampleFrequency, aiModule.NumberOfFrames})
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub ChannelsFrequencyAndFramesGiveTheActualRateAndTimeToWait()
        Dim aiModule = Configure(1000, 500)
        ' The worked case: 1000 Hz gives a sample time of 1 ms, and 500 frames × 1 ms gives a wait
        ' of 500 ms.
        Assert.Equal(1000.0, aiModule.ActualSampleFrequency)
        Assert.Equal("1ms", GalletecCommon.FormatSampleTime(aiModule.SampleTime))
        Assert.Equal("500ms", GalletecCommon.FormatTimeToWait(aiModule.GetSecondsToWait()))
    End Sub

    <Fact>
    Public Sub ReadInTheFormChartsEachChannelInItsRange()
        Using form As New FormMain()
            form.Show()
            Dim channels = DirectCast(form.Controls.Find("lvChannelList", True).Single(), ListView)
            channels.Items(2).Checked = True
            ' Channel 2 is checked and given the ±5 V range through its Tag. The chart assertions
            ' below expect three series, in channel order 0, 1, 2.
            channels.Items(2).Tag = _modules(0).Ranges(1)
            form.Controls.Find("textBoxSampleFrequency", True).Single().Text = "1000"
            form.Controls.Find("textBoxNumberOfFrames", True).Single().Text = "20"
            Dim framesRead = form.Controls.Find("textBoxFramesRead", True).Single()
            DirectCast(form.Controls.Find("btnRead", True).Single(), Button).PerformClick()
            ' 20 frames at 1000 Hz make 20 ms. The form shows this as soon as the click returns,
            ' before the read ends.
            Assert.Equal("20ms", form.Controls.Find("textBoxTimeToWait", True).Single().Text)
            ' The read runs off the UI thread; its end comes back through the message loop.
            Dim deadline = DateTime.Now.AddSeconds(5)
            ' DoEvents pumps the message loop so the form can handle the read's end. The loop
            ' stops when the frames-read box gets text or after 5 s.
            While framesRead.Text = String.Empty AndAlso DateTime.Now < deadline
                Application.DoEvents()
            End While
            Assert.Equal("20", framesRead.Text)
            Dim chart = DirectCast(form.Controls.Find("Chart1", True).Single(), Chart)
            ' 7 V at channel 2 is past the end of its ±5 V range.
            Assert.Equal({2.5, -1.25, 5.0}, chart.Series.Select(Function(s) Math.Round(s.Points(19).YValues(0), 3)))
            ' Each of the three series holds all 20 frames.
            Assert.Equal({20, 20, 20}, chart.Series.Select(Function(s) s.Points.Count))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub BadEntriesAreRefused()
        Dim aiModule = _modules(0)
        aiModule.UpdateChannelList()
        ' With no channel settings, ConfigureModule throws before any driver call. AddressOf
        ' passes the method as the action that Assert.Throws runs.
        Assert.Equal("Please select channels in the channel list.", Assert.Throws(Of ApplicationException)(AddressOf aiModule.ConfigureModule).Message)
        aiModule.AddChannelSetting(0, aiModule.Ranges(0))
        aiModule.UpdateChannelList()
        aiModule.DesiredSampleFrequency = 0
        Assert.Equal("Please enter a valid sample frequency.", Assert.Throws(Of ApplicationException)(AddressOf aiModule.ConfigureModule).Message)
        ' A channel list the driver refuses stops the read before it runs at a rate never set.
        aiModule.ChannelSettings.Clear()
        ' This range is built here rather than taken from the module's Ranges, so the driver
        ' refuses the channel list.
        aiModule.AddChannelSetting(0, New AnalogRange(7, 0, 0, 65535, -10, 10))
        aiModule.UpdateChannelList()
        aiModule.DesiredSampleFrequency = 1000
        Assert.StartsWith("Function galletecAISetChannelListAndFrequency returned Error number: 0x",
                          Assert.Throws(Of ApplicationException)(AddressOf aiModule.ConfigureModule).Message)
    End Sub

    <Fact>
    Public Sub StopEndsARunningReadThenResetAndClose()
        ' 5000 frames at 1 kHz take 5 s, so the read is still running after the 300 ms sleep.
        Dim aiModule = Configure(1000, 5000)
        Dim read = Task.Run(AddressOf aiModule.ReadFramesFromModule)
        Threading.Thread.Sleep(300)
        Assert.Equal(0UI, aiModule.StopAcquisition())
        Assert.True(read.Wait(2000))
        ' A stopped read returns only part of the buffer: at least 1 frame and fewer than all
        ' 5000.
        Assert.InRange(aiModule.NumberOfFramesRead, 1UI, 4999UI)
        Assert.Equal(0UI, aiModule.GalletecError)
        ' Frames interleave the two configured channels, so index 1 is channel 1's first value,
        ' -1.25 V.
        Assert.Equal(-1.25, aiModule.PhysicalFrames(1), 3)
        Assert.Equal(0UI, aiModule.Reset())
        _locator.CloseGalletecDriver()
        ' Once the driver is closed, Reset returns NOT_OPEN, and the module logs that code as 0x5.
        Assert.Equal(AIReadBuffer.CYNOTEC.Boards.GalletecErrors.GALLETEC_ERROR_NOT_OPEN, aiModule.Reset())
        Assert.Equal("Function galletecResetModule returned Error number: 0x5", _log.Last())
    End Sub
End Class
