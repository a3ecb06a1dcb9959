Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports WriteBufferDO.CYNOTEC.Boards

''' <summary>
''' Used for searching digital modules.
''' </summary>
Public Class ModuleLocator
    Implements INotifyPropertyChanged


    ' Disposed-Flag to indicate weather the dispose method was called before...
    Private _disposed As Boolean = False

    ' Status of opening the GALLETEC Driver
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen

    ' Event binding for property value changes
    Private Event PropertyChanged As PropertyChangedEventHandler _
                    Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="handler">Handler for property changes</param>
    Public Sub New(handler As PropertyChangedEventHandler)
        ' The handler receives every InfoText change, including the errors set during
        ' InitModuleLocator.
        AddHandler PropertyChanged, handler
    End Sub

    ''' <summary>
    ''' Initialize the Module Locator.
    ''' </summary>
    Public Sub InitModuleLocator()
        ' Only a missing driver DLL is caught; it surfaces on the first call into the driver.
        Try
            'Open GALLETEC driver
            _galletecOpenError = OpenGalletecDriver()

            ' If galletecOpen fails, the list is never created and DigitalModules stays Nothing, while
            ' InfoText holds the galletecOpen error.
            If _galletecOpenError = GalletecErrors.GALLETEC_ERROR_NONE Then
                ' Create a module list for digital modules
                _digitalModules = New List(Of DigitalModule)()

                'Create a list of module types...
                Dim moduleTypes As List(Of UInteger) _
                    = InitModuleTypesToFind()

                'Find available modules
                FindGalletecModules(moduleTypes)

                ' This message replaces any error text left by a failing board or module. When
                ' modules were found, such error text remains.
                If _digitalModules.Count = 0 Then
                    ' No clock controlled DO or DIO modules found
                    InfoText = "No DI or DIO modules found."
                End If
            End If
        Catch dllNotFoundException As DllNotFoundException
            InfoText = "The device driver is not properly installed." & System.Environment.NewLine &
                        dllNotFoundException.Message
        End Try
    End Sub

    ''' <summary>
    ''' Open GALLETEC Driver.
    ''' </summary>
    ''' <remarks>GalletecErrors.GALLETEC_ERROR_NONE means successful.</remarks>
    Private Function OpenGalletecDriver() As UInteger
        ' The result is kept in _galletecOpenError so that CloseGalletecDriver calls galletecClose only after a
        ' successful open.
        Dim rc As UInteger = GalletecDriver.galletecOpen()

        'Check for error
        If rc <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecOpen", rc)
        End If

        Return rc
    End Function

    ''' <summary>
    ''' Initialize the number of module types to find.
    ''' </summary>
    ''' <returns>A list</returns>
    Private Function InitModuleTypesToFind() As List(Of UInteger)
        ' Add DO and DIO to list
        Return New List(Of UInteger) From {
            GalletecConstants.GALLETEC_MODULE_TYPE_DO,
            GalletecConstants.GALLETEC_MODULE_TYPE_DIO
        }
    End Function

    ''' <summary>
    ''' Search GALLETEC modules in boards.
    ''' </summary>
    ''' <param name="moduleTypes">Number of module types to find</param>
    Private Sub FindGalletecModules(moduleTypes As List(Of UInteger))
        ' Boards are indexed 0 to count - 1. A failed count query yields 0, and the loop is
        ' skipped.
        Dim numberBoards As UInteger = GetNumberOfBoards()
        Dim boardIndex As UInteger = 0
        While boardIndex < numberBoards
            Dim numberOfModules As UInteger
            Dim rc As UInteger = GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)

            ' A failing board is recorded in InfoText and skipped, and the search goes on with the
            ' next board.
            If rc <> GalletecErrors.GALLETEC_ERROR_NONE Then
                SetFunctionErrorInfo("galletecGetNumberOfModules", rc)
                boardIndex += 1
            Else
                GetModuleTypes(boardIndex, numberOfModules, moduleTypes)
                boardIndex += 1
            End If
        End While
    End Sub

    ''' <summary>
    ''' Get number of boards.
    ''' </summary>
    ''' <returns>Number of boards</returns>
    Private Function GetNumberOfBoards() As UInteger
        Dim numberOfBoards As UInteger
        Dim rc As UInteger = GalletecDriver.galletecGetNumberOfBoards(numberOfBoards)

        If rc <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", rc)
            Return 0
        End If

        Return numberOfBoards
    End Function

    ''' <summary>
    ''' Gets the module types.
    ''' </summary>
    ''' <param name="boardIndex">The index for the board</param>
    ''' <param name="numberOfModules">The number of modules in the board</param>
    ''' <param name="moduleTypes">A list of module types</param>
    ''' <returns>GALLETEC_ERROR_NONE on success or any other value on error</returns>
    Private Function GetModuleTypes(boardIndex As UInteger, numberOfModules As UInteger, moduleTypes As List(Of UInteger)) As UInteger
        Dim rc As UInteger = 0

        Dim moduleIdx As UInteger = 0
        While moduleIdx < numberOfModules
            Dim moduleType As UInteger
            rc = GalletecDriver.galletecGetModuleType(boardIndex, moduleIdx, moduleType)

            If rc <> GalletecErrors.GALLETEC_ERROR_NONE Then
                SetFunctionErrorInfo("galletecGetModuleType", rc)
                moduleIdx += 1
            Else
                ' Only types from InitModuleTypesToFind are queried further; other types are
                ' passed over without any message.
                If moduleTypes.Contains(moduleType) Then
                    GetModuleInfo(boardIndex, moduleIdx, moduleType)
                End If
                moduleIdx += 1
            End If
        End While

        ' Only the result for the last module is returned, or 0 when the board has no modules.
        Return rc
    End Function

    ''' <summary>
    ''' Gets the module info.
    ''' </summary>
    ''' <param name="boardIndex">Index of board</param>
    ''' <param name="moduleIdx">Index of module</param>
    ''' <param name="moduleType">The module type of the module</param>
    ''' <returns>GALLETEC_ERROR_NONE on success or any other value on error</returns>
    Private Function GetModuleInfo(ByVal boardIndex As UInteger, ByVal moduleIdx As UInteger, ByVal moduleType As UInteger) As UInteger
        Dim rc As UInteger = 0

        ' Types other than DO and DIO return 0 without a driver call.
        If moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_DO Then
            rc = GetDoModuleInfo(boardIndex, moduleIdx)
        ElseIf moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_DIO Then
            rc = GetDioModuleInfo(boardIndex, moduleIdx)
        End If

        Return rc
    End Function

    ''' <summary>
    ''' Gets the DO module info.
    ''' </summary>
    ''' <param name="boardIndex">Index of board</param>
    ''' <param name="moduleIndex">Index of module</param>
    ''' <returns>GALLETEC_ERROR_NONE on success or any other value on error</returns>
    Private Function GetDoModuleInfo(boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        ' Allocate memory for module info and store struct there
        Dim generalModuleInfo As New GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID)
        Dim doModuleInfo As New GalletecDriver.ADQDOModuleInfo(GalletecDriver.ADQDOModuleInfo_ID)
        ' The driver writes into an unmanaged buffer of doModuleInfo.Size bytes, so the structure
        ' is copied there first and read back afterwards.
        Dim ptr As IntPtr = Marshal.AllocHGlobal(CInt(doModuleInfo.Size))
        ' False because the memory is freshly allocated and holds no earlier structure to release.
        Marshal.StructureToPtr(doModuleInfo, ptr, False)

        Dim infoSize As UInteger

        Dim rc As UInteger = GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex,
                                                        generalModuleInfo,
                                                        doModuleInfo.Size, ptr,
                                                        infoSize)

        ' Go to value
        doModuleInfo = CType(Marshal.PtrToStructure(ptr, GetType(GalletecDriver.ADQDOModuleInfo)),
                             GalletecDriver.ADQDOModuleInfo)

        ' Release allocated memory
        Marshal.FreeHGlobal(ptr)

        ' The buffer was already read back and freed, so returning here leaks nothing.
        If rc <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecGetModuleInfo", rc)
            Return rc
        End If

        ' Only modules driven by a software or hardware clock are added.
        If IsClockControlledModule(generalModuleInfo.ClockType) Then
            Dim boardName As String = GetBoardName(boardIndex)

            ' Create a new module object
            Dim doModule As DigitalModule = New DigitalModule(
                boardName,
                boardIndex,
                moduleIndex,
                generalModuleInfo,
                doModuleInfo.PortWidthBits
            )

            ' Add module to list
            _digitalModules.Add(doModule)
        End If

        Return rc
    End Function

    ''' <summary>
    ''' Gets the DIO module info.
    ''' </summary>
    ''' <param name="boardIndex">Index of board</param>
    ''' <param name="moduleIndex">Index of module</param>
    ''' <returns>GALLETEC_ERROR_NONE on success or any other value on error</returns>
    Private Function GetDioModuleInfo(boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        ' Allocate memory for module info and store struct there
        Dim generalModuleInfo As GalletecDriver.GALLETECGeneralModuleInfo _
            = New GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID)

        Dim dioModuleInfo As New GalletecDriver.ADQDIOModuleInfo(GalletecDriver.ADQDIOModuleInfo_ID)

        ' Same buffer handling as in GetDoModuleInfo, sized for the DIO structure.
        Dim ptr As IntPtr = Marshal.AllocHGlobal(CInt(dioModuleInfo.Size))
        Marshal.StructureToPtr(dioModuleInfo, ptr, False)

        Dim infoSize As UInteger

        Dim rc As UInteger = GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex,
                                                        generalModuleInfo,
                                                        dioModuleInfo.Size, ptr,
                                                        infoSize)

        ' Go to value
        dioModuleInfo = CType(Marshal.PtrToStructure(ptr, GetType(GalletecDriver.ADQDIOModuleInfo)),
                              GalletecDriver.ADQDIOModuleInfo)

        ' Release allocated memory
        Marshal.FreeHGlobal(ptr)

        ' The buffer is already freed, so this return leaks nothing.
        If rc <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecGetModuleInfo", rc)
            Return rc
        End If

        If IsClockControlledModule(generalModuleInfo.ClockType) Then
            Dim boardName As String = GetBoardName(boardIndex)

            ' Create a new module object
            Dim dioModule As DigitalModule = New DigitalModule(
                    boardName,
                    boardIndex,
                    moduleIndex,
                    generalModuleInfo,
                    dioModuleInfo.PortWidthBits)

            ' Add module to list
            _digitalModules.Add(dioModule)
        End If

        Return rc
    End Function

    ''' <summary>
    ''' Determine if module type is clock controlled module
    ''' </summary>
    ''' <param name="clockType">Type of clock: hardware or software</param>
    ''' <remarks>True for a clock controlled module, false else</remarks>
    Private Function IsClockControlledModule(ByVal clockType As UInteger) As Boolean
        ' GALLETEC_CLOCK_TYPE_NONE and any unknown value count as not clock controlled.
        Return (clockType = GalletecConstants.GALLETEC_CLOCK_TYPE_HARDWARE _
                    OrElse clockType = GalletecConstants.GALLETEC_CLOCK_TYPE_SOFTWARE)
    End Function

    ''' <summary>
    ''' Gets the board name.
    ''' </summary>
    ''' <param name="boardIndex">The board index</param>
    ''' <returns>The board name as long as galletecGetBoardInfo() call returns GALLETEC_ERROR_NONE,
    ''' else string.Empty</returns>
    Private Function GetBoardName(boardIndex As UInteger) As String
        ' Stays empty when galletecGetBoardInfo fails; the module is still listed, under an empty name.
        Dim boardName As String = String.Empty
        Dim boardInfo As New GalletecDriver.GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID)
        Dim rc As UInteger = GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
        If rc = GalletecErrors.GALLETEC_ERROR_NONE Then
            boardName = boardInfo.BoardName
        Else
            SetFunctionErrorInfo("galletecGetBoardInfo", rc)
        End If

        Return boardName
    End Function

    Private _digitalModules As List(Of DigitalModule)
    ''' <summary>
    ''' A list of available digital modules.
    ''' </summary>
    Public ReadOnly Property DigitalModules As List(Of DigitalModule)
        Get
            ' Nothing until InitModuleLocator opens the driver. It returns the live list, so
            ' callers see and can change the same instance.
            Return _digitalModules
        End Get
    End Property

    ''' <summary>
    ''' Close GALLETEC driver.
    ''' </summary>
    Private Sub CloseGalletecDriver()
        ' Resetting to NotOpen turns a second call into a no-op, so galletecClose runs at most once per
        ' successful open.
        If _galletecOpenError = GalletecErrors.GALLETEC_ERROR_NONE Then
            GalletecDriver.galletecClose()
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

    ''' <summary>
    ''' Sets the error information for a failing function of the GALLETEC driver.
    ''' </summary>
    ''' <param name="functionName">The name of the function</param>
    ''' <param name="galletecError">The return value of the function</param>
    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        ' Each failure overwrites the previous text, so only the latest error is shown.
        Me.InfoText = GalletecCommon.GetFunctionErrorText(functionName, galletecError)
    End Sub

    Private _infoText As String = String.Empty
    ''' <summary>
    ''' Information about the module search status displayed in the GUI.
    ''' </summary>
    Public Property InfoText As String
        Get
            Return _infoText
        End Get
        Set(value As String)
            _infoText = value
            ' Raised on every set, even when the value is unchanged.
            NotifyPropertyChanged("InfoText")
        End Set
    End Property

    ''' --------------------------------------------------------------------------------------
    ''' <summary>
    ''' Takes care of property change events.</summary>
    ''' --------------------------------------------------------------------------------------
    Public Sub NotifyPropertyChanged(propertyName As String)
        ' With no handler attached, RaiseEvent does nothing.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Sub Dispose()
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Detaches from the device. 
    ''' Dispose(bool disposing) executes in two distinct scenarios. 
    ''' If disposing equals true, the method has been called directly or indirectly by a users code. 
    ''' Managed and unmanaged resources can be disposed. 
    ''' If disposing equals false, the method has been called by the runtime from inside the finalizer and you should not reference other objects. 
    ''' Only unmanaged resources can be disposed. 
    ''' </summary>
    ''' <param name="disposing">if disposing, method is called thru 'Dispose' subroutine, else it is called automatically thru the runtime and only unmanaged resources are disposed</param>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag is set before closing, so repeated calls do nothing. The driver is closed
        ' whether disposing is True or False.
        If Not Me._disposed Then
            Me._disposed = True

            ' ALWAYS clean up unmanaged resources
            CloseGalletecDriver()
        End If
    End Sub

End Class
