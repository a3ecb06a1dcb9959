''' <summary>
''' Item of a range combo box, shows the text of its analog range.
''' </summary>
Public Class RangeComboBoxItem
    Private _Range As AnalogRange

    Public Sub New(ByVal aiRange As AnalogRange)
        _Range = aiRange
    End Sub

    Public ReadOnly Property Range() As AnalogRange
        Get
            Return _Range
        End Get
    End Property

    ''' <summary>
    ''' A ComboBox shows this text for the item when no DisplayMember is set, so the list displays
    ''' RangeText.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Range.RangeText
    End Function
End Class
