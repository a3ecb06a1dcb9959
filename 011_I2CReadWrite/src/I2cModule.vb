Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Resources
Imports I2CReadWrite.CYNOTEC.Boards

''' <summary>
''' Represents an I2C module
''' </summary>
''' <remarks>
'''  -  Has ModuleName and Description
'''  - Contains methods for
'''    + Setting the 7-/10-bit slave address
'''    + Reading from the bus
'''    + Writing to the bus
'''    + Composite write/read access to the bus
'''    + Resetting the I2C peripheral and the bus hardware
''' </remarks>
Public Class I2cModule
    Implements INotifyPropertyChanged
    ''' <summary>
    ''' In this class it is raised only for ModuleInfoText; BytesRead changes without a
    ''' notification.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region "I2C module properties"
    'Private fields
    Private _BoardIndex As UInt32
    Private _ModuleIndex As UInt32
    Private _ModuleName As String
    Private _Description As String
    Private _bytesRead As Byte()

    'A new instance of the class must be constructed with this constructor
    Public Sub New(ByVal boardName As String, ByVal boardIndex As UInt32, ByVal moduleIndex As UInt32, ByRef moduleInfo As GalletecDriver.GALLETECGeneralModuleInfo, ByRef i2cModuleInfo As GalletecDriver.ADQI2CModuleInfo)
        _BoardIndex = boardIndex
        _ModuleIndex = moduleIndex
        ' GetModuleName reads Me.BoardIndex and Me.ModuleIndex, so both fields must be assigned
        ' before this line.
        _ModuleName = GetModuleName(boardName)
        _Description = GetDescription(moduleInfo.ModuleDescription, i2cModuleInfo)
    End Sub

    ''' <summary>
    ''' Gets the board index which is an argument to ADQAPI function calls
    ''' </summary>
    Public ReadOnly Property BoardIndex() As UInt32
        Get
            Return _BoardIndex
        End Get
    End Property

    ''' <summary>
    ''' Gets the module index
    ''' </summary>
    Public ReadOnly Property ModuleIndex() As UInt32
        Get
            Return _ModuleIndex
        End Get
    End Property

    ''' <summary>
    ''' Gets the name
    ''' </summary>
    Public ReadOnly Property ModuleName() As String
        Get
            Return _ModuleName
        End Get
    End Property

    ''' <summary>
    ''' Gets the descriptive text for this module.
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Return _Description
        End Get
    End Property

#End Region

