Imports System.Runtime.InteropServices
Imports CommonSettings.CYNOTEC.Boards
Imports CommonSettings.CYNOTEC.Boards.GalletecDriver

Public Class ModuleLocator
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen
    Private ReadOnly _aiModules As ICollection(Of AnalogModule)
    Private ReadOnly _dioBoards As ICollection(Of Board)
    Private ReadOnly _diModules As ICollection(Of DigitalInputModule)

    Public Event InfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)

    Public Sub New(aiModules As ICollection(Of AnalogModule), diModules As ICollection(Of DigitalInputModule), dioBoards As ICollection(Of Board), ByRef InfoTextChanged As EventHandler(Of InfoTextChangedEventArgs))
        ' The caller's collections are filled in place and never cleared, so calling
        ' InitModuleLocator again appends the same boards and modules again.
        _aiModules = aiModules
        _diModules = diModules
        _dioBoards = dioBoards
        ' The caller's handler is attached here, before InitModuleLocator runs, so errors raised
        ' during the scan reach it.
        AddHandler Me.InfoTextChanged, InfoTextChanged
    End Sub

    Public Sub InitModuleLocator()
        _galletecOpenError = OpenGalletecDriver()

        If _galletecOpenError = 0 Then
            'opened successfully - look for boards and analog modules
            Dim numberOfBoards As UInteger = GetNumberOfBoards()

            Dim boardApiRetValue As UInteger
            Dim boardIndex As UInteger = 0
            While boardIndex < numberOfBoards
                Dim boardInfo As New GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID)
                boardApiRetValue = GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
                If boardApiRetValue <> 0 Then
                    'Board not found
                    SetFunctionErrorInfo("galletecGetBoardInfo", boardApiRetValue)
                    ' The index must advance before Continue, or the loop repeats the same board
                    ' forever; a failed board is skipped and does not stop the scan.
                    boardIndex += 1
                    Continue While
                End If

                'Try to find a board that supports switching of TTL Voltage level
                If SupportsTTLVoltageSelection(boardInfo.TTLVoltageLevel) Then _
                    _dioBoards.Add(New Board(boardInfo.BoardName, boardIndex, boardInfo))

                Dim numberOfModules As UInteger
                ' The board is already in _dioBoards at this point, so it stays listed even if its
                ' modules cannot be counted.
                boardApiRetValue = GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)
                If boardApiRetValue <> 0 Then
                    SetFunctionErrorInfo("galletecGetNumberOfModules", boardApiRetValue)
                    boardIndex += 1
                    Continue While
                End If

                GetModuleTypes(boardInfo.BoardName, boardIndex, numberOfModules)
                boardIndex += 1
            End While
        End If
    End Sub

    Private Function GetNumberOfBoards() As UInteger
        Dim numberOfBoards As UInteger
        Dim numberOfBoardsApiRetValue As UInteger = GalletecDriver.galletecGetNumberOfBoards(numberOfBoards)

        If numberOfBoardsApiRetValue <> 0 Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", numberOfBoardsApiRetValue)
            ' Nothing for a UInteger is 0, so a failed count makes the board loop run zero times.
            Return Nothing
        End If
        Return numberOfBoards
    End Function

    'Look for supported modules, like the ones listed in ModuleTypeAnalog constants in CYNOTEC.vb
    'Return value:
    '0 = The function was successful and the value in moduleType contains the module type.
    'other values: Possible cause for failure is that no module is present in index 
    'If the returned value is one of the constants in this list, the function failed during internal USB communication.
    'For USB communication the constants from Libusb-1.0 are used and labeled with LIBUSB_*. These constants can be found in libusb.h(Windows) or libusb.h and usb - linux.h(Linux), 
    '    located in <folder where the SDK was installed>\include
    Private Function GetModuleTypes(boardName As String, boardIndex As UInteger, numberOfModules As UInteger) As UInteger
        ' Holds only the last driver result, so the return value reflects the last module examined
        ' and is 0 when there are no modules.
        Dim moduleApiRetValue As UInteger = 0
        Dim moduleIndex As UInteger = 0

        While moduleIndex < numberOfModules
            Dim moduleType As UInteger
            moduleApiRetValue = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)
            If moduleApiRetValue <> 0 Then
                'Module not supported by DAQNavi
                SetFunctionErrorInfo("galletecGetModuleType", moduleApiRetValue)
                moduleIndex += 1
                Continue While
            End If

            ' Only these two type codes are taken as analog modules; codes other than these and
            ' the digital input code are skipped without a message.
            If moduleType = GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_INPUT OrElse
                            moduleType = GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_OUTPUT Then
                'Analog module found and added to list
                AddAnalogModule(boardName, boardIndex, moduleIndex, moduleType)
            ElseIf moduleType = GalletecDriver.GALLETEC_MODULE_TYPE_DIGITAL_INPUT Then
                moduleApiRetValue = GetDiModuleInfo(boardName, boardIndex, moduleIndex)
                If moduleApiRetValue <> 0 Then
                    moduleIndex += 1
                    Continue While
                End If
            End If

            moduleIndex += 1
        End While
        Return moduleApiRetValue
    End Function

    Private Sub AddAnalogModule(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, moduleType As UInteger)
        _aiModules.Add(New AnalogModule(boardName, boardIndex, moduleIndex, moduleType))
    End Sub

    Private Function GetDiModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        Dim generalModuleInfo As New GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID)
        Dim tempDiModuleInfo As New ADQDIModuleInfo(GalletecDriver.ADQDIModuleInfo_ID)
        Dim diModuleInfoPtr As IntPtr = Marshal.AllocHGlobal(CInt(tempDiModuleInfo.Size))
        ' The buffer is freshly allocated and holds no earlier structure, so nothing is released
        ' first.
        Marshal.StructureToPtr(tempDiModuleInfo, diModuleInfoPtr, False)

        Dim requiredSize As UInteger
        Dim moduleApiRetValue As UInteger = GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalModuleInfo, tempDiModuleInfo.Size, diModuleInfoPtr, requiredSize)
        ' The result is copied back before FreeHGlobal, and the buffer is freed on the error path
        ' too.
        tempDiModuleInfo = CType(Marshal.PtrToStructure(diModuleInfoPtr, GetType(ADQDIModuleInfo)), ADQDIModuleInfo)
        Marshal.FreeHGlobal(diModuleInfoPtr)

        If moduleApiRetValue <> 0 Then
            SetFunctionErrorInfo("galletecGetModuleInfo", moduleApiRetValue)
            Return moduleApiRetValue
        End If

        ' A digital input module is listed only if it reports at least one filter.
        If tempDiModuleInfo.NumberOfFilters > 0 Then
            'At least one digital inputs filter module found
            Dim [module] = New DigitalInputModule(boardName, boardIndex, moduleIndex, tempDiModuleInfo)
            _diModules.Add([module])
        End If
        Return moduleApiRetValue
    End Function

    Private Function SupportsTTLVoltageSelection(value As UInteger) As Boolean
        If value = 0 Then Return False
        ' x And (x - 1) clears the lowest set bit, so the result is nonzero only when two or more
        ' levels are offered: 3 gives 2 (True), 2 gives 0 (False).
        Return (value And (value - 1)) <> 0
    End Function

    'return value:0 = The function was successful
    '             If another return value, please check ADQAPI.h or ADQAPI.h for details 
    Private Function OpenGalletecDriver() As UInteger
        Dim retValue As UInteger = GalletecDriver.galletecOpen()
        If retValue <> 0 Then SetFunctionErrorInfo("galletecOpen", retValue)

        Return retValue
    End Function

    Public Sub CloseGalletecDriver()
        'if the galletecOpen was success then we must call galletecClose when application close
        If _galletecOpenError = 0 Then
            GalletecDriver.galletecClose()
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        RaiseOnInfoTextChanged(String.Format("API-function {0} returned Error number: &H{1:X}", functionName, galletecError))
    End Sub

    Protected Sub RaiseOnInfoTextChanged(infoText As String)
        If InfoTextChangedEvent IsNot Nothing Then
            Dim e As New InfoTextChangedEventArgs(infoText)
            RaiseEvent InfoTextChanged(Me, e)
        End If
    End Sub
End Class
