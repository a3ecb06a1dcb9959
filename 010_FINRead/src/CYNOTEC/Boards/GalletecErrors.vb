Namespace CYNOTEC.Boards
    ''' <summary>
    ''' Error values are laid out by bit field: a type in bits 28 to 31, two information flags in
    ''' bits 24 and 25, a parameter number in bits 16 to 19 and a plain error number in the low
    ''' bits, so the masks below can split one UInteger that holds several of these joined with Or.
    ''' </summary>
    Public NotInheritable Class GalletecErrors

        ''' <summary>
        ''' The mask keeps the top four bits (&amp;HF0000000). FATAL, ERROR, WARNING and HINT are
        ''' each one bit inside it, so "value And GALLETEC_ERROR_TYPE_MASK" isolates the type. SUCCESS is
        ''' 0 there.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_MASK As UInteger = 4026531840UI
        ''' <summary>
        ''' FATAL is bit 31 (&amp;H80000000), ERROR is bit 30, WARNING is bit 29 and HINT is bit 28.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_FATAL As UInteger = 2147483648UI
        Public Const GALLETEC_ERROR_TYPE_ERROR As UInteger = 1073741824
        Public Const GALLETEC_ERROR_TYPE_WARNING As UInteger = 536870912
        Public Const GALLETEC_ERROR_TYPE_HINT As UInteger = 268435456
        ''' <summary>
        ''' SUCCESS is 0, like GALLETEC_ERROR_NONE, so a value counts as success under the type mask
        ''' whenever bits 28 to 31 are all clear, whatever its low bits hold.
        ''' </summary>
        Public Const GALLETEC_ERROR_TYPE_SUCCESS As UInteger = 0
        ''' <summary>
        ''' INTERNAL_INFORMATION is bit 25 (&amp;H2000000) and MORE_INFORMATION is bit 24
        ''' (&amp;H1000000). Both lie outside the type and parameter masks, so each is tested on its
        ''' own with And.
        ''' </summary>
        Public Const GALLETEC_ERROR_INTERNAL_INFORMATION As UInteger = 33554432
        Public Const GALLETEC_ERROR_MORE_INFORMATION As UInteger = 16777216
        ''' <summary>
        ''' The mask keeps bits 16 to 19 (&amp;HF0000). Parameters 1 to 9 are n * 65536. For
        ''' example, "value And GALLETEC_ERROR_PARAMETER_MASK" = 196608 matches GALLETEC_ERROR_PARAMETER_3.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_MASK As UInteger = 983040
        Public Const GALLETEC_ERROR_PARAMETER_NONE As UInteger = 0
        Public Const GALLETEC_ERROR_PARAMETER_1 As UInteger = 65536
        Public Const GALLETEC_ERROR_PARAMETER_2 As UInteger = 131072
        Public Const GALLETEC_ERROR_PARAMETER_3 As UInteger = 196608
        Public Const GALLETEC_ERROR_PARAMETER_4 As UInteger = 262144
        Public Const GALLETEC_ERROR_PARAMETER_5 As UInteger = 327680
        Public Const GALLETEC_ERROR_PARAMETER_6 As UInteger = 393216
        Public Const GALLETEC_ERROR_PARAMETER_7 As UInteger = 458752
        Public Const GALLETEC_ERROR_PARAMETER_8 As UInteger = 524288
        Public Const GALLETEC_ERROR_PARAMETER_9 As UInteger = 589824
        ''' <summary>
        ''' PARAMETER_10 and PARAMETER_11 do not follow n * 65536 and reach past the mask. 1048576
        ''' is &amp;H100000, which And GALLETEC_ERROR_PARAMETER_MASK turns into 0, the value of
        ''' PARAMETER_NONE. 1114112 is &amp;H110000, which becomes 65536, the value of PARAMETER_1.
        ''' The masked field alone therefore cannot tell these two apart from NONE and 1.
        ''' </summary>
        Public Const GALLETEC_ERROR_PARAMETER_10 As UInteger = 1048576
        Public Const GALLETEC_ERROR_PARAMETER_11 As UInteger = 1114112
        ''' <summary>
        ''' Plain error numbers 0 to 26 fit in the low bits, below every mask above.
        ''' </summary>
        Public Const GALLETEC_ERROR_NONE As UInteger = 0
        ''' <summary>
        ''' For example, ERROR_TYPE_ERROR Or ERROR_PARAMETER_2 Or ERROR_INVALID_PARAMETER is
        ''' 1073741824 + 131072 + 2 = 1073872898. And with the type mask gives 1073741824, And with
        ''' the parameter mask gives 131072, and And 65535 gives back 2.
        ''' </summary>
        Public Const GALLETEC_ERROR_INTERNAL As UInteger = 1
        Public Const GALLETEC_ERROR_INVALID_PARAMETER As UInteger = 2
        Public Const GALLETEC_ERROR_NO_DEVICES As UInteger = 3
        Public Const GALLETEC_ERROR_ALREADY_OPEN As UInteger = 4
        Public Const GALLETEC_ERROR_NOT_OPEN As UInteger = 5
        Public Const GALLETEC_ERROR_INVALID_BOARD_INDEX As UInteger = 6
        Public Const GALLETEC_ERROR_CANNOT_OPEN_BOARD As UInteger = 7
        Public Const GALLETEC_ERROR_INVALID_MODULE_INDEX As UInteger = 8
        Public Const GALLETEC_ERROR_UNKNOWN_SYSTEM_QUERY As UInteger = 9
        Public Const GALLETEC_ERROR_BUFFER_TOO_SMALL As UInteger = 10
        Public Const GALLETEC_ERROR_UNSUPPORTED As UInteger = 11
        Public Const GALLETEC_ERROR_IRQ_ALREADY_ENABLED As UInteger = 12
        Public Const GALLETEC_ERROR_IRQ_NOT_ENABLED As UInteger = 13
        Public Const GALLETEC_ERROR_TIMEOUT As UInteger = 14
        Public Const GALLETEC_ERROR_MODULE_BUSY As UInteger = 15
        Public Const GALLETEC_ERROR_KERNEL_BUFFER_OVERFLOW As UInteger = 16
        Public Const GALLETEC_ERROR_AI_INVALID_CHANNEL_INDEX As UInteger = 17
        Public Const GALLETEC_ERROR_AI_INVALID_RANGE_INDEX As UInteger = 18
        Public Const GALLETEC_ERROR_AI_INVALID_FRAME_LENGTH As UInteger = 19
        Public Const GALLETEC_ERROR_WRITE_OP_NOT_RUNNING As UInteger = 20
        Public Const GALLETEC_ERROR_KERNEL_BUFFER_UNDERFLOW As UInteger = 21
        Public Const GALLETEC_ERROR_STRUCTURE_SIZE_OR_ID_FALSE As UInteger = 22
        Public Const GALLETEC_ERROR_STRUCTURE_ID_FALSE As UInteger = 23
        Public Const GALLETEC_ERROR_NETWORK_COMMUNICATION As UInteger = 24
        Public Const GALLETEC_ERROR_NETWORK_TIMEOUT As UInteger = 25
        ''' <summary>
        ''' 26 is the highest number defined, so a new error takes 27, far below bit 16 where the
        ''' parameter field starts.
        ''' </summary>
        Public Const GALLETEC_ERROR_FREQUENCY_INVALID As UInteger = 26

    End Class
End Namespace