#Region "Module functionality"


    ''' <summary>
    ''' Initializes the I2C slave address and the I2C slave addressing scheme
    ''' </summary>
    ''' <param name="address">7 or 10 bits of slave address depending on the I2C addressing scheme</param>
    ''' <returns>True if successful otherwise false</returns>
    ''' <remarks>
    ''' Each slave device takes an assigned address depending on the operation and
    ''' reflected on the SDA titled data bus. When performing a communication
    ''' transaction with an I2C device, set the address of the device you want to
    ''' communicate with.
    ''' 
    ''' Once you set a slave address, it is assumed that you want to perform the write
    ''' and read operations in the address reference frame. After you change the slave
    ''' address, you will not be able to communicate with the previously communicated
    ''' device.
    ''' 
    ''' Before performing any write or read transaction, the slave address MUST be
    ''' set, otherwise write and read transactions will not work. If you do not set a
    ''' slave address an error will occur.
    ''' </remarks>
    Public Function SetSlaveAddress(ByVal address As UInt32) As Boolean
        Dim result As Boolean

        Dim GALLETECError As UInt32 = GalletecDriver.galletecI2CSetSlaveAddress(Me.BoardIndex, Me.ModuleIndex, address)

        ' Any nonzero code counts as failure, a warning or hint included; the text goes to
        ' ModuleInfoText and the caller gets False.
        If GALLETECError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecI2CSetSlaveAddress", GALLETECError)
            result = False
        Else
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads data from one I2C slave device
    ''' </summary>
    ''' <param name="numberOfBytesToRead">Specifies the number of bytes to read. 0xFFFFFFFF is reserved.</param>
    ''' <returns>True if successful otherwise false</returns>
    ''' <remarks>
    ''' The galletecI2CSetSlaveAddress functions must be called prior to calling this.
    ''' Return values are available using the BytesRead property which is filled
    ''' with number of bytes asked for by numberOfBytesToRead. The result can be
    ''' predetermined by taking the maximum size of an I2C read and write
    ''' transaction divided by bytes in value type size. A 7-bit slave address requires 
    ''' 1 byte, 10-bit requires 2.
    ''' If less than specified by numberOfBytesToRead bytes are read within a timeout
    ''' period an error occurs. The hardware limits the size of the data transaction
    ''' to 64 bytes. If more bytes than that is specified the numberOfBytesToRead
    ''' parameter is truncated to 64 bytes. If the function galletecI2CSetSlaveAddress()
    ''' has not been called and set the configuration of the slave address and the I2C
    ''' hardware will transfer data over the bus with unspecified results.
    ''' </remarks>
    Public Function Read(ByVal numberOfBytesToRead As UInt32) As Boolean
        Dim result As Boolean

        ' The buffer is replaced only when the requested size differs, so reads of the same size
        ' reuse one array. It is allocated before the driver call, so after a failed call
        ' BytesRead is not Nothing but its contents were not confirmed.
        If (Me.BytesRead Is Nothing OrElse Me.BytesRead.Length <> numberOfBytesToRead) Then
            ' The VB bound is the last index: a request for 4 gives New Byte(3), four elements.
            Me.BytesRead = New Byte(numberOfBytesToRead - 1) {}
        End If

        Dim bytesReadActual As UInt32 = Nothing
        Dim GALLETECError As UInt32 = GalletecDriver.galletecI2CRead(Me.BoardIndex, Me.ModuleIndex, numberOfBytesToRead, Me.BytesRead, bytesReadActual)

        If GALLETECError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecI2CRead", GALLETECError)
            result = False
        Else
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Contains the data read from the I2C slave after Read or WriteThenRead
    ''' have been successfully called. This collection will grow and shrink as
    ''' data is read or written. Null if as yet no successful read or write has occurred.
    ''' </summary>
    ''' <value></value>
    Public Property BytesRead() As Byte()
        Get
            Return _bytesRead
        End Get
        Private Set(ByVal value As Byte())
            _bytesRead = value
        End Set
    End Property

    ''' <summary>
    ''' Writes data to one I2C slave device
    ''' </summary>
    ''' <param name="bytes">Specifies the number of bytes to write.</param>
    ''' <returns>True if successful otherwise false</returns>
    ''' <remarks>
    ''' The galletecI2CSetSlaveAddress() function must first be called prior to calling
    ''' this function. The lBytes parameter specifies the number of values in the
    ''' byte values to be sent on the wire. A 7-bit slave requires an 8-bit slave
    ''' device address and a 10-bit slave device requires a 16-bit slave device
    ''' address. If more than 64 bytes of information is specified in the bytes
    ''' parameter an error occurs. An I2C device may require a offset information
    ''' for the operation along with device address information. The combination of
    ''' slave device address and any other required information can not exceed 64
    ''' bytes. Contact a supplier, manufacture, or vendor for specific instructions
    ''' on performing read and write transactions with the slave device. The lBytes
    ''' parameter takes a null terminated string of bytes. If 0 bytes or less are
    ''' specified in the lBytes parameter, the function galletecI2CWrite() call completes
    ''' with no result. If the function galletecI2CSetSlaveAddress() has not been called
    ''' and the configuration of the slave address and the I2C hardware will be
    ''' transferred over the bus with unspecified results.
    ''' </remarks>
    Public Function Write(ByVal bytes As Byte()) As Boolean
        Dim result As Boolean

        Dim bytesWritenActual As UInt32 = Nothing
        ' bytes must not be Nothing, because bytes.Length is read before the driver is called. An
        ' array length is never negative, so the conversion to UInt32 cannot fail.
        Dim GALLETECError As UInt32 = GalletecDriver.galletecI2CWrite(Me.BoardIndex, Me.ModuleIndex, CType(bytes.Length, UInt32), bytes, bytesWritenActual)

        If GALLETECError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecI2CWrite", GALLETECError)
            result = False
        Else
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Performs a composite Write/Read to one I2C slave device
    ''' </summary>
    ''' <remarks>
    ''' The galletecI2CSetSlaveAddress function must be called prior to calling this.
    ''' The first phase of the transaction accomplishes a write of lBytes to the I2C
    ''' device specified by the lpBytes parameter. After the data has been
    ''' transferred successfully, the write input value of lWriteSizeActual equals the
    ''' future read output value of lReadSizeActual. The I2C specification calls the
    ''' write then the read a composite write/read transaction. The final second
    ''' phase of the transaction occurs when the function reads lBytesToRead and
    ''' returns the read value in the address specified by the lpBytesRead and should
    ''' equal lReadSizeActual. The composite function accomplishes a write followed by
    ''' a read. This is usually done with the same device in order to accomplish the
    ''' reading from the correct device. The bytesRead parameters must be allocated
    ''' to be the number of desired byte values read. The property BytesRead is filled
    ''' in with the values read from the I2C device. A 7-bit slave address requires 1
    ''' byte and a 10-bit address requires 2 bytes.An important part of the composite
    ''' write/read transaction is not to release the I2C bus between the write and the
    ''' read of the transaction, the transition of the bus between the phases is an
    ''' inherent part of the transaction. Some I2C devices do not agree with the
    ''' concept of sending a stop condition between write and the read.
    ''' </remarks>
    Public Function WriteThenRead(ByVal bytes As Byte(), ByVal numberOfBytesToRead As UInt32) As Boolean
        Dim result As Boolean

        ' Same rule as in Read: the array is replaced only when the size changes, and it is
        ' allocated before the call.
        If (Me.BytesRead Is Nothing OrElse Me.BytesRead.Length <> numberOfBytesToRead) Then
            Me.BytesRead = New Byte(numberOfBytesToRead - 1) {}
        End If

        Dim bytesWritenActual As UInt32 = Nothing
        Dim bytesReadActual As UInt32 = Nothing
        ' bytes must not be Nothing, as in Write.
        Dim GALLETECError As UInt32 = GalletecDriver.galletecI2CWriteThenRead(Me.BoardIndex, Me.ModuleIndex, CType(bytes.Length, UInt32), bytes, bytesWritenActual, numberOfBytesToRead, Me.BytesRead, bytesReadActual)

        If GALLETECError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecI2CWriteThenRead", GALLETECError)
            result = False
        Else
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Resets the communication interface
    ''' </summary>
    ''' <returns>True if successful otherwise false</returns>
    ''' <remarks>
    ''' There may be times when the I2C device needs to be reset. This function will
    ''' reset the lockup of the device interface or slave devices contention on the
    ''' I2C bus. A change in the limits for the 64 byte size of the bytes parameter
    ''' may cause a lockup on the bus. This function resets the I2C hardware on the
    ''' I2C peripheral hardware to a non faulted state in case an error
    ''' occurs. The user still needs to call galletecI2CSetSlaveAddress in order to reset
    ''' the 7bit or 10bit address. This is done to clean up contention on the I2C
    ''' bus caused by faulty I2C device.
    ''' </remarks>
    Public Function ResetModule() As Boolean
        Dim result As Boolean

        Dim GALLETECError As UInt32 = GalletecDriver.galletecResetModule(Me.BoardIndex, Me.ModuleIndex)

        If GALLETECError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecResetModule", GALLETECError)
            result = False
        Else
            result = True
        End If

        Return result
    End Function

