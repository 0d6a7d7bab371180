namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Ticking the items due now (plain Window); the content is Parts.TodoCheckPanel.
    /// </summary>
    public partial class TodoCheckW8 : System.Windows.Window
    {
        public TodoCheckW8()
        {
            InitializeComponent();
            new PelveNex.Util.WindowSizeUtil(this, "TodoCheckSize");
        }
    }
}
