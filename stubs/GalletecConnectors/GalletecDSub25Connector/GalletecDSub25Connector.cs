// Stand-in for GalletecDSub25Connector.dll, the connector control of a 25-pin D-Sub (outside code that can't be had):
// its 25 pin positions; the pins and their drawing are GalletecConnectorCommon's.
namespace CYNOTEC.Controls.GalletecDSub25Connector
{
    public class GalletecDSub25Connector : ConnectorControl
    {
        /// <summary>Position 25 - p holds printed pin p: pins 1...13 in the first row, 14...25 in the second.</summary>
        public GalletecDSub25Connector() : base(25)
        {
            for (int p = 1; p <= 25; p++)
            {
                Place(25 - p, p <= 13 ? 0 : 1, p <= 13 ? p - 1 : p - 13.5f);
            }
        }
    }
}