#End Region

#Region "Local methods"

    'Constucts the name of this module
    Private Function GetModuleName(ByVal boardName As String) As String
        Dim modelName As String = GalletecCommon.GetModelName(boardName)

        ' With model name "ADQx" on board 0, module 2, this gives "ADQx, Board 0, Module 2". When
        ' the board name could not be read, the model part is empty and the name starts with the
        ' comma.
        Return modelName & String.Format(", Board {0}, Module {1}", Me.BoardIndex, Me.ModuleIndex)
    End Function

    'Constucts the description text of this module
    Private Function GetDescription(ByVal moduleDescription As String, ByRef i2cModuleInfo As GalletecDriver.ADQI2CModuleInfo) As String
        Return moduleDescription & Environment.NewLine & "- Speed bits per second: " & i2cModuleInfo.SpeedBitsPerSecond.ToString() & Environment.NewLine & "- Supports 7-Bit addresses: " & i2cModuleInfo.Supports7BitAddresses.ToString() & Environment.NewLine & "- Supports 10-Bit addresses: " & i2cModuleInfo.Supports10BitAddresses.ToString()
    End Function

    'Sets the error info TEXT
    Private Sub SetFunctionErrorInfo(ByVal functionName As String, ByVal galletecError As UInt32)
        ' {1:X} writes uppercase hex without leading zeros, so error 14 shows as &HE.
        ModuleInfoText = String.Format("Function {0} returned error number: &H{1:X}", functionName, galletecError)
    End Sub

