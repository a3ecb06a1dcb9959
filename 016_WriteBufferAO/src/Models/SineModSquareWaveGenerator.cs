using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class SineModSquareWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalSineModSquare.png";
        /// <inheritdoc />
        public string GeneratorName => "Sine mod square";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // A sine of eight periods switched on by a square: a burst in the first half of the
            // cycle, the middle value in the second.
            double middle = (signalMinimum + signalMaximum) / 2.0;
            if (cycleTime >= 0.5)
                return middle;
            return middle + (signalMaximum - signalMinimum) / 2.0 * Math.Sin(16.0 * Math.PI * cycleTime);
        }
    }
}
