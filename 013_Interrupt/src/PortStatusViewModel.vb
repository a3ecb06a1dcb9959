Imports System.Collections.ObjectModel
Imports System.ComponentModel

''' <summary>
''' The port status tab: IRQs on port status errors and on their fault recovery, each for all the
''' bits the module supports, with one indicator row per bit.
''' </summary>
Public Class PortStatusViewModel
    Inherits ErrorInfoViewModelBase

    Private _irqModule As IrqModule

    Public ReadOnly Property Items As New ObservableCollection(Of PortStatusItemViewModel)

    Public ReadOnly Property SupportsIrqType As Boolean
        Get
            Return Items.Count > 0
        End Get
    End Property

    Public ReadOnly Property CanUseIrqType As Boolean
        Get
            Return SupportsIrqType AndAlso _irqModule.IsModuleIdle
        End Get
    End Property

    Public Sub UpdateIrqModule(irqModule As IrqModule)
        If SupportsIrqType Then
            RemoveHandler _irqModule.PortStatusChanged, AddressOf PortStatusChanged
            RemoveHandler _irqModule.PropertyChanged, AddressOf IrqModule_PropertyChanged
        End If
        Items.Clear()
        _irqModule = irqModule
        If irqModule IsNot Nothing Then
            For bit = 0 To 31
                Dim mask As UInt32 = 1UI << bit
                Dim statusError = (irqModule.SupportedPortStatusErrors And mask) <> 0
                Dim faultRecovery = (irqModule.SupportedFaultRecovery And mask) <> 0
                If statusError OrElse faultRecovery Then
                    Items.Add(New PortStatusItemViewModel(bit, statusError, faultRecovery))
                End If
            Next
        End If
        If SupportsIrqType Then
            AddHandler _irqModule.PortStatusChanged, AddressOf PortStatusChanged
            AddHandler _irqModule.PropertyChanged, AddressOf IrqModule_PropertyChanged
        End If
        NotifyPropertyChanged("SupportsIrqType")
        NotifyPropertyChanged("CanUseIrqType")
        NotifyPropertyChanged("EnablePortStatusError")
        NotifyPropertyChanged("EnableFaultRecovery")
    End Sub

    Private Sub IrqModule_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        If e.PropertyName = "IsModuleIdle" Then
            NotifyPropertyChanged("CanUseIrqType")
        End If
    End Sub

    ''' <summary>
    ''' On: an IRQ for each supported bit that reports a port status error.
    ''' </summary>
    Public Property EnablePortStatusError As Boolean
        Get
            Return _irqModule IsNot Nothing AndAlso _irqModule.PortStatusError <> 0
        End Get
        Set(value As Boolean)
            _irqModule.PortStatusError = If(value, _irqModule.SupportedPortStatusErrors, 0UI)
            NotifyPropertyChanged("EnablePortStatusError")
        End Set
    End Property

    ''' <summary>
    ''' On: an IRQ for each supported bit that recovers from its fault.
    ''' </summary>
    Public Property EnableFaultRecovery As Boolean
        Get
            Return _irqModule IsNot Nothing AndAlso _irqModule.FaultRecovery <> 0
        End Get
        Set(value As Boolean)
            _irqModule.FaultRecovery = If(value, _irqModule.SupportedFaultRecovery, 0UI)
            NotifyPropertyChanged("EnableFaultRecovery")
        End Set
    End Property

    ''' <summary>
    ''' An indicator stays on from the IRQ that reported it until the indicators are cleared.
    ''' </summary>
    Private Sub PortStatusChanged(sender As Object, e As PortStatusChangedEventArgs)
        For Each row In Items
            If (e.StatusPortErrorValue And row.BinaryValue) <> 0 Then row.BitStatusError = True
            If (e.StatusFaultRecoveryValue And row.BinaryValue) <> 0 Then row.BitFaultRecovery = True
        Next
    End Sub

    Public Sub ClearStatusIndicators()
        For Each row In Items
            row.BitStatusError = False
            row.BitFaultRecovery = False
        Next
    End Sub
End Class
