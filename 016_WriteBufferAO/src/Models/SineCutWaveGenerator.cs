using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class SineCutWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalSineCut.png";
        /// <inheritdoc />
        public string GeneratorName => "Sine cut";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // The positive half wave of a sine, cut to the minimum for the second half.
            if (cycleTime >= 0.5)
                return signalMinimum;
            return signalMinimum + (signalMaximum - signalMinimum) * Math.Sin(2.0 * Math.PI * cycleTime);
        }
    }
}
