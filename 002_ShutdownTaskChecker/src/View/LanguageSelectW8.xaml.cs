namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Choosing the display language (plain Window); the content is Parts.LanguageSelectPanel.
    /// </summary>
    public partial class LanguageSelectW8 : System.Windows.Window
    {
        public LanguageSelectW8()
        {
            InitializeComponent();
        }
    }
}
