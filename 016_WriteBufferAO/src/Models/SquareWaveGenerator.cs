namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class SquareWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalSquare.png";
        /// <inheritdoc />
        public string GeneratorName => "Square";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // Maximum for the first half of the cycle, minimum for the second.
            return cycleTime < 0.5 ? signalMaximum : signalMinimum;
        }
    }
}
