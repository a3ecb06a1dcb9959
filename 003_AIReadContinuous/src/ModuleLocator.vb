Imports System.Runtime.InteropServices
Imports AIReadContinuous.CYNOTEC.Boards

''' <summary>
''' Finds GALLETEC boards attached to the system and info about each GALLETEC module.
''' </summary>
''' <remarks></remarks>
Public Class ModuleLocator

    ''' <summary>
    ''' Holds NotOpen until galletecOpen succeeds. CloseGalletecDriver relies on it to close only a driver
    ''' that was actually opened.
    ''' </summary>
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen
    Private ReadOnly _aiModules As ICollection(Of AnalogInputModule)

    ''' <summary>This is raised when extra information in string format is available.</summary>
    Public Event InfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)

    ''' <summary>
    ''' The handler is attached before any search, so errors raised during FindGalletecModules already
    ''' reach the caller. Found modules are appended to the caller's collection and existing entries
    ''' are kept.
    ''' </summary>
    Public Sub New(ByVal aiModules As ICollection(Of AnalogInputModule), ByRef moduleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs))
        _aiModules = aiModules
        AddHandler Me.InfoTextChanged, moduleInfoTextChanged
    End Sub

    ''' <summary>
    ''' Opens and finds info about the GALLETEC digitizer boards.
    ''' </summary>
    Public Sub FindGalletecModules()
        '// Open GALLETEC Driver
        _galletecOpenError = OpenGalletecDriver()
        ' Without an open driver nothing is queried, and OpenGalletecDriver has already reported the
        ' error.
        If (_galletecOpenError <> GalletecDefinitions.GALLETEC_EOK) Then
            Return
        End If

        '// Find info about all the boards and their modules
        Dim numberOfBoards As UInteger = GetNumberOfBoards()
        Dim boardIndex As UInteger = 0
        ' A board that fails is reported and skipped. The index advances on both branches, so the
        ' loop always ends.
        While (boardIndex < numberOfBoards)

            Dim numberOfModules As UInteger
            Dim galletecStatus As UInteger = GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)
            If (galletecStatus = GalletecDefinitions.GALLETEC_EOK) Then
                GetModuleTypes(boardIndex, numberOfModules)
                boardIndex += 1
            Else
                SetFunctionErrorInfo("galletecGetNumberOfModules", galletecStatus)
                boardIndex += 1
            End If

        End While
    End Sub

    Private Function OpenGalletecDriver() As UInteger
        Dim galletecOpenError As UInteger = GalletecDriver.galletecOpen()
        If (galletecOpenError <> GalletecDefinitions.GALLETEC_EOK) Then
            SetFunctionErrorInfo("galletecOpen", galletecOpenError)
        End If
        Return galletecOpenError
    End Function

    Private Function GetModuleTypes(ByVal boardIndex As UInteger, ByVal numberOfModules As UInteger) As UInteger
        Dim galletecStatus As UInteger = 0

        Dim moduleIndex As UInteger = 0
        While (moduleIndex < numberOfModules)

            Dim moduleType As UInteger
            galletecStatus = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)

            If (galletecStatus = GalletecDefinitions.GALLETEC_EOK) Then

                ' Only modules reporting this type code are read as analog input modules. All
                ' others are skipped without a message.
                If moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_AI Then
                    GetAnalogInputModuleInfo(boardIndex, moduleIndex)
                End If

                moduleIndex += 1
            Else
                SetFunctionErrorInfo("galletecGetModuleType", galletecStatus)
                moduleIndex += 1
            End If
        End While
        ' Returns only the status of the last module, since earlier failures were already reported
        ' through the event.
        Return galletecStatus
    End Function

    ''' <summary>
    ''' Reads the module info and adds the module to the list if it supports a sample clock.
    ''' </summary>
    ''' <param name="boardIndex">the board</param>
    ''' <param name="moduleIndex">which module number on the board.</param>
    Private Function GetAnalogInputModuleInfo(ByVal boardIndex As UInteger, ByVal moduleIndex As UInteger) As UInteger

        '//////////////////////////////////////////////////////////////////////////////////////////////////////
        '// Module type
        '//////////////////////////////////////////////////////////////////////////////////////////////////////

        '// Get b_InfoStruct corresponding to GALLETECGeneralModuleInfo type
        Dim generalModuleInfo As New GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID)

        '// Get b_InfoStruct corresponding to ADQAIModuleInfo type
        Dim aiInfo As New GalletecDriver.ADQAIModuleInfo(GalletecDriver.ADQAIModuleInfo_ID)

        '// Allocate space for structure in unmanaged memory
        Dim ptr As IntPtr = Marshal.AllocHGlobal(CInt(aiInfo.Size))

        '// Copy structure to unmanaged memory
        Marshal.StructureToPtr(Of GalletecDriver.ADQAIModuleInfo)(aiInfo, ptr, False)

        '//////////////////////////////////////////////////////////////////////////////////////////////////////
        '// Board/module information
        '//////////////////////////////////////////////////////////////////////////////////////////////////////

        '// placeholder for what galletecGetModuleInfo will report.
        Dim c_outInfoSize As UInteger

        ' generalModuleInfo is filled directly, while the analog input part travels through the
        ' unmanaged buffer. That is why aiInfo is copied in first and read back afterwards.
        Dim galletecStatus As UInteger = GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalModuleInfo, aiInfo.Size, ptr, c_outInfoSize)

        ' The buffer is freed before the status check, so both return paths release it. The copy
        ' read back is used only when the status is GALLETEC_EOK.
        Dim aiInfoFromPtr As GalletecDriver.ADQAIModuleInfo = CType(Marshal.PtrToStructure(ptr, GetType(GalletecDriver.ADQAIModuleInfo)), GalletecDriver.ADQAIModuleInfo)

        '// Release the struct that's currently unmanaged
        Marshal.FreeHGlobal(ptr)

        If galletecStatus <> GalletecDefinitions.GALLETEC_EOK Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecStatus)
            Return galletecStatus
        End If

        Dim boardName As String = GetBoardName(boardIndex)

        ' Modules with per-channel ranges are reported to the user and are not added to the list.
        If (aiInfoFromPtr.RangeInfoPerChannel = True) Then
            UpdateInfoText(String.Format("Board {0}, {1}, Module {2} has individual ranges." + Environment.NewLine + "Please update to a newer version of this program.", boardIndex, boardName, moduleIndex))
            Return galletecStatus
        End If

        '// Only add the module to the list if it can support a sample clock
        If IsClockControlledModule(generalModuleInfo.ClockType) Then
            Dim aiModule As New AnalogInputModule(boardName, boardIndex, moduleIndex, generalModuleInfo, aiInfoFromPtr)
            _aiModules.Add(aiModule)
        End If

        Return galletecStatus
    End Function

    Private Function IsClockControlledModule(ByVal clockType As UInteger) As Boolean
        ' Only these two clock type codes count as able to use a sample clock.
        Return clockType = GalletecConstants.GALLETEC_CLOCK_TYPE_HARDWARE OrElse clockType = GalletecConstants.GALLETEC_CLOCK_TYPE_SOFTWARE
    End Function

    Private Function GetBoardName(ByVal boardIndex As UInteger) As String
        ' An empty name is returned when the board info cannot be read, and the error is reported.
        Dim result As String = ""
        Dim boardInfo As New GalletecDriver.GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID)
        Dim galletecError As UInteger = GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
        If galletecError = GalletecDefinitions.GALLETEC_EOK Then
            result = boardInfo.BoardName
        Else
            SetFunctionErrorInfo("galletecGetBoardInfo", galletecError)
        End If
        Return result
    End Function

    Public Sub CloseGalletecDriver()
        ' Resetting to NotOpen makes repeated calls do nothing.
        If _galletecOpenError = GalletecDefinitions.GALLETEC_EOK Then
            '// Delete GALLETEC object pointer, and close GALLETEC API
            GalletecDriver.galletecClose()
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

    Private Function GetNumberOfBoards() As UInteger
        Dim numberOfBoards As UInteger
        Dim galletecStatus As UInteger = GalletecDriver.galletecGetNumberOfBoards(numberOfBoards)
        If (galletecStatus <> GalletecDefinitions.GALLETEC_EOK) Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", galletecStatus)
            ' Returning zero boards makes FindGalletecModules skip its loop after the error is
            ' reported.
            Return 0
        End If
        Return numberOfBoards
    End Function


    ''' <summary>
    ''' When an error occurs, the error information is sent back for diagnostics
    ''' through the InfoTextChanged event.
    ''' </summary>
    ''' <param name="functionName">Function Name</param>
    ''' <param name="galletecError">Error Number, in hex</param>
    Private Sub SetFunctionErrorInfo(ByVal functionName As String, ByVal galletecError As UInteger)
        ' Example: status 26 from galletecGetModuleType gives "Function galletecGetModuleType returned Error
        ' number: &H1A".
        Dim text As String = String.Format("Function {0} returned Error number: &H{1:X}", functionName, galletecError)
        UpdateInfoText(text)
    End Sub

    ''' <summary>
    ''' helper function to the SetFunctionErrorInfo
    ''' </summary>
    ''' <param name="text">general message information to show to the user, the information could show an error message</param>
    ''' <remarks></remarks>
    Private Sub UpdateInfoText(ByVal text As String)
        Dim e As New InfoTextChangedEventArgs With {.InfoText = text}
        OnModuleInfoTextChanged(e)
    End Sub

    Protected Sub OnModuleInfoTextChanged(ByVal e As InfoTextChangedEventArgs)
        RaiseEvent InfoTextChanged(Me, e)
    End Sub
End Class
