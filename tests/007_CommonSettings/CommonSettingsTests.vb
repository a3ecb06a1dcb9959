Imports Xunit

''' <summary>
''' 007's jobs through its own classes against the stand-in board, which keeps what each Set
''' writes and reports it back.
''' </summary>
Public Class CommonSettingsTests
    Implements IDisposable

    ''' <summary>
    ''' The locator fills these lists and collects its messages through the handler below; the tests
    ''' read the lists only after InitModuleLocator.
    ''' </summary>
    Private ReadOnly _aiModules As New List(Of AnalogModule)
    Private ReadOnly _diModules As New List(Of DigitalInputModule)
    Private ReadOnly _boards As New List(Of Board)
    Private ReadOnly _log As New List(Of String)
    Private ReadOnly _locator As ModuleLocator

    Public Sub New()
        ' Every info message the locator raises goes into _log, so an empty _log at the end of a
        ' test means no call reported an error.
        _locator = New ModuleLocator(_aiModules, _diModules, _boards, Sub(s, e) _log.Add(e.InfoText))
        _locator.InitModuleLocator()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each test gets its own instance and closes the driver here.
        _locator.CloseGalletecDriver()
    End Sub

    <Fact>
    Public Sub TTLVoltageOfTheBoardIsSetAndReadBack()
        ' Assert.Single returns the only element and fails when the count is not exactly one.
        Dim board = Assert.Single(_boards)
        Assert.Equal("GALLETEC-SB16, Board 0", board.BoardName)
        ' The keys are expected in this order, low before high.
        Assert.Equal({CommonSettings.CYNOTEC.Boards.GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_LOW, CommonSettings.CYNOTEC.Boards.GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_HIGH}, board.VoltageLevels.Select(Function(p) p.Key))
        Dim voltage As UInteger
        ' High is set first and low last, so each readback must differ from the value the step
        ' before it set, and a Set that wrote nothing would show up.
        For Each level In {CommonSettings.CYNOTEC.Boards.GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_HIGH, CommonSettings.CYNOTEC.Boards.GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_LOW}
            Assert.True(board.SetTTLVoltage(level))
            Assert.True(board.GetTTLVoltage(voltage))
            Assert.Equal(level, voltage)
        Next
        Assert.True(board.Reset())
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub CalibrationOfEachAnalogModuleIsSelectedAndReadBack()
        Assert.Equal({"GALLETEC-SB16, Board 0, Module 7, AI", "GALLETEC-SB16, Board 0, Module 8, AO"},
                     _aiModules.Select(Function(m) m.ModuleName))
        Dim calibration As UInteger
        ' Despite the list's name, it holds both the AI and the AO module, and each one gets the
        ' same round trip.
        For Each analogModule In _aiModules
            Assert.True(analogModule.SetSelectedCalibration(CommonSettings.CYNOTEC.Boards.GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_USER))
            Assert.True(analogModule.GetSelectedCalibration(calibration))
            Assert.Equal("User", GalletecCommon.GetAdjustmentText(calibration))
            Assert.True(analogModule.SetSelectedCalibration(CommonSettings.CYNOTEC.Boards.GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_FACTORY))
            Assert.True(analogModule.GetSelectedCalibration(calibration))
            Assert.Equal("Factory", GalletecCommon.GetAdjustmentText(calibration))
            Assert.True(analogModule.Reset())
        Next
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub FilterOfTheDigitalInputModuleIsSetAndReadBack()
        Dim diModule = Assert.Single(_diModules)
        Assert.Equal("GALLETEC-SB16, Board 0, Module 0, DI", diModule.ModuleName)
        ' The filter times are picoseconds, as the driver function names show: 1 µs, 10 µs, 100 µs
        ' and 1 ms.
        Assert.Equal({1000000UL, 10000000UL, 100000000UL, 1000000000UL}, diModule.FilterTimes)
        Dim filter As ULong
        ' Index 2 (100 µs) is set first and then index 0 (1 µs), so the second readback must
        ' differ from the first.
        For Each filterTime In {diModule.FilterTimes(2), diModule.FilterTimes(0)}
            Assert.True(diModule.SetDigitalFilter(filterTime))
            Assert.True(diModule.GetDigitalFilter(filter))
            Assert.Equal(filterTime, filter)
        Next
        Assert.True(diModule.Reset())
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub DriverErrorsAreLoggedAndCloseClosesTheDriver()
        Dim diModule = _diModules(0)
        AddHandler diModule.InfoTextChanged, Sub(s, e) _log.Add(e.InfoText)
        ' 5 µs is none of the module's filter times.
        Assert.False(diModule.SetDigitalFilter(5000000UL))
        ' Closing the driver first makes the following Get fail with the not-open error code, the
        ' second logged line.
        _locator.CloseGalletecDriver()
        Dim filter As ULong
        Assert.False(diModule.GetDigitalFilter(filter))
        Assert.Equal({"Function galletecDIOSetFilterPicoseconds returned Error number: &H2",
                      "Function galletecDIOGetFilterPicoseconds returned Error number: &H5"}, _log)
    End Sub
End Class
