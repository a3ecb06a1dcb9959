Imports ReadBuffer.CYNOTEC
''' <summary>
''' Opens the native driver and walks every board and every module on it. A module is wrapped in a
''' matching input module and added to the caller's collection when its type is in the supplied
''' filter and its clock is hardware or software. Each driver failure is turned into text on
''' InfoTextChanged, and the walk moves on to the next module or board. _galletecOpenError remembers
''' whether the open succeeded, so CloseGalletecDriver only closes a driver this object opened.
''' </summary>
Public Class ModuleLocator
    ''' <summary>
    ''' Result of the last open, starting at NotOpen; CloseGalletecDriver acts only when this equals
    ''' GALLETEC_ERROR_NONE.
    ''' </summary>
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen
    Private ReadOnly _inputModules As ICollection(Of IInputModule)
    Private ReadOnly _moduleTypes As ICollection(Of UInteger)

    Public Sub New(ByVal inputModules As ICollection(Of IInputModule), ByVal moduleTypes As ICollection(Of UInteger),
                   ByRef moduleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs))
        _inputModules = inputModules
        _moduleTypes = moduleTypes
        AddHandler InfoTextChanged, moduleInfoTextChanged
    End Sub

    Public Sub FindGalletecModules()
        _galletecOpenError = OpenGalletecDriver()
        ' The UInteger is used as a Boolean: any non-zero code counts as failure, and no board is
        ' scanned.
        If _galletecOpenError Then Return

        Dim numOfBoards As UInteger = GetNumberOfBoards()

        Dim boardIdx As UInteger = 0

        ' Board indices run from 0 to numOfBoards − 1. A count of 0, including after a failed
        ' count query, skips the loop entirely.
        Do While boardIdx < numOfBoards
            Dim numOfModules As UInteger
            Dim galletecError As UInteger = Boards.GalletecDriver.galletecGetNumberOfModules(boardIdx, numOfModules)
            If galletecError Then
                SetFunctionErrorInfo("galletecGetNumberOfModules", galletecError)
                ' Jumps to the increment so that this board is skipped but the loop still
                ' advances; without it the loop would never end.
                GoTo nextLoop
            End If

            GetModuleTypes(boardIdx, numOfModules)

nextLoop:
            boardIdx += 1
        Loop
    End Sub

    Public Event InfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)

    Private Function OpenGalletecDriver() As UInteger
        Dim galletecError As UInteger = Boards.GalletecDriver.galletecOpen()
        If galletecError Then SetFunctionErrorInfo("galletecOpen", galletecError)
        Return galletecError
    End Function

    ''' <summary>
    ''' Closes only after a successful open, then marks the driver as not open.
    ''' </summary>
    Public Sub CloseGalletecDriver()
        If _galletecOpenError = Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
            Boards.GalletecDriver.galletecClose()
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

    Private Function GetNumberOfBoards() As UInteger
        Dim numOfBoards As UInteger
        Dim galletecError As UInteger = Boards.GalletecDriver.galletecGetNumberOfBoards(numOfBoards)


        If galletecError Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", galletecError)
            ' Zero boards on error makes FindGalletecModules skip its loop.
            GetNumberOfBoards = 0
        Else
            GetNumberOfBoards = numOfBoards
        End If
    End Function

    ''' <summary>
    ''' Returns the code of the last module examined, not the first failure. For example, with a
    ''' failure on module 1 and success on module 2, it returns 0. FindGalletecModules ignores the
    ''' return value.
    ''' </summary>
    Private Function GetModuleTypes(ByVal boardIndex As UInteger, ByVal numberOfModules As UInteger) As UInteger
        Dim galletecError As UInteger = 0
        Dim moduleIndex As UInteger = 0

        Dim moduleType As UInteger

        Do While moduleIndex < numberOfModules
            galletecError = Boards.GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)
            If galletecError Then
                SetFunctionErrorInfo("galletecGetModuleType", galletecError)
                ' Skips the type check for this module but still advances the index.
                GoTo nextLoop
            End If

            ' Types missing from the constructor's filter list are skipped without any message.
            If _moduleTypes.Contains(moduleType) Then
                GetModuleInfo(boardIndex, moduleIndex, moduleType)
            End If

nextLoop:
            moduleIndex += 1
        Loop

        Return galletecError
    End Function

    Private Function GetModuleInfo(ByVal boardIndex As UInteger, ByVal moduleIndex As UInteger, _
                                   ByVal moduleType As UInteger) As UInteger
        Dim galletecError As UInteger = 0

        ' A type that matches none of the four branches returns 0 and adds nothing.
        If moduleType = Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DI Then
            galletecError = GetDIModuleInfo(boardIndex, moduleIndex)
        ElseIf moduleType = Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DIO Then
            galletecError = GetDIOModuleInfo(boardIndex, moduleIndex)
        ElseIf moduleType = Boards.GalletecConstants.GALLETEC_MODULE_TYPE_CNTR Then
            galletecError = GetCounterModuleInfo(boardIndex, moduleIndex)
        ElseIf moduleType = Boards.GalletecConstants.GALLETEC_MODULE_TYPE_AI Then
            galletecError = GetAIModuleInfo(boardIndex, moduleIndex)
        End If

        Return galletecError
    End Function

    Private Function GetDIModuleInfo(ByVal boardIndex As UInteger, ByVal moduleIndex As UInteger) As UInteger
        Dim galletecError As UInteger

        Dim generalInfo As New Boards.GalletecDriver.GALLETECGeneralModuleInfo(Boards.GalletecDriver.GALLETECGeneralModuleInfo_ID)
        Dim diInfo As New Boards.GalletecDriver.ADQDIModuleInfo(Boards.GalletecDriver.ADQDIModuleInfo_ID)

        Dim diInfoSize As Integer = CInt(diInfo.Size)
        ' Unmanaged buffer of the size the structure reports. The structure is copied in first so
        ' its initial fields reach the driver, then copied back after the call.
        Dim diInfoPtr As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(diInfoSize)

        Runtime.InteropServices.Marshal.StructureToPtr(diInfo, diInfoPtr, False)

        Dim diInfoActualSize As UInteger
        galletecError = Boards.GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo,
                                                     diInfo.Size, diInfoPtr, diInfoActualSize)

        ' Read back whatever the call left, even on failure; the values are used only in the
        ' success branch.
        diInfo = DirectCast(Runtime.InteropServices.Marshal.PtrToStructure(
                            diInfoPtr, GetType(Boards.GalletecDriver.ADQDIModuleInfo)),
                            Boards.GalletecDriver.ADQDIModuleInfo)

        ' Freed before the error check, so both paths release the buffer.
        Runtime.InteropServices.Marshal.FreeHGlobal(diInfoPtr)

        If galletecError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecError)
            GetDIModuleInfo = galletecError
        Else
            ' Modules with any other clock type are left out silently.
            If IsClockControlledModule(generalInfo.ClockType) Then
                Dim boardName As String = GetBoardName(boardIndex)
                Dim diModule As New DigitalInputModule(boardName, boardIndex, moduleIndex, generalInfo,
                                                       diInfo.PortWidthBits)

                _inputModules.Add(diModule)
            End If
            GetDIModuleInfo = galletecError
        End If
    End Function

    ''' <summary>
    ''' Same steps as the DI case. A DIO module is also wrapped as a DigitalInputModule, using its
    ''' port width.
    ''' </summary>
    Private Function GetDIOModuleInfo(ByVal boardIndex As UInteger, ByVal moduleIndex As UInteger) As UInteger
        Dim galletecError As UInteger

        Dim generalInfo As New Boards.GalletecDriver.GALLETECGeneralModuleInfo(Boards.GalletecDriver.GALLETECGeneralModuleInfo_ID)
        Dim dioInfo As New Boards.GalletecDriver.ADQDIOModuleInfo(Boards.GalletecDriver.ADQDIOModuleInfo_ID)

        Dim dioInfoSize As Integer = CInt(dioInfo.Size)
        Dim dioInfoPtr As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(dioInfoSize)

        Runtime.InteropServices.Marshal.StructureToPtr(dioInfo, dioInfoPtr, False)

        Dim dioInfoActualSize As UInteger
        galletecError = Boards.GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo,
                                                     dioInfo.Size, dioInfoPtr, dioInfoActualSize)

        dioInfo = DirectCast(Runtime.InteropServices.Marshal.PtrToStructure(
                             dioInfoPtr, GetType(Boards.GalletecDriver.ADQDIOModuleInfo)),
                             Boards.GalletecDriver.ADQDIOModuleInfo)

        Runtime.InteropServices.Marshal.FreeHGlobal(dioInfoPtr)

        If galletecError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecError)
            GetDIOModuleInfo = galletecError
        Else
            If IsClockControlledModule(generalInfo.ClockType) Then
                Dim boardName As String = GetBoardName(boardIndex)
                Dim dioModule As New DigitalInputModule(boardName, boardIndex, moduleIndex, generalInfo,
                                                        dioInfo.PortWidthBits)

                _inputModules.Add(dioModule)
            End If
            GetDIOModuleInfo = galletecError
        End If
    End Function

    Private Function GetCounterModuleInfo(ByVal boardIndex As UInteger, ByVal moduleIndex As UInteger) As UInteger
        Dim generalInfo As New Boards.GalletecDriver.GALLETECGeneralModuleInfo(Boards.GalletecDriver.GALLETECGeneralModuleInfo_ID)
        Dim cntrInfo As New Boards.GalletecDriver.ADQCNTRModuleInfo(Boards.GalletecDriver.ADQCNTRModuleInfo_ID)

        Dim cntrInfoSize As Integer = CInt(cntrInfo.Size)
        Dim cntrInfoPtr As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(cntrInfoSize)

        Runtime.InteropServices.Marshal.StructureToPtr(cntrInfo, cntrInfoPtr, False)

        Dim cntrInfoActualSize As UInteger
        Dim galletecError As UInteger = Boards.GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo,
                                                                     cntrInfo.Size, cntrInfoPtr, cntrInfoActualSize)

        cntrInfo = DirectCast(Runtime.InteropServices.Marshal.PtrToStructure(
                              cntrInfoPtr, GetType(Boards.GalletecDriver.ADQCNTRModuleInfo)), Boards.GalletecDriver.ADQCNTRModuleInfo)

        Runtime.InteropServices.Marshal.FreeHGlobal(cntrInfoPtr)

        If galletecError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecError)
            Return galletecError
        End If

        Dim boardName As String = GetBoardName(boardIndex)
        ' Only 8254 counters are accepted. Other counter types are reported and return
        ' GALLETEC_ERROR_UNSUPPORTED without adding a module.
        If cntrInfo.CounterType <> Boards.GalletecConstants.GALLETEC_CNTR_TYPE_8254 Then
            UpdateInfoText(String.Format("Board {0}, {1}, Module {2} unsupported counter type found.",
                                          boardIndex, boardName, moduleIndex))
            Return Boards.GalletecErrors.GALLETEC_ERROR_UNSUPPORTED
        End If

        If IsClockControlledModule(generalInfo.ClockType) Then
            Dim counterModule As New CounterModule(boardName, boardIndex, moduleIndex, generalInfo, cntrInfo)

            _inputModules.Add(counterModule)
        End If

        Return galletecError
    End Function

    Private Function GetAIModuleInfo(ByVal boardIndex As UInteger, ByVal moduleIndex As UInteger) As UInteger
        Dim galletecError As UInteger

        Dim generalInfo As New Boards.GalletecDriver.GALLETECGeneralModuleInfo(Boards.GalletecDriver.GALLETECGeneralModuleInfo_ID)
        Dim aiInfo As New Boards.GalletecDriver.ADQAIModuleInfo(Boards.GalletecDriver.ADQAIModuleInfo_ID)

        Dim aiInfoSize As Integer = CInt(aiInfo.Size)
        Dim aiInfoPtr As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(aiInfoSize)

        Runtime.InteropServices.Marshal.StructureToPtr(aiInfo, aiInfoPtr, False)

        Dim aiInfoActualSize As UInteger
        galletecError = Boards.GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo,
                                                     aiInfo.Size, aiInfoPtr, aiInfoActualSize)

        aiInfo = DirectCast(Runtime.InteropServices.Marshal.PtrToStructure(
                            aiInfoPtr, GetType(Boards.GalletecDriver.ADQAIModuleInfo)),
                            Boards.GalletecDriver.ADQAIModuleInfo)

        Runtime.InteropServices.Marshal.FreeHGlobal(aiInfoPtr)

        If galletecError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecError)
            GetAIModuleInfo = galletecError
        Else
            Dim boardName As String = GetBoardName(boardIndex)
            ' A module with RangeInfoPerChannel set is reported and rejected as unsupported, even
            ' if its clock type qualifies.
            If aiInfo.RangeInfoPerChannel Then
                UpdateInfoText(String.Format("Board {0}, {1}, Module {2} has individual ranges." _
                                             & Environment.NewLine _
                                             & "Please update to a newer version of this program.", _
                                             boardIndex, boardName, moduleIndex))
                Return Boards.GalletecErrors.GALLETEC_ERROR_UNSUPPORTED
            End If

            If IsClockControlledModule(generalInfo.ClockType) Then
                Dim aiModule As New AnalogInputModule(boardName, boardIndex, moduleIndex,
                                                      generalInfo, aiInfo)

                _inputModules.Add(aiModule)
            End If
            GetAIModuleInfo = galletecError
        End If
    End Function

    ''' <summary>
    ''' True only for hardware or software clocks; the DI, DIO, counter and AI builders use this to
    ''' decide whether to add a module.
    ''' </summary>
    Private Function IsClockControlledModule(ByVal clockType As UInteger) As Boolean
        Return clockType = Boards.GalletecConstants.GALLETEC_CLOCK_TYPE_HARDWARE _
               OrElse clockType = Boards.GalletecConstants.GALLETEC_CLOCK_TYPE_SOFTWARE
    End Function

    ''' <summary>
    ''' Returns an empty string when the query fails, after reporting it. The module is still
    ''' created with that empty name.
    ''' </summary>
    Private Function GetBoardName(ByVal boardIndex As UInteger) As String
        Dim boardName As String = ""
        Dim boardInfo As New Boards.GalletecDriver.GALLETECBoardInfo(Boards.GalletecDriver.GALLETECBoardInfo_ID)

        Dim galletecError As UInteger = Boards.GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
        If galletecError = Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
            boardName = boardInfo.BoardName
        Else
            SetFunctionErrorInfo("galletecGetBoardInfo", galletecError)
        End If

        Return boardName
    End Function

    Private Sub SetFunctionErrorInfo(ByVal functionName As String, ByVal galletecError As UInteger)
        ' Hex with a VB-style prefix; for example, error 31 appears as "&H1F".
        UpdateInfoText(String.Format("API-function {0} returned Error number: &H{1:X}", _
                                     functionName, galletecError))
    End Sub

    Private Sub UpdateInfoText(ByVal text As String)
        Dim infoEventArgs As New InfoTextChangedEventArgs With {.InfoText = text}
        OnModuleInfoTextChanged(infoEventArgs)
    End Sub

    ''' <summary>
    ''' All locator messages, both errors and unsupported-module notices, pass through this one
    ''' raise point.
    ''' </summary>
    Protected Sub OnModuleInfoTextChanged(ByVal e As InfoTextChangedEventArgs)
        RaiseEvent InfoTextChanged(Me, e)
    End Sub
End Class
