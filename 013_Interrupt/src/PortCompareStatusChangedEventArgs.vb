' Event data for a compare result: the matched flag and its timestamp.
Imports System
Public Class PortCompareStatusChangedEventArgs
    Inherits EventArgs

    Public Property StatusCompare As Boolean
    Public Property TimeCompareMatched As DateTime
End Class
