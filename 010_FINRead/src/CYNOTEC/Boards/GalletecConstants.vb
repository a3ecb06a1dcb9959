Namespace CYNOTEC.Boards
    ''' <summary>
    ''' Values within each group are consecutive, so a new member takes the next free value. Clock
    ''' sources skip one value between the 10 MHz and 66 MHz entries.
    ''' </summary>
    Public NotInheritable Class GalletecConstants

        ''' <summary>
        ''' Equals UInteger.MaxValue (all 32 bits set).
        ''' </summary>
        Public Const GALLETEC_QUERY_UNUSED_PARAMETER As UInteger = 4294967295UI
        ''' <summary>
        ''' Query codes keep a group number in the high 16 bits and the item in the low 16, so value
        ''' = group * 65536 + item. System queries are group 0 (1 and 2), board queries are group 1
        ''' (65537 = 65536 + 1) and module queries are group 2 (131073 = 2 * 65536 + 1). Query items
        ''' start at 1, while the type and option groups below start at 0.
        ''' </summary>
        Public Const GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS As UInteger = 1
        Public Const GALLETEC_QUERY_SYSTEM_BOARD_HANDLE As UInteger = 2
        Public Const ADO_QUERY_BOARD_NUMBER_OF_MODULES As UInteger = 65537
        Public Const GALLETEC_QUERY_BOARD_INFO As UInteger = 65538
        Public Const ADO_QUERY_MODULE_TYPE As UInteger = 131073
        Public Const GALLETEC_QUERY_MODULE_INFO As UInteger = 131074
        ''' <summary>
        ''' Module types are group 3, so each is 196608 + index; for example, FIN is 196608 + 9 =
        ''' 196617. Other groups reuse the same low indexes (DIO_OUTPUT is 262144 + 1), so only the
        ''' whole number identifies a type.
        ''' </summary>
        Public Const GALLETEC_MODULE_TYPE_DI As UInteger = 196608
        Public Const GALLETEC_MODULE_TYPE_DO As UInteger = 196609
        Public Const GALLETEC_MODULE_TYPE_DIO As UInteger = 196610
        Public Const GALLETEC_MODULE_TYPE_CNTR As UInteger = 196611
        Public Const GALLETEC_MODULE_TYPE_EXTINT As UInteger = 196612
        Public Const GALLETEC_MODULE_TYPE_AI As UInteger = 196613
        Public Const GALLETEC_MODULE_TYPE_AO As UInteger = 196614
        Public Const GALLETEC_MODULE_TYPE_I2C As UInteger = 196615
        Public Const GALLETEC_MODULE_TYPE_PWM As UInteger = 196616
        Public Const GALLETEC_MODULE_TYPE_FIN As UInteger = 196617
        Public Const GALLETEC_MODULE_TYPE_I2SO As UInteger = 196618
        ''' <summary>
        ''' The two DIO directions are group 4.
        ''' </summary>
        Public Const GALLETEC_DIO_INPUT As UInteger = 262144
        Public Const GALLETEC_DIO_OUTPUT As UInteger = 262145
        ''' <summary>
        ''' Clock sources are group 5. The 10 MHz source is 327680 + 2 and the 66 MHz source is
        ''' 327680 + 4, so 327683 matches none of them.
        ''' </summary>
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_DEFAULT As UInteger = 327680
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_EXTERNAL As UInteger = 327681
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_10_MHZ As UInteger = 327682
        Public Const GALLETEC_CNTR_CLOCK_SOURCE_INTERNAL_66_MHZ As UInteger = 327684
        ''' <summary>
        ''' The six 8254 counter modes are group 6, so mode n is 393216 + n for n from 0 to 5.
        ''' </summary>
        Public Const GALLETEC_CNTR_8254_MODE_0 As UInteger = 393216
        Public Const GALLETEC_CNTR_8254_MODE_1 As UInteger = 393217
        Public Const GALLETEC_CNTR_8254_MODE_2 As UInteger = 393218
        Public Const GALLETEC_CNTR_8254_MODE_3 As UInteger = 393219
        Public Const GALLETEC_CNTR_8254_MODE_4 As UInteger = 393220
        Public Const GALLETEC_CNTR_8254_MODE_5 As UInteger = 393221
        ''' <summary>
        ''' Calibration sets are group 7: FACTORY is 458752 + 0 and USER_n is 458752 + n.
        ''' </summary>
        Public Const GALLETEC_CALIBRATION_FACTORY As UInteger = 458752
        Public Const GALLETEC_CALIBRATION_USER_1 As UInteger = 458753
        Public Const GALLETEC_CALIBRATION_USER_2 As UInteger = 458754
        Public Const GALLETEC_CALIBRATION_USER_3 As UInteger = 458755
        Public Const GALLETEC_CALIBRATION_USER_4 As UInteger = 458756
        ''' <summary>
        ''' The TTL voltage levels carry no group number, so their values 1 and 2 equal
        ''' GALLETEC_QUERY_SYSTEM_NUMBER_OF_BOARDS and GALLETEC_QUERY_SYSTEM_BOARD_HANDLE, and only
        ''' the parameter they are passed in tells them apart.
        ''' </summary>
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_3_3_VOLTS As UInteger = 1
        Public Const GALLETEC_TTL_VOLTAGE_LEVEL_5_0_VOLTS As UInteger = 2
        ''' <summary>
        ''' Groups 8 to 11 follow the same rule: clock types start at 524288, counter types at
        ''' 589824, physical units at 655360 and bus types at 720896, each the group number times
        ''' 65536.
        ''' </summary>
        Public Const GALLETEC_CLOCK_TYPE_NONE As UInteger = 524288
        Public Const GALLETEC_CLOCK_TYPE_SOFTWARE As UInteger = 524289
        Public Const GALLETEC_CLOCK_TYPE_HARDWARE As UInteger = 524290
        Public Const GALLETEC_CNTR_TYPE_8254 As UInteger = 589824
        Public Const GALLETEC_CNTR_TYPE_COUNT_DOWN_32_BIT As UInteger = 589825
        Public Const GALLETEC_PHYSICAL_UNIT_VOLT As UInteger = 655360
        Public Const GALLETEC_PHYSICAL_UNIT_AMPERE As UInteger = 655361
        Public Const GALLETEC_PHYSICAL_UNIT_OHM As UInteger = 655362
        Public Const GALLETEC_BUS_TYPE_PCI As UInteger = 720896
        Public Const GALLETEC_BUS_TYPE_USB As UInteger = 720897
        ''' <summary>
        ''' These three are distinct single bits, so each can be tested with And on a combined
        ''' value.
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_START As UInteger = 1
        ''' <summary>
        ''' A combined value of 5 means START and STOP, and 6 means DATA and STOP.
        ''' </summary>
        Public Const GALLETEC_CALLED_FOR_DATA As UInteger = 2
        Public Const GALLETEC_CALLED_FOR_STOP As UInteger = 4
        ''' <summary>
        ''' Two different encodings of "no time-out": 0 here, UInteger.MaxValue for the hardware
        ''' start trigger. Do not mix them up.
        ''' </summary>
        Public Const GALLETEC_TIMEOUT_INFINITE As UInteger = 0
        ''' <summary>
        ''' This is also 0, like GALLETEC_TIMEOUT_INFINITE, so a 0 means one or the other only by
        ''' the parameter it fills.
        ''' </summary>
        Public Const GALLETEC_NUMBER_UNKNOWN As UInteger = 0
        ''' <summary>
        ''' This has the same value as GALLETEC_QUERY_UNUSED_PARAMETER.
        ''' </summary>
        Public Const GALLETEC_HW_START_TRIGGER_TIMEOUT_INFINITE As UInteger = 4294967295UI

    End Class
End Namespace
