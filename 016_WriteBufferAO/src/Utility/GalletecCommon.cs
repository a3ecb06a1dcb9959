using System;
using System.Windows.Media;

namespace WriteBufferAO.Utility
{
    /// <summary>
    /// Shared constants and formatting helpers of the program.
    /// </summary>
    public static class GalletecCommon
    {
        /// <summary>
        /// Time stamp of the log lines, e.g. "14:05:09.123".
        /// </summary>
        public const string TimeFmt = "HH:mm:ss.fff";

        /// <summary>
        /// Messenger contexts: info texts for the log, and the modules' busy/idle status.
        /// </summary>
        public const string MessengerContextInfo = "Info";
        public const string MessengerContextStatus = "Status";

        /// <summary>
        /// Background colours of the module panels, used in turn. A property, not a static field,
        /// so the class loads where WPF's media types are not at hand.
        /// </summary>
        public static Brush[] BackgroundColors => new Brush[] { Brushes.LightYellow, Brushes.LightCyan, Brushes.Honeydew, Brushes.Lavender };

        /// <summary>
        /// The unit's symbol, e.g. "V"; empty for none or an unknown unit.
        /// </summary>
        public static string GetPhysicalUnitSymbol(uint physicalUnit)
        {
            return GALLETECInfo.Utility.GalletecCommon.GetPhysicalUnitSymbol(physicalUnit);
        }

        /// <summary>
        /// Formats a physical value with a prefix for milli (m), micro (µ) and nano (n), keeping
        /// the sign: 0.0025 gives "2.5m", -10 gives "-10".
        /// </summary>
        public static string FormatPhysicalValue(double physicalValue)
        {
            double absValue = Math.Abs(physicalValue);
            if (absValue == 0.0)
                return "0";
            if (absValue < 1e-6)
                return string.Format("{0:0.##}n", physicalValue * 1e9);
            if (absValue < 1e-3)
                return string.Format("{0:0.##}µ", physicalValue * 1e6);
            if (absValue < 1.0)
                return string.Format("{0:0.##}m", physicalValue * 1e3);
            return string.Format("{0:0.##}", physicalValue);
        }
    }
}
