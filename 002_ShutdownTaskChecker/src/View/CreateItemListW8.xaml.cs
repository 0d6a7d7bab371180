namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Editing the check list (plain Window); the content is Parts.CreateItemListPanel.
    /// </summary>
    public partial class CreateItemListW8 : System.Windows.Window
    {
        public CreateItemListW8()
        {
            InitializeComponent();
            new PelveNex.Util.WindowSizeUtil(this, "CreateItemListSize");
        }
    }
}
