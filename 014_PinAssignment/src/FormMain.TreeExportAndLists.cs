/*
 * Builds the connector tree for the main form and routes user actions from it to tab pages, pin
 * lists, connector drawings and a one-page PDF export. Each tree node's Tag holds a UiElements
 * bundle of tab page, connector control, pin list view and the node itself. Selection, export and
 * the current-list lookups all read that Tag, and they rely on every node built here carrying one.
 * Checking a pin in a list view writes the pin's value and repaints the matching connector
 * control, while the menu commands hand an on or off value to UpdateConnectorAndListView. PDF
 * export rebuilds the shared _pdfDocument field, draws a header and footer, lets the connector
 * draw itself inside the margins, then saves and opens the file.
 */
using System;
using System.Windows.Forms;
using PdfSharp.Pdf;
using PdfSharp.Drawing;
using System.Diagnostics;
using CYNOTEC.Controls;

// pdfsharp: http://www.pdfsharp.net (source code release)

namespace PinAssignment
{
    public partial class FormMain : Form
    {
        /// <summary>
        /// Fills tvConnectors with one top-level node per board and one child per connector on that
        /// board. It clears the tree first, so a repeated call starts over instead of appending
        /// duplicates. Every node gets its own UiElements tag, built from its tab page, connector
        /// control and pin list view plus the node itself. A board node's tag names the same page,
        /// control and list as its first child, so selecting the board shows that first connector.
        /// For example, the first board and its 'D-Sub 37, St1' child both lead to
        /// tabPageGALLETEC10St1.
        /// </summary>
        private void InitTvConnectors()
        {
            tvConnectors.Nodes.Clear();

            // Reused for every child node. Each instance is added to its parent before the
            // variable is reassigned, so the tree keeps every one of them.
            TreeNode node;

            TreeNode node10 = new TreeNode("GALLETEC-10");
            node10.Tag = new UiElements(tabPageGALLETEC10St1, galletec10DSub37ConnSt1, listViewGalletec10St1, node10);
            tvConnectors.Nodes.Add(node10);

            node = new TreeNode("D-Sub 37, St1");
            node.Tag = new UiElements(tabPageGALLETEC10St1, galletec10DSub37ConnSt1, listViewGalletec10St1, node);
            node10.Nodes.Add(node);

            node = new TreeNode("D-Sub 25, St2");
            node.Tag = new UiElements(tabPageGALLETEC10St2, galletec10DSub25ConnSt2, listViewGalletec10St2, node);
            node10.Nodes.Add(node);

            TreeNode node22 = new TreeNode("GALLETEC-22");
            node22.Tag = new UiElements(tabPageGALLETEC22St1, galletec22DSub78ConnSt1, listViewGalletec22St1, node22);
            tvConnectors.Nodes.Add(node22);

            node = new TreeNode("D-Sub 78, St1");
            node.Tag = new UiElements(tabPageGALLETEC22St1, galletec22DSub78ConnSt1, listViewGalletec22St1, node);
            node22.Nodes.Add(node);

            node = new TreeNode("D-Sub 25, St2");
            node.Tag = new UiElements(tabPageGALLETEC22St2, galletec22DSub25ConnSt2, listViewGalletec22St2, node);
            node22.Nodes.Add(node);

            TreeNode node23 = new TreeNode("GALLETEC-23");
            node23.Tag = new UiElements(tabPageGALLETEC23St1, galletec23DSub78ConnSt1, listViewGalletec23St1, node23);
            tvConnectors.Nodes.Add(node23);

            node = new TreeNode("D-Sub 78, St1");
            node.Tag = new UiElements(tabPageGALLETEC23St1, galletec23DSub78ConnSt1, listViewGalletec23St1, node);
            node23.Nodes.Add(node);

            node = new TreeNode("D-Sub 25, St2");
            node.Tag = new UiElements(tabPageGALLETEC23St2, galletec23DSub25ConnSt2, listViewGalletec23St2, node);
            node23.Nodes.Add(node);

            TreeNode node212 = new TreeNode("GALLETEC-210 series");
            node212.Tag = new UiElements(tabPageGALLETEC212St1, galletec212DSub78ConnSt1, listViewGalletec212St1, node212);
            tvConnectors.Nodes.Add(node212);

            node = new TreeNode("D-Sub 78, St1");
            node.Tag = new UiElements(tabPageGALLETEC212St1, galletec212DSub78ConnSt1, listViewGalletec212St1, node);
            node212.Nodes.Add(node);

            node = new TreeNode("D-Sub 25, St2");
            node.Tag = new UiElements(tabPageGALLETEC212St2, galletec212DSub25ConnSt2, listViewGalletec212St2, node);
            node212.Nodes.Add(node);

            TreeNode node250 = new TreeNode("GALLETEC-250 series");
            node250.Tag = new UiElements(tabPageGALLETEC250Mmcx, galletec250MmcxConnector, listViewGalletec250Mmcx, node250);
            tvConnectors.Nodes.Add(node250);

            node = new TreeNode("MMCX, St1 - St8");
            node.Tag = new UiElements(tabPageGALLETEC250Mmcx, galletec250MmcxConnector, listViewGalletec250Mmcx, node);
            node250.Nodes.Add(node);

            node = new TreeNode("HDMI, St9");
            node.Tag = new UiElements(tabPageGALLETEC250Hdmi, galletec250HdmiConnector, listViewGalletec250Hdmi, node);
            node250.Nodes.Add(node);

            // The four-connector boards that follow share one layout of VHDCI, HDMI, D-Sub 25 and
            // MVC children. The board tag mirrors the VHDCI child, which is listed first, not the
            // MVC one listed last.
            TreeNode node331 = new TreeNode("GALLETEC-331");
            node331.Tag = new UiElements(tabPageGALLETEC331Vhdci, galletec331VhdciConnector, listViewGalletec331Vhdci, node331);
            tvConnectors.Nodes.Add(node331);

            node = new TreeNode("VHDCI, St2");
            node.Tag = new UiElements(tabPageGALLETEC331Vhdci, galletec331VhdciConnector, listViewGalletec331Vhdci, node);
            node331.Nodes.Add(node);

            node = new TreeNode("HDMI, St3");
            node.Tag = new UiElements(tabPageGALLETEC331Hdmi, galletec331HdmiConnector, listViewGalletec331Hdmi, node);
            node331.Nodes.Add(node);

            node = new TreeNode("D - Sub 25, St4");
            node.Tag = new UiElements(tabPageGALLETEC331St4, galletec331DSub25ConnSt4, listViewGalletec331DSub25St4, node);
            node331.Nodes.Add(node);

            node = new TreeNode("MVC, St1");
            node.Tag = new UiElements(tabPageGALLETEC331Mcv3, galletec331Mcv3Connector, listViewGalletec331Mcv3, node);
            node331.Nodes.Add(node);

            TreeNode node332 = new TreeNode("GALLETEC-332");
            node332.Tag = new UiElements(tabPageGALLETEC332Vhdci, galletec332VhdciConnector, listViewGalletec332Vhdci, node332);
            tvConnectors.Nodes.Add(node332);

            node = new TreeNode("VHDCI, St2");
            node.Tag = new UiElements(tabPageGALLETEC332Vhdci, galletec332VhdciConnector, listViewGalletec332Vhdci, node);
            node332.Nodes.Add(node);

            node = new TreeNode("HDMI, St3");
            node.Tag = new UiElements(tabPageGALLETEC332Hdmi, galletec332HdmiConnector, listViewGalletec332Hdmi, node);
            node332.Nodes.Add(node);

            node = new TreeNode("D - Sub 25, St4");
            node.Tag = new UiElements(tabPageGALLETEC332St4, galletec332DSub25ConnSt4, listViewGalletec332DSub25St4, node);
            node332.Nodes.Add(node);

            node = new TreeNode("MVC, St1");
            node.Tag = new UiElements(tabPageGALLETEC332Mcv3, galletec332Mcv3Connector, listViewGalletec332Mcv3, node);
            node332.Nodes.Add(node);

            TreeNode node334 = new TreeNode("GALLETEC-334");
            node334.Tag = new UiElements(tabPageGALLETEC334Vhdci, galletec334VhdciConnector, listViewGalletec334Vhdci, node334);
            tvConnectors.Nodes.Add(node334);

            node = new TreeNode("VHDCI, St2");
            node.Tag = new UiElements(tabPageGALLETEC334Vhdci, galletec334VhdciConnector, listViewGalletec334Vhdci, node);
            node334.Nodes.Add(node);

            node = new TreeNode("HDMI, St3");
            node.Tag = new UiElements(tabPageGALLETEC334Hdmi, galletec334HdmiConnector, listViewGalletec334Hdmi, node);
            node334.Nodes.Add(node);

            node = new TreeNode("D - Sub 25, St4");
            node.Tag = new UiElements(tabPageGALLETEC334St4, galletec334DSub25ConnSt4, listViewGalletec334DSub25St4, node);
            node334.Nodes.Add(node);

            node = new TreeNode("MVC, St1");
            node.Tag = new UiElements(tabPageGALLETEC334Mcv3, galletec334Mcv3Connector, listViewGalletec334Mcv3, node);
            node334.Nodes.Add(node);

            TreeNode node341 = new TreeNode("GALLETEC-341");
            node341.Tag = new UiElements(tabPageGALLETEC341Vhdci, galletec341VhdciConnector, listViewGalletec341Vhdci, node341);
            tvConnectors.Nodes.Add(node341);

            node = new TreeNode("VHDCI, St2");
            node.Tag = new UiElements(tabPageGALLETEC341Vhdci, galletec341VhdciConnector, listViewGalletec341Vhdci, node);
            node341.Nodes.Add(node);

            node = new TreeNode("HDMI, St3");
            node.Tag = new UiElements(tabPageGALLETEC341Hdmi, galletec341HdmiConnector, listViewGalletec341Hdmi, node);
            node341.Nodes.Add(node);

            node = new TreeNode("D - Sub 25, St4");
            node.Tag = new UiElements(tabPageGALLETEC341St4, galletec341DSub25ConnSt4, listViewGalletec341DSub25St4, node);
            node341.Nodes.Add(node);

            node = new TreeNode("MVC, St1");
            node.Tag = new UiElements(tabPageGALLETEC341Mcv3, galletec341Mcv3Connector, listViewGalletec341Mcv3, node);
            node341.Nodes.Add(node);

            TreeNode node342 = new TreeNode("GALLETEC-342");
            node342.Tag = new UiElements(tabPageGALLETEC342Vhdci, galletec342VhdciConnector, listViewGalletec342Vhdci, node342);
            tvConnectors.Nodes.Add(node342);

            node = new TreeNode("VHDCI, St2");
            node.Tag = new UiElements(tabPageGALLETEC342Vhdci, galletec342VhdciConnector, listViewGalletec342Vhdci, node);
            node342.Nodes.Add(node);

            node = new TreeNode("HDMI, St3");
            node.Tag = new UiElements(tabPageGALLETEC342Hdmi, galletec342HdmiConnector, listViewGalletec342Hdmi, node);
            node342.Nodes.Add(node);

            node = new TreeNode("D - Sub 25, St4");
            node.Tag = new UiElements(tabPageGALLETEC342St4, galletec342DSub25ConnSt4, listViewGalletec342DSub25St4, node);
            node342.Nodes.Add(node);

            node = new TreeNode("MVC, St1");
            node.Tag = new UiElements(tabPageGALLETEC342Mcv3, galletec342Mcv3Connector, listViewGalletec342Mcv3, node);
            node342.Nodes.Add(node);

            TreeNode node344 = new TreeNode("GALLETEC-344, GALLETEC-348");
            node344.Tag = new UiElements(tabPageGALLETEC344Vhdci, galletec344VhdciConnector, listViewGalletec344Vhdci, node344);
            tvConnectors.Nodes.Add(node344);

            node = new TreeNode("VHDCI, St2");
            node.Tag = new UiElements(tabPageGALLETEC344Vhdci, galletec344VhdciConnector, listViewGalletec344Vhdci, node);
            node344.Nodes.Add(node);

            node = new TreeNode("HDMI, St3");
            node.Tag = new UiElements(tabPageGALLETEC344Hdmi, galletec344HdmiConnector, listViewGalletec344Hdmi, node);
            node344.Nodes.Add(node);

            node = new TreeNode("D - Sub 25, St4");
            node.Tag = new UiElements(tabPageGALLETEC344St4, galletec344DSub25ConnSt4, listViewGalletec344DSub25St4, node);
            node344.Nodes.Add(node);

            node = new TreeNode("MVC, St1");
            node.Tag = new UiElements(tabPageGALLETEC344Mcv3, galletec344Mcv3Connector, listViewGalletec344Mcv3, node);
            node344.Nodes.Add(node);

            // This board has a single child, so the board node and 'Slot Panel' lead to the same
            // page, control and list.
            TreeNode node412 = new TreeNode("GALLETEC-412");
            node412.Tag = new UiElements(tabPageGALLETEC412St1, galletec412Phoenix2x2Connector, listViewGalletec412St1, node412);
            tvConnectors.Nodes.Add(node412);

            node = new TreeNode("Slot Panel");
            node.Tag = new UiElements(tabPageGALLETEC412St1, galletec412Phoenix2x2Connector, listViewGalletec412St1, node);
            node412.Nodes.Add(node);

            TreeNode node614 = new TreeNode("GALLETEC-614");
            node614.Tag = new UiElements(tabPageGALLETEC614Mmcx, galletec614Mmcx4Connector, listViewGalletec614Mmcx, node614);
            tvConnectors.Nodes.Add(node614);

            node = new TreeNode("MMCX, St1 - St4");
            node.Tag = new UiElements(tabPageGALLETEC614Mmcx, galletec614Mmcx4Connector, listViewGalletec614Mmcx, node);
            node614.Nodes.Add(node);

            node = new TreeNode("HDMI, St9");
            node.Tag = new UiElements(tabPageGALLETEC614Hdmi, galletec614HdmiConnector, listViewGalletec614Hdmi, node);
            node614.Nodes.Add(node);

            TreeNode node618 = new TreeNode("GALLETEC-618");
            node618.Tag = new UiElements(tabPageGALLETEC618Mmcx, galletec618Mmcx8Connector, listViewGalletec618Mmcx, node618);
            tvConnectors.Nodes.Add(node618);

            node = new TreeNode("MMCX, St1 - St8");
            node.Tag = new UiElements(tabPageGALLETEC618Mmcx, galletec618Mmcx8Connector, listViewGalletec618Mmcx, node);
            node618.Nodes.Add(node);

            node = new TreeNode("HDMI, St9");
            node.Tag = new UiElements(tabPageGALLETEC618Hdmi, galletec618HdmiConnector, listViewGalletec618Hdmi, node);
            node618.Nodes.Add(node);
        }

