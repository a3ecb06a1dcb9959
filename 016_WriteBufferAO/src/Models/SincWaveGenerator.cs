using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class SincWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalSinc.png";
        /// <inheritdoc />
        public string GeneratorName => "Sinc";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // sin(x)/x over x = -8π..8π, its peak (1) in the middle of the cycle and its lowest
            // value (about -0.217, at x = ±4.49) mapped to the minimum.
            const double lowest = -0.2172336;
            double x = 16.0 * Math.PI * (cycleTime - 0.5);
            double sinc = x == 0.0 ? 1.0 : Math.Sin(x) / x;
            return signalMinimum + (signalMaximum - signalMinimum) * (sinc - lowest) / (1.0 - lowest);
        }
    }
}
