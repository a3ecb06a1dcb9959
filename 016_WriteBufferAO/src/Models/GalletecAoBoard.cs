using System.Collections.Generic;

namespace WriteBufferAO.Models
{
    /// <summary>
    /// A board that holds AO modules.
    /// </summary>
    public class GalletecAoBoard
    {
        public GalletecAoBoard(uint boardIndex, string boardName)
        {
            BoardIndex = boardIndex;
            BoardName = boardName;
        }

        public uint BoardIndex { get; }
        public string BoardName { get; }

        /// <summary>
        /// The name shown in the board list, e.g. "Board 0: GALLETEC-SB16 Stand-in board".
        /// </summary>
        public string DisplayName => $"Board {BoardIndex}: {BoardName}";

        public List<AoModule> AoModules { get; } = new List<AoModule>();
    }
}
