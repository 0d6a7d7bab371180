namespace ShutdownTaskChecker.View.Parts
{
    /// <summary>
    /// The content of ExternalItems and ExternalItemsW8; it binds the window's view model.
    /// </summary>
    public partial class ExternalItemsPanel : System.Windows.Controls.UserControl
    {
        public ExternalItemsPanel()
        {
            InitializeComponent();
        }
    }
}
