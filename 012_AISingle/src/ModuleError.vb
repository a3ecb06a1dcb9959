''' <summary>
''' The driver's status codes as the form compares them: None (0) is success.
''' </summary>
Public Enum ModuleError As UInteger
    None = 0
End Enum
