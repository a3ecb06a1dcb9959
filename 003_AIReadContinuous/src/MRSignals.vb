Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Defines some constants that are used accros the program
''' 
''' Общие определения некоторые пременные.
''' </summary>
''' <remarks></remarks>
Public Class GalletecCommon
    ''' <summary>
    ''' These constants also serve as the plain powers of ten that FormatPhysicalValue uses to
    ''' choose n, µ or m.
    ''' </summary>
    Private Const _oneMicrosecond As Double = 1 / 1000 / 1000
    Private Const _oneMillisecond As Double = 1 / 1000
    Private Const _oneSecond As Double = 1
    Private Const _oneMinute As Double = 60
    Private Const _oneHour As Double = 60 * 60

    ''' <summary>
    ''' Store and initalize a common value for the _galletecOpenError.
    ''' Определение ошибки для открытых плат.
    ''' </summary>
    Public Shared ReadOnly NotOpen As UInteger = &H8000_0005UI

    Public Shared ReadOnly DefaultNumberOfFrames As UInteger = 50UI
    Public Shared ReadOnly DefaultDesiredSampleFrequencyFactor As Double = 0.5
    Public Shared ReadOnly DefaultDisplayNumberOfFrames As UInteger = 1000UI
    ''' <summary>
    ''' Milliseconds. Every HardwareTrigger starts with this timeout.
    ''' </summary>
    Public Shared ReadOnly DefaultTriggerTimeout As UInteger = 5000UI

    ''' <summary>
    ''' Default colors for signals
    ''' Список цветов
    ''' </summary>
    Public Shared ChannelColors As Color() = {Color.SkyBlue,
                                              Color.LimeGreen,
                                              Color.MediumOrchid,
                                              Color.LightCoral,
                                              Color.SteelBlue,
                                              Color.YellowGreen,
                                              Color.Turquoise,
                                              Color.HotPink,
                                              Color.Khaki,
                                              Color.Tan,
                                              Color.DarkSeaGreen,
                                              Color.CornflowerBlue,
                                              Color.Plum,
                                              Color.CadetBlue,
                                              Color.PeachPuff,
                                              Color.LightSalmon}

    ''' <summary>
    ''' Маркеры точек
    ''' </summary>
    Public Shared MarkerStyles As MarkerStyle() = {MarkerStyle.Circle,
                                            MarkerStyle.Cross,
                                            MarkerStyle.Diamond,
                                            MarkerStyle.Square,
                                            MarkerStyle.Star10,
                                            MarkerStyle.Star4,
                                            MarkerStyle.Star5,
                                            MarkerStyle.Star6,
                                            MarkerStyle.Triangle}

    ''' <summary>
    ''' Список единиц измерения
    ''' </summary>
    Private Shared ReadOnly _physicalUnitNames As New Dictionary(Of UInteger, String) From {
        {GalletecConstants.GALLETEC_PHYSICAL_UNIT_VOLT, "Volt"},
        {GalletecConstants.GALLETEC_PHYSICAL_UNIT_AMPERE, "Ampere"},
        {GalletecConstants.GALLETEC_PHYSICAL_UNIT_OHM, "Ohm"}
    }

    ''' <summary>
    ''' Keys must match _physicalUnitNames so that the name and the symbol agree for the same unit
    ''' code.
    ''' </summary>
    Private Shared ReadOnly _physicalUnitSymbols As New Dictionary(Of UInteger, String) From {
        {GalletecConstants.GALLETEC_PHYSICAL_UNIT_VOLT, "V"},
        {GalletecConstants.GALLETEC_PHYSICAL_UNIT_AMPERE, "A"},
        {GalletecConstants.GALLETEC_PHYSICAL_UNIT_OHM, "Ω"}
    }

    Public Shared Function GetPhysicalUnitName(physicalUnit As UInteger) As String
        Return GetDictionaryValue(_physicalUnitNames, physicalUnit)
    End Function

    Public Shared Function GetPhysicalUnitSymbol(physicalUnit As UInteger) As String
        Return GetDictionaryValue(_physicalUnitSymbols, physicalUnit)
    End Function

    Private Shared Function GetDictionaryValue(dictionary As IDictionary(Of UInteger, String), key As UInteger) As String
        Dim value As String = String.Empty
        If (Not dictionary.TryGetValue(key, value)) Then
            ' An unknown code shows as 8-digit hex instead of failing; for example, &HA0003 gives
            ' "&H000A0003".
            value = String.Format("&H{0:X8}", key)
        End If
        Return value
    End Function

    Public Shared Function GetModelName(boardName As String) As String
        ' Takes the word starting at "GALLETEC", or the first word when "GALLETEC" is absent. For example,
        ' "XY GALLETEC99 AC" gives "GALLETEC99" and "Board X" gives "Board".
        Dim startPos As Integer = boardName.IndexOf("GALLETEC")
        If (startPos < 0) Then
            startPos = 0
        End If

        Dim endPos As Integer = boardName.IndexOf(" ", startPos)
        If (endPos < 0) Then
            endPos = boardName.Length
        End If

        Return boardName.Substring(startPos, endPos - startPos)
    End Function

    ''' <summary>
    ''' Provides detailed information about the hardware trigger supported.
    ''' </summary>
    Public Shared Function GetTriggerDescription(ByRef triggerInfo As GalletecDriver.ADQHWTriggerInfo) As String
        ' With neither source set, only this single line is returned. Every other result ends with
        ' a newline after the channel-list line.
        If (triggerInfo.HWTriggerStartSource = 0UI AndAlso triggerInfo.HWTriggerStopSource = 0UI) Then
            Return "No hardware trigger supported."
        End If

        Dim description As String
        If (triggerInfo.HWTriggerStartSource <> 0UI) Then
            description = "Start trigger lines: " + GetTriggerLines(triggerInfo.HWTriggerStartSource)
        Else
            description = "No start trigger available."
        End If

        description += Environment.NewLine
        If (triggerInfo.HWTriggerStopSource <> 0UI) Then
            description += "Stop trigger lines: " + GetTriggerLines(triggerInfo.HWTriggerStopSource)
        Else
            description += "No stop trigger available."
        End If

        description += Environment.NewLine
        If triggerInfo.SupportsChannelListPerTrigger Then
            description += "Supports channel list per trigger."
        Else
            description += "Channel list per trigger not supported."
        End If

        description += Environment.NewLine
        Return description
    End Function

    Private Shared Function GetTriggerLines(triggerSource As UInteger) As String
        Dim triggerLines As String = String.Empty
        ' Lists the set bit positions, lowest first. For example, &H5 gives "0, 2", and 0 gives an
        ' empty string.
        Dim mask As Integer = &H1
        For i As Integer = 0 To 31
            If ((triggerSource And mask) <> 0) Then
                If Not String.IsNullOrEmpty(triggerLines) Then
                    triggerLines += ", "
                End If
                triggerLines += i.ToString()
            End If
            mask <<= 1
        Next

        Return triggerLines
    End Function

    ''' <summary>
    '''  Format the frequency to a label, could work up to 2200 MHz
    ''' </summary>
    ''' <param name="frequency">a frequency in Hertz</param>
    ''' <returns>a string formated "0.000 MHz"</returns>
    Public Shared Function FormatFrequency(ByVal frequency As Double) As String
        ' Thresholds are inclusive: 1000000 Hz prints "1MHz" and 2500 Hz prints "2.5kHz". No space
        ' precedes the unit, and the decimal separator follows the current culture.
        If (frequency >= 1000 * 1000) Then
            Return String.Format("{0:0.######}MHz", frequency / (1000 * 1000))
        ElseIf (frequency >= 1000) Then
            Return String.Format("{0:0.######}kHz", frequency / 1000)
        End If
        Return String.Format("{0:0.########}Hz", frequency)
    End Function

    ''' <summary>
    ''' a special string formating to display the units correctly
    ''' </summary>
    ''' <param name="seconds">a double float number value in seconds</param>
    ''' <returns>a string value ns, us, ms, seconds, minutes, or hours</returns>
    Public Shared Function FormatSampleTime(seconds As Double) As String
        ' An exact zero returns "0" with no unit. Other values take the unit of the first
        ' threshold they fall below.
        If (seconds = 0.0) Then
            Return "0"
        End If

        Dim output As String = ""
        If (seconds < _oneMicrosecond) Then
            output = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.#######}ns", seconds * 1000 * 1000 * 1000)
        ElseIf (seconds < _oneMillisecond) Then
            output = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.#######}µs", seconds * 1000 * 1000)
        ElseIf (seconds < _oneSecond) Then
            output = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.#######}ms", seconds * 1000)
        ElseIf (seconds < _oneMinute) Then
            output = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.0000000}s", seconds)
        ElseIf (seconds < _oneHour) Then
            ' Example: 125 s gives "02:05.0000000m".
            Dim minutes As Integer = CInt(Math.Truncate(seconds / _oneMinute))
            Dim remainingSeconds As Double = seconds Mod _oneMinute
            output = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:00}:{1:00.0000000}m", minutes, remainingSeconds)
        Else
            ' Example: 3725.5 s splits into 1 h, 2 min and 5.5 s, shown as "01:02:05.5000000h".
            Dim hours As Integer = CInt(Math.Truncate(seconds / _oneHour))
            Dim remainingMinutes As Integer = CInt(Math.Truncate((seconds Mod _oneHour) / _oneMinute))
            Dim remainingSeconds As Double = seconds Mod _oneMinute
            output = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:00}:{1:00}:{2:00.0000000}h", hours, remainingMinutes, remainingSeconds)
        End If
        Return output
    End Function

    Public Shared Function FormatPhysicalValue(ByVal physicalValue As Double) As String
        Return FormatPhysicalValue("{0:0.##}", physicalValue)
    End Function

    ''' <summary>
    ''' formatString must contain a {0} placeholder. Only the prefix letter is appended, never a
    ''' unit symbol.
    ''' </summary>
    Public Shared Function FormatPhysicalValue(ByVal formatString As String, ByVal physicalValue As Double) As String
        ' The prefix is chosen from the magnitude, so negative values scale like positive ones.
        ' For example, 0.0042 gives "4.2m" and -0.0000035 gives "-3.5µ".
        Dim absValue As Double = Math.Abs(physicalValue)
        If (absValue = 0.0) Then
            Return "0"

        ElseIf (absValue < _oneMicrosecond) Then
            Return String.Format(formatString, physicalValue * 1000 * 1000 * 1000) & "n"

        ElseIf (absValue < _oneMillisecond) Then
            Return String.Format(formatString, physicalValue * 1000 * 1000) & "µ"

        ElseIf (absValue < 1) Then
            Return String.Format(formatString, physicalValue * 1000) & "m"

        Else
            Return String.Format(formatString, physicalValue)

        End If
    End Function

    ''' <summary>
    ''' Used to optimize the use of the signal graphs
    ''' </summary>
    ''' <param name="ctrl">a graph display such as a picturebox, or a panel</param>
    Public Shared Sub SetDoubleBuffered(ctrl As Control)
        'helper function to toggle the DoubleBuffered property
        '// Use reflection to make the target control's DoubleBuffered property
        '// true.
        Dim controlType As Type = GetType(Control)
        ' DoubleBuffered is protected on Control, so from outside it can only be set through
        ' reflection with NonPublic.
        controlType.InvokeMember("DoubleBuffered", Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
                           Nothing, ctrl, New Object() {True} )
    End Sub


    ''' <summary>
    ''' Information that a module can provide back to the user
    ''' </summary>
    Public Enum PropertyType
        ActualSampleFrequency ' A property about what actual sample frequency is being used to acquire the data.
        DisplayBuffer
        DisplayBufferLength
        UpdateNumberOfFrames
        AcquisitionStarting
        WaitingForStartTrigger
        StartTriggerEventOccured
        AcquisitionStarted
        AcquisitionEnded
        AcquisitionErrorOccurred
    End Enum

End Class


''' <summary>
''' InfoTextChangedEventArgs provides the text of an information message.
''' </summary>
Public Class InfoTextChangedEventArgs
    Inherits EventArgs

    Public Property InfoText As String

End Class

Public Class ModulePropertyChangedEventArgs
    Inherits EventArgs

    Public Property ChangedProperty As GalletecCommon.PropertyType

End Class
