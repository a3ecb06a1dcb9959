' Scans the Galletec driver for analog input modules and adds each clock-controlled one to a
' collection supplied by the caller. FindGalletecModules opens the driver and asks for the board
' count. For each board it asks for the module count, and for each module its type. Only analog
' input modules have their general and analog info read, and they become AnalogInputModule entries
' when their clock type is hardware or software. Driver errors and modules with per-channel ranges
' are reported through InfoTextChanged instead of being thrown, and scanning goes on with the next
' board or module. _galletecOpenError records whether the open succeeded, so CloseGalletecDriver
' closes only a driver that actually opened.
Imports AIReadBuffer.CYNOTEC.Boards
Imports AIReadBuffer.CYNOTEC.Boards.GalletecDriver
Imports System.Runtime.InteropServices

''' <summary>
''' Finds the analog input modules available in the system.
''' </summary>
Public Class ModuleLocator

#Region "Private Members"

    ''' <summary>
    ''' Starts as NotOpen, so CloseGalletecDriver calls galletecClose only after a successful galletecOpen.
    ''' </summary>
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen

    ''' <summary>
    ''' The collection belongs to the caller and is only appended to, never cleared, so a second
    ''' scan adds the found modules again.
    ''' </summary>
    Private ReadOnly _aiModules As ICollection(Of AnalogInputModule)

#End Region


#Region " Class events "

    Public Event InfoTextChanged As EventHandler(Of ModuleInfoTextChangedEventArgs)

#End Region


#Region " Class constructor "

    ''' <summary>
    ''' The handler is subscribed here, so messages raised during the first scan already reach it.
    ''' </summary>
    Public Sub New(aiModules As ICollection(Of AnalogInputModule), ByRef moduleInfoTextChanged As EventHandler(Of ModuleInfoTextChangedEventArgs))
        _aiModules = aiModules

        AddHandler Me.InfoTextChanged, moduleInfoTextChanged
    End Sub

#End Region

#Region "Public methods"

    Public Sub CloseGalletecDriver()
        ' Resetting the state to NotOpen makes later calls do nothing until another successful
        ' open.
        If _galletecOpenError = GalletecErrors.GALLETEC_ERROR_NONE Then
            GalletecDriver.galletecClose()
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

    ''' <summary>
    ''' Informs the status of all analog input modules connected to the system.
    ''' </summary>
    Public Sub FindGalletecModules()

        ' The driver is left open after the scan. The caller must call CloseGalletecDriver.
        _galletecOpenError = OpenGalletecDriver()
        If _galletecOpenError = GalletecErrors.GALLETEC_ERROR_NONE Then

            Dim numberOfBoards = GetNumberOfBoards()
            Dim boardIndex As UInteger = 0

            ' With 2 boards, indices 0 and 1 are scanned. If the board count fails, it is 0 and
            ' the loop body never runs.
            While (boardIndex < numberOfBoards)
                Dim numberOfModules As UInteger

                Dim galletecError = GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)
                ' Any nonzero driver result converts to True, so every error code counts as a
                ' failure.
                If galletecError Then
                    SetFunctionErrorInfo("galletecGetNumberOfModules", galletecError)
                    ' The index must advance before Continue While, otherwise the same board would
                    ' be retried forever.
                    boardIndex += 1
                    Continue While
                End If
                GetModuleTypes(boardIndex, numberOfModules)
                boardIndex += 1
            End While

        End If

    End Sub

#End Region

