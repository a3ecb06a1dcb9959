' Provides shared helpers that turn board driver codes and measured numbers into display text.
' Three fixed tables map module type, calibration and TTL voltage codes to short labels, and all
' three lookups go through one helper that falls back to the code in hexadecimal. The model name
' is cut out of a board name string, and FormatDoubleValue scales a number into an SI-prefixed
' string. Every member is Shared, and nothing is changed after type initialization.
Imports System.Math

Public Class GalletecCommon

    ''' <summary>
    ''' Allows up to six fractional digits and drops trailing zeros. With no format provider, the
    ''' current culture's decimal separator is used.
    ''' </summary>
    Private Shared ReadOnly _formatStr As String = "{0:0.######}"

    Public Shared ReadOnly NotOpen As UInt32 = &H80000005UI

    Private Shared ReadOnly _moduleTypeTexts As New Dictionary(Of UInt32, String) From _
            {
                {CYNOTEC.Boards.GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_INPUT, "AI"}, _
                {CYNOTEC.Boards.GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_OUTPUT, "AO"}
            }

    Private Shared ReadOnly _calibrationTexts As New Dictionary(Of UInt32, String) From _
            {
                {CYNOTEC.Boards.GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_FACTORY, "Factory"}, _
                {CYNOTEC.Boards.GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_USER, "User"}
            }

    ''' <summary>
    ''' These labels are formatted once at type initialization with the culture current at that
    ''' moment, for example "3.3 V" or "3,3 V".
    ''' </summary>
    Private Shared ReadOnly _voltageTexts As New Dictionary(Of UInt32, String) From _
            {
                {CYNOTEC.Boards.GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_HIGH, String.Format("{0:0.0} V", 5.0)}, _
                {CYNOTEC.Boards.GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_LOW, String.Format("{0:0.0} V", 3.3)}
            }

    Public Shared Function GetAdjustmentText(adjustmentId As UInt32) As String
        Return GetDictionaryValue(_calibrationTexts, adjustmentId)
    End Function

    Public Shared Function GetVoltageText(voltage As UInt32) As String
        Return GetDictionaryValue(_voltageTexts, voltage)
    End Function

    Public Shared Function GetModuleTypeText(moduleType As UInt32) As String
        Return GetDictionaryValue(_moduleTypeTexts, moduleType)
    End Function

    Private Shared Function GetDictionaryValue(dictionary As IDictionary(Of UInt32, String), key As UInt32) As String

        Dim value As String = String.Empty

        If Not dictionary.TryGetValue(key, value) Then
            ' An unknown key yields its eight-digit hex form with a VB-style prefix, so 255 gives
            ' "&H000000FF" rather than an empty string.
            value = String.Format("&H{0:X8}", key)
        End If

        Return value
    End Function

    ''' <summary>
    ''' Takes from the first "GALLETEC" up to the next space, e.g. "Board GALLETEC14 rev2" gives "GALLETEC14".
    ''' Without "GALLETEC" it returns the first word. A null name throws.
    ''' </summary>
    Public Shared Function GetModelName(boardName As String) As String
        Dim iStart = boardName.IndexOf("GALLETEC")
        If iStart < 0 Then
            iStart = 0
        End If

        ' The search starts at iStart, so a space before the token is not taken as the end. With
        ' no space after it, the rest of the string is used.
        Dim iEnd = boardName.IndexOf(" ", iStart)
        If iEnd < 0 Then
            iEnd = boardName.Length
        End If

        Return boardName.Substring(iStart, iEnd - iStart)
    End Function

    Public Shared Function FormatDoubleValue(value As Double, unitText As String) As String

        Dim result As String

        Dim prefixText As String = ""

        Dim absValue As Double = Math.Abs(value)

        ' Exact zero is caught first so it gets no prefix, giving "0 V" for unit "V".
        If absValue = 0.0 Then

            result = "0"

        ElseIf absValue < 0.000000001 Then

            ' Bands are tested from the smallest magnitude upward, then from the largest downward,
            ' so each value matches one band. The signed value is scaled, so negatives keep their
            ' sign, and 1e-15 gives "0.001 p".
            result = String.Format(_formatStr, value * 1000000000000.0)
            prefixText = "p"

        ElseIf absValue < 0.000001 Then

            result = String.Format(_formatStr, value * 1000000000.0)
            prefixText = "n"

        ElseIf absValue < 0.001 Then

            result = String.Format(_formatStr, value * 1000000.0)
            prefixText = "µ"

        ElseIf absValue < 1 Then

            ' For example, 0.0125 with "A" becomes 12.5, giving "12.5 mA".
            result = String.Format(_formatStr, value * 1000.0)
            prefixText = "m"

        ElseIf absValue >= 1000000000 Then

            result = String.Format(_formatStr, value / 1000000000.0)
            prefixText = "G"

        ElseIf absValue >= 1000000 Then

            result = String.Format(_formatStr, value / 1000000.0)
            prefixText = "M"

        ElseIf absValue >= 1000 Then

            result = String.Format(_formatStr, value / 1000.0)
            prefixText = "k"

        Else

            result = String.Format(_formatStr, value)

        End If

        ' For example, 1234567 with "Hz" gives "1.234567 MHz". The space is always added, so an
        ' empty unit on an unprefixed number leaves a trailing space.
        Return result & " " & prefixText & unitText
    End Function

End Class
