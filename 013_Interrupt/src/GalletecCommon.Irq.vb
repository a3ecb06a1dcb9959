''' <summary>
''' What this part adds to the common class, which is linked from 010_FINRead.
''' </summary>
Partial Public Class GalletecCommon
    Public Shared ReadOnly DefaultIrqWaitTimeoutMilliseconds As UInteger = 5000

    ''' <summary>
    ''' Bare upper-case hex digits, as InputValidation.ValidateHexValue reads them: 255 gives "FF".
    ''' </summary>
    Public Shared Function FormatHexValue(value As UInt32) As String
        Return value.ToString("X")
    End Function
End Class
