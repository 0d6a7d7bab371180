namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Shows the progress of a network job and lets the user cancel it.
    /// </summary>
    public partial class ProgressBarWindow : System.Windows.Window
    {
        public ProgressBarWindow()
        {
            InitializeComponent();
        }
    }
}
