namespace ShutdownTaskChecker.View.Parts
{
    /// <summary>
    /// The content of LanguageSelect and LanguageSelectW8; it binds the window's view model.
    /// </summary>
    public partial class LanguageSelectPanel : System.Windows.Controls.UserControl
    {
        public LanguageSelectPanel()
        {
            InitializeComponent();
        }
    }
}
