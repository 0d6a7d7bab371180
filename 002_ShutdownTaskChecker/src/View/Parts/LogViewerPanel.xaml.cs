namespace ShutdownTaskChecker.View.Parts
{
    /// <summary>
    /// The content of LogViewer and LogViewerW8; it binds the window's view model.
    /// </summary>
    public partial class LogViewerPanel : System.Windows.Controls.UserControl
    {
        public LogViewerPanel()
        {
            InitializeComponent();
        }
    }
}
