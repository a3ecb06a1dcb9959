/*
 * Shows a file-open dialog owned by the main window and returns the chosen path, which is an empty
 * string when the user cancels.
 */
using System.Windows;
using Microsoft.Win32;

namespace WriteBufferAO.ViewModels
{
    public class DialogService : IDialogService
    {
        public string BrowseFileDialog(string defaultPath, string filter)
        {
            var dlg = new OpenFileDialog
            {
                InitialDirectory = defaultPath,
                Filter = filter
            };

            dlg.ShowDialog(Application.Current.MainWindow);

            return dlg.FileName;
        }
    }
}
