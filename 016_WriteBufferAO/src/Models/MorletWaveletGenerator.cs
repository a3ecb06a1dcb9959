/*
 * Gives a Morlet wavelet centred in the middle of the cycle, scaled around the middle of the
 * range.
 */
using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class MorletWaveletGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalMorletWavelet.png";
        /// <inheritdoc />
        public string GeneratorName => "Morlet wavelet";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // exp(-t²/2)·cos(5t) over t = -4..4 (between -1 and 1) around the middle value.
            double t = 8.0 * (cycleTime - 0.5);
            double wavelet = Math.Exp(-t * t / 2.0) * Math.Cos(5.0 * t);
            // At cycleTime 0.5, t = 0 and wavelet = 1, giving signalMaximum; at the cycle's ends
            // the envelope exp(-8) leaves almost the middle value.
            return (signalMinimum + signalMaximum) / 2.0 + (signalMaximum - signalMinimum) / 2.0 * wavelet;
        }
    }
}