        /// <summary>
        /// A click on a node's +/- glyph selects no node by itself: the clicked node is made the
        /// selected one, so the menu's pin and export commands act on the connector shown.
        /// </summary>
        private void TvConnectors_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            tvConnectors.SelectedNode = e.Node;
            // Runs on every click, even on the node that is already selected, so the tab, title
            // and remarks are refreshed each time.
            SelectTabPage(e.Node);
        }

        private void TvConnectors_KeyDown(object sender, KeyEventArgs e)
        {
            // Only Enter opens the selected node's page here; other keys are left to the tree's
            // default handling.
            if (e.KeyCode == Keys.Enter)
            {
                // Marking the key handled and suppressing the key press keeps Enter from also
                // raising KeyPress on the tree.
                e.Handled = true;
                e.SuppressKeyPress = true;
                SelectTabPage(tvConnectors.SelectedNode);
            }
        }

        /// <summary>
        /// Switches tabCtrlConnectors to the node's connector page, then fills the title label and
        /// remarks box from that connector. The node must carry a UiElements tag, as every node
        /// built in InitTvConnectors does; otherwise the cast fails.
        /// </summary>
        private void SelectTabPage(TreeNode node)
        {
            UiElements ui = (UiElements)node.Tag;
            tabCtrlConnectors.SelectedTab = ui.TabPageConnector;

            IConnector connector = ui.Connector;
            ShowTitle(connector);
            ShowRemarks(connector);
        }

