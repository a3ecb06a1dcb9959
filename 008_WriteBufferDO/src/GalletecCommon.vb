Imports WriteBufferDO.CYNOTEC.Boards

Public Class GalletecCommon

    ''' <summary>
    ''' &amp;H80000005 is GALLETEC_ERROR_TYPE_FATAL Or GALLETEC_ERROR_NOT_OPEN. Being nonzero, it marks the
    ''' driver as not open, distinct from GALLETEC_ERROR_NONE.
    ''' </summary>
    Public Shared ReadOnly NotOpen As UInteger = &H80000005UI
    Public Shared ReadOnly DefaultRepeatBufferCount As UInteger = 1


    ''' <summary>
    ''' Types missing here are shown as hex by GetDictionaryValue instead of failing.
    ''' </summary>
    Private Shared ReadOnly _moduleTypeNames As New Dictionary(Of UInteger, String) From {
            {GalletecConstants.GALLETEC_MODULE_TYPE_DIO, "DIO"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_DO, "DO"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_DI, "DI"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_CNTR, "Counter"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_EXTINT, "External Interrupt"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_AI, "AI"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_AO, "AO"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_I2C, "I2C"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_PWM, "PWM"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_FIN, "FIN"},
            {GalletecConstants.GALLETEC_MODULE_TYPE_I2SO, "I2SO"}
        }

    ''' <summary>
    ''' Format error code to a string
    ''' </summary>
    ''' <param name="functionName">name of the function</param>
    ''' <param name="galletecError">error number returned by the function</param>
    Public Shared Function GetFunctionErrorText(functionName As String, galletecError As UInteger) As String
        ' Uppercase hex without padding: "galletecOpen" with &H80000005 gives "Function galletecOpen
        ' returned Error number &H80000005".
        Return String.Format("Function {0} returned Error number &H{1:X}", functionName, galletecError)
    End Function

    Public Shared Function GetModuleTypeName(moduleType As UInteger) As String
        Return GetDictionaryValue(_moduleTypeNames, moduleType)
    End Function


    Private Shared Function GetDictionaryValue(dictionary As IDictionary(Of UInteger, String), key As UInteger) As String
        Dim value As String = String.Empty
        Dim bFound As Boolean = dictionary.TryGetValue(key, value)
        If bFound = False Then
            ' Padded to 8 digits, so an unknown 3 << 16 Or 11 gives "&H0003000B".
            value = String.Format("&H{0:X8}", key)
        End If

        Return value
    End Function

    Public Shared Function GetModelName(boardName As String) As String
        ' Takes the text from "GALLETEC" up to the next space: "X GALLETEC-12 Y" gives "GALLETEC-12". Without
        ' "GALLETEC" the first word is returned, and without a space the rest of the string. An empty
        ' name gives "".
        Dim index As Integer = boardName.IndexOf("GALLETEC")
        If index < 0 Then
            index = 0
        End If

        Dim indexSpace As Integer = boardName.IndexOf(" ", index)

        If indexSpace < 0 Then
            indexSpace = boardName.Length
        End If

        Return boardName.Substring(index, indexSpace - index)
    End Function

    Public Shared Function FormatFrequency(frequency As Double) As String
        Dim s As String

        ' Picks the largest unit not above the value: 2500000 gives "2.5MHz" and 1500 gives
        ' "1.5kHz". The decimal separator follows the current culture.
        If frequency >= 1000000 Then
            s = String.Format("{0:0.######}MHz", frequency / 1000000)
        ElseIf frequency >= 1000 Then
            s = String.Format("{0:0.######}kHz", frequency / 1000)
        Else
            s = String.Format("{0:0.########}Hz", frequency)
        End If

        Return s
    End Function

    Public Shared Function FormatOutputTime(seconds As Double) As String
        Dim s As String = String.Empty

        Try
            ' Throws OverflowException for values out of TimeSpan range; that case yields an empty
            ' string.
            Dim timeSpan As TimeSpan = TimeSpan.FromSeconds(seconds)
            ' Zero parts are left out, so 3725.5 gives "1 h 2 min 5 sec 500 ms". Negative input
            ' has only negative parts and therefore yields "".
            s = CStr(IIf(timeSpan.Days >= 1,
                         timeSpan.Days & " d ",
                         "")) &
                CStr(IIf(timeSpan.Hours >= 1,
                         timeSpan.Hours & " h ",
                         "")) &
                CStr(IIf(timeSpan.Minutes >= 1,
                         timeSpan.Minutes & " min ",
                         "")) &
                CStr(IIf(timeSpan.Seconds >= 1,
                         timeSpan.Seconds & " sec ",
                         "")) &
                CStr(IIf(timeSpan.Milliseconds >= 1,
                         timeSpan.Milliseconds & " ms",
                         ""))

            ' Positive times that round to 0 ms, such as 0.0004, show as "< 1ms".
            If s = String.Empty AndAlso seconds > 0 Then
                s = "< 1ms"
            End If
        Catch e As OverflowException
            s = String.Empty
        End Try

        Return s
    End Function

End Class
