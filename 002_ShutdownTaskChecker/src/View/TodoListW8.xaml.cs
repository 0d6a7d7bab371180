namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Today's to-do list (plain Window); the content is Parts.TodoListPanel.
    /// </summary>
    public partial class TodoListW8 : System.Windows.Window
    {
        public TodoListW8()
        {
            InitializeComponent();
        }
    }
}
