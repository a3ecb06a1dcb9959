using System;
using System.Linq;
using System.Runtime.InteropServices;

namespace CYNOTEC.Utility
{
    /// <summary>
    /// Class containing all wrapped functions from ADQUTILITY.dll
    /// </summary>
    public sealed class GalletecUtility
    {
        /// <summary>
        /// File name of GALLETECUtility shared library
        /// </summary>

        public const string ADQUTILITY_DLL = "galletecUtility.dll";

        /// <summary>
        /// Function calculates RMS value over parameter set of data samples from buffer parameter
        /// </summary>
        /// <param name="buffer">See GalletecUtility API reference for more info</param>
        /// <param name="offset">See GalletecUtility API reference for more info</param>
        /// <param name="step">See GalletecUtility API reference for more info</param>
        /// <param name="numberOfValues">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMin">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMax">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMin">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMax">See GalletecUtility API reference for more info</param>
        /// <param name="RMSValue">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityCalculateRMSValue(UInt32[] buffer, UInt32 offset, UInt32 step, UInt32 numberOfValues, UInt32 digitalMin, UInt32 digitalMax, double physicalMin, double physicalMax, out double RMSValue);

        /// <summary>
        /// Function calculates min, max, average and P2P values over parameter set of data samples from buffer parameter
        /// </summary>
        /// <param name="buffer">See GalletecUtility API reference for more info</param>
        /// <param name="offset">See GalletecUtility API reference for more info</param>
        /// <param name="step">See GalletecUtility API reference for more info</param>
        /// <param name="numberOfValues">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMin">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMax">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMin">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMax">See GalletecUtility API reference for more info</param>
        /// <param name="minValue">See GalletecUtility API reference for more info</param>
        /// <param name="maxValue">See GalletecUtility API reference for more info</param>
        /// <param name="averageValue">See GalletecUtility API reference for more info</param>
        /// <param name="P2PValue">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityCalculateMinMaxAverageAndP2PValue(UInt32[] buffer, UInt32 offset, UInt32 step, UInt32 numberOfValues, UInt32 digitalMin, UInt32 digitalMax, double physicalMin, double physicalMax, out double minValue, out double maxValue, out double averageValue, out double P2PValue);

        /// <summary>
        /// Function calculates Fast Fourier Transform over array
        /// </summary>
        /// <param name="samplingRateHz">See GalletecUtility API reference for more info</param>
        /// <param name="buffer">See GalletecUtility API reference for more info</param>
        /// <param name="offset">See GalletecUtility API reference for more info</param>
        /// <param name="step">See GalletecUtility API reference for more info</param>
        /// <param name="numberOfValues">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMin">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMax">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMin">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMax">See GalletecUtility API reference for more info</param>
        /// <param name="frequencySpectrum">See GalletecUtility API reference for more info</param>
        /// <param name="frequencyStep">See GalletecUtility API reference for more info</param>
        /// <param name="frequencySpectrumSize">See GalletecUtility API reference for more info</param>
        /// <param name="windowFunction">See GalletecUtility API reference for more info</param>
        /// <param name="overlap">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFrequencySpectrum(Double samplingRateHz, UInt32[] buffer, UInt32 offset, UInt32 step, UInt32 numberOfValues, UInt32 digitalMin, UInt32 digitalMax, double physicalMin, double physicalMax, Double[] frequencySpectrum, out Double frequencyStep, UInt32 frequencySpectrumSize, UInt32 windowFunction, Double overlap);

        /// <summary>
        /// Function calculates Fast Fourier Transform over array containing sinus with known frequency in Hz 
        /// </summary>
        /// <param name="samplingRateHz">See GalletecUtility API reference for more info</param>
        /// <param name="sinusFrequencyHz">See GalletecUtility API reference for more info</param>
        /// <param name="buffer">See GalletecUtility API reference for more info</param>
        /// <param name="offset">See GalletecUtility API reference for more info</param>
        /// <param name="step">See GalletecUtility API reference for more info</param>
        /// <param name="numberOfValues">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMin">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMax">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMin">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMax">See GalletecUtility API reference for more info</param>
        /// <param name="frequencySpectrum">See GalletecUtility API reference for more info</param>
        /// <param name="frequencyStep">See GalletecUtility API reference for more info</param>
        /// <param name="frequencySpectrumSize">See GalletecUtility API reference for more info</param>
        /// <param name="windowFunction">See GalletecUtility API reference for more info</param>
        /// <param name="overlap">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFrequencySpectrumCoherentSampling(Double samplingRateHz, Double sinusFrequencyHz, UInt32[] buffer, UInt32 offset, UInt32 step, UInt32 numberOfValues, UInt32 digitalMin, UInt32 digitalMax, double physicalMin, double physicalMax, Double[] frequencySpectrum, out Double frequencyStep, UInt32 frequencySpectrumSize, UInt32 windowFunction, Double overlap);

