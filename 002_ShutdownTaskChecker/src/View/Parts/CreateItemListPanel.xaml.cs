namespace ShutdownTaskChecker.View.Parts
{
    /// <summary>
    /// The content of CreateItemList and CreateItemListW8; it binds the window's view model.
    /// </summary>
    public partial class CreateItemListPanel : System.Windows.Controls.UserControl
    {
        public CreateItemListPanel()
        {
            InitializeComponent();
        }
    }
}
