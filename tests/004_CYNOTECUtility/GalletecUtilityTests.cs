/*
 * Checks the utility library's signal routines on sines turned into 24-bit codes for a ±10 V, 48
 * kHz board. Each call gets the digital limits 0...DMax and the physical limits PMin...PMax to
 * turn codes back into volts. Every expected value is worked from the sine's own amplitude, offset
 * and frequency, and the last test checks the error codes for bad input.
 */
using System;
using System.Linq;
using Xunit;
using static CYNOTEC.Utility.GalletecUtility;

namespace CYNOTEC.Utility.Tests
{
    public class GalletecUtilityTests
    {
        // A 24-bit board over +-10 V, sampling at 48 kHz.
        private const uint DMax = 0xFFFFFF;
        private const double PMin = -10, PMax = 10, Fs = 48000;

        /// <summary>
        /// Maps volts linearly onto 0...DMax: -10 V gives 0, 10 V gives DMax, 0 V half of DMax
        /// rounded.
        /// </summary>
        private static uint Code(double volts) => (uint)Math.Round((volts - PMin) / (PMax - PMin) * DMax);

        /// <summary>
        /// 6π·hz is three times the fundamental's 2π·hz, so harmonic3 adds a third harmonic of that
        /// amplitude.
        /// </summary>
        private static uint[] Sine(int count, double amplitude, double hz, double harmonic3 = 0) =>
            Enumerable.Range(0, count).Select(k => Code(amplitude * Math.Sin(2 * Math.PI * hz * k / Fs) + harmonic3 * Math.Sin(6 * Math.PI * hz * k / Fs))).ToArray();

        /// <summary>
        /// Reads count samples from offset, every step-th, and fails the test on any non-zero error
        /// code.
        /// </summary>
        private static double Rms(uint[] buffer, uint offset, uint step, uint count)
        {
            Assert.Equal(0u, galletecUtilityCalculateRMSValue(buffer, offset, step, count, 0, DMax, PMin, PMax, out double rms));
            return rms;
        }

        private static void AssertNear(double[] expected, double[] actual)
        {
            for (int i = 0; i < expected.Length; i++) Assert.Equal(expected[i], actual[i], 1e-3);
        }

        [Fact]
        public void StatisticsReadOneChannelOfInterleavedSamples()
        {
            // channel 1 of two carries 100 periods of a 3 V sine with 1 V offset; channel 0 stays at full scale
            var sine = Sine(4800, 3, 1000).Select(c => c + Code(1) - Code(0)).ToArray();
            // Offset 1 and step 2 pick the sine; 4800 samples of 1 kHz at 48 kHz are 100 whole
            // periods, so RMS is sqrt(1² + 3²/2) and the range 1 - 3 to 1 + 3 V.
            var buffer = sine.SelectMany(c => new[] { DMax, c }).ToArray();
            Assert.Equal(Math.Sqrt(1 + 4.5), Rms(buffer, 1, 2, 4800), 3);
            Assert.Equal(0u, galletecUtilityCalculateMinMaxAverageAndP2PValue(buffer, 1, 2, 4800, 0, DMax, PMin, PMax, out double min, out double max, out double average, out double p2p));
            AssertNear(new[] { -2, 4, 1, 6.0 }, new[] { min, max, average, p2p });
        }

        [Fact]
        public void SpectrumPeaksAtTheSineAndGivesItsDistortion()
        {
            var spectrum = new double[2048];
            uint[] sine = Sine(16384, 2, 1500, 0.1);
            Assert.Equal(0u, galletecUtilityFrequencySpectrum(Fs, sine, 0, 1, 16384, 0, DMax, PMin, PMax, spectrum, out double step, 2048, GalletecUtilityConstants.FFT_WINDOW_FUNCTION_HANN, 0.5));
            // A 2048-value spectrum comes from 4096-sample segments, so bins are 48000 / 4096 =
            // 11.71875 Hz apart and 1500 Hz falls exactly on bin 128.
            Assert.Equal(Fs / 4096, step);
            int peak = Array.IndexOf(spectrum, spectrum.Max());
            Assert.Equal(1500, peak * step, 0);
            Assert.Equal(2, spectrum[peak], 2);

            // 1 kHz is not a bin of 4096 samples: coherent sampling gives it a bin of its own
            sine = Sine(16384, 2, 1000, 0.1);
            Assert.Equal(0u, galletecUtilityFrequencySpectrumCoherentSampling(Fs, 1000, sine, 0, 1, 16384, 0, DMax, PMin, PMax, spectrum, out step, 2048, GalletecUtilityConstants.FFT_WINDOW_FUNCTION_RECTANGULAR, 0));
            Assert.Equal(0u, galletecUtilityCalculateCharacteristicValuesFromFrequencySpectrum(spectrum, step, 2048, 10, 20000, out double mainHz, out double proportion, out double thd, out double thdr, out double thdf, out double rms));
            // 2 V and 0.1 V: RMS sqrt(2.005) V, the main sine's share 2 / sqrt(4.01), THD 0.05
            AssertNear(new[] { 1000, 2 / Math.Sqrt(4.01), 0.05, 0.1 / Math.Sqrt(4.01), 0.05, Math.Sqrt(2.005) }, new[] { mainHz, proportion, thd, thdr, thdf, rms });
        }

