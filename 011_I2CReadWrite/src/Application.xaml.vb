''' <summary>
''' Application class for the WPF program; its constructor does no extra setup.
''' </summary>
Class Application

    Public Sub New()

    End Sub

End Class
