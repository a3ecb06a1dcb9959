Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Counter8254.CYNOTEC.Boards
Imports Xunit

''' <summary>
''' 006's jobs through its own form against the stand-in board (three counters of one 8254,
''' modules 3 to 5), whose external counter clock is the 1000 Hz set in the input file here.
''' The form's buttons are clicked as a user clicks them. Opens forms: run under xvfb-run.
''' </summary>
Public Class Counter8254Tests
    Implements IDisposable

    Private ReadOnly _form As New FormMain()

    Public Sub New()
        Dim input = Path.Combine(Path.GetTempPath(), "counter8254-tests-input.txt")
        File.WriteAllText(input, "counter clock 1000" & vbLf)
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", input)
        _form.Show()
        ' A fixed 200 ms pump, not a condition, gives the form's load and timers time to settle
        ' before the tests begin.
        Pump(200)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing runs the form's own FormClosing, which stops the timers and closes the driver.
        If Not _form.IsDisposed Then _form.Close()
        _form.Dispose()
    End Sub

    ''' <summary>
    ''' Pumps messages for a fixed span and ignores any state. Stopwatch is used because it is
    ''' monotonic and unaffected by changes to the system clock.
    ''' </summary>
    Private Shared Sub Pump(milliseconds As Integer)
        Dim watch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub

    Private Function Find(Of T As Control)(name As String) As T
        Return DirectCast(_form.Controls.Find(name, True)(0), T)
    End Function

    Private Sub Click(name As String)
        Find(Of Button)(name).PerformClick()
        Application.DoEvents()
    End Sub

    Private Function Log() As String
        Return Find(Of TextBox)("textBoxInfo").Text
    End Function

    Private Function CounterValue() As String
        Return Find(Of TextBox)("txtBoxCtrValue0").Text
    End Function

    ''' <summary>
    ''' Clock source index 0 is the "External" entry, the 1000 Hz input. The start value is entered
    ''' as text, so the test can also enter values the counter cannot hold, such as 70000. Nothing
    ''' reaches the counter until btnSetConfig0 or btnReadInInterval0 applies it.
    ''' </summary>
    Private Sub SetCounter0(modeIndex As Integer, startValue As String)
        Find(Of ComboBox)("coBoxMode0").SelectedIndex = modeIndex
        Find(Of ComboBox)("coBoxClkSource0").SelectedIndex = 0
        Find(Of ComboBox)("coBoxCntrStartValue0").Text = startValue
    End Sub

    <Fact>
    Public Sub ScanFillsTheListAndTheThreeCounterPanels()
        Assert.Equal({"GALLETEC-SB16, Board 0, Modules 3, 4, 5"}, Find(Of ComboBox)("coBoxCounters").Items.Cast(Of String)())
        For i = 0 To 2
            Assert.Equal($" Module {i + 3} ", Find(Of GroupBox)($"grpBoxCounter{i}").Text)
            Assert.Equal("65535", Find(Of ComboBox)($"coBoxCntrStartValue{i}").Text)
            Assert.Equal(0, Find(Of ComboBox)($"coBoxMode{i}").SelectedIndex)
            Assert.Equal({"External", "Internal 10 MHz"},
                         Find(Of ComboBox)($"coBoxClkSource{i}").Items.Cast(Of Object).Select(Function(item) item.ToString()))
            Assert.True(Find(Of Button)($"btnRead{i}").Enabled)
        Next
        Assert.Equal("", Log())
    End Sub

    <Fact>
    Public Sub SetConfigAndReadGiveTheCountOfTheChosenMode()
        SetCounter0(2, "1000")
        Click("btnSetConfig0")
        Assert.Contains("Configure module 3, Counter mode: Mode 2: Asymmetric divider, Start value: 1000", Log())
        ' At 1000 Hz, 300 ms is about 300 clock edges, enough for the counter to run before it is
        ' read.
        Pump(300)
        Click("btnRead0")
        ' Mode 2 reloads at the start value: the count stays within 1..1000 at any time.
        Assert.InRange(CInt(CounterValue()), 1, 1000)
        Assert.Contains("Read single value from module 3", Log())
    End Sub

    <Fact>
    Public Sub ReadInIntervalCountsDownUntilStop()
        ' Mode 0 counts down from 65535, so every clock edge lowers the value by one.
        SetCounter0(0, "65535")
        Click("btnReadInInterval0")
        Assert.False(Find(Of Button)("btnReadInInterval0").Enabled)
        Pump(350)
        Dim first = CInt(CounterValue())
        Pump(350)
        Dim second = CInt(CounterValue())
        ' After about 350 ms at 1000 Hz, roughly 350 counts are gone: 65535 - 350 = 65185. The
        ' window of 200 to 700 allows for timer and pump latency.
        Assert.InRange(first, 65535 - 700, 65535 - 200)
        ' The second 350 ms pump should take about another 350 counts; 200 to 500 allows for
        ' jitter in when each interval read lands.
        Assert.InRange(first - second, 200, 500)
        Click("btnStop0")
        Pump(300)
        ' After Stop, the text box is no longer refreshed, so 300 ms later it still shows the
        ' second reading.
        Assert.Equal(second, CInt(CounterValue()))
        Assert.True(Find(Of Button)("btnReadInInterval0").Enabled)
        Assert.Contains("Start interval reading from module 3", Log())
        Assert.Contains("Stop interval reading from module 3", Log())
    End Sub

    <Fact>
    Public Sub AStartValueTheCounterCannotHoldIsLoggedAndNoIntervalReadingStarts()
        ' 70000 is above 65535, the largest 16-bit start value.
        SetCounter0(0, "70000")
        Click("btnReadInInterval0")
        Assert.Contains("Error on counter module 3, Error &H00000002", Log())
        Assert.DoesNotContain("Start interval reading", Log())
        ' After the error, the interval button stays enabled and no start is logged, so the
        ' failure ends the attempt before any interval reading begins.
        Assert.True(Find(Of Button)("btnReadInInterval0").Enabled)
    End Sub

    <Fact>
    Public Sub ResetClearLogAndCloseClosesTheDriver()
        SetCounter0(0, "65535")
        Click("btnSetConfig0")
        ' Configuring first means the reset has a set-up counter to clear, and the read after it
        ' shows the reset took effect.
        Click("btnReset0")
        Assert.Contains("Reset module 3", Log())
        ' An unconfigured counter reads 0.
        Click("btnRead0")
        Assert.Equal("0", CounterValue())
        Click("btnClear")
        Assert.Equal("", Log())
        Click("btnClose")
        Dim boards As UInteger
        ' The out value is unused; NOT_OPEN from the driver shows that btnClose closed it.
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_NOT_OPEN, GalletecDriver.galletecGetNumberOfBoards(boards))
    End Sub
End Class
