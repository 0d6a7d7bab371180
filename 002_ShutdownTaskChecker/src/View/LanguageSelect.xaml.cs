namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Choosing the display language (FluentWPF window); the content is Parts.LanguageSelectPanel.
    /// </summary>
    public partial class LanguageSelect : SourceChord.FluentWPF.AcrylicWindow
    {
        public LanguageSelect()
        {
            InitializeComponent();
        }
    }
}
