Imports System.IO
Imports AOSingle.CYNOTEC.Boards
Imports Xunit

''' <summary>
''' 009's jobs through MainViewModel as the window's bindings use it, down to AoModule, AoRange,
''' ModuleLocator and the stand-in board, whose AI channel 0 (module 7) reads the AO's output.
''' </summary>
Public Class AOSingleTests
    Implements IDisposable

    Private ReadOnly _viewModel As MainViewModel

    Public Sub New()
        Dim input = Path.Combine(Path.GetTempPath(), "aosingle-tests-input.txt")
        File.WriteAllText(input, "ai 0 ao" & vbLf)
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", input)
        _viewModel = New MainViewModel()
        ' Selecting the module also selects its range, which later tests read through
        ' SelectedAoRange.
        _viewModel.SelectedModule = _viewModel.AoModules(0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' OnWindowClosed closes the driver, as closing the window does; the last test calls it
        ' once more here.
        _viewModel.OnWindowClosed(Nothing, EventArgs.Empty)
    End Sub

    Private Shared Function ReadBackVolts() As Double
        Dim digital As UInteger
        ' The channel and range are selected again before each read, so every read-back samples AI
        ' channel 0.
        Assert.Equal(0UI, GalletecDriver.galletecAISetChannelAndRange(0, 7, 0, 0))
        Assert.Equal(0UI, GalletecDriver.galletecReadSingle(0, 7, digital))
        ' The read-back maps 0 to 65535 linearly onto -10 V to +10 V. For example, 40959 × 20 /
        ' 65535 - 10 ≈ 2.4999, which equals 2.5 at 3 decimals.
        Return digital * 20 / 65535.0 - 10
    End Function

    Private Function LastLogLine() As String
        Dim line = _viewModel.InfoText.Split({Environment.NewLine}, StringSplitOptions.None).Last()
        ' The bracketed prefix up to and including "] " is cut off. If a line has no "] ", IndexOf
        ' returns -1 and only the first character is dropped.
        Return line.Substring(line.IndexOf("] ") + 2)
    End Function

    <Fact>
    Public Sub ScanListsTheAoModuleAndSelectsItsOnlyRange()
        Dim aoModule = Assert.Single(_viewModel.AoModules)
        Assert.Equal("GALLETEC-SB16, Board 0, Module 8, 1 Range", aoModule.ToString())
        Assert.Equal("-10V...10V", _viewModel.SelectedAoRange.ToString())
        Assert.Equal("V", _viewModel.UnitSymbol)
        Assert.True(_viewModel.IsEnabled)
        Assert.Equal("", _viewModel.InfoText)
    End Sub

    <Fact>
    Public Sub EnteredValuesAreConvertedAndWriteOutputsThem()
        _viewModel.PhysicalValueText = "2.5"
        ' (2.5 + 10) / 20 × 65535 = 40959.375, giving 40959; the physical text stays as it was
        ' entered.
        Assert.Equal("40959", _viewModel.DigitalValueText)
        Assert.Equal("2.5", _viewModel.PhysicalValueText)
        _viewModel.WriteValueCommand.Execute(Nothing)
        Assert.Equal(2.5, ReadBackVolts(), 3)
        Assert.Equal("Write to board 0, module 8, value digital: 40959, physical: 2.5V", LastLogLine())

        _viewModel.DigitalValueText = "0"
        ' The converse direction: digital 0 is the range's low end, -10 V.
        Assert.Equal("-10", _viewModel.PhysicalValueText)
        _viewModel.WriteValueCommand.Execute(Nothing)
        Assert.Equal(-10.0, ReadBackVolts(), 3)
        ' After a successful write, the range's current digital value follows the written value.
        Assert.Equal(0UI, _viewModel.SelectedAoRange.CurrentDigitalValue)
    End Sub

    <Fact>
    Public Sub AnEntryOutsideTheRangeIsRefusedAndBlocksWrite()
        _viewModel.PhysicalValueText = "10.5"
        ' Item returns the validation message for a property name; while PhysicalValueText is in
        ' error, the write command cannot execute.
        Assert.Equal("The value must be between -10 and 10", _viewModel.Item(NameOf(MainViewModel.PhysicalValueText)))
        Assert.False(_viewModel.WriteValueCommand.CanExecute(Nothing))
        _viewModel.DigitalValueText = "65536"
        Assert.Equal("The value must be between 0 and 65535", _viewModel.Item(NameOf(MainViewModel.DigitalValueText)))
        _viewModel.PhysicalValueText = "x"
        Assert.Equal("The entered text ""x"" is not a valid number", _viewModel.Item(NameOf(MainViewModel.PhysicalValueText)))

        _viewModel.DigitalValueText = "100"
        ' A valid digital entry also clears the physical field's error, because both fields are
        ' rewritten from one value.
        Assert.Null(_viewModel.Item(NameOf(MainViewModel.PhysicalValueText)))
        Assert.True(_viewModel.WriteValueCommand.CanExecute(Nothing))
    End Sub

    <Fact>
    Public Sub ResetSetsTheOutputTo0AndClearEmptiesTheLog()
        _viewModel.PhysicalValueText = "-4"
        _viewModel.WriteValueCommand.Execute(Nothing)
        Assert.Equal(-4.0, ReadBackVolts(), 3)

        _viewModel.ResetModuleCommand.Execute(Nothing)
        Assert.Equal(0.0, ReadBackVolts(), 3)
        Assert.Equal("0", _viewModel.PhysicalValueText)
        ' 0 V is 32768, and 32768 × 20 / 65535 - 10 ≈ 0.00015 V reads back as 0 at 3 decimals.
        Assert.Equal("32768", _viewModel.DigitalValueText)
        Assert.Equal("Reset board 0, module 8", LastLogLine())

        _viewModel.ClearInfoTextCommand.Execute(Nothing)
        Assert.Equal("", _viewModel.InfoText)
    End Sub

    <Fact>
    Public Sub AfterCloseTheDriverIsClosedAndAWriteFailureIsLogged()
        _viewModel.PhysicalValueText = "1"
        ' The driver is closed before the write, so the write fails with error code 0x5.
        _viewModel.OnWindowClosed(Nothing, EventArgs.Empty)
        _viewModel.WriteValueCommand.Execute(Nothing)
        Assert.Equal("Board 0, module 8: function galletecWriteSingle returned error number 0x5", LastLogLine())
        ' The failed write leaves CurrentDigitalValue at 32768 and does not take the entered 1 V
        ' (36044).
        Assert.Equal(32768UI, _viewModel.SelectedAoRange.CurrentDigitalValue)
    End Sub

    <Fact>
    Public Sub ARangeWithoutZeroStartsAtItsLowEnd()
        ' Digital 0 to 4095 maps onto 4 mA to 20 mA, with the limits given in amperes.
        Dim range As New AoRange(0, 0, 4095, GalletecConstants.GALLETEC_PHYSICAL_UNIT_AMPERE, 0.004, 0.02)
        Assert.Equal("4mA...20mA", range.ToString())
        ' Zero lies outside this range, so the current value starts at its low end, digital 0 (4
        ' mA).
        Assert.Equal(0UI, range.CurrentDigitalValue)
        Assert.Equal(4095UI, range.PhysicalToDigital(0.02))
        ' 0.004 + 2048 / 4095 × 0.016 ≈ 0.012002 A, which equals 0.012 at 5 decimals.
        Assert.Equal(0.012, range.DigitalToPhysical(2048), 5)
    End Sub
End Class
