Imports System.Windows.Forms

'/// <remarks>
'/// Inhibit the flickering of the combo box.  Prevent the Combo box from hiding
'/// when the scrolling occurs when using the scroll bars or using the mouse.
'/// 
'/// We could also make these combo boxes hidden when scrolling and shown again
'/// when finished scrolling.
'/// </remarks>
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

    ''' <summary>
    ''' ListView.HitTest, with the subitem found from the column widths: Mono's names the first
    ''' subitem wherever the row is hit.
    ''' </summary>
    Public Shadows Function HitTest(ByVal x As Integer, ByVal y As Integer) As ListViewHitTestInfo
        Dim info As ListViewHitTestInfo = MyBase.HitTest(x, y)
        If info.Item Is Nothing Then Return info
        Dim left As Integer = info.Item.Bounds.Left
        For i As Integer = 0 To Math.Min(Columns.Count, info.Item.SubItems.Count) - 1
            left += Columns(i).Width
            If x < left Then Return New ListViewHitTestInfo(info.Item, info.Item.SubItems(i), info.Location)
        Next
        Return New ListViewHitTestInfo(info.Item, Nothing, info.Location)
    End Function
End Class
