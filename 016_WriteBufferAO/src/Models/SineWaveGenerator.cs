using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class SineWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalSine.png";
        /// <inheritdoc />
        public string GeneratorName => "Sine";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // One period of a sine: the middle of min and max at 0, the maximum at 0.25.
            return signalMinimum + (signalMaximum - signalMinimum) * (1.0 + Math.Sin(2.0 * Math.PI * cycleTime)) / 2.0;
        }
    }
}
