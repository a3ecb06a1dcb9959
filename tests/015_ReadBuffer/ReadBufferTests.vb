Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports ReadBuffer.CYNOTEC.Boards

''' <summary>
''' 015's jobs against the stand-in board, whose inputs are the file written here: through
''' FormMain where the form joins the classes, else through the classes in the form's order.
''' One class, as every test shares the board. The form tests need a display (xvfb-run -a).
''' </summary>
Public Class ReadBufferTests
    Implements IDisposable

    ''' <summary>
    ''' The scan fills this list by module type; the tests use index 0 as DI, 1 as DIO, 2 as counter
    ''' and 5 as analog input, six modules in all.
    ''' </summary>
    Private ReadOnly _modules As New List(Of IInputModule)
    Private ReadOnly _log As New List(Of String)
    Private ReadOnly _locator As ModuleLocator

    Public Sub New()
        Dim input = Path.Combine(Path.GetTempPath(), "readbuffer-tests-input.txt")
        ' Analog channel 0 reads 2.5 V and channel 3 reads -1.25 V; the DI and DIO inputs are
        ' given as hexadecimal values.
        File.WriteAllText(input, "ai 0 2.5" & vbLf & "ai 3 -1.25" & vbLf & "di 0xA5" & vbLf & "dio 0x1234" & vbLf)
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", input)
        ' This type list limits the scan to DI, DIO, counter and analog input modules.
        Dim types As New List(Of UInteger) From {GalletecConstants.GALLETEC_MODULE_TYPE_DI, GalletecConstants.GALLETEC_MODULE_TYPE_DIO, GalletecConstants.GALLETEC_MODULE_TYPE_CNTR, GalletecConstants.GALLETEC_MODULE_TYPE_AI}
        _locator = New ModuleLocator(_modules, types, Sub(s, e) _log.Add(e.InfoText))
        _locator.FindGalletecModules()
        For Each inputModule In _modules
            ' The locator and each module all log into the same _log, so one empty _log covers
            ' every message from both.
            AddHandler inputModule.ModuleInfoTextChanged, Sub(s, e) _log.Add(e.InfoText)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each test makes a new locator, so each test also closes the driver when it ends.
        _locator.CloseGalletecDriver()
    End Sub

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        ' Find searches nested controls too; Single fails the test if the name is missing or used
        ' twice.
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>The form's Read: rate and number, validation, buffer, the blocking read.</summary>
    Private Shared Function ReadBuffer(inputModule As IInputModule, frequency As Double, count As UInteger) As UInteger()
        ' Rate and count are set before validation, which throws ApplicationException on bad
        ' values; InitValueBuffer must size the buffer before the blocking read fills it.
        inputModule.DesiredSampleFrequency = frequency
        inputModule.NumberOfValues = count
        inputModule.ValidateConfigurationValues()
        inputModule.InitValueBuffer()
        inputModule.ReadValuesFromModule()
        ' A successful read leaves error 0 and exactly the requested number of values.
        Assert.Equal(0UI, inputModule.GalletecError)
        Assert.Equal(count, inputModule.NumberOfValuesRead)
        Return inputModule.Values
    End Function

    <Fact>
    Public Sub ChoosingAModuleShowsThePageOfItsKind()
        Using form As New FormMain()
            form.Show()
            Dim modules = Find(Of ComboBox)(form, "coBoxModules")
            Dim tabs = Find(Of TabControl)(form, "tabControlModule")
            ' The combo box lists all six modules found by the scan, and the first one, a DI
            ' module, opens the DI page.
            Assert.Equal(6, modules.Items.Count)
            Assert.Equal("tabPageDI", tabs.SelectedTab.Name)
            ' Index 2 is the counter, which shows its clock sources and a start value of 65535;
            ' index 5 is the analog input, with 8 channels in the -10V...10V range.
            modules.SelectedIndex = 2
            Assert.Equal("GALLETEC-SB16, Board 0, Module 3, Type Counter, Hardware clock, max. 100kHz", modules.Text)
            Assert.Equal("tabPageCounter", tabs.SelectedTab.Name)
            Assert.Equal({"External", "Internal 10 MHz"}, Find(Of ComboBox)(form, "coBoxClockSource").Items.Cast(Of String)())
            Assert.Equal("65535", Find(Of ComboBox)(form, "coBoxStartValue").Text)
            modules.SelectedIndex = 5
            Assert.Equal("tabPageAI", tabs.SelectedTab.Name)
            Assert.Equal(8, Find(Of ComboBox)(form, "coBoxChannels").Items.Count)
            Assert.Equal("-10V...10V", Find(Of ComboBox)(form, "coBoxRanges").Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReadInTheFormListsTheAnalogChannelsVoltage()
        Using form As New FormMain()
            form.Show()
            Find(Of ComboBox)(form, "coBoxModules").SelectedIndex = 5
            Dim values = Find(Of ListBox)(form, "listBoxValues")
            Find(Of Button)(form, "btnRead").PerformClick()
            ' The read runs off the UI thread; its end is handed back through the message loop.
            Dim deadline = DateTime.Now.AddSeconds(5)
            ' DoEvents runs the message loop so the read's end can fill the list; the 5 s deadline
            ' stops the test from hanging if the read never ends.
            While values.Items.Count = 0 AndAlso DateTime.Now < deadline
                Application.DoEvents()
            End While
            ' With channel 0 selected, each entry is its index followed by 2.500V.
            Assert.Equal(50, values.Items.Count)
            Assert.Equal("0: 2.500V", values.Items(0))
            Assert.EndsWith("50 of 50 values read from Board 0, Module 7" & Environment.NewLine, Find(Of TextBox)(form, "textBoxInfo").Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReadBufferGivesTheInputsOfEachKind()
        Dim aiModule = DirectCast(_modules(5), AnalogInputModule)
        ' Channel 3 with range 1 makes every one of the 20 values convert to -1.25 V.
        Assert.Equal(0UI, aiModule.ConfigureModule(3, 1))
        Assert.All(ReadBuffer(aiModule, 10000, 20), Sub(v) Assert.Equal(-1.25, aiModule.SelectedRange.DigitalToPhysical(v), 3))

        ' The DI module returns 0xA5 for every sample.
        Assert.All(ReadBuffer(_modules(0), 10000, 20), Sub(v) Assert.Equal(&HA5UI, v))

        ' A DIO left as an output is switched to input before it is read.
        Assert.Equal(0UI, GalletecDriver.galletecDIOSetDirection(0, 2, GalletecConstants.GALLETEC_DIO_OUTPUT))
        ' The direction is set to output directly through the driver, and ConfigureModule must
        ' switch it back to input so the read returns 0x1234.
        Assert.Equal(0UI, DirectCast(_modules(1), DigitalInputModule).ConfigureModule())
        Assert.All(ReadBuffer(_modules(1), 10000, 20), Sub(v) Assert.Equal(&H1234UI, v))

        ' Mode 0 from 1000 on the external 1000 Hz clock, sampled at 100 Hz: 10 counts a sample.
        Dim counter = DirectCast(_modules(2), CounterModule)
        Assert.Equal(0UI, counter.ConfigureModule(0, 0, 1000))
        Dim counts = ReadBuffer(counter, 100, 10)
        ' The first sample falls 0 to 20 counts below 1000, and each later sample is 9 to 11
        ' counts lower than the one before, which allows for timing jitter around 10.
        Assert.InRange(counts(0), 980UI, 1000UI)
        For i = 1 To counts.Length - 1
            Assert.InRange(CInt(counts(i - 1)) - CInt(counts(i)), 9, 11)
        Next
        ' None of the reads on the four kinds of module logged an error.
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub ABadConfigurationIsRefusedWithItsMessage()
        Dim inputModule = _modules(0)
        ' A count of 0 is refused before the frequency is checked; only the zero-frequency case
        ' adds a log entry, from galletecSetFrequency.
        inputModule.NumberOfValues = 0
        Assert.Equal("Please enter a valid number of values.",
                     Assert.Throws(Of ApplicationException)(Sub() inputModule.ValidateConfigurationValues()).Message)
        inputModule.NumberOfValues = 10
        inputModule.DesiredSampleFrequency = 0
        Assert.Equal("Please enter a valid sample frequency.",
                     Assert.Throws(Of ApplicationException)(Sub() inputModule.ValidateConfigurationValues()).Message)
        Assert.Equal("Function galletecSetFrequency returned Error number: &H1A", Assert.Single(_log))
    End Sub

    <Fact>
    Public Sub StopEndsARunningReadEarlyAndResetIsLogged()
        Dim inputModule = _modules(0)
        ' 1000 values at 100 Hz take about 10 s, which is long enough to stop the read partway.
        inputModule.DesiredSampleFrequency = 100
        inputModule.NumberOfValues = 1000
        inputModule.InitValueBuffer()
        ' ReadValuesFromModule blocks, so it runs on the thread pool while this thread polls the
        ' status.
        Dim read = Task.Run(AddressOf inputModule.ReadValuesFromModule)
        Dim isRunning As Boolean
        Dim deadline = DateTime.Now.AddSeconds(2)
        Do
            Assert.Equal(0UI, inputModule.GetModuleStatus(isRunning))
        Loop Until isRunning OrElse DateTime.Now > deadline
        Assert.True(isRunning)

        ' After the stop, the read returns within 2000 ms with fewer than 1000 values, and the
        ' module no longer reports itself as running.
        Assert.Equal(0UI, inputModule.StopAcquisition())
        Assert.True(read.Wait(2000))
        Assert.InRange(inputModule.NumberOfValuesRead, 0UI, 999UI)
        Assert.Equal(0UI, inputModule.GetModuleStatus(isRunning))
        Assert.False(isRunning)

        ' The reset adds exactly one log entry, naming board 0 and module 0.
        Assert.Equal(0UI, inputModule.Reset())
        Assert.Equal("Reset Board 0, Module 0", Assert.Single(_log))
    End Sub
End Class
