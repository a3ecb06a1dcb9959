Public Class GalletecCommon
    Public Shared ReadOnly NotOpen As UInteger = &H80000005UI
    Public Shared ReadOnly DefaultTimeoutMilliseconds As UInteger = 5000

    Public Shared Function GetFunctionErrorText(functionName As String, galletecError As UInteger) As String
        ' ("galletecOpen", 14) gives "API-function galletecOpen returned Error number &HE".
        Return String.Format("API-function {0} returned Error number &H{1:X}", functionName, galletecError)
    End Function

    Public Shared Function GetModelName(boardName As String) As String
        ' "Foo GALLETEC7 Rev" gives "GALLETEC7" (start 4, space at 8). Without "GALLETEC", the first word is
        ' returned.
        Dim start As Integer = boardName.IndexOf("GALLETEC")
        If start < 0 Then
            start = 0
        End If
        Dim ende As Integer = boardName.IndexOf(" ", start)
        If ende < 0 Then
            ende = boardName.Length
        End If
        Return boardName.Substring(start, ende - start)
    End Function

End Class
