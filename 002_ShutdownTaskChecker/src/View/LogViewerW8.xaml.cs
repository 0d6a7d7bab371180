namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// The check log (plain Window); the content is Parts.LogViewerPanel.
    /// </summary>
    public partial class LogViewerW8 : System.Windows.Window
    {
        public LogViewerW8()
        {
            InitializeComponent();
            new PelveNex.Util.WindowSizeUtil(this, "LogViewerSize");
        }
    }
}
