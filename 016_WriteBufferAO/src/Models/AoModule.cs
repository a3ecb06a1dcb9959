using System.Collections.Generic;
using CYNOTEC.Boards;

namespace WriteBufferAO.Models
{
    /// <summary>
    /// One AO module of a board: what the driver tells of it, and its buffered output. Every
    /// driver call returns the driver's error code (0 = none).
    /// </summary>
    public class AoModule
    {
        public AoModule(uint boardIndex, uint moduleIndex, GalletecDriver.GALLETECGeneralModuleInfo generalInfo, GalletecDriver.ADQAOModuleInfo aoInfo)
        {
            BoardIndex = boardIndex;
            ModuleIndex = moduleIndex;
            ModuleDescription = generalInfo.ModuleDescription;
            ClockBaseFrequency = generalInfo.ClockBaseFrequencyHz;
            ClockMinimumDivider = generalInfo.ClockMinimumDivider;
            BufferSize = generalInfo.InternalDataBufferSizeValues;

            for (uint i = 0; i < aoInfo.NumberOfRanges; i++)
            {
                var r = aoInfo.Ranges[i];
                Ranges.Add(new AoRange(i, r.DigitalMin, r.DigitalMax, r.PhysicalUnit, r.PhysicalMin, r.PhysicalMax));
            }
        }

        public uint BoardIndex { get; }
        public uint ModuleIndex { get; }
        public string ModuleDescription { get; }
        public double ClockBaseFrequency { get; }
        public uint ClockMinimumDivider { get; }

        /// <summary>
        /// Number of values the module's buffer holds.
        /// </summary>
        public uint BufferSize { get; }

        public List<AoRange> Ranges { get; } = new List<AoRange>();

        /// <summary>
        /// The highest output rate: the clock divided by its smallest divider.
        /// </summary>
        public double MaximumFrequency => ClockBaseFrequency / ClockMinimumDivider;

        /// <summary>
        /// The rate the module runs at since the last successful <see cref="SetFrequency"/>.
        /// </summary>
        public double ActualFrequency { get; private set; }

        public uint SetFrequency(double nominalFrequency)
        {
            double actualFrequency = 0.0;
            uint rc = GalletecDriver.galletecSetFrequency(BoardIndex, ModuleIndex, nominalFrequency, ref actualFrequency);
            if (rc == 0)
            {
                ActualFrequency = actualFrequency;
            }
            return rc;
        }

        /// <summary>
        /// Hands the values to the module, which outputs them at the set rate repeatCount times
        /// (0: until <see cref="Stop"/>); returns at once.
        /// </summary>
        public uint WriteBuffer(uint[] values, uint repeatCount)
        {
            uint written = 0;
            return GalletecDriver.galletecWriteBuffer(BoardIndex, ModuleIndex, (uint)values.Length, values, repeatCount, ref written);
        }

        /// <summary>
        /// Whether the output still runs.
        /// </summary>
        public uint GetStatus(out bool running)
        {
            uint acceptable = 0;
            running = false;
            return GalletecDriver.galletecWriteContinuousStatus(BoardIndex, ModuleIndex, false, ref acceptable, ref running);
        }

        public uint Stop()
        {
            return GalletecDriver.galletecStop(BoardIndex, ModuleIndex);
        }
    }
}