#End Region

#Region "Info text property"
    'Private fields
    Private _moduleInfoText As String = String.Empty

    ''' <summary>
    ''' Gets or sets the info text property.
    ''' </summary>
    Public Property ModuleInfoText() As String
        Get
            Return _moduleInfoText
        End Get
        Set(ByVal value As String)
            _moduleInfoText = value
            ' Raised on every set, even when the text is unchanged.
            NotifyPropertyChanged("ModuleInfoText")
        End Set
    End Property

    Protected Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region

End Class

''' <summary>
'''  Opens the GalleTecDaq driver.
'''  Uses properties to represent the functionality.
'''  Searches for I2C modules
''' </summary>
Public Class ModuleLocator
    Implements IDisposable
    Implements INotifyPropertyChanged

    Public Sub New(ByVal handler As PropertyChangedEventHandler)
        ' Subscribing here, before InitModuleLocator runs, lets the handler see the InfoText
        ' messages set while the driver opens and the modules are searched.
        AddHandler PropertyChanged, handler
    End Sub

#Region "Private fields"

    Private _disposed As Boolean = False
    ''' <summary>
    ''' Starting at the nonzero NotOpen value means CloseGalletecDriver calls galletecClose only after galletecOpen
    ''' has returned 0.
    ''' </summary>
    Private _galletecOpenError As UInt32 = GalletecCommon.NotOpen
    ''' <summary>
    ''' Being Private, the event is reachable from outside only through the handler given to the
    ''' constructor or through the INotifyPropertyChanged interface.
    ''' </summary>
    Private Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
