''' <summary>
''' Connects an IrqModule's bit-pattern compare feature to a view: it mirrors the module's enable
''' flag and compare value, validates hex text typed by the user, and shows the last match status
''' and time. UpdateIrqModule must be called to attach a module; it unsubscribes from the previous
''' one, re-reads state and resubscribes. Module events become PropertyChanged notifications, and
''' validation errors go into the inherited error dictionary that feeds IsInputValid and the
''' IDataErrorInfo indexer.
''' </summary>
Public Class BitPatternCompareViewModel : Inherits ErrorInfoViewModelBase

    Private _irqModule As IrqModule

    Public Sub UpdateIrqModule(irqModule As IrqModule)
        ' Handlers are attached only when the module supports the feature, so removal is guarded
        ' by the same flag, read before _irqModule is replaced.
        If (_supportsIrqType) Then
            RemoveHandler _irqModule.PortCompareStatusChanged, AddressOf Me.PortCompareStatusChanged
            RemoveHandler _irqModule.BitChangeSettingsChanged, AddressOf Me.BitChangeSettingsChanged
            RemoveHandler _irqModule.PropertyChanged, AddressOf Me.BitPatternCompareViewModel_PropertyChanged
        End If
        _irqModule = irqModule
        ' A null module is treated as unsupported with compare disabled.
        _supportsIrqType = If(irqModule IsNot Nothing, irqModule.SupportsBitPatternCompare, False)
        _enableCompare = If(irqModule IsNot Nothing, irqModule.PortBitPatternCompare, False)
        If (_supportsIrqType) Then
            UpdatePortCompareValueText(irqModule.PortBitPatternValue)
            AddHandler _irqModule.PortCompareStatusChanged, AddressOf Me.PortCompareStatusChanged
            AddHandler _irqModule.BitChangeSettingsChanged, AddressOf Me.BitChangeSettingsChanged
            AddHandler _irqModule.PropertyChanged, AddressOf Me.BitPatternCompareViewModel_PropertyChanged
        Else
            ' Without a supported module the text resets to the formatted value of zero, and any
            ' pending error is cleared.
            UpdatePortCompareValueText(0)
        End If
        ' Status from a previous module would be stale, so the match flag and time are cleared on
        ' every switch.
        ClearStatusIndicators()
        NotifyPropertyChanged("CanUseBitPatternCompare")
        NotifyPropertyChanged("EnableCompare")
        NotifyPropertyChanged("SupportsIrqType")
    End Sub

    Private Sub BitPatternCompareViewModel_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "IsModuleIdle"
                UpdateModuleIdleStatus()
            Case Else
                Exit Select
        End Select
    End Sub

    Private Sub UpdateModuleIdleStatus()
        NotifyPropertyChanged("CanUseBitPatternCompare")
    End Sub

    Public ReadOnly Property SupportsIrqType As Boolean
        Get
            Return _supportsIrqType
        End Get
    End Property
    Private _supportsIrqType As Boolean

    Public ReadOnly Property CanUseBitPatternCompare As Boolean
        Get
            ' Editing is offered only while the module is idle and bit-change detection is off;
            ' module events re-notify this whenever either input changes.
            Return _supportsIrqType AndAlso _irqModule IsNot Nothing AndAlso _irqModule.IsModuleIdle AndAlso Not _irqModule.BitChangeIsEnabled
        End Get
    End Property

    Private Sub BitChangeSettingsChanged(sender As Object, e As BitChangeSettingsChangedEventArgs)
        NotifyPropertyChanged("CanUseBitPatternCompare")
    End Sub

    ''' <summary>
    ''' Public so the view can also reset the match flag and time text.
    ''' </summary>
    Public Sub ClearStatusIndicators()
        _statusCompareValueMatched = False
        _lastTimeCompareMatched = String.Empty
        NotifyPropertyChanged("StatusCompareValueMatched")
        NotifyPropertyChanged("LastTimeCompareMatched")
    End Sub

    Private Sub UpdatePortCompareValueText(compareValue As UInt32)
        ' Writes the backing field directly, so the setter's validation and write-back to the
        ' module are bypassed; an earlier text error is dropped.
        _portCompareValueText = GalletecCommon.FormatHexValue(compareValue)
        _errorInfo.Remove("PortCompareValueText")
        NotifyPropertyChanged("PortCompareValueText")
        NotifyPropertyChanged("IsInputValid")
    End Sub

    Public Property EnableCompare As Boolean
        Get
            Return _enableCompare
        End Get
        Set(value As Boolean)
            If (_enableCompare <> value) Then
                _enableCompare = value
                If (_irqModule IsNot Nothing) Then
                    _irqModule.PortBitPatternCompare = value
                End If
                NotifyPropertyChanged("EnableCompare")
            End If
        End Set
    End Property
    Private _enableCompare As Boolean

    Public Property PortCompareValueText As String
        Get
            Return _portCompareValueText
        End Get
        Set(ByVal value As String)
            If (_portCompareValueText <> value) Then
                _portCompareValueText = value
                Dim portCompareValue As UInt32
                Dim errMsg As String = InputValidation.ValidateHexValue(_portCompareValueText, portCompareValue)
                If (Not String.IsNullOrEmpty(errMsg)) Then
                    ' Unparseable text is kept as typed so the user can correct it; the error is
                    ' keyed by property name for the IDataErrorInfo indexer.
                    _errorInfo.AddOrUpdate("PortCompareValueText", errMsg)
                    ' Leaves without raising PropertyChanged for the text.
                    NotifyPropertyChanged("IsInputValid")
                    Exit Property
                Else
                    ' Parsed values still face the module's own range check before being written
                    ' to it.
                    errMsg = _irqModule.ValidatePortMaxValue(portCompareValue)
                    If (Not String.IsNullOrEmpty(errMsg)) Then
                        _errorInfo.AddOrUpdate("PortCompareValueText", errMsg)
                    Else
                        _errorInfo.Remove("PortCompareValueText")
                        _irqModule.PortBitPatternValue = portCompareValue
                        ' Reformatting replaces the typed text with the canonical hex form, which
                        ' is why the text property is re-notified below.
                        _portCompareValueText = GalletecCommon.FormatHexValue(portCompareValue)
                    End If
                    NotifyPropertyChanged("PortCompareValueText")
                    NotifyPropertyChanged("IsInputValid")
                End If
            End If
        End Set
    End Property
    Private _portCompareValueText As String = "0"

    Private Sub PortCompareStatusChanged(sender As Object, e As PortCompareStatusChangedEventArgs)
        _statusCompareValueMatched = e.StatusCompare
        _lastTimeCompareMatched = e.TimeCompareMatched.ToString("HH:mm:ss.fff")
        NotifyPropertyChanged("StatusCompareValueMatched")
        NotifyPropertyChanged("LastTimeCompareMatched")
    End Sub
    Public ReadOnly Property StatusCompareValueMatched As Boolean
        Get
            Return _statusCompareValueMatched
        End Get
    End Property
    Private _statusCompareValueMatched As Boolean

    Public ReadOnly Property LastTimeCompareMatched As String
        Get
            Return _lastTimeCompareMatched
        End Get
    End Property
    Private _lastTimeCompareMatched As String
End Class
