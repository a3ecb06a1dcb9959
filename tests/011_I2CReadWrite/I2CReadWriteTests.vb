Imports System.ComponentModel
Imports Xunit

''' <summary>
''' 011's jobs through I2cModule and ModuleLocator against the stand-in board, whose I2C slave is
''' a 256-byte memory at &amp;H50 with a register pointer set by the first byte of each write.
''' </summary>
Public Class I2CReadWriteTests
    Implements IDisposable

    Private ReadOnly _log As New List(Of String)
    Private ReadOnly _locator As ModuleLocator

    Public Sub New()
        ' No input file: the slave stays at its default address.
        Environment.SetEnvironmentVariable("GALLETEC_INPUT", Nothing)
        _locator = New ModuleLocator(Sub(s As Object, e As PropertyChangedEventArgs) _log.Add(_locator.InfoText))
        _locator.InitModuleLocator()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _locator.Dispose()
    End Sub

    Private Function I2cAt(address As UInteger) As I2cModule
        Dim i2c = _locator.I2cModules(0)
        AddHandler i2c.PropertyChanged, Sub(s, e) _log.Add(i2c.ModuleInfoText)
        Assert.True(i2c.SetSlaveAddress(address))
        Return i2c
    End Function

    <Fact>
    Public Sub ScanListsTheI2cModuleWithItsDescription()
        Dim i2c = Assert.Single(_locator.I2cModules)
        Assert.Equal("GALLETEC-SB16, Board 0, Module 9", i2c.ModuleName)
        Assert.Equal(String.Join(Environment.NewLine, "I2C master, 400 kbit/s", "- Speed bits per second: 400000",
                                 "- Supports 7-Bit addresses: True", "- Supports 10-Bit addresses: True"), i2c.Description)
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub ReadGivesBackWhatWasWritten()
        Dim i2c = I2cAt(&H50)
        Assert.True(i2c.Write({&H10, &HA1, &HA2, &HA3}))
        ' The first byte of a write sets the register pointer: a one-byte write points back at &H10.
        Assert.True(i2c.Write({&H10}))
        Assert.True(i2c.Read(3))
        Assert.Equal(New Byte() {&HA1, &HA2, &HA3}, i2c.BytesRead)
        Assert.Empty(_log)
    End Sub

    <Fact>
    Public Sub WriteThenReadReadsFromTheRegisterWritten()
        Dim i2c = I2cAt(&H50)
        Assert.True(i2c.Write({&H20, 1, 2, 3}))
        Assert.True(i2c.WriteThenRead({&H21}, 2))
        Assert.Equal(New Byte() {2, 3}, i2c.BytesRead)
    End Sub

    <Fact>
    Public Sub ReadFailsWithoutASlaveAtTheAddressAndAfterAReset()
        Dim i2c = I2cAt(&H51)
        Assert.False(i2c.Read(1))
        Assert.True(i2c.SetSlaveAddress(&H50))
        Assert.True(i2c.ResetModule())
        Assert.False(i2c.WriteThenRead({0}, 1))
        Assert.Equal({"Function galletecI2CRead returned error number: &HE",
                      "Function galletecI2CWriteThenRead returned error number: &H2"}, _log)
    End Sub
End Class
