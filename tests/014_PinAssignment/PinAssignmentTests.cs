/*
 * Drives the program's main WinForms form the way a user would, but by reflection. Private
 * controls are fetched by field name, and private event handlers are invoked directly with event
 * arguments built in the test. xUnit creates a new instance for each test, so every test gets a
 * freshly shown form that Dispose tears down. Choose picks a tree node by board caption and
 * zero-based connector index. CallClosingDialogs wraps a handler that opens modal boxes so that
 * the call returns instead of waiting for a user.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CYNOTEC.Controls;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;
using Xunit;

namespace PinAssignment.Tests
{
    /// <summary>
    /// 014's jobs through FormMain as the program shows it; its menu items, tree and lists are
    /// reached through the form's own handlers.
    /// </summary>
    public class PinAssignmentTests : IDisposable
    {
        /// <summary>
        /// Created with the test instance and shown in the constructor, so the form and its
        /// controls exist on screen before any handler is called.
        /// </summary>
        private readonly FormMain _form = new FormMain();

        public PinAssignmentTests()
        {
            _form.Show();
        }

        public void Dispose()
        {
            _form.Dispose();
        }

        /// <summary>
        /// Reads a private instance field of FormMain by name. A misspelt name makes GetField
        /// return null and the chained GetValue throw, and a wrong T fails the cast, so a renamed
        /// control surfaces as a test error.
        /// </summary>
        private T Get<T>(string field)
        {
            return (T)typeof(FormMain).GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(_form);
        }

        /// <summary>
        /// Invokes a private instance method. Any exception it throws arrives wrapped in a
        /// TargetInvocationException, and args must match the method's parameters in count and
        /// type.
        /// </summary>
        private void Call(string method, params object[] args)
        {
            typeof(FormMain).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(_form, args);
        }

        /// <summary>
        /// Calls the form's method and closes each dialog it shows; gives each dialog's caption and
        /// text.
        /// </summary>
        private string[] CallClosingDialogs(string method, params object[] args)
        {
            var dialogs = new List<string>();
            // Application.Idle also fires while a modal dialog's own message loop waits for input,
            // so this handler sees the dialog that the blocked call has opened.
            EventHandler close = (s, e) =>
            {
                // ToArray takes a snapshot, because closing a form removes it from OpenForms while
                // the loop runs.
                foreach (Form dialog in Application.OpenForms.Cast<Form>().Where(f => f != _form).ToArray())
                {
                    // The caption comes first, then each top-level control's text on its own line;
                    // the About test matches on this exact layout.
                    dialogs.Add(dialog.Text + "\n" + string.Join("\n", dialog.Controls.Cast<Control>().Select(c => c.Text)));
                    dialog.Close();
                }
            };
            Application.Idle += close;
            Call(method, args);
            // Idle is a static event, so the handler must be removed here or it would keep closing
            // forms in later tests.
            Application.Idle -= close;
            return dialogs.ToArray();
        }

        private void Choose(string board, int connector)
        {
            TreeView tree = Get<TreeView>("tvConnectors");
            // Single throws unless exactly one root node has the board's caption; connector
            // indexes that board's children from zero.
            TreeNode node = tree.Nodes.Cast<TreeNode>().Single(n => n.Text == board).Nodes[connector];
            // A synthesized left single click on the node, which leaves the tree's SelectedNode as
            // it was; the select-all test relies on this.
            Call("TvConnectors_NodeMouseClick", tree, new TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0));
        }

        private static IConnectorPin[] Pins(ListView list)
        {
            // Each item's Tag is expected to hold its pin; an item without one would fail the
            // cast.
            return list.Items.Cast<ListViewItem>().Select(item => (IConnectorPin)item.Tag).ToArray();
        }

        [Fact]
        public void TheTreeShowsTheChosenConnectorAndExpandsAndCollapses()
        {
            Choose("GALLETEC-250 series", 1);
            // Index 1 of this board is its HDMI connector, and the tab, title, first remarks line,
            // four group headers and 19 pins all follow from that one click.
            Assert.Same(Get<TabPage>("tabPageGALLETEC250Hdmi"), Get<TabControl>("tabCtrlConnectors").SelectedTab);
            Assert.Equal("GALLETEC-250 series, HDMI connector, St9", Get<Label>("lblTitle").Text);
            Assert.StartsWith("HDMI connector St9: DIO port 8 bit", Get<TextBox>("textBoxRemarks").Lines[0]);
            ListView list = Get<ListView>("listViewGalletec250Hdmi");
            Assert.Equal(new[] { "Port A - Digital Input/Output (TTL)", "Port AI - Trigger lines", "General - Vcc, Ground", "Unused - Not connected" },
                         list.Groups.Cast<ListViewGroup>().Select(g => g.Header));
            Assert.Equal(19, list.Items.Count);

            // Enter on a board shows its first connector.
            TreeView tree = Get<TreeView>("tvConnectors");
            tree.SelectedNode = tree.Nodes.Cast<TreeNode>().Single(n => n.Text == "GALLETEC-412");
            Call("TvConnectors_KeyDown", tree, new KeyEventArgs(Keys.Enter));
            Assert.Equal("GALLETEC-412, Slot panel, cPCI", Get<Label>("lblTitle").Text);
            Assert.Same(Get<TabPage>("tabPageGALLETEC412St1"), Get<TabControl>("tabCtrlConnectors").SelectedTab);

            Call("ExpandAllToolStripMenuItem_Click", null, EventArgs.Empty);
            // Only the root nodes are checked for their expanded state.
            Assert.All(tree.Nodes.Cast<TreeNode>(), n => Assert.True(n.IsExpanded));
            Call("CollapseAllToolStripMenuItem_Click", null, EventArgs.Empty);
            Assert.All(tree.Nodes.Cast<TreeNode>(), n => Assert.False(n.IsExpanded));
        }

        [Fact]
        public void ACheckedPinLightsAndSelectAllAndClearDoEveryPin()
        {
            ListView list = Get<ListView>("listViewGalletec10St1");
            ListViewItem item = list.Items.Cast<ListViewItem>().Single(i => i.Text == "DI_A0");
            // Setting Checked directly, without a mouse click, is enough for the pin's PinValue to
            // follow: 1 when checked, 0 when cleared.
            item.Checked = true;
            Assert.Equal(1, ((IConnectorPin)item.Tag).PinValue);
            item.Checked = false;
            Assert.Equal(0, ((IConnectorPin)item.Tag).PinValue);

            // No connector has been chosen in this test, so the menu commands act on the list the
            // form starts with, the GALLETEC-10 St1 one.
            Call("SelectallToolStripMenuItem_Click", null, EventArgs.Empty);
            Assert.All(Pins(list), pin => Assert.Equal(1, pin.PinValue));
            Call("ClearPinsToolStripMenuItem_Click", null, EventArgs.Empty);
            Assert.All(Pins(list), pin => Assert.Equal(0, pin.PinValue));
        }

        [Fact]
        public void SelectAllActsOnTheClickedConnectorEvenWhenAnotherNodeIsSelected()
        {
            TreeView tree = Get<TreeView>("tvConnectors");
            tree.SelectedNode = tree.Nodes.Cast<TreeNode>().Single(n => n.Text == "GALLETEC-412");
            // A click on the glyph of GALLETEC-250's HDMI node.
            Choose("GALLETEC-250 series", 1);
            // The tree's selected node still points at GALLETEC-412, yet every pin of the clicked
            // HDMI list is set, so the command follows the last clicked connector.
            Call("SelectallToolStripMenuItem_Click", null, EventArgs.Empty);
            Assert.All(Pins(Get<ListView>("listViewGalletec250Hdmi")), pin => Assert.Equal(1, pin.PinValue));
        }

        [Fact]
        public void AColumnClickSortsInNaturalOrderAndASecondReverses()
        {
            Choose("GALLETEC-342", 0);
            ListView list = Get<ListView>("listViewGalletec342Vhdci");
            // Column 1 holds each pin's number, a leading character followed by digits.
            Func<string[]> numbers = () => list.Items.Cast<ListViewItem>().Select(i => i.SubItems[1].Text).ToArray();
            // Sorts by the leading character, then by the numeric rest, so for example A2 precedes
            // A10, where a plain string sort would put A10 first.
            string[] natural = numbers().OrderBy(n => n[0]).ThenBy(n => int.Parse(n.Substring(1))).ToArray();

            Call("ListView_ColumnClick", list, new ColumnClickEventArgs(1));
            Assert.Equal(natural, numbers());
            // A second click on the same column flips the direction, giving the exact reverse
            // order.
            Call("ListView_ColumnClick", list, new ColumnClickEventArgs(1));
            Assert.Equal(natural.Reverse(), numbers());
        }

        [Fact]
        public void ExportWritesOnePageWithHeaderLitPinsAndFooter()
        {
            // A fixed name in the temp folder, overwritten on every run.
            string file = Path.Combine(Path.GetTempPath(), "pinassignment-export.pdf");
            // One checked pin, so the export draws a lit colour as well as the unlit ones.
            Get<ListView>("listViewGalletec10St1").Items.Cast<ListViewItem>().Single(i => i.Text == "DI_A0").Checked = true;
            // It opens in a viewer, or where none can, a message says why.
            CallClosingDialogs("CreatePdfDocument", file, Get<IConnector>("galletec10DSub37ConnSt1"));

            PdfDocument pdf = PdfReader.Open(file, PdfDocumentOpenMode.ReadOnly);
            Assert.Equal(1, pdf.PageCount);
            Assert.Equal("Connector Pin Assignment GALLETEC-10 St1", pdf.Info.Title);
            // CreateSingleContent merges the page's content streams, and UnfilteredValue gives
            // them decoded, so the PDF operators can be searched as plain text.
            string content = System.Text.Encoding.ASCII.GetString(pdf.Pages[0].Contents.CreateSingleContent().Stream.UnfilteredValue);
            // Header, the footer's two texts and the 37 pin labels.
            Assert.Equal(3 + 37, content.Split(new[] { " Tj" }, StringSplitOptions.None).Length - 1);
            // DI_A0 lit in its group's dark blue; the other pins of its group in pale turquoise.
            Assert.Contains("0 0 0.545 rg", content);
            Assert.Contains("0.686 0.933 0.933 rg", content);
        }

        [Fact]
        public void AboutShowsTheProgramAndExitClosesTheForm()
        {
            // Assert.Single also fails if the handler shows more than one box.
            string about = Assert.Single(CallClosingDialogs("InfoToolStripMenuItem_Click", null, EventArgs.Empty));
            Assert.StartsWith("About PinAssignment\nPinAssignment", about);
            Assert.Contains("Version 1.0.0.0", about);
            Assert.Contains("Shows the pin assignment of every connector of the boards.", about);

            Call("ExitToolStripMenuItem_Click", null, EventArgs.Empty);
            // The Exit handler disposes the form itself, which IsDisposed confirms.
            Assert.True(_form.IsDisposed);
        }
    }
}
