namespace ShutdownTaskChecker.View.Parts
{
    /// <summary>
    /// The content of ItemEditor and ItemEditorW8; it binds the window's view model.
    /// </summary>
    public partial class ItemEditorPanel : System.Windows.Controls.UserControl
    {
        public ItemEditorPanel()
        {
            InitializeComponent();
        }
    }
}
