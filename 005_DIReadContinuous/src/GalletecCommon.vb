''' <summary>
''' Holds the constants, default display and acquisition settings, color palette and formatting
''' helpers that the rest of the program shares. The PropertyType enumeration lists the kinds of
''' change that ModulePropertyChangedEventArgs reports. Module type codes are turned into short
''' names through a fixed lookup table, and a code with no entry falls back to hex text. Board names
''' are cut down to a single model word. FormatFrequency and FormatSampleTime choose a unit by
''' comparing the value with fixed thresholds, so callers get one short display string.
''' </summary>
Public Class GalletecCommon
	Public Enum PropertyType
		ActualSampleFrequency
		DisplayBuffer
		UpdateValuesToDisplay
		UpdateNumberOfValues
		AcquisitionStarting
		AcquisitionStarted
		AcquisitionEnded
		AcquisitionErrorOccurred
		SoftwareTriggerRequest
	End Enum

	Private Const _oneMicrosecond As Double = 0.000001
	Private Const _oneMillisecond As Double = 0.001
	''' <summary>
	''' Untyped constants take Double from their literals, so _oneHour is the Double 3600.0 and
	''' every unit comparison below is in seconds.
	''' </summary>
	Private Const _oneSecond = 1.0
	Private Const _oneMinute = 60.0
	Private Const _oneHour = 60 * _oneMinute

	Public Shared DefaultDisplayNumberOfValues As UInteger = 1000
	Public Shared DefaultDesiredSampleFrequency As UInteger = 1000
	Public Shared DefaultMinNotifyAfterValues As UInteger = 1
	''' <summary>
	''' ModuleLocator stores this in place of a driver status code and compares it with the driver's
	''' no-error value to tell whether the driver is open.
	''' </summary>
	Public Shared ReadOnly NotOpen As UInteger = &H80000005UI
	Public Shared BitColors As Color() = {Color.SkyBlue, Color.LimeGreen, Color.MediumOrchid, Color.LightCoral, Color.SteelBlue,
										   Color.YellowGreen, Color.Turquoise, Color.HotPink, Color.Khaki, Color.Tan, Color.DarkSeaGreen,
										   Color.CornflowerBlue, Color.Plum, Color.CadetBlue, Color.PeachPuff, Color.LightSalmon}
	Public Shared DefaultBackgroundColor As Color = Color.Black
	Public Shared DefaultAxisColor As Color = Color.DarkSlateGray
	Public Shared DefaultLabelColor As Color = Color.LightSkyBlue
	Public Shared DefaultScrollBarColor As Color = Color.LightGray

	''' <summary>
	''' Hash table with module types as keys
	''' </summary>
	Private Shared ReadOnly _moduleTypeNames As Dictionary(Of UInteger, String) =
		New Dictionary(Of UInteger, String) From {
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DIO, "DIO"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DO, "DO"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DI, "DI"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_CNTR, "Counter"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_EXTINT, "External Interrupt"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_AI, "AI"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_AO, "AO"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_I2C, "I2C"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_PWM, "PWM"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_FIN, "FIN"},
			{CYNOTEC.Boards.GalletecConstants.GALLETEC_MODULE_TYPE_I2SO, "I2SO"}
		}

	''' <summary>
	''' Get a value in a dictionary
	''' </summary>
	''' <param name="dictionary">Dictionary</param>
	''' <param name="key">Key</param>
	''' <returns>The value if found, otherwise key printed as hex in a string</returns>
	Private Shared Function GetDictionaryValue(dictionary As IDictionary(Of UInteger, String), key As UInteger) As String
		Dim returnValue As String = String.Empty
		' TryGetValue leaves returnValue as Nothing on a miss, so the hex text replaces it: key
		' 255 gives "&H000000FF".
		If Not dictionary.TryGetValue(key, returnValue) Then
			returnValue = String.Format("&H{0:X8}", key)
		End If
		Return returnValue
	End Function

	''' <summary>
	''' Known codes map to short labels such as "DI" or "Counter", and any other code comes back as
	''' eight hex digits.
	''' </summary>
	Public Shared Function GetModuleTypeName(moduleType As UInteger) As String
		Return GetDictionaryValue(_moduleTypeNames, moduleType)
	End Function

	''' <summary>
	''' Get the model name from a board name
	''' </summary>
	''' <param name="boardName">Board name</param>
	''' <returns>The word starting with "GALLETEC" if found, otherwise the first word of the board name</returns>
	Public Shared Function GetModelName(boardName As String) As String
		' A board name of Nothing throws here. For example, "PCI GALLETEC12 board" gives "GALLETEC12", and
		' "Foo Bar" gives "Foo".
		Dim startIndex As Integer = boardName.IndexOf("GALLETEC")
		' Without the marker the cut starts at index 0, so the first space ends the result.
		If startIndex < 0 Then
			startIndex = 0
		End If
		Dim endIndex As Integer = boardName.IndexOf(" ", startIndex)
		' With no space after startIndex, the word runs to the end of the name. An empty name
		' gives an empty result, and so does a name that starts with a space.
		If endIndex < 0 Then
			endIndex = boardName.Length
		End If
		Return boardName.Substring(startIndex, endIndex - startIndex)
	End Function

	''' <summary>
	''' Thresholds are inclusive: 1000 gives "1kHz", 2500000 gives "2.5MHz" and 50 gives "50Hz". No
	''' culture is passed, so the decimal separator follows the current culture.
	''' </summary>
	Public Shared Function FormatFrequency(frequency As Double) As String
		If (frequency >= 1000000) Then
			Return String.Format("{0:0.######}MHz", frequency / 1000000)
		ElseIf (frequency >= 1000) Then
			Return String.Format("{0:0.######}kHz", frequency / 1000)
		End If
		Return String.Format("{0:0.########}Hz", frequency)
	End Function

	Public Shared Function FormatSampleTime(seconds As Double) As String
		' Exact zero prints "0". Every other value below one microsecond, negatives included,
		' falls into the nanosecond branch.
		If (seconds = 0) Then
			Return "0"
		ElseIf (seconds < _oneMicrosecond) Then
			Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.#######}ns", seconds * 1E+09)
		ElseIf (seconds < _oneMillisecond) Then
			' ChrW(&HB5) is the micro sign, so 0.0005 gives "500µs".
			Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.#######}" & ChrW(&HB5) & "s", seconds * 1E+06)
		ElseIf (seconds < _oneSecond) Then
			Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.#######}ms", seconds * 1000)
		ElseIf (seconds < _oneMinute) Then
			Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.#######}s", seconds)
		ElseIf (seconds < _oneHour) Then
			' 90 seconds gives m = 1 and s = 30, shown as "1:30m". Seconds are not zero-padded, so
			' 61 gives "1:1m".
			Dim m As Integer = CInt(Math.Floor(seconds / _oneMinute))
			Dim s As Double = seconds Mod _oneMinute
			Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0}:{1:0.#######}m", m, s)
		End If
		' 3725 seconds gives h = 1, m2 = Floor(125 / 60) = 2 and s2 = 5, shown as "1:2:5h". The
		' hour count has no upper limit.
		Dim h As Integer = CInt(Math.Floor(seconds / _oneHour))
		Dim m2 As Integer = CInt(Math.Floor((seconds Mod _oneHour) / _oneMinute))
		Dim s2 As Double = seconds Mod _oneMinute
		Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0}:{1}:{2:0.#######}h", h, m2, s2)
	End Function

End Class
