Imports System
''' <summary>
''' The edges one IRQ reports, one bit per port bit (bit change) or per line (external interrupt).
''' </summary>
Public Class EdgeStatusChangedEventArgs
    Inherits EventArgs

    Public Property RisingEdge As UInt32
    Public Property FallingEdge As UInt32
End Class
