''' <summary>
''' Moves keyboard focus to this list view whenever it receives a horizontal scroll, vertical scroll
''' or mouse-wheel window message, then passes every message unchanged to the base window procedure.
''' </summary>
Public Class ListViewWithComboBox


#Region "Private members"

    Private Const WM_HSCROLL = 276

    Private Const WM_VSCROLL = 277
    Private Const WM_MOUSEWHEEL As Int32 = &H20A


#End Region


#Region "Constructor"

    Public Sub New()

        ''/ This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


#Region "Protected methods"

    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)

        If (msg.Msg = WM_VSCROLL) OrElse (msg.Msg = WM_HSCROLL) OrElse msg.Msg = WM_MOUSEWHEEL Then Me.Focus()

        MyBase.WndProc(msg)

    End Sub

#End Region

End Class
