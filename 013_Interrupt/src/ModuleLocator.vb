Imports Interrupt.CYNOTEC.Boards.GalletecConstants
Imports Interrupt.CYNOTEC.Boards.GalletecErrors
Imports Interrupt.CYNOTEC.Boards.GalletecDriver
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Opens the driver, walks every board and module, and collects modules that can raise
''' interrupts into IrqModules. Driver failures show up only as InfoText, which keeps just the
''' latest message.
''' </summary>
Public Class ModuleLocator
    Implements IDisposable
    Implements INotifyPropertyChanged

    Private _disposed As Boolean = False
    ''' <summary>
    ''' Holds the galletecOpen result. CloseGalletecDriver calls galletecClose only while this is zero.
    ''' </summary>
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen

    Private Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The handler is registered before InitModuleLocator runs, so status text set during the
    ''' scan reaches it. The event is private, so any other subscriber must go through
    ''' INotifyPropertyChanged.
    ''' </summary>
    Public Sub New(handler As PropertyChangedEventHandler)
        AddHandler PropertyChanged, handler
    End Sub

    Public Sub InitModuleLocator()

        ' Only a missing native library is caught, and its message replaces whatever InfoText
        ' held. Any other exception reaches the caller.
        Try

            'Initialize the CYNOTEC device driver.
            _galletecOpenError = OpenGalletecDriver()

            'If the CYNOTEC device driver is OK, locate the IRQ modules.
            If _galletecOpenError Then
                ' Any nonzero code is a failure. OpenGalletecDriver has already set its text, and
                ' no scan runs.
                Exit Sub
            End If

            'Search for existing IRQ modules.
            FindGalletecModules()
        Catch ex As DllNotFoundException
            InfoText = "The device driver is not properly installed." & Environment.NewLine & ex.Message
        End Try
    End Sub

    Private Function OpenGalletecDriver() As UInteger
        Dim galletecError As UInteger

        'Initialize the API-system and scan for devices.
        galletecError = galletecOpen()

        'If an error occurs, set the error text accordingly.
        If galletecError Then
            SetFunctionErrorInfo("galletecOpen", galletecError)
        End If

        ' The raw driver code is returned, and zero means the driver is open.
        Return galletecError
    End Function

    ''' <summary>
    ''' A board error skips only that board. The result of GetIrqModules is ignored, so one
    ''' failing board does not stop the next. IrqModules is never cleared, so calling this again
    ''' appends the same modules a second time.
    ''' </summary>
    Public Sub FindGalletecModules()
        Dim galletecError As UInteger
        ' This is zero when the count query fails, so the loop does not run.
        Dim numberOfBoards As UInteger = GetNumberOfBoards()
        Dim boardIndex As UInteger = 0
        Dim numberOfModules As UInteger
        Dim boardName As String
        While boardIndex < numberOfBoards
            'Get the number of modules.
            galletecError = galletecGetNumberOfModules(boardIndex, numberOfModules)
            'If an error occurs, set the error text accordingly.
            If galletecError Then
                SetFunctionErrorInfo("galletecGetNumberOfModules", galletecError)
                ' The index must advance before Continue While, or the same board would be
                ' retried forever.
                boardIndex += 1UI
                Continue While
            End If
            ' The name is empty when galletecGetBoardInfo fails, and the modules are still recorded
            ' under it.
            boardName = GetBoardName(boardIndex)

            'Get all IRQ modules on this board
            GetIrqModules(boardName, boardIndex, numberOfModules)
            boardIndex += 1
        End While
    End Sub

    ''' <summary>
    ''' Scans one board. A failed type query skips just that module, while an info or IRQ
    ''' failure stops this board and is returned. AO, I2C, PWM, FIN and I2SO modules are never
    ''' queried and leave gmError at the zero from the type query.
    ''' </summary>
    Private Function GetIrqModules(boardName As String, boardIndex As UInteger, numberOfModules As UInteger) As UInteger
        Dim gmError As UInteger = 0          'Error from GALLETEC API
        Dim moduleIndex As UInteger = 0
        Dim moduleType As UInteger

        While moduleIndex < numberOfModules

            'Get the module type.
            gmError = galletecGetModuleType(boardIndex, moduleIndex, moduleType)

            'If an error occurs, set the error text accordingly.
            If gmError Then
                'Display the error message.
                SetFunctionErrorInfo("galletecGetModuleType", gmError)
                ' The index advances before Continue While, for the same reason as the board
                ' loop.
                moduleIndex += 1UI
                Continue While
            End If

            'Check that the module is an IRQ module.
            Select Case moduleType
                Case GALLETEC_MODULE_TYPE_DI
                    gmError = GetDIModuleInfo(boardName, boardIndex, moduleIndex)
                Case GALLETEC_MODULE_TYPE_DIO
                    gmError = GetDIOModuleInfo(boardName, boardIndex, moduleIndex)
                Case GALLETEC_MODULE_TYPE_DO
                    gmError = GetDOModuleInfo(boardName, boardIndex, moduleIndex)
                Case GALLETEC_MODULE_TYPE_EXTINT
                    gmError = GetExtIntModuleInfo(boardName, boardIndex, moduleIndex)
                Case GALLETEC_MODULE_TYPE_CNTR
                    gmError = GetCounterModuleInfo(boardName, boardIndex, moduleIndex)
                Case GALLETEC_MODULE_TYPE_AI
                    gmError = GetAIModuleInfo(boardName, boardIndex, moduleIndex)
            End Select
            If gmError Then
                Exit While
            End If

            moduleIndex += 1UI
        End While

        Return gmError
    End Function

    Private Function GetDIModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        Dim gmiError As UInteger = 0
        Dim numberOfBytes As UInteger
        Dim generalInfo As GALLETECGeneralModuleInfo = New GALLETECGeneralModuleInfo(GALLETECGeneralModuleInfo_ID)
        Dim subModuleInfo As ADQDIModuleInfo = New ADQDIModuleInfo(ADQDIModuleInfo_ID)
        ' The buffer size and the size passed to the driver are both subModuleInfo.Size, so
        ' the two stay equal.
        Dim moduleInfoPtr As IntPtr = Marshal.AllocHGlobal(CInt(subModuleInfo.Size))

        ' Copies the constructor-set fields into the buffer so the driver receives them. False
        ' is passed because a fresh AllocHGlobal block holds no earlier structure to release.
        Marshal.StructureToPtr(subModuleInfo, moduleInfoPtr, False)

        '***Call GALLETEC function***
        gmiError = galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, subModuleInfo.Size, moduleInfoPtr, numberOfBytes)
        ' Read back before the error check, because the buffer is released on the next line
        ' either way.
        subModuleInfo = Marshal.PtrToStructure(moduleInfoPtr, GetType(ADQDIModuleInfo))

        ' Freed before any return; a return placed above this line would skip the release.
        Marshal.FreeHGlobal(moduleInfoPtr)

        If gmiError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", gmiError)
            Return gmiError
        End If

        'Get the IRQ info.
        If generalInfo.IsIRQSource Then
            ' DI, DIO and DO modules record their port width, while the other types record 0.
            gmiError = GetIrqInfo(boardName, boardIndex, moduleIndex, generalInfo, subModuleInfo.PortWidthBits)
        End If

        Return gmiError
    End Function

    Private Function GetDIOModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        Dim gmiError As UInteger = 0
        Dim numberOfBytes As UInteger
        Dim generalInfo As GALLETECGeneralModuleInfo = New GALLETECGeneralModuleInfo(GALLETECGeneralModuleInfo_ID)
        Dim subModuleInfo As ADQDIOModuleInfo = New ADQDIOModuleInfo(ADQDIOModuleInfo_ID)
        Dim moduleInfoPtr As IntPtr = Marshal.AllocHGlobal(CInt(subModuleInfo.Size))

        Marshal.StructureToPtr(subModuleInfo, moduleInfoPtr, False)

        '***Call GALLETEC function***
        gmiError = galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, subModuleInfo.Size, moduleInfoPtr, numberOfBytes)
        subModuleInfo = Marshal.PtrToStructure(moduleInfoPtr, GetType(ADQDIOModuleInfo))

        Marshal.FreeHGlobal(moduleInfoPtr)

        If gmiError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", gmiError)
            Return gmiError
        End If

        'Get the IRQ info.
        If generalInfo.IsIRQSource Then
            gmiError = GetIrqInfo(boardName, boardIndex, moduleIndex, generalInfo, subModuleInfo.PortWidthBits)
        End If

        Return gmiError
    End Function

    Private Function GetDOModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        Dim gmiError As UInteger = 0
        Dim numberOfBytes As UInteger
        Dim generalInfo As GALLETECGeneralModuleInfo = New GALLETECGeneralModuleInfo(GALLETECGeneralModuleInfo_ID)
        Dim subModuleInfo As ADQDOModuleInfo = New ADQDOModuleInfo(ADQDOModuleInfo_ID)
        Dim moduleInfoPtr As IntPtr = Marshal.AllocHGlobal(CInt(subModuleInfo.Size))

        Marshal.StructureToPtr(subModuleInfo, moduleInfoPtr, False)

        '***Call GALLETEC function***
        gmiError = galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, subModuleInfo.Size, moduleInfoPtr, numberOfBytes)
        subModuleInfo = Marshal.PtrToStructure(moduleInfoPtr, GetType(ADQDOModuleInfo))

        Marshal.FreeHGlobal(moduleInfoPtr)

        If gmiError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", gmiError)
            Return gmiError
        End If

        'Get the IRQ info.
        If generalInfo.IsIRQSource Then
            gmiError = GetIrqInfo(boardName, boardIndex, moduleIndex, generalInfo, subModuleInfo.PortWidthBits)
        End If

        Return (gmiError)
    End Function

    Private Function GetExtIntModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        Dim gmiError As UInteger = 0
        Dim numberOfBytes As UInteger
        ' No detail structure is passed (size 0, IntPtr.Zero), so only the general info is
        ' filled in.
        Dim generalInfo As GALLETECGeneralModuleInfo = New GALLETECGeneralModuleInfo(GALLETECGeneralModuleInfo_ID)

        '***Call GALLETEC function***
        'Note: The ADQEXTintInfo structure is omitted.
        gmiError = galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, 0, IntPtr.Zero, numberOfBytes)
        If gmiError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", gmiError)
            Return gmiError
        End If

        'Get the IRQ info.
        If generalInfo.IsIRQSource Then
            gmiError = GetIrqInfo(boardName, boardIndex, moduleIndex, generalInfo, 0)
        End If

        Return gmiError
    End Function

    Private Function GetCounterModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        Dim gmiError As UInteger = 0
        Dim numberOfBytes As UInteger
        ' No detail structure is passed here either, so only the general info is filled in.
        Dim generalInfo As GALLETECGeneralModuleInfo = New GALLETECGeneralModuleInfo(GALLETECGeneralModuleInfo_ID)

        '***Call GALLETEC function***
        'Note: The GALLETECCounterInfo structure is omitted.
        gmiError = galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, 0, IntPtr.Zero, numberOfBytes)
        If gmiError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", gmiError)
            Return gmiError
        End If

        'Get the IRQ info.
        If generalInfo.IsIRQSource Then
            gmiError = GetIrqInfo(boardName, boardIndex, moduleIndex, generalInfo, 0)
        End If

        Return gmiError
    End Function

    Private Function GetAIModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
        Dim gmiError As UInteger = 0
        Dim numberOfBytes As UInteger
        Dim generalInfo As GALLETECGeneralModuleInfo = New GALLETECGeneralModuleInfo(GALLETECGeneralModuleInfo_ID)
        Dim subModuleInfo As ADQAIModuleInfo = New ADQAIModuleInfo(ADQAIModuleInfo_ID)
        Dim moduleInfoPtr As IntPtr = Marshal.AllocHGlobal(CInt(subModuleInfo.Size))

        Marshal.StructureToPtr(subModuleInfo, moduleInfoPtr, False)

        '***Call GALLETEC function***
        gmiError = galletecGetModuleInfo(boardIndex, moduleIndex, generalInfo, subModuleInfo.Size, moduleInfoPtr, numberOfBytes)
        subModuleInfo = Marshal.PtrToStructure(moduleInfoPtr, GetType(ADQAIModuleInfo))

        Marshal.FreeHGlobal(moduleInfoPtr)

        If gmiError Then
            SetFunctionErrorInfo("galletecGetModuleInfo", gmiError)
            Return gmiError
        End If

        'Get the IRQ info.
        If generalInfo.IsIRQSource Then
            ' AI modules record a port width of 0.
            gmiError = GetIrqInfo(boardName, boardIndex, moduleIndex, generalInfo, 0)
        End If

        Return gmiError
    End Function

    ''' <summary>
    ''' A module is added only after galletecGetIRQInfo succeeds. A failing module is reported and
    ''' left out.
    ''' </summary>
    Private Function GetIrqInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, ByRef generalInfo As GALLETECGeneralModuleInfo, portWidthBits As UInteger) As UInteger
        Dim gmiError As UInteger
        Dim irqInfo As ADQIRQInfo = New ADQIRQInfo(ADQIRQInfo_ID)

        'Get the IRQ info of the module specified by the board- and module index.
        gmiError = galletecGetIRQInfo(boardIndex, moduleIndex, irqInfo)

        'If an error occurs, display an error message.
        If gmiError Then
            SetFunctionErrorInfo("galletecGetIRQInfo", gmiError)
            Return gmiError
        End If

        'Construct an IrqModule object and add it to the IrqModules list.
        Dim [module] As IrqModule = New IrqModule(boardName, boardIndex, moduleIndex, generalInfo, irqInfo, portWidthBits)
        ' The only place entries are added to IrqModules.
        IrqModules.Add([module])

        Return gmiError
    End Function

    Private Function GetNumberOfBoards() As UInteger
        Dim gmError As UInteger
        Dim numberOfBoards As UInteger

        gmError = galletecGetNumberOfBoards(numberOfBoards)
        If gmError Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", gmError)
            ' Zero boards is returned for a failed count, and the error text is already set.
            Return (0)
        End If
        Return numberOfBoards
    End Function

    Private Function GetBoardName(boardIndex As UInteger) As String
        Dim boardName As String = String.Empty
        Dim gmError As UInteger
        Dim boardInfo As GALLETECBoardInfo = New GALLETECBoardInfo(GALLETECBoardInfo_ID)

        gmError = galletecGetBoardInfo(boardIndex, boardInfo)
        If gmError = GALLETEC_ERROR_NONE Then
            boardName = boardInfo.BoardName
        Else
            SetFunctionErrorInfo("galletecGetBoardInfo", gmError)
        End If

        Return boardName
    End Function

    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        ' For example, "galletecOpen" with 255 gives "API-function galletecOpen returned Error number:
        ' &HFF". Each call overwrites the previous message.
        InfoText = String.Format("API-function {0} returned Error number: &H{1:X}", functionName, galletecError)
    End Sub

    Private _IrqModules As List(Of IrqModule) = New List(Of IrqModule)
    ''' <summary>
    ''' The list itself is returned, so callers can change its contents directly.
    ''' </summary>
    Public ReadOnly Property IrqModules As List(Of IrqModule)
        Get
            Return _IrqModules
        End Get
    End Property


    Private Sub CloseGalletecDriver()
        'If an error occured when the CYNOTEC driver was opened. Don't try to close it. This would result
        'in yet another error.
        If _galletecOpenError Then
            Return
        End If

        '***Call GALLETEC function***
        galletecClose()
        ' The _disposed flag in Dispose already limits this method to one call.
        _galletecOpenError = GalletecCommon.NotOpen
    End Sub

    Private _infoText As String = String.Empty
    Public Property InfoText() As String
        Get
            Return _infoText
        End Get
        Set(value As String)
            _infoText = value
            ' Raised on every set, even when the text is unchanged.
            NotifyPropertyChanged("InfoText")
        End Set
    End Property


    Public Sub NotifyPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes repeated Dispose calls harmless. With no finalizer, the driver is
        ' closed only through Dispose.
        If Not Me._disposed Then
            'Dispose of any resources allocated by the constructor and free unmanaged resouces.
            Me._disposed = True
            CloseGalletecDriver()
        End If
    End Sub

End Class