#End Region

    ''' <summary>
    ''' Initializes the ModuleLocator class. Locates all the attached daq
    ''' boards and fills in the name and description for I2CModules. Intended
    ''' to be called once per application.
    ''' </summary>
    Public Sub InitModuleLocator()

        ' Only DllNotFoundException, thrown when a driver call cannot load its native library, is
        ' caught here; other exceptions reach the caller. Found modules are appended and the list
        ' is never cleared, so a second call would add them again.
        Try
            _galletecOpenError = OpenGalletecDriver()

            If _galletecOpenError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                ' OpenGalletecDriver has already put the error text in InfoText.
                Return
            End If

            ' find the attached I2C modules.
            FindI2CModules()

            ' InfoText holds only the latest message, so this text replaces any error set during
            ' the search.
            If I2cModules.Count = 0 Then
                InfoText = "No I2C modules found."
            End If

        Catch ex As DllNotFoundException
            InfoText = "The device driver is not properly installed." & Environment.NewLine & ex.Message
        End Try

    End Sub

    'Opens the GalleTecDaq subsystem
    Private Function OpenGalletecDriver() As UInt32
        Dim galletecError As UInt32 = GalletecDriver.galletecOpen()

        If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecOpen", galletecError)
        End If

        Return galletecError
    End Function

    'Locates the I2C modules attached to the computer.
    Private Sub FindI2CModules()
        ' GetNumberOfBoards returns 0 on failure, so the loop below then does not run.
        Dim numberOfBoards As UInt32 = GetNumberOfBoards()

        Dim boardIndex As UInt32 = 0
        While boardIndex < numberOfBoards
            Dim numberOfModules As UInt32
            Dim result As UInt32 = GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)

            ' A board whose module count cannot be read is skipped, and the search goes on with
            ' the next board.
            If result <> GalletecErrors.GALLETEC_ERROR_NONE Then
                SetFunctionErrorInfo("galletecGetNumberOfModules", result)
            Else
                GetModuleTypes(boardIndex, numberOfModules)
            End If
            boardIndex += 1
        End While
    End Sub

    'Gets the module types and fills in name and description
    Private Function GetModuleTypes(ByVal boardIndex As UInt32, ByVal numberOfModules As UInt32) As UInt32
        Dim galletecError As UInt32 = 0
        Dim moduleIndex As UInt32 = 0

        While moduleIndex < numberOfModules
            ' ADQAPI Call
            Dim moduleType As UInt32
            galletecError = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)
            ' A failed type query skips only this module.
            If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
                SetFunctionErrorInfo("galletecGetModuleType", galletecError)
            Else
                ' check if it's a I2C module
                If moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_I2C Then
                    GetI2CModuleInfo(boardIndex, moduleIndex)
                End If
            End If

            moduleIndex += 1
        End While
        ' Only the code of the last module is returned, so an earlier error is lost when a later
        ' module succeeds; FindI2CModules ignores the value.
        Return galletecError
    End Function

    'Gets the module info for the I2C module and fills in name and description
    Private Function GetI2CModuleInfo(ByVal boardIndex As UInt32, ByVal moduleIndex As UInt32) As UInt32
        ' All modules
        Dim moduleInfo As GalletecDriver.GALLETECGeneralModuleInfo = New GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID)
        Dim i2cModuleInfo As GalletecDriver.ADQI2CModuleInfo = New GalletecDriver.ADQI2CModuleInfo(GalletecDriver.ADQI2CModuleInfo_ID)

        Dim ptr As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(CInt(i2cModuleInfo.Size))
        ' False for fDeleteOld, since the block is fresh from AllocHGlobal and holds no earlier
        ' structure to free.
        Runtime.InteropServices.Marshal.StructureToPtr(i2cModuleInfo, ptr, False)

        ' First ADQAPI Call
        Dim galletecError As UInt32 = GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, moduleInfo, i2cModuleInfo.Size, ptr, Nothing)

        ' The result is read back from ptr into the structure, and this must come before
        ' FreeHGlobal, after which the block may not be read. The copy is made even when the call
        ' failed, but then it is dropped and no module is added.
        i2cModuleInfo = CType(Runtime.InteropServices.Marshal.PtrToStructure(ptr, GetType(GalletecDriver.ADQI2CModuleInfo)), GalletecDriver.ADQI2CModuleInfo)
        Runtime.InteropServices.Marshal.FreeHGlobal(ptr)

        If galletecError <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecGetModuleInfo", galletecError)
            Return galletecError
        End If

        ' second function call to gather module info.
        Dim boardName As String = GetBoardName(boardIndex)
        Dim foundModule As I2cModule = New I2cModule(boardName, boardIndex, moduleIndex, moduleInfo, i2cModuleInfo)
        Me.I2cModules.Add(foundModule)
        Return galletecError
    End Function

    ''' <summary>
    ''' Contains all the I2C modules
    ''' </summary>
    Public ReadOnly Property I2cModules As List(Of I2cModule)
        Get
            Return _I2cModules
        End Get
    End Property

    Private _I2cModules As List(Of I2cModule) = New List(Of I2cModule)()

    'Returns the number of boards attached to this computer.
    Private Function GetNumberOfBoards() As UInt32
        Dim boardCount As UInt32 = Nothing
        Dim result As UInt32 = GalletecDriver.galletecGetNumberOfBoards(boardCount)

        If result <> GalletecErrors.GALLETEC_ERROR_NONE Then
            SetFunctionErrorInfo("galletecGetNumberOfBoards", result)
            ' With 0, FindI2CModules runs no iterations, and the error stays in InfoText.
            Return 0
        End If
        Return boardCount
    End Function

    'Returns the board name
    Private Function GetBoardName(ByVal boardIndex As UInt32) As String
        Dim result As String = String.Empty

        Dim boardInfo As GalletecDriver.GALLETECBoardInfo = New GalletecDriver.GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID)

        Dim galletecError = GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)

        ' On failure the error is reported and the name stays String.Empty, and GetModelName then
        ' returns an empty model name.
        If galletecError = GalletecErrors.GALLETEC_ERROR_NONE Then
            result = boardInfo.BoardName
        Else
            SetFunctionErrorInfo("galletecGetBoardInfo", galletecError)
        End If

        Return result
    End Function

    'Closes the GALLETEC driver
    Private Sub CloseGalletecDriver()
        ' Calls galletecClose only when the open succeeded; resetting to NotOpen makes a second call do
        ' nothing.
        If _galletecOpenError = GalletecErrors.GALLETEC_ERROR_NONE Then
            GalletecDriver.galletecClose()
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

