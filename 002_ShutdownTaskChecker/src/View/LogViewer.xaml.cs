namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// The check log (FluentWPF window); the content is Parts.LogViewerPanel.
    /// </summary>
    public partial class LogViewer : SourceChord.FluentWPF.AcrylicWindow
    {
        public LogViewer()
        {
            InitializeComponent();
            new PelveNex.Util.WindowSizeUtil(this, "LogViewerSize");
        }
    }
}
