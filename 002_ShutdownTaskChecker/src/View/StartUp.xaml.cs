namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// The hidden window that holds the tray icon and its menu.
    /// </summary>
    public partial class StartUp : System.Windows.Window
    {
        public StartUp()
        {
            InitializeComponent();
        }
    }
}
