''' <summary>
''' Contract for a source that fills an output buffer with unsigned values for a port of a given bit
''' width.
''' </summary>
Public Interface IValueGenerator
    ReadOnly Property GeneratorName() As String
    Function GenerateValues(portWidthBits As UInteger, numberOfValues As UInteger, lastValueZero As Boolean) As UInteger()
End Interface
