namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class SawtoothFallingWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalSawtoothFalling.png";
        /// <inheritdoc />
        public string GeneratorName => "Sawtooth falling";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // Falls linearly from maximum to minimum over the cycle.
            return signalMaximum - (signalMaximum - signalMinimum) * cycleTime;
        }
    }
}
