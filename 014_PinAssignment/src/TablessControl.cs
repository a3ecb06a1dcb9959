using System.Drawing;
using System.Windows.Forms;

namespace PinAssignment
{
    /// <summary>
    /// A TabControl whose tab headers don't show: the tree chooses the page.
    /// </summary>
    public class TablessControl : TabControl
    {
        public TablessControl()
        {
            Appearance = TabAppearance.FlatButtons;
            ItemSize = new Size(0, 1);
            SizeMode = TabSizeMode.Fixed;
        }
    }
}
