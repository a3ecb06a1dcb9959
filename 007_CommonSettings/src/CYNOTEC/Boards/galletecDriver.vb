' Declares the managed side of galletecDevice.dll: shared P/Invoke entry points, the sequential
' structures they exchange, the callback delegate types, size helpers and numeric constants. The
' entry points cover opening and closing the driver, counting boards and modules, reading board
' and module descriptions, configuring a module, and moving data as single values, whole buffers
' or continuous transfers with callbacks. Each structure that has a constructor begins with Size
' and ID, and the constructor fills Size from Marshal.SizeOf so the byte count the driver receives
' matches the marshaled layout. Continuous transfers and interrupts give native code a function
' pointer built from a managed delegate, so the caller has to hold those delegates for the whole
' time they can be called.
Imports System.Runtime.InteropServices

Namespace CYNOTEC.Boards
''' <summary>
''' Holds only shared declarations for the native galletecDevice.dll. Every call returns a UInteger
''' status code from the driver, and galletecGetInternalError reports the details behind the last
''' failure.
''' </summary>
Public NotInheritable Class GalletecDriver

    ' Functions below retained in the same name and passed values as the original C# DLL.
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecOpen", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecOpen() As UInteger
    End Function

    ''' <summary>
    ''' CharSet.Unicode makes each name or address string go to native code as UTF-16. No element
    ''' count goes with the array, so the array's length reaches the driver only through the array
    ''' itself.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecOpenEx", _
               CharSet:=CharSet.Unicode, _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecOpenEx(nameOrIPAddress As String()) As UInteger
    End Function

    ''' <summary>
    ''' Counterpart to galletecOpen and galletecOpenEx. Delegates handed over by the
    ''' continuous-start calls or galletecEnableIRQ are still held by the caller at this point, and
    ''' releasing them is only sound once nothing can call them any more.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecClose", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecClose() As UInteger
    End Function

    ''' <summary>
    ''' All six outputs are blittable UInteger values passed by reference, so the marshaller passes
    ''' pointers to the caller's own variables and the driver writes into them directly. The status
    ''' this function returns is its own result, separate from the error it reports.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetInternalError", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetInternalError(ByRef component As UInteger,
                                               ByRef file As UInteger,
                                               ByRef lineNumber As UInteger,
                                               ByRef aType As UInteger,
                                               ByRef errorParameter1 As UInteger,
                                               ByRef errorParameter2 As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' systemInfo must be built with GALLETECSystemInfo_ID so that the driver finds a valid Size and ID.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetSystemInfo", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetSystemInfo(ByRef systemInfo As GALLETECSystemInfo) As UInteger
    End Function

    ''' <summary>
    ''' buffer is a blittable Byte array, so it is pinned for the call rather than copied and the
    ''' driver writes into the caller's array in place. bufferSize tells the driver how much room it
    ''' has, so it must not exceed buffer.Length. infoSize reports how many bytes the answer took.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecQuery", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecQuery(boardIndex As UInteger,
                                    moduleIndex As UInteger,
                                    Id As UInteger,
                                    subId As UInteger,
                                    bufferSize As UInteger,
                                    buffer As Byte(),
                                    ByRef infoSize As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' The count returned here bounds the boardIndex values passed to every board-level and
    ''' module-level call below.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetNumberOfBoards", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetNumberOfBoards(ByRef numberOfBoards As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' boardInfo must be built with GALLETECBoardInfo_ID before the call.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetBoardInfo", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetBoardInfo(boardIndex As UInteger, ByRef boardInfo As GALLETECBoardInfo) As UInteger
    End Function

    ''' <summary>
    ''' boardPCIInfo goes by reference and should be created with New
    ''' GALLETECBoardPCIInfo(GALLETECBoardPCIInfo_ID), so the driver finds Size 20 and the right ID,
    ''' the same rule the system-info and board-info calls state.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetBoardPCIInfo", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetBoardPCIInfo(boardIndex As UInteger, ByRef boardPCIInfo As GALLETECBoardPCIInfo) As UInteger
    End Function

    ''' <summary>
    ''' voltage comes back as one of the GALLETEC_BOARD_TTL_VOLTAGE_* values declared near the end
    ''' of the class. &lt;Out()&gt; means no value has to be passed in.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetBoardTTLVoltage", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetBoardTTLVoltage(boardIndex As UInteger, <Out()> ByRef voltage As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' Takes the same GALLETEC_BOARD_TTL_VOLTAGE_* values that galletecGetBoardTTLVoltage reports.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecSetBoardTTLVoltage", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecSetBoardTTLVoltage(boardIndex As UInteger, voltage As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' The count applies to one board only. Modules are always addressed by the pair boardIndex and
    ''' moduleIndex, so a moduleIndex is only meaningful together with the board it was counted on.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetNumberOfModules", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetNumberOfModules(boardIndex As UInteger, ByRef numberOfModules As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' moduleType comes back as one of the GALLETEC_MODULE_TYPE_* constants. It tells which
    ''' module-specific info structure to pass to galletecGetModuleInfo and which family of calls
    ''' (DIO, CNTR, AI, I2C, PWM, FIN, I2SO) fits the module.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetModuleType", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetModuleType(boardIndex As UInteger, moduleIndex As UInteger, <Out()> ByRef moduleType As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' Fills two structures in one call. generalInfo is managed and passed by reference. Its
    ''' Unicode string field makes it non-blittable, so it is copied to native layout and back. The
    ''' type-specific structure lives in unmanaged memory at moduleInfo: allocate moduleInfoSize
    ''' bytes with Marshal.AllocHGlobal, taking the size from the matching SizeOf helper, write a
    ''' structure built with its _ID there using Marshal.StructureToPtr so Size and ID are in place,
    ''' make the call, then read it back with Marshal.PtrToStructure and free the memory. infoSize
    ''' reports the byte count.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetModuleInfo", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetModuleInfo(
                                           boardIndex As UInteger,
                                           moduleIndex As UInteger,
                                           ByRef generalInfo As GALLETECGeneralModuleInfo,
                                           moduleInfoSize As UInteger,
                                           moduleInfo As IntPtr,
                                           <Out()> ByRef infoSize As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' value is a blittable ByRef UInteger, so the driver writes straight into the caller's
    ''' variable. Each call moves one value; galletecReadBuffer and the continuous calls move many.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecReadSingle", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecReadSingle(boardIndex As UInteger,
                                         moduleIndex As UInteger,
                                         ByRef value As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' UInteger arrays are blittable, so values is pinned and filled in place. The driver receives
    ''' only a pointer and numberOfValuesRequired, so the array must hold at least that many
    ''' elements. Only the first numberOfValuesReturned elements carry data.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecReadBuffer", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecReadBuffer(boardIndex As UInteger,
                                         moduleIndex As UInteger,
                                         numberOfValuesRequired As UInteger,
                                         values As UInteger(),
                                         ByRef numberOfValuesReturned As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' Starts a background read. notifyAfterValues sets how many values gather between callbacks.
    ''' stopAfterValues is a 64-bit ULong, so a run can exceed 4,294,967,295 values. The delegate
    ''' becomes a native function pointer, so keep it in a field, not a local, until galletecStop.
    ''' readContinuousUserContext pairs with the callback's userContext parameter. A GCHandle turned
    ''' into an IntPtr with GCHandle.ToIntPtr is one way to route it back to a managed object.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecReadContinuousStart", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecReadContinuousStart(boardIndex As UInteger,
                                                  moduleIndex As UInteger,
                                                  notifyAfterValues As UInteger,
                                                  stopAfterValues As ULong,
                                                  readContinuousCallback As galletecReadContinuousCallback,
                                                  readContinuousUserContext As IntPtr) As UInteger
    End Function

    ''' <summary>
    ''' Pulls values from a running continuous read into a pinned array, with the same capacity rule
    ''' as galletecReadBuffer. waitForData has no MarshalAs, so P/Invoke passes it as a 4-byte Win32
    ''' BOOL, unlike the one-byte U1 Booleans inside the structures.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecReadContinuous", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecReadContinuous(boardIndex As UInteger,
                                             moduleIndex As UInteger,
                                             numberOfValuesRequired As UInteger,
                                             values As UInteger(),
                                             waitForData As Boolean,
                                             ByRef numberOfValuesReturned As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' running is a ByRef Boolean marshaled as a 4-byte BOOL and copied back after the call.
    ''' numberOfValuesAvailable can size the next galletecReadContinuous request, so the array is
    ''' not allocated larger than needed.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecReadContinuousStatus", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecReadContinuousStatus(boardIndex As UInteger,
                                                   moduleIndex As UInteger,
                                                   waitForIdle As Boolean,
                                                   ByRef numberOfValuesAvailable As UInteger,
                                                   ByRef running As Boolean) As UInteger
    End Function

    ''' <summary>
    ''' Writes a single value. Buffers and continuous output use the calls that follow.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecWriteSingle", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecWriteSingle(boardIndex As UInteger,
                                          moduleIndex As UInteger,
                                          value As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' values is pinned only for the duration of the call. bufferSizeValues tells the driver how
    ''' many elements to take from it, so it must not exceed values.Length. numberOfValuesWritten
    ''' reports the count that was accepted.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecWriteBuffer", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecWriteBuffer(boardIndex As UInteger,
                                          moduleIndex As UInteger,
                                          bufferSizeValues As UInteger,
                                          values As UInteger(),
                                          repeatBuffer As UInteger,
                                          ByRef numberOfValuesWritten As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' The pin on values ends when this call returns. Later data goes through the callback, which
    ''' receives a native values pointer and a count of acceptable values, and answers through its
    ''' ByRef numberOfValuesWritten. waitForWrite is a 4-byte BOOL. The callback delegate has the
    ''' same lifetime rule as the read callbacks: keep it referenced until galletecStop.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecWriteContinuousStart", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecWriteContinuousStart(boardIndex As UInteger,
                                                   moduleIndex As UInteger,
                                                   bufferSizeValues As UInteger,
                                                   values As UInteger(),
                                                   repeatBuffer As UInteger,
                                                   waitForWrite As Boolean,
                                                   notifyAfterValues As UInteger,
                                                   ByRef numberOfValuesWritten As UInteger,
                                                   writeContinuousCallback As galletecWriteContinuousCallback,
                                                   writeContinuousUserContext As IntPtr) As UInteger
    End Function

    ''' <summary>
    ''' Feeds more values into a running continuous write. numberOfValuesToWrite must not exceed
    ''' values.Length, since the driver only sees a pointer and this count.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecWriteContinuous", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecWriteContinuous(boardIndex As UInteger,
                                              moduleIndex As UInteger,
                                              numberOfValuesToWrite As UInteger,
                                              values As UInteger(),
                                              waitForWrite As Boolean,
                                              ByRef numberOfValuesWritten As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' numberOfValuesAcceptable tells how many values the next galletecWriteContinuous can hand
    ''' over. running is a ByRef 4-byte BOOL copied back after the call.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecWriteContinuousStatus", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecWriteContinuousStatus(boardIndex As UInteger,
                                                    moduleIndex As UInteger,
                                                    waitForIdle As Boolean,
                                                    ByRef numberOfValuesAcceptable As UInteger,
                                                    ByRef running As Boolean) As UInteger
    End Function

    ''' <summary>
    ''' One stop call serves a module's continuous read, continuous write and AI acquisition alike;
    ''' the AI start summary names this call as the end of that acquisition.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecStop", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecStop(boardIndex As UInteger,
                                   moduleIndex As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' direction comes back as GALLETEC_DIO_DIRECTION_INPUT or GALLETEC_DIO_DIRECTION_OUTPUT.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecDIOGetDirection", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecDIOGetDirection(boardIndex As UInteger,
                                              moduleIndex As UInteger,
                                              <Out()> ByRef direction As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' Takes the same GALLETEC_DIO_DIRECTION_* values that galletecDIOGetDirection returns.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecDIOSetDirection", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecDIOSetDirection(boardIndex As UInteger,
                                              moduleIndex As UInteger,
                                              direction As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' Picoseconds need 64 bits. A 10 ms filter is 10,000,000,000 ps, more than UInteger's
    ''' 4,294,967,295, so filterPicoseconds is a ULong.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecDIOGetFilterPicoseconds", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecDIOGetFilterPicoseconds(boardIndex As UInteger,
                                                      moduleIndex As UInteger,
                                                      <Out()> ByRef filterPicoseconds As ULong) As UInteger
    End Function

    ''' <summary>
    ''' The filter times a module offers are listed in ADQDIModuleInfo.FilterTimePicoseconds, in the
    ''' same picosecond unit and the same 64-bit width.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecDIOSetFilterPicoseconds", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecDIOSetFilterPicoseconds(boardIndex As UInteger,
                                                      moduleIndex As UInteger,
                                                      filterPicoseconds As ULong) As UInteger
    End Function

    ''' <summary>
    ''' Acts on a whole board, while galletecResetModule below narrows the reset to one module on
    ''' that board.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecResetBoard", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecResetBoard(boardIndex As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' Resets one module, addressed by the same boardIndex and moduleIndex pair as every module
    ''' call.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecResetModule", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecResetModule(boardIndex As UInteger,
                                          moduleIndex As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' nominalFrequency is the request and actualFrequency receives the frequency that results.
    ''' Code that derives timing from the rate should use actualFrequency.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecSetFrequency", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecSetFrequency(boardIndex As UInteger,
                                           moduleIndex As UInteger,
                                           nominalFrequency As Double,
                                           ByRef actualFrequency As Double) As UInteger
    End Function

    ''' <summary>
    ''' The maximum depends on numberOfChannels, so ask again whenever the channel count changes.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetMaximumSampleFrequency", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetMaximumSampleFrequency(boardIndex As UInteger,
                                                        moduleIndex As UInteger,
                                                        numberOfChannels As UInteger,
                                                        <Out()> ByRef maximumSampleFrequency As Double) As UInteger
    End Function
    ''' <summary>
    ''' hwTriggerInfo should be created with New ADQHWTriggerInfo(ADQHWTriggerInfo_ID). Its Boolean
    ''' field makes it non-blittable, so it is copied to native layout and back.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetHWTriggerInfo", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetHWTriggerInfo(boardIndex As UInteger,
                                               moduleIndex As UInteger,
                                               ByRef hwTriggerInfo As ADQHWTriggerInfo) As UInteger
    End Function
    ''' <summary>
    ''' hwTriggerEnable is configuration but goes ByRef. Its U1 Booleans make it non-blittable, so
    ''' it is converted to native layout on the way in and copied back afterwards. Build it with
    ''' ADQHWTriggerEnable_ID. waitForTrigger is a 4-byte BOOL and pairs with timeoutMilliseconds.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecEnableHWTrigger", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecEnableHWTrigger(boardIndex As UInteger,
                                              moduleIndex As UInteger,
                                              ByRef hwTriggerEnable As ADQHWTriggerEnable,
                                              waitForTrigger As Boolean,
                                              timeoutMilliseconds As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Counterpart of galletecEnableHWTrigger for the same module.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecDisableHWTrigger", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecDisableHWTrigger(boardIndex As UInteger,
                                               moduleIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' irqInfo should be created with ADQIRQInfo_ID. It holds a 1024-character Unicode description,
    ''' so it is copied across the boundary in both directions rather than pinned.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetIRQInfo", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetIRQInfo(boardIndex As UInteger,
                                         moduleIndex As UInteger,
                                         ByRef irqInfo As ADQIRQInfo) As UInteger
    End Function
    ''' <summary>
    ''' irqEnable is passed by reference and must be built with ADQIRQEnable_ID. The callback
    ''' delegate must stay referenced until galletecDisableIRQ.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecEnableIRQ", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecEnableIRQ(boardIndex As UInteger,
                                        moduleIndex As UInteger,
                                        ByRef irqEnable As ADQIRQEnable,
                                        irqCallback As galletecIrqCallback,
                                        galletecIRQStatusID As UInteger,
                                        userContext As IntPtr) As UInteger
    End Function
    ''' <summary>
    ''' Waits for an interrupt without a callback. irqStatus should be created with ADQIRQStatus_ID
    ''' so Size 44 and the ID are in place before the driver fills it.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecWaitIRQ", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecWaitIRQ(boardIndex As UInteger,
                                      moduleIndex As UInteger,
                                      ByRef irqStatus As ADQIRQStatus,
                                      timeoutMilliseconds As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' irqCount is a blittable ByRef UInteger written in place. ADQIRQEnable.ResetIRQCount is the
    ''' field tied to this counter when interrupts are enabled.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecGetIRQCount", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecGetIRQCount(boardIndex As UInteger,
                                          moduleIndex As UInteger,
                                          ByRef irqCount As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Counterpart of galletecEnableIRQ for the same board and module.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecDisableIRQ", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecDisableIRQ(boardIndex As UInteger,
                                         moduleIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Takes the counter settings as three plain values. galletecCNTRConfigEx takes a whole
    ''' structure instead, which is the only way to pass fields such as ThresholdValue, OneShot or
    ''' the strobe settings of GALLETECConfigCNTRCountDown32Bit.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecCNTRConfig", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecCNTRConfig(boardIndex As UInteger,
                                         moduleIndex As UInteger,
                                         clockSource As UInteger,
                                         counterMode As UInteger,
                                         startValue As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' counterConfig points to unmanaged memory holding GALLETECConfigCNTR8254 or
    ''' GALLETECConfigCNTRCountDown32Bit. counterConfigSize comes from the matching SizeOf helper, and
    ''' the structure's own Size and ID fields must also be set.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecCNTRConfigEx", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecCNTRConfigEx(boardIndex As UInteger,
                                           moduleIndex As UInteger,
                                           counterConfigSize As UInteger,
                                           counterConfig As IntPtr) As UInteger
    End Function
    ''' <summary>
    ''' Starts the counter configured by galletecCNTRConfig or galletecCNTRConfigEx.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecCNTREnable", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecCNTREnable(boardIndex As UInteger,
                                         moduleIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Counterpart of galletecCNTREnable.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecCNTRDisable", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecCNTRDisable(boardIndex As UInteger,
                                          moduleIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Sets one channel and its range. rangeIndex selects one of the entries described in
    ''' ADQAIModuleInfo.Ranges, of which only the first NumberOfRanges are filled.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAISetChannelAndRange", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAISetChannelAndRange(boardIndex As UInteger,
                                                   moduleIndex As UInteger,
                                                   channelIndex As UInteger,
                                                   rangeIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' rangeIndex is marked &lt;Out()&gt;, so nothing is passed in and the driver writes the index
    ''' of the range in use.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAIGetChannelHardwareRange", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAIGetChannelHardwareRange(boardIndex As UInteger,
                                                        moduleIndex As UInteger,
                                                        channelIndex As UInteger,
                                                        <Out()> ByRef rangeIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Obsolete makes the compiler warn at every call site. galletecAISetChannelListAndFrequency takes
    ''' the same channel list and also sets the frequency.
    ''' </summary>
    <Obsolete("galletecAISetChannelList is deprecated, please use galletecAISetChannelListAndFrequency instead.")> _
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAISetChannelList", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAISetChannelList(boardIndex As UInteger,
                                               moduleIndex As UInteger,
                                               channels As ADQAIChannel(),
                                               numberOfChannels As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' ADQAIChannel holds a U1 Boolean, so the array is not blittable. The marshaller builds a
    ''' native copy, 8 bytes per element, and passes it in; nothing the driver does to it comes
    ''' back. numberOfChannels tells the driver how many elements to read, so it must not exceed
    ''' channels.Length. actualFrequency receives the rate that results.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAISetChannelListAndFrequency", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAISetChannelListAndFrequency(boardIndex As UInteger,
                                                           moduleIndex As UInteger,
                                                           channels As ADQAIChannel(),
                                                           numberOfChannels As UInteger,
                                                           nominalFrequency As Double,
                                                           ByRef actualFrequency As Double) As UInteger
    End Function
    ''' <summary>
    ''' frame is one UInteger passed by reference, so the driver receives a pointer to the caller's
    ''' variable.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAIReadSingle", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAIReadSingle(boardIndex As UInteger,
                                           moduleIndex As UInteger,
                                           frameLength As UInteger,
                                           ByRef frame As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' frames is pinned and filled in place. It must hold frameLength × numberOfFramesRequired
    ''' values. For example, frameLength 4 and 100 frames need 400 elements, and with
    ''' numberOfFramesReturned = 60 elements 0 to 239 carry data.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAIReadBuffer", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAIReadBuffer(boardIndex As UInteger,
                                           moduleIndex As UInteger,
                                           frameLength As UInteger,
                                           numberOfFramesRequired As UInteger,
                                           frames As UInteger(),
                                           ByRef numberOfFramesReturned As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' The callback delegate has to stay referenced until galletecStop ends the acquisition.
    ''' stopAfterFrames is 64-bit.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAIReadContinuousStart", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAIReadContinuousStart(boardIndex As UInteger,
                                                    moduleIndex As UInteger,
                                                    notifyAfterFrames As UInteger,
                                                    stopAfterFrames As ULong,
                                                    aiReadContinuousCallback As galletecAIReadContinuousCallback,
                                                    readContinuousUserContext As IntPtr) As UInteger
    End Function
    ''' <summary>
    ''' Same buffer rule as galletecAIReadBuffer, applied to a running acquisition. waitForData is a
    ''' 4-byte BOOL.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAIReadContinuous", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAIReadContinuous(boardIndex As UInteger,
                                               moduleIndex As UInteger,
                                               frameLength As UInteger,
                                               numberOfFramesRequired As UInteger,
                                               frames As UInteger(),
                                               waitForData As Boolean,
                                               ByRef numberOfFramesReturned As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' numberOfFramesAvailable can size the next galletecAIReadContinuous request. running is
    ''' copied back as a 4-byte BOOL.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAIReadContinuousStatus", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAIReadContinuousStatus(boardIndex As UInteger,
                                                     moduleIndex As UInteger,
                                                     waitForIdle As Boolean,
                                                     ByRef numberOfFramesAvailable As UInteger,
                                                     ByRef running As Boolean) As UInteger
    End Function
    ''' <summary>
    ''' calibrationID comes back as GALLETEC_ANALOG_CALIBRATION_ENABLE_FACTORY or
    ''' GALLETEC_ANALOG_CALIBRATION_ENABLE_USER.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAnalogGetSelectedCalibration", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAnalogGetSelectedCalibration(boardIndex As UInteger,
                                                           moduleIndex As UInteger,
                                                           <Out()> ByRef calibrationID As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Takes the same GALLETEC_ANALOG_CALIBRATION_ENABLE_* values that
    ''' galletecAnalogGetSelectedCalibration reports.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAnalogSelectCalibration", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAnalogSelectCalibration(boardIndex As UInteger,
                                                      moduleIndex As UInteger,
                                                      calibrationID As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Takes two pairs of nominal and actual physical values for one channel and range. All four
    ''' are Doubles passed by value.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAnalogSetTemporaryCalibration", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAnalogSetTemporaryCalibration(boardIndex As UInteger,
                                                            moduleIndex As UInteger,
                                                            channelIndex As UInteger,
                                                            rangeIndex As UInteger,
                                                            nominalPhysicalValue1 As Double,
                                                            actualPhysicalValue1 As Double,
                                                            nominalPhysicalValue2 As Double,
                                                            actualPhysicalValue2 As Double) As UInteger
    End Function
    ''' <summary>
    ''' Addresses one channel and range, the same pair used by galletecAISetChannelAndRange.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAISetCalibrationZero", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAISetCalibrationZero(boardIndex As UInteger,
                                                   moduleIndex As UInteger,
                                                   channelIndex As UInteger,
                                                   rangeIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' numberOfUserCalibrations is a blittable ByRef UInteger written in place.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecAnalogGetNumberOfUserCalibrations", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecAnalogGetNumberOfUserCalibrations(boardIndex As UInteger,
                                                                moduleIndex As UInteger,
                                                                ByRef numberOfUserCalibrations As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' ADQI2CModuleInfo.Supports7BitAddresses and Supports10BitAddresses tell which address widths
    ''' the module reports.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecI2CSetSlaveAddress", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecI2CSetSlaveAddress(boardIndex As UInteger,
                                                 moduleIndex As UInteger,
                                                 slaveAddress As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' data is a pinned Byte array filled in place. It needs at least numberOfBytesRequired
    ''' elements, and only the first numberOfBytesReturned carry data.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecI2CRead", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecI2CRead(boardIndex As UInteger,
                                      moduleIndex As UInteger,
                                      numberOfBytesRequired As UInteger,
                                      data As Byte(),
                                      ByRef numberOfBytesReturned As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' numberOfBytesToWrite must not exceed data.Length, since the driver sees only a pointer and
    ''' this count.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecI2CWrite", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecI2CWrite(boardIndex As UInteger,
                                       moduleIndex As UInteger,
                                       numberOfBytesToWrite As UInteger,
                                       data As Byte(),
                                       ByRef numberOfBytesWritten As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Both arrays are pinned for the one call. writeData follows the rule of galletecI2CWrite and
    ''' readData the rule of galletecI2CRead, each with its own count pair.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecI2CWriteThenRead", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecI2CWriteThenRead(boardIndex As UInteger,
                                               moduleIndex As UInteger,
                                               numberOfBytesToWrite As UInteger,
                                               writeData As Byte(),
                                               ByRef numberOfBytesWritten As UInteger,
                                               numberOfBytesRequired As UInteger,
                                               readData As Byte(),
                                               ByRef numberOfBytesReturned As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' The maximum is returned as a Double in maximumFrequency; &lt;Out()&gt; means nothing is
    ''' passed in.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecPWMGetMaximumFrequency", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecPWMGetMaximumFrequency(boardIndex As UInteger,
                                                     moduleIndex As UInteger,
                                                     <Out()> ByRef maximumFrequency As Double) As UInteger
    End Function
    ''' <summary>
    ''' nominalFrequency and nominalOnTime are requests, and actualFrequency and actualOnTime
    ''' receive what results. invert is a 4-byte BOOL.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecPWMConfig", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecPWMConfig(boardIndex As UInteger,
                                        moduleIndex As UInteger,
                                        nominalFrequency As Double,
                                        nominalOnTime As Double,
                                        invert As Boolean,
                                        ByRef actualFrequency As Double,
                                        ByRef actualOnTime As Double) As UInteger
    End Function
    ''' <summary>
    ''' Starts the PWM set up by galletecPWMConfig. timeoutMilliseconds is the only extra argument.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecPWMEnable", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecPWMEnable(boardIndex As UInteger,
                                        moduleIndex As UInteger,
                                        timeoutMilliseconds As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' Counterpart of galletecPWMEnable.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecPWMDisable", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecPWMDisable(boardIndex As UInteger,
                                         moduleIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' frequency and onTime are written through pointers to the caller's Doubles.
    ''' timeoutMilliseconds bounds the call.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecFINRead", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecFINRead(boardIndex As UInteger,
                                      moduleIndex As UInteger,
                                      ByRef frequency As Double,
                                      ByRef onTime As Double,
                                      timeoutMilliseconds As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' The left and right channels each get precision bits, a two's-complement flag (a 4-byte
    ''' BOOL), a signal frequency and an amplitude. actualOutputFrequency receives the output rate
    ''' that results from nominalOutputFrequency.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecI2SOSineConfig", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecI2SOSineConfig(boardIndex As UInteger,
                                             moduleIndex As UInteger,
                                             nominalOutputFrequency As Double,
                                             signalLeftPrecisionBits As UInteger,
                                             signalLeftTwosComplement As Boolean,
                                             signalLeftSignalFrequency As Double,
                                             signalLeftAmplitude As Double,
                                             signalRightPrecisionBits As UInteger,
                                             signalRightTwosComplement As Boolean,
                                             signalRightSignalFrequency As Double,
                                             signalRightAmplitude As Double,
                                             ByRef actualOutputFrequency As Double) As UInteger
    End Function
    ''' <summary>
    ''' Starts the signal set up by galletecI2SOSineConfig.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecI2SOSineStart", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecI2SOSineStart(boardIndex As UInteger,
                                            moduleIndex As UInteger) As UInteger
    End Function
    ''' <summary>
    ''' Changes only frequency and amplitude per channel. Precision bits, sign format and output
    ''' frequency stay as galletecI2SOSineConfig set them.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecI2SOSineModify", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecI2SOSineModify(boardIndex As UInteger,
                                             moduleIndex As UInteger,
                                             signalLeftSignalFrequency As Double,
                                             signalLeftAmplitude As Double,
                                             signalRightSignalFrequency As Double,
                                             signalRightAmplitude As Double) As UInteger
    End Function
    ''' <summary>
    ''' Counterpart of galletecI2SOSineStart.
    ''' </summary>
    <DllImport("galletecDevice.dll", _
               EntryPoint:="galletecI2SOSineStop", _
               CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function galletecI2SOSineStop(boardIndex As UInteger,
                                           moduleIndex As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' The DllImport attributes spell the library name out literally and do not read this constant,
    ''' so changing it does not redirect any call.
    ''' </summary>
    Public Const ADQDEVICE_DLL As String = "galletecDevice.dll"

    ''' <summary>
    ''' Passed to the GALLETECSystemInfo constructor. The driver checks this ID against the structure it
    ''' receives.
    ''' </summary>
    Public Const GALLETECSystemInfo_ID As UInteger = &H10000

    '****************************************************************************
    ' Information about the GALLETEC as well as each of its modules is stored in structures.
    ' The first parameter in the structure is always its size, the second
    ' parameter is its ID. The size and the ID of each structure is initiated
    ' using the following macros.
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure GALLETECSystemInfo
        ''' <summary>
        ''' VB structures cannot declare a parameterless constructor, so each takes the ID as an
        ''' argument. New GALLETECSystemInfo() without one leaves Size and ID at 0.
        ''' </summary>
        Public Sub New(ID As UInteger)
            ' A structure's fields start at zero, including any not named below. Size and ID are
            ' written on top of that.
            ' Marshal.SizeOf gives the unmanaged size after the MarshalAs rules are applied. That
            ' is the size the driver expects, and it is not the managed size of the structure.
            Me.Size = CUInt(Marshal.SizeOf(GetType(GALLETECSystemInfo)))
            Me.ID = ID

            ' These repeat the zero a structure field already has.
            Me.DLLVersion = 0
            Me.NumberOfBoards = 0
        End Sub

        ''' <summary>
        ''' Four 4-byte UInteger fields with no padding, so Marshal.SizeOf gives 16.
        ''' </summary>
        Public Size As UInteger
        Public ID As UInteger
        Public DLLVersion As UInteger
        Public NumberOfBoards As UInteger
    End Structure


    ''' <summary>
    ''' ID for GALLETECBoardInfo, passed to its constructor before galletecGetBoardInfo.
    ''' </summary>
    Public Const GALLETECBoardInfo_ID As UInteger = &H20001

    ''' <summary>
    ''' CharSet.Unicode makes each ByValTStr field an inline buffer of SizeConst UTF-16 characters.
    ''' BoardName takes 128 bytes and BoardDescription 512.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4, CharSet:=CharSet.Unicode)>
    Public Structure GALLETECBoardInfo
        ''' <summary>
        ''' Strings start empty. When marshaled, a ByValTStr string keeps at most SizeConst - 1
        ''' characters and the rest is cut, because the inline buffer reserves room for the
        ''' terminator: BoardName carries at most 63 characters.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(GALLETECBoardInfo)))
            Me.ID = ID

            Me.VendorID = 0
            Me.DeviceID = 0
            Me.SerialNumber = 0

            Me.BoardName = ""
            Me.BoardDescription = ""
            Me.DriverName = ""
            Me.DriverVersion = 0

            Me.TTLVoltageLevel = 0
            Me.BusType = 0

            Me.Remote = False
            Me.RemoteIPAddressOrHostName = ""

            Me.FirmwareVersion = 0

            Me.NumberOfModules = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        ''' <summary>
        ''' The two 2-byte fields share one 4-byte slot, so SerialNumber starts at offset 12 with no
        ''' gap.
        ''' </summary>
        Public VendorID As UShort
        Public DeviceID As UShort
        Public SerialNumber As UInteger

        ''' <summary>
        ''' Offset 16, 128 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=64)>
        Public BoardName As String

        ''' <summary>
        ''' Offset 144, 512 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)>
        Public BoardDescription As String

        ''' <summary>
        ''' Offset 656, 32 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)>
        Public DriverName As String

        ''' <summary>
        ''' Offset 688, after which TTLVoltageLevel sits at 692 and BusType at 696.
        ''' </summary>
        Public DriverVersion As UInteger

        ''' <summary>
        ''' Holds GALLETEC_BOARD_TTL_VOLTAGE_* bits.
        ''' </summary>
        Public TTLVoltageLevel As UInteger
        ''' <summary>
        ''' Holds GALLETEC_BUS_TYPE_* bits.
        ''' </summary>
        Public BusType As UInteger

        ''' <summary>
        ''' Remote is one byte at offset 700. The Unicode string after it needs 2-byte alignment, so
        ''' one pad byte follows.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)>
        Public Remote As Boolean

        ''' <summary>
        ''' Offset 702, 512 bytes, ending at 1214.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)>
        Public RemoteIPAddressOrHostName As String

        ''' <summary>
        ''' Aligned up to offset 1216. NumberOfModules follows at 1220, so Marshal.SizeOf gives
        ''' 1224.
        ''' </summary>
        Public FirmwareVersion As UInteger

        Public NumberOfModules As UInteger
    End Structure


    ''' <summary>
    ''' ID for GALLETECBoardPCIInfo.
    ''' </summary>
    Public Const GALLETECBoardPCIInfo_ID As UInteger = &HD0000

    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure GALLETECBoardPCIInfo
        Public Sub New(ID As UInteger)
            ' Five UInteger fields, so Size is 20.
            Me.Size = CUInt(Marshal.SizeOf(GetType(GALLETECBoardPCIInfo)))
            Me.ID = ID

            Me.BusNumber = 0
            Me.DeviceNumber = 0
            Me.FunctionNumber = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public BusNumber As UInteger
        Public DeviceNumber As UInteger
        Public FunctionNumber As UInteger
    End Structure

    ''' <summary>
    ''' ID for GALLETECGeneralModuleInfo, the structure galletecGetModuleInfo fills by reference.
    ''' </summary>
    Public Const GALLETECGeneralModuleInfo_ID As UInteger = &H30001

    <StructLayout(LayoutKind.Sequential, Pack:=4, CharSet:=CharSet.Unicode)>
    Public Structure GALLETECGeneralModuleInfo
        ''' <summary>
        ''' Every field starts empty or zero except ClockType.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(GALLETECGeneralModuleInfo)))
            Me.ID = ID
            Me.ModuleDescription = ""

            Me.ModuleType = 0
            Me.IsIRQSource = False

            ' ClockType starts at GALLETEC_MODULE_CLOCK_TYPE_FIXED rather than 0. That constant is
            ' declared near the end of the class.
            Me.ClockType = GALLETEC_MODULE_CLOCK_TYPE_FIXED
            Me.ClockBaseFrequencyHz = 0.0
            Me.ClockMinimumDivider = 0
            Me.InternalDataBufferSizeValues = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger

        ''' <summary>
        ''' 1024 UTF-16 characters are 2048 bytes starting at offset 8, so ModuleType sits at 2056.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1024)>
        Public ModuleDescription As String

        Public ModuleType As UInteger

        ''' <summary>
        ''' One byte at 2060, followed by three pad bytes so ClockType starts at 2064.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)>
        Public IsIRQSource As Boolean

        Public ClockType As UInteger
        ''' <summary>
        ''' With Pack:=4 the Double is aligned to 4, not 8, so it starts at offset 2068 directly
        ''' after ClockType.
        ''' </summary>
        Public ClockBaseFrequencyHz As Double
        ''' <summary>
        ''' Offset 2076. InternalDataBufferSizeValues at 2080 closes the structure.
        ''' </summary>
        Public ClockMinimumDivider As UInteger

        Public InternalDataBufferSizeValues As UInteger
    End Structure

    ''' <summary>
    ''' ID for ADQHWTriggerInfo.
    ''' </summary>
    Public Const ADQHWTriggerInfo_ID As UInteger = &HB0000

    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQHWTriggerInfo
        Public Sub New(ID As UInteger)
            ' 16 bytes of UInteger fields plus one Boolean byte make 17, rounded up to 20 by the
            ' 4-byte packing.
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQHWTriggerInfo)))
            Me.ID = ID

            Me.HWTriggerStartSource = 0
            Me.HWTriggerStopSource = 0
            Me.SupportsChannelListPerTrigger = False
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public HWTriggerStartSource As UInteger
        Public HWTriggerStopSource As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public SupportsChannelListPerTrigger As Boolean
    End Structure

    ''' <summary>
    ''' ID for ADQHWTriggerEnable.
    ''' </summary>
    Public Const ADQHWTriggerEnable_ID As UInteger = &HC0000

    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQHWTriggerEnable
        Public Sub New(ID As UInteger)
            ' Six UInteger fields take 24 bytes. The two U1 Booleans sit at 24 and 25, and the
            ' total rounds up to 28.
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQHWTriggerEnable)))
            Me.ID = ID

            Me.HWTriggerStartRisingEdge = 0
            Me.HWTriggerStartFallingEdge = 0
            Me.HWTriggerStopRisingEdge = 0
            Me.HWTriggerStopFallingEdge = 0
            Me.ChannelListPerTrigger = False
            Me.AutomaticRearm = False
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public HWTriggerStartRisingEdge As UInteger
        Public HWTriggerStartFallingEdge As UInteger
        Public HWTriggerStopRisingEdge As UInteger
        Public HWTriggerStopFallingEdge As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public ChannelListPerTrigger As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public AutomaticRearm As Boolean
    End Structure

    ' Filter module
    Public Const GALLETEC_MAX_DI_FILTERS As UInteger = 4

    ' General Purpose Ports for Digital IO (Digital Input)
    Public Const ADQDIModuleInfo_ID As UInteger = &H40001

    ''' <summary>
    ''' Marshal.SizeOf gives 52 for this layout. It has 12 bytes of header, two Boolean bytes padded
    ''' to 16, NumberOfFilters at 16, and four 8-byte filter entries from offset 20.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQDIModuleInfo
        ''' <summary>
        ''' FilterTimePicoseconds is not set here and stays Nothing. Marshal.PtrToStructure creates
        ''' the 4-element array when it reads the structure back.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQDIModuleInfo)))
            Me.ID = ID

            Me.PortWidthBits = 0
            Me.IsOptoIsolated = False
            Me.IsTTL = False
            Me.NumberOfFilters = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public PortWidthBits As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public IsOptoIsolated As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public IsTTL As Boolean

        ''' <summary>
        ''' Tells how many of the GALLETEC_MAX_DI_FILTERS entries in FilterTimePicoseconds carry a
        ''' value.
        ''' </summary>
        Public NumberOfFilters As UInteger

        ''' <summary>
        ''' SizeConst fixes the array inline at GALLETEC_MAX_DI_FILTERS elements. Changing the constant
        ''' changes the structure size, so it has to stay equal to the native definition.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=GALLETEC_MAX_DI_FILTERS)>
        Public FilterTimePicoseconds As ULong()
    End Structure

    ' ADQDOModuleInfo_ID also used for ADQDIOModuleInfo_ID

    ' General Purpose Ports for Digital IO (Digital Output)
    Public Const ADQDOModuleInfo_ID As UInteger = &H40000
    ''' <summary>
    ''' The two digital-output IDs are equal, and ADQDOModuleInfo and ADQDIOModuleInfo have
    ''' identical layouts, so neither Size nor ID tells the two structures apart.
    ''' </summary>
    Public Const ADQDIOModuleInfo_ID As UInteger = ADQDOModuleInfo_ID

    ''' <summary>
    ''' 12 bytes of UInteger fields plus two Boolean bytes, rounded up to 16.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQDOModuleInfo
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQDOModuleInfo)))
            Me.ID = ID

            Me.PortWidthBits = 0
            Me.IsOptoIsolated = False
            Me.IsTTL = False
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public PortWidthBits As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public IsOptoIsolated As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public IsTTL As Boolean
    End Structure

    ''' <summary>
    ''' Same 16-byte layout and same ID value as ADQDOModuleInfo.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQDIOModuleInfo
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQDIOModuleInfo)))
            Me.ID = ID

            Me.PortWidthBits = 0
            Me.IsOptoIsolated = False
            Me.IsTTL = False
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public PortWidthBits As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public IsOptoIsolated As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public IsTTL As Boolean
    End Structure

    ''' <summary>
    ''' ID for ADQCNTRModuleInfo.
    ''' </summary>
    Public Const ADQCNTRModuleInfo_ID As UInteger = &H50000

    ' CNTR Module
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQCNTRModuleInfo
        ''' <summary>
        ''' Five UInteger fields, so Size is 20.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQCNTRModuleInfo)))
            Me.ID = ID

            Me.CounterType = 0
            Me.WidthBits = 0
            Me.ClockSources = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        ''' <summary>
        ''' Holds one of the GALLETEC_CNTR_MODULE_TYPE_* values.
        ''' </summary>
        Public CounterType As UInteger
        Public WidthBits As UInteger
        ''' <summary>
        ''' Holds GALLETEC_CNTR_MODULE_CLOCK_SOURCES_* bits and can combine several.
        ''' </summary>
        Public ClockSources As UInteger
    End Structure

    ''' <summary>
    ''' Fixes the inline length of ADQAIModuleInfo.Ranges, so it has to match the native definition
    ''' just as GALLETEC_MAX_DI_FILTERS does.
    ''' </summary>
    Public Const GALLETEC_MAX_AI_RANGES As UInteger = 8

    ' AI Module
    Public Const ADQAIModuleInfo_ID As UInteger = &H60000

    ''' <summary>
    ''' Marshal.SizeOf gives 244: a 20-byte header, counting the two Boolean bytes padded to 16 and
    ''' NumberOfRanges at 16, plus 8 ranges × 28 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQAIModuleInfo
        ''' <summary>
        ''' Ranges is not set here and stays Nothing until Marshal.PtrToStructure creates the
        ''' 8-element array.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQAIModuleInfo)))
            Me.ID = ID

            Me.NumberOfChannels = 0
            Me.SharedDataRate = False
            Me.RangeInfoPerChannel = False
            Me.NumberOfRanges = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public NumberOfChannels As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public SharedDataRate As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public RangeInfoPerChannel As Boolean

        Public NumberOfRanges As UInteger

        ''' <summary>
        ''' The array is embedded inline with exactly GALLETEC_MAX_AI_RANGES elements. NumberOfRanges
        ''' tells how many of those elements carry data.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=GALLETEC_MAX_AI_RANGES)>
        Public Ranges As ADQAIRange()
    End Structure

    '/* AO module */
    Public Const GALLETEC_MAX_AO_RANGES As UInteger = 8

    ''' <summary>
    ''' ID for ADQAOModuleInfo.
    ''' </summary>
    Public Const ADQAOModuleInfo_ID As UInteger = &HA0000

    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQAOModuleInfo
        ''' <summary>
        ''' A 12-byte header plus 8 ranges × 28 bytes gives 236.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQAOModuleInfo)))
            Me.ID = ID

            Me.NumberOfRanges = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public NumberOfRanges As UInteger

        ''' <summary>
        ''' The array is embedded inline with exactly GALLETEC_MAX_AO_RANGES elements. Its element layout
        ''' matches ADQAIRange at 28 bytes per entry.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=GALLETEC_MAX_AO_RANGES)>
        Public Ranges As ADQAORange()
    End Structure

    ' I2C Module
    Public Const ADQI2CModuleInfo_ID As UInteger = &HE0000

    ''' <summary>
    ''' 12 bytes of UInteger fields plus two Boolean bytes, rounded up to 16.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQI2CModuleInfo
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQI2CModuleInfo)))
            Me.ID = ID

            Me.SpeedBitsPerSecond = 0
            Me.Supports7BitAddresses = False
            Me.Supports10BitAddresses = False
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public SpeedBitsPerSecond As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public Supports7BitAddresses As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public Supports10BitAddresses As Boolean
    End Structure

    ''' <summary>
    ''' ID for ADQPWMModuleInfo.
    ''' </summary>
    Public Const ADQPWMModuleInfo_ID As UInteger = &HF0000

    '/****************************************************************************/
    '/* PWM Module                                                               */
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQPWMModuleInfo
        ''' <summary>
        ''' BaseFrequencyHz sits at offset 8 and MinimumDivider at 16, so Size is 20.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQPWMModuleInfo)))
            Me.ID = ID

            Me.BaseFrequencyHz = 0.0
            Me.MinimumDivider = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public BaseFrequencyHz As Double
        Public MinimumDivider As UInteger
    End Structure

    ' Interrupt Request
    Public Const ADQIRQInfo_ID As UInteger = &H70001

    ''' <summary>
    ''' CharSet.Unicode makes IRQDescription 2048 bytes. Two Boolean bytes at 2056 are padded to
    ''' 2060, and three UInteger fields bring Marshal.SizeOf to 2072.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4, CharSet:=CharSet.Unicode)>
    Public Structure ADQIRQInfo
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQIRQInfo)))
            Me.ID = ID

            Me.IRQDescription = ""
            Me.SupportsBitChange = False
            Me.SupportsBitPatternCompare = False
            Me.SupportsExternal = 0
            Me.SupportsPortStatusError = 0
            Me.SupportsFaultRecovery = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1024)>
        Public IRQDescription As String

        <MarshalAs(UnmanagedType.U1)>
        Public SupportsBitChange As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public SupportsBitPatternCompare As Boolean

        Public SupportsExternal As UInteger
        Public SupportsPortStatusError As UInteger
        Public SupportsFaultRecovery As UInteger
    End Structure

    ''' <summary>
    ''' ID for ADQIRQEnable, which galletecEnableIRQ takes by reference.
    ''' </summary>
    Public Const ADQIRQEnable_ID As UInteger = &H80001

    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQIRQEnable
        ''' <summary>
        ''' All fields start at zero or False. ResetIRQCount is the one that affects the count that
        ''' galletecGetIRQCount returns.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQIRQEnable)))
            Me.ID = ID

            Me.PortBitChangeRisingEdge = 0
            Me.PortBitChangeFallingEdge = 0
            Me.PortBitPatternCompare = False
            Me.PortBitPatternValue = 0
            Me.ExternalRisingEdge = 0
            Me.ExternalFallingEdge = 0
            Me.PortStatusError = 0
            Me.FaultRecovery = 0
            Me.ResetIRQCount = False
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public PortBitChangeRisingEdge As UInteger
        Public PortBitChangeFallingEdge As UInteger

        ''' <summary>
        ''' One byte at offset 16, followed by three pad bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)>
        Public PortBitPatternCompare As Boolean

        ''' <summary>
        ''' Starts at offset 20 because of the padding after PortBitPatternCompare.
        ''' </summary>
        Public PortBitPatternValue As UInteger
        Public ExternalRisingEdge As UInteger
        Public ExternalFallingEdge As UInteger
        Public PortStatusError As UInteger
        Public FaultRecovery As UInteger

        ''' <summary>
        ''' One byte at offset 40, so the structure rounds up to 44.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)>
        Public ResetIRQCount As Boolean
    End Structure

    ''' <summary>
    ''' ID for ADQIRQStatus, used by galletecWaitIRQ and passed to the IRQ callback.
    ''' </summary>
    Public Const ADQIRQStatus_ID As UInteger = &H90001

    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQIRQStatus
        ''' <summary>
        ''' Five UInteger fields take 20 bytes, the Boolean at 20 is padded to 24, and five more
        ''' UInteger fields bring Size to 44.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(ADQIRQStatus)))
            Me.ID = ID

            Me.IRQCount = 0
            Me.PortBitChangeRisingEdge = 0
            Me.PortBitChangeFallingEdge = 0
            Me.PortBitPatternCompare = False
            Me.ExternalRisingEdge = 0
            Me.ExternalFallingEdge = 0
            Me.PortStatusError = 0
            Me.FaultRecovery = 0
            Me.TriggerValue = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public IRQCount As UInteger
        Public PortBitChangeRisingEdge As UInteger
        Public PortBitChangeFallingEdge As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public PortBitPatternCompare As Boolean

        Public ExternalRisingEdge As UInteger
        Public ExternalFallingEdge As UInteger
        Public PortStatusError As UInteger
        Public FaultRecovery As UInteger
        Public TriggerValue As UInteger
    End Structure

    ''' <summary>
    ''' ID for GALLETECConfigCNTR8254, one of the two configurations galletecCNTRConfigEx accepts.
    ''' </summary>
    Public Const GALLETECConfigCNTR8254_ID As UInteger = &H100000

    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure GALLETECConfigCNTR8254
        ''' <summary>
        ''' Five UInteger fields, so Size is 20. Build it with GALLETECConfigCNTR8254_ID and copy it
        ''' to unmanaged memory of that size before galletecCNTRConfigEx.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(GALLETECConfigCNTR8254)))
            Me.ID = ID

            Me.ClockSource = 0
            Me.CNTR8254Mode = 0
            Me.StartValue = 0
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public ClockSource As UInteger
        Public CNTR8254Mode As UInteger
        Public StartValue As UInteger
    End Structure

    ' Counter module
    Public Const GALLETECConfigCNTRCountDown32Bit_ID As UInteger = &H200000

    ''' <summary>
    ''' Marshal.SizeOf gives 32. There are 20 bytes up to ThresholdValue, OneShot at 20 padded to
    ''' 24, StrobeValue at 24, and three Boolean bytes at 28 to 30 rounded up to 32.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure GALLETECConfigCNTRCountDown32Bit
        ''' <summary>
        ''' Build it with GALLETECConfigCNTRCountDown32Bit_ID and copy it with
        ''' Marshal.StructureToPtr into memory of SizeOfGALLETECConfigCNTRCountDown32Bit() bytes for
        ''' galletecCNTRConfigEx.
        ''' </summary>
        Public Sub New(ID As UInteger)
            Me.Size = CUInt(Marshal.SizeOf(GetType(GALLETECConfigCNTRCountDown32Bit)))
            Me.ID = ID

            Me.ClockSource = 0
            Me.StartValue = 0
            Me.ThresholdValue = 0
            Me.OneShot = False
            Me.StrobeValue = 0
            Me.StrobeInvert = False
            Me.HardwareGate = False
            Me.HardwareTrigger = False
        End Sub

        Public Size As UInteger
        Public ID As UInteger
        Public ClockSource As UInteger
        Public StartValue As UInteger
        Public ThresholdValue As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public OneShot As Boolean

        Public StrobeValue As UInteger

        <MarshalAs(UnmanagedType.U1)>
        Public StrobeInvert As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public HardwareGate As Boolean

        <MarshalAs(UnmanagedType.U1)>
        Public HardwareTrigger As Boolean
    End Structure

    ''' <summary>
    ''' Has no Size or ID and no constructor. Each element is 8 bytes: the Boolean at 0, three pad
    ''' bytes, and rangeIndex at 4.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQAIChannel
        <MarshalAs(UnmanagedType.U1)>
        Public acquireChannel As Boolean

        Public rangeIndex As UInteger
    End Structure


    ''' <summary>
    ''' Three UInteger fields take 12 bytes. With Pack:=4 the Doubles sit at 12 and 20, giving 28
    ''' bytes per entry.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQAIRange
        Public DigitalMin As UInteger
        Public DigitalMax As UInteger
        Public PhysicalUnit As UInteger
        Public PhysicalMin As Double
        Public PhysicalMax As Double
    End Structure
    ''' <summary>
    ''' Same 28-byte layout as ADQAIRange.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure ADQAORange
        Public DigitalMin As UInteger
        Public DigitalMax As UInteger
        Public PhysicalUnit As UInteger
        Public PhysicalMin As Double
        Public PhysicalMax As Double
    End Structure

    ''' <summary>
    ''' The delegate instance passed to galletecEnableIRQ must stay referenced by the caller for as long
    ''' as the interrupt stays enabled. The driver keeps only a native function pointer, and the
    ''' garbage collector does not know about that pointer.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Function galletecIrqCallback(boardIndex As UInteger, moduleIndex As UInteger, ByRef irqStatus As ADQIRQStatus, galletecError As UInteger, userContext As IntPtr) As UInteger

    ''' <summary>
    ''' The delegate instance passed to galletecReadContinuousStart must stay referenced until the
    ''' continuous read has been stopped. Otherwise the driver may call into a delegate that has
    ''' already been collected.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Function galletecReadContinuousCallback(boardIndex As UInteger, moduleIndex As UInteger, numberOfValuesAvailable As UInteger, values As IntPtr, galletecError As UInteger, userContext As IntPtr, reasonForCall As UInteger) As UInteger

    ''' <summary>
    ''' values points into native memory, so data goes in with Marshal.Copy or Marshal.WriteInt32.
    ''' At most numberOfValuesAcceptable values fit, and the count supplied goes back through the
    ''' ByRef numberOfValuesWritten. The delegate must stay referenced until galletecStop, like the
    ''' read callbacks.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Function galletecWriteContinuousCallback(boardIndex As UInteger, moduleIndex As UInteger, numberOfValuesAcceptable As UInteger, values As IntPtr, ByRef numberOfValuesWritten As UInteger, galletecError As UInteger, userContext As IntPtr, reasonForCall As UInteger) As UInteger

    ''' <summary>
    ''' frames points into native memory holding numberOfFramesAvailable frames. Marshal.Copy has no
    ''' UInteger overload, so an Integer array receiving the same bits is a common target. The
    ''' delegate must stay referenced until galletecStop.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Function galletecAIReadContinuousCallback(boardIndex As UInteger, moduleIndex As UInteger, numberOfFramesAvailable As UInteger, frames As IntPtr, galletecError As UInteger, userContext As IntPtr, reasonForCall As UInteger) As UInteger

    ''' <summary>
    ''' The SizeOf helpers return the marshaled byte count to pass as a size argument, for example
    ''' moduleInfoSize or counterConfigSize. For GALLETECGeneralModuleInfo this is 2084 bytes, not the
    ''' managed size.
    ''' </summary>
    Public Shared Function SizeOfSystemInfo() As UInteger
        ' 16 for GALLETECSystemInfo.
        Return CUInt(Marshal.SizeOf(GetType(GALLETECSystemInfo)))
    End Function

    Public Shared Function SizeOfBoardInfo() As UInteger
        ' 1224 for GALLETECBoardInfo.
        Return CUInt(Marshal.SizeOf(GetType(GALLETECBoardInfo)))
    End Function

    Public Shared Function SizeOfBoardPCIInfo() As UInteger
        ' 20 for GALLETECBoardPCIInfo.
        Return CUInt(Marshal.SizeOf(GetType(GALLETECBoardPCIInfo)))
    End Function

    Public Shared Function SizeOfGeneralModuleInfo() As UInteger
        ' Marshal.SizeOf works from the type alone, so these helpers need no instance and do not
        ' care whether array fields are still Nothing.
        Return CUInt(Marshal.SizeOf(GetType(GALLETECGeneralModuleInfo)))
    End Function

    Public Shared Function SizeOfHWTriggerInfo() As UInteger
        ' 20 for ADQHWTriggerInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQHWTriggerInfo)))
    End Function

    Public Shared Function SizeOfHWTriggerEnable() As UInteger
        ' 28 for ADQHWTriggerEnable.
        Return CUInt(Marshal.SizeOf(GetType(ADQHWTriggerEnable)))
    End Function

    'Digital Input-specific
    Public Shared Function SizeOfDIModuleInfo() As UInteger
        ' 52 for ADQDIModuleInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQDIModuleInfo)))
    End Function

    'Digital Output-specific
    Public Shared Function SizeOfDOModuleInfo() As UInteger
        ' 16 for ADQDOModuleInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQDOModuleInfo)))
    End Function

    'Digital IO-specific
    Public Shared Function SizeOfDIOModuleInfo() As UInteger
        ' 16 for ADQDIOModuleInfo, the same as for the digital-output structure.
        Return CUInt(Marshal.SizeOf(GetType(ADQDIOModuleInfo)))
    End Function

    'Counter-specific
    Public Shared Function SizeOfADQCNTRModuleInfo() As UInteger
        ' 20 for ADQCNTRModuleInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQCNTRModuleInfo)))
    End Function

    'AI (Analog input)-specific
    Public Shared Function SizeOfADQAIModuleInfo() As UInteger
        ' 244 for ADQAIModuleInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQAIModuleInfo)))
    End Function

    'AO (Analog output)-specific
    Public Shared Function SizeOfADQAOModuleInfo() As UInteger
        ' 236 for ADQAOModuleInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQAOModuleInfo)))
    End Function

    'I2C-specific
    Public Shared Function SizeOfADQI2CModuleInfo() As UInteger
        ' 16 for ADQI2CModuleInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQI2CModuleInfo)))
    End Function

    'Pulse Width Modulation-specific
    Public Shared Function SizeOfADQPWMModuleInfo() As UInteger
        ' 20 for ADQPWMModuleInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQPWMModuleInfo)))
    End Function

    'IRQ related functions
    Public Shared Function SizeOfADQIRQInfo() As UInteger
        ' 2072 for ADQIRQInfo.
        Return CUInt(Marshal.SizeOf(GetType(ADQIRQInfo)))
    End Function

    Public Shared Function SizeOfADQIRQEnable() As UInteger
        ' 44 for ADQIRQEnable.
        Return CUInt(Marshal.SizeOf(GetType(ADQIRQEnable)))
    End Function

    Public Shared Function SizeOfADQIRQStatus() As UInteger
        ' 44 for ADQIRQStatus.
        Return CUInt(Marshal.SizeOf(GetType(ADQIRQStatus)))
    End Function

    'Timer
    Public Shared Function SizeOfGALLETECConfigCNTR8254() As UInteger
        ' 20, the counterConfigSize to pass with an 8254 configuration.
        Return CUInt(Marshal.SizeOf(GetType(GALLETECConfigCNTR8254)))
    End Function

    Public Shared Function SizeOfGALLETECConfigCNTRCountDown32Bit() As UInteger
        ' 32, the counterConfigSize to pass with a count-down configuration.
        Return CUInt(Marshal.SizeOf(GetType(GALLETECConfigCNTRCountDown32Bit)))
    End Function

    ''' <summary>
    ''' The CYNOTEC release these declarations belong to, which is not a driver export: the version
    ''' of the assembly that holds them, major in the high 16 bits and minor in the low 16 bits.
    ''' </summary>
    Public Shared Function getCYNOTECReleaseNumber() As Integer
        ' The version comes from the assembly holding GalletecDriver, not from the native library.
        With GetType(GalletecDriver).Assembly.GetName().Version
            ' Version 3.7 gives (3 << 16) Or 7 = &H30007 = 196615. The halves only separate
            ' cleanly while Minor stays below 65536.
            Return (.Major << 16) Or .Minor
        End With
    End Function

    ' Each structure's ALLOC_SIZE is the ID that its constructor takes.
    Public Const GALLETEC_SYSTEM_INFO_ALLOC_SIZE As UInteger = GALLETECSystemInfo_ID
    Public Const GALLETEC_BOARD_INFO_ALLOC_SIZE As UInteger = GALLETECBoardInfo_ID
    Public Const GALLETEC_BOARD_PCI_INFO_ALLOC_SIZE As UInteger = GALLETECBoardPCIInfo_ID
    Public Const GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE As UInteger = GALLETECGeneralModuleInfo_ID
    Public Const GALLETEC_HW_TRIGGER_INFO_ALLOC_SIZE As UInteger = ADQHWTriggerInfo_ID
    Public Const GALLETEC_DI_MODULE_INFO_ALLOC_SIZE As UInteger = ADQDIModuleInfo_ID
    Public Const GALLETEC_DO_MODULE_INFO_ALLOC_SIZE As UInteger = ADQDOModuleInfo_ID
    Public Const GALLETEC_DIO_MODULE_INFO_ALLOC_SIZE As UInteger = ADQDIOModuleInfo_ID
    Public Const GALLETEC_CNTR_MODULE_INFO_ALLOC_SIZE As UInteger = ADQCNTRModuleInfo_ID
    Public Const GALLETEC_AI_MODULE_INFO_ALLOC_SIZE As UInteger = ADQAIModuleInfo_ID
    Public Const GALLETEC_AO_MODULE_INFO_ALLOC_SIZE As UInteger = ADQAOModuleInfo_ID
    Public Const GALLETEC_I2C_MODULE_INFO_ALLOC_SIZE As UInteger = ADQI2CModuleInfo_ID
    Public Const GALLETEC_PWM_MODULE_INFO_ALLOC_SIZE As UInteger = ADQPWMModuleInfo_ID
    Public Const GALLETEC_IRQ_INFO_ALLOC_SIZE As UInteger = ADQIRQInfo_ID

    ' Module types, as GalletecConstants.GALLETEC_MODULE_TYPE_*.
    Public Const GALLETEC_MODULE_TYPE_DIGITAL_INPUT As UInteger = &H30000
    ''' <summary>
    ''' These are the values galletecGetModuleType and GALLETECGeneralModuleInfo.ModuleType carry.
    ''' They are plain values, not bits, so compare with =.
    ''' </summary>
    Public Const GALLETEC_MODULE_TYPE_DIGITAL_OUTPUT As UInteger = &H30001
    Public Const GALLETEC_MODULE_TYPE_DIGITAL_INPUT_OUTPUT As UInteger = &H30002
    Public Const GALLETEC_MODULE_TYPE_COUNTER As UInteger = &H30003
    Public Const GALLETEC_MODULE_TYPE_EXTERNAL_INTERRUPT As UInteger = &H30004
    Public Const GALLETEC_MODULE_TYPE_ANALOG_INPUT As UInteger = &H30005
    Public Const GALLETEC_MODULE_TYPE_ANALOG_OUTPUT As UInteger = &H30006
    Public Const GALLETEC_MODULE_TYPE_I2C As UInteger = &H30007
    Public Const GALLETEC_MODULE_TYPE_PWM As UInteger = &H30008
    Public Const GALLETEC_MODULE_TYPE_FIN As UInteger = &H30009
    Public Const GALLETEC_MODULE_TYPE_I2SO As UInteger = &H3000A

    ''' <summary>
    ''' Values for galletecDIOGetDirection and galletecDIOSetDirection.
    ''' </summary>
    Public Const GALLETEC_DIO_DIRECTION_INPUT As UInteger = &H40000
    Public Const GALLETEC_DIO_DIRECTION_OUTPUT As UInteger = &H40001

    ' Bits of GALLETECBoardInfo.BusType.
    Public Const GALLETEC_BUS_TYPE_PCI As UInteger = &H1
    ''' <summary>
    ''' These are bit flags, so test one with (BusType And GALLETEC_BUS_TYPE_USB) &lt;&gt; 0. A
    ''' value of &amp;H9 has the PCI and Ethernet bits set.
    ''' </summary>
    Public Const GALLETEC_BUS_TYPE_USB As UInteger = &H2
    Public Const GALLETEC_BUS_TYPE_PXIE As UInteger = &H4
    Public Const GALLETEC_BUS_TYPE_ETHERNET As UInteger = &H8

    ' Bits of GALLETECBoardInfo.TTLVoltageLevel, and the level galletecGetBoardTTLVoltage gives.
    Public Const GALLETEC_BOARD_TTL_VOLTAGE_LOW As UInteger = &H1
    ''' <summary>
    ''' These are bit flags like the bus types, so TTLVoltageLevel &amp;H3 has both levels set.
    ''' </summary>
    Public Const GALLETEC_BOARD_TTL_VOLTAGE_HIGH As UInteger = &H2

    ' GALLETECGeneralModuleInfo.ClockType: GalletecConstants' CLOCK_TYPE NONE, SOFTWARE and HARDWARE.
    Public Const GALLETEC_MODULE_CLOCK_TYPE_FIXED As UInteger = &H80000
    ''' <summary>
    ''' Values for GALLETECGeneralModuleInfo.ClockType. The constructor starts it at the FIXED
    ''' value.
    ''' </summary>
    Public Const GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_PASSIVE As UInteger = &H80001
    Public Const GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_ACTIVE As UInteger = &H80002

    ' ADQCNTRModuleInfo.CounterType: an 8254 (GalletecConstants.GALLETEC_CNTR_TYPE_8254) counts down.
    Public Const GALLETEC_CNTR_MODULE_TYPE_DOWN As UInteger = &H90000
    ''' <summary>
    ''' Values for ADQCNTRModuleInfo.CounterType, compared with =.
    ''' </summary>
    Public Const GALLETEC_CNTR_MODULE_TYPE_UP As UInteger = &H90002
    Public Const GALLETEC_CNTR_MODULE_TYPE_UP_DOWN As UInteger = &H90003

    ' Bits of ADQCNTRModuleInfo.ClockSources (GalletecConstants.GALLETEC_CNTR_CLOCK_SOURCE_* &H50001,
    ' &H50002 carry the external and internal bits).
    Public Const GALLETEC_CNTR_MODULE_CLOCK_SOURCES_EXTERNAL As UInteger = &H1
    ''' <summary>
    ''' These are bits, so ClockSources &amp;H3 has both the external and the internal bit set.
    ''' </summary>
    Public Const GALLETEC_CNTR_MODULE_CLOCK_SOURCES_INTERNAL As UInteger = &H2
    Public Const GALLETEC_CNTR_MODULE_CLOCK_SOURCES_PXIE As UInteger = &H4

    ' The selected calibration, as GalletecConstants.GALLETEC_CALIBRATION_FACTORY and _USER_1.
    Public Const GALLETEC_ANALOG_CALIBRATION_ENABLE_FACTORY As UInteger = &H70000
    ''' <summary>
    ''' Values for galletecAnalogSelectCalibration and galletecAnalogGetSelectedCalibration.
    ''' </summary>
    Public Const GALLETEC_ANALOG_CALIBRATION_ENABLE_USER As UInteger = &H70001

    ' ADQAIRange/ADQAORange.PhysicalUnit: VOLT and AMPERE as GalletecConstants.GALLETEC_PHYSICAL_UNIT_*
    ' (OHM is &HA0002), the others after them.
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_VOLT As UInteger = &HA0000
    ''' <summary>
    ''' Values of the PhysicalUnit field in ADQAIRange and ADQAORange. They are compared with =, not
    ''' tested as bits.
    ''' </summary>
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_AMPERE As UInteger = &HA0001
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_NONE As UInteger = &HA0003
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_RPM As UInteger = &HA0004
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_LUX As UInteger = &HA0005
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_DEGREE As UInteger = &HA0006
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_RAD As UInteger = &HA0007
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_RADIAN_PER_SEC As UInteger = &HA0008
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_3D_COMPASS_DEGREE As UInteger = &HA0009
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_G_FORCE As UInteger = &HA000A
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_GAUSS As UInteger = &HA000B
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_HUMIDITY As UInteger = &HA000C
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_PASCAL As UInteger = &HA000D
    ''' <summary>
    ''' The unit constants are consecutive from &amp;HA0003 to here, each one above the last.
    ''' </summary>
    Public Const GALLETEC_RANGE_PHYSICAL_UNIT_CELCIUS As UInteger = &HA000E

End Class
End Namespace
