Imports System.Windows.Forms.DataVisualization.Charting
Imports AIReadBuffer.CYNOTEC.Boards
Imports AIReadBuffer.CYNOTEC.Boards.GalletecDriver
Imports System.Reflection
Imports System.Globalization
Imports System.Runtime.InteropServices

''' <summary>
''' Immutable pair of a channel index and its range. The order of these settings in
''' ChannelSettings is also the order of values inside each frame.
''' </summary>
Public Class ChannelSetting
   Private _ChannelIndex As UInteger
   Private _Range As AnalogRange

   Public Sub New(channelIndex As UInteger, range As AnalogRange)
      _ChannelIndex = channelIndex
      _Range = range
   End Sub

   Public ReadOnly Property ChannelIndex As UInteger
      Get
         Return _ChannelIndex
      End Get
   End Property

   Public ReadOnly Property Range As AnalogRange
      Get
         Return _Range
      End Get
   End Property
End Class

Public Class GalletecCommon
   Private Const _oneMicrosecond As Double = 1 / 1000000 ' 1 microsecond in seconds
   Private Const _oneMillisecond As Double = 1 / 1000 ' 1 millisecond in seconds
   Private Const _oneSecond As Double = 1 ' 1 second in seconds 
   Private Const _oneMinute As Double = 60 ' 1 minute in seconds
   Private Const _oneHour As Double = 3600 ' 1 hour in seconds 

   Public Shared ChannelColors As Color() =
      {
         Color.SkyBlue, Color.LimeGreen, Color.MediumOrchid, Color.LightCoral, Color.SteelBlue,
         Color.YellowGreen, Color.Turquoise, Color.HotPink, Color.Khaki, Color.Tan,
         Color.DarkSeaGreen, Color.CornflowerBlue, Color.Plum, Color.CadetBlue, Color.PeachPuff,
         Color.LightSalmon
      }

   Public Shared MarkerStyles As MarkerStyle() =
             (Function()
                 Return New MarkerStyle() {
                    MarkerStyle.Circle, MarkerStyle.Cross, MarkerStyle.Diamond, MarkerStyle.Square, MarkerStyle.Star10,
                    MarkerStyle.Star4, MarkerStyle.Star5, MarkerStyle.Star6, MarkerStyle.Triangle
                 }
             End Function)()
     ''' <summary>
     ''' Equals GALLETEC_ERROR_TYPE_FATAL (&amp;H80000000) combined with GALLETEC_ERROR_NOT_OPEN (5), the
     ''' full code the driver returns for a board that is not open.
     ''' </summary>
     Public Shared ReadOnly NotOpen As UInteger = &H80000005UI
     Public Shared ReadOnly DefaultNumberOfFrames As UInteger = 50UI

     Private Shared ReadOnly _physicalUnitNames As Dictionary(Of UInteger, String) =
             (Function()
                 Return New Dictionary(Of UInteger, String) From {
                    {GalletecConstants.GALLETEC_PHYSICAL_UNIT_VOLT, "Volt"},
                    {GalletecConstants.GALLETEC_PHYSICAL_UNIT_AMPERE, "Ampere"},
                    {GalletecConstants.GALLETEC_PHYSICAL_UNIT_OHM, "Ohm"}
                 }
             End Function)()

     Private Shared ReadOnly _physicalUnitSymbols As Dictionary(Of UInteger, String) =
             (Function()
                 Return New Dictionary(Of UInteger, String) From {
                    {GalletecConstants.GALLETEC_PHYSICAL_UNIT_VOLT, "V"},
                    {GalletecConstants.GALLETEC_PHYSICAL_UNIT_AMPERE, "A"},
                    {GalletecConstants.GALLETEC_PHYSICAL_UNIT_OHM, "Ω"}
                 }
             End Function)()

     Public Shared Function GetPhysicalUnitName(physicalUnit As UInteger) As String
         Return GetDictionaryValue(_physicalUnitNames, physicalUnit)
     End Function

     Public Shared Function GetPhysicalUnitSymbol(physicalUnit As UInteger) As String
         Return GetDictionaryValue(_physicalUnitSymbols, physicalUnit)
     End Function

     ''' <summary>
     ''' Unknown keys never throw; they come back as the key in hex, so a caller always gets a
     ''' printable string.
     ''' </summary>
     Private Shared Function GetDictionaryValue(dictionary As IDictionary(Of UInteger, String), key As UInteger) As String
         Dim returnValue As String = String.Empty
         If dictionary.TryGetValue(key, returnValue) = False Then
             returnValue = String.Format("&H{0:X8}", key)
         End If
         Return returnValue
     End Function

     ''' <summary>
     ''' Takes the text from "GALLETEC" up to the next space, e.g. "GALLETEC12 USB board" gives "GALLETEC12".
     ''' Without "GALLETEC" it starts at 0, so "Foo Bar" gives "Foo". Without a space it runs to the
     ''' end. A null boardName throws.
     ''' </summary>
     Public Shared Function GetModelName(boardName As String) As String
         Dim startOfModelName As Integer = boardName.IndexOf("GALLETEC")
         If startOfModelName < 0 Then
             startOfModelName = 0
         End If

         Dim endOfModelName As Integer = boardName.IndexOf(" ", startOfModelName)
         If endOfModelName < 0 Then
             endOfModelName = boardName.Length
         End If

         Return boardName.Substring(startOfModelName, endOfModelName - startOfModelName)
     End Function

     ''' <summary>
     ''' Uses the current culture's decimal separator. 1500000 gives "1.5MHz", 2500 gives
     ''' "2.5kHz", and values below 1000, including negatives, stay in Hz.
     ''' </summary>
     Public Shared Function FormatFrequency(frequency As Double) As String
         Dim frequencyString As String

         If frequency >= 1000000 Then
             ' MHz
             frequencyString = String.Format("{0:0.######}MHz", frequency / 1000000)
         ElseIf frequency >= 1000 Then
             ' kHz
             frequencyString = String.Format("{0:0.######}kHz", frequency / 1000)
         Else
             ' Hz
             frequencyString = String.Format("{0:0.########}Hz", frequency)
         End If

         Return frequencyString
     End Function

     ''' <summary>
     ''' Lists only non-zero parts, e.g. 3725.25 s gives "1h 2min 5sec 250ms". A positive value
     ''' under 1 ms gives "&lt; 1ms", while zero or negative gives an empty string. A value too
     ''' large for TimeSpan also gives an empty string.
     ''' </summary>
     Public Shared Function FormatTimeToWait(seconds As Double) As String
         Dim timeToWait As String
         Try
             Dim time As TimeSpan = TimeSpan.FromSeconds(seconds)
             timeToWait = IIf(time.Days >= 1, CStr(time.Days) & "d ", "") &
                         IIf(time.Hours >= 1, CStr(time.Hours) & "h ", "") &
                         IIf(time.Minutes >= 1, CStr(time.Minutes) & "min ", "") &
                         IIf(time.Seconds >= 1, CStr(time.Seconds) & "sec ", "") &
                         IIf(time.Milliseconds >= 1, CStr(time.Milliseconds) & "ms", "")

             If timeToWait = String.Empty AndAlso seconds > 0 Then
                 timeToWait = "< 1ms"
             End If
         Catch ex As OverflowException
             timeToWait = String.Empty
         End Try
         Return timeToWait
     End Function

     ''' <summary>
     ''' Formats the sample time (in seconds) as ns, µs, ms, s, m, h.
     ''' </summary>
     ''' <param name="seconds"></param>
     ''' <returns></returns>
     ''' <remarks>
     ''' 1 second = 1
     ''' 1 ms = 1/1000
     ''' 1 µs = 1/1000/1000
     ''' 1 ns =  1/1000/1000/1000 
     ''' </remarks>
     Public Shared Function FormatSampleTime(seconds As Double) As String
         If seconds = 0 Then
             Return "0"
         End If

         Dim sampleTime As String

         ' Each branch scales by the largest unit not exceeding the value. 0.00025 gives
         ' "250µs", 12.5 gives "12.5000000s", and 125.5 gives "02:05.5000000m".
         If seconds < _oneMicrosecond Then
             sampleTime = String.Format(CultureInfo.InvariantCulture, "{0:0.#######}ns", seconds * 1000 * 1000 * 1000)
         ElseIf seconds < _oneMillisecond Then
             sampleTime = String.Format(CultureInfo.InvariantCulture, "{0:0.#######}µs", seconds * 1000 * 1000)
         ElseIf seconds < _oneSecond Then
             sampleTime = String.Format(CultureInfo.InvariantCulture, "{0:0.#######}ms", seconds * 1000)
         ElseIf seconds < _oneMinute Then
             ' 7 digits is max supported by the driver.
             sampleTime = String.Format(CultureInfo.InvariantCulture, "{0:0.0000000}s", seconds)
         ElseIf seconds < _oneHour Then
             Dim minutes As Integer = CInt(Math.Floor(seconds / _oneMinute))
             ' 7 digits is max supported by the driver.
             Dim remainingSeconds As Double = seconds Mod _oneMinute
             sampleTime = String.Format(CultureInfo.InvariantCulture, "{0:00}:{1:00.0000000}m", minutes, remainingSeconds)
         Else
             ' 3725.5 s gives hours 1, minutes floor(125.5 / 60) = 2 and seconds 5.5, formatted
             ' as "01:02:05.5000000h".
             Dim hours As Integer = CInt(Math.Floor(seconds / _oneHour))
             Dim remainingMinutes As Integer = CInt(Math.Floor((seconds Mod _oneHour) / _oneMinute))
             Dim remainingSeconds As Double = seconds Mod _oneMinute
             sampleTime = String.Format(CultureInfo.InvariantCulture, "{0:00}:{1:00}:{2:00.0000000}h", hours, remainingMinutes, remainingSeconds)
         End If

         Return sampleTime
     End Function

     Public Shared Function FormatPhysicalValue(physicalValue As Double) As String
         Return FormatPhysicalValue("{0:0.##}", physicalValue)
     End Function

     ''' <summary>
     ''' The prefix is chosen from the magnitude but the sign is kept, so -0.0025 with the
     ''' default format gives "-2.5m". formatString must contain a {0} placeholder.
     ''' </summary>
     Public Shared Function FormatPhysicalValue(formatString As String, physicalValue As Double) As String
         Dim absPhysicalValue As Double = Math.Abs(physicalValue)
         If absPhysicalValue = 0.0 Then
             Return "0"
         ElseIf absPhysicalValue < _oneMicrosecond Then
             ' n for nano
             Return String.Format(formatString, physicalValue * 1000 * 1000 * 1000) & "n"
         ElseIf absPhysicalValue < _oneMillisecond Then
             ' µ for micro
             Return String.Format(formatString, physicalValue * 1000 * 1000) & "µ"
         ElseIf absPhysicalValue < 1 Then
             ' m for milli
             Return String.Format(formatString, physicalValue * 1000) & "m"
         Else
             Return String.Format(formatString, physicalValue)
         End If
     End Function

     Public Shared Sub SetDoubleBuffered(ctrl As Control)
         ' DoubleBuffered is protected on Control, so it can only be set from outside through
         ' reflection with BindingFlags.NonPublic.
         GetType(Control).InvokeMember("DoubleBuffered", BindingFlags.SetProperty Or BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, ctrl, New Object() {True})
     End Sub
End Class

''' <summary>
''' Provides attributes and functions for setting up an analog input module
''' such as determine board name, board index, module index, number of channels,
''' ranges, most frequency and reading frames.
''' Error handling when using the the DLL-file, AnalogInputModule-class will
''' provide the error-variable and 
''' info-text-property needed.
''' </summary>
''' <remarks>
''' Note that you need to configure an object of this class prior to use functions
''' in this class for particular purposes.
''' </remarks>
Public Class AnalogInputModule

   ''' <summary>
   ''' The channel list used when first calling galletecAISetChannelListAndFrequency
   ''' </summary>
   ''' <remarks>
   ''' When galletecAISetChannelListAndFrequency is called, you need to provide a list 
   ''' with all channels, including disabled channels, i.e. a list with length 
   ''' equal to number of channels on the board. For disabled channels, the range
   ''' index can be arbitrary.
   ''' </remarks>
   Private _channelList() As ADQAIChannel ' Channel structure with length NumberOfChannels 

   ''' <summary>
   ''' The error-variable to use when using the DLL-file, AnalogInputModule-
   ''' class
   ''' </summary>
   Public Property GalletecError As UInteger

   Public Event InfoTextChanged As EventHandler(Of ModuleInfoTextChangedEventArgs)

   Private _ModelName As String
   Private _BoardIndex As UInteger
   Private _ModuleIndex As UInteger
   Private _moduleName As String
   Private _NumberOfChannels As UInteger
   Private _NumberOfRanges As UInteger
   Private _ChannelSettings As New List(Of ChannelSetting)
   Private _MaxFrequencyHz As Double
   Private _infoText As String = String.Empty

   Private _totalNumberOfValuesRead As UInteger ' Number of datapoints read
   Private _numberOfFramesRead As UInteger ' Number of frames read
   Private _frames() As UInteger ' Current frame (length NumberOfFrames * FrameLength)
   Private _physicalFrames() As Double ' Current physical frame (length NumberOfFrames * FrameLength)
   Private _minResolution As Double
   ''' <summary>
   ''' Final sample frequency (Hz), set after calling galletecAISetChannelListAndFrequency
   ''' and galletecAIReadData
   ''' </summary>
   Private _actualSampleFrequency As Double
   Private _sampleTime As Double

   ''' <summary>
   ''' The steps run in order because BuildModuleName reads ModelName, the index, channel and
   ''' range counts and MaxFrequencyHz, so all of them must be set first. DesiredSampleFrequency
   ''' starts at the module maximum.
   ''' </summary>
   Public Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, ByRef generalInfo As GALLETECGeneralModuleInfo, ByRef aiModuleInfo As ADQAIModuleInfo)
      _ModelName = GalletecCommon.GetModelName(boardName)
      _BoardIndex = boardIndex
      _ModuleIndex = moduleIndex
      _NumberOfChannels = aiModuleInfo.NumberOfChannels
      _NumberOfRanges = aiModuleInfo.NumberOfRanges
      ' For example, a 66,000,000 Hz clock base with a minimum divider of 66 gives a maximum of
      ' 1,000,000 Hz.
      _MaxFrequencyHz = generalInfo.ClockBaseFrequencyHz / generalInfo.ClockMinimumDivider
      DesiredSampleFrequency = MaxFrequencyHz
      BuildModuleName()
      NumberOfFrames = GalletecCommon.DefaultNumberOfFrames
      AddRanges(aiModuleInfo)
      ' Requires at least one range from the driver; with none, Ranges(0) throws.
      _DefaultRange = Ranges(0)
   End Sub

   Private Sub AddRanges(ByRef galletecAiModuleInfo As ADQAIModuleInfo)
      Dim i As UInteger = 0
      Do While i < galletecAiModuleInfo.NumberOfRanges
         Dim galletecAiRange As ADQAIRange = galletecAiModuleInfo.Ranges(CInt(i))
         ' The loop counter becomes the range index, so RangeIndex matches the position in the
         ' driver's range table and in Ranges.
         Dim range As New AnalogRange(i, galletecAiRange.PhysicalUnit, galletecAiRange.DigitalMin, galletecAiRange.DigitalMax, galletecAiRange.PhysicalMin, galletecAiRange.PhysicalMax)
         Ranges.Add(range)
         i += 1UI
      Loop
   End Sub

   ''' <summary>
   ''' Usually calculated from the board name by removing extra information. 
   ''' See <see cref="GalletecCommon.GetModelName"/>
   ''' </summary>
   Public Overloads ReadOnly Property ModelName As String
      Get
         Return _ModelName
      End Get
   End Property

   ''' <summary>
   ''' The index used to open the board using galletecOpen
   ''' </summary>
   Public Overloads ReadOnly Property BoardIndex As UInteger
      Get
         Return _BoardIndex
      End Get
   End Property

   ''' <summary>
   ''' The module index in the board.
   ''' </summary>
   Public Overloads ReadOnly Property ModuleIndex As UInteger
      Get
         Return _ModuleIndex
      End Get
   End Property

   ''' <summary>
   ''' Name of the module calculated from current setup in module; 
   ''' see <see cref="BuildModuleName"/>
   ''' </summary>
   Public Overloads ReadOnly Property ModuleName As String
      Get
         Return _moduleName
      End Get
   End Property

   ''' <summary>
   ''' The number of available channels in the module
   ''' </summary>
   Public ReadOnly Property NumberOfChannels As UInteger
      Get
         Return _NumberOfChannels
      End Get
   End Property

   ''' <summary>
   ''' The number of ranges available on channels in the module
   ''' </summary>
   Public ReadOnly Property NumberOfRanges As UInteger
      Get
         Return _NumberOfRanges
      End Get
   End Property

   ''' <summary>
   ''' Current channels to read and their ranges.
   ''' </summary>
   Public ReadOnly Property ChannelSettings As List(Of ChannelSetting)
      Get
         Return _ChannelSettings
      End Get
   End Property

   ''' <summary>
   ''' The max sample frequency of the module
   ''' </summary>
   Public ReadOnly Property MaxFrequencyHz As Double
      Get
         Return _MaxFrequencyHz
      End Get
   End Property

   Private Sub BuildModuleName()
      _moduleName = String.Format("{0}, Board {1}, Module {2}, {3} {4}, {5} {6}, max. {7}",
                                 ModelName, BoardIndex, ModuleIndex,
                                 NumberOfChannels, IIf(NumberOfChannels = 1, "Channel", "Channels"),
                                 NumberOfRanges, IIf(NumberOfRanges = 1, "Range", "Ranges"),
                                 GalletecCommon.FormatFrequency(MaxFrequencyHz))
   End Sub

   ''' <summary>
   ''' Settings are only appended here. UpdateChannelList must run afterwards for them to reach
   ''' the driver list and FrameLength.
   ''' </summary>
   Public Sub AddChannelSetting(channelIndex As UInteger, range As AnalogRange)
      ChannelSettings.Add(New ChannelSetting(channelIndex, range))
   End Sub

   ''' <summary>
   ''' Needs to be called every time the module is configured or reconfigured.
   ''' </summary>
   ''' <remarks></remarks>
   Public Sub ConfigureModule()
      ' UpdateChannelList must have run first, since it sets FrameLength; until then
      ' FrameLength is 0 and this throws.
      If NumberOfFrames = 0UI Then
         Throw New ApplicationException("Please enter a valid number of frames.")
      ElseIf FrameLength = 0UI Then
         Throw New ApplicationException("Please select channels in the channel list.")
      ElseIf DesiredSampleFrequency <= 0 Then
         Throw New ApplicationException("Please enter a valid sample frequency.")
      End If
      SetChannelListAndFrequency()

      _sampleTime = 1 / _actualSampleFrequency

      GalletecError = GalletecErrors.GALLETEC_ERROR_NONE
      ' The UInteger product is overflow-checked, so an oversized request throws instead of
      ' wrapping. Buffers are reallocated only when the size changes, which keeps earlier data
      ' when the size stays the same.
      Dim framesLength As UInteger = NumberOfFrames * FrameLength
      If _frames Is Nothing OrElse _frames.Length <> framesLength Then
         ReDim _frames(framesLength - 1)
         ReDim _physicalFrames(framesLength - 1)
      End If
      _numberOfFramesRead = 0
   End Sub

   ' Set up channel list for module; first set channel list for module with 
   ' current settings, and then use GalletecAISetAcquisitionFrequency to set the 
   ' desired sample frequency.
   Public Sub UpdateChannelList()
      ' The list is sized to every channel on the module, because the driver expects one entry
      ' per channel whether it is enabled or not.
      If _channelList Is Nothing Then
         ReDim _channelList(NumberOfChannels - 1)
      End If
      ' Every entry is cleared first so that channels removed from ChannelSettings stop being
      ' acquired.
      For i As Integer = 0 To _channelList.Length - 1
         _channelList(i).acquireChannel = False
         _channelList(i).rangeIndex = 0
      Next i
      ' Stays at Double.MaxValue when no channel is selected.
      _minResolution = Double.MaxValue

      For Each setting In ChannelSettings
         ' ChannelIndex must be below NumberOfChannels or indexing throws.
         _channelList(CInt(setting.ChannelIndex)).acquireChannel = True
         _channelList(CInt(setting.ChannelIndex)).rangeIndex = setting.Range.RangeIndex
         If _minResolution > setting.Range.PhysicalResolution Then
            _minResolution = setting.Range.PhysicalResolution
         End If
      Next setting

      ' Counts settings rather than enabled entries, so each channel index should appear in
      ' ChannelSettings only once.
      FrameLength = CUInt(ChannelSettings.Count)
   End Sub

   Private Sub SetChannelListAndFrequency()
      Dim errorCode As UInteger = galletecAISetChannelListAndFrequency(BoardIndex, ModuleIndex, _channelList, NumberOfChannels, DesiredSampleFrequency, _actualSampleFrequency)
      If errorCode <> GalletecErrors.GALLETEC_ERROR_NONE Then
         SetFunctionErrorInfo("galletecAISetChannelListAndFrequency", errorCode)
         Throw New ApplicationException(InfoText)
      End If
   End Sub

   ''' <summary>
   ''' ConfigureModule must have sized _frames first. The array is pinned so the driver writes
   ''' into memory that cannot move during the call.
   ''' </summary>
   Public Sub ReadFramesFromModule()
      _totalNumberOfValuesRead = 0UI

      Dim hframe As GCHandle = GCHandle.Alloc(_frames, GCHandleType.Pinned)
      GalletecError = galletecAIReadBuffer(BoardIndex, ModuleIndex, FrameLength, NumberOfFrames, _frames, _numberOfFramesRead)

      ' Counts only the frames actually returned, which can be fewer than NumberOfFrames.
      _totalNumberOfValuesRead = FrameLength * _numberOfFramesRead
      hframe.Free()
      CalculatePhysicalFrames()
   End Sub

   ''' <summary>
   ''' Frames are interleaved. With FrameLength 3, the values for ChannelSettings(1) sit at
   ''' indices 1, 4, 7 and so on. Only values that were read are converted, and the rest of
   ''' _physicalFrames keeps its earlier contents.
   ''' </summary>
   Private Sub CalculatePhysicalFrames()
      Dim channelRange As AnalogRange
      Dim channelIndex As Integer = 0
      Do While channelIndex < FrameLength
         channelRange = ChannelSettings(channelIndex).Range
         For i As Integer = channelIndex To _totalNumberOfValuesRead - 1 Step CInt(FrameLength)
            _physicalFrames(i) = channelRange.DigitalToPhysical(_frames(i))
         Next
         channelIndex += 1
      Loop
   End Sub

   ' Stop current reading action
   Public Function StopAcquisition() As UInteger
      ' The driver code is returned unchanged. A non-zero code also updates InfoText, but
      ' GalletecError is not changed.
      Dim errorCode As UInteger
      ' When galletecAIReadData is used with number of frames > 0, an internal loop will try to 
      ' kick-start processing again until data is moved from the sample buffers in order to 
      ' not allow the system to stall.
      ' For such transfers, it will only return when the requested data is available (stall 
      ' can be detected since zero data is returned), or when the AIStop-API is called.
      ' galletecAIstart begins a read cycle that will not return
      ' galletecAIstop halts the read cycle. The thread will return.
      errorCode = galletecStop(BoardIndex, ModuleIndex)
      If errorCode <> GalletecErrors.GALLETEC_ERROR_NONE Then
         SetFunctionErrorInfo("galletecStop", errorCode)
      End If
      Return errorCode
   End Function

   ' Set the device to standard state
   Public Function Reset() As UInteger
      Dim errorCode As UInteger
      ' This API can be used to reset the module to the state it has right after a call to galletecOpen().
      ' This function call can be very useful when e.g. the program requires that the same module 
      ' is used in different ways or the program needs to have the option to autorun.
      errorCode = galletecResetModule(BoardIndex, ModuleIndex)
      If errorCode <> GalletecErrors.GALLETEC_ERROR_NONE Then
         SetFunctionErrorInfo("galletecResetModule", errorCode)
      End If
      Return errorCode
   End Function

   Private Sub SetFunctionErrorInfo(functionName As String, errorCode As UInteger)
      ' For example, "Function galletecStop returned Error number: 0x80000005".
      InfoText = String.Format("Function {0} returned Error number: 0x{1:X}", functionName, errorCode)
   End Sub

   Protected Sub OnModuleInfoTextChanged(e As ModuleInfoTextChangedEventArgs)
      RaiseEvent InfoTextChanged(Me, e)
   End Sub

   Public Overloads Property InfoText As String
      Get
         Return _infoText
      End Get
      Set(value As String)
         ' The event fires only on a real change, so the same message set twice raises it once.
         If _infoText <> value Then
            _infoText = value

            ' Raise the InfoTextChanged event
            Dim e = New ModuleInfoTextChangedEventArgs() With {
               .InfoText = _infoText
            }
            OnModuleInfoTextChanged(e)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Number of frames to read when reading
   ''' </summary>
   Public Property NumberOfFrames As UInteger

   ''' <summary>
   ''' Set by frame length when setting up channellist
   ''' </summary>
   Public Property FrameLength As UInteger

   ''' <summary>
   ''' The total number of values read in the last calls to galletecAIReadData
   ''' </summary>
   ''' <remarks>
   ''' Depends on number of frames and length of frames. Usually this number will be
   ''' equal to FrameLength * NumberOfFrames, but sometimes galletecAIReadData might not
   ''' return the requested number of frames.
   ''' When galletecAIReadData returns the requested number of frames, it does so as fast as
   ''' it can, for example if the requested sample frequency for the module is higher
   ''' than what a USB2 connection can handle, galletecAIReadData will return one frame
   ''' per call, even if the requested number of frames is higher.
   ''' </remarks>
   Public ReadOnly Property TotalNumberOfValuesRead As UInteger
      Get
         Return _totalNumberOfValuesRead
      End Get
   End Property

   ''' <summary>
   ''' The number of frames returned by the last galletecAIReadData call.
   ''' </summary>
   ''' <remarks>
   ''' When galletecAIReadData is used with number of frames > 0, an internal loop will try to 
   ''' kick-start processing again until data is moved from the sample buffers to not allow 
   ''' the system to stall.
   ''' For such transfers, it will only return when the requested data is available (the 
   ''' stall condition can be detected since zero data is returned), or when the AIStop-API 
   ''' is called.
   ''' </remarks>
   Public Overloads ReadOnly Property NumberOfFramesRead As UInteger
      Get
         Return _numberOfFramesRead
      End Get
   End Property

   ''' <summary>
   ''' The last set of frames read by galletecAIReadBuffer
   ''' </summary>
   Public ReadOnly Property Frames As UInteger()
      Get
         Return _frames
      End Get
   End Property

   ''' <summary>
   ''' The analog input module physical values of the last data set read. The result
   ''' array will have the length NumberOfFrames * FrameLength. The values are
   ''' converted from digital to physical by using 
   ''' <see cref="AnalogRange.DigitalToPhysical"/> in 
   ''' <see cref="AnalogRange"/>
   ''' </summary>
   Public ReadOnly Property PhysicalFrames As Double()
      Get
         Return _physicalFrames
      End Get
   End Property

   ''' <summary>
   ''' The smallest PhysicalResolution among the selected channels, set by UpdateChannelList.
   ''' </summary>
   Public ReadOnly Property MinResolution As Double
      Get
         Return _minResolution
      End Get
   End Property

   ''' <summary>
   ''' The actual sample frequency of the acquisition in Hz.
   ''' </summary>
   ''' <remarks> 
   ''' Set by calling galletecAISetChannelListAndFrequency and galletecAIReadData
   ''' </remarks>
   Public ReadOnly Property ActualSampleFrequency As Double
      Get
         Return _actualSampleFrequency
      End Get
   End Property

   Public ReadOnly Property SampleTime As Double
      Get
         Return _sampleTime
      End Get
   End Property

   ''' <summary>
   ''' The desired sample frequency in Hz. Max frequency set when calling ConfigureModule
   ''' </summary>
   ''' <remarks>
   ''' This will be the max sample frequency for the module when reading is set up.
   ''' </remarks>
   Public Property DesiredSampleFrequency As Double

   ''' <summary>
   ''' After this, ConfigureModule always reallocates both arrays, and reading before that has no
   ''' buffer to fill.
   ''' </summary>
   Public Sub ClearFrameBuffers()
      _frames = Nothing
      _physicalFrames = Nothing
   End Sub

   ''' <summary>
   ''' For example, 50 frames at 1000 Hz gives 0.05 s. Before a frequency is set, or while it is
   ''' not positive, this returns 0.
   ''' </summary>
   Public Function GetSecondsToWait() As Double
      If _actualSampleFrequency <= 0 Then
         Return 0
      End If
      Return NumberOfFrames / _actualSampleFrequency
   End Function

   Private _DefaultRange As AnalogRange

   Public ReadOnly Property DefaultRange() As AnalogRange
      Get
         Return _DefaultRange
      End Get
   End Property
   Private _Ranges As New List(Of AnalogRange)

   Public ReadOnly Property Ranges() As System.Collections.Generic.List(Of AnalogRange)
      Get
         Return _Ranges
      End Get
   End Property
End Class
