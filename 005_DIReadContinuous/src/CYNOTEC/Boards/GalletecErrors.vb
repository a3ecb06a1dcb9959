' Defines the result codes returned by the Galletec driver functions, together with masks that
' split a result into its parts. A result is split into its severity type, its extra-information
' flags, the number of the parameter concerned and its error number. To decode a result, And it
' with GALLETEC_ERROR_TYPE_MASK or GALLETEC_ERROR_PARAMETER_MASK and compare it with the constants
' of that group. DigitalInputModule compares whole results with GALLETEC_ERROR_NONE, so there any
' nonzero value counts as a failure, including one whose type is only a warning or a hint.
Namespace CYNOTEC.Boards
''' <summary>
''' A driver result packs several fields: the top four bits give the type, bits 24 and 25 carry
''' extra flags, bits 16 to 19 hold the parameter number and the low bits hold the error number.
''' Example: &amp;H40020002 is an ERROR type about parameter 2 with GALLETEC_ERROR_INVALID_PARAMETER.
''' </summary>
Public NotInheritable Class GalletecErrors

    ''' <summary>
    ''' Example: &amp;H2001000E And this mask gives &amp;H20000000, which is WARNING. And
    ''' GALLETEC_ERROR_PARAMETER_MASK gives &amp;H10000, which is PARAMETER_1. The remaining low
    ''' part &amp;HE is GALLETEC_ERROR_TIMEOUT.
    ''' </summary>
    Public Const GALLETEC_ERROR_TYPE_MASK As UInteger = &HF0000000UI
    Public Const GALLETEC_ERROR_TYPE_FATAL As UInteger = &H80000000UI
    Public Const GALLETEC_ERROR_TYPE_ERROR As UInteger = &H40000000
    Public Const GALLETEC_ERROR_TYPE_WARNING As UInteger = &H20000000
    Public Const GALLETEC_ERROR_TYPE_HINT As UInteger = &H10000000
    ''' <summary>
    ''' Success means that no type bits are set, so it shares the value 0 with
    ''' GALLETEC_ERROR_PARAMETER_NONE and GALLETEC_ERROR_NONE.
    ''' </summary>
    Public Const GALLETEC_ERROR_TYPE_SUCCESS As UInteger = &H0

    ''' <summary>
    ''' These are single flag bits 25 and 24. They sit between the type bits and the parameter
    ''' field, so neither mask picks them up.
    ''' </summary>
    Public Const GALLETEC_ERROR_INTERNAL_INFORMATION As UInteger = &H2000000
    Public Const GALLETEC_ERROR_MORE_INFORMATION As UInteger = &H1000000

    ''' <summary>
    ''' For parameters 1 to 9 the constant is the parameter number shifted left by 16 bits, so
    ''' parameter 3 is &amp;H30000.
    ''' </summary>
    Public Const GALLETEC_ERROR_PARAMETER_MASK As UInteger = &HF0000
    Public Const GALLETEC_ERROR_PARAMETER_NONE As UInteger = &H0
    Public Const GALLETEC_ERROR_PARAMETER_1 As UInteger = &H10000
    Public Const GALLETEC_ERROR_PARAMETER_2 As UInteger = &H20000
    Public Const GALLETEC_ERROR_PARAMETER_3 As UInteger = &H30000
    Public Const GALLETEC_ERROR_PARAMETER_4 As UInteger = &H40000
    Public Const GALLETEC_ERROR_PARAMETER_5 As UInteger = &H50000
    Public Const GALLETEC_ERROR_PARAMETER_6 As UInteger = &H60000
    Public Const GALLETEC_ERROR_PARAMETER_7 As UInteger = &H70000
    Public Const GALLETEC_ERROR_PARAMETER_8 As UInteger = &H80000
    Public Const GALLETEC_ERROR_PARAMETER_9 As UInteger = &H90000
    Public Const GALLETEC_ERROR_PARAMETER_10 As UInteger = &H100000
    Public Const GALLETEC_ERROR_PARAMETER_11 As UInteger = &H110000


    ''' <summary>
    ''' The error numbers run in sequence from 0 to &amp;H1A. A result of exactly 0 therefore means
    ''' success type, no parameter and no error.
    ''' </summary>
    Public Const GALLETEC_ERROR_NONE As UInteger = &H0
    Public Const GALLETEC_ERROR_INTERNAL As UInteger = &H1
    Public Const GALLETEC_ERROR_INVALID_PARAMETER As UInteger = &H2
    Public Const GALLETEC_ERROR_NO_DEVICES As UInteger = &H3
    Public Const GALLETEC_ERROR_ALREADY_OPEN As UInteger = &H4
    Public Const GALLETEC_ERROR_NOT_OPEN As UInteger = &H5
    Public Const GALLETEC_ERROR_INVALID_BOARD_INDEX As UInteger = &H6
    Public Const GALLETEC_ERROR_CANNOT_OPEN_BOARD As UInteger = &H7
    Public Const GALLETEC_ERROR_INVALID_MODULE_INDEX As UInteger = &H8
    Public Const GALLETEC_ERROR_UNKNOWN_SYSTEM_QUERY As UInteger = &H9
    Public Const GALLETEC_ERROR_BUFFER_TOO_SMALL As UInteger = &HA
    Public Const GALLETEC_ERROR_UNSUPPORTED As UInteger = &HB
    Public Const GALLETEC_ERROR_IRQ_ALREADY_ENABLED As UInteger = &HC
    Public Const GALLETEC_ERROR_IRQ_NOT_ENABLED As UInteger = &HD
    Public Const GALLETEC_ERROR_TIMEOUT As UInteger = &HE
    Public Const GALLETEC_ERROR_MODULE_BUSY As UInteger = &HF
    Public Const GALLETEC_ERROR_KERNEL_BUFFER_OVERFLOW As UInteger = &H10
    Public Const GALLETEC_ERROR_AI_INVALID_CHANNEL_INDEX As UInteger = &H11
    Public Const GALLETEC_ERROR_AI_INVALID_RANGE_INDEX As UInteger = &H12
    Public Const GALLETEC_ERROR_AI_INVALID_FRAME_LENGTH As UInteger = &H13
    Public Const GALLETEC_ERROR_WRITE_OP_NOT_RUNNING As UInteger = &H14
    Public Const GALLETEC_ERROR_KERNEL_BUFFER_UNDERFLOW As UInteger = &H15
    Public Const GALLETEC_ERROR_STRUCTURE_SIZE_OR_ID_FALSE As UInteger = &H16
    Public Const GALLETEC_ERROR_STRUCTURE_ID_FALSE As UInteger = &H17
    Public Const GALLETEC_ERROR_NETWORK_COMMUNICATION As UInteger = &H18
    Public Const GALLETEC_ERROR_NETWORK_TIMEOUT As UInteger = &H19
    Public Const GALLETEC_ERROR_FREQUENCY_INVALID As UInteger = &H1A

End Class
End Namespace
