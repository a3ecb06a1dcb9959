' Holds the numeric codes exchanged with the board driver: query selectors, module types,
' per-feature option values and the layout of error codes. Most option groups share a high word,
' such as &H3xxxx for module types, &H5xxxx for counter clock sources and &H6xxxx for counter
' modes, so one value carries both group and choice. GalletecCommon turns these codes into display
' text. Error codes are built from fields that can be separated with the masks in GalletecErrors,
' while the modules in this program compare the whole code against GALLETEC_ERROR_NONE.
Option Explicit On
Option Strict On

Imports MIO = ReadBuffer.CYNOTEC.Boards
Imports MIOD = ReadBuffer.CYNOTEC.Boards.GalletecDriver

Namespace CYNOTEC.Boards
    Public NotInheritable Class GalletecConstants

        Public Const GALLETEC_QUERY_UNUSED_PARAMETER As UInt32 = &HFFFFFFFFUI
        ''' <summary>
        ''' Codes whose names say SYSTEM are plain small numbers, BOARD codes use &amp;H1xxxx and
        ''' MODULE codes use &amp;H2xxxx.
        ''' </summary>
        Public Const GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS As UInt32 = 1
        Public Const GALLETEC_QUERY_SYSTEM_BOARD_HANDLE As UInt32 = 2
        Public Const ADO_QUERY_BOARD_NUMBER_OF_MODULES As UInt32 = &H10001
        Public Const GALLETEC_QUERY_BOARD_INFO As UInt32 = &H10002
        Public Const ADO_QUERY_MODULE_TYPE As UInt32 = &H20001
        Public Const GALLETEC_QUERY_MODULE_INFO As UInt32 = &H20002

        ''' <summary>
        ''' Module type codes are consecutive in the low bits. GalletecCommon maps each to a short
        ''' name and shows any unknown code in hex.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DI As UInt32 = &H30000
        Public Const GALLETEC_MODULE_TYPE_DO As UInt32 = &H30001
        Public Const GALLETEC_MODULE_TYPE_DIO As UInt32 = &H30002
        Public Const GALLETEC_MODULE_TYPE_CNTR As UInt32 = &H30003
        Public Const GALLETEC_MODULE_TYPE_EXTINT As UInt32 = &H30004
        Public Const GALLETEC_MODULE_TYPE_AI As UInt32 = &H30005
        Public Const GALLETEC_MODULE_TYPE_AO As UInt32 = &H30006
        Public Const GALLETEC_MODULE_TYPE_I2C As UInt32 = &H30007
        Public Const GALLETEC_MODULE_TYPE_PWM As UInt32 = &H30008
        Public Const GALLETEC_MODULE_TYPE_FIN As UInt32 = &H30009
        Public Const GALLETEC_MODULE_TYPE_I2SO As UInt32 = &H3000A
        ''' <summary>
        ''' DigitalInputModule.ConfigureModule passes GALLETEC_DIO_INPUT for DIO modules.
        ''' </summary>
        Public Const GALLETEC_DIO_INPUT As UInt32 = &H40000
        Public Const GALLETEC_DIO_OUTPUT As UInt32 = &H40001
        ''' <summary>
        ''' The non-default sources use separate low bits (1, 2, 4) under the shared &amp;H50000
        ''' word, so one value can report a set of them. CounterModule tests each source with (set
        ''' And source) = source. A reported set of &amp;H50003 contains both External (&amp;H50001)
        ''' and Internal 10 MHz (&amp;H50002), while &amp;H50004 contains neither.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT As UInt32 = &H50000
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL As UInt32 = &H50001
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ As UInt32 = &H50002
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ As UInt32 = &H50004

        ''' <summary>
        ''' The mode number is in the low bits. GalletecCommon.Counter8254Modes lists these in this
        ''' order, so a mode index maps to the same mode number.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_0 As UInt32 = &H60000
        Public Const GALLETEC_CNTR_8254_MODE_1 As UInt32 = &H60001
        Public Const GALLETEC_CNTR_8254_MODE_2 As UInt32 = &H60002
        Public Const GALLETEC_CNTR_8254_MODE_3 As UInt32 = &H60003
        Public Const GALLETEC_CNTR_8254_MODE_4 As UInt32 = &H60004
        Public Const GALLETEC_CNTR_8254_MODE_5 As UInt32 = &H60005
        Public Const GALLETEC_CALIBRATION_FACTORY As UInt32 = &H70000
        Public Const GALLETEC_CALIBRATION_USER_1 As UInt32 = &H70001
        Public Const GALLETEC_CALIBRATION_USER_2 As UInt32 = &H70002
        Public Const GALLETEC_CALIBRATION_USER_3 As UInt32 = &H70003
        Public Const GALLETEC_CALIBRATION_USER_4 As UInt32 = &H70004
        ''' <summary>
        ''' Unlike the other groups, these two start at 1 and carry no group word in the high bits.
        ''' </summary>
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_3_3_VOLTS As UInt32 = 1
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_5_0_VOLTS As UInt32 = 2
        ''' <summary>
        ''' GalletecCommon.GetClockTypeName turns these into the "None", "Software" and "Hardware"
        ''' labels shown in module names.
        ''' </summary>
        Public Const GALLETEC_CLOCK_TYPE_NONE As UInt32 = &H80000
        Public Const GALLETEC_CLOCK_TYPE_SOFTWARE As UInt32 = &H80001
        Public Const GALLETEC_CLOCK_TYPE_HARDWARE As UInt32 = &H80002
        Public Const GALLETEC_CNTR_TYPE_8254 As UInt32 = &H90000
        Public Const GALLETEC_CNTR_TYPE_COUNT_DOWN_32_BIT As UInt32 = &H90001
        ''' <summary>
        ''' AnalogRange receives one of these from the driver's range table, and GalletecCommon maps
        ''' it to a name and a symbol.
        ''' </summary>
        Public Const GALLETEC_PHYSICAL_UNIT_VOLT As UInt32 = &HA0000
        Public Const GALLETEC_PHYSICAL_UNIT_AMPERE As UInt32 = &HA0001
        Public Const GALLETEC_PHYSICAL_UNIT_OHM As UInt32 = &HA0002
        Public Const GALLETEC_BUS_TYPE_PCI As UInt32 = &HB0000
        Public Const GALLETEC_BUS_TYPE_USB As UInt32 = &HB0001

        ''' <summary>
        ''' Each is a distinct single bit, so they can be combined with Or and tested with And.
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_START As UInt32 = &H1
        Public Const GALLETEC_CALLED_FOR_DATA As UInt32 = &H2
        Public Const GALLETEC_CALLED_FOR_STOP As UInt32 = &H4

        ''' <summary>
        ''' Zero, not all bits set, means infinite here. GALLETEC_NUMBER_UNKNOWN is also zero, so the two
        ''' cannot be told apart by value.
        ''' </summary>
        Public Const GALLETEC_TIMEOUT_INFINITE As UInt32 = 0
        Public Const GALLETEC_NUMBER_UNKNOWN As UInt32 = 0

        ''' <summary>
        ''' This timeout uses all bits set for infinite, unlike GALLETEC_TIMEOUT_INFINITE, which is zero.
        ''' </summary>
        Public Const GALLETEC_HW_START_TRIGGER_TIMEOUT_INFINITE As UInt32 = &HFFFFFFFFUI

    End Class

    ''' <summary>
    ''' An error code combines fields. The top nibble is the type, the bits under
    ''' GALLETEC_ERROR_PARAMETER_MASK name the rejected parameter, and the low bits hold the error
    ''' number. For example, GalletecCommon.NotOpen, &amp;H80000005, is GALLETEC_ERROR_TYPE_FATAL Or
    ''' GALLETEC_ERROR_NOT_OPEN.
    ''' </summary>
    Public NotInheritable Class GalletecErrors

        ''' <summary>
        ''' AND a code with this mask and compare the result with the GALLETEC_ERROR_TYPE_* values. A
        ''' result of zero means success.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_MASK As UInt32 = &HF0000000UI
        ''' <summary>
        ''' Each type is a single bit of the top nibble, and success is the all-zero type.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_FATAL As UInt32 = &H80000000UI
        Public Const GALLETEC_ERROR_TYPE_ERROR As UInt32 = &H40000000
        Public Const GALLETEC_ERROR_TYPE_WARNING As UInt32 = &H20000000
        Public Const GALLETEC_ERROR_TYPE_HINT As UInt32 = &H10000000
        Public Const GALLETEC_ERROR_TYPE_SUCCESS As UInt32 = &H0
        ''' <summary>
        ''' These flag bits lie between the type nibble and the parameter field, outside both masks.
        ''' </summary>
        Public Const GALLETEC_ERROR_INTERNAL_INFORMATION As UInt32 = &H2000000
        Public Const GALLETEC_ERROR_MORE_INFORMATION As UInt32 = &H1000000
        ''' <summary>
        ''' After the type and this field are masked off, the rest is the error number. For example,
        ''' GALLETEC_ERROR_TYPE_ERROR Or GALLETEC_ERROR_PARAMETER_2 Or
        ''' GALLETEC_ERROR_INVALID_PARAMETER is &amp;H40020002. The type mask yields &amp;H40000000,
        ''' this mask yields &amp;H20000 (parameter 2), and 2 remains.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_MASK As UInt32 = &HF0000
        Public Const GALLETEC_ERROR_PARAMETER_NONE As UInt32 = &H0
        Public Const GALLETEC_ERROR_PARAMETER_1 As UInt32 = &H10000
        Public Const GALLETEC_ERROR_PARAMETER_2 As UInt32 = &H20000
        Public Const GALLETEC_ERROR_PARAMETER_3 As UInt32 = &H30000
        Public Const GALLETEC_ERROR_PARAMETER_4 As UInt32 = &H40000
        Public Const GALLETEC_ERROR_PARAMETER_5 As UInt32 = &H50000
        Public Const GALLETEC_ERROR_PARAMETER_6 As UInt32 = &H60000
        Public Const GALLETEC_ERROR_PARAMETER_7 As UInt32 = &H70000
        Public Const GALLETEC_ERROR_PARAMETER_8 As UInt32 = &H80000
        Public Const GALLETEC_ERROR_PARAMETER_9 As UInt32 = &H90000
        Public Const GALLETEC_ERROR_PARAMETER_10 As UInt32 = &H100000
        Public Const GALLETEC_ERROR_PARAMETER_11 As UInt32 = &H110000
        ''' <summary>
        ''' Zero in every field. The modules here compare a whole code with this value, so a code
        ''' that carries only a warning or hint type, such as &amp;H20000003, counts as not
        ''' successful there.
        ''' </summary>
        Public Const GALLETEC_ERROR_NONE As UInt32 = &H0
        Public Const GALLETEC_ERROR_INTERNAL As UInt32 = &H1
        Public Const GALLETEC_ERROR_INVALID_PARAMETER As UInt32 = &H2
        Public Const GALLETEC_ERROR_NO_DEVICES As UInt32 = &H3
        Public Const GALLETEC_ERROR_ALREADY_OPEN As UInt32 = &H4
        Public Const GALLETEC_ERROR_NOT_OPEN As UInt32 = &H5
        Public Const GALLETEC_ERROR_INVALID_BOARD_INDEX As UInt32 = &H6
        Public Const GALLETEC_ERROR_CANNOT_OPEN_BOARD As UInt32 = &H7
        Public Const GALLETEC_ERROR_INVALID_MODULE_INDEX As UInt32 = &H8
        Public Const GALLETEC_ERROR_UNKNOWN_SYSTEM_QUERY As UInt32 = &H9
        Public Const GALLETEC_ERROR_BUFFER_TOO_SMALL As UInt32 = &HA
        Public Const GALLETEC_ERROR_UNSUPPORTED As UInt32 = &HB
        Public Const GALLETEC_ERROR_IRQ_ALREADY_ENABLED As UInt32 = &HC
        Public Const GALLETEC_ERROR_IRQ_NOT_ENABLED As UInt32 = &HD
        Public Const GALLETEC_ERROR_TIMEOUT As UInt32 = &HE
        Public Const GALLETEC_ERROR_MODULE_BUSY As UInt32 = &HF
        Public Const GALLETEC_ERROR_KERNEL_BUFFER_OVERFLOW As UInt32 = &H10
        Public Const GALLETEC_ERROR_AI_INVALID_CHANNEL_INDEX As UInt32 = &H11
        Public Const GALLETEC_ERROR_AI_INVALID_RANGE_INDEX As UInt32 = &H12
        Public Const GALLETEC_ERROR_AI_INVALID_FRAME_LENGTH As UInt32 = &H13
        Public Const GALLETEC_ERROR_WRITE_OP_NOT_RUNNING As UInt32 = &H14
        Public Const GALLETEC_ERROR_KERNEL_BUFFER_UNDERFLOW As UInt32 = &H15
        Public Const GALLETEC_ERROR_STRUCTURE_SIZE_OR_ID_FALSE As UInt32 = &H16
        Public Const GALLETEC_ERROR_STRUCTURE_ID_FALSE As UInt32 = &H17
        Public Const GALLETEC_ERROR_NETWORK_COMMUNICATION As UInt32 = &H18
        Public Const GALLETEC_ERROR_NETWORK_TIMEOUT As UInt32 = &H19
        Public Const GALLETEC_ERROR_FREQUENCY_INVALID As UInt32 = &H1A

    End Class

End Namespace
