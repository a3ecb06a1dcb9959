Imports CommonSettings.CYNOTEC.Boards

''' <summary>
''' A digital input module with digital filters: its filter times and the selected one.
''' </summary>
Public Class DigitalInputModule
    Inherits SettingsModule

    Private ReadOnly _FilterTimes As New List(Of ULong)

    Public Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, ByRef diModuleInfo As GalletecDriver.ADQDIModuleInfo)
        MyBase.New(boardName, boardIndex, moduleIndex, "DI")
        ' The filter times in picoseconds, in the driver's order.
        For index As Integer = 0 To CInt(diModuleInfo.NumberOfFilters) - 1
            _FilterTimes.Add(diModuleInfo.FilterTimePicoseconds(index))
        Next
    End Sub

    Public ReadOnly Property FilterTimes As List(Of ULong)
        Get
            Return _FilterTimes
        End Get
    End Property

    Public Function GetDigitalFilter(ByRef filterPicoseconds As ULong) As Boolean
        Return IsDone("galletecDIOGetFilterPicoseconds", GalletecDriver.galletecDIOGetFilterPicoseconds(BoardIndex, ModuleIndex, filterPicoseconds))
    End Function

    Public Function SetDigitalFilter(filterPicoseconds As ULong) As Boolean
        Return IsDone("galletecDIOSetFilterPicoseconds", GalletecDriver.galletecDIOSetFilterPicoseconds(BoardIndex, ModuleIndex, filterPicoseconds))
    End Function
End Class