#Region "InfoText property to get messages about this class to visualizers"

    'Sets the info text about the modules locator.
    Private Sub SetFunctionErrorInfo(ByVal functionName As String, ByVal galletecError As UInt32)
        InfoText = String.Format("API-function {0} returned Error number: &H{1:X}", functionName, galletecError)
    End Sub

    ''' <summary>
    ''' Gets or sets the info text property. Information about this class
    ''' is communicated via these strings.
    ''' </summary>
    Public Property InfoText As String
        Get
            Return _infoText
        End Get
        Set(value As String)
            _infoText = value
            NotifyPropertyChanged("InfoText")
        End Set
    End Property

    Private _infoText As String = String.Empty

    Public Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region

#Region "IDisposable implementation"

    ''' <summary>
    ''' Disposes the state of this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' This class has no finalizer, so the driver is closed only when Dispose is called.
        Dispose(True)
    End Sub

    ''' <summary>
    ''' The Dispose that does the work
    ''' </summary>
    ''' <param name="disposing"></param>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If (Not Me._disposed) Then
            Me._disposed = True
            CloseGalletecDriver()
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Representing names and messages messages to front end
''' </summary>
''' <remarks>Used by ModuleLocator and I2cModule</remarks>
Public Class GalletecCommon
    ''' <summary>
    ''' &amp;H80000005 is GALLETEC_ERROR_TYPE_FATAL Or GALLETEC_ERROR_NOT_OPEN; being nonzero, it fails every
    ''' check for an open result of 0.
    ''' </summary>
    Public Shared ReadOnly NotOpen As UInt32 = &H80000005UI
    Public Shared ReadOnly MaxBytesReadWrite As UInt32 = &H10UI

    'Takes a board name and extracts out the model name
    Public Shared Function GetModelName(ByVal boardName As String) As String
        ' Without "GALLETEC" in the name, the cut starts at 0 and takes the first word. The cut ends at
        ' the first space after the start, or at the end of the string. "Card ADQx PCI" gives
        ' "ADQx", and an empty name gives an empty result. boardName must not be Nothing.
        Dim startIndex As Integer = boardName.IndexOf("GALLETEC")

        If startIndex < 0 Then
            startIndex = 0
        End If

        Dim endIndex As Integer = boardName.IndexOf(" ", startIndex)

        If endIndex < 0 Then
            endIndex = boardName.Length
        End If

        Return boardName.Substring(startIndex, endIndex - startIndex)
    End Function
End Class
