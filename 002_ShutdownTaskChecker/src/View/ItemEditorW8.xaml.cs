namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Editing one check item (plain Window); the content is Parts.ItemEditorPanel.
    /// </summary>
    public partial class ItemEditorW8 : System.Windows.Window
    {
        public ItemEditorW8()
        {
            InitializeComponent();
        }
    }
}
