Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports AOSingle.CYNOTEC.Boards

''' <summary>
''' Opens the driver once, collects the AO modules of every board with their ranges, and closes
''' the driver on Dispose. InfoText holds the latest message.
''' </summary>
Public Class ModuleLocator
    Implements INotifyPropertyChanged
    Implements IDisposable

    Private _disposed As Boolean

    ''' <summary>
    ''' NotOpen until galletecOpen returns 0; galletecClose is called only after that.
    ''' </summary>
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen

    ''' <summary>
    ''' The event is declared Private, so outside code attaches either through this constructor or
    ''' through the INotifyPropertyChanged interface. Attaching here, before InitModuleLocator, lets
    ''' the handler receive every InfoText change made during the search.
    ''' </summary>
    Public Sub New(handler As PropertyChangedEventHandler)
        AddHandler PropertyChanged, handler
    End Sub

    Public Sub InitModuleLocator()
        Try
            ' The result is kept in the field so that Dispose calls galletecClose only after a
            ' successful open. On failure the search is skipped and AoModules stays empty.
            _galletecOpenError = GalletecDriver.galletecOpen()
            If _galletecOpenError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                SetFunctionErrorInfo("galletecOpen", _galletecOpenError)
                Exit Sub
            End If

            FindAoModules()

            If AoModules.Count = 0 Then InfoText = "No AO modules found."
        Catch ex As DllNotFoundException
            ' The DllNotFoundException comes from the P/Invoke layer when the driver library can't
            ' be loaded. If galletecOpen itself throws, _galletecOpenError keeps NotOpen, so
            ' Dispose skips galletecClose.
            InfoText = "The device driver is not properly installed." & Environment.NewLine & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Entries are added in scan order: by board index, then by module index within the board.
    ''' </summary>
    Public ReadOnly Property AoModules As New List(Of AoModule)

    Private Sub FindAoModules()
        Dim numberOfBoards As UInteger
        ' On failure no board is scanned, and the list stays empty.
        Dim galletecError = GalletecDriver.galletecGetNumberOfBoards(numberOfBoards)
        If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", galletecError)
            Exit Sub
        End If

        Dim boardIndex As UInteger = 0
        ' With zero boards the body never runs. The UInteger counter matches the driver's count
        ' type, and 1UI keeps the increment in UInteger.
        Do While boardIndex < numberOfBoards
            Dim numberOfModules As UInteger
            galletecError = GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)
            If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                ' A board that fails is skipped.
                SetFunctionErrorInfo("galletecGetNumberOfModules", galletecError)
                ' Setting the count to 0 skips the inner loop, so the scan goes on with the next
                ' board.
                numberOfModules = 0
            End If

            Dim moduleIndex As UInteger = 0
            Do While moduleIndex < numberOfModules
                Dim moduleType As UInteger
                ' A module whose type can't be read is skipped, and the remaining modules of the
                ' board are still checked.
                galletecError = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)
                If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                    SetFunctionErrorInfo("galletecGetModuleType", galletecError)
                ElseIf moduleType = GALLETEC_MODULE_TYPE_AO Then
                    AddAoModule(boardIndex, moduleIndex)
                End If
                moduleIndex += 1UI
            Loop
            boardIndex += 1UI
        Loop
    End Sub

    ''' <summary>
    ''' The driver fills the AO structure in unmanaged memory, read back afterwards.
    ''' </summary>
    Private Sub AddAoModule(boardIndex As UInteger, moduleIndex As UInteger)
        Dim generalInfo As New GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID)
        ' Ranges gets GALLETEC_MAX_AO_RANGES elements (indices 0 to max − 1), so the managed array
        ' is filled out before the structure is copied to and from the buffer.
        Dim aoInfo As New GalletecDriver.ADQAOModuleInfo(GalletecDriver.ADQAOModuleInfo_ID) With {
            .Ranges = New GalletecDriver.ADQAORange(CInt(GalletecDriver.GALLETEC_MAX_AO_RANGES) - 1) {}
        }
        ' The buffer size, aoInfo.Size, is also the size passed to the driver as the space it may
        ' fill.
        Dim ptr As IntPtr = Marshal.AllocHGlobal(CInt(aoInfo.Size))
        Dim infoSize As UInteger
        Dim galletecError As UInteger
        Try
            ' The initialized structure is copied into the buffer before the call. fDeleteOld is
            ' False because the fresh AllocHGlobal block holds no earlier structure to free.
            Marshal.StructureToPtr(aoInfo, ptr, False)
            galletecError = GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, aoInfo.Size, ptr, infoSize)
            ' The buffer is read back even when the call failed, and the result is discarded below
            ' in that case. The Finally block frees the buffer even if marshaling throws.
            aoInfo = CType(Marshal.PtrToStructure(ptr, GetType(GalletecDriver.ADQAOModuleInfo)), GalletecDriver.ADQAOModuleInfo)
        Finally
            Marshal.FreeHGlobal(ptr)
        End Try

        If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecError)
            Exit Sub
        End If
        ' GetBoardName queries the driver again for every AO module, so a board with two AO
        ' modules has its info read twice.
        AoModules.Add(New AoModule(GetBoardName(boardIndex), boardIndex, moduleIndex, aoInfo))
    End Sub

    ''' <summary>
    ''' Empty when the board info can't be read.
    ''' </summary>
    Private Function GetBoardName(boardIndex As UInteger) As String
        Dim boardInfo As New GalletecDriver.GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID)
        Dim galletecError As UInteger = GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
        If galletecError = GalletecErrors.GALLETEC_ERROR_NONE Then
            Return boardInfo.BoardName
        End If
        ' The error is reported, but the module is still added, with an empty board name.
        SetFunctionErrorInfo("galletecGetBoardInfo", galletecError)
        Return String.Empty
    End Function

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        ' The "X" format gives upper-case hex without leading zeros, so error 255 shows as "0xFF".
        InfoText = $"Function {functionName} returned error number 0x{galletecError:X}"
    End Sub

    Private _infoText As String = String.Empty
    Public Property InfoText As String
        Get
            Return _infoText
        End Get
        Set(value As String)
            _infoText = value
            ' The event is raised on every set, even with an unchanged value, and on the thread
            ' that sets it.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(NameOf(InfoText)))
        End Set
    End Property

    Private Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Closes the driver once; a second call does nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _disposed Then Exit Sub
        _disposed = True
        ' The driver is closed only after a successful open, and the field is then reset to
        ' NotOpen.
        If _galletecOpenError = GalletecErrors.GALLETEC_ERROR_NONE Then
            GalletecDriver.galletecClose()
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

End Class
