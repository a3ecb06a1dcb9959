Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' 013's jobs through its view models, IrqModule and ModuleLocator, joined as the window joins
''' them, against the stand-in board, whose DI bits, port status and external lines change over
''' time as the input file written here says.
''' </summary>
Public Class InterruptTests
    Implements IDisposable

    ''' <summary>
    ''' Each test rewrites this one file through Start before it builds the view model.
    ''' </summary>
    Private ReadOnly _input As String = Path.Combine(Path.GetTempPath(), "interrupt-tests-input.txt")
    ''' <summary>
    ''' _vm stays Nothing until Start runs; ClosingDisablesTheEnabledIrq sets it back to Nothing so
    ''' that Dispose skips it.
    ''' </summary>
    Private _vm As MainViewModel

    Private Sub Start(input As String, moduleIndex As UInteger)
        ' Without a synchronization context the IRQ events come on the driver's threads, in order,
        ' and all of them have come once the disable returns.
        SynchronizationContext.SetSynchronizationContext(Nothing)
        ' The file and the variable are written before MainViewModel is made, because IrqModules
        ' is filled when the view model is built.
        File.WriteAllText(_input, input & vbLf)
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", _input)
        _vm = New MainViewModel()
        ' Single fails the test if the scan found no module with this index, or more than one.
        _vm.SelectedModule = _vm.IrqModules.Single(Function(m) m.ModuleIndex = moduleIndex)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _vm?.Dispose()
    End Sub

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        ' SpinUntil checks the condition again and again for up to 3000 ms; a false result fails
        ' the test with "timed out".
        Assert.True(SpinWait.SpinUntil(condition, 3000), "timed out")
    End Sub

    ''' <summary>
    ''' The same command enables and disables; checking CanExecute first makes a test fail right at
    ''' the toggle when its inputs block the command.
    ''' </summary>
    Private Sub EnableOrDisable()
        Assert.True(_vm.EnableDisableIrqCommand.CanExecute(Nothing))
        _vm.EnableDisableIrqCommand.Execute(Nothing)
    End Sub

    <Fact>
    Public Sub ScanListsTheIrqModulesAndChoosingOneOpensItsFirstTab()
        Start("", 6)
        ' The scan finds exactly two IRQ modules, with indexes 0 and 6.
        Assert.Equal({0UI, 6UI}, _vm.IrqModules.Select(Function(m) m.ModuleIndex))
        Assert.Equal("External interrupt lines 0 and 1", _vm.IrqDescription)
        ' Module 6 opens tab 3 with one edge item for each of its two external lines; switching to
        ' module 0 opens tab 0 with 16 bit items.
        Assert.Equal(3, _vm.SelectedTabItemIndex)
        Assert.Equal(2, _vm.ExternalIrqViewModel.EdgeItems.Count)
        _vm.SelectedModule = _vm.IrqModules(0)
        Assert.Equal(0, _vm.SelectedTabItemIndex)
        Assert.Equal(16, _vm.BitChangeViewModel.EdgeItems.Count)
        Assert.Equal("", _vm.InfoText)
    End Sub

    <Fact>
    Public Sub BitChangeIrqsComeThroughTheCallbackUntilDisabled()
        ' The DI value changes over time, and a rising edge on bit 0 is the only IRQ source turned
        ' on.
        Start("di 0 1 every 0.05", 0)
        _vm.BitChangeViewModel.EdgeItems(0).BitRisingEdge = True
        EnableOrDisable()
        Assert.Equal("Disable IRQ", _vm.EnableButtonContent)
        ' While the IRQ is enabled, the button reads "Disable IRQ" and no other module can be
        ' chosen.
        Assert.False(_vm.IsModuleSelectable)
        WaitFor(Function() _vm.StatusIrqCount >= 2UI)
        EnableOrDisable()
        ' The count is read after the disable, when every event has already arrived, so it must
        ' not change during the 200 ms pause that follows.
        Dim count = _vm.StatusIrqCount
        Assert.Equal(1UI, _vm.StatusTriggerValue)
        Assert.True(_vm.BitChangeViewModel.EdgeIndicatorItems(0).RisingEdge)
        Assert.False(_vm.BitChangeViewModel.EdgeIndicatorItems(0).FallingEdge)
        Thread.Sleep(200)
        Assert.Equal(count, _vm.StatusIrqCount)
        Assert.Contains("IRQ disabled on board 0, module 0, IRQ count " & count, _vm.InfoText)
        Assert.Equal("Enable IRQ", _vm.EnableButtonContent)
    End Sub

    <Fact>
    Public Sub PatternCompareIrqComesThroughTheWaitFunction()
        Start("di 1 2 3 every 0.05", 0)
        _vm.UseIrqWaitFunction = True
        _vm.BitPatternCompareViewModel.EnableCompare = True
        _vm.BitPatternCompareViewModel.PortCompareValueText = "3"
        ' Turning on pattern compare makes the bit-change IRQ type unavailable.
        Assert.False(_vm.BitChangeViewModel.CanUseIrqType)
        EnableOrDisable()
        WaitFor(Function() _vm.BitPatternCompareViewModel.StatusCompareValueMatched)
        EnableOrDisable()
        Assert.Equal(3UI, _vm.StatusTriggerValue)
        Assert.NotEmpty(_vm.BitPatternCompareViewModel.LastTimeCompareMatched)
        Assert.Contains("(galletecWaitIRQ, time-out 5000 ms)", _vm.InfoText)
    End Sub

    <Fact>
    Public Sub CompareValuesThatAreNoHexOrTooLargeForThePortBlockTheEnable()
        Start("", 0)
        Dim compare = _vm.BitPatternCompareViewModel
        ' "10000" does not fit the port and blocks the enable; "0ff" is accepted and shown again
        ' as "FF".
        compare.PortCompareValueText = "10000"
        Assert.False(_vm.EnableDisableIrqCommand.CanExecute(Nothing))
        compare.PortCompareValueText = "0ff"
        Assert.Equal("FF", compare.PortCompareValueText)
        Assert.True(_vm.EnableDisableIrqCommand.CanExecute(Nothing))
        ' The window's enable button asks CanExecute again only when IsInputValid is announced.
        Dim announced As New List(Of String)
        AddHandler compare.PropertyChanged, Sub(s, e) announced.Add(e.PropertyName)
        compare.PortCompareValueText = "x1"
        Assert.False(_vm.EnableDisableIrqCommand.CanExecute(Nothing))
        Assert.Contains("IsInputValid", announced)
    End Sub

    <Fact>
    Public Sub WaitWithoutIrqsTimesOutAndDisableReleasesIt()
        ' The DI value never changes, so the falling edge on bit 3 never comes and each wait ends
        ' after 100 ms with a logged message.
        Start("di 0", 0)
        _vm.UseIrqWaitFunction = True
        _vm.IrqWaitTimeoutText = "100"
        _vm.BitChangeViewModel.EdgeItems(3).BitFallingEdge = True
        EnableOrDisable()
        WaitFor(Function() _vm.InfoText.Contains("galletecWaitIRQ: no IRQ within 100 ms"))
        EnableOrDisable()
        Assert.True(_vm.IsModuleAvailable)
        ' A timeout of -1 blocks the enable on module 0, but the same text no longer blocks it
        ' once the second module in the list is chosen.
        _vm.IrqWaitTimeoutText = "-1"
        Assert.False(_vm.EnableDisableIrqCommand.CanExecute(Nothing))
        _vm.SelectedModule = _vm.IrqModules(1)
        Assert.True(_vm.EnableDisableIrqCommand.CanExecute(Nothing))
    End Sub

    <Fact>
    Public Sub PortStatusErrorsAndFaultRecoveryShowOnTheirBit()
        Start("portstatus 0 1 every 0.05", 0)
        _vm.PortStatusViewModel.EnablePortStatusError = True
        _vm.PortStatusViewModel.EnableFaultRecovery = True
        EnableOrDisable()
        ' The port status view has a single item, and both of its flags must be set before the
        ' test disables the IRQ.
        Dim bit0 = _vm.PortStatusViewModel.Items.Single()
        WaitFor(Function() bit0.BitStatusError AndAlso bit0.BitFaultRecovery)
        EnableOrDisable()
    End Sub

    <Fact>
    Public Sub ExternalLineEdgesShowOnTheirLine()
        Start("extint 1 1 0 every 0.05", 6)
        _vm.ExternalIrqViewModel.EdgeItems(1).BitFallingEdge = True
        EnableOrDisable()
        Dim line1 = _vm.ExternalIrqViewModel.EdgeIndicatorItems(1)
        WaitFor(Function() line1.FallingEdge)
        EnableOrDisable()
        Assert.False(line1.RisingEdge)
        Assert.Equal(0UI, _vm.StatusTriggerValue)
    End Sub

    <Fact>
    Public Sub CountGoesOnUnlessResetAndClearAndModuleResetStartAfresh()
        Start("di 0 1 every 0.05", 0)
        _vm.BitChangeViewModel.EdgeItems(0).BitFallingEdge = True
        EnableOrDisable()
        WaitFor(Function() _vm.StatusIrqCount >= 1UI)
        EnableOrDisable()
        ' The count goes on across a disable and a new enable, so the second count must be larger
        ' than the first.
        Dim first = _vm.StatusIrqCount
        EnableOrDisable()
        WaitFor(Function() _vm.StatusIrqCount > 0UI)
        EnableOrDisable()
        Dim second = _vm.StatusIrqCount
        Assert.True(second > first)
        ' Clearing sets the count back to 0 and turns off the edge indicators.
        _vm.ClearStatusIndicatorsCommand.Execute(Nothing)
        Assert.Equal(0UI, _vm.StatusIrqCount)
        Assert.False(_vm.BitChangeViewModel.EdgeIndicatorItems(0).FallingEdge)
        _vm.ResetIrqCount = True
        EnableOrDisable()
        WaitFor(Function() _vm.StatusIrqCount > 0UI)
        ' The module is reset while the IRQ is still enabled; the count drops below its old total
        ' and the module can be used again.
        _vm.ResetModuleCommand.Execute(Nothing)
        Assert.True(_vm.StatusIrqCount < second)
        Assert.True(_vm.IsModuleAvailable)
        Assert.Contains("Reset board 0, module 0", _vm.InfoText)
    End Sub

    <Fact>
    Public Sub ClosingDisablesTheEnabledIrq()
        Start("di 0 1 every 0.05", 0)
        _vm.BitChangeViewModel.EdgeItems(0).BitRisingEdge = True
        EnableOrDisable()
        Dim irqModule = _vm.SelectedModule
        ' Disposing the view model while the IRQ is enabled must leave the module idle, with its
        ' info text starting "IRQ disabled".
        _vm.Dispose()
        _vm = Nothing
        Assert.True(irqModule.IsModuleIdle)
        Assert.StartsWith("IRQ disabled", irqModule.ModuleInfoText)
    End Sub
End Class
