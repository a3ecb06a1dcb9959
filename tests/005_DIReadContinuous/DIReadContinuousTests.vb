Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports DIReadContinuous.CYNOTEC.Boards
Imports Xunit

''' <summary>
''' 005's jobs through its own form against the stand-in board (DI module 0, DIO module 2), whose
''' port bits step through the patterns of the input file written here. The form's buttons are
''' clicked as a user clicks them. Opens forms: run under xvfb-run.
''' </summary>
Public Class DIReadContinuousTests
    Implements IDisposable

    Private ReadOnly _form As New FormMain()

    Public Sub New()
        ' The input file is written and its path set in GALLETEC_INPUT before Show, because the
        ' scan test reads the module list straight after this constructor, with nothing run in
        ' between.
        Dim input = Path.Combine(Path.GetTempPath(), "direadcontinuous-tests-input.txt")
        File.WriteAllText(input, "di 1 2 every 0.05" & vbLf & "dio 0 1 every 0.05" & vbLf)
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", input)
        _form.Show()
        ' DoEvents lets the messages queued by Show run, so the module list and bit list are
        ' filled before a test looks up controls.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance of this class for each Fact and disposes it afterwards, so every
    ''' test starts with a fresh, shown form.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing runs the form's own FormClosing and FormClosed: stop, free, close the driver.
        If Not _form.IsDisposed Then _form.Close()
        ' A shown non-modal form is disposed by its own Close, so after btnClose the guard skips
        ' Close; calling Dispose again on a disposed form does nothing.
        _form.Dispose()
    End Sub

    ''' <summary>
    ''' Polls the condition on the test thread and pumps messages between polls, so the form's
    ''' handlers and timers keep running. It returns when the condition holds or when the deadline
    ''' passes, and never fails on its own, so callers assert afterwards. The default deadline is 5
    ''' seconds of wall-clock time.
    ''' </summary>
    Private Shared Sub PumpUntil(condition As Func(Of Boolean), Optional seconds As Integer = 5)
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        While Not condition() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub

    Private Function Find(Of T As Control)(name As String) As T
        ' Find with searchAllChildren True searches nested containers as well; indexing (0) throws
        ' when no control has the name, and DirectCast throws when the control is of another type.
        Return DirectCast(_form.Controls.Find(name, True)(0), T)
    End Function

    Private Sub Click(name As String)
        ' PerformClick raises Click as a user click would; the DoEvents that follows runs whatever
        ' the handler queued.
        Find(Of Button)(name).PerformClick()
        Application.DoEvents()
    End Sub

    Private Function Text(name As String) As String
        Return Find(Of Control)(name).Text
    End Function

    Private Sub StartAndWaitForTheEnd()
        Click("btnStart")
        ' The assert after the poll makes a timeout fail and show the label's actual text instead
        ' of passing silently.
        PumpUntil(Function() Text("lblAcquisitionStatus") = "Acquisition ended.")
        Assert.Equal("Acquisition ended.", Text("lblAcquisitionStatus"))
    End Sub

    <Fact>
    Public Sub ScanListsDIAndDIOAndTheChosenModulesBitsFillTheList()
        Dim modules = Find(Of ComboBox)("coBoxModules")
        Assert.Equal({"GALLETEC-SB16, Board 0, Module 0, Type DI, 16 Bit, max. 100kHz",
                      "GALLETEC-SB16, Board 0, Module 2, Type DIO, 16 Bit, max. 100kHz"}, modules.Items.Cast(Of String)())
        ' Index 1 is the DIO module, and the bit list checks below expect the list the form builds
        ' for that selection.
        modules.SelectedIndex = 1
        Dim bits = Find(Of ListView)("lvBits")
        Assert.Equal(16, bits.Items.Count)
        Assert.Equal("Bit 15", bits.Items(15).Text)
        Assert.Equal(GalletecCommon.BitColors(2), bits.Items(2).ForeColor)
        ' By default only the lowest four bits are checked.
        Assert.Equal({0, 1, 2, 3}, bits.CheckedItems.Cast(Of ListViewItem).Select(Function(item) item.Index))
        Assert.Equal("1000", Text("textBoxDesiredFrequency"))
        Assert.Equal("1000", Text("textBoxValuesToDisplay"))
    End Sub

    <Fact>
    Public Sub AContinuousReadPlotsTheInputBitsAndEndsAtTheStopCount()
        Find(Of ComboBox)("coBoxModules").SelectedIndex = 1
        Find(Of TextBox)("textBoxStopAfterValues").Text = "300"
        StartAndWaitForTheEnd()
        Assert.Equal("1kHz", Text("textBoxActualFrequency"))
        Assert.Equal("1ms", Text("textBoxSampleTime"))
        Assert.Equal("300", Text("textBoxValuesAcquired"))
        ' The stop count caps the values to display: the plot holds the whole run.
        Assert.Equal("300", Text("textBoxValuesToDisplay"))
        ' _plotValues is private, so it is read by reflection; if the field name changes, GetField
        ' returns Nothing and GetValue throws.
        Dim plotted = DirectCast(GetType(FormMain).GetField("_plotValues", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_form), UInteger())
        Assert.Equal(300, plotted.Length)
        ' Bit 0 of the DIO port toggles every 0.05 s: 50 samples at 1 kHz.
        Dim edges = Enumerable.Range(1, 299).Count(Function(i) (plotted(i) And 1UI) <> (plotted(i - 1) And 1UI))
        Assert.InRange(edges, 5, 6)
        Assert.DoesNotContain("Error", Text("textBoxInfo"))
    End Sub

    <Fact>
    Public Sub StopEndsAnEndlessRun()
        Click("btnStart")
        Assert.False(Find(Of Button)("btnStart").Enabled)
        ' The empty check comes first because CInt("") throws before the first count is shown.
        PumpUntil(Function() Text("textBoxValuesAcquired") <> "" AndAlso CInt(Text("textBoxValuesAcquired")) >= 300)
        Click("btnStop")
        PumpUntil(Function() Find(Of Button)("btnStart").Enabled)
        Assert.Equal("Acquisition ended.", Text("lblAcquisitionStatus"))
        ' Commas are removed because the count may carry group separators. The upper bound of 2000
        ' leaves room for the values acquired between reaching 300 and the stop taking effect.
        Assert.InRange(CInt(Text("textBoxValuesAcquired").Replace(",", "")), 300, 2000)
        Assert.DoesNotContain("Error", Text("textBoxInfo"))
    End Sub

    <Fact>
    Public Sub AFrequencyOf0OrNoBitSelectedIsRefused()
        ' A frequency of 0 is refused before the bit selection is checked; the frequency is then
        ' set back to 1000 so that the second click reaches the bit check.
        Find(Of TextBox)("textBoxDesiredFrequency").Text = "0"
        Click("btnStart")
        Assert.Equal("Please enter a valid sample frequency.", Text("lblAcquisitionStatus"))
        Find(Of TextBox)("textBoxDesiredFrequency").Text = "1000"
        For Each item As ListViewItem In Find(Of ListView)("lvBits").Items
            item.Checked = False
        Next
        Click("btnStart")
        Assert.Equal("Please select bits in the bit list.", Text("lblAcquisitionStatus"))
        Assert.True(Find(Of Button)("btnStart").Enabled)
        ' With no "Acquisition initialized" in the log, both refusals happen before the
        ' acquisition is set up.
        Assert.DoesNotContain("Acquisition initialized", Text("textBoxInfo"))
    End Sub

    <Fact>
    Public Sub ResetClearInfoAndCloseWhichClosesTheDriver()
        Click("btnReset")
        Assert.Contains("Reset board 0 module 0", Text("textBoxInfo"))
        Click("btnClear")
        Assert.Equal("", Text("textBoxInfo"))
        ' Info is modal: a timer of the form's thread closes the about box once it shows.
        Dim aboutTitle As String = Nothing
        ' This is a Windows Forms timer, so its Tick runs on the form's thread inside the about
        ' box's modal loop while Click("btnInfo") is blocked. The title is captured before Close,
        ' and the timer stops itself once it has closed a box.
        Dim closer As New Windows.Forms.Timer() With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    Dim box = Application.OpenForms.OfType(Of AboutBox)().FirstOrDefault()
                                    If box IsNot Nothing Then aboutTitle = box.Text : box.Close() : closer.Stop()
                                End Sub
        closer.Start()
        Click("btnInfo")
        Assert.Equal("About DIReadContinuous", aboutTitle)
        Click("btnClose")
        Dim boards As UInteger
        ' The output variable is unused; only the NOT_OPEN result counts, and it shows that
        ' btnClose released the driver.
        Assert.Equal(GalletecErrors.GALLETEC_ERROR_NOT_OPEN, GalletecDriver.galletecGetNumberOfBoards(boards))
    End Sub
End Class
