namespace ShutdownTaskChecker.View.Parts
{
    /// <summary>
    /// The content of About and AboutW8; it binds the window's view model.
    /// </summary>
    public partial class AboutPanel : System.Windows.Controls.UserControl
    {
        public AboutPanel()
        {
            InitializeComponent();
        }
    }
}
