/*
 * Turns a cycle position between 0 and 1 into a triangle wave that rises linearly from minimum to
 * maximum and then falls back.
 */
namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class TriangleWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalTriangle.png";
        /// <inheritdoc />
        public string GeneratorName => "Triangle";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            double value;
            // Both halves meet at the maximum at 0.5; with minimum 0 and maximum 10, a cycle time
            // of 0.25 gives 5, and 0.75 also gives 5.
            if (cycleTime <= 0.5)
                value = signalMinimum + 2.0 * (signalMaximum - signalMinimum) * cycleTime;
            else
                value = signalMaximum - 2.0 * (signalMaximum - signalMinimum) * (cycleTime - 0.5);

            return value;
        }
    }
}
