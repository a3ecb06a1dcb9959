// Stand-in for GalletecHdmiConnector.dll, the connector control of an HDMI socket (outside code that can't be had):
// its 19 pin positions; the pins and their drawing are GalletecConnectorCommon's.
namespace CYNOTEC.Controls.GalletecHdmiConnector
{
    public class GalletecHdmiConnector : ConnectorControl
    {
        /// <summary>Position 19 - p holds printed pin p: the odd pins in one row, the even ones between them in the other.</summary>
        public GalletecHdmiConnector() : base(19)
        {
            for (int p = 1; p <= 19; p++)
            {
                Place(19 - p, (p + 1) % 2, (p - 1) / 2f);
            }
        }
    }
}
