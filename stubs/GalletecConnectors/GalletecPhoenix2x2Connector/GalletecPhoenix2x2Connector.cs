// Stand-in for GalletecPhoenix2x2Connector.dll, the connector control of a slot panel with two 2-pin Phoenix terminals, two trigger sockets and two fuses (outside code that can't be had):
// its 8 pin positions; the pins and their drawing are GalletecConnectorCommon's.
namespace CYNOTEC.Controls.GalletecPhoenix2x2Connector
{
    public class GalletecPhoenix2x2Connector : ConnectorControl
    {
        /// <summary>Two positions a line: the two terminals, the triggers, the fuses.</summary>
        public GalletecPhoenix2x2Connector() : base(8)
        {
            for (int i = 0; i < 8; i++)
            {
                Place(i, i % 2, i / 2);
            }
        }
    }
}
