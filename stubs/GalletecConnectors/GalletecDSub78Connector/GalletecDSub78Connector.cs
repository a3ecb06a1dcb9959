// Stand-in for GalletecDSub78Connector.dll, the connector control of a 78-pin D-Sub (outside code that can't be had):
// its 78 pin positions; the pins and their drawing are GalletecConnectorCommon's.
namespace CYNOTEC.Controls.GalletecDSub78Connector
{
    public class GalletecDSub78Connector : ConnectorControl
    {
        /// <summary>Position 78 - p holds printed pin p, in four rows: 1...20, 21...39, 40...59, 60...78.</summary>
        public GalletecDSub78Connector() : base(78)
        {
            int[] firstPin = { 1, 21, 40, 60 };
            for (int p = 1; p <= 78; p++)
            {
                int row = p >= 60 ? 3 : p >= 40 ? 2 : p >= 21 ? 1 : 0;
                Place(78 - p, row, p - firstPin[row] + (row % 2) * 0.5f);
            }
        }
    }
}
