using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace PinAssignment
{
    /// <summary>
    /// Information dialog: the program's title, version, copyright, company and description, read
    /// from its assembly.
    /// </summary>
    public class AboutBox : Form
    {
        public AboutBox()
        {
            Assembly assembly = Assembly.GetExecutingAssembly();
            // The title is read once and used for both the window caption and the first line of
            // text.
            string title = assembly.GetCustomAttribute<AssemblyTitleAttribute>().Title;
            Text = "About " + title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(360, 150);

            // With DialogResult.OK set, the button closes the dialog when it is shown modally.
            var okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(272, 116) };
            var label = new Label
            {
                Location = new Point(12, 12),
                Size = new Size(336, 96),
                Text = title + Environment.NewLine
                    + "Version " + assembly.GetName().Version + Environment.NewLine
                    + assembly.GetCustomAttribute<AssemblyCopyrightAttribute>().Copyright + Environment.NewLine
                    + Application.CompanyName + Environment.NewLine
                    + assembly.GetCustomAttribute<AssemblyDescriptionAttribute>().Description,
            };
            Controls.Add(label);
            Controls.Add(okButton);
            // The same button serves as both accept and cancel, so Enter and Esc both close the
            // box.
            AcceptButton = CancelButton = okButton;
        }
    }
}
