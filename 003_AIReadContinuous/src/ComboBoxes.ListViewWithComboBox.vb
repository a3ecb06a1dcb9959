Imports System.Windows.Forms

'/// <remows>
'/// Inhibit the flickering of the combo box.  Prevent the Combo box from hiding
'/// when the scrolling occurs when using the scroll bars or using the mouse.
'/// 
'/// We could also make these combo boxes hidden when scrolling and shown again
'/// when finished scrolling.
'/// </remows>
Public Class ListViewWithComboBox
    Inherits System.Windows.Forms.ListView

    Private Const WM_HSCROLL As Integer = 276 ' Horizontal scroll
    Private Const WM_VSCROLL As Integer = 277 ' Vertical scroll
    Private Const WM_MOUSEWHEEL As Integer = 522 ' Mouse wheel

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)
        ' Focus moves to the list before the base handler scrolls, so an embedded combo box loses
        ' focus on every scroll or wheel message. Other messages pass through unchanged.
        If msg.Msg = WM_VSCROLL OrElse msg.Msg = WM_HSCROLL OrElse msg.Msg = WM_MOUSEWHEEL Then Focus()
        MyBase.WndProc(msg)
    End Sub
End Class
