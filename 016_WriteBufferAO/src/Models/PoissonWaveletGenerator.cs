using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class PoissonWaveletGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalPoissonWavelet.png";
        /// <inheritdoc />
        public string GeneratorName => "Poisson wavelet";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // (t - 1)·exp(-t) over t = 0..10: -1 at the start of the cycle (the minimum), its
            // highest value exp(-2) at t = 2 mapped to the maximum.
            double highest = Math.Exp(-2.0);
            double t = 10.0 * cycleTime;
            double wavelet = (t - 1.0) * Math.Exp(-t);
            return signalMinimum + (signalMaximum - signalMinimum) * (wavelet + 1.0) / (highest + 1.0);
        }
    }
}
