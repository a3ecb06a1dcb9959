' Event data type with no members, carrying only the event itself.
Imports System
Public Class PortBitPatternCompareSettingsEventArgs
    Inherits EventArgs

End Class
