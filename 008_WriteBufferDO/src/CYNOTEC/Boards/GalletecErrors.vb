' Error codes from the driver functions are read by masking: AND with GALLETEC_ERROR_TYPE_MASK for
' the type, AND with GALLETEC_ERROR_PARAMETER_MASK for the parameter, and the low 16 bits for the
' error number. For example &H40020002 is GALLETEC_ERROR_TYPE_ERROR Or GALLETEC_ERROR_PARAMETER_2
' Or GALLETEC_ERROR_INVALID_PARAMETER. A code of 0 is both GALLETEC_ERROR_TYPE_SUCCESS and
' GALLETEC_ERROR_NONE.
Namespace CYNOTEC.Boards
''' <summary>
''' Used for definiton of error constants.
''' </summary>
Public NotInheritable Class GalletecErrors    ' out of: GALLETEC_Interface.h

    ''' <summary>
    ''' Error codes are bit fields. The top nibble gives the type, bits 24 and 25 flag extra
    ''' information, GALLETEC_ERROR_PARAMETER_MASK selects the parameter number, and the numbers from
    ''' GALLETEC_ERROR_NONE on sit in the low bits.
    ''' </summary>
    Public Const GALLETEC_ERROR_TYPE_MASK As UInt32 = &HF0000000UI
    ''' <summary>
    ''' The UI suffix is required here: &amp;H80000000 alone is a negative Integer literal, which
    ''' cannot be converted to a UInt32 constant, while the values below are positive Integers and
    ''' convert without it.
    ''' </summary>
    Public Const GALLETEC_ERROR_TYPE_FATAL As UInt32 = &H80000000UI
    Public Const GALLETEC_ERROR_TYPE_ERROR As UInt32 = &H40000000
    Public Const GALLETEC_ERROR_TYPE_WARNING As UInt32 = &H20000000
    Public Const GALLETEC_ERROR_TYPE_HINT As UInt32 = &H10000000
    ''' <summary>
    ''' Success has no type bit, so it is detected by the type nibble being zero, not by ANDing with
    ''' a type constant.
    ''' </summary>
    Public Const GALLETEC_ERROR_TYPE_SUCCESS As UInt32 = 0

    ''' <summary>
    ''' These flags are independent of type and parameter, e.g. &amp;H41000000 is an error carrying
    ''' the more-information flag.
    ''' </summary>
    Public Const GALLETEC_ERROR_INTERNAL_INFORMATION As UInt32 = &H2000000
    Public Const GALLETEC_ERROR_MORE_INFORMATION As UInt32 = &H1000000
    ''' <summary>
    ''' AND with this mask, then shift right by 16, to read the parameter number: &amp;H30000 gives
    ''' 3.
    ''' </summary>
    Public Const GALLETEC_ERROR_PARAMETER_MASK As UInt32 = &HF0000
    Public Const GALLETEC_ERROR_PARAMETER_NONE As UInt32 = 0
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
    ''' Example: GalletecCommon.NotOpen is &amp;H80000005, which is GALLETEC_ERROR_TYPE_FATAL Or
    ''' GALLETEC_ERROR_NOT_OPEN.
    ''' </summary>
    Public Const GALLETEC_ERROR_NONE As UInt32 = 0
    ''' <summary>
    ''' Error numbers 1 to 26 stay below &amp;H10000, so they never overlap the parameter field or
    ''' the flags.
    ''' </summary>
    Public Const GALLETEC_ERROR_INTERNAL As UInt32 = 1
    Public Const GALLETEC_ERROR_INVALID_PARAMETER As UInt32 = 2
    Public Const GALLETEC_ERROR_NO_DEVICES As UInt32 = 3
    Public Const GALLETEC_ERROR_ALREADY_OPEN As UInt32 = 4
    Public Const GALLETEC_ERROR_NOT_OPEN As UInt32 = 5
    Public Const GALLETEC_ERROR_INVALID_BOARD_INDEX As UInt32 = 6
    Public Const GALLETEC_ERROR_CANNOT_OPEN_BOARD As UInt32 = 7
    Public Const GALLETEC_ERROR_INVALID_MODULE_INDEX As UInt32 = 8
    Public Const GALLETEC_ERROR_UNKNOWN_SYSTEM_QUERY As UInt32 = 9
    Public Const GALLETEC_ERROR_BUFFER_TOO_SMALL As UInt32 = 10
    Public Const GALLETEC_ERROR_UNSUPPORTED As UInt32 = 11
    Public Const GALLETEC_ERROR_IRQ_ALREADY_ENABLED As UInt32 = 12
    Public Const GALLETEC_ERROR_IRQ_NOT_ENABLED As UInt32 = 13
    ''' <summary>
    ''' As 14 it is &amp;HE in the low bits, so a fatal timeout reads &amp;H8000000E.
    ''' </summary>
    Public Const GALLETEC_ERROR_TIMEOUT As UInt32 = 14
    Public Const GALLETEC_ERROR_MODULE_BUSY As UInt32 = 15
    Public Const GALLETEC_ERROR_KERNEL_BUFFER_OVERFLOW As UInt32 = 16
    Public Const GALLETEC_ERROR_AI_INVALID_CHANNEL_INDEX As UInt32 = 17
    Public Const GALLETEC_ERROR_AI_INVALID_RANGE_INDEX As UInt32 = 18
    Public Const GALLETEC_ERROR_AI_INVALID_FRAME_LENGTH As UInt32 = 19
    Public Const GALLETEC_ERROR_WRITE_OP_NOT_RUNNING As UInt32 = 20
    Public Const GALLETEC_ERROR_KERNEL_BUFFER_UNDERFLOW As UInt32 = 21
    Public Const GALLETEC_ERROR_STRUCTURE_SIZE_OR_ID_FALSE As UInt32 = 22
    Public Const GALLETEC_ERROR_STRUCTURE_ID_FALSE As UInt32 = 23
    Public Const GALLETEC_ERROR_NETWORK_COMMUNICATION As UInt32 = 24
    Public Const GALLETEC_ERROR_NETWORK_TIMEOUT As UInt32 = 25
    Public Const GALLETEC_ERROR_FREQUENCY_INVALID As UInt32 = 26

End Class
End Namespace