#Region " Private methods "

    Private Function OpenGalletecDriver() As UInteger

        Dim galletecError = GalletecDriver.galletecOpen()
        If galletecError Then
            SetFunctionErrorInfo("galletecOpen", galletecError)
        End If

        Return galletecError

    End Function

    Private Function GetNumberOfBoards() As UInteger

        Dim numberOfBoards As UInteger

        Dim galletecError = GalletecDriver.galletecGetNumberOfBoards(numberOfBoards)

        ' Returning 0 on failure makes FindGalletecModules scan no boards.
        If galletecError Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", galletecError)
            Return 0
        Else
            Return numberOfBoards
        End If

    End Function

    Private Function GetModuleTypes(boardIndex As UInteger, numberOfModules As UInteger) As UInteger

        Dim galletecError As UInteger = 0
        Dim moduleIndex As UInteger = 0

        ' Zero modules skips the loop and returns 0. A failed type query is reported and only that
        ' module is skipped.
        While (moduleIndex < numberOfModules)

            Dim moduleType As UInteger

            galletecError = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)

            If galletecError Then
                SetFunctionErrorInfo("galletecGetModuleType", galletecError)
                moduleIndex += 1
                Continue While
            End If

            If moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_AI Then
                GetAnalogInputModuleInfo(boardIndex, moduleIndex)
            End If
            moduleIndex += 1
        End While

        ' Holds the result of the last galletecGetModuleType call only, not of the module info
        ' reads.
        Return galletecError

    End Function


    Private Function GetAnalogInputModuleInfo(boardIndex As UInteger, moduleIndex As UInteger) As UInteger

        Dim generalInfo As GALLETECGeneralModuleInfo = New GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID)

        Dim aiModuleInfo As ADQAIModuleInfo = New ADQAIModuleInfo(GalletecDriver.ADQAIModuleInfo_ID)

        ' The analog info travels through unmanaged memory. It is copied into a buffer of its own
        ' Size, the driver fills that buffer, and the filled data is copied back.
        Dim structPtr As IntPtr = Marshal.AllocHGlobal(CInt(aiModuleInfo.Size))
        Marshal.StructureToPtr(aiModuleInfo, structPtr, False)

        Dim bytesReturned As UInteger

        Dim galletecError = GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, aiModuleInfo.Size, structPtr, bytesReturned)


        ' The data is read back and the buffer freed before the error check, so the buffer is
        ' released on both the success and the error path.
        aiModuleInfo = CType(Marshal.PtrToStructure(structPtr, GetType(ADQAIModuleInfo)), ADQAIModuleInfo)

        Marshal.FreeHGlobal(structPtr)

        If galletecError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecError)
            Return galletecError
        End If

        Dim boardName = GetBoardName(boardIndex)

        ' Modules that report range info per channel are announced through InfoTextChanged and are
        ' not added to the collection.
        If aiModuleInfo.RangeInfoPerChannel Then
            UpdateInfoText(
                String.Format(
                    "Board {0}, {1}, Module {2} has individual ranges." & Environment.NewLine &
                    "Please update to a newer version of this program.",
                    boardIndex, boardName, moduleIndex))
            Return galletecError
        End If

        ' Modules with any other clock type are skipped without a message.
        If IsClockControlledModule(generalInfo.ClockType) Then
            Dim aiModule As New AnalogInputModule(boardName, boardIndex, moduleIndex, generalInfo, aiModuleInfo)
            _aiModules.Add(aiModule)
        End If

        Return galletecError

    End Function

    Private Function IsClockControlledModule(clockType As UInteger) As Boolean

        Return clockType = GalletecConstants.GALLETEC_CLOCK_TYPE_HARDWARE OrElse clockType = GalletecConstants.GALLETEC_CLOCK_TYPE_SOFTWARE

    End Function

    Private Function GetBoardName(boardIndex As UInteger) As String

        ' Stays empty when galletecGetBoardInfo fails, and the module is then still added, with an
        ' empty board name.
        Dim boardName As String = String.Empty
        Dim boardInfo As GALLETECBoardInfo = New GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID)

        Dim galletecError = GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)

        If galletecError = GalletecErrors.GALLETEC_ERROR_NONE Then
            boardName = boardInfo.BoardName
        Else
            SetFunctionErrorInfo("galletecGetBoardInfo", galletecError)
        End If

        Return boardName

    End Function

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)

        ' The code is formatted in hexadecimal after a literal "&H" prefix, so an error value of
        ' 255 is shown as "&HFF".
        UpdateInfoText(String.Format("API-function {0} returned Error number: &H{1:X}", functionName, galletecError))

    End Sub

    Private Sub UpdateInfoText(infoText As String)
        Dim e = New ModuleInfoTextChangedEventArgs()

        e.InfoText = infoText

        OnModuleInfoTextChanged(e)
    End Sub

    ''' <summary>
    ''' When no handler is subscribed, RaiseEvent does nothing.
    ''' </summary>
    Protected Sub OnModuleInfoTextChanged(e As ModuleInfoTextChangedEventArgs)
        ' Handlers run synchronously on the thread that called FindGalletecModules.
        RaiseEvent InfoTextChanged(Me, e)
    End Sub

#End Region


End Class
