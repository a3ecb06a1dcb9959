/*
 * Drives the info program's main form as a user would and checks what it shows and does. Each test
 * gets a fresh FormMain, shows it and waits until its info tree is filled. It then reads the tree
 * as indented text from Lines, or reaches private controls through Field by reflection. The last
 * test also calls the driver directly to see how the form's open and close pair with the test's
 * own.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CYNOTEC.Boards;
using Xunit;

namespace GALLETECInfo.Tests
{
  /// <summary>
  /// 001's jobs through its FormMain, shown as the program shows it, against the stand-in board.
  /// </summary>
  public class GALLETECInfoTests : IDisposable
  {
    private readonly FormMain _form = new FormMain();
    private readonly TreeView _tree;

    public GALLETECInfoTests()
    {
      // Keeps expected numbers such as "0.001 s" and "1E-06 s" independent of the machine's number
      // format.
      Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
      // Find searches nested controls too; [0] throws if no control has that name.
      _tree = (TreeView)_form.Controls.Find("tvInfo", true)[0];
    }

    public void Dispose()
    {
      _form.Dispose();
    }

    /// <summary>
    /// Pumps messages until the tree has nodes, giving up after 100 rounds of 10 ms, about one
    /// second.
    /// </summary>
    private void ShowForm()
    {
      _form.Show();
      for (int i = 0; i < 100 && _tree.Nodes.Count == 0; i++)
      {
        Application.DoEvents();
        Thread.Sleep(10);
      }
    }

    /// <summary>
    /// A wrong name makes GetField return null and this call throw.
    /// </summary>
    private T Field<T>(object owner, string name)
    {
      return (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);
    }

    /// <summary>
    /// Depth-first, parent before children, two more spaces a level: root "A" with child "B" gives
    /// "A", "  B".
    /// </summary>
    private static IEnumerable<string> Lines(TreeNodeCollection nodes, string indent)
    {
      return nodes.Cast<TreeNode>().SelectMany(node => new[] { indent + node.Text }.Concat(Lines(node.Nodes, indent + "  ")));
    }

    [Fact]
    public void TreeShowsWhatTheStandInBoardReports()
    {
      ShowForm();
      List<string> lines = Lines(_tree.Nodes, "").ToList();
      string[] expected = {
        "CYNOTEC hardware", "  Library version: 1.2.3", "  Number of boards: 1",
        "    Name: GALLETEC-SB16 Stand-in board", "    Serial number: 0x000003E9",
        "    Description: Stand-in board with one module of each type", "    Driver version: 1.2.3",
        "      Low", "      High", "    Current TTL voltage level: Low",
        "    Bus type: PCI", "      PCI-Bus number: 3", "    Number of modules: 12",
        "    Module number: 0 - Digital input", "      Clock type: GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_ACTIVE",
        "      Port width: 16 Bit", "        Digital filter 3: 0.001 s", "      Current filter value: 1E-06 s",
        "        Supports bit change: True",
        "    Module number: 2 - Digital input output", "      Current DIO direction: Input",
        "    Module number: 3 - Counter", "      Counter type: Down", "        Internal", "        External",
        "    Module number: 6 - External Interrupt", "      Clock type: GALLETEC_MODULE_CLOCK_TYPE_FIXED",
        "        External interrupt: 0x00000003",
        "    Module number: 7 - Analog input", "        Channel 7 current range: 0",
        "      Selected calibration: Enable factory calibration", "        Hardware trigger start source: 0x00000003",
        "        8 channels: 25 kHz (25000 Hz)", "        Physical range: 0 ... 10 Volt",
        "    Module number: 8 - Analog output", "      Selected calibration: Enable factory calibration",
        "        Physical range: -10 ... 10 Volt",
        "    Module number: 9 - I2C", "      Data transfer rate: 400000 bits-per-second (0.4 Mbits-per-second)",
        "      Supports 10-bit addresses: Yes",
        "    Module number: 10 - PWM", "      Base frequency: 10 MHz (10000000 Hz)", "      Max frequency: 5 MHz (5000000 Hz)",
        "    Module number: 11 - FIN" };
      int at = 0;
      foreach (string line in expected)
      {
        // Each search starts just past the previous match, so lines must appear in this order but
        // need not be adjacent; a missing one gives IndexOf -1, at becomes 0 and the assert fails.
        at = lines.IndexOf(line, at) + 1;
        Assert.True(at > 0, "missing or out of order: " + line);
      }
      Assert.DoesNotContain(lines, line => line.Contains("Unknown") || line.Contains("API-function"));
    }

    [Fact]
    public void CopyPutsTheRightClickedLineOnTheClipboard()
    {
      ShowForm();
      TreeNode board = _tree.Nodes[0].Nodes[2];
      var click = new MouseEventArgs(MouseButtons.Right, 1, board.Bounds.X + 5, board.Bounds.Y + 5, 0);
      // OnMouseUp is protected, so it is invoked by reflection to raise a right-click inside the
      // third child's bounds, the node the copy item then acts on.
      typeof(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(_tree, new object[] { click });
      Field<ToolStripMenuItem>(_form, "copyToolStripMenuItem").PerformClick();
      Assert.Equal("Board number: 0 - Unkown model", Clipboard.GetText());
    }

    [Fact]
    public void InfoShowsTheReleaseAndTheProgramAndCloses()
    {
      ShowForm();
      string release = null, description = null;
      EventHandler onIdle = null;
      // The about box is modal, so PerformClick below returns only once it closes. This idle
      // handler runs in its loop, unhooks itself, reads the fields and presses OK. If that leaves
      // DialogResult at None, it disposes the box and marks release so the test fails rather than
      // hangs.
      onIdle = (sender, e) =>
      {
        AboutBox aboutBox = Application.OpenForms.OfType<AboutBox>().FirstOrDefault();
        if (aboutBox == null) return;
        Application.Idle -= onIdle;
        release = Field<Label>(aboutBox, "lblDescription").Text;
        description = Field<TextBox>(aboutBox, "tBoxDescription").Text;
        Field<Button>(aboutBox, "btnOK").PerformClick();
        if (aboutBox.DialogResult == DialogResult.None)
        {
          release = "not closed";
          aboutBox.Dispose();
        }
      };
      Application.Idle += onIdle;
      Field<Button>(_form, "btnInfo").PerformClick();
      Assert.Empty(Application.OpenForms.OfType<AboutBox>());
      Assert.Equal("CYNOTEC release 1.0", release);
      Assert.Equal("GALLETEC sample programs|Version 1.0.0.0|Copyright © CYNOTEC|CYNOTEC|Shows the system, its boards and every module with what it supports.",
                   description.Replace(Environment.NewLine, "|"));
    }

    [Fact]
    public void TheDriverIsClosedOnceWhetherTheTreeIsBuiltOrTheFormCloses()
    {
      // The query still succeeds after the form closed, so the form's close left the test's own
      // open in place; only the test's close makes it fail with 5.
      Assert.Equal(0u, GalletecDriver.galletecOpen());
      ShowForm();
      Field<Button>(_form, "btnClose").PerformClick();
      Assert.False(_form.Visible);
      var systemInfo = new GalletecDriver.GALLETECSystemInfo(GalletecDriver.GALLETEC_SYSTEM_INFO_ALLOC_SIZE);
      Assert.Equal(0u, GalletecDriver.galletecGetSystemInfo(ref systemInfo));
      GalletecDriver.galletecClose();
      Assert.Equal(5u, GalletecDriver.galletecGetSystemInfo(ref systemInfo));
    }
  }
}
