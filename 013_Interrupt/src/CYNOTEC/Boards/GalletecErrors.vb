' Defines driver result codes as masks, severity bits, flag bits, parameter indexes and error
' numbers that combine into one UInteger. A caller splits a code by And-ing it with the two masks
' and keeping the bits below the parameter field. For example, &H80020016 gives fatal severity,
' parameter 2 and error 22, GALLETEC_ERROR_STRUCTURE_SIZE_OR_ID_FALSE. ModuleLocator treats any
' nonzero result as a failure and shows it in hexadecimal.
Namespace CYNOTEC.Boards

    ''' <summary>
    ''' A driver code is a bit field. GALLETEC_ERROR_TYPE_MASK covers the top four bits, which hold the
    ''' severity, and bits 24 and 25 flag extra information. GALLETEC_ERROR_PARAMETER_MASK covers bits 16
    ''' to 19, which name a parameter, and the low bits hold the error number. For example,
    ''' &amp;H40000000 Or &amp;H20000 Or 2 = &amp;H40020002.
    ''' </summary>
    Public NotInheritable Class GalletecErrors

        Public Const GALLETEC_ERROR_TYPE_MASK As UInteger = &HF0000000UI
        ''' <summary>
        ''' Each severity is a single bit of the top nibble, bit 31 for fatal down to bit 28 for
        ''' hint.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_FATAL As UInteger = &H80000000UI
        Public Const GALLETEC_ERROR_TYPE_ERROR As UInteger = &H40000000UI
        Public Const GALLETEC_ERROR_TYPE_WARNING As UInteger = &H20000000UI
        Public Const GALLETEC_ERROR_TYPE_HINT As UInteger = &H10000000UI
        ''' <summary>
        ''' Success has no type bits, so a warning or hint code is still nonzero and fails an If
        ''' test such as the ones in ModuleLocator.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_SUCCESS As UInteger = 0UI

        ''' <summary>
        ''' Bits 25 and 24 lie between the type nibble and the parameter field, so neither mask
        ''' picks them up.
        ''' </summary>
        Public Const GALLETEC_ERROR_INTERNAL_INFORMATION As UInteger = &H2000000UI
        Public Const GALLETEC_ERROR_MORE_INFORMATION As UInteger = &H1000000UI

        Public Const GALLETEC_ERROR_PARAMETER_MASK As UInteger = &HF0000UI
        Public Const GALLETEC_ERROR_PARAMETER_NONE As UInteger = 0UI
        ''' <summary>
        ''' The value is the parameter number times &amp;H10000, for example PARAMETER_3 is 3 *
        ''' &amp;H10000 = &amp;H30000.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_1 As UInteger = &H10000UI
        Public Const GALLETEC_ERROR_PARAMETER_2 As UInteger = &H20000UI
        Public Const GALLETEC_ERROR_PARAMETER_3 As UInteger = &H30000UI
        Public Const GALLETEC_ERROR_PARAMETER_4 As UInteger = &H40000UI
        Public Const GALLETEC_ERROR_PARAMETER_5 As UInteger = &H50000UI
        Public Const GALLETEC_ERROR_PARAMETER_6 As UInteger = &H60000UI
        Public Const GALLETEC_ERROR_PARAMETER_7 As UInteger = &H70000UI
        Public Const GALLETEC_ERROR_PARAMETER_8 As UInteger = &H80000UI
        Public Const GALLETEC_ERROR_PARAMETER_9 As UInteger = &H90000UI
        Public Const GALLETEC_ERROR_PARAMETER_10 As UInteger = &H100000UI
        Public Const GALLETEC_ERROR_PARAMETER_11 As UInteger = &H110000UI

        ''' <summary>
        ''' Error numbers occupy the low bits; NONE shares the value zero with
        ''' GALLETEC_ERROR_TYPE_SUCCESS, so an all-zero code means success in every field.
        ''' </summary>
        Public Const GALLETEC_ERROR_NONE As UInteger = 0UI
        Public Const GALLETEC_ERROR_INTERNAL As UInteger = 1UI
        Public Const GALLETEC_ERROR_INVALID_PARAMETER As UInteger = 2UI
        Public Const GALLETEC_ERROR_NO_DEVICES As UInteger = 3UI
        Public Const GALLETEC_ERROR_ALREADY_OPEN As UInteger = 4UI
        Public Const GALLETEC_ERROR_NOT_OPEN As UInteger = 5UI
        Public Const GALLETEC_ERROR_INVALID_BOARD_INDEX As UInteger = 6UI
        Public Const GALLETEC_ERROR_CANNOT_OPEN_BOARD As UInteger = 7UI
        Public Const GALLETEC_ERROR_INVALID_MODULE_INDEX As UInteger = 8UI
        Public Const GALLETEC_ERROR_UNKNOWN_SYSTEM_QUERY As UInteger = 9UI
        Public Const GALLETEC_ERROR_BUFFER_TOO_SMALL As UInteger = 10UI
        Public Const GALLETEC_ERROR_UNSUPPORTED As UInteger = 11UI
        Public Const GALLETEC_ERROR_IRQ_ALREADY_ENABLED As UInteger = 12UI
        Public Const GALLETEC_ERROR_IRQ_NOT_ENABLED As UInteger = 13UI
        Public Const GALLETEC_ERROR_TIMEOUT As UInteger = 14UI
        Public Const GALLETEC_ERROR_MODULE_BUSY As UInteger = 15UI
        Public Const GALLETEC_ERROR_KERNEL_BUFFER_OVERFLOW As UInteger = 16UI
        Public Const GALLETEC_ERROR_AI_INVALID_CHANNEL_INDEX As UInteger = 17UI
        Public Const GALLETEC_ERROR_AI_INVALID_RANGE_INDEX As UInteger = 18UI
        Public Const GALLETEC_ERROR_AI_INVALID_FRAME_LENGTH As UInteger = 19UI
        Public Const GALLETEC_ERROR_WRITE_OP_NOT_RUNNING As UInteger = 20UI
        Public Const GALLETEC_ERROR_KERNEL_BUFFER_UNDERFLOW As UInteger = 21UI
        Public Const GALLETEC_ERROR_STRUCTURE_SIZE_OR_ID_FALSE As UInteger = 22UI
        Public Const GALLETEC_ERROR_STRUCTURE_ID_FALSE As UInteger = 23UI
        Public Const GALLETEC_ERROR_NETWORK_COMMUNICATION As UInteger = 24UI
        Public Const GALLETEC_ERROR_NETWORK_TIMEOUT As UInteger = 25UI
        Public Const GALLETEC_ERROR_FREQUENCY_INVALID As UInteger = 26UI

    End Class
End Namespace
