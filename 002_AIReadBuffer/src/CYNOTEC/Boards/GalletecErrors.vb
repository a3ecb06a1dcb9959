Namespace CYNOTEC.Boards
   ''' <summary>
   ''' Error code masks and constants.
   ''' </summary>
   Public NotInheritable Class GalletecErrors

      ' All error codes in this driver is split into four parts, Type, Hints,
      ' Parameter number and a 16.14 error code.

      ' The error type is arranged so that decending severity of the error can
      ' be tested by checking the value of the return code, that is all warnings
      ' have lower numerical value than all errors, and all errors have lower
      ' numerical value than all fatal errors, and all non-erros (success) have 
      ' numerical values larger than all warnings.

      ' Error code mask
      ''' <summary>
      ''' The error type is represented by the upper 4 bits of error code.
      ''' </summary>
      Public Const GALLETEC_ERROR_TYPE_MASK               As UInteger = &HF0000000UI ' Error type mask
      ''' <summary>
      ''' Fatal errors.
      ''' </summary>
      Public Const GALLETEC_ERROR_TYPE_FATAL              As UInteger = &H80000000UI ' Fatal error
      ''' <summary>
      ''' Errors.
      ''' </summary>
      Public Const GALLETEC_ERROR_TYPE_ERROR              As UInteger = &H40000000 ' Error
      ''' <summary>
      ''' Warnings.
      ''' </summary>
      Public Const GALLETEC_ERROR_TYPE_WARNING            As UInteger = &H20000000 ' Warning
      ''' <summary>
      ''' Hint of something.
      ''' </summary>
      Public Const GALLETEC_ERROR_TYPE_HINT               As UInteger = &H10000000 ' Hint
      ''' <summary>
      ''' Return value of a function call that went well.
      ''' </summary>
      Public Const GALLETEC_ERROR_TYPE_SUCCESS            As UInteger = &H0 ' Success
      ''' <summary>
      ''' Added to add descriptive information for the internal error code.
      ''' </summary>
      Public Const GALLETEC_ERROR_INTERNAL_INFORMATION    As UInteger = &H2000000
      ''' <summary>
      ''' The error code contains more information.
      ''' </summary>
      Public Const GALLETEC_ERROR_MORE_INFORMATION        As UInteger = &H1000000

      ''' <summary>
      ''' These bits determine to which call this reply applies.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_MASK          As UInteger = &HF0000 ' Parameter mask
      ''' <summary>
      ''' No parameter.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_NONE          As UInteger = &H0 ' No parameter
      ''' <summary>
      ''' Parameter 1.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_1             As UInteger = &H10000 ' Parameter 1
      ''' <summary>
      ''' Parameter 2.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_2             As UInteger = &H20000 ' Parameter 2
      ''' <summary>
      ''' Parameter 3.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_3             As UInteger = &H30000 ' Parameter 3
      ''' <summary>
      ''' Parameter 4.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_4             As UInteger = &H40000 ' Parameter 4
      ''' <summary>
      ''' Parameter 5.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_5             As UInteger = &H50000 ' Parameter 5
      ''' <summary>
      ''' Parameter 6.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_6             As UInteger = &H60000 ' Parameter 6
      ''' <summary>
      ''' Parameter 7.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_7             As UInteger = &H70000 ' Parameter 7
      ''' <summary>
      ''' Parameter 8.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_8             As UInteger = &H80000 ' Parameter 8
      ''' <summary>
      ''' Parameter 9.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_9             As UInteger = &H90000 ' Parameter 9
      ''' <summary>
      ''' Parameter 10.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_10            As UInteger = &H100000 ' Parameter 10
      ''' <summary>
      ''' Parameter 11.
      ''' </summary>
      Public Const GALLETEC_ERROR_PARAMETER_11            As UInteger = &H110000 ' Parameter 11

      ' Error numbers
      ''' <summary>
      ''' Successfull call.
      ''' </summary>
      Public Const GALLETEC_ERROR_NONE                    As UInteger = 0

      ' Fatal errors
      ''' <summary>
      ''' Internal error.
      ''' </summary>
      Public Const GALLETEC_ERROR_INTERNAL                As UInteger = 1 ' Internal error
      ''' <summary>
      ''' Invalid parameter.
      ''' </summary>
      Public Const GALLETEC_ERROR_INVALID_PARAMETER       As UInteger = 2 ' Invalid parameter
      ' Errors
      ''' <summary>
      ''' No devices.
      ''' </summary>
      Public Const GALLETEC_ERROR_NO_DEVICES              As UInteger = 3 ' No devices
      ''' <summary>
      ''' Device is already open.
      ''' </summary>
      Public Const GALLETEC_ERROR_ALREADY_OPEN            As UInteger = 4 ' Device is already open
      ''' <summary>
      ''' Device is not open.
      ''' </summary>
      Public Const GALLETEC_ERROR_NOT_OPEN                As UInteger = 5 ' Device is not open
      ''' <summary>
      ''' Board index is invalid.
      ''' </summary>
      Public Const GALLETEC_ERROR_INVALID_BOARD_INDEX     As UInteger = 6 ' Board index is invalid
      ''' <summary>
      ''' Board could not be opened.
      ''' </summary>
      Public Const GALLETEC_ERROR_CANNOT_OPEN_BOARD       As UInteger = 7 ' Board could not be opened
      ''' <summary>
      ''' Module index is invalid.
      ''' </summary>
      Public Const GALLETEC_ERROR_INVALID_MODULE_INDEX    As UInteger = 8 ' Module index is invalid
      ''' <summary>
      ''' Unknown system query.
      ''' </summary>
      Public Const GALLETEC_ERROR_UNKNOWN_SYSTEM_QUERY    As UInteger = 9 ' Unknown system query
      ''' <summary>
      ''' Buffer too small.
      ''' </summary>
      Public Const GALLETEC_ERROR_BUFFER_TOO_SMALL        As UInteger = 10 ' Buffer too small
      ''' <summary>
      ''' The call in unsupported.
      ''' </summary>
      Public Const GALLETEC_ERROR_UNSUPPORTED             As UInteger = 11 ' The call is unsupported
      ''' <summary>
      ''' IRQ is already enabled.
      ''' </summary>
      Public Const GALLETEC_ERROR_IRQ_ALREADY_ENABLED     As UInteger = 12 ' IRQ is already enabled
      ''' <summary>
      ''' IRQ is not enabled.
      ''' </summary>
      Public Const GALLETEC_ERROR_IRQ_NOT_ENABLED         As UInteger = 13 ' IRQ is not enabled
      ''' <summary>
      ''' Operation has timed out.
      ''' </summary>
      Public Const GALLETEC_ERROR_TIMEOUT                 As UInteger = 14 ' Operation has timed out
      ''' <summary>
      ''' Module is busy.
      ''' </summary>
      Public Const GALLETEC_ERROR_MODULE_BUSY             As UInteger = 15 ' Module is busy
      ''' <summary>
      ''' Kernel buffer has overflowed.
      ''' </summary>
      Public Const GALLETEC_ERROR_KERNEL_BUFFER_OVERFLOW  As UInteger = 16 ' Kernel buffer has overflowed
      ''' <summary>
      ''' Analog input channel index is outside range for module
      ''' </summary>
      Public Const GALLETEC_ERROR_AI_INVALID_CHANNEL_INDEX  As UInteger = 17 ' Analog input channel index is outside range for module
      ''' <summary>
      ''' Analog input range index is outside range for module
      ''' </summary>
      Public Const GALLETEC_ERROR_AI_INVALID_RANGE_INDEX    As UInteger = 18 ' Analog input range index is outside range for module
      ''' <summary>
      ''' The number of data points is outside the given frame length
      ''' </summary>
      Public Const GALLETEC_ERROR_AI_INVALID_FRAME_LENGTH As UInteger = 19 ' The number of data points is outside the given frame length
      ''' <summary>
      ''' Write operation isn't running
      ''' </summary>
      Public Const GALLETEC_ERROR_WRITE_OP_NOT_RUNNING    As UInteger = 20 ' Write operation isn't running
      ''' <summary>
      ''' Kernel buffer has underflowed.
      ''' </summary>
      Public Const GALLETEC_ERROR_KERNEL_BUFFER_UNDERFLOW As UInteger = 21 ' Kernel buffer has underflowed
      ''' <summary>
      ''' The structure size or structure ID is false.
      ''' </summary>
      Public Const GALLETEC_ERROR_STRUCTURE_SIZE_OR_ID_FALSE As UInteger = 22 ' The structure size or structure ID is false
      ''' <summary>
      ''' The structure ID is false.
      ''' </summary>
      Public Const GALLETEC_ERROR_STRUCTURE_ID_FALSE       As UInteger = 23 ' The structure ID is false
      ''' <summary>
      ''' Network communication error.
      ''' </summary>
      Public Const GALLETEC_ERROR_NETWORK_COMMUNICATION   As UInteger = 24 ' Network communication error
      ''' <summary>
      ''' Network timeout.
      ''' </summary>
      Public Const GALLETEC_ERROR_NETWORK_TIMEOUT         As UInteger = 25 ' Network timeout
      ''' <summary>
      ''' The frequency has been set but has not been applied on the clock generator. 
      ''' </summary>
      Public Const GALLETEC_ERROR_FREQUENCY_INVALID       As UInteger = 26 ' Set frequency is not applied yet

   End Class
End Namespace
