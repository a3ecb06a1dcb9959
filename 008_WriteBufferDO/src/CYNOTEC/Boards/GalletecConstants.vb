Namespace CYNOTEC.Boards
''' <summary>
''' Used for definiton of constant values.
''' </summary>
Public NotInheritable Class GalletecConstants       ' InBetween: GALLETEC* constants in Galletec_constants.h

    ''' <summary>
    ''' All bits set; passed where a query takes a parameter it does not use.
    ''' </summary>
    Public Const GALLETEC_QUERY_UNUSED_PARAMETER As UInt32 = &HFFFFFFFFUI

    ' Commands for galletecGetVersion() and galletecGetInfo()
    Public Const GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS As UInt32 = &H1
    Public Const GALLETEC_QUERY_SYSTEM_BOARD_HANDLE As UInt32 = &H2

    ' Commands for galletecGetVersion() and galletecGetInfo() 
    Public Const ADO_QUERY_BOARD_NUMBER_OF_MODULES As UInt32 = 1 << 16 Or 1
    Public Const GALLETEC_QUERY_BOARD_INFO As UInt32 = 1 << 16 Or 2

    Public Const ADO_QUERY_MODULE_TYPE As UInt32 = 2 << 16 Or 1
    Public Const GALLETEC_QUERY_MODULE_INFO As UInt32 = 2 << 16 Or 2

    ' Module Types
    Public Const GALLETEC_MODULE_TYPE_DI As UInt32 = 3 << 16
    ''' <summary>
    ''' ModuleLocator searches for this type and GALLETEC_MODULE_TYPE_DIO only; 3 &lt;&lt; 16 Or 1 =
    ''' &amp;H30001.
    ''' </summary>
    Public Const GALLETEC_MODULE_TYPE_DO As UInt32 = 3 << 16 Or 1
    Public Const GALLETEC_MODULE_TYPE_DIO As UInt32 = 3 << 16 Or 2
    Public Const GALLETEC_MODULE_TYPE_CNTR As UInt32 = 3 << 16 Or 3
    Public Const GALLETEC_MODULE_TYPE_EXTINT As UInt32 = 3 << 16 Or 4
    Public Const GALLETEC_MODULE_TYPE_AI As UInt32 = 3 << 16 Or 5
    Public Const GALLETEC_MODULE_TYPE_AO As UInt32 = 3 << 16 Or 6
    Public Const GALLETEC_MODULE_TYPE_I2C As UInt32 = 3 << 16 Or 7
    Public Const GALLETEC_MODULE_TYPE_PWM As UInt32 = 3 << 16 Or 8
    Public Const GALLETEC_MODULE_TYPE_FIN As UInt32 = 3 << 16 Or 9
    Public Const GALLETEC_MODULE_TYPE_I2SO As UInt32 = 3 << 16 Or 10

    ' DIO directions
    Public Const GALLETEC_DIO_INPUT As UInt32 = 4 << 16
    Public Const GALLETEC_DIO_OUTPUT As UInt32 = 4 << 16 Or 1

    ' Clock sources for counter modules
    Public Const GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT As UInt32 = 5 << 16
    Public Const GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL As UInt32 = 5 << 16 Or 1
    Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ As UInt32 = 5 << 16 Or 2
    Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ As UInt32 = 5 << 16 Or 4

    ' Counter modes for 8254 based module
    Public Const GALLETEC_CNTR_8254_MODE_0 As UInt32 = 6 << 16
    Public Const GALLETEC_CNTR_8254_MODE_1 As UInt32 = 6 << 16 Or 1
    Public Const GALLETEC_CNTR_8254_MODE_2 As UInt32 = 6 << 16 Or 2
    Public Const GALLETEC_CNTR_8254_MODE_3 As UInt32 = 6 << 16 Or 3
    Public Const GALLETEC_CNTR_8254_MODE_4 As UInt32 = 6 << 16 Or 4
    Public Const GALLETEC_CNTR_8254_MODE_5 As UInt32 = 6 << 16 Or 5


    Public Const GALLETEC_CALIBRATION_FACTORY As UInt32 = 7 << 16
    Public Const GALLETEC_CALIBRATION_USER_1 As UInt32 = 7 << 16 Or 1
    Public Const GALLETEC_CALIBRATION_USER_2 As UInt32 = 7 << 16 Or 2
    Public Const GALLETEC_CALIBRATION_USER_3 As UInt32 = 7 << 16 Or 3
    Public Const GALLETEC_CALIBRATION_USER_4 As UInt32 = 7 << 16 Or 4

    ''' <summary>
    ''' These two do not follow the group scheme and equal small values used elsewhere, e.g. 1 is
    ''' also GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS.
    ''' </summary>
    Public Const GALLETEC_TTL_VOLTAGE_LEVEL_3_3_VOLTS As UInt32 = 1
    Public Const GALLETEC_TTL_VOLTAGE_LEVEL_5_0_VOLTS As UInt32 = 2

    ' Clocktype for all modules except TWICE
    Public Const GALLETEC_CLOCK_TYPE_NONE As UInt32 = 8 << 16
    ''' <summary>
    ''' ModuleLocator lists a module only when its clock type is software or hardware; NONE is
    ''' skipped.
    ''' </summary>
    Public Const GALLETEC_CLOCK_TYPE_SOFTWARE As UInt32 = 8 << 16 Or 1
    Public Const GALLETEC_CLOCK_TYPE_HARDWARE As UInt32 = 8 << 16 Or 2

    ' Counter API types, V3+2
    Public Const GALLETEC_CNTR_TYPE_8254 As UInt32 = 9 << 16
    Public Const GALLETEC_CNTR_TYPE_COUNT_DOWN_32_BIT As UInt32 = 9 << 16 Or 1

    ' Overloaded, V3+2
    Public Const GALLETEC_PHYSICAL_UNIT_VOLT As UInt32 = 10 << 16
    Public Const GALLETEC_PHYSICAL_UNIT_AMPERE As UInt32 = 10 << 16 Or 1
    Public Const GALLETEC_PHYSICAL_UNIT_OHM As UInt32 = 10 << 16 Or 2

    ' Board information
    Public Const GALLETEC_BUS_TYPE_PCI As UInt32 = 11 << 16
    Public Const GALLETEC_BUS_TYPE_USB As UInt32 = 11 << 16 Or 1

    ' Called for parameter in GALLETEC_HW_START_TRIGGER_FUNC
    Public Const GALLETEC_CALLED_FOR_START As UInt32 = &H1&
    Public Const GALLETEC_CALLED_FOR_DATA As UInt32 = &H2&
    Public Const GALLETEC_CALLED_FOR_STOP As UInt32 = &H4&

    ' Timeout values
    Public Const GALLETEC_TIMEOUT_INFINITE As UInt32 = 0
    Public Const GALLETEC_NUMBER_UNKNOWN As UInt32 = 0

    ' Hardware start trigger timeout infinite
    Public Const GALLETEC_HW_START_TRIGGER_TIMEOUT_INFINITE As UInt32 = &HFFFFFFFFUI

End Class
End Namespace
