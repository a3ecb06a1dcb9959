''' <summary>
''' Fills the buffer with 0, 1, 2, and so on, wrapping at the cycle length given by the port width.
''' </summary>
Public Class CountUpValueGenerator
    Implements IValueGenerator

    ''' <summary>
    ''' Gets the name of this value generator.
    ''' </summary>
    Public ReadOnly Property GeneratorName As String Implements IValueGenerator.GeneratorName
        Get
            Return "Count up"
        End Get
    End Property

    ''' <summary>
    ''' Generates count up values to fit in a port
    ''' width of [bits]
    ''' </summary>
    ''' <param name="portWidthBits">Width of port in bits</param>
    ''' <param name="numberOfValues">Number of values to create</param>
    ''' <param name="lastValueZero">True if last value must be 0</param>
    ''' <returns>Array of values</returns>
    Public Function GenerateValues(portWidthBits As UInteger, numberOfValues As UInteger, lastValueZero As Boolean) As UInteger() Implements IValueGenerator.GenerateValues

        ' Width 4 gives 16, so 20 values are 0 to 15, then 0 to 3.
        Dim maxNumberOfValues As UInteger = GetMaxNumberOfValues(portWidthBits)

        ' Create array of values, contains number of values wanted
        Dim values As UInteger() = New UInteger(numberOfValues - 1) {}

        ' Fill array with values
        Dim valueIndex As UInteger = 0
        ' Width 0 gives a cycle of 1, so every value is 0 and no division by zero occurs.
        Dim numberValues As UInteger = numberOfValues \ maxNumberOfValues

        While numberValues > 0
            SetValues(values, valueIndex, maxNumberOfValues)
            valueIndex += maxNumberOfValues
            numberValues -= 1
        End While

        ' Fill rest of values
        Dim rest As UInteger = numberOfValues Mod maxNumberOfValues
        SetValues(values, valueIndex, rest)

        If lastValueZero Then
            ' Set last value to 0
            values(numberOfValues - 1) = 0
        End If

        Return values
    End Function

    Private Sub SetValues(ByRef values As UInteger(), valueIndex As UInteger, numValues As UInteger)
        Dim countUp As UInteger = 0
        ' Writes 0 to numValues - 1, so a rest of 0 writes nothing.
        While countUp < numValues
            values(valueIndex) = countUp
            valueIndex += 1
            countUp += 1
        End While
    End Sub

    Private Function GetMaxNumberOfValues(portWidthBits As UInteger) As UInteger
        Dim maxValue As UInteger

        ' Below 32 bits the cycle is 2 to the power of the width. From 32 on it is capped at
        ' UInteger.MaxValue, so a cycle stops one short of the full range.
        If portWidthBits < 32 Then
            maxValue = 1UI << CInt(portWidthBits)
        Else
            maxValue = UInteger.MaxValue
        End If

        Return maxValue
    End Function
End Class
