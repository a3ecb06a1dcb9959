''' <summary>
''' Used for a value generator to generate random values up to a port width of [bits].
''' </summary>
Public Class RandomValueGenerator
    Implements IValueGenerator

    Private ReadOnly _random As New Random()

    ''' <summary>
    ''' Gets the name of this value generator.
    ''' </summary>
    Public ReadOnly Property GeneratorName As String Implements IValueGenerator.GeneratorName
        Get
            Return "Random"
        End Get
    End Property

    ''' <summary>
    ''' Generates random values from 0 to 2 ^ portWidthBits - 1.
    ''' </summary>
    ''' <param name="portWidthBits">Width of port in bits</param>
    ''' <param name="numberOfValues">Number of values to create</param>
    ''' <param name="lastValueZero">True if last value must be 0</param>
    ''' <returns>Array of values</returns>
    Public Function GenerateValues(portWidthBits As UInteger, numberOfValues As UInteger, lastValueZero As Boolean) As UInteger() Implements IValueGenerator.GenerateValues
        Dim values As UInteger() = New UInteger(numberOfValues - 1) {}
        Dim cycle As Double = Math.Pow(2, Math.Min(portWidthBits, 32))

        For i As Integer = 0 To values.Length - 1
            values(i) = CUInt(Math.Floor(_random.NextDouble() * cycle))
        Next

        If lastValueZero Then
            values(numberOfValues - 1) = 0
        End If

        Return values
    End Function

End Class
