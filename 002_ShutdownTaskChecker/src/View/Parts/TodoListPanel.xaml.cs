namespace ShutdownTaskChecker.View.Parts
{
    /// <summary>
    /// The content of TodoList and TodoListW8; it binds the window's view model.
    /// </summary>
    public partial class TodoListPanel : System.Windows.Controls.UserControl
    {
        public TodoListPanel()
        {
            InitializeComponent();
        }
    }
}
