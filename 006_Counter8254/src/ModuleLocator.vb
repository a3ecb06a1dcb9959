' Searches every board the driver reports for counter modules and groups them into
' Counter8254Modules objects appended to the caller's collection. FindGalletecModules opens the
' driver and walks the boards, and GetModuleTypes walks each board's modules, turning matching
' ones into CounterModule objects and grouping up to three of them. Failures are reported as text
' through OnInfoTextChanged, not thrown, and the search moves on to the next board. The driver
' stays open after the search, and CloseGalletecDriver releases it only if the open succeeded.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports Counter8254.CYNOTEC.Boards.GalletecDriver

Public Class ModuleLocator

#Region "Member Variables"
    Private Const _maxCounters As Integer = 3
    ''' <summary>
    ''' Holds the galletecOpen result. Starting at NotOpen means CloseGalletecDriver does nothing
    ''' before a successful open.
    ''' </summary>
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen
    ''' <summary>
    ''' Caller's collection. Groups are only appended, never cleared.
    ''' </summary>
    Private ReadOnly _cntr8254Modules As ICollection(Of Counter8254Modules)
    ''' <summary>
    ''' Compared for equality with each module's reported type, so any version bits in the value
    ''' must match exactly.
    ''' </summary>
    Private ReadOnly _moduleType As UInteger
#End Region

#Region "Events"
    Event OnInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The handler is attached before any search runs, so every driver error raised by
    ''' FindGalletecModules reaches the caller.
    ''' </summary>
    Sub New(cntr8254Modules As ICollection(Of Counter8254Modules), moduleType As UInteger, ByRef infoTextChangedHandler As EventHandler(Of InfoTextChangedEventArgs))
        _cntr8254Modules = cntr8254Modules
        _moduleType = moduleType
        AddHandler OnInfoTextChanged, infoTextChangedHandler
    End Sub


#End Region

#Region "Member Functions"
    ''' <summary>
    ''' Returns the raw driver code. A non-OK code is also reported as info text.
    ''' </summary>
    Private Function OpenGalletecDriver() As UInteger
        Dim galletecError As UInteger = galletecOpen()
        If galletecError <> GalletecCommon.GALLETEC_EOK Then
            SetFunctionErrorInfo("galletecOpen", galletecError)
        End If
        Return galletecError
    End Function


    Public Sub CloseGalletecDriver()
        If _galletecOpenError = GalletecCommon.GALLETEC_EOK Then
            galletecClose()
            ' Resetting to NotOpen makes a second call a no-op instead of closing the driver
            ' twice.
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

    Private Function GetNumberOfBoards() As UInteger
        Dim numBoards As UInteger
        Dim galletecError As UInteger = galletecGetNumberOfBoards(numBoards)
        If galletecError <> GalletecCommon.GALLETEC_EOK Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", galletecError)
            ' Returning 0 on failure makes the board loop in FindGalletecModules run zero times.
            numBoards = 0
        End If
        Return numBoards
    End Function

    Public Sub FindGalletecModules()
        _galletecOpenError = OpenGalletecDriver()
        If _galletecOpenError = GalletecCommon.GALLETEC_EOK Then
            Dim numberOfBoards As UInteger = GetNumberOfBoards()
            Dim boardIndex As UInteger = 0
            While boardIndex < numberOfBoards
                Dim numberOfSearchedModules As UInteger
                Dim galletecError As UInteger = galletecGetNumberOfModules(boardIndex, numberOfSearchedModules)
                ' A board whose module count can't be read is reported and skipped, and later
                ' boards are still searched.
                If galletecError <> GalletecCommon.GALLETEC_EOK Then
                    SetFunctionErrorInfo("galletecGetNumberOfModules", galletecError)
                Else
                    GetModuleTypes(boardIndex, numberOfSearchedModules)
                End If
                boardIndex += 1UI
            End While
        End If
    End Sub

    ''' <summary>
    ''' Example with module types C,C,X,C,C,C,C, where C matches. Modules 0–1 fill a group to 2, and
    ''' X closes it. Modules 3–5 fill a group to 3, which closes at the maximum. Module 6 opens a
    ''' group that closes because it is the last module. Returns the last galletecGetModuleType
    ''' code, which FindGalletecModules ignores.
    ''' </summary>
    Private Function GetModuleTypes(boardIndex As UInteger, numberOfModules As UInteger) As UInteger
        Dim galletecError As UInteger = 0
        Dim counterIndex As Integer = 0
        Dim counter8254Modules As Counter8254Modules = Nothing
        Dim boardName As String = String.Empty
        Dim moduleIndex As UInteger = 0
        While moduleIndex < numberOfModules
            Dim moduleTypeWithSpecificVersion As UInteger
            galletecError = galletecGetModuleType(boardIndex, moduleIndex, moduleTypeWithSpecificVersion)
            If galletecError <> GalletecCommon.GALLETEC_EOK Then
                SetFunctionErrorInfo("galletecGetModuleType", galletecError)
                ' Stopping here leaves any partly filled group unadded to the collection.
                Exit While
            Else
                ' Only modules whose type matches both the requested type and GALLETEC_MODULE_TYPE_CNTR
                ' become counters. Other modules can still close an open group below.
                If moduleTypeWithSpecificVersion = _moduleType AndAlso moduleTypeWithSpecificVersion = GALLETEC_MODULE_TYPE_CNTR Then
                    ' The board name is fetched lazily, once per board. A failed lookup leaves it
                    ' empty, so the next counter retries.
                    If String.IsNullOrEmpty(boardName) Then
                        boardName = GetBoardName(boardIndex)
                    End If
                    Dim counter As CounterModule = GetCounterModule(boardIndex, moduleIndex)

                    ' An unreadable or non-8254 counter ends the scan of this board and drops the
                    ' open group.
                    If counter Is Nothing Then
                        Exit While
                    End If
                    ' A counterIndex of 0 means no group is open, so the first counter starts a
                    ' new one.
                    If counterIndex = 0 Then
                        counter8254Modules = New Counter8254Modules(boardIndex, boardName)
                    End If
                    counter8254Modules.AddCounter(counter)
                    counterIndex += 1
                End If
                ' Runs for every module, matching or not, so a non-matching module closes a group
                ' in progress.
                If IsLastCounterInGroup(moduleIndex, numberOfModules, moduleTypeWithSpecificVersion, counterIndex) Then
                    _cntr8254Modules.Add(counter8254Modules)
                    counterIndex = 0
                End If
            End If
            moduleIndex += 1UI
        End While
        Return galletecError
    End Function

    Private Function IsLastCounterInGroup(moduleIndex As UInteger, numberOfModules As UInteger, moduleType As UInteger, counterIndex As Integer) As Boolean
        ' A group holds at most _maxCounters counters.
        If counterIndex = _maxCounters Then
            Return True
        ElseIf counterIndex > 0 AndAlso (moduleType <> _moduleType OrElse moduleIndex = numberOfModules - 1) Then 'last module in GALLETEC 
            Return True 'this is the last standalone counter
        End If
        Return False
    End Function

    Private Function GetCounterModule(boardIndex As UInteger, moduleIndex As UInteger) As CounterModule
        ' The ID constants passed to the constructors are part of each structure sent to the
        ' driver.
        Dim generalInfo As New GALLETECGeneralModuleInfo(GALLETECGeneralModuleInfo_ID)
        Dim moduleInfo As New ADQCNTRModuleInfo(ADQCNTRModuleInfo_ID)

        ' Allocate unmanaged memory for module info structure
        Dim moduleInfoPtr As IntPtr = Marshal.AllocHGlobal(CInt(moduleInfo.Size))
        ' The buffer is filled with the initialized structure so the driver receives its
        ' constructor-set fields, and it is read back after the call.
        Marshal.StructureToPtr(moduleInfo, moduleInfoPtr, False)
        Dim bytesCopied As UInteger
        Dim galletecError As UInteger = galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, moduleInfo.Size, moduleInfoPtr, bytesCopied)
        moduleInfo = DirectCast(Marshal.PtrToStructure(moduleInfoPtr, GetType(ADQCNTRModuleInfo)), ADQCNTRModuleInfo)
        ' The buffer is freed before the error check, so both return paths release it.
        Marshal.FreeHGlobal(moduleInfoPtr)
        If galletecError <> GalletecCommon.GALLETEC_EOK Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecError)
            Return Nothing
        ElseIf moduleInfo.CounterType <> GALLETEC_CNTR_TYPE_8254 Then
            UpdateInfoText(String.Format("Board {0}, Module {1}, counter type is not supported.", boardIndex, moduleIndex))
            Return Nothing
        End If
        Return New CounterModule(boardIndex, moduleIndex, moduleInfo.WidthBits, moduleInfo.ClockSources)
    End Function

    Private Function GetBoardName(boardIndex As UInteger) As String
        Dim boardName As String = String.Empty
        Dim boardInfo As New GALLETECBoardInfo(GALLETECBoardInfo_ID)
        Dim galletecError As UInteger = galletecGetBoardInfo(boardIndex, boardInfo)
        If galletecError = GalletecCommon.GALLETEC_EOK Then
            ' Returns an empty string on failure, which GetModuleTypes treats as not yet fetched.
            boardName = boardInfo.BoardName
        Else
            SetFunctionErrorInfo("galletecGetBoardInfo", galletecError)
        End If
        Return boardName
    End Function

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        ' Produces text such as "API-function galletecOpen returned Error number: &H1A" for a code
        ' of 26.
        UpdateInfoText(String.Format("API-function {0} returned Error number: &H{1:X}", functionName, galletecError))
    End Sub

    ''' <summary>
    ''' All messages, whether errors or unsupported modules, pass through here to reach the event.
    ''' </summary>
    Private Sub UpdateInfoText(text As String)
        Dim e As New InfoTextChangedEventArgs() With {
            .InfoText = text
        }
        RaiseOnModuleInfoTextChanged(e)
    End Sub


    Protected Sub RaiseOnModuleInfoTextChanged(e As InfoTextChangedEventArgs)
        ' With no handler attached, RaiseEvent does nothing.
        RaiseEvent OnInfoTextChanged(Me, e)
    End Sub

#End Region


End Class
