// Stand-in for Galletec2VhdciConnector.dll, the connector control of two stacked 68-pin VHDCI sockets (outside code that can't be had):
// its 136 pin positions; the pins and their drawing are GalletecConnectorCommon's.
namespace CYNOTEC.Controls.Galletec2VhdciConnector
{
    public class Galletec2VhdciConnector : ConnectorControl
    {
        /// <summary>Pin Bn is position 68 - n and pin An position 67 + n; each socket has the rows 1...34 and 35...68.</summary>
        public Galletec2VhdciConnector() : base(136)
        {
            for (int n = 1; n <= 68; n++)
            {
                Place(68 - n, (n - 1) / 34, (n - 1) % 34);
                Place(67 + n, 2.25f + (n - 1) / 34, (n - 1) % 34);
            }
        }
    }
}
