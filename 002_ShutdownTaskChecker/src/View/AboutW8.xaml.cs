namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Version and licence information (plain Window); the content is Parts.AboutPanel.
    /// </summary>
    public partial class AboutW8 : System.Windows.Window
    {
        public AboutW8()
        {
            InitializeComponent();
        }
    }
}
