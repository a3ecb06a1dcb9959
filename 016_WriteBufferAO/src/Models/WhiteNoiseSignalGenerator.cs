/*
 * Produces uniformly random values between the signal minimum and maximum, ignoring the cycle
 * position.
 */
using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class WhiteNoiseSignalGenerator : ISignalGenerator
    {
        /// <summary>
        /// One Random is kept across calls, so all samples come from a single sequence.
        /// </summary>
        private readonly Random _random = new Random();

        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalWhiteNoise.png";
        /// <inheritdoc />
        public string GeneratorName => "White noise";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // NextDouble lies in [0, 1), so results reach the minimum but stay below the maximum.
            return _random.NextDouble() * (signalMaximum - signalMinimum) + signalMinimum;
        }
    }
}
