namespace ShutdownTaskChecker.View
{
    /// <summary>
    /// Today's to-do list (FluentWPF window); the content is Parts.TodoListPanel.
    /// </summary>
    public partial class TodoList : SourceChord.FluentWPF.AcrylicWindow
    {
        public TodoList()
        {
            InitializeComponent();
        }
    }
}