        /// <summary>
        /// Function calculates characteristic values from frequency spectrum
        /// </summary>
        /// <param name="frequencySpectrum">See GalletecUtility API reference for more info</param>
        /// <param name="frequencyStep">See GalletecUtility API reference for more info</param>
        /// <param name="frequencySpectrumSize">See GalletecUtility API reference for more info</param>
        /// <param name="frequencyIgnoreBelow">See GalletecUtility API reference for more info</param>
        /// <param name="frequencyIgnoreAbove">See GalletecUtility API reference for more info</param>
        /// <param name="mainFrequencyHz">See GalletecUtility API reference for more info</param>
        /// <param name="proportionMainFrequency">See GalletecUtility API reference for more info</param>
        /// <param name="THD">See GalletecUtility API reference for more info</param>
        /// <param name="THDrPlusNoise">See GalletecUtility API reference for more info</param>
        /// <param name="THDfPlusNoise">See GalletecUtility API reference for more info</param>
        /// <param name="RMSValue">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityCalculateCharacteristicValuesFromFrequencySpectrum(Double[] frequencySpectrum, Double frequencyStep, UInt32 frequencySpectrumSize, Double frequencyIgnoreBelow, Double frequencyIgnoreAbove, out Double mainFrequencyHz, out Double proportionMainFrequency, out Double THD, out Double THDrPlusNoise, out Double THDfPlusNoise, out Double RMSValue);

        /// <summary>
        /// Function filter data in buffer with FIR filter defned with filter coefficients, filter order and filter order
        /// </summary>
        /// <param name="buffer">See GalletecUtility API reference for more info</param>
        /// <param name="offset">See GalletecUtility API reference for more info</param>
        /// <param name="step">See GalletecUtility API reference for more info</param>
        /// <param name="numberOfValues">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMin">See GalletecUtility API reference for more info</param>
        /// <param name="digitalMax">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMin">See GalletecUtility API reference for more info</param>
        /// <param name="physicalMax">See GalletecUtility API reference for more info</param>
        /// <param name="firCoefficients">See GalletecUtility API reference for more info</param>
        /// <param name="firOrder">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFilterFIR(UInt32[] buffer, UInt32 offset, UInt32 step, UInt32 numberOfValues, UInt32 digitalMin, UInt32 digitalMax, double physicalMin, double physicalMax, Double[] firCoefficients, UInt32 firOrder);

        /// <summary>
        /// Function generates FIR high pass filter coefficients defined with -inf of stop band and -INFINIT of stop band
        /// </summary>
        /// <param name="samplingRateHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterOutToHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterCoefficients">See GalletecUtility API reference for more info</param>
        /// <param name="filterOrder">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFilterFIRGenerateHighPassCoefficients(Double samplingRateHz, Double filterOutToHz, Double[] filterCoefficients, UInt32 filterOrder);

        /// <summary>
        /// Function generates FIR low pass filter coefficients defined with -inf of stop band and -INFINIT of stop band
        /// </summary>
        /// <param name="samplingRateHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterOutFromHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterCoefficients">See GalletecUtility API reference for more info</param>
        /// <param name="filterOrder">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFilterFIRGenerateLowPassCoefficients(Double samplingRateHz, Double filterOutFromHz, Double[] filterCoefficients, UInt32 filterOrder);

        /// <summary>
        /// Function generates FIR band pass filter coefficients defined with upper and lower limits of stop band
        /// </summary>
        /// <param name="samplingRateHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterOutToHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterOutFromHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterCoefficients">See GalletecUtility API reference for more info</param>
        /// <param name="filterOrder">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFilterFIRGenerateBandPassCoefficients(Double samplingRateHz, Double filterOutToHz, Double filterOutFromHz, Double[] filterCoefficients, UInt32 filterOrder);

        /// <summary>
        /// Function generates FIR band stop filter coefficients defined with upper and lower limits of stop band
        /// </summary>
        /// <param name="samplingRateHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterOutFromHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterOutToHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterCoefficients">See GalletecUtility API reference for more info</param>
        /// <param name="filterOrder">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFilterFIRGenerateBandStopCoefficients(Double samplingRateHz, Double filterOutFromHz, Double filterOutToHz, Double[] filterCoefficients, UInt32 filterOrder);

        /// <summary>
        /// Function generates FIR filter coefficients that represent A-weighted filter
        /// </summary>
        /// <param name="samplingRateHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterCoefficients">See GalletecUtility API reference for more info</param>
        /// <param name="filterOrder">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFilterFIRGenerateAWeightedCoefficients(Double samplingRateHz, Double[] filterCoefficients, UInt32 filterOrder);

        /// <summary>
        /// Function generates FIR filter coefficients that represent ITU-R 468 filter
        /// </summary>
        /// <param name="samplingRateHz">See GalletecUtility API reference for more info</param>
        /// <param name="filterCoefficients">See GalletecUtility API reference for more info</param>
        /// <param name="filterOrder">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityFilterFIRGenerateITUR468WeightedCoefficients(Double samplingRateHz, Double[] filterCoefficients, UInt32 filterOrder);

        /// <summary>
        /// Function converts -linear values to dBV/dBu values with parametrical reference value
        /// </summary>
        /// <param name="referenceValue">See GalletecUtility API reference for more info</param>
        /// <param name="linearValue">See GalletecUtility API reference for more info</param>
        /// <param name="dBuValue">See GalletecUtility API reference for more info</param>
        /// <returns>See GalletecUtility API reference for more info</returns>
        [DllImport(ADQUTILITY_DLL, CallingConvention = CallingConvention.StdCall)]
        public static extern UInt32 galletecUtilityConvertLinearTodBu(Double referenceValue, Double linearValue, out Double dBuValue);
    }
}
