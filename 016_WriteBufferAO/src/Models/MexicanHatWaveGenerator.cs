using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class MexicanHatWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalMexicanHat.png";
        /// <inheritdoc />
        public string GeneratorName => "Mexican hat";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // (1 - t²)·exp(-t²/2) over t = -5..5: the peak (1) in the middle of the cycle, the
            // lowest value (-2·exp(-1.5), at t = ±√3) mapped to the minimum.
            double lowest = -2.0 * Math.Exp(-1.5);
            double t = 10.0 * (cycleTime - 0.5);
            double hat = (1.0 - t * t) * Math.Exp(-t * t / 2.0);
            return signalMinimum + (signalMaximum - signalMinimum) * (hat - lowest) / (1.0 - lowest);
        }
    }
}
