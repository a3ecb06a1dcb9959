' Wraps one driver board, identified by its index, for reading and setting its TTL voltage and for
' resetting it. The constructor stores the index, builds a display name and turns the board's TTL
' voltage bitmask into a list of selectable level/text pairs. Each driver call reports a nonzero
' result as a hex message through InfoTextChanged, and returns True only when the driver returned
' 0.
Imports CommonSettings.CYNOTEC.Boards
Imports CommonSettings.CYNOTEC.Boards.GalletecDriver

Public Class Board
    Private _VoltageLevels As List(Of KeyValuePair(Of UInteger, String))
    Private _BoardIndex As UInteger
    Private _boardName As String

    Public Event InfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)

    Public Sub New(boardName As String, boardIndex As UInteger, ByRef boardInfo As GALLETECBoardInfo)
        _VoltageLevels = New List(Of KeyValuePair(Of UInteger, String))()
        ' The index must be stored before BuildBoardName, which reads it through BoardIndex for
        ' the name's "Board n" suffix.
        _BoardIndex = boardIndex
        BuildBoardName(boardName)
        FillTTLVoltageLevels(boardInfo.TTLVoltageLevel)
    End Sub

    'return value:0 = The function was successful
    '             If another return value, please check ADQAPI.h or DAQNAVI_Types.h for details 
    Public Function GetTTLVoltage(ByRef voltage As UInteger) As Boolean
        ' The driver writes the current level into the ByRef voltage, so callers should use it
        ' only when True is returned.
        Dim boardApiRetValue As UInteger = GalletecDriver.galletecGetBoardTTLVoltage(BoardIndex, voltage)
        If boardApiRetValue <> 0 Then SetFunctionErrorInfo("galletecGetBoardTTLVoltage", boardApiRetValue)
        Return boardApiRetValue = 0
    End Function

    'return value:0 = The function was successful
    '             If another return value, please check ADQAPI.h or DAQNAVI_Types.h for details 
    Public Function SetTTLVoltage(voltage As UInteger) As Boolean
        Dim boardApiRetValue As UInteger = GalletecDriver.galletecSetBoardTTLVoltage(BoardIndex, voltage)
        If boardApiRetValue <> 0 Then SetFunctionErrorInfo("galletecSetBoardTTLVoltage", boardApiRetValue)
        Return boardApiRetValue = 0
    End Function

    'return value:0 = The function was successful
    '             If another return value, please check ADQAPI.h or DAQNAVI_Types.h for details 
    Public Function Reset() As Boolean
        Dim boardApiRetValue As UInteger = GalletecDriver.galletecResetBoard(BoardIndex)
        If boardApiRetValue <> 0 Then SetFunctionErrorInfo("galletecResetBoard", boardApiRetValue)
        Return boardApiRetValue = 0
    End Function

    Public ReadOnly Property BoardIndex As UInteger
        Get
            Return _BoardIndex
        End Get
    End Property

    Public ReadOnly Property BoardName As String
        Get
            Return _boardName
        End Get
    End Property

    Public ReadOnly Property VoltageLevels As List(Of KeyValuePair(Of UInteger, String))
        Get
            Return _VoltageLevels
        End Get
    End Property

    Private Sub BuildBoardName(boardName As String)
        ' For example, index 2 gives "<model name>, Board 2".
        _boardName = String.Format("{0}, Board {1}", GalletecCommon.GetModelName(boardName), BoardIndex)
    End Sub

    Private Sub FillTTLVoltageLevels(ttlVoltageLevel As UInteger)
        ' Low is checked before high, so a board supporting both lists them in that order.
        AddVoltageLevel(ttlVoltageLevel, GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_LOW)
        AddVoltageLevel(ttlVoltageLevel, GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_HIGH)
    End Sub

    Private Sub AddVoltageLevel(ttlVoltageLevel As UInteger, voltageConstant As UInteger)
        ' A level is added only when every bit of its constant is set in the mask, so a mask
        ' matching neither constant leaves the list empty.
        If (ttlVoltageLevel And voltageConstant) = voltageConstant Then VoltageLevels.Add(New KeyValuePair(Of UInteger, String)(voltageConstant, GalletecCommon.GetVoltageText(voltageConstant)))
    End Sub

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        ' The code is shown in hexadecimal, so 255 becomes "&HFF".
        RaiseOnInfoTextChanged(String.Format("Function {0} returned Error number: &H{1:X}", functionName, galletecError))
    End Sub

    Protected Sub RaiseOnInfoTextChanged(infoText As String)
        ' InfoTextChangedEvent is the event's hidden delegate field, and it is Nothing while no
        ' handler is attached, so no event args are built then.
        If InfoTextChangedEvent IsNot Nothing Then
            Dim e As New InfoTextChangedEventArgs(infoText)
            RaiseEvent InfoTextChanged(Me, e)
        End If
    End Sub
End Class
