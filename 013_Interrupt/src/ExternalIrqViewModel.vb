''' <summary>
''' The external-interrupt tab: rising and falling edges per external interrupt line.
''' </summary>
Public Class ExternalIrqViewModel
    Inherits EdgeIrqViewModelBase

    Protected Overrides Function GetSupportedBits(irqModule As IrqModule) As UInt32
        Return irqModule.SupportedExternal
    End Function

    Protected Overrides Property RisingEdgeMask As UInt32
        Get
            Return _irqModule.ExternalRisingEdge
        End Get
        Set(value As UInt32)
            _irqModule.ExternalRisingEdge = value
        End Set
    End Property

    Protected Overrides Property FallingEdgeMask As UInt32
        Get
            Return _irqModule.ExternalFallingEdge
        End Get
        Set(value As UInt32)
            _irqModule.ExternalFallingEdge = value
        End Set
    End Property

    ''' <summary>
    ''' Only the status event is hooked here. There is no compare-settings handler, so this tab's
    ''' availability depends only on the module being idle.
    ''' </summary>
    Protected Overrides Sub AddModuleHandlers()
        AddHandler _irqModule.ExternalIrqStatusChanged, AddressOf ShowEdges
    End Sub

    Protected Overrides Sub RemoveModuleHandlers()
        RemoveHandler _irqModule.ExternalIrqStatusChanged, AddressOf ShowEdges
    End Sub
End Class
