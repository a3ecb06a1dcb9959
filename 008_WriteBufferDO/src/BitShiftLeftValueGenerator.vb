''' <summary>
''' Used for a value generator to generate bit shift left values up to a port width of [bits].
''' </summary>
Public Class BitShiftLeftValueGenerator
    Implements IValueGenerator

    ''' <summary>
    ''' Gets the name of this value generator.
    ''' </summary>
    Public ReadOnly Property GeneratorName As String Implements IValueGenerator.GeneratorName
        Get
            Return "Bit shift left"
        End Get
    End Property

    ''' <summary>
    ''' Generates bit shift left values to fit in a port width of [bits].
    ''' </summary>
    ''' <param name="portWidthBits">Width of port in bits</param>
    ''' <param name="numberOfValues">Number of values to create</param>
    ''' <param name="lastValueZero">True if last value must be 0</param>
    ''' <returns>Array of values</returns>
    Public Function GenerateValues(portWidthBits As UInteger, numberOfValues As UInteger, lastValueZero As Boolean) As UInteger() Implements IValueGenerator.GenerateValues
        ' Create array of values, contains number of values wanted
        Dim values As UInteger() = New UInteger(numberOfValues - 1) {}

        ' Fill array with values
        Dim valueIndex As UInteger = 0
        ' portWidthBits must not be 0, or the integer division throws.
        Dim numberValues As UInteger = numberOfValues \ portWidthBits

        While numberValues > 0
            SetValues(values, valueIndex, portWidthBits)
            valueIndex += portWidthBits
            numberValues -= 1
        End While

        ' Fill rest of values
        Dim rest As UInteger = numberOfValues Mod portWidthBits
        ' Every run, full or partial, restarts at 1. With width 8 and 20 values you get 1 up to
        ' 128 twice, then 1, 2, 4, 8. A rest of 0 writes nothing.
        SetValues(values, valueIndex, rest)

        ' Replaces the final value; the array length stays numberOfValues.
        If lastValueZero Then
            ' Set last value to 0
            values(numberOfValues - 1) = 0
        End If

        Return values
    End Function

    ''' <summary>
    ''' Sets an array of values by shifting left.
    ''' </summary>
    ''' <param name="values">The values</param>
    ''' <param name="index">Index in array at which to start setting values</param>
    ''' <param name="numValues">Number of values to set</param>
    Private Sub SetValues(ByRef values As UInteger(), index As UInteger, numValues As UInteger)
        ' Low bit set at start
        Dim value As UInteger = 1

        For i As Integer = 0 To numValues - 1
            values(index) = value
            index += 1
            ' Shifts are unchecked, so at width 32 the value after 1 << 31 becomes 0 without an
            ' exception; that value is never written.
            value <<= 1
        Next
    End Sub

End Class
