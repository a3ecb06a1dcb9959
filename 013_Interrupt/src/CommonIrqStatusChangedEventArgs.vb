Imports System
''' <summary>
''' What every IRQ reports: the IRQ count, the trigger value and a line for the log.
''' </summary>
Public Class CommonIrqStatusChangedEventArgs
    Inherits EventArgs

    Public Property StatusIrqCount As UInt32
    Public Property StatusTriggerValue As UInt32
    Public Property InfoText As String
End Class
