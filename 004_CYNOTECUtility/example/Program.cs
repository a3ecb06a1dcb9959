/*
 * Builds synthetic 24-bit readings of sine sums over a ±10 V range, runs them through the
 * GalletecUtility functions and prints each result to the console. Signal makes the samples, Check
 * turns a returned error code into an exception, and Rms wraps the RMS call. Main uses these for
 * level statistics, a spectrum for each window function, harmonic values from a coherent spectrum,
 * and the gain of six FIR filters at three test frequencies.
 */
using System;
using System.Linq;
using static CYNOTEC.Utility.GalletecUtility;

namespace CYNOTEC.Utility.Example
{
    /// <summary>
    /// Short example: makes sines as a 24-bit board over +-10 V would read them and prints what GalletecUtility computes from them.
    /// </summary>
    internal static class Program
    {
        /// <summary>
        /// Full scale of the 24-bit code range: code 0 stands for PhysicalMin and DigitalMax stands
        /// for PhysicalMax.
        /// </summary>
        private const uint DigitalMax = 0xFFFFFF;
        private const double PhysicalMin = -10, PhysicalMax = 10, SamplingRateHz = 48000;
        private const int Count = 16384;

        /// <summary>Digital samples of the sum of sines given as amplitude (V), frequency (Hz) pairs.</summary>
        private static uint[] Signal(params double[] sines)
        {
            return Enumerable.Range(0, Count).Select(k =>
            {
                double v = 0;
                // Arguments are read in pairs, amplitude then frequency, so an even count is
                // expected. k / SamplingRateHz is the time of sample k in seconds.
                for (int i = 0; i < sines.Length; i += 2) v += sines[i] * Math.Sin(2 * Math.PI * sines[i + 1] * k / SamplingRateHz);
                // Maps volts linearly onto 0..DigitalMax. For example, 0 V gives 0.5 * 16777215 =
                // 8388607.5, which Math.Round sends to the even value 8388608. Sums must stay
                // within ±10 V to fit the range.
                return (uint)Math.Round((v - PhysicalMin) / (PhysicalMax - PhysicalMin) * DigitalMax);
            }).ToArray();
        }

        private static void Check(uint error)
        {
            // Any code other than the none value stops the run and reports the code in hex.
            if (error != GalletecUtilityErrors.GALLETEC_UTILITY_ERROR_NONE) throw new InvalidOperationException("galletecUtility error 0x" + error.ToString("X"));
        }

        /// <summary>RMS (V) of samples, from offset on.</summary>
        private static double Rms(uint[] buffer, uint offset)
        {
            // Measures the buffer.Length - offset samples that follow the offset, so callers can
            // skip a leading stretch.
            Check(galletecUtilityCalculateRMSValue(buffer, offset, 1, (uint)buffer.Length - offset, 0, DigitalMax, PhysicalMin, PhysicalMax, out double rms));
            return rms;
        }

