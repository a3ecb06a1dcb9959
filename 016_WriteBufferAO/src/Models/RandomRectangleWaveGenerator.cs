/*
 * Holds one randomly chosen level per half cycle and draws a new one whenever cycleTime crosses
 * 0.5 in either direction. The level lives in fields between calls, so points must come in cycle
 * order.
 */
using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class RandomRectangleWaveGenerator : ISignalGenerator
    {
        private readonly Random _random = new Random();
        /// <summary>
        /// Starts false, so a first call in the first half draws a level; a first call in the
        /// second half keeps _high false and gives the minimum.
        /// </summary>
        private bool _firstHalf;
        private bool _high;

        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalRandomRectangle.png";
        /// <inheritdoc />
        public string GeneratorName => "Random rectangle";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // Each half cycle takes the minimum or the maximum at random.
            bool firstHalf = cycleTime < 0.5;
            if (firstHalf != _firstHalf)
            {
                _firstHalf = firstHalf;
                // Next(2) returns 0 or 1, so high and low are equally likely.
                _high = _random.Next(2) == 1;
            }
            return _high ? signalMaximum : signalMinimum;
        }
    }
}
