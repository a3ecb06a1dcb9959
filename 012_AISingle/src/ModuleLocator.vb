' Scans every board and module reported by the Galletec driver and adds each analog input module
' to a collection the caller supplies. FindGalletecModules opens the driver, asks for the board
' count, then the module count per board. GetModuleTypes checks each module's type, and
' GetAnalogInputModuleInfo reads the analog details of AI modules and builds the
' AnalogInputModule. Each failed driver call is reported through InfoTextChanged, and the scan
' moves on to the next board or module. The open result is stored in galletecOpenError so that
' CloseGalletecDriver, called after the scan, closes the driver only once.
Imports AISingle.CYNOTEC.Boards

Public Class ModuleLocator
    ''' <summary>
    ''' Starts as NotOpen so CloseGalletecDriver does nothing until an open has succeeded.
    ''' </summary>
    Private galletecOpenError As UInteger = GalletecCommon.NotOpen
    ''' <summary>
    ''' Supplied by the caller and only appended to here; entries already in it are kept.
    ''' </summary>
    Private ReadOnly _aiModules As ICollection(Of AnalogInputModule)

    ''' <summary>
    ''' The handler is attached here, before FindGalletecModules runs, so every status and error message
    ''' from the scan reaches the caller.
    ''' </summary>
    Public Sub New(aiModules As ICollection(Of AnalogInputModule), ByRef moduleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs))
        _aiModules = aiModules
        AddHandler InfoTextChanged, moduleInfoTextChanged
    End Sub

    Private Function OpenGalletecDriver() As UInteger
        Dim result As UInteger = GalletecDriver.galletecOpen()
        If (result <> GalletecErrors.GALLETEC_ERROR_NONE) Then SetFunctionErrorInfo("galletecOpen", result)
        Return result
    End Function

    Public Sub CloseGalletecDriver()
        ' Closes only after a successful open, then resets to NotOpen so a second call does
        ' nothing.
        If (galletecOpenError = GalletecErrors.GALLETEC_ERROR_NONE) Then
            GalletecDriver.galletecClose()
            galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

    Private Function GetNumberOfBoards() As UInteger
        Dim boardsNumber As UInteger
        ' boardsNumber is an output parameter filled by the driver and is read only when the call
        ' succeeds.
        Dim result As UInteger = GalletecDriver.galletecGetNumberOfBoards(boardsNumber)
        If (result <> GalletecErrors.GALLETEC_ERROR_NONE) Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", result)
            ' Returning 0 on failure makes the board loop in FindGalletecModules run zero times.
            Return 0
        End If
        Return boardsNumber
    End Function

    Public Sub FindGalletecModules()
        ' The result is kept so CloseGalletecDriver knows whether there is anything to close. If the
        ' open fails, no modules are added.
        galletecOpenError = OpenGalletecDriver()
        If (galletecOpenError <> GalletecErrors.GALLETEC_ERROR_NONE) Then Exit Sub
        Dim numberOfBoards As UInteger = GetNumberOfBoards()
        Dim boardIndex As UInteger = 0
        Dim modulesNumber As UInteger
        ' Boards are indexed from 0 to numberOfBoards - 1; each index is incremented on both the
        ' failure and the success path, so the loop always ends.
        While (boardIndex < numberOfBoards)
            ' modulesNumber is reused across boards and is read only after this call succeeds.
            Dim result As UInteger = GalletecDriver.galletecGetNumberOfModules(boardIndex, modulesNumber)
            If (result <> GalletecErrors.GALLETEC_ERROR_NONE) Then
                SetFunctionErrorInfo("galletecGetNumberOfModules", result)
                boardIndex += 1UI
                Continue While
            End If
            GetModuleTypes(boardIndex, modulesNumber)
            boardIndex += 1UI
        End While
    End Sub

    ''' <summary>
    ''' Returns the code of the last type query, so an earlier failure is hidden if a later query
    ''' succeeds; FindGalletecModules ignores the value.
    ''' </summary>
    Private Function GetModuleTypes(boardIndex As UInteger, numberOfModules As UInteger) As UInteger
        Dim result As UInteger = 0
        Dim moduleIndex As UInteger = 0
        Dim moduleType As UInteger
        While (moduleIndex < numberOfModules)
            result = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)
            If (result <> GalletecErrors.GALLETEC_ERROR_NONE) Then
                SetFunctionErrorInfo("galletecGetModuleType", result)
                moduleIndex += 1UI
                Continue While
            End If
            ' Modules of any other type are skipped without a message.
            If moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_AI Then GetAnalogInputModuleInfo(boardIndex, moduleIndex)
            moduleIndex += 1UI
        End While
        Return result
    End Function

    Private Function GetAnalogInputModuleInfo(boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        Dim generalInfo = New GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID)
        Dim aiInfo = New GalletecDriver.ADQAIModuleInfo(GalletecDriver.ADQAIModuleInfo_ID)
        ' The AI structure is copied into an unmanaged buffer of its own Size so the driver can
        ' write the module details into it.
        Dim data As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(CInt(aiInfo.Size))
        System.Runtime.InteropServices.Marshal.StructureToPtr(aiInfo, data, False)

        Dim infoSize As UInteger
        Dim result As UInteger = GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, aiInfo.Size, data, infoSize)
        ' The buffer is read back and freed before the result is checked, so the error path does
        ' not leak it.
        aiInfo = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(data, GetType(GalletecDriver.ADQAIModuleInfo)), GalletecDriver.ADQAIModuleInfo)
        System.Runtime.InteropServices.Marshal.FreeHGlobal(data)
        If (result <> GalletecErrors.GALLETEC_ERROR_NONE) Then
            SetFunctionErrorInfo("galletecGetModuleInfo", result)
            Return result
        End If

        Dim boardName As String = GetBoardName(boardIndex)
        ' A module with per-channel ranges is reported but not added to the collection.
        If (aiInfo.RangeInfoPerChannel) Then
            UpdateInfoText(String.Format("Board {0}, {1}, Module {2} has individual ranges." & Environment.NewLine & "Please update to a newer version of this program.", boardIndex, boardName, moduleIndex))
        Else
            Dim aiModule = New AnalogInputModule(boardName, boardIndex, moduleIndex, generalInfo, aiInfo)
            _aiModules.Add(aiModule)
        End If
        Return result
    End Function

    Private Function GetBoardName(boardIndex As UInteger) As String
        Dim boardName As String = ""
        Dim boardInfo = New GalletecDriver.GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID)
        Dim result As UInteger = GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
        ' On failure the name stays empty and the error is reported.
        If (result = GalletecErrors.GALLETEC_ERROR_NONE) Then boardName = boardInfo.BoardName Else SetFunctionErrorInfo("galletecGetBoardInfo", result)
        Return boardName
    End Function

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        ' The code is shown in hex, so an error of 31 is shown as "&H1F".
        UpdateInfoText(String.Format("Function {0} returned Error number: &H{1:X}", functionName, galletecError))
    End Sub

    Public Event InfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)
    Private Sub UpdateInfoText(text As String)
        Dim args = New InfoTextChangedEventArgs() With {.InfoText = text}
        RaiseOnModuleInfoTextChanged(args)
    End Sub

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so messages are dropped if the caller
    ''' passed Nothing.
    ''' </summary>
    Protected Sub RaiseOnModuleInfoTextChanged(e As InfoTextChangedEventArgs)
        RaiseEvent InfoTextChanged(Me, e)
    End Sub
End Class
