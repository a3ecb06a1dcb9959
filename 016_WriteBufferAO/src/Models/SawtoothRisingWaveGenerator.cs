namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class SawtoothRisingWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalSawtoothRising.png";
        /// <inheritdoc />
        public string GeneratorName => "Sawtooth rising";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // Rises linearly from minimum to maximum over the cycle.
            return signalMinimum + (signalMaximum - signalMinimum) * cycleTime;
        }
    }
}
