' Defines the numeric codes passed to and returned from the driver: query selectors, module types,
' port directions, counter clocks and modes, calibration sets, units, bus types and callback
' reasons. Most groups share one high word and number their members in the low word, so &H30005 is
' group 3, item 5. ModuleLocator imports the class and matches the module types reported by
' galletecGetModuleType against these values in a Select Case.
Namespace CYNOTEC.Boards

    Public NotInheritable Class GalletecConstants

        ''' <summary>
        ''' All ones, the same value as GALLETEC_HW_START_TRIGGER_TIMEOUT_INFINITE, so a comparison
        ''' by value cannot tell the two apart.
        ''' </summary>
        Public Const GALLETEC_QUERY_UNUSED_PARAMETER As UInteger = &HFFFFFFFFUI

        Public Const GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS As UInteger = &H1UI
        Public Const GALLETEC_QUERY_SYSTEM_BOARD_HANDLE As UInteger = &H2UI

        Public Const ADO_QUERY_BOARD_NUMBER_OF_MODULES As UInteger = &H10001UI
        Public Const GALLETEC_QUERY_BOARD_INFO As UInteger = &H10002UI

        Public Const ADO_QUERY_MODULE_TYPE As UInteger = &H20001UI
        Public Const GALLETEC_QUERY_MODULE_INFO As UInteger = &H20002UI

        ''' <summary>
        ''' ModuleLocator reads details only for DI, DO, DIO, CNTR, EXTINT and AI; I2C, PWM, FIN and
        ''' I2SO match no case in its Select Case, so those modules are never added to its list.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DI As UInteger = &H30000UI
        Public Const GALLETEC_MODULE_TYPE_DO As UInteger = &H30001UI
        Public Const GALLETEC_MODULE_TYPE_DIO As UInteger = &H30002UI
        Public Const GALLETEC_MODULE_TYPE_CNTR As UInteger = &H30003UI
        Public Const GALLETEC_MODULE_TYPE_EXTINT As UInteger = &H30004UI
        Public Const GALLETEC_MODULE_TYPE_AI As UInteger = &H30005UI
        Public Const GALLETEC_MODULE_TYPE_AO As UInteger = &H30006UI
        Public Const GALLETEC_MODULE_TYPE_I2C As UInteger = &H30007UI
        Public Const GALLETEC_MODULE_TYPE_PWM As UInteger = &H30008UI
        Public Const GALLETEC_MODULE_TYPE_FIN As UInteger = &H30009UI
        Public Const GALLETEC_MODULE_TYPE_I2SO As UInteger = &H3000AUI

        Public Const GALLETEC_DIO_INPUT As UInteger = &H40000UI
        Public Const GALLETEC_DIO_OUTPUT As UInteger = &H40001UI

        Public Const GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT As UInteger = &H50000UI
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL As UInteger = &H50001UI
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ As UInteger = &H50002UI
        ''' <summary>
        ''' The internal sources use low words 2 and 4, skipping &amp;H50003, so external, 10 MHz
        ''' and 66 MHz each occupy a single bit.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ As UInteger = &H50004UI

        ''' <summary>
        ''' The low word equals the mode number, for example MODE_3 is &amp;H60003.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_0 As UInteger = &H60000UI
        Public Const GALLETEC_CNTR_8254_MODE_1 As UInteger = &H60001UI
        Public Const GALLETEC_CNTR_8254_MODE_2 As UInteger = &H60002UI
        Public Const GALLETEC_CNTR_8254_MODE_3 As UInteger = &H60003UI
        Public Const GALLETEC_CNTR_8254_MODE_4 As UInteger = &H60004UI
        Public Const GALLETEC_CNTR_8254_MODE_5 As UInteger = &H60005UI

        Public Const GALLETEC_CALIBRATION_FACTORY As UInteger = &H70000UI
        Public Const GALLETEC_CALIBRATION_USER_1 As UInteger = &H70001UI
        Public Const GALLETEC_CALIBRATION_USER_2 As UInteger = &H70002UI
        Public Const GALLETEC_CALIBRATION_USER_3 As UInteger = &H70003UI
        Public Const GALLETEC_CALIBRATION_USER_4 As UInteger = &H70004UI

        ''' <summary>
        ''' Plain 1 and 2 outside the group scheme, numerically equal to GALLETEC_CALLED_FOR_START
        ''' and GALLETEC_CALLED_FOR_DATA.
        ''' </summary>
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_3_3_VOLTS As UInteger = 1UI
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_5_0_VOLTS As UInteger = 2UI

        Public Const GALLETEC_CLOCK_TYPE_NONE As UInteger = &H80000UI
        Public Const GALLETEC_CLOCK_TYPE_SOFTWARE As UInteger = &H80001UI
        Public Const GALLETEC_CLOCK_TYPE_HARDWARE As UInteger = &H80002UI

        Public Const GALLETEC_CNTR_TYPE_8254 As UInteger = &H90000UI
        Public Const GALLETEC_CNTR_TYPE_COUNT_DOWN_32_BIT As UInteger = &H90001UI

        Public Const GALLETEC_PHYSICAL_UNIT_VOLT As UInteger = &HA0000UI
        Public Const GALLETEC_PHYSICAL_UNIT_AMPERE As UInteger = &HA0001UI
        Public Const GALLETEC_PHYSICAL_UNIT_OHM As UInteger = &HA0002UI

        Public Const GALLETEC_BUS_TYPE_PCI As UInteger = &HB0000UI
        Public Const GALLETEC_BUS_TYPE_USB As UInteger = &HB0001UI

        ''' <summary>
        ''' Powers of two, so they combine with Or without overlap: start Or data Or stop gives 7.
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_START As UInteger = 1UI
        Public Const GALLETEC_CALLED_FOR_DATA As UInteger = 2UI
        Public Const GALLETEC_CALLED_FOR_STOP As UInteger = 4UI

        ''' <summary>
        ''' Zero here means infinite, whereas the hardware start trigger uses all ones for infinite.
        ''' </summary>
        Public Const GALLETEC_TIMEOUT_INFINITE As UInteger = 0UI
        Public Const GALLETEC_NUMBER_UNKNOWN As UInteger = 0UI
        Public Const GALLETEC_HW_START_TRIGGER_TIMEOUT_INFINITE As UInteger = &HFFFFFFFFUI

    End Class
End Namespace
