''' <summary>
''' Used for a value generator to generate bit shift right values up to a port width of [bits].
''' </summary>
Public Class BitShiftRightValueGenerator
    Implements IValueGenerator

    ''' <summary>
    ''' Gets the name of this value generator.
    ''' </summary>
    Public ReadOnly Property GeneratorName As String Implements IValueGenerator.GeneratorName
        Get
            Return "Bit shift right"
        End Get
    End Property

    ''' <summary>
    ''' Generates bit shift right values to fit in a port width of [bits].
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
        ' portWidthBits must not be 0, or the integer division throws. Each full run holds
        ' portWidthBits values.
        Dim numberValues As UInteger = numberOfValues \ portWidthBits

        While numberValues > 0
            SetValues(values, valueIndex, portWidthBits)
            valueIndex += portWidthBits
            numberValues -= 1
        End While

        ' Fill rest of values
        Dim rest As UInteger = numberOfValues Mod portWidthBits
        ' A partial run starts at the top bit of a rest-wide pattern, not of the port. With width
        ' 8 and 20 values you get two runs 128 down to 1, then 8, 4, 2, 1. A rest of 0 writes
        ' nothing.
        SetValues(values, valueIndex, rest)

        ' Overwrites the last generated value rather than appending one.
        If lastValueZero Then
            ' Set last value to 0
            values(numberOfValues - 1) = 0
        End If

        Return values
    End Function

    ''' <summary>
    ''' Sets an array of values by shifting right.
    ''' </summary>
    ''' <param name="values">The values</param>
    ''' <param name="index">Index in array at which to start setting values</param>
    ''' <param name="numValues">Number of values to set</param>
    Private Sub SetValues(ByRef values As UInteger(), index As UInteger, numValues As UInteger)
        ' Fast shift = high bit set at start
        Dim value As UInteger = 1UI << (CInt(numValues) - 1)

        ' For numValues 0 the upper bound is -1 and the loop does not run.
        For i As Integer = 0 To numValues - 1
            values(index) = value
            index += 1
            value >>= 1
        Next
    End Sub

End Class
