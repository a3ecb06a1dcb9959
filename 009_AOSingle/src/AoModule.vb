Imports System.ComponentModel
Imports AOSingle.CYNOTEC.Boards

''' <summary>
''' One AO module with its ranges. A failing driver call returns False and sets ModuleInfoText.
''' </summary>
Public Class AoModule
    Implements INotifyPropertyChanged

    Public Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, aoModuleInfo As GalletecDriver.ADQAOModuleInfo)
        Me.BoardIndex = boardIndex
        Me.ModuleIndex = moduleIndex
        ' One AoRange per reported range, numbered 0 to NumberOfRanges - 1 in the driver's order;
        ' Ranges entries beyond NumberOfRanges are not read.
        For i As Integer = 0 To CInt(aoModuleInfo.NumberOfRanges) - 1
            Dim r = aoModuleInfo.Ranges(i)
            AoRanges.Add(New AoRange(CUInt(i), r.DigitalMin, r.DigitalMax, r.PhysicalUnit, r.PhysicalMin, r.PhysicalMax))
        Next
        ' Built after the loop so the range count is known, giving for example "..., Module 2, 1
        ' Range" or "..., Module 2, 4 Ranges".
        ModuleName = $"{GalletecCommon.GetModelName(boardName)}, Board {boardIndex}, Module {moduleIndex}, " &
                     $"{AoRanges.Count} {If(AoRanges.Count = 1, "Range", "Ranges")}"
    End Sub

    Public ReadOnly Property BoardIndex As UInteger
    Public ReadOnly Property ModuleIndex As UInteger
    Public ReadOnly Property ModuleName As String
    ''' <summary>
    ''' The property cannot be reassigned, but the list it holds can still be changed through Add or
    ''' Clear by any caller.
    ''' </summary>
    Public ReadOnly Property AoRanges As New List(Of AoRange)

    ''' <summary>
    ''' digitalValue is passed to galletecWriteSingle as it is, with no scaling from a physical
    ''' value.
    ''' </summary>
    Public Function WriteSingleValue(digitalValue As UInteger) As Boolean
        Return Succeeded("galletecWriteSingle", GalletecDriver.galletecWriteSingle(BoardIndex, ModuleIndex, digitalValue))
    End Function

    ''' <summary>
    ''' Ends any output and sets the output to 0.
    ''' </summary>
    Public Function ResetModule() As Boolean
        Return Succeeded("galletecResetModule", GalletecDriver.galletecResetModule(BoardIndex, ModuleIndex))
    End Function

    ''' <summary>
    ''' A success leaves the previous ModuleInfoText in place, so an old error message stays shown
    ''' until the next error replaces it.
    ''' </summary>
    Private Function Succeeded(functionName As String, galletecError As UInteger) As Boolean
        If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            ' For example, board 0, module 3 and code 31 give "Board 0, module 3: function
            ' galletecWriteSingle returned error number 0x1F".
            ModuleInfoText = $"Board {BoardIndex}, module {ModuleIndex}: function {functionName} returned error number 0x{galletecError:X}"
        End If
        Return galletecError = GalletecErrors.GALLETEC_ERROR_NONE
    End Function

    Private _moduleInfoText As String = String.Empty
    Public Property ModuleInfoText As String
        Get
            Return _moduleInfoText
        End Get
        Set(value As String)
            _moduleInfoText = value
            ' Every assignment raises PropertyChanged, even when the text is the same as before.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(NameOf(ModuleInfoText)))
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The module combo box shows this text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ModuleName
    End Function

End Class
