namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Editing the check list (FluentWPF window); the content is Parts.CreateItemListPanel.
    /// </summary>
    public partial class CreateItemList : SourceChord.FluentWPF.AcrylicWindow
    {
        public CreateItemList()
        {
            InitializeComponent();
            new PelveNex.Util.WindowSizeUtil(this, "CreateItemListSize");
        }
    }
}
