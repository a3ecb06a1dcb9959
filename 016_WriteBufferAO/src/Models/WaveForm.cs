using System;

namespace WriteBufferAO.Models
{
    /// <summary>
    /// AO write buffer wave form.
    /// </summary>
    public class WaveForm
    {
        private double _outputFrequency;
        private double _signalLengthSeconds;
        private double[] _values;

        /// <summary>
        /// Initialize wave form (clear contents in preparation of building a complete signal).
        /// </summary>
        /// <param name="outputFrequency">Frequency of output digital / physical samples (Hz)</param>
        /// <param name="signalLengthSeconds">Wavelength of signal (seconds)</param>
        /// <param name="numberOfValues">Number of values in wave form</param>
        public void InitWaveForm(double outputFrequency, double signalLengthSeconds, uint numberOfValues)
        {
            _outputFrequency = outputFrequency;
            _signalLengthSeconds = signalLengthSeconds;
            // The array is reused when the length matches, but is still cleared below, because
            // ApplySignalGenerator adds onto whatever the array already holds.
            if (_values == null || _values.Length != numberOfValues)
                _values = new double[numberOfValues];
            Array.Clear(_values, 0, _values.Length);
        }

        /// <summary>
        /// Get values (physical values).
        /// </summary>
        public double[] Values
        {
            get { return _values; }
        }

        /// <summary>
        /// Apply signal generator to wave form.
        /// </summary>
        /// <param name="signalGenerator">Signal generator to apply on existing wave form contents</param>
        /// <param name="signalSettings">Settings for signal</param>
        public void ApplySignalGenerator(ISignalGenerator signalGenerator, SignalSettings signalSettings)
        {
            // Per-second change of each swept value; e.g. 10 Hz to 110 Hz over 2 s gives 50 Hz per
            // second. A signal length of zero makes these infinite or NaN.
            var frequencyIncrement = (signalSettings.SignalEndFrequency - signalSettings.SignalBeginFrequency) / _signalLengthSeconds;
            var minimumIncrement = (signalSettings.SignalEndPhysicalMin - signalSettings.SignalBeginPhysicalMin) / _signalLengthSeconds;
            var maximumIncrement = (signalSettings.SignalEndPhysicalMax - signalSettings.SignalBeginPhysicalMax) / _signalLengthSeconds;

            // Sample idx falls at idx / outputFrequency seconds; e.g. at 1000 Hz, sample 250 is at
            // 0.25 s. Calling this again after one InitWaveForm layers another generator on top,
            // and each call clips its own sum.
            for (var idx = 0; idx < _values.Length; idx++)
            {
                // time in seconds since startup
                var secondsSinceStartup = idx / _outputFrequency;

                // calculate begin > end interpolated values (physical min, physical max) and the
                // frequency's mean since startup, so the cycles counted below integrate the sweep
                var signalFrequency = signalSettings.SignalBeginFrequency + secondsSinceStartup * frequencyIncrement / 2.0;
                var signalMinimum = signalSettings.SignalBeginPhysicalMin + secondsSinceStartup * minimumIncrement;
                // Math.Floor below keeps the cycle fraction in [0, 1) for negative values too;
                // e.g. -0.25 becomes 0.75.
                var signalMaximum = signalSettings.SignalBeginPhysicalMax + secondsSinceStartup * maximumIncrement;

                // calculate cycle time: the cycles since startup at the mean frequency
                var cycleTime = secondsSinceStartup * signalFrequency + signalSettings.PhaseShift;

                // normalize cycle time to interval [0, 1.0]
                cycleTime = cycleTime - Math.Floor(cycleTime);

                // sum to existing signal
                var val = _values[idx] + signalGenerator.GetValue(cycleTime, signalMinimum, signalMaximum);

                // clip to range
                if (val < signalSettings.RangePhysicalMin)
                    val = signalSettings.RangePhysicalMin;
                else if (val > signalSettings.RangePhysicalMax)
                    val = signalSettings.RangePhysicalMax;

                // write back value
                _values[idx] = val;
            }
        }
    }
}
