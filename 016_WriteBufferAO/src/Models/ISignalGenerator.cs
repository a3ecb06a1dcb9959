namespace WriteBufferAO.Models
{
    /// <summary>
    /// A periodic signal shape, listed with its icon and name.
    /// </summary>
    public interface ISignalGenerator
    {
        /// <summary>
        /// Pack URI of the generator's icon.
        /// </summary>
        string GeneratorIcon { get; }

        string GeneratorName { get; }

        /// <summary>
        /// The signal's value at cycleTime (fraction of a cycle, 0 to 1), between signalMinimum and
        /// signalMaximum.
        /// </summary>
        double GetValue(double cycleTime, double signalMinimum, double signalMaximum);
    }
}
