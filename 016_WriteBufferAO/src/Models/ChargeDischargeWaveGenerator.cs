using System;

namespace WriteBufferAO.Models
{
    /// <inheritdoc />
    public class ChargeDischargeWaveGenerator : ISignalGenerator
    {
        /// <inheritdoc />
        public string GeneratorIcon => "/WriteBufferAO;component/Images/signalChargeDischarge.png";
        /// <inheritdoc />
        public string GeneratorName => "Charge / discharge";
        /// <inheritdoc />
        public double GetValue(double cycleTime, double signalMinimum, double signalMaximum)
        {
            // A capacitor charged through a resistor for the first half of the cycle and
            // discharged for the second, with a time constant of a tenth of the cycle.
            const double tau = 0.1;
            double level = cycleTime < 0.5
                ? 1.0 - Math.Exp(-cycleTime / tau)
                : (1.0 - Math.Exp(-0.5 / tau)) * Math.Exp(-(cycleTime - 0.5) / tau);
            return signalMinimum + (signalMaximum - signalMinimum) * level;
        }
    }
}
