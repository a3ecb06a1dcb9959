' Holds references to the Windows Forms controls of one counter panel, so a caller can turn all of
' the panel's input controls on or off with a single call.
Imports System.Windows.Forms
Public Class CounterUI
    Property GrpBoxModuleNumber As GroupBox
    Property CoBoxCounterMode As ComboBox
    Property CoBoxClockSource As ComboBox
    Property CoBoxStartValue As ComboBox
    Property TxtBoxCounterValue As TextBox
    Property ButtonSetConfig As Button
    Property ButtonRead As Button
    Property ButtonReset As Button
    Property ButtonReadInInterval As Button
    Property ButtonStop As Button
    ''' <summary>
    ''' Sets Enabled on every control property except the group box. All nine must be assigned
    ''' before this is called, because an unset property is Nothing and throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Sub EnableUI(enable As Boolean)
        CoBoxCounterMode.Enabled = enable
        CoBoxClockSource.Enabled = enable
        CoBoxStartValue.Enabled = enable
        TxtBoxCounterValue.Enabled = enable
        ButtonSetConfig.Enabled = enable
        ButtonRead.Enabled = enable
        ButtonReset.Enabled = enable
        ButtonReadInInterval.Enabled = enable
        ButtonStop.Enabled = enable
    End Sub
End Class
