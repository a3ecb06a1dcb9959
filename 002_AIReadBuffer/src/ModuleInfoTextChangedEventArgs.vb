''' <summary>
''' EventArgs for ModuleInfoTextChanged event
''' </summary>
Public Class ModuleInfoTextChangedEventArgs
    Inherits EventArgs

#Region " Auto implemented properties "

    ''' <summary>
    ''' Gets or sets the new Info text.
    ''' </summary>
    Public Property InfoText As String

#End Region

End Class
