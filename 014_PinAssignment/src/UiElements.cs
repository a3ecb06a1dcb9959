using CYNOTEC.Controls;
using System.Collections.Generic;
using System.Windows.Forms;

namespace PinAssignment
{
    /// <summary>
    /// Provides easy access to controls belonging to one connector.
    /// </summary>
    public class UiElements
    {
        /// <summary>
        /// Creates the set of UI elements for one connector.
        /// </summary>
        public UiElements(TabPage tabPageConnector, IConnector connector, ListView listViewPins, TreeNode connectorTreeNode)
        {
            // Every property has a private setter and is set only here, so a UiElements object
            // keeps the same tab, connector, list view and tree node for its whole life.
            TabPageConnector = tabPageConnector;
            Connector = connector;
            ListViewPins = listViewPins;
            ConnectorTreeNode = connectorTreeNode;
        }
        
        /// <summary>
        /// Tab page for this connector.
        /// </summary>
        public TabPage TabPageConnector { get; private set; }

        /// <summary>
        /// Instance of a connector that is managed by these UI elements
        /// </summary>
        public IConnector Connector { get; private set; }

        /// <summary>
        /// List view of the pins of this connector.
        /// </summary>
        public ListView ListViewPins { get; private set; }

        /// <summary>
        /// Tree node of that particular UiElements.
        /// </summary>
        public TreeNode ConnectorTreeNode { get; private set; }

    }
}
