Imports System
''' <summary>
''' The bit-change edges of the module changed; the module holds the new ones.
''' </summary>
Public Class BitChangeSettingsChangedEventArgs
    Inherits EventArgs

End Class