        /// <summary>
        /// Joins board name, connector name and designator with comma separators. For example,
        /// board 'B', connector 'C' and designator 'St1' give 'B, C, St1'.
        /// </summary>
        private void ShowTitle(IConnector connector)
        {
            lblTitle.Text = connector.BoardName + ", " + connector.ConnectorName + ", " + connector.Designator;
        }

        /// <summary>
        /// A null Remarks array clears the box, so text from the previously shown connector does
        /// not stay visible.
        /// </summary>
        private void ShowRemarks(IConnector connector)
        {
            if (connector.Remarks != null)
            {
                textBoxRemarks.Lines = connector.Remarks;
            }
            else
            {
                textBoxRemarks.Text = "";
            }
        }

        /// <summary>
        /// Exports the connector of the selected tree node. The file name offered is 'PinAssignment
        /// ' followed by the board name, a space and the designator. Cancelling the dialog returns
        /// before any PDF object is built.
        /// </summary>
        private void ExportToPdfToolStripMenuItem_Click(object sender, EventArgs e)
        {
            IConnector connector = GetCurrentConnector();

            saveFileDialog1.FileName = "PinAssignment " + connector.BoardName + " " + connector.Designator;

            if (saveFileDialog1.ShowDialog() != DialogResult.OK)
            {
                return;
            }

            // FileName now holds the path the user confirmed, which may differ from the suggested
            // one.
            CreatePdfDocument(saveFileDialog1.FileName, connector);
        }

