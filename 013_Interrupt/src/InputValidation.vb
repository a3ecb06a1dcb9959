''' <summary>
''' Parses text as a hexadecimal UInt32 and returns an error message, or an empty string on success.
''' </summary>
Public Class InputValidation
    Public Shared Function ValidateHexValue(textValue As String, ByRef hexValue As UInt32) As String
        Dim errMsg As String = String.Empty
        hexValue = 0
        If (String.IsNullOrEmpty(textValue)) Then
            errMsg = "Enter a valid number"
        ElseIf (Not UInt32.TryParse(textValue, System.Globalization.NumberStyles.AllowHexSpecifier, System.Globalization.CultureInfo.InvariantCulture, hexValue)) Then
            errMsg = "The entered text """ & textValue & """ is not a valid number"
        End If
        Return errMsg
    End Function
End Class
