''' <summary>
''' Wraps a counter clock source number for a combo box: the constructor looks up the display name
''' once, ToString shows that name, and GetValue returns the original number.
''' </summary>
Public Class ClockSourceComboBoxItem

#Region "Member Variables"
    Private ReadOnly _clockSourceName As String
    Private _GetValue As UInteger
#End Region

#Region "Constructors"
    Sub New(clockSource As UInteger)
        _GetValue = clockSource
        _clockSourceName = GalletecCommon.GetCounterClockSourceName(clockSource)
    End Sub
#End Region
#Region "Member Functions"
    Public Overrides Function ToString() As String
        Return _clockSourceName
    End Function
#End Region


    Public ReadOnly Property GetValue As UInteger
        Get
            Return _GetValue
        End Get
    End Property
End Class