        /// <summary>
        /// Filter name, test frequency and expected gain in dB, negative infinity meaning blocked;
        /// -19.1 dB at 100 Hz and +12.2 dB at 6.3 kHz are the standard A and ITU-R 468 weighting
        /// values.
        /// </summary>
        public static readonly TheoryData<string, double, double> Filters = new TheoryData<string, double, double>
        {
            { "low", 100, 0 }, { "low", 6300, double.NegativeInfinity },
            { "high", 100, double.NegativeInfinity }, { "bandpass", 1000, 0 }, { "bandstop", 1000, double.NegativeInfinity },
            { "A", 100, -19.1 }, { "ITU-R 468", 6300, 12.2 },
        };

        [Theory, MemberData(nameof(Filters))]
        public void FilterGivesItsGainAtFrequency(string filter, double hz, double expectedDb)
        {
            const uint order = 2000;
            var c = new double[order + 1];
            uint error = filter == "low" ? galletecUtilityFilterFIRGenerateLowPassCoefficients(Fs, 1000, c, order)
                : filter == "high" ? galletecUtilityFilterFIRGenerateHighPassCoefficients(Fs, 1000, c, order)
                : filter == "bandpass" ? galletecUtilityFilterFIRGenerateBandPassCoefficients(Fs, 500, 2000, c, order)
                : filter == "bandstop" ? galletecUtilityFilterFIRGenerateBandStopCoefficients(Fs, 500, 2000, c, order)
                : filter == "A" ? galletecUtilityFilterFIRGenerateAWeightedCoefficients(Fs, c, order)
                : galletecUtilityFilterFIRGenerateITUR468WeightedCoefficients(Fs, c, order);
            Assert.Equal(0u, error);
            uint[] buffer = Sine(8000, 2, hz);
            Assert.Equal(0u, galletecUtilityFilterFIR(buffer, 0, 1, 8000, 0, DMax, PMin, PMax, c, order));
            // The filter works in place; the first order samples are skipped while it settles, and
            // the rest's RMS is set against sqrt(2), the unfiltered 2 V sine's RMS, so a passed
            // frequency gives 0 dB.
            Assert.Equal(0u, galletecUtilityConvertLinearTodBu(Math.Sqrt(2), Rms(buffer, order, 1, 8000 - order), out double gainDb));
            // A blocked frequency need only fall below -70 dB; others must be within 0.3 dB.
            if (double.IsNegativeInfinity(expectedDb)) Assert.True(gainDb < -70, gainDb.ToString());
            else Assert.Equal(expectedDb, gainDb, 0.3);
        }

        [Fact]
        public void LinearToDecibelsOverReference()
        {
            // The first argument is the reference: 7.75 over 0.775 is ten, and 20·log10(10) = 20
            // dB.
            Assert.Equal(0u, galletecUtilityConvertLinearTodBu(0.775, 7.75, out double dBu));
            Assert.Equal(20, dBu, 9);
        }

        [Fact]
        public void BadLimitsAndParametersAreRefused()
        {
            var buffer = Sine(1000, 1, 1000);
            // Equal digital minimum and maximum leave no range to scale codes by.
            Assert.Equal(GalletecUtilityErrors.GALLETEC_UTILITY_ERROR_DIGITAL_LIMITS_INVALID, galletecUtilityCalculateRMSValue(buffer, 0, 1, 1000, DMax, DMax, PMin, PMax, out _));
            // fewer samples than one spectrum segment, then an unknown window
            Assert.Equal(GalletecUtilityErrors.GALLETEC_UTILITY_ERROR_INVALID_PARAMETER_1, galletecUtilityFrequencySpectrum(Fs, buffer, 0, 1, 1000, 0, DMax, PMin, PMax, new double[512], out _, 512, GalletecUtilityConstants.FFT_WINDOW_FUNCTION_RECTANGULAR, 0));
            // A 256-value spectrum needs only 512 samples, so 1000 are enough here and only the
            // window 7 is refused.
            Assert.Equal(GalletecUtilityErrors.GALLETEC_UTILITY_ERROR_INVALID_PARAMETER_2, galletecUtilityFrequencySpectrum(Fs, buffer, 0, 1, 1000, 0, DMax, PMin, PMax, new double[256], out _, 256, 7, 0));
            // band limits in the wrong order
            Assert.Equal(GalletecUtilityErrors.GALLETEC_UTILITY_ERROR_INVALID_PARAMETER_2, galletecUtilityFilterFIRGenerateBandPassCoefficients(Fs, 2000, 500, new double[101], 100));
        }
    }
}
