''' <summary>
''' Wraps an AnalogRange as a combo box item, so the list displays the range's prebuilt RangeText
''' through ToString.
''' </summary>
Public Class RangeComboBoxItem

#Region " Auto implemented properties "

    Public ReadOnly Property Range As AnalogRange

#End Region

#Region " Constructor "

    Public Sub New(aiRange As AnalogRange)

        _Range = aiRange

    End Sub

#End Region

    Public Overrides Function ToString() As String

        Return Range.RangeText

    End Function

End Class
