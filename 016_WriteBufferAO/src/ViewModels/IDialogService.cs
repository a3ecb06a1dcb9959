namespace WriteBufferAO.ViewModels
{
    /// <summary>
    /// Dialogs the view models open without knowing the view.
    /// </summary>
    public interface IDialogService
    {
        /// <summary>
        /// Lets the user choose a file; returns its path, or an empty string when cancelled.
        /// </summary>
        string BrowseFileDialog(string defaultPath, string filter);
    }
}
