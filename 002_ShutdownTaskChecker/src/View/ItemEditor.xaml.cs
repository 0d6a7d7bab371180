namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Editing one check item (FluentWPF window); the content is Parts.ItemEditorPanel.
    /// </summary>
    public partial class ItemEditor : SourceChord.FluentWPF.AcrylicWindow
    {
        public ItemEditor()
        {
            InitializeComponent();
        }
    }
}
