namespace ShutdownTaskChecker.View.Parts
{
    /// <summary>
    /// The content of TodoCheck and TodoCheckW8; it binds the window's view model.
    /// </summary>
    public partial class TodoCheckPanel : System.Windows.Controls.UserControl
    {
        public TodoCheckPanel()
        {
            InitializeComponent();
        }
    }
}
