namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Ticking the items due now (FluentWPF window); the content is Parts.TodoCheckPanel.
    /// </summary>
    public partial class TodoCheck : SourceChord.FluentWPF.AcrylicWindow
    {
        public TodoCheck()
        {
            InitializeComponent();
            new PelveNex.Util.WindowSizeUtil(this, "TodoCheckSize");
        }
    }
}
