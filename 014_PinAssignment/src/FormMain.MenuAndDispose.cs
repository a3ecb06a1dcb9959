/*
 * Applies a pin value to the current connector and its list view, handles menu commands that close
 * the form, expand or collapse the connector tree or show the about dialog, and releases the
 * form's components.
 */
using System;
using System.Windows.Forms;
using CYNOTEC.Controls;

namespace PinAssignment {
    public partial class FormMain : Form {

        private void UpdateConnectorAndListView(int pinValue) {
            ListView list = GetCurrentListView(); //get current list view
            IConnector connector = GetCurrentConnector(); //get current connector
            
            // Stores the value on the connector, marks matching list items, then repaints the
            // connector so its drawing shows the new value.
            connector.SetPinsValue(pinValue);
            CheckListViewItems(list, pinValue);
            ((UserControl)connector).Invalidate();

        }
        #region Menu strip

        private void ExitToolStripMenuItem_Click(object sender, EventArgs e) {
            this.Close();
        }

        private void ExpandAllToolStripMenuItem_Click(object sender, EventArgs e) {
            this.tvConnectors.ExpandAll();
        }

        private void CollapseAllToolStripMenuItem_Click(object sender, EventArgs e) {
            this.tvConnectors.CollapseAll();
        }

        /// <summary>
        /// Information dialog
        /// </summary>
        private void InfoToolStripMenuItem_Click(object sender, EventArgs e) {
            AboutBox frm = new AboutBox();

            // Modal: blocks until the about dialog is closed.
            frm.ShowDialog();
        }
        #endregion

        /// <summary>
        ///  Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            // Components are disposed only on an explicit Dispose call and only when the container
            // exists.
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