        /// <summary>
        /// Reads the connector from the selected node's UiElements tag. Menu commands therefore act
        /// on whichever node the tree has selected, not on the visible tab if the two differ.
        /// </summary>
        private IConnector GetCurrentConnector()
        {
            UiElements ui = (UiElements)tvConnectors.SelectedNode.Tag;
            return ui.Connector;
        }

        /// <summary>
        /// Reads the same tag as GetCurrentConnector, so for one selection the returned list view
        /// belongs to the connector that method returns.
        /// </summary>
        private ListView GetCurrentListView()
        {
            UiElements ui = (UiElements)tvConnectors.SelectedNode.Tag;
            return ui.ListViewPins;
        }

        /// <summary>
        /// Builds a one-page PDF for a connector in a fixed order: a fresh document, one page, the
        /// header and footer, the connector's own drawing and an outline entry, then save and open.
        /// </summary>
        private void CreatePdfDocument(string fileName, IConnector connector)
        {
            // Replaces _pdfDocument on every export, so each file holds only this connector's
            // page. This call must come before DrawPdfHeaderFooter, which reads the author text
            // from the document.
            InitPdfDocument(connector.BoardName, connector.Designator);
            PdfPage page = _pdfDocument.AddPage();
            XGraphics gfx = XGraphics.FromPdfPage(page);

            // headerRect starts as the whole page and is shrunk by _pdfMarginLeftRight on the left
            // and right and by 50 points at the top and bottom. For a page 842 points tall, it
            // spans y 50 to 792. The connector draws inside this area, while the header and footer
            // use the bands outside it.
            XRect headerRect = new XRect(new XPoint(), gfx.PageSize);
            headerRect.Inflate(-_pdfMarginLeftRight, -50);
            DrawPdfHeaderFooter(gfx, headerRect, "Connector Pin Assignment - CYNOTEC " + connector.BoardName);

            // The connector renders its own pin layout into the PDF, confined to the area computed
            // above. XRect is a value type, so the inflate and offset inside DrawPdfHeaderFooter
            // did not change headerRect.
            connector.DrawPdfConnector(gfx, headerRect);

            // Adds a bookmark titled with the board name that points at this page; the last
            // argument marks the entry as opened.
            _pdfDocument.Outlines.Add(connector.BoardName, page, true);

            // A failure to save, for example when a viewer has locked the file, or a failure to
            // open the saved file ends in a message box. The box shows the exception text under
            // the form's caption instead of letting the exception escape.
            try
            {
                _pdfDocument.Save(fileName);
                // Process.Start with a file path asks the system to open the saved PDF with its
                // associated program.
                Process.Start(fileName);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, this.Text, MessageBoxButtons.OK);
            }
        }

        /// <summary>
        /// Creates a new PdfDocument and fills its metadata. The title repeats the board name and
        /// designator, and the creator is the form caption plus the application's product version.
        /// </summary>
        private void InitPdfDocument(string boardName, string designator)
        {
            _pdfDocument = new PdfDocument();
            _pdfDocument.Info.Title = "Connector Pin Assignment " + boardName + " " + designator;
            _pdfDocument.Info.Author = "CYNOTEC, a division of ZALLETO GmbH";
            _pdfDocument.Info.Subject = "Data Acquisition Boards";
            _pdfDocument.Info.Keywords = "CYNOTEC, PDFsharp, XGraphics";
            _pdfDocument.Info.Creator = Text + " " + Application.ProductVersion;
        }

        /// <summary>
        /// Draws a rule under the title at the top of the page, and a rule with two footer texts at
        /// the bottom. Both sit in the band between the page edge and the connector area. rect
        /// arrives as a copy, so the changes made here stay local.
        /// </summary>
        private void DrawPdfHeaderFooter(XGraphics gfx, XRect rect, string title)
        {
            // Growing the rect by 25 points at the top and bottom puts its edges 25 points from
            // the page edges; in the 842-point example, top 25 and bottom 817. The header rule
            // then sits at y 43, 18 points under the top edge and below the 14-point title drawn
            // from the top-left corner.
            rect.Inflate(0, 25);

            // Header
            gfx.DrawLine(XPens.Black, new XPoint(rect.X, rect.Top + 18), new XPoint(rect.Right, rect.Top + 18));
            XFont headerFont = new XFont("Verdana", 14);
            gfx.DrawString(title, headerFont, XBrushes.Black, rect, XStringFormats.TopLeft);

            // Moving the rect down 5 points puts its bottom at 822 in the example. The
            // bottom-aligned footer text then sits under the footer rule at 812 rather than on it.
            rect.Offset(0, 5);

            // Far line alignment anchors text to the rect's bottom edge, and Near alignment
            // anchors it to the left, giving the lower-left footer text.
            XStringFormat stringFormat = new XStringFormat();
            stringFormat.LineAlignment = XLineAlignment.Far;
            stringFormat.Alignment = XStringAlignment.Near;
            XFont footerFont = new XFont("Verdana", 8, XFontStyle.Regular);

            // Footer Line
            gfx.DrawLine(XPens.Black, new XPoint(rect.X, rect.Bottom - 10), new XPoint(rect.Right, rect.Bottom - 10));

            // Footer Left
            gfx.DrawString(_pdfDocument.Info.Author, footerFont, XBrushes.Black, rect, stringFormat);

            // Footer Right
            stringFormat.LineAlignment = XLineAlignment.Far;
            // The same format, switched to Far horizontal alignment, right-aligns the current date
            // in year-month-day form against the same bottom edge.
            stringFormat.Alignment = XStringAlignment.Far;
            gfx.DrawString(DateTime.Now.ToString("yyyy-MM-dd"), footerFont, XBrushes.Black, rect, stringFormat);
        }

        /// <summary>
        /// Sets every item's check box to match pinValue: checked only when pinValue equals
        /// _pinValueOn, unchecked for any other value. Setting Checked to a different value raises
        /// the list's ItemChecked event, so a handler wired to it can pass each change on to its
        /// pin.
        /// </summary>
        private static void CheckListViewItems(ListView listView, int pinValue)
        {
            foreach (ListViewItem item in listView.Items)
            {
                item.Checked = pinValue == _pinValueOn;
            }
        }

        /// <summary>
        /// Maps the check state to _pinValueOn or _pinValueOff on the pin. It then invalidates the
        /// connector control, which queues a repaint so the drawing shows the new state on its next
        /// paint rather than immediately.
        /// </summary>
        private void UpdateConnectorPin(Control connector, IConnectorPin pin, bool isChecked)
        {
            pin.PinValue = isChecked ? _pinValueOn : _pinValueOff;
            connector.Invalidate();
        }

        /// <summary>
        /// Each ItemChecked handler below pairs one list view with its connector control. The
        /// item's Tag must hold the IConnectorPin for that row, and the item's new check state
        /// becomes that pin's value.
        /// </summary>
        private void ListViewGalletec10St1_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec10DSub37ConnSt1, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec10St2_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec10DSub25ConnSt2, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec22St1_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec22DSub78ConnSt1, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec22St2_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec22DSub25ConnSt2, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec23St1_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec23DSub78ConnSt1, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec23St2_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec23DSub25ConnSt2, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec210St1_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec212DSub78ConnSt1, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec210St2_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec212DSub25ConnSt2, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        /// <summary>
        /// Boards with MMCX and HDMI connectors have one handler per list. The HDMI list drives a
        /// separate HDMI control, not the MMCX one.
        /// </summary>
        private void ListViewGalletec250Mmcx_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec250MmcxConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec250Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec250HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec412St1_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec412Phoenix2x2Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec618Mmcx_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec618Mmcx8Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec618Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec618HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec614Mmcx_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec614Mmcx4Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec614Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec614HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }


        /// <summary>
        /// Each four-connector board has one handler per connector list, and each handler forwards
        /// to UpdateConnectorPin with that board's matching control.
        /// </summary>
        private void ListViewGalletec331Mcv3_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec331Mcv3Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec331Vhdci_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec331VhdciConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec331Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec331HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec331DSub25St4_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec331DSub25ConnSt4, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }


        private void ListViewGalletec332Mcv3_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec332Mcv3Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec332Vhdci_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec332VhdciConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec332Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec332HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec332DSub25St4_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec332DSub25ConnSt4, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }


        private void ListViewGalletec334Mcv3_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec334Mcv3Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec334Vhdci_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec334VhdciConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec334Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec334HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec334DSub25St4_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec334DSub25ConnSt4, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }


        private void ListViewGalletec341Mcv3_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec341Mcv3Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec341Vhdci_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec341VhdciConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec341Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec341HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec341DSub25St4_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec341DSub25ConnSt4, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }


        private void ListViewGalletec342Mcv3_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec342Mcv3Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec342Vhdci_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec342VhdciConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec342Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec342HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec342DSub25St4_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec342DSub25ConnSt4, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }


        /// <summary>
        /// As with the boards above, this board's four lists map one to one onto its four connector
        /// controls.
        /// </summary>
        private void ListViewGalletec344Mcv3_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec344Mcv3Connector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec344Vhdci_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec344VhdciConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec344Hdmi_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec344HdmiConnector, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        private void ListViewGalletec344DSub25St4_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            UpdateConnectorPin(galletec344DSub25ConnSt4, (IConnectorPin)e.Item.Tag, e.Item.Checked);
        }

        /// <summary>
        /// Sorts a list view by the clicked column. A click on the current sort column flips
        /// between ascending and descending, while a click on another column switches to it in
        /// ascending order. For example, clicking column 2 twice gives ascending, then descending;
        /// clicking column 0 next gives ascending by column 0. The list's ListViewItemSorter must
        /// already be a ListViewColumnSorter, or the cast throws.
        /// </summary>
        private void SortListView(ListView lv, ColumnClickEventArgs e)
        {
            ListViewColumnSorter lvwColumnSorter = (ListViewColumnSorter)lv.ListViewItemSorter;
            if (e.Column == lvwColumnSorter.SortColumn)
            {
                lvwColumnSorter.Order = (lvwColumnSorter.Order == SortOrder.Ascending ? SortOrder.Descending : SortOrder.Ascending);
            }
            else
            {
                lvwColumnSorter.SortColumn = e.Column;
                lvwColumnSorter.Order = SortOrder.Ascending;
            }
            // Keeps the list's Sorting property in step with the sorter's order, then Sort
            // reorders the items through the ListViewItemSorter.
            lv.Sorting = lvwColumnSorter.Order;
            lv.Sort();
        }

        /// <summary>
        /// A handler shared by list views; the sender identifies which list to sort.
        /// </summary>
        private void ListView_ColumnClick(object sender, ColumnClickEventArgs e)
        {
            SortListView((ListView)sender, e);
        }

        /// <summary>
        /// The clear command passes the off value to UpdateConnectorAndListView.
        /// </summary>
        private void ClearPinsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            UpdateConnectorAndListView(_pinValueOff);
        }

        /// <summary>
        /// Counterpart of the clear command, passing the on value instead.
        /// </summary>
        private void SelectallToolStripMenuItem_Click(object sender, EventArgs e)
        {
            UpdateConnectorAndListView(_pinValueOn);
        }
    }
}
