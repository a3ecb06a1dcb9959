' My.Application of a WPF program: the running Application, whose Info the part's Application
' class holds. The project sets MyType Custom, so the compiler adds no My.Application of its own.
Namespace My
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MyWpfExtension
        Friend ReadOnly Property Application As Application
            Get
                Return CType(Global.System.Windows.Application.Current, Application)
            End Get
        End Property
    End Module
End Namespace
