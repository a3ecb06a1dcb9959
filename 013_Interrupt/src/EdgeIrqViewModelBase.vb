Imports System.Collections.ObjectModel
Imports System.ComponentModel

''' <summary>
''' The base of the two edge tabs, bit change (port bits) and external interrupt (lines): one row
''' of rising/falling edge settings and one row of edge indicators per bit or line. The derived
''' view model says which bits the module has, reads and writes its edge settings and hooks its
''' status event to ShowEdges.
''' </summary>
Public MustInherit Class EdgeIrqViewModelBase
    Inherits ErrorInfoViewModelBase

    Protected _irqModule As IrqModule

    Public ReadOnly Property EdgeItems As New ObservableCollection(Of BitMaskEdgeItemViewModel)
    Public ReadOnly Property EdgeIndicatorItems As New ObservableCollection(Of BitEdgeIndicatorItemViewModel)

    Public ReadOnly Property SupportsIrqType As Boolean
        Get
            Return EdgeItems.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' The settings can be changed only while the module is idle.
    ''' </summary>
    Public Overridable ReadOnly Property CanUseIrqType As Boolean
        Get
            Return SupportsIrqType AndAlso _irqModule.IsModuleIdle
        End Get
    End Property

    Protected MustOverride Function GetSupportedBits(irqModule As IrqModule) As UInt32
    Protected MustOverride Property RisingEdgeMask As UInt32
    Protected MustOverride Property FallingEdgeMask As UInt32
    Protected MustOverride Sub AddModuleHandlers()
    Protected MustOverride Sub RemoveModuleHandlers()

    ''' <summary>
    ''' Switches to another module, or to Nothing. Handlers come off the old module first, and the
    ''' rows are built from the new module's supported bits and its edge settings.
    ''' </summary>
    Public Sub UpdateIrqModule(irqModule As IrqModule)
        If SupportsIrqType Then
            RemoveModuleHandlers()
            RemoveHandler _irqModule.PropertyChanged, AddressOf IrqModule_PropertyChanged
        End If
        For Each row In EdgeItems
            RemoveHandler row.PropertyChanged, AddressOf EdgeItem_PropertyChanged
        Next
        EdgeItems.Clear()
        EdgeIndicatorItems.Clear()
        _irqModule = irqModule
        Dim bits As UInt32 = If(irqModule Is Nothing, 0UI, GetSupportedBits(irqModule))
        For bit = 0 To 31
            Dim mask As UInt32 = 1UI << bit
            If (bits And mask) <> 0 Then
                Dim row As New BitMaskEdgeItemViewModel(bit) With {
                    .BitRisingEdge = (RisingEdgeMask And mask) <> 0,
                    .BitFallingEdge = (FallingEdgeMask And mask) <> 0}
                AddHandler row.PropertyChanged, AddressOf EdgeItem_PropertyChanged
                EdgeItems.Add(row)
                EdgeIndicatorItems.Add(New BitEdgeIndicatorItemViewModel(bit))
            End If
        Next
        If SupportsIrqType Then
            AddModuleHandlers()
            AddHandler _irqModule.PropertyChanged, AddressOf IrqModule_PropertyChanged
        End If
        NotifyPropertyChanged("SupportsIrqType")
        NotifyPropertyChanged("CanUseIrqType")
    End Sub

    Private Sub IrqModule_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        If e.PropertyName = "IsModuleIdle" Then
            NotifyPropertyChanged("CanUseIrqType")
        End If
    End Sub

    ''' <summary>
    ''' A checked or unchecked edge writes both masks of all rows to the module.
    ''' </summary>
    Private Sub EdgeItem_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        Dim rising As UInt32 = 0
        Dim falling As UInt32 = 0
        For Each row In EdgeItems
            Dim mask As UInt32 = 1UI << CInt(row.BitNumber)
            If row.BitRisingEdge Then rising = rising Or mask
            If row.BitFallingEdge Then falling = falling Or mask
        Next
        RisingEdgeMask = rising
        FallingEdgeMask = falling
    End Sub

    ''' <summary>
    ''' An indicator stays on from the IRQ that reported its edge until the indicators are cleared.
    ''' </summary>
    Protected Sub ShowEdges(sender As Object, e As EdgeStatusChangedEventArgs)
        For Each row In EdgeIndicatorItems
            Dim mask As UInt32 = 1UI << CInt(row.BitNumber)
            If (e.RisingEdge And mask) <> 0 Then row.RisingEdge = True
            If (e.FallingEdge And mask) <> 0 Then row.FallingEdge = True
        Next
    End Sub

    Public Sub ClearStatusIndicators()
        For Each row In EdgeIndicatorItems
            row.RisingEdge = False
            row.FallingEdge = False
        Next
    End Sub
End Class
