/*
 * Fills a small information dialog. The constructor puts the CYNOTEC release number, split into
 * major and minor parts, into the label. The Load handler then sets the window title and the text
 * box lines from attributes of this program's assembly.
 */
using System;
using System.Reflection;
using CYNOTEC.Boards;

namespace GALLETECInfo
{
  public partial class AboutBox : System.Windows.Forms.Form
  {
    public AboutBox()
    {
      InitializeComponent();

      int releaseNumber = GalletecDriver.getCYNOTECReleaseNumber();
      // The release number holds the major part in the high 16 bits and the minor part in the low
      // 16 bits. For example, 0x00030005 gives major 3, and 0x00030005 − (3 << 16) gives minor 5,
      // so the label reads "CYNOTEC release 3.5".
      int majorVersion = releaseNumber >> 16;
      int minorVersion = releaseNumber - (majorVersion << 16);

      lblDescription.Text = "CYNOTEC release " + majorVersion.ToString() + "." + minorVersion.ToString();
    }

    /// <summary>
    /// The same content as the other parts' about boxes, read from this program's assembly.
    /// </summary>
    private void AboutBox_Load(object sender, System.EventArgs e)
    {
      Assembly assembly = typeof(AboutBox).Assembly;
      Text = "About " + assembly.GetCustomAttribute<AssemblyTitleAttribute>().Title;
      tBoxDescription.Text = String.Join(Environment.NewLine,
                                         assembly.GetCustomAttribute<AssemblyProductAttribute>().Product,
                                         "Version " + assembly.GetName().Version,
                                         assembly.GetCustomAttribute<AssemblyCopyrightAttribute>().Copyright,
                                         assembly.GetCustomAttribute<AssemblyCompanyAttribute>().Company,
                                         assembly.GetCustomAttribute<AssemblyDescriptionAttribute>().Description);
    }
  }
}
