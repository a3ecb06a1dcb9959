''' <summary>
''' Pairs a channel number with the AnalogRange used to configure and scale it; AnalogInputModule
''' keeps a list of these to define each frame.
''' </summary>
Public Class ChannelSetting
	Private _channelIndex As UInt32
	Private _range As AnalogRange

	Public ReadOnly Property ChannelIndex As UInt32
		Get
			Return _channelIndex
		End Get
	End Property

	Public ReadOnly Property Range As AnalogRange
		Get
			Return _range
		End Get
	End Property

	Public Sub New(channelIndex As UInt32, range As AnalogRange)
		_channelIndex = channelIndex
		_range = range
	End Sub
End Class
