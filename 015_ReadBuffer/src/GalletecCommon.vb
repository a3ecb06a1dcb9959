' Shared lookup and formatting helpers for board and module data. Driver codes become display text
' through private dictionaries read by one fallback routine, so an unknown code shows as its hex
' value instead of throwing. The other functions turn numbers into short strings. Physical values
' and frequencies get metric prefixes in the current culture, sample times use the invariant
' culture, and wait times are broken down from days to milliseconds. Beyond the read-only tables,
' no state is kept.
Option Explicit On
Option Strict On

Imports System.Globalization
Imports ReadBuffer.CYNOTEC.Boards.GalletecConstants

Public Class GalletecCommon
    ''' <summary>
    ''' Although named after time units, these values also serve as the 10^-6, 10^-3 and 1 magnitude
    ''' thresholds in FormatPhysicalValue.
    ''' </summary>
    Private Const _oneMicrosecond As Double = 0.000001
    Private Const _oneMillisecond As Double = 0.001
    Private Const _oneSecond As Double = 1
    Private Const _oneMinute As Double = 60
    Private Const _oneHour As Double = 3600

    ''' <summary>
    ''' This value is GALLETEC_ERROR_TYPE_FATAL combined with GALLETEC_ERROR_NOT_OPEN, as a full error
    ''' code.
    ''' </summary>
    Public Shared ReadOnly NotOpen As UInt32 = &H80000005UI
    Public Shared ReadOnly DefaultNumberOfValues As UInt32 = 50
    ''' <summary>
    ''' CounterModule.ConfigureModule indexes this array directly, so a mode index outside 0 to 5
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared ReadOnly Counter8254Modes As UInt32() = New UInt32() _
        {GALLETEC_CNTR_8254_MODE_0, GALLETEC_CNTR_8254_MODE_1, GALLETEC_CNTR_8254_MODE_2, GALLETEC_CNTR_8254_MODE_3, GALLETEC_CNTR_8254_MODE_4, GALLETEC_CNTR_8254_MODE_5}

    Private Shared ReadOnly _moduleTypeNames As Dictionary(Of UInt32, String) = New Dictionary(Of UInt32, String) From {
        {GALLETEC_MODULE_TYPE_DIO, "DIO"},
        {GALLETEC_MODULE_TYPE_DO, "DO"},
        {GALLETEC_MODULE_TYPE_DI, "DI"},
        {GALLETEC_MODULE_TYPE_CNTR, "Counter"},
        {GALLETEC_MODULE_TYPE_EXTINT, "External Interrupt"},
        {GALLETEC_MODULE_TYPE_AI, "AI"},
        {GALLETEC_MODULE_TYPE_AO, "AO"},
        {GALLETEC_MODULE_TYPE_I2C, "I2C"},
        {GALLETEC_MODULE_TYPE_PWM, "PWM"},
        {GALLETEC_MODULE_TYPE_FIN, "FIN"},
        {GALLETEC_MODULE_TYPE_I2SO, "I2SO"}}

    Private Shared ReadOnly _physicalUnitNames As Dictionary(Of UInt32, String) = New Dictionary(Of UInt32, String) From {
        {GALLETEC_PHYSICAL_UNIT_VOLT, "Volt"},
        {GALLETEC_PHYSICAL_UNIT_AMPERE, "Ampere"},
        {GALLETEC_PHYSICAL_UNIT_OHM, "Ohm"}}

    Private Shared ReadOnly _physicalUnitSymbols As Dictionary(Of UInt32, String) = New Dictionary(Of UInt32, String) From {
        {GALLETEC_PHYSICAL_UNIT_VOLT, "V"},
        {GALLETEC_PHYSICAL_UNIT_AMPERE, "A"},
        {GALLETEC_PHYSICAL_UNIT_OHM, "Ω"}}

    Private Shared ReadOnly _clockTypeNames As Dictionary(Of UInt32, String) = New Dictionary(Of UInt32, String) From {
        {GALLETEC_CLOCK_TYPE_HARDWARE, "Hardware"},
        {GALLETEC_CLOCK_TYPE_SOFTWARE, "Software"},
        {GALLETEC_CLOCK_TYPE_NONE, "None"}}

    Private Shared ReadOnly _counterClockSourceNames As Dictionary(Of UInt32, String) = New Dictionary(Of UInt32, String) _
        From {{GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT, "Default"},
              {GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL, "External"},
              {GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ, "Internal 10 MHz"},
              {GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ, "Internal 66 MHz"}}

    Public Shared Function GetModuleTypeName(moduleType As UInt32) As String
        Return GetDictionaryValue(_moduleTypeNames, moduleType)
    End Function

    Public Shared Function GetPhysicalUnitName(physicalUnit As UInt32) As String
        Return GetDictionaryValue(_physicalUnitNames, physicalUnit)
    End Function

    Public Shared Function GetPhysicalUnitSymbol(physicalUnit As UInt32) As String
        Return GetDictionaryValue(_physicalUnitSymbols, physicalUnit)
    End Function

    Public Shared Function GetClockTypeName(clockType As UInt32) As String
        Return GetDictionaryValue(_clockTypeNames, clockType)
    End Function

    Public Shared Function GetCounterClockSourceName(counterClockSource As UInt32) As String
        Return GetDictionaryValue(_counterClockSourceNames, counterClockSource)
    End Function

    ''' <summary>
    ''' TryGetValue fills value when the key exists, so the empty Then branch keeps the stored text.
    ''' A missing key gives the code as eight hex digits, so &amp;H3000B becomes "&amp;H0003000B".
    ''' </summary>
    Private Shared Function GetDictionaryValue(dictionary As IDictionary(Of UInt32, String), key As UInt32) As String
        Dim value As String = String.Empty
        If dictionary.TryGetValue(key, value) Then
        Else
            value = $"&H{key:X8}"
        End If
        Return value
    End Function

    ''' <summary>
    ''' Takes the text from "GALLETEC" up to the next space. For example, "Card GALLETEC-12 PCI" gives
    ''' "GALLETEC-12". Without "GALLETEC" the text starts at 0, and without a following space it runs to
    ''' the end.
    ''' </summary>
    Public Shared Function GetModelName(boardName As String) As String
        ' A null boardName throws at this call. An empty one passes through both fallbacks and
        ' yields an empty string.
        Dim indexStart = boardName.IndexOf("GALLETEC")
        If indexStart < 0 Then indexStart = 0
        ' The space search starts at the model text, so spaces before "GALLETEC" do not cut the
        ' result short.
        Dim indexEnd = boardName.IndexOf(" ", indexStart)
        If indexEnd < 0 Then indexEnd = boardName.Length
        Return boardName.Substring(indexStart, indexEnd - indexStart)
    End Function

    ''' <summary>
    ''' Formats the physical value. Appends a Multiplication character to the physical values for micro (µ), milli (m) and nano (n).
    ''' </summary>
    ''' <param name="physicalValue">The physical value.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function FormatPhysicalValue(physicalValue As Double) As String
        ' The default pattern keeps at most two decimals, so 0.0123 becomes "12.3m".
        Return FormatPhysicalValue("{0:0.##}", physicalValue)
    End Function

    ''' <summary>
    ''' Formats the physical value. Appends a Multiplication character to the physical values for micro (µ), milli (m) and nano (n).
    ''' </summary>
    ''' <param name="formatString">The format string.</param>
    ''' <param name="physicalValue">The physical value.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function FormatPhysicalValue(formatString As String, physicalValue As Double) As String
        Dim value As String
        ' The magnitude picks the prefix, but the signed value is what gets scaled, so -0.0025
        ' gives "-2.5m" with the default format.
        Dim absValue = Math.Abs(physicalValue)

        If absValue = 0 Then
            value = "0"
        ElseIf absValue < _oneMicrosecond Then
            value = String.Format(formatString, physicalValue * 1000000000) & "n"
        ElseIf absValue < _oneMillisecond Then
            value = String.Format(formatString, physicalValue * 1000000) & "µ"
        ElseIf absValue < _oneSecond Then
            value = String.Format(formatString, physicalValue * 1000) & "m"
        Else
            value = String.Format(formatString, physicalValue)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Formats the frequency.
    ''' </summary>
    ''' <param name="frequency">The frequency.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function FormatFrequency(frequency As Double) As String
        Dim value As String
        ' The thresholds are inclusive: 1000000 gives "1MHz", 2500 gives "2.5kHz" and 50 gives
        ' "50Hz". There is no space before the unit, and the decimal separator follows the current
        ' culture.
        If frequency >= 1000000 Then
            value = String.Format("{0:0.######}MHz", frequency / 1000000)
        ElseIf frequency >= 1000 Then
            value = String.Format("{0:0.######}kHz", frequency / 1000)
        Else
            value = String.Format("{0:0.########}Hz", frequency)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Format a time that is waited with Thread.Sleep(time).
    ''' </summary>
    ''' <param name="seconds">The wait time in seconds.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function FormatTimeToWait(seconds As Double) As String
        Dim timeString = String.Empty
        Try
            ' TimeSpan.FromSeconds throws OverflowException for very large values. That exception
            ' is caught and the empty string is returned.
            Dim waitTime = TimeSpan.FromSeconds(seconds)

            ' Zero-valued parts are left out. So 3725.5 seconds gives "1 h 2 min 5 sec 500 ms",
            ' and exactly 3600 gives "1 h " with a trailing space.
            timeString = String.Concat(IIf(waitTime.Days >= 1, $"{waitTime.Days} d ", ""),
                                       IIf(waitTime.Hours >= 1, $"{waitTime.Hours} h ", ""),
                                       IIf(waitTime.Minutes >= 1, $"{waitTime.Minutes} min ", ""),
                                       IIf(waitTime.Seconds >= 1, $"{waitTime.Seconds} sec ", ""),
                                       IIf(waitTime.Milliseconds >= 1, $"{waitTime.Milliseconds} ms", ""))
            ' A positive time under one millisecond has no nonzero part, so it is shown as "<
            ' 1ms". Zero and negative times give the empty string.
            If timeString = String.Empty AndAlso seconds > 0 Then
                timeString = "< 1ms"
            End If
        Catch ex As OverflowException
        End Try
        Return timeString

    End Function

    ''' <summary>
    ''' Format the sample time in seconds.
    ''' </summary>
    ''' <param name="seconds">The sample time in seconds.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function FormatSampleTime(seconds As Double) As String
        Dim value As String
        ' Unlike the other formatters, this one uses the invariant culture, so the decimal
        ' separator is "." whatever the current culture.
        If seconds = 0 Then
            value = "0"
        Else
            Dim sampleTime = String.Empty
            ' Sub-millisecond times are scaled and keep up to seven decimals, so 2.5E-7 gives
            ' "250ns". From 1 ms up to a minute, seconds are printed with exactly seven decimals,
            ' so 0.5 gives "0.5000000s".
            If seconds < _oneMicrosecond Then
                ' ns.
                sampleTime = $"{(seconds * 1000000000).ToString("0.#######", CultureInfo.InvariantCulture)}ns"

            ElseIf seconds < _oneMillisecond Then
                ' µs.
                sampleTime = $"{(seconds * 1000000).ToString("0.#######", CultureInfo.InvariantCulture)}" & "µs"

            ElseIf seconds < _oneMinute Then
                ' s.
                sampleTime = $"{seconds.ToString("0.0000000", CultureInfo.InvariantCulture)}s"

            ElseIf seconds < _oneHour Then
                ' min.
                Dim minutes As Integer = CInt(Math.Floor(seconds / _oneMinute))
                ' For 125.5 seconds, minutes is 2 and the remainder is 5.5, giving
                ' "02:05.5000000m".
                Dim seconds2 As Double = seconds Mod _oneMinute
                sampleTime = $"{minutes.ToString("00", CultureInfo.InvariantCulture)}:{seconds2.ToString("00.0000000", CultureInfo.InvariantCulture)}m"

            Else
                ' h.
                Dim hours As Integer = CInt(Math.Floor(seconds / _oneHour))
                Dim minutes As Integer = CInt(Math.Floor((seconds Mod _oneHour) / _oneMinute))
                ' Taking the remainder by one minute directly works because an hour is a whole
                ' number of minutes. For example, 3725.5 gives hours 1, minutes 2 and seconds 5.5,
                ' printed as "01:02:05.5000000h".
                Dim seconds2 As Double = seconds Mod _oneMinute
                sampleTime = $"{hours.ToString("00", CultureInfo.InvariantCulture)}:{minutes.ToString("00", CultureInfo.InvariantCulture)}:{seconds2.ToString("00.0000000", CultureInfo.InvariantCulture)}h"
            End If
            value = sampleTime
        End If
        Return value
    End Function

End Class
