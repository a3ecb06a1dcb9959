// Stand-in for GalletecMmcx8Connector.dll, the connector control of eight MMCX coaxial sockets (outside code that can't be had):
// 8 sockets (MmcxConnector places their 16 pins); the rest is GalletecConnectorCommon's.
namespace CYNOTEC.Controls.GalletecMmcx8Connector
{
    public class GalletecMmcx8Connector : MmcxConnector
    {
        public GalletecMmcx8Connector() : base(8)
        {
        }
    }
}
