using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class ShannonWaveletGenerator : ISignalGenerator
    {
        private static double Sinc(double t)
        {
            return t == 0.0 ? 1.0 : Math.Sin(Math.PI * t) / (Math.PI * t);
        }

        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalShannonWavelet.png";
        /// <inheritdoc />
        public string GeneratorName => "Shannon wavelet";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // 2·sinc(2t) - sinc(t), sinc(t) = sin(πt)/(πt), over t = -8..8: 1 in the middle of
            // the cycle and above -1 elsewhere, around the middle value.
            double t = 16.0 * (cycleTime - 0.5);
            double wavelet = Sinc(2.0 * t) * 2.0 - Sinc(t);
            return (signalMinimum + signalMaximum) / 2.0 + (signalMaximum - signalMinimum) / 2.0 * wavelet;
        }
    }
}
