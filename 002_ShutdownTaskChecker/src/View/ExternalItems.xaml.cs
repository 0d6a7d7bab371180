namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Importing downloaded items (FluentWPF window); the content is Parts.ExternalItemsPanel.
    /// </summary>
    public partial class ExternalItems : SourceChord.FluentWPF.AcrylicWindow
    {
        public ExternalItems()
        {
            InitializeComponent();
        }
    }
}
