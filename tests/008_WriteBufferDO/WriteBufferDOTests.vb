Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports WriteBufferDO.CYNOTEC.Boards
Imports Xunit

''' <summary>
''' 008's jobs through ModuleLocator, DigitalModule and the value generators against the stand-in
''' board, whose DI port (module 0) reads what the DO module (1) outputs (`di do`).
''' </summary>
Public Class WriteBufferDOTests
    Implements IDisposable

    Private ReadOnly _log As New List(Of String)
    Private ReadOnly _locator As ModuleLocator

    Public Sub New()
        Dim input As String = Path.Combine(Path.GetTempPath(), "writebufferdo-tests-input.txt")
        File.WriteAllText(input, "di do" & vbLf)
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", input)
        ' The handler ignores which property changed and appends the locator's InfoText as it is
        ' when the event fires.
        _locator = New ModuleLocator(Sub(s As Object, e As PropertyChangedEventArgs) _log.Add(_locator.InfoText))
        _locator.InitModuleLocator()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _locator.Dispose()
    End Sub

    ''' <summary>
    ''' The module at index i of the list, configured at the frequency as Start does it.
    ''' </summary>
    Private Function Configured(i As Integer, frequency As Double) As DigitalModule
        Dim m As DigitalModule = _locator.DigitalModules(i)
        ' Only changes to ModuleInfoText are logged, so the module's other property changes leave
        ' _log empty.
        AddHandler m.PropertyChanged, Sub(s, e) If e.PropertyName = "ModuleInfoText" Then _log.Add(m.ModuleInfoText)
        ' The frequency is set before ConfigureModule so that the configuration uses it, in the
        ' same order Start uses.
        m.DesiredOutputFrequency = frequency
        Assert.True(m.ConfigureModule())
        Return m
    End Function

    Private Shared Function ReadDI(n As UInteger, frequency As Double) As UInteger()
        Dim actual As Double
        ' VB array bounds are inclusive, so an upper bound of n - 1 gives n elements.
        Dim values(CInt(n) - 1) As UInteger
        Dim returned As UInteger
        ' The DI module samples at the output frequency, so each value read lines up with one
        ' output step.
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_NONE, GalletecDriver.galletecSetFrequency(0, 0, frequency, actual))
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_NONE, GalletecDriver.galletecReadBuffer(0, 0, n, values, returned))
        Assert.Equal(n, returned)
        Return values
    End Function

    <Fact>
    Public Sub ScanListsTheDoAndDioModules()
        Assert.Equal({"GALLETEC-SB16, Board 0, Module 1, DO", "GALLETEC-SB16, Board 0, Module 2, DIO"},
                     _locator.DigitalModules.Select(Function(m) m.ModuleName))
        Assert.All(_locator.DigitalModules, Sub(m) Assert.Equal(16UI, m.PortWidthBits))
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub WriteBufferOutputsTheValuesRepeatedAtTheActualFrequencyThenEnds()
        Dim m = Configured(0, 99.9)
        ' 10 MHz / round(10 MHz / 99.9)
        Assert.Equal(10000000.0 / 100100, m.ActualOutputFrequency)
        m.NumberOfValues = 8
        m.RepeatBufferCount = 2
        ' With the flag True, the last value of the buffer is forced to 0: the count 0 to 7
        ' becomes 0 to 6 followed by 0.
        m.Values = New CountUpValueGenerator().GenerateValues(m.PortWidthBits, m.NumberOfValues, True)
        ' The expected wait is NumberOfValues periods: 8 × 0.01001 s = 0.08008 s.
        ' RepeatBufferCount is not part of it.
        Assert.Equal(8 * 100100 / 10000000.0, m.GetSecondsToWait(), 9)
        m.WriteBuffer()
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_NONE, m.GalletecError)
        Assert.Equal(8UI, m.NumberOfValuesWritten)
        Assert.True(m.GetModuleStatus())
        Dim once As UInteger() = {0, 1, 2, 3, 4, 5, 6, 0}
        ' Sixteen samples cover both passes of the 8-value buffer, because RepeatBufferCount is 2.
        Assert.Equal(once.Concat(once), ReadDI(16, m.ActualOutputFrequency))
        Thread.Sleep(50)
        ' After both passes, the status check reports the module idle.
        Assert.False(m.GetModuleStatus())
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub EachFrequencyEnteredSetsTheActualFrequencyAndOutputTimeBeforeStart()
        Dim m = _locator.DigitalModules(1)
        ' Before any configuration, the DIO module reports 1000 Hz.
        Assert.Equal(1000.0, m.ActualOutputFrequency)
        m.NumberOfValues = 16
        m.DesiredOutputFrequency = 99.9
        ' Setting the desired frequency alone recomputes the actual one, with no ConfigureModule
        ' call: the same divider as above gives 99.9001 Hz.
        Assert.Equal(10000000.0 / 100100, m.ActualOutputFrequency)
        Assert.Equal(16 * 100100 / 10000000.0, m.GetSecondsToWait(), 9)
    End Sub

    <Fact>
    Public Sub StopEndsTheOutputAndResetSetsTheDioBackToInput()
        Dim doModule = Configured(0, 1000)
        ' At 1000 Hz, 1000 passes of 8 values take 8 s, so the output is certainly still running
        ' when StopOutput is called.
        doModule.RepeatBufferCount = 1000
        doModule.Values = {1, 2, 3, 4, 5, 6, 7, 8}
        doModule.WriteBuffer()
        doModule.StopOutput()
        Assert.False(doModule.GetModuleStatus())
        Dim held As UInteger() = ReadDI(3, 1000)
        ' Equal first and third samples show the port holds one value after the stop.
        Assert.Equal(held(0), held(2))

        Dim dio = Configured(1, 1000)
        Dim direction As UInteger
        ' Configuring the DIO module switches its direction to output, which is the precondition
        ' for the write below.
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_NONE, GalletecDriver.galletecDIOGetDirection(0, 2, direction))
        Assert.Equal(GalletecConstants.GALLETEC_DIO_OUTPUT, direction)
        dio.Values = {&H8000UI}
        dio.WriteBuffer()
        ' The pause gives the single written value time to reach the port before it is read.
        Thread.Sleep(10)
        Dim port As UInteger
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_NONE, GalletecDriver.galletecReadSingle(0, 2, port))
        Assert.Equal(&H8000UI, port)
        dio.ResetModule()
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_NONE, GalletecDriver.galletecDIOGetDirection(0, 2, direction))
        Assert.Equal(GalletecConstants.GALLETEC_DIO_INPUT, direction)
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub EntriesOutsideTheModulesLimitsAreRefused()
        Dim m = _locator.DigitalModules(0)
        ' An empty string means the entry is valid. Both limits are inclusive: 100 kHz and 65536
        ' values pass, while anything above them, and any zero, is refused.
        Assert.Equal("", m.ValidateDesiredOutputFrequency(100000))
        Assert.Equal("The frequency must be above 0 Hz and at most 100kHz", m.ValidateDesiredOutputFrequency(100000.1))
        Assert.NotEmpty(m.ValidateDesiredOutputFrequency(0))
        Assert.Equal("", m.ValidateNumberOfValues(65536))
        Assert.Equal("The number of values must be from 1 to 65536", m.ValidateNumberOfValues(65537))
        Assert.NotEmpty(m.ValidateNumberOfValues(0))
        Assert.Equal("", m.ValidateRepeatBufferCount(1))
        Assert.NotEmpty(m.ValidateRepeatBufferCount(0))
    End Sub

    <Fact>
    Public Sub DriverErrorsAreLeftForTheLogAndEndThePolling()
        Dim m = Configured(0, 100)
        m.Values = {1, 2}
        m.WriteBuffer()
        m.WriteBuffer()
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_MODULE_BUSY, m.GalletecError)
        ' Disposing the locator closes the driver, so the status call fails and logs the only
        ' expected line.
        _locator.Dispose()
        Assert.False(m.GetModuleStatus())
        Assert.Equal({"Function galletecWriteContinuousStatus returned Error number &H5"}, _log)
    End Sub

    <Fact>
    Public Sub GeneratorsFillTheBufferForThePortWidth()
        ' A width of 2 bits counts 0 to 3 and wraps to 0; the True flag sets the last of the 6
        ' values to 0.
        Assert.Equal(New UInteger() {0, 1, 2, 3, 0, 0}, New CountUpValueGenerator().GenerateValues(2, 6, True))
        ' A width of 4 shifts a single bit through 1, 2, 4, 8 and starts again at 1.
        Assert.Equal(New UInteger() {1, 2, 4, 8, 1, 2}, New BitShiftLeftValueGenerator().GenerateValues(4, 6, False))
        Assert.Equal(New UInteger() {8, 4, 2, 1, 2, 1}, New BitShiftRightValueGenerator().GenerateValues(4, 6, False))
    End Sub

    <Fact>
    Public Sub RandomValuesStayWithinThePortWidth()
        Dim values = New RandomValueGenerator().GenerateValues(4, 1000, True)
        Assert.Equal(1000, values.Length)
        Assert.All(values, Sub(v) Assert.InRange(v, 0UI, 15UI))
        ' More than 8 distinct values among 1000 shows the values are spread over the 16 possible
        ' ones.
        Assert.True(values.Distinct().Count() > 8)
        ' The True flag forces the last value to 0, as with the count-up generator.
        Assert.Equal(0UI, values(999))
    End Sub
End Class
