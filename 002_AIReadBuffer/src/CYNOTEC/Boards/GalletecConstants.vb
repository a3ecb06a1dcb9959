Namespace CYNOTEC.Boards

    ''' <summary>
    ''' Constants
    ''' </summary>
    Public NotInheritable Class GalletecConstants

        ''' <summary>
        ''' Query without parameter.
        ''' </summary>
        Public Const GALLETEC_QUERY_UNUSED_PARAMETER As UInteger = &HFFFFFFFFUI
        ''' <summary>
        ''' List of Boards in system
        ''' </summary>
        Public Const GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS As UInteger = &H1
        ''' <summary>
        ''' Board Handle for Board X
        ''' </summary>
        Public Const GALLETEC_QUERY_SYSTEM_BOARD_HANDLE As UInteger = &H2

        ''' <summary>
        ''' Number of Modules on board
        ''' </summary>
        Public Const ADO_QUERY_BOARD_NUMBER_OF_MODULES As UInteger = &H10001
        ''' <summary>
        ''' Get board information
        ''' </summary>
        Public Const GALLETEC_QUERY_BOARD_INFO    As UInteger = &H10002 ' Get board information

        ''' <summary>
        ''' Module Type for Module X
        ''' </summary>
        Public Const ADO_QUERY_MODULE_TYPE As UInteger = &H20001
        ''' <summary>
        ''' Get module information
        ''' </summary>
        Public Const GALLETEC_QUERY_MODULE_INFO   As UInteger = &H20002 ' Get module information

        ''' <summary>
        ''' Digital input module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DI      As UInteger = &H30000
        ''' <summary>
        ''' Digital output module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DO      As UInteger = &H30001
        ''' <summary>
        ''' Digital input/output module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DIO     As UInteger = &H30002
        ''' <summary>
        ''' Counter/timer module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_CNTR    As UInteger = &H30003
        ''' <summary>
        ''' External interrupt module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_EXTINT  As UInteger = &H30004
        ''' <summary>
        ''' Analog input module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_AI      As UInteger = &H30005
        ''' <summary>
        ''' Analog output module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_AO      As UInteger = &H30006
        ''' <summary>
        ''' I2C bus module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_I2C     As UInteger = &H30007
        ''' <summary>
        ''' PWM module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_PWM     As UInteger = &H30008
        ''' <summary>
        ''' Frequency in module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_FIN     As UInteger = &H30009
        ''' <summary>
        ''' I2S output module
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_I2SO    As UInteger = &H3000A

        ''' <summary>
        ''' Set a digital I/O channel to input.
        ''' </summary>
        Public Const GALLETEC_DIO_INPUT           As UInteger = &H40000
        ''' <summary>
        ''' Set a digital I/O channel to output.
        ''' </summary>
        Public Const GALLETEC_DIO_OUTPUT          As UInteger = &H40001

        ''' <summary>
        ''' Default source for the counter/timer module.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT         As UInteger = &H50000
        ''' <summary>
        ''' External clock source for the counter/timer module.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL        As UInteger = &H50001
        ''' <summary>
        ''' Internal 10 MHz clock source for the counter/timer module.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ As UInteger = &H50002
        ''' <summary>
        ''' Internal 66 MHz clock source for the counter/timer module.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ As UInteger = &H50004

        ''' <summary>
        ''' Interrupt on Terminal count
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_0                  As UInteger = &H60000
        ''' <summary>
        ''' Hardware controlled one shot
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_1                  As UInteger = &H60001
        ''' <summary>
        ''' Rate generator 
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_2                  As UInteger = &H60002
        ''' <summary>
        ''' Square wave rate generator 
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_3                  As UInteger = &H60003
        ''' <summary>
        ''' Software Triggered Strobe 
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_4                  As UInteger = &H60004
        ''' <summary>
        ''' Hardware Triggered Strobe 
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_5                  As UInteger = &H60005

        ''' <summary>
        ''' Factory default calibration
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_FACTORY As UInteger = &H70000
        ''' <summary>
        ''' User calibration 1
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_USER_1 As UInteger = &H70001
        ''' <summary>
        ''' User calibration 2
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_USER_2 As UInteger = &H70002
        ''' <summary>
        ''' User calibration 3
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_USER_3 As UInteger = &H70003
        ''' <summary>
        ''' User calibration 4
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_USER_4 As UInteger = &H70004

        ''' <summary>
        ''' Set TTL voltage level to 3.3V for digital output.
        ''' </summary>
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_3_3_VOLTS As UInteger = 1
        ''' <summary>
        ''' Set TTL voltage level to 5.0V for digital output.
        ''' </summary>
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_5_0_VOLTS As UInteger = 2

        ''' <summary>
        ''' No internal clock
        ''' </summary>
        Public Const GALLETEC_CLOCK_TYPE_NONE     As UInteger = &H80000
        ''' <summary>
        ''' Software triggered clock
        ''' </summary>
        Public Const GALLETEC_CLOCK_TYPE_SOFTWARE As UInteger = &H80001
        ''' <summary>
        ''' Internal clock
        ''' </summary>
        Public Const GALLETEC_CLOCK_TYPE_HARDWARE As UInteger = &H80002

        ' Counter types
        ''' <summary>
        ''' Intel 8254 counters
        ''' </summary>
        Public Const GALLETEC_CNTR_TYPE_8254                    As UInteger = &H90000
        ''' <summary>
        ''' 32 bit counter that counts down.
        ''' </summary>
        Public Const GALLETEC_CNTR_TYPE_COUNT_DOWN_32_BIT       As UInteger = &H90001

        ' Physical units
        Public Const GALLETEC_PHYSICAL_UNIT_VOLT                As UInteger = &HA0000
        ''' <summary>
        ''' This value and the other physical unit constants are keys into the name and symbol
        ''' dictionaries in GalletecCommon. A unit missing from those dictionaries is shown as "&amp;H"
        ''' plus eight hex digits, so an unlisted &amp;HA0003 appears as "&amp;H000A0003".
        ''' </summary>
        Public Const GALLETEC_PHYSICAL_UNIT_AMPERE              As UInteger = &HA0001
        ''' <summary>
        ''' A new unit needs an entry in both _physicalUnitNames and _physicalUnitSymbols. Without
        ''' them its name and symbol both fall back to the hex form.
        ''' </summary>
        Public Const GALLETEC_PHYSICAL_UNIT_OHM                 As UInteger = &HA0002

        'Different types of buses for connecting board
        ''' <summary>
        ''' Board connected via PCI
        ''' </summary>
        Public Const GALLETEC_BUS_TYPE_PCI                      As UInteger = &HB0000
        ''' <summary>
        ''' Board connected via USB
        ''' </summary>
        Public Const GALLETEC_BUS_TYPE_USB                      As UInteger = &HB0001

        ' Constants for promised functions
        ''' <summary>
        ''' Start a function (Currently not used)
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_START As UInteger = &H1
        ''' <summary>
        ''' Move data for function (currently not used)
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_DATA  As UInteger = &H2
        ''' <summary>
        ''' Stop a function (currently not used)
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_STOP  As UInteger = &H4

        ''' <summary>
        ''' Infinite timeout.
        ''' </summary>
        Public Const GALLETEC_TIMEOUT_INFINITE As UInteger = &H0
        ''' <summary>
        ''' An unknown number is 0.
        ''' </summary>
        Public Const GALLETEC_NUMBER_UNKNOWN As UInteger = &H0
        ''' <summary>
        ''' HW start trigger timeout (in microseconds) value that specifies infinite wait.
        ''' </summary>
        Public Const GALLETEC_HW_START_TRIGGER_TIMEOUT_INFINITE As UInteger = &HFFFFFFFFUI


    End Class 'GalletecConstants

End Namespace
