using System;
using System.Linq;

namespace CYNOTEC.Utility
{
    /// <summary>
    /// Class containing all defines from ADQUTILITY API
    /// </summary>
    public sealed class GalletecUtilityErrors
    {
        #region Defines

        /// <summary>
        /// No error
        /// </summary>
        public const UInt32 GALLETEC_UTILITY_ERROR_NONE = 0x00000000;

        /// <summary>
        /// Digital limits are invalid: Min && Max == 0
        /// <para />For internal use only!
        /// </summary>
        public const UInt32 GALLETEC_UTILITY_ERROR_DIGITAL_LIMITS_INVALID = 0x00000001;
  
        /// <summary>
        /// Invalid parameter intended at position 1
        /// <para />For internal use only!
        /// </summary>
        public const UInt32 GALLETEC_UTILITY_ERROR_INVALID_PARAMETER_1 = 0x00000064;

        /// <summary>
        /// Invalid parameter intended at position 2
        /// <para />For internal use only!
        /// </summary>
        public const UInt32 GALLETEC_UTILITY_ERROR_INVALID_PARAMETER_2 = 0x00000065;

        #endregion
    }

    /// <summary>
    /// Class containing all Constants(enum like) from ADQUTILITY API
    /// </summary>
    public sealed class GalletecUtilityConstants
    {
        #region Constants

        /// <summary>
        /// FFT window function rectangular
        /// </summary>
        public const UInt32 FFT_WINDOW_FUNCTION_RECTANGULAR = 0x00000000;

        /// <summary>
        /// FFT window function Hann
        /// </summary>
        public const UInt32 FFT_WINDOW_FUNCTION_HANN = 0x00000001;

        /// <summary>
        /// FFT window function Hamming
        /// </summary>
        public const UInt32 FFT_WINDOW_FUNCTION_HAMMING = 0x00000002;

        /// <summary>
        /// FFT window function Bartlett
        /// </summary>
        public const UInt32 FFT_WINDOW_FUNCTION_BARTLETT = 0x00000003;

        /// <summary>
        /// FFT window function Flat top
        /// </summary>
        public const UInt32 FFT_WINDOW_FUNCTION_FLAT_TOP = 0x00000004;

        /// <summary>
        /// FFT window function Harris-Nuttall
        /// </summary>
        public const UInt32 FFT_WINDOW_FUNCTION_HARRIS_NUTALL = 0x00000005;

        /// <summary>
        /// FFT window function Blackman-Harris 7 term
        /// </summary>
        public const UInt32 FFT_WINDOW_FUNCTION_BLACKMAN_HARRIS_7_TERM = 0x00000006;

        #endregion
    }
}
