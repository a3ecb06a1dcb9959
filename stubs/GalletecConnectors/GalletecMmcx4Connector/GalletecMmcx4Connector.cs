// Stand-in for GalletecMmcx4Connector.dll, the connector control of four MMCX coaxial sockets (outside code that can't be had):
// 4 sockets (MmcxConnector places their 8 pins); the rest is GalletecConnectorCommon's.
namespace CYNOTEC.Controls.GalletecMmcx4Connector
{
    public class GalletecMmcx4Connector : MmcxConnector
    {
        public GalletecMmcx4Connector() : base(4)
        {
        }
    }
}
