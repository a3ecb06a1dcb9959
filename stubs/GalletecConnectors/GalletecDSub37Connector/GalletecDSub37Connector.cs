// Stand-in for GalletecDSub37Connector.dll, the connector control of a 37-pin D-Sub (outside code that can't be had):
// its 37 pin positions; the pins and their drawing are GalletecConnectorCommon's.
namespace CYNOTEC.Controls.GalletecDSub37Connector
{
    public class GalletecDSub37Connector : ConnectorControl
    {
        /// <summary>Position 37 - p holds printed pin p: pins 1...19 in the first row, 20...37 in the second.</summary>
        public GalletecDSub37Connector() : base(37)
        {
            for (int p = 1; p <= 37; p++)
            {
                Place(37 - p, p <= 19 ? 0 : 1, p <= 19 ? p - 1 : p - 19.5f);
            }
        }
    }
}
