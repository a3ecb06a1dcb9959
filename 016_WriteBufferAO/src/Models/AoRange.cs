using System;
using System.Text;
using WriteBufferAO.Utility;

namespace WriteBufferAO.Models
{
    /// <summary>
    /// Wrapper class for AO range.
    /// </summary>
    public class AoRange
    {
        private readonly double _physicalResolution;
        private readonly double _digitalOffset;

        /// <summary>
        /// Instantiates a new object of the <see cref="AoRange"/> class.
        /// </summary>
        /// <param name="rangeIndex">Range index.</param>
        /// <param name="digitalMin">Minimum digital value.</param>
        /// <param name="digitalMax">Maximum digital value.</param>
        /// <param name="physicalUnit">Range physical unit constant (eGALLETEC unit type).</param>
        /// <param name="physicalMin">Minimum value of the range in physical (see unit constants).</param>
        /// <param name="physicalMax">Maximum value of the range in physical (see unit constants).</param>
        public AoRange(uint rangeIndex, uint digitalMin, uint digitalMax, uint physicalUnit, double physicalMin, double physicalMax)
        {
            // DigitalMax must be greater than DigitalMin, since the resolution below divides by
            // their unsigned difference.
            RangeIndex = rangeIndex;
            DigitalMin = digitalMin;
            DigitalMax = digitalMax;
            PhysicalUnit = physicalUnit;
            PhysicalMin = physicalMin;
            PhysicalMax = physicalMax;
            UnitSymbol = GalletecCommon.GetPhysicalUnitSymbol(physicalUnit);

            // Must run after PhysicalMin and PhysicalMax are assigned, since the text is built
            // from them.
            SetRangeText(UnitSymbol);

            // precalculated values for digital <=> physical conversion formula
            _physicalResolution = (PhysicalMax - PhysicalMin) / (DigitalMax - DigitalMin);
            // Offset places PhysicalMin at DigitalMin; e.g. -10..10 over 0..65535 gives resolution
            // 20/65535 and offset 32767.5, so 0 maps to 32768 and 10 maps to 65535.
            _digitalOffset = DigitalMin - PhysicalMin / _physicalResolution;
        }

        /// <summary>
        /// Range index.
        /// </summary>
        public uint RangeIndex { get; }

        /// <summary>
        /// Minimum digital value.
        /// </summary>
        public uint DigitalMin { get; }

        /// <summary>
        /// Maximum digital value.
        /// </summary>
        public uint DigitalMax { get; }

        /// <summary>
        /// Range physical unit constant (eGALLETEC unit type).
        /// </summary>
        public uint PhysicalUnit { get; }

        /// <summary>
        /// Minimum value of the range in physical (see unit constants).
        /// </summary>
        public double PhysicalMin { get; }

        /// <summary>
        /// Maximum value of the range in physical (see unit constants).
        /// </summary>
        public double PhysicalMax { get; }

        /// <summary>
        /// Range physical unit constant as a string.
        /// </summary>
        public string UnitSymbol { get; }

        /// <summary>
        /// Range descriptive text.
        /// </summary>
        public string RangeText { get; private set; }

        /// <summary>
        /// Set range descriptive text.
        /// </summary>
        /// <param name="unitSymbol">Unit symbol.</param>
        private void SetRangeText(string unitSymbol)
        {
            var sb = new StringBuilder();
            sb.Append(GalletecCommon.FormatPhysicalValue(PhysicalMin));
            sb.Append(unitSymbol);
            sb.Append("...");
            sb.Append(GalletecCommon.FormatPhysicalValue(PhysicalMax));
            sb.Append(unitSymbol);

            RangeText = sb.ToString();
        }

        /// <summary>
        /// Convert a physical value to digital by using quantization formula.
        /// </summary>
        /// <param name="physicalValue">Physical value</param>
        /// <returns>Digital value with quantization effects</returns>
        public uint PhysicalToDigital(double physicalValue)
        {
            // Math.Round rounds exact halves to the even code. Results are not clamped before the
            // cast to uint, so inputs should already lie within PhysicalMin..PhysicalMax.
            return (uint)Math.Round(physicalValue / _physicalResolution + _digitalOffset);
        }
    }
}
