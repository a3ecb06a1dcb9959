// Stand-in for GalletecPhoenixMcv3Connector.dll, the connector control of a 3-pin Phoenix MCV terminal (outside code that can't be had):
// its 3 pin positions; the pins and their drawing are GalletecConnectorCommon's.
namespace CYNOTEC.Controls.GalletecPhoenixMcv3Connector
{
    public class GalletecPhoenixMcv3Connector : ConnectorControl
    {
        public GalletecPhoenixMcv3Connector() : base(3)
        {
            for (int i = 0; i < 3; i++)
            {
                Place(i, 0, i);
            }
        }
    }
}
