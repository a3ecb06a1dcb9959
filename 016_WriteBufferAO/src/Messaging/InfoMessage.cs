using System;
using WriteBufferAO.Utility;

namespace WriteBufferAO.Messaging
{
    /// <summary>
    /// Message that sends info text.
    /// </summary>
    public class InfoMessage
    {
        /// <summary>
        /// Message that sends info text.
        /// </summary>
        /// <param name="infoText">Info text</param>
        public InfoMessage(string infoText)
        {
            // Timestamp is local time at construction, not the time a recipient handles the
            // message.
            InfoText = "[" + DateTime.Now.ToString(GalletecCommon.TimeFmt) + "] " + infoText;
        }

        /// <summary>
        /// Info text.
        /// </summary>
        public string InfoText { get; }
    }
}
