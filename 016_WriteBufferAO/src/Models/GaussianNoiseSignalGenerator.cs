using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class GaussianNoiseSignalGenerator : ISignalGenerator
    {
        private readonly Random _random = new Random();

        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalGaussianNoise.png";
        /// <inheritdoc />
        public string GeneratorName => "Gaussian noise";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // Normal distribution (Box-Muller) around the middle value with a standard deviation of
            // a sixth of max - min, cut to the minimum and maximum; cycle time is ignored.
            double normal = Math.Sqrt(-2.0 * Math.Log(1.0 - _random.NextDouble())) * Math.Cos(2.0 * Math.PI * _random.NextDouble());
            double value = (signalMinimum + signalMaximum) / 2.0 + (signalMaximum - signalMinimum) / 6.0 * normal;
            return Math.Max(signalMinimum, Math.Min(signalMaximum, value));
        }
    }
}
