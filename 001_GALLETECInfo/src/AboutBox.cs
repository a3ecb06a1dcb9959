using CYNOTEC.Boards;

namespace GALLETECInfo
{
  public partial class AboutBox : System.Windows.Forms.Form
  {
    public AboutBox()
    {
      InitializeComponent();

      int releaseNumber = GalletecDriver.getCYNOTECReleaseNumber();
      // The high 16 bits are major and the low 16 bits minor: 0x00030005 shows "3.5".
      int majorVersion = releaseNumber >> 16;
      int minorVersion = releaseNumber - (majorVersion << 16);

      lblDescription.Text = "CYNOTEC release " + majorVersion.ToString() + "." + minorVersion.ToString();
    }

    private void AboutBox_Load(object sender, System.EventArgs e)
    {

    }
  }
}
