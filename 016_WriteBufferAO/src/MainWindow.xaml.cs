using System;
using System.Windows;
using WriteBufferAO.ViewModels;

namespace WriteBufferAO
{
    /// <summary>
    /// The main window; its view model (set in MainWindow.xaml) does the work.
    /// </summary>
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            InitializeComponent();
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            ((MainViewModel)DataContext).OnWindowClosed();
        }
    }
}
