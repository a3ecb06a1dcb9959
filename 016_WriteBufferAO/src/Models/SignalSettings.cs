namespace WriteBufferAO.Models
{
    /// <summary>
    /// AO signal settings.
    /// </summary>
    public class SignalSettings
    {
        /// <summary>
        /// Phase shift (fraction of a signal cycle).
        /// </summary>
        public double PhaseShift { get; set; }

        /// <summary>
        /// AO output signal - begin / start frequency (Hz).
        /// </summary>
        public double SignalBeginFrequency { get; set; }

        /// <summary>
        /// AO output signal - begin / start physical minimum value.
        /// </summary>
        public double SignalBeginPhysicalMin { get; set; }

        /// <summary>
        /// AO output signal - begin / start physical maximum value.
        /// </summary>
        public double SignalBeginPhysicalMax { get; set; }

        /// <summary>
        /// AO output signal - end / stop frequency (Hz).
        /// </summary>
        public double SignalEndFrequency { get; set; }

        /// <summary>
        /// AO output signal - end / stop physical minimum value.
        /// </summary>
        public double SignalEndPhysicalMin { get; set; }

        /// <summary>
        /// AO output signal - end / stop physical maximum value.
        /// </summary>
        public double SignalEndPhysicalMax { get; set; }

        /// <summary>
        /// AO output range physical minimum value.
        /// </summary>
        public double RangePhysicalMin { get; set; }

        /// <summary>
        /// AO output range physical maximum value.
        /// </summary>
        public double RangePhysicalMax { get; set; }
    }
}
