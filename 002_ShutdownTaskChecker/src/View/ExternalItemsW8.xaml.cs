namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Importing downloaded items (plain Window); the content is Parts.ExternalItemsPanel.
    /// </summary>
    public partial class ExternalItemsW8 : System.Windows.Window
    {
        public ExternalItemsW8()
        {
            InitializeComponent();
        }
    }
}
