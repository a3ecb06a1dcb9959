''' <summary>
''' The counters of one 8254 on a board, up to three, in the order the module locator adds them.
''' </summary>
Public Class Counter8254Modules

#Region "Member Variables"
    Private ReadOnly _boardIndex As UInteger
    Private ReadOnly _boardName As String
    Private ReadOnly _counters As New List(Of CounterModule)
#End Region

#Region "Constructors"
    Sub New(boardIndex As UInteger, boardName As String)
        _boardIndex = boardIndex
        _boardName = boardName
    End Sub
#End Region

#Region "Member Functions"
    Public Sub AddCounter(counter As CounterModule)
        _counters.Add(counter)
    End Sub

    ''' <summary>
    ''' Nothing for a slot that holds no counter.
    ''' </summary>
    Public Function GetCounter(index As Integer) As CounterModule
        Return If(index < _counters.Count, _counters(index), Nothing)
    End Function

    ''' <summary>
    ''' For example "GALLETEC-SB16, Board 0, Modules 3, 4, 5".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0}, Board {1}, Modules {2}", GalletecCommon.GetModelName(_boardName), _boardIndex,
                             String.Join(", ", _counters.Select(Function(c) c.ModuleIndex)))
    End Function
#End Region

End Class