        private static void Main()
        {
            uint[] sine = Signal(2, 440);
            double rms = Rms(sine, 0);
            Console.WriteLine($"Sine of 2 V at 440 Hz, {Count} samples at {SamplingRateHz} Hz");
            Console.WriteLine($"  RMS {rms:F4} V (2/sqrt(2) = {2 / Math.Sqrt(2):F4})");
            Check(galletecUtilityCalculateMinMaxAverageAndP2PValue(sine, 0, 1, Count, 0, DigitalMax, PhysicalMin, PhysicalMax, out double min, out double max, out double average, out double p2p));
            Console.WriteLine($"  min {min:F4} V, max {max:F4} V, average {average:F4} V, peak to peak {p2p:F4} V");
            // Uses 0.775 V as the reference, so the expected RMS of about 1.4142 V gives roughly
            // 20 log10(1.8248) ≈ 5.22 dBu.
            Check(galletecUtilityConvertLinearTodBu(0.775, rms, out double dBu));
            Console.WriteLine($"  {dBu:F2} dBu (20 log10({rms:F4} / 0.775))");

            // 4096 entries is half of the 8192-sample segment named below. Every spectrum call
            // overwrites this same array.
            var spectrum = new double[4096];
            Console.WriteLine("Spectrum, 8192 samples a segment, overlap 0.5: peak per window");
            // Steps through every window id from 0 up to and including the Blackman-Harris
            // constant.
            for (uint window = 0; window <= GalletecUtilityConstants.FFT_WINDOW_FUNCTION_BLACKMAN_HARRIS_7_TERM; window++)
            {
                Check(galletecUtilityFrequencySpectrum(SamplingRateHz, sine, 0, 1, Count, 0, DigitalMax, PhysicalMin, PhysicalMax, spectrum, out double step, (uint)spectrum.Length, window, 0.5));
                // Takes the index of the first largest bin; multiplied by step, it gives the peak
                // frequency in Hz.
                int peak = Array.IndexOf(spectrum, spectrum.Max());
                Console.WriteLine($"  window {window}: {peak * step:F1} Hz (step {step:F3} Hz), amplitude {spectrum[peak]:F4} V");
            }

            // Adds a 0.2 V component at three times 440 Hz, so the characteristic values have a
            // harmonic to report.
            uint[] distorted = Signal(2, 440, 0.2, 1320);
            Check(galletecUtilityFrequencySpectrumCoherentSampling(SamplingRateHz, 440, distorted, 0, 1, Count, 0, DigitalMax, PhysicalMin, PhysicalMax, spectrum, out double coherentStep, (uint)spectrum.Length, GalletecUtilityConstants.FFT_WINDOW_FUNCTION_RECTANGULAR, 0));
            Check(galletecUtilityCalculateCharacteristicValuesFromFrequencySpectrum(spectrum, coherentStep, (uint)spectrum.Length, 10, 20000, out double mainHz, out double proportion, out double thd, out double thdr, out double thdf, out double spectrumRms));
            Console.WriteLine("2 V at 440 Hz + 0.2 V at 1320 Hz, coherent spectrum, 10 Hz to 20 kHz");
            Console.WriteLine($"  main {mainHz:F2} Hz (step {coherentStep:F4} Hz), proportion {proportion:F4}, THD {thd:F4}, THD+N(R) {thdr:F4}, THD+N(F) {thdf:F4}, RMS {spectrumRms:F4} V");

            const uint order = 2000;
            // Holds order + 1 = 2001 taps and is shared by all filters. Each Generate overwrites
            // it, so Generate must run before the frequency loop uses it.
            var coefficients = new double[order + 1];
            var filters = new (string Name, Func<uint> Generate)[]
            {
                ("low pass from 1 kHz", () => galletecUtilityFilterFIRGenerateLowPassCoefficients(SamplingRateHz, 1000, coefficients, order)),
                ("high pass to 1 kHz", () => galletecUtilityFilterFIRGenerateHighPassCoefficients(SamplingRateHz, 1000, coefficients, order)),
                ("band pass 500 Hz..2 kHz", () => galletecUtilityFilterFIRGenerateBandPassCoefficients(SamplingRateHz, 500, 2000, coefficients, order)),
                ("band stop 500 Hz..2 kHz", () => galletecUtilityFilterFIRGenerateBandStopCoefficients(SamplingRateHz, 500, 2000, coefficients, order)),
                ("A-weighted", () => galletecUtilityFilterFIRGenerateAWeightedCoefficients(SamplingRateHz, coefficients, order)),
                ("ITU-R 468 weighted", () => galletecUtilityFilterFIRGenerateITUR468WeightedCoefficients(SamplingRateHz, coefficients, order)),
            };
            double[] frequencies = { 100, 1000, 6300 };
            Console.WriteLine($"FIR filters of order {order}: gain in dB of a 2 V sine at {string.Join(", ", frequencies)} Hz");
            foreach (var filter in filters)
            {
                Check(filter.Generate());
                var gains = frequencies.Select(f =>
                {
                    uint[] buffer = Signal(2, f);
                    // After this call the buffer is measured as the filter output, so the next
                    // line regenerates the unfiltered reference.
                    Check(galletecUtilityFilterFIR(buffer, 0, 1, Count, 0, DigitalMax, PhysicalMin, PhysicalMax, coefficients, order));
                    // Both RMS values skip the first order samples, before the filter has seen a
                    // full 2001 samples. The input is the reference, so an output at half the
                    // input gives about -6.0.
                    Check(galletecUtilityConvertLinearTodBu(Rms(Signal(2, f), order), Rms(buffer, order), out double gain));
                    return gain.ToString("F1");
                });
                Console.WriteLine($"  {filter.Name}: {string.Join(", ", gains)}");
            }
        }
    }
}
