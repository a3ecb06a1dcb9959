' Holds the numeric codes that are passed to the Galletec driver calls or compared with what they
' return. These cover query selectors, module types, DIO direction, counter settings, calibration
' slots, voltage levels, clock and counter types, physical units, bus types, callback reasons and
' timeout markers. Most groups share a value in the upper 16 bits, so a code's group can be read
' from its upper half and its member from its lower half. DigitalInputModule compares a module's
' reported type with GALLETEC_MODULE_TYPE_DIO and passes GALLETEC_DIO_INPUT to
' galletecDIOSetDirection.
Namespace CYNOTEC.Boards
Public NotInheritable Class GalletecConstants

    ''' <summary>
    ''' All 32 bits are set, so this value cannot collide with any query selector below.
    ''' </summary>
    Public Const GALLETEC_QUERY_UNUSED_PARAMETER As UInteger = &HFFFFFFFFUI

    ''' <summary>
    ''' The two system queries use plain small numbers. Board queries carry &amp;H1 in the upper
    ''' half and module queries carry &amp;H2, so &amp;H10002 means board group, item 2.
    ''' </summary>
    Public Const GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS As UInteger = 1
    Public Const GALLETEC_QUERY_SYSTEM_BOARD_HANDLE As UInteger = 2

    Public Const ADO_QUERY_BOARD_NUMBER_OF_MODULES As UInteger = &H10001
    Public Const GALLETEC_QUERY_BOARD_INFO As UInteger = &H10002

    Public Const ADO_QUERY_MODULE_TYPE As UInteger = &H20001
    Public Const GALLETEC_QUERY_MODULE_INFO As UInteger = &H20002

    ''' <summary>
    ''' The module type codes run from &amp;H30000 to &amp;H3000A without gaps. SetDirection in
    ''' DigitalInputModule tests for an exact match with GALLETEC_MODULE_TYPE_DIO.
    ''' </summary>
    Public Const GALLETEC_MODULE_TYPE_DI As UInteger = &H30000
    Public Const GALLETEC_MODULE_TYPE_DO As UInteger = &H30001
    Public Const GALLETEC_MODULE_TYPE_DIO As UInteger = &H30002
    Public Const GALLETEC_MODULE_TYPE_CNTR As UInteger = &H30003
    Public Const GALLETEC_MODULE_TYPE_EXTINT As UInteger = &H30004
    Public Const GALLETEC_MODULE_TYPE_AI As UInteger = &H30005
    Public Const GALLETEC_MODULE_TYPE_AO As UInteger = &H30006
    Public Const GALLETEC_MODULE_TYPE_I2C As UInteger = &H30007
    Public Const GALLETEC_MODULE_TYPE_PWM As UInteger = &H30008
    Public Const GALLETEC_MODULE_TYPE_FIN As UInteger = &H30009
    Public Const GALLETEC_MODULE_TYPE_I2SO As UInteger = &H3000A

    ''' <summary>
    ''' galletecDIOSetDirection receives GALLETEC_DIO_INPUT when a DIO module is prepared for reading.
    ''' </summary>
    Public Const GALLETEC_DIO_INPUT As UInteger = &H40000
    Public Const GALLETEC_DIO_OUTPUT As UInteger = &H40001

    Public Const GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT As UInteger = &H50000
    Public Const GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL As UInteger = &H50001
    Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ As UInteger = &H50002
    Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ As UInteger = &H50004

    ''' <summary>
    ''' The mode number equals the lower half of the value, so GALLETEC_CNTR_8254_MODE_3 is
    ''' &amp;H60003.
    ''' </summary>
    Public Const GALLETEC_CNTR_8254_MODE_0 As UInteger = &H60000
    Public Const GALLETEC_CNTR_8254_MODE_1 As UInteger = &H60001
    Public Const GALLETEC_CNTR_8254_MODE_2 As UInteger = &H60002
    Public Const GALLETEC_CNTR_8254_MODE_3 As UInteger = &H60003
    Public Const GALLETEC_CNTR_8254_MODE_4 As UInteger = &H60004
    Public Const GALLETEC_CNTR_8254_MODE_5 As UInteger = &H60005

    Public Const GALLETEC_CALIBRATION_FACTORY As UInteger = &H70000
    Public Const GALLETEC_CALIBRATION_USER_1 As UInteger = &H70001
    Public Const GALLETEC_CALIBRATION_USER_2 As UInteger = &H70002
    Public Const GALLETEC_CALIBRATION_USER_3 As UInteger = &H70003
    Public Const GALLETEC_CALIBRATION_USER_4 As UInteger = &H70004

    ''' <summary>
    ''' These two levels have no group prefix. Their values 1 and 2 are numerically equal to the two
    ''' system query selectors, so they should only be passed where a voltage level is expected.
    ''' </summary>
    Public Const GALLETEC_TTL_VOLTAGE_LEVEL_3_3_VOLTS As UInteger = 1
    Public Const GALLETEC_TTL_VOLTAGE_LEVEL_5_0_VOLTS As UInteger = 2

    Public Const GALLETEC_CLOCK_TYPE_NONE As UInteger = &H80000
    Public Const GALLETEC_CLOCK_TYPE_SOFTWARE As UInteger = &H80001
    Public Const GALLETEC_CLOCK_TYPE_HARDWARE As UInteger = &H80002

    Public Const GALLETEC_CNTR_TYPE_8254 As UInteger = &H90000
    Public Const GALLETEC_CNTR_TYPE_COUNT_DOWN_32_BIT As UInteger = &H90001

    Public Const GALLETEC_PHYSICAL_UNIT_VOLT As UInteger = &HA0000
    Public Const GALLETEC_PHYSICAL_UNIT_AMPERE As UInteger = &HA0001
    Public Const GALLETEC_PHYSICAL_UNIT_OHM As UInteger = &HA0002

    Public Const GALLETEC_BUS_TYPE_PCI As UInteger = &HB0000
    Public Const GALLETEC_BUS_TYPE_USB As UInteger = &HB0001

    ''' <summary>
    ''' The callback reasons are distinct single bits (1, 2 and 4), so a value that combines them
    ''' can be tested for each reason with And.
    ''' </summary>
    Public Const GALLETEC_CALLED_FOR_START As UInteger = 1
    Public Const GALLETEC_CALLED_FOR_DATA As UInteger = 2
    Public Const GALLETEC_CALLED_FOR_STOP As UInteger = 4

    ''' <summary>
    ''' Infinite is 0 for the general timeout but all bits set for the hardware start trigger
    ''' timeout, so the two markers cannot be swapped. GALLETEC_NUMBER_UNKNOWN also shares the value 0.
    ''' </summary>
    Public Const GALLETEC_TIMEOUT_INFINITE As UInteger = &H0
    Public Const GALLETEC_NUMBER_UNKNOWN As UInteger = &H0
    Public Const GALLETEC_HW_START_TRIGGER_TIMEOUT_INFINITE As UInteger = &HFFFFFFFFUI

End Class
End Namespace
