using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class NonReturnToZeroWaveGenerator : ISignalGenerator
    {
        private const int Pattern = 0xB2;

        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalNonReturnToZero.png";
        /// <inheritdoc />
        public string GeneratorName => "Non return to zero";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // The eight bits of Pattern, most significant first, one eighth of the cycle each:
            // the maximum for a 1, the minimum for a 0, with no return to a rest level between.
            int bit = Math.Min((int)(cycleTime * 8.0), 7);
            return ((Pattern >> (7 - bit)) & 1) == 1 ? signalMaximum : signalMinimum;
        }
    }
}
