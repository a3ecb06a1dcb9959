Imports System.Runtime.InteropServices
Imports System.Security

Namespace CYNOTEC.Boards
    Public NotInheritable Class GalletecConstants

        ''' <summary>
        ''' If an argument to a function is not needed, this value can be sent instead.
        ''' </summary>
        Public Const GALLETEC_QUERY_UNUSED_PARAMETER As UInt32 = &HFFFFFFFFUI

        ''' <summary>
        ''' Query to galletecGetSystemInfo() for the number of boards attached to the system.
        ''' </summary>
        Public Const GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS As UInt32 = 1UI

        ''' <summary>
        ''' Query to galletecGetSystemInfo() for a handle to the board referenced as Board Index.
        ''' </summary>
        Public Const GALLETEC_QUERY_SYSTEM_BOARD_HANDLE As UInt32 = 2UI

        ''' <summary>
        ''' Query to galletecGetBoardInfo() for the number of modules in the board.
        ''' </summary>
        Public Const ADO_QUERY_BOARD_NUMBER_OF_MODULES As UInt32 = &H10001UI

        ''' <summary>
        ''' Query to galletecGetBoardInfo() for the descriptive information about the board.
        ''' </summary>
        Public Const GALLETEC_QUERY_BOARD_INFO As UInt32 = &H10002UI

        ''' <summary>
        ''' Query to galletecGetModuleType() for the module type parameter.
        ''' </summary>
        Public Const ADO_QUERY_MODULE_TYPE As UInt32 = &H20001UI

        ''' <summary>
        ''' Query to galletecGetModuleInfo() for information about the Module.
        ''' </summary>
        ''' <remarks>
        ''' This is specific to the type of module.
        ''' </remarks>
        Public Const GALLETEC_QUERY_MODULE_INFO As UInt32 = &H20002UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_DI.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DI As UInt32 = &H30000UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_DO.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DO As UInt32 = &H30001UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_DIO.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DIO As UInt32 = &H30002UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_CNTR.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_CNTR As UInt32 = &H30003UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_EXTINT.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_EXTINT As UInt32 = &H30004UI


        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_AI.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_AI As UInt32 = &H30005UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_AO.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_AO As UInt32 = &H30006UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_I2C.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_I2C As UInt32 = &H30007UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_PWM.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_PWM As UInt32 = &H30008UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_FIN.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_FIN As UInt32 = &H30009UI

        ''' <summary>
        ''' The module type is a GALLETEC_MODULE_TYPE_I2SO.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_I2SO As UInt32 = &H3000AUI

        ''' <summary>
        ''' Generic DI channel type for use with GALLETEC_CNTR_*_MODE_* when using
        ''' GALLETEC_CNTR_CLOCK_SOURCE_* on GALLETEC_MODULE_TYPE_CNTR.
        ''' </summary>
        Public Const GALLETEC_DIO_INPUT As UInt32 = &H40000UI

        ''' <summary>
        ''' Generic DO channel type for use with GALLETEC_CNTR_*_MODE_* when using
        ''' GALLETEC_CNTR_CLOCK_SOURCE_* on GALLETEC_MODULE_TYPE_CNTR.
        ''' </summary>
        Public Const GALLETEC_DIO_OUTPUT As UInt32 = &H40001UI

        ''' <summary>
        ''' Indicates that the GALLETEC_MODULE_TYPE_CNTR should source from the default
        ''' clock.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT As UInt32 = &H50000UI

        ''' <summary>
        ''' Indicates that the GALLETEC_MODULE_TYPE_CNTR should source from the external
        ''' clock source.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL As UInt32 = &H50001UI

        ''' <summary>
        ''' Indicates that the GALLETEC_MODULE_TYPE_CNTR should source from a on board
        ''' 10 MHz clock.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ As UInt32 = &H50002UI

        ''' <summary>
        ''' Indicates that the GALLETEC_MODULE_TYPE_CNTR should source from a on board
        ''' 66 MHz clock.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ As UInt32 = &H50004UI

        ''' <summary>
        ''' Mode constant for the counter.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_0 As UInt32 = &H60000UI

        ''' <summary>
        ''' Mode constant for the counter.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_1 As UInt32 = &H60001UI

        ''' <summary>
        ''' Mode constant for the counter.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_2 As UInt32 = &H60002UI

        ''' <summary>
        ''' Mode constant for the counter.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_3 As UInt32 = &H60003UI

        ''' <summary>
        ''' Mode constant for the counter.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_4 As UInt32 = &H60004UI

        ''' <summary>
        ''' Mode constant for the counter.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_5 As UInt32 = &H60005UI

        ''' <summary>
        ''' Calibration type is the factory setting.
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_FACTORY As UInt32 = &H70000UI

        ''' <summary>
        ''' The calibration type is the NVRAM setting.
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_USER_1 As UInt32 = &H70001UI

        ''' <summary>
        ''' The calibration type is the NVRAM setting.
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_USER_2 As UInt32 = &H70002UI

        ''' <summary>
        ''' The calibration type is the NVRAM setting.
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_USER_3 As UInt32 = &H70003UI

        ''' <summary>
        ''' The calibration type is the NVRAM setting.
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_USER_4 As UInt32 = &H70004UI

        ''' <summary>
        ''' The voltage level on open drain GALLETEC_MODULE_TYPE_EXTINT is 3.3 volts.
        ''' </summary>
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_3_3_VOLTS As UInt32 = &H1UI

        ''' <summary>
        ''' The voltage level on open drain GALLETEC_MODULE_TYPE_EXTINT is 5.0 volts.
        ''' </summary>
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_5_0_VOLTS As UInt32 = &H2UI

        ''' <summary>
        ''' Clock type denoting that no clock is used.
        ''' </summary>
        Public Const GALLETEC_CLOCK_TYPE_NONE As UInt32 = &H80000UI

        ''' <summary>
        ''' Clock type denoting that the clock is driven by software.
        ''' </summary>
        Public Const GALLETEC_CLOCK_TYPE_SOFTWARE As UInt32 = &H80001UI

        ''' <summary>
        ''' Clock type denoting that the clock is driven by hardware.
        ''' </summary>
        Public Const GALLETEC_CLOCK_TYPE_HARDWARE As UInt32 = &H80002UI

        ''' <summary>
        ''' The counter type is an 8254 counter.
        ''' </summary>
        Public Const GALLETEC_CNTR_TYPE_8254 As UInt32 = &H90000UI

        ''' <summary>
        ''' The counter type is a 32-bit Count-Down function.
        ''' </summary>
        Public Const GALLETEC_CNTR_TYPE_COUNT_DOWN_32_BIT As UInt32 = &H90001UI

        ''' <summary>
        ''' The units of measurement on the physical channel are volts.
        ''' </summary>
        Public Const GALLETEC_PHYSICAL_UNIT_VOLT As UInt32 = &HA0000UI

        ''' <summary>
        ''' The units of measurement on the physical channel are amps.
        ''' </summary>
        Public Const GALLETEC_PHYSICAL_UNIT_AMPERE As UInt32 = &HA0001UI

        ''' <summary>
        ''' The units of measurement on the physical channel are ohms.
        ''' </summary>
        Public Const GALLETEC_PHYSICAL_UNIT_OHM As UInt32 = &HA0002UI

        ''' <summary>
        ''' The Board Index is residing on the PCI bus of the host computer.
        ''' </summary>
        Public Const GALLETEC_BUS_TYPE_PCI As UInt32 = &HB0000UI

        ''' <summary>
        ''' The Board Index is residing on the USB port of the host computer.
        ''' </summary>
        Public Const GALLETEC_BUS_TYPE_USB As UInt32 = &HB0001UI

        ''' <summary>
        ''' Used for Analog Input Start and Stop callback function call.
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_START As UInt32 = &H1UI

        ''' <summary>
        ''' Used for Analog Input Data callback function call.
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_DATA As UInt32 = &H2UI

        ''' <summary>
        ''' Used for Analog Input Start and Stop callback function call.
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_STOP As UInt32 = &H4UI

        ''' <summary>
        ''' Used to represent an infinite time out (DO NOT USE A VALUE).
        ''' </summary>
        Public Const GALLETEC_TIMEOUT_INFINITE As UInt32 = &H0UI

        ''' <summary>
        ''' To represent an unknown number of repeated situations.
        ''' </summary>
        Public Const GALLETEC_NUMBER_UNKNOWN As UInt32 = &H0UI

        ''' <summary>
        ''' Infinite hardware start trigger timeout for GALLETEC_MODULE_TYPE_AI and GALLETEC_MODULE_TYPE_AO
        ''' </summary>
        Public Const GALLETEC_HW_START_TRIGGER_TIMEOUT_INFINITE As UInt32 = &HFFFFFFFFUI

    End Class

    Public NotInheritable Class GalletecErrors
        ''' <summary>
        ''' A mask for the very serious type of errors.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_MASK As UInt32 = &HF0000000UI

        ''' <summary>
        ''' A very serious error type.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_FATAL As UInt32 = &H80000000UI

        ''' <summary>
        ''' A serious error type. Anything returned should be considered an
        ''' error unless noted otherwise.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_ERROR As UInt32 = &H40000000UI

        ''' <summary>
        ''' A less serious error type.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_WARNING As UInt32 = &H20000000UI

        ''' <summary>
        ''' An informative error type.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_HINT As UInt32 = &H10000000UI

        ''' <summary>
        ''' An operation was successfully completed.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_SUCCESS As UInt32 = &H0UI

        ''' <summary>
        ''' Internal information
        ''' </summary>
        Public Const GALLETEC_ERROR_INTERNAL_INFORMATION As UInt32 = &H2000000UI

        ''' <summary>
        ''' More information exists on this error
        ''' </summary>
        Public Const GALLETEC_ERROR_MORE_INFORMATION As UInt32 = &H1000000UI

        ''' <summary>
        ''' Mask for Parameters Error
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_MASK As UInt32 = &HF0000UI

        ''' <summary>
        ''' Explicitly sets No Parameter Error
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_NONE As UInt32 = &H0UI

        ''' <summary>
        ''' Parameter 1 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_1 As UInt32 = &H10000UI

        ''' <summary>
        ''' Parameter 2 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_2 As UInt32 = &H20000UI

        ''' <summary>
        ''' Parameter 3 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_3 As UInt32 = &H30000UI

        ''' <summary>
        ''' Parameter 4 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_4 As UInt32 = &H40000UI

        ''' <summary>
        ''' Parameter 5 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_5 As UInt32 = &H50000UI

        ''' <summary>
        ''' Parameter 6 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_6 As UInt32 = &H60000UI

        ''' <summary>
        ''' Parameter 7 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_7 As UInt32 = &H70000UI

        ''' <summary>
        ''' Parameter 8 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_8 As UInt32 = &H80000UI

        ''' <summary>
        ''' Parameter 9 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_9 As UInt32 = &H90000UI

        ''' <summary>
        ''' Parameter 10 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_10 As UInt32 = &H100000UI

        ''' <summary>
        ''' Parameter 11 is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_11 As UInt32 = &H110000UI

        ''' <summary>
        ''' No error was found.
        ''' </summary>
        Public Const GALLETEC_ERROR_NONE As UInt32 = &H0

        ''' <summary>
        ''' Contact Technical Support.
        ''' </summary>
        Public Const GALLETEC_ERROR_INTERNAL As UInt32 = &H1UI

        ''' <summary>
        ''' One of the arguments passed to the function was invalid.
        ''' </summary>
        Public Const GALLETEC_ERROR_INVALID_PARAMETER As UInt32 = &H2UI

        ''' <summary>
        ''' No devices were found in the system.
        ''' </summary>
        Public Const GALLETEC_ERROR_NO_DEVICES As UInt32 = &H3UI

        ''' <summary>
        ''' Attempt to open a device that is already open.
        ''' </summary>
        Public Const GALLETEC_ERROR_ALREADY_OPEN As UInt32 = &H4UI

        ''' <summary>
        ''' Attempt to access a device that has not been opened.
        ''' </summary>
        Public Const GALLETEC_ERROR_NOT_OPEN As UInt32 = &H5UI

        ''' <summary>
        ''' Board index entered was higher than the number of devices in the system.
        ''' </summary>
        Public Const GALLETEC_ERROR_INVALID_BOARD_INDEX As UInt32 = &H6UI

        ''' <summary>
        ''' Attempt to open the Board Index failed.
        ''' </summary>
        Public Const GALLETEC_ERROR_CANNOT_OPEN_BOARD As UInt32 = &H7UI

        ''' <summary>
        ''' Module Index entered was higher than the number of
        ''' Modules in the system.
        ''' </summary>
        Public Const GALLETEC_ERROR_INVALID_MODULE_INDEX As UInt32 = &H8UI

        ''' <summary>
        ''' A call to galletecGetSystemInfo() was made with an invalid value.
        ''' </summary>
        Public Const GALLETEC_ERROR_UNKNOWN_SYSTEM_QUERY As UInt32 = &H9UI

        ''' <summary>
        ''' The buffer supplied to the function was too small.
        ''' </summary>
        Public Const GALLETEC_ERROR_BUFFER_TOO_SMALL As UInt32 = &HAUI

        ''' <summary>
        ''' The function call was an unsupported operation.
        ''' </summary>
        Public Const GALLETEC_ERROR_UNSUPPORTED As UInt32 = &HBUI

        ''' <summary>
        ''' An interrupt has already been enabled with a different object.
        ''' </summary>
        Public Const GALLETEC_ERROR_IRQ_ALREADY_ENABLED As UInt32 = &HCUI

        ''' <summary>
        ''' An interrupt has not been enabled with this object.
        ''' </summary>
        Public Const GALLETEC_ERROR_IRQ_NOT_ENABLED As UInt32 = &HDUI

        ''' <summary>
        ''' An operation did not complete in the allotted time.
        ''' </summary>
        Public Const GALLETEC_ERROR_TIMEOUT As UInt32 = &HEUI

        ''' <summary>
        ''' Indicates the particular module is busy.
        ''' </summary>
        Public Const GALLETEC_ERROR_MODULE_BUSY As UInt32 = &HFUI

        ''' <summary>
        ''' Data is being acquired faster than it is being read out.
        ''' </summary>
        ''' <remarks>
        ''' This error indicates the kernel buffers (driver) is full.
        ''' </remarks>
        Public Const GALLETEC_ERROR_KERNEL_BUFFER_OVERFLOW As UInt32 = &H10UI

        ''' <summary>
        ''' The channel index for input is greater than the number of input channels.
        ''' </summary>
        Public Const GALLETEC_ERROR_AI_INVALID_CHANNEL_INDEX As UInt32 = &H11UI

        ''' <summary>
        ''' The range index for input is greater than the number of input ranges.
        ''' </summary>
        Public Const GALLETEC_ERROR_AI_INVALID_RANGE_INDEX As UInt32 = &H12UI

        ''' <summary>
        ''' The frame length for input is greater than the acceptable number of samples or
        ''' less than the minimum number of samples.
        ''' </summary>
        Public Const GALLETEC_ERROR_AI_INVALID_FRAME_LENGTH As UInt32 = &H13UI

        ''' <summary>
        ''' Data is attempting to transfer from the module with no async write started.
        ''' </summary>
        Public Const GALLETEC_ERROR_WRITE_OP_NOT_RUNNING As UInt32 = &H14UI

        ''' <summary>
        ''' There is no more data to be read from the kernel buffers.
        ''' </summary>
        Public Const GALLETEC_ERROR_KERNEL_BUFFER_UNDERFLOW As UInt32 = &H15UI

        ''' <summary>
        ''' The size or id of given structure were not correct.
        ''' </summary>
        Public Const GALLETEC_ERROR_STRUCTURE_SIZE_OR_ID_FALSE As UInt32 = &H16UI

        ''' <summary>
        ''' The ID of given structure was not correct.
        ''' </summary>
        Public Const GALLETEC_ERROR_STRUCTURE_ID_FALSE As UInt32 = &H17UI

        ''' <summary>
        ''' There was a communication error with the device.
        ''' </summary>
        Public Const GALLETEC_ERROR_NETWORK_COMMUNICATION As UInt32 = &H18UI

        ''' <summary>
        ''' There was a time out communication error with the device.
        ''' </summary>
        Public Const GALLETEC_ERROR_NETWORK_TIMEOUT As UInt32 = &H19UI

        ''' <summary>
        ''' The frequency entered for input is incorrect.
        ''' </summary>
        Public Const GALLETEC_ERROR_FREQUENCY_INVALID As UInt32 = &H1AUI
    End Class
End Namespace
