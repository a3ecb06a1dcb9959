' Event data carrying two unsigned status values reported for a port.
Imports System
Public Class PortStatusChangedEventArgs
    Inherits EventArgs

    Public Property StatusPortErrorValue As UInt32
    Public Property StatusFaultRecoveryValue As UInt32

End Class
