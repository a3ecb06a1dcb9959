''' <summary>
''' The bit-change tab: rising and falling edges per port bit. It can be used only while the bit
''' pattern compare is off, as the compare tab can only while bit change is off.
''' </summary>
Public Class BitChangeViewModel
    Inherits EdgeIrqViewModelBase

    Protected Overrides Function GetSupportedBits(irqModule As IrqModule) As UInt32
        Return If(irqModule.SupportsBitChange, irqModule.PortMask, 0UI)
    End Function

    Protected Overrides Property RisingEdgeMask As UInt32
        Get
            Return _irqModule.PortBitChangeRisingEdge
        End Get
        Set(value As UInt32)
            _irqModule.PortBitChangeRisingEdge = value
        End Set
    End Property

    Protected Overrides Property FallingEdgeMask As UInt32
        Get
            Return _irqModule.PortBitChangeFallingEdge
        End Get
        Set(value As UInt32)
            _irqModule.PortBitChangeFallingEdge = value
        End Set
    End Property

    Public Overrides ReadOnly Property CanUseIrqType As Boolean
        Get
            Return MyBase.CanUseIrqType AndAlso Not _irqModule.PortBitPatternCompare
        End Get
    End Property

    Protected Overrides Sub AddModuleHandlers()
        AddHandler _irqModule.BitChangeStatusChanged, AddressOf ShowEdges
        AddHandler _irqModule.PortBitPatternCompareSettingsChanged, AddressOf PortBitPatternCompareSettingsChanged
    End Sub

    Protected Overrides Sub RemoveModuleHandlers()
        RemoveHandler _irqModule.BitChangeStatusChanged, AddressOf ShowEdges
        RemoveHandler _irqModule.PortBitPatternCompareSettingsChanged, AddressOf PortBitPatternCompareSettingsChanged
    End Sub

    Private Sub PortBitPatternCompareSettingsChanged(sender As Object, e As PortBitPatternCompareSettingsEventArgs)
        NotifyPropertyChanged("CanUseIrqType")
    End Sub
End Class
