Imports System.IO
Imports Xunit

''' <summary>
''' 012's jobs through its own classes against the stand-in board, whose AI channels read the
''' voltages of the input file written here.
''' </summary>
Public Class AISingleTests
    Implements IDisposable

    ''' <summary>
    ''' FindGalletecModules fills this list with the analog input modules found by the scan, and the
    ''' tests take the first one.
    ''' </summary>
    Private ReadOnly _modules As New List(Of AnalogInputModule)
    Private ReadOnly _log As New List(Of String)
    Private ReadOnly _locator As ModuleLocator

    Public Sub New()
        Dim input = Path.Combine(Path.GetTempPath(), "aisingle-tests-input.txt")
        ' Only channels 0 and 1 are given voltages: 2.5 V and -1.25 V.
        File.WriteAllText(input, "ai 0 2.5" & vbLf & "ai 1 -1.25" & vbLf)
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", input)
        ' The locator's messages arrive as e.InfoText, so an empty _log means the scan reported no
        ' error.
        _locator = New ModuleLocator(_modules, Sub(s, e) _log.Add(e.InfoText))
        _locator.FindGalletecModules()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each test makes its own locator, so each test also closes the driver when it ends.
        _locator.CloseGalletecDriver()
    End Sub

    ''' <summary>
    ''' Both driver calls must return 0; the raw reading is converted through SelectedRange, which
    ''' is the range just chosen by SetChannelAndRange.
    ''' </summary>
    Private Function ReadVolts(aiModule As AnalogInputModule, channel As UInteger, range As UInteger) As Double
        Assert.Equal(0UI, aiModule.SetChannelAndRange(channel, range))
        Dim digital As UInteger
        Assert.Equal(0UI, aiModule.ReadSingle(digital))
        Return aiModule.SelectedRange.DigitalToPhysical(digital)
    End Function

    <Fact>
    Public Sub ScanListsTheAnalogInputModule()
        Dim aiModule = Assert.Single(_modules)
        Assert.Equal("GALLETEC-SB16, Board 0, Module 7, 8 Channels", aiModule.ModuleName)
        Assert.Equal("-10V...10V", aiModule.GetRange(0).RangeText)
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub ReadValueGivesEachChannelsVoltageInTheChosenRange()
        Dim aiModule = _modules(0)
        ' Range 0 is -10V...10V, as the scan test shows, so both voltages come back unchanged to
        ' three places.
        Assert.Equal(2.5, ReadVolts(aiModule, 0, 0), 3)
        Assert.Equal(-1.25, ReadVolts(aiModule, 1, 1), 3)
        Assert.Equal("V", aiModule.SelectedRange.UnitSymbol)
        ' 2.5 V is past the end of the ±1 V range: the reading clips at 1 V.
        Assert.Equal(1.0, ReadVolts(aiModule, 0, 2), 3)
    End Sub

    <Fact>
    Public Sub ResetIsLoggedAndTheNextReadConfiguresTheChannelAgain()
        Dim aiModule = _modules(0)
        ' The handler is added after the scan, so _log holds only this test's messages.
        AddHandler aiModule.InfoTextChanged, Sub(s, e) _log.Add(e.InfoText)
        ReadVolts(aiModule, 0, 0)
        Assert.Equal(0UI, aiModule.Reset())
        ReadVolts(aiModule, 0, 0)
        ' The configure message appears a second time after the reset entry, because after a reset
        ' the next ReadVolts configures channel 0 again.
        Assert.Equal({"Board 0, module 7, channel 0, range -10V...10V configured",
                      "Reset board 0 module 7",
                      "Board 0, module 7, channel 0, range -10V...10V configured"}, _log)
    End Sub

    <Fact>
    Public Sub AFailedDriverCallIsReportedAndNotCached()
        Dim aiModule = _modules(0)
        AddHandler aiModule.InfoTextChanged, Sub(s, e) _log.Add(e.InfoText)
        ' Channel 8 is past the module's 8 channels, numbered 0 to 7; the code &H11 is returned
        ' and logged in hexadecimal with a 0x prefix.
        Assert.Equal(&H11UI, aiModule.SetChannelAndRange(8, 0))
        Assert.Equal("Function galletecAISetChannelAndRange returned Error number: 0x11", Assert.Single(_log))
        ' ChannelIndex is still UInteger.MaxValue, so the refused channel 8 was not kept.
        Assert.Equal(UInteger.MaxValue, aiModule.ChannelIndex)
    End Sub
End Class
