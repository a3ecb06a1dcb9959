''' <summary>
''' A tab control that handles TCM_ADJUSTRECT by returning 1 itself instead of calling the base
''' handler, except in the designer.
''' </summary>
Public Class CustomTabControl
    Inherits TabControl
    Private Const TCM_ADJUSTRECT As Integer = &H1328

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = TCM_ADJUSTRECT AndAlso Not DesignMode Then
            m.Result = CType(1, IntPtr)
        Else
            MyBase.WndProc(m)
        End If
    End Sub
End Class
