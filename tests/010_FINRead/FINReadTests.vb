Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' 010's jobs through FinModule and ModuleLocator against the stand-in board, whose FIN input
''' is the `fin` line of the input file written here.
''' </summary>
Public Class FINReadTests
    Implements IDisposable

    ''' <summary>
    ''' _log gets the locator's InfoText each time the locator's PropertyChanged callback fires, so
    ''' an empty _log means the locator reported nothing during the test.
    ''' </summary>
    Private ReadOnly _log As New List(Of String)
    Private ReadOnly _locator As ModuleLocator

    Public Sub New()
        ' The variable must be set before SetInput runs and before the locator is made, since
        ' SetInput writes to the path it names; every test writes the same file in the temp
        ' folder.
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", Path.Combine(Path.GetTempPath(), "finread-tests-input.txt"))
        SetInput("")
        ' The lambda reads _locator only when it runs, so it relies on no callback firing before
        ' this assignment has finished.
        _locator = New ModuleLocator(Sub(s As Object, e As PropertyChangedEventArgs) _log.Add(_locator.InfoText))
        _locator.InitModuleLocator()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _locator.Dispose()
    End Sub

    ''' <summary>The stand-in looks at the file at most every 50 ms.</summary>
    Private Shared Sub SetInput(text As String)
        ' The text goes after a header line and each line ends in vbLf; SetInput("") leaves only a
        ' blank line, so there is no fin line and no signal to read.
        File.WriteAllText(Environment.GetEnvironmentVariable("GALLETEC_INPUT"), "# FIN input" & vbLf & text & vbLf)
        ' Waiting 100 ms, twice the 50 ms polling interval, makes sure the new input has been
        ' picked up before the test goes on.
        Thread.Sleep(100)
    End Sub

    <Fact>
    Public Sub ScanListsTheFinModule()
        Dim finModule = Assert.Single(_locator.FinModules)
        Assert.Equal("GALLETEC-SB16, Board 0, Module 11", finModule.ModuleName)
        ' 5000 ms is the timeout that every other test here keeps unless it sets its own.
        Assert.Equal(5000UI, finModule.TimeoutMilliseconds)
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub FinReadGivesTheFrequencyAndHighTimeOfTheInputSignal()
        SetInput("fin 50 0.005")
        Dim finModule = _locator.FinModules(0)
        Dim data = finModule.FinReadAsync().Result
        Assert.False(data.HasError, data.ErrorText)
        Assert.Equal(50.0, data.Frequency, 6)
        Assert.Equal(0.005, data.HighTime, 6)
        Assert.False(finModule.IsFinReading)
    End Sub

    <Fact>
    Public Sub FinReadWithoutASignalEndsAfterTheTimeOut()
        Dim finModule = _locator.FinModules(0)
        ' With 200 ms the read must give up between 150 and 2000 ms, which allows for scheduling
        ' slack, and the error text must repeat the 200.
        finModule.TimeoutMilliseconds = 200
        Dim watch = Stopwatch.StartNew()
        Dim data = finModule.FinReadAsync().Result
        Assert.InRange(watch.ElapsedMilliseconds, 150, 2000)
        Assert.True(data.HasError)
        Assert.Equal("API-function galletecFINRead returned Error number &HE" & Environment.NewLine &
                     "Time-out reached after 200 milliseconds", data.ErrorText)
    End Sub

    <Fact>
    Public Sub ResetEndsAReadUnderWay()
        Dim finModule = _locator.FinModules(0)
        Dim read = finModule.FinReadAsync()
        ' The constructor wrote no fin line, so this read would run until the 5000 ms timeout; the
        ' pause lets it start, and the reset must end it well before then.
        Thread.Sleep(200)
        Assert.True(finModule.IsFinReading)
        Assert.True(finModule.ResetModule())
        Assert.True(read.Wait(2000))
        Assert.Equal("API-function galletecFINRead returned Error number &H15", read.Result.ErrorText)
    End Sub
End Class
